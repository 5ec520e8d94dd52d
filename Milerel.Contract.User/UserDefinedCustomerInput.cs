namespace Milerel.Contract.User
{
    /// <summary>
    /// A CustomerInput that also names the organization and unit a duplicate check is limited to,
    /// and whether the unit's segment membership limits it.
    /// </summary>
    public class UserDefinedCustomerInput : CustomerInput
    {
        public UserDefinedCustomerInput()
        {
        }

        public string OrgId { get; set; }
        public string OrgUnitId { get; set; }
        public bool SegmentControlFlag { get; set; }
    }
}
