namespace Milerel.Common.Core.Logging
{
	/// <summary>
	/// The type under which the program's loggers are handed around.
	/// </summary>
	public interface ILogger
	{
	}
}
