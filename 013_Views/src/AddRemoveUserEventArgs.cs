/*
 * Carries one user name to the handlers of both the add-account and remove-account events. The
 * payload is the same either way, so only the event that was raised tells which action happened.
 */
using System;

namespace Views
{
	/// <summary>
	/// This class holds the data to be passed to event handlers
	/// when users are added to or removed from an allocation group
	/// </summary>
	public class AddRemoveUserEventArgs : EventArgs
	{
		#region Properties and Getters

		private readonly string userName;

		/// <summary>
		/// Creates a new AddRemoveUserEventArgs instance
		/// </summary>
		/// <param name="userName">the name of added/removed user</param>
		public AddRemoveUserEventArgs(string userName)
		{
			// Stored as given; a null or empty name is not rejected.
			this.userName = userName;
		}

		/// <summary>
		/// Returns the name of the user who was affected by the action
		/// </summary>
		/// <returns>the name of the user</returns>
		public string GetUserName()
		{
			return userName;
		}

		#endregion
	}
}
