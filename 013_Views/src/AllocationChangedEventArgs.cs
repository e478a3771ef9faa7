/*
 * Passes a user name with that user's new allocation to the handlers of the allocation-changed
 * event. Both values are readonly after construction.
 */
using System;

namespace Views
{
	/// <summary>
	/// This class holds the data to be passed to event handlers
	/// when a user's allocation has changed
	/// </summary>
	public class AllocationChangedEventArgs : EventArgs
	{
		#region Properties and Getters
		
		private readonly string userName;
		/// <summary>
		/// Holds only the new value, not its difference from the old one. No unit is stored with
		/// it, so whether it means a percent, units or lots must be read from the allocation type
		/// currently selected in the view.
		/// </summary>
		private readonly decimal newAllocation;
		
		/// <summary>
		/// Creates a new AllocationChangedEventArgs (presumably for a
		/// specific user, but not necessarily so)
	    /// </summary>
		/// <param name="userName">the name of the user</param>
		/// <param name="newAllocation">the user's new allocation</param>
		public AllocationChangedEventArgs(string userName, decimal newAllocation)
		{
			this.userName = userName;
			this.newAllocation = newAllocation;
		}

		/// <summary>
		/// Returns the name of the user affected by the allocation
		/// change
		/// </summary>
		/// <returns>the user name</returns>
		public string GetUserName()
		{
			return userName;
		}

		/// <summary>
		/// Returns the new allocation
		/// </summary>
		/// <returns>the new allocation</returns>
		public decimal GetNewAllocation()
		{
			return newAllocation;
		}
		#endregion
}
}
