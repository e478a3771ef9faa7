/*
 * Guards chart data between threads: GetLock enters this object's monitor and holds it until
 * ReleaseLock, so both calls must come from the same thread. The where field labels the latest
 * caller for ToString.
 */
using System;
using System.Threading;
using net.lang;
namespace valrinex.prochart
{
	
	public class DataLock
	{
		internal bool isLocked = false;
		internal string where = null;
		public void  GetLock(string where)
		{
			this.where = where;
			System.Threading.Monitor.Enter(this);
			try
			{
				if (isLocked)
				{
					net.lang.ThreadUtils.wait(this);
				}
				isLocked = true;
			}
			catch (System.Threading.ThreadInterruptedException)
			{
			}
		}
		
		public void  ReleaseLock()
		{
			net.lang.ThreadUtils.notify(this);
			isLocked = false;
			System.Threading.Monitor.Exit(this);
		}
		
		public bool IsLocked()
		{
			return isLocked;
		}
		
		public override System.String ToString()
		{
			return isLocked + ", for class " + where;
		}
	}
}
