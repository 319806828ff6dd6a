/*
 * Defines a serializable exception type with the three usual Exception constructors: none, a
 * message, or a message plus inner exception.
 */
namespace TelroRen.Services.TransferObjects
{
	#region Using Directives
	using System;
	#endregion

	[Serializable]
	public class AuthorizationAgentException : Exception
	{
		public AuthorizationAgentException() {}

		public AuthorizationAgentException(string message)
			: base(message) {}

		/// <summary>
		/// Keeps the causing exception as InnerException, so its details and stack trace stay
		/// reachable.
		/// </summary>
		public AuthorizationAgentException(string message,
										   Exception  innerException)
			: base(message,
				   innerException) {}
	}

	
}
