/*
 * Plugin entry point: DoProcess consumes a ProcessContext and returns an untyped result.
 */
namespace Milerel.Contract
{
    public interface IPluginContract
    {
        object DoProcess(ProcessContext context);
        IEnvironmentInfo EnvironmentInfo { get; set; }
    }
}
