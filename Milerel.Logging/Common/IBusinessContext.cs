namespace Milerel.Common.Core
{
	/// <summary>
	/// The caller's organisation, unit and user that every log line and business object carries.
	/// </summary>
	public interface IBusinessContext
	{
		string UserId { get; }
		string OrgId { get; }
		string OrgUnitId { get; }
		string DatabaseId { get; }
		string ActivityId { get; }
	}
}
