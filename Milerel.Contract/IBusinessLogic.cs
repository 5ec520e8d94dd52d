namespace Milerel.Contract
{
    /// <summary>
    /// Marks the classes that hold custom server-side business logic.
    /// </summary>
    public interface IBusinessLogic
    {
    }
}
