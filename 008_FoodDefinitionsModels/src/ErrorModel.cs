/*
 * Immutable pair of an error code and its message; the parameterless constructor sets both to
 * empty strings.
 */
namespace Food.Definitions.Models
{
	public class ErrorModel
	{
		#region Constructor

		public ErrorModel() : this(string.Empty, string.Empty)
		{
		}

		public ErrorModel(string errorCode, string errorMessage)
		{
			ErrorCode = errorCode;
			ErrorMessage = errorMessage;
		}

		#endregion

		#region Properties

		public string ErrorCode { get; }
		public string ErrorMessage { get; }

		#endregion
	}
}
