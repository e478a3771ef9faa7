/*
 * Carries the name of the newly selected allocation group to the handlers of the group-changed
 * event. The name is fixed at construction and GetGroupName returns it unchanged.
 */
using System;

namespace Views
{
	/// <summary>
	/// This class holds the data to be passed to event handlers
	/// when a allocation group has changed
	/// </summary>
	public class GroupChangedEventArgs : EventArgs
	{
		#region Properties and Getters
		
		/// <summary>
		/// Stored as given, with no check that the group exists or that the name is non-null.
		/// </summary>
		private readonly string groupName;

		/// <summary>
		/// Creates a new instance of the GroupChangedEventArgs
		/// </summary>
		/// <param name="groupName">The name of the new group</param>
		public GroupChangedEventArgs(string groupName)
		{
			this.groupName = groupName;
		}

		/// <summary>
		/// Returns the name of the now-selected group
		/// </summary>
		/// <returns>name of the group</returns>
		public string GetGroupName()
		{
			return groupName;
		}
		#endregion
	}
}
