namespace Solvonex.Types
{
	/// <summary>
	/// Tells whether a change comes from code (Source) or from the user's keyboard or mouse (User).
	/// </summary>
	public enum EventSource
	{
		/// <summary>The change was made by code, e.g. a property assignment.</summary>
		Source,
		/// <summary>The change was made by the user through keyboard or mouse.</summary>
		User
	}
}
