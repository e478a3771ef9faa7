/*
 * Contract between the account allocation screen and its presenter for splitting one order across
 * several accounts. User actions leave the view only as events: group, mode and type changes,
 * account add, remove and select, per-user allocation, lot and metal amounts, save and undo. The
 * presenter sends totals, lot sizes and minimums back through write-only properties. NeedsSaving
 * and DoesntNeedSaving set the save and undo buttons, while MaySave separately controls the
 * warning shown on close, so all of them need updating when data changes. How much of the screen
 * is shown is chosen by calling one of the three Set...Display methods.
 */
using System;
using System.Collections.Generic;
using Utilities;

namespace Views {

	/// <summary>
	/// This view supports the MoneyManager, which allows clients to allocate
	/// funds across different accounts. Note that this view is closely
    /// tied to the model, which is a child of the MoneyManagerAbstractor,
    /// and which deals with calculations based on the type of orders,
    /// allocation type, and the selected allocator mode.
	/// </summary>
	public interface MoneyManagerAllocatorView
    {
        #region Events

        /// <summary>
        /// Triggered when new group is selected
        /// </summary>
        event EventHandler<GroupChangedEventArgs> GroupChanged;

		/// <summary>
        /// Triggered when PAMM AllocationType (percent, units, lots) is changed
		/// </summary>
        event EventHandler<PAMMAllocationModeChangedEventArgs> PAMMAllocationModeChanged;

        /// <summary>
        /// Triggered when Allocation mode (simple, PAMM) is changed
        /// </summary>
        event EventHandler<AllocationModeEventArgs> AllocationModeChanged;

		/// <summary>
		/// Triggered when user is selected to be included in order
		/// </summary>
		event EventHandler<AddRemoveUserEventArgs> AddAccount;
        
		/// <summary>
		/// Triggered when user is removed from order
		/// </summary>
		event EventHandler<AddRemoveUserEventArgs> RemoveAccount;

		/// <summary>
		/// Triggered when user is selected or unselected for an order
		/// </summary>
		event EventHandler<SelectUserEventArgs> SelectUser;

		/// <summary>
		/// Triggered when user manually changes allocation per user OR
		/// for some reason the allocation changes on its own (i.e. users are added, saved / undone)
		/// </summary>
		event EventHandler<AllocationChangedEventArgs> AllocationChanged;

		/// <summary>
		/// Triggered when user manually changes the lot size
		/// </summary>
		event EventHandler<AmountChangedEventArgs> LotSizeChanged;
        
		/// <summary>
		/// Triggered when user manually changes the lot size of silver
		/// </summary>
		event EventHandler<AmountChangedEventArgs> SilverAmountChanged;
        
		/// <summary>
		/// Triggered when user manually changes the lot size of gold
		/// </summary>
		event EventHandler<AmountChangedEventArgs> GoldAmountChanged;
        
		/// <summary>
        /// Triggered when user wants to save the current structure in the presenter's model
		/// </summary>
		event EventHandler Save;

        /// <summary>
        /// Triggered when user undoes the current changes and reloads the data from the model
        /// </summary>
        event EventHandler Undo;
        #endregion

        #region Properties
        /// <summary>
        /// Return get or indicate the PAMM allocation type
        /// </summary>
        MoneyManager.AllocationType SelectedAllocationType
        {
            // The decimal in each AllocationChangedEventArgs carries no unit of its own, so this
            // setting is what tells whether it is a percent, units or lots. It can be both read
            // and set, so the presenter can bring the selection into line with its model.
            get;
            set;
        }

        /// <summary>
        /// Indicated the individual allocation mode
        /// </summary>
        MoneyManager.AllocationMode SelectedAllocationMode
        {
            // The mode counterpart of SelectedAllocationType. The two are set separately, so a
            // PAMM allocation type can stay selected while the mode is not PAMM.
            get;
            set;
        }

        /// <summary>
        /// Sets the total allocation value
        /// </summary>
        decimal TotalAllocation { set; }

        /// <summary>
        /// Sets the total order size, where order size is the quantity of desired instrument (i.e. 10,000 AUD), or the lot size of it
        /// </summary>
        decimal LotSize { set; }

        /// <summary>
        /// Sets the total order size of AU
        /// </summary>
        decimal LotSizeAU { set; }

        /// <summary>
        /// Sets the total order size of AG
        /// </summary>
        decimal LotSizeAG { set; }
        
        /// <summary>
        /// Sets the minimum possible lot size
        /// </summary>
        decimal MinimumLotSize { set; }

        /// <summary>
        /// Sets the minimum possible lot size
        /// </summary>
        decimal MinimumLotSizeAU { set; }

        /// <summary>
        /// Sets the minimum possible lot size
        /// </summary>
        decimal MinimumLotSizeAG { set; }

        /// <summary>
        /// Indicates that the data has been changed, and that if the user chooses to close the screen, a message will pop up indicating the data will be lost.
        /// </summary>
        bool MaySave { set; }
        
        #endregion

        #region View Display Methods
        /// <summary>
        /// Disables PAMM Options
        /// </summary>
        void DisablePAMM();

        /// <summary>
        /// Changes the Save / Undo button indications to highlight the changed state, and allow to save data or revert to what was last saved
        /// </summary>
        void NeedsSaving();

        /// <summary>
        /// Changes the Save / Undo button indications to show that nothing needs changing since everything is consistent.
        /// </summary>
        void DoesntNeedSaving();

        /// <summary>
        /// This method sets the minimum view, showing only the titles of the panels, and alloation group, as well as the selection radio buttons
        /// </summary>
        void SetLimitedDisplay();

        /// <summary>
        /// The minimum view, which is used for viewing when only two accounts are defined,
        /// and therefore no allocation is possible
        /// </summary>
        void SetViewOnlyDisplay();

        /// <summary>
        /// The full display of all the controls on the view
        /// </summary>
        void SetFullDisplay();

        /// <summary>
        /// Takes no language argument, so the texts it reapplies come from the current language
        /// setting held outside this view.
        /// </summary>
        void Relocalize();

        /// <summary>
        /// Takes only the text to display, unlike IFormFooterView.AddWarning, which also takes an
        /// ErrorCode and the control raising the warning.
        /// </summary>
        void SetError(String errorText);
        #endregion
        /// <summary>
        /// The only member that returns data to the presenter. It gives the full list of group
        /// names the view offers, while GroupChanged later reports one of them through
        /// GroupChangedEventArgs.
        /// </summary>
        List<String> GetGroupList();
    }
}
