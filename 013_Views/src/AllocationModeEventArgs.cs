/*
 * Carries the MoneyManager.AllocationMode the user picked to the handlers of the
 * AllocationModeChanged event. The value is fixed at construction and returned by
 * GetAllocationMode.
 */
using System;
using Utilities;

namespace Views
{
	/// <summary>
	/// This class holds the data to be passed to event handlers
	/// when the allocation mode has changed to a specific
	/// mode
	/// </summary>
	public class AllocationModeEventArgs : EventArgs
	{
		#region Properties and Getters
		
		/// <summary>
		/// Holds the mode only; the PAMM allocation type travels separately, in
		/// PAMMAllocationModeChangedEventArgs.
		/// </summary>
		private readonly MoneyManager.AllocationMode mode;

		/// <summary>
		/// Creates a new instance of the AllocationModeEventArgs
		/// </summary>
		/// <param name="mode">The allocation mode to which we changed</param>
		public AllocationModeEventArgs(MoneyManager.AllocationMode mode)
		{
			this.mode = mode;
		}

		/// <summary>
		/// Returns the allocation mode that was set
		/// </summary>
		/// <returns>the allocation mode</returns>
		public MoneyManager.AllocationMode GetAllocationMode()
		{
			return mode;
		}
		#endregion
	}
}
