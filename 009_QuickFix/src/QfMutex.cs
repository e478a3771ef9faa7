/*
 * Wraps a Monitor in lock and unlock calls that wait at most 300 ms and do not throw when the lock
 * is not acquired. Locker forwards straight to these calls, and ReverseLocker swaps them,
 * releasing on qfLock and reacquiring on qfunlock.
 */
using System;
using System.Threading;

namespace QuickFix
{
    public class QfMutex
    {
        private object m_mutex;
        private bool m_locked;

        public QfMutex()
        {
            m_mutex = new Object();
            m_locked = false;
        }

        public void qflock()
        {
            // A timeout returns without the lock, so the caller cannot
            // tell from the call whether it holds the lock.
            if (!Monitor.IsEntered(m_mutex))
            {
                if (Monitor.TryEnter(m_mutex, 300))
                    m_locked = true;
            }
        }

        public void qfunlock()
        {
            if (Monitor.IsEntered(m_mutex))
            {
                Monitor.Exit(m_mutex);
                m_locked = false;
            }
        }
    }

    public struct Locker
    {
        private QfMutex m_mutex;

        public Locker(QfMutex mutex)
            : this() { m_mutex = mutex; }

        public void qflock() { m_mutex.qflock(); }

        public void qfunlock() { m_mutex.qfunlock(); }
    }

    public struct ReverseLocker
    {
        private QfMutex m_mutex;

        public ReverseLocker(QfMutex mutex)
            : this() { m_mutex = mutex; }

        public void qfLock() { m_mutex.qfunlock(); }

        public void qfunlock() { m_mutex.qflock(); }
    }
}
