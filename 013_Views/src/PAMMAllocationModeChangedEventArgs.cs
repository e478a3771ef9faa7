/*
 * Carries the MoneyManager.AllocationType the user picked to the handlers of the PAMM
 * allocation-type event. The value is set once and read through GetAllocationType. The allocation
 * mode is carried separately, by AllocationModeEventArgs.
 */
using System;
using Utilities;

namespace Views
{
	/// <summary>
	/// This class holds the data to be passed to event handlers
	/// when the allocation mode has changed to a specific
	/// type
	/// </summary>
    public class PAMMAllocationModeChangedEventArgs : EventArgs
    {
        #region Properties and Getters
        
        /// <summary>
        /// No check is made, so any value of the enum type can be stored, including one that
        /// matches no named member.
        /// </summary>
        private readonly MoneyManager.AllocationType type;

		/// <summary>
		/// Creates a new instance of the PAMMAllocationModeChangedEventArgs
		/// </summary>
		/// <param name="type">The allocation type to which we changed</param>
        public PAMMAllocationModeChangedEventArgs(MoneyManager.AllocationType type)
        {
            this.type = type;
        }
		/// <summary>
		/// Returns the allocation type for which the event was triggered
		/// </summary>
		/// <returns>the allocation type</returns>
        public MoneyManager.AllocationType GetAllocationType()
        {
            return type;
        }
        #endregion
    }
}
