namespace Milerel.Contract.User
{
    /// <summary>
    /// Adds no members to CustomerInput and works as its own named input type.
    /// </summary>
    public class UserDefinedCustomerInput : CustomerInput
    {
        public UserDefinedCustomerInput()
        {
        }
    }
}
