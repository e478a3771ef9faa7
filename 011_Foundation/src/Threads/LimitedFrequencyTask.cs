/*
 * Runs a delegate at most once per interval, measured in milliseconds, with a default of 200. A
 * call made after the interval has passed runs the delegate at once on the caller's thread. A call
 * inside the interval schedules one trailing run on a System.Timers timer thread for when the
 * interval ends, and further calls before then are dropped. The state is plain fields guarded by a
 * single lock.
 */
using System.Timers;

namespace Foundation.Threads
{
	public sealed class LimitedFrequencyTask
	{
		public delegate void Task();

		private const long DefaultInterval = 200L;
		
		private readonly Task _task;
		public long Interval { get; private set; }
		private long _lastExecutedTime;
		
		private Timer _timer;
		private readonly object _lock = new object();

		public LimitedFrequencyTask(Task task, long interval)
		{
			_task = task;
			Interval = interval;
			_timer = new Timer(Interval);
		}

		public LimitedFrequencyTask(Task task) : this(task, DefaultInterval)
		{
		}

		public void Execute()
		{
			lock (_lock)
			{
			var time = TimeUtils.CurrentTimeMillis() - _lastExecutedTime;

			if (time >= Interval)
			{
				_timer.Stop(); // Stop the timer to avoid doing it again immediately

				// Execute it
				RunTask();
				return;
			}
			
			if (_timer.Enabled) // if the timer is pending then don't do anything else
			{
				return;
			}

			// Otherwise start a new timer that will wait until the appropriate time has passed
			var pendingTime = Interval - time;
			_timer = new Timer(pendingTime);
			_timer.AutoReset = false;
			_timer.Elapsed += TimerListener;
			_timer.Start();
			}
		}

		private void RunTask()
		{
			_task();
			_lastExecutedTime = TimeUtils.CurrentTimeMillis();
		}

		private void TimerListener(object source, ElapsedEventArgs e)
		{
			lock (_lock)
			{
			RunTask();
			_timer.Stop(); // Turn off this timer... prevent it from repeating
			}
		}
	}
}
