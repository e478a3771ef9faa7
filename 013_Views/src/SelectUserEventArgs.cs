/*
 * Carries a user name and a selection flag to the handlers of the select-user event, so one event
 * covers both selecting and unselecting. Both values are set once in the constructor and read back
 * through GetUserName and IsSelected.
 */
using System;

namespace Views
{
	/// <summary>
	/// This class holds the data to be passed to event handlers
	/// when a user is selected or unselected for a specific order
	/// </summary>
	public class SelectUserEventArgs : EventArgs
	{
		private readonly string userName;
		/// <summary>
		/// True when the user was selected and false when unselected. Handlers branch on this flag
		/// because there is no separate unselect event.
		/// </summary>
		private readonly bool selected;

		/// <summary>
		/// Creates a new SelectUserEventArgs
		/// </summary>
		/// <param name="userName">The name of the user</param>
		/// <param name="selected">True if the user was selected, false otherwise</param>
		public SelectUserEventArgs(string userName, bool selected)
		{
			this.userName = userName;
			this.selected = selected;
		}

		/// <summary>
		/// Returns the name of the selected user
		/// </summary>
		/// <returns>the user name</returns>
		public string GetUserName()
		{
			return userName;
		}

		/// <summary>
		/// Returns true if user was selected, false otherwise
		/// </summary>
		/// <returns>true / false</returns>
		public bool IsSelected()
		{
			return selected;
		}
	}
}
