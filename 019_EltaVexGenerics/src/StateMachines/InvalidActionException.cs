using System;

namespace EltaVex.Generics.StateMachines
{
	/// <summary>
	/// Exception generated when an action is not valid
	/// </summary>
	public class InvalidActionException : Exception
	{
		/// <summary>
		/// Exception message (without a name of the action, if one is given)
		/// </summary>
		protected const string defaultMessage = "This action is not valid given for the current state.";

		/// <summary>
		/// Exception message format string with slot for the string representation of the action
		/// </summary>
		protected const string defaultMessageWithParams = "The action '{0}' is not valid given for the current state.";

		/// <summary>
		/// Storage for ActionName property
		/// </summary>
		string actionName;

		/// <summary>
		/// Action mentioned in the exception
		/// </summary>
		public string ActionName
		{
			get { return actionName; }
			set { actionName = value; }
		}

		/// <summary>
		/// Generic error with the default error message
		/// </summary>
		public InvalidActionException()
			: base(defaultMessage)
		{ }

		/// <summary>
		/// Generic error with the parameterized exception message and the ToString method of the actionName parameter
		/// </summary>
		/// <param name="actionName">Name of the action that failed</param>
		public InvalidActionException(string actionName)
			: base(string.Format(defaultMessageWithParams, actionName))
		{
			// Stored unformatted so callers can read the action without parsing the message.
			this.actionName = actionName;
		}

		/// <summary>
		/// Generic error with the parameterized exception message and on the actionName parameterized message
		/// </summary>
		/// <param name="actionName">Name of the action that failed</param>
		/// <param name="message">Exception message format with an optional slot for the actionName</param>
		public InvalidActionException(string actionName, string message)
			: base(string.Format(message, actionName))
		{
			// The message is used as a format string, so a stray brace in it makes string.Format
			// throw before the exception is built.
			this.actionName = actionName;
		}
	}
}
