namespace JalbeRa.Definitions.Enums
{
	/// <summary>
	/// Severity of a reported error. Warning is the default value, 0.
	/// </summary>
	public enum ExceptionType
	{
		Warning,
		Crash,
		Error,
		Unknown,
		/// <summary>
		/// A report sent on purpose from the debug page, to check the reporting path.
		/// </summary>
		SendAsync,
	}
}
