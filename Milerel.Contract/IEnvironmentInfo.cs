/*
 * Path settings handed to plugins through IPluginContract.EnvironmentInfo; each is a read-write
 * string whose format the interface does not enforce.
 */
namespace Milerel.Contract
{
    public interface IEnvironmentInfo
    {
        string SourceRootPath { get; set; }
        string TargetSandboxPath { get; set; }
        string TargetAPISchemaFolder { get; set; }
        string TargetWebSchemaFolder { get; set; }
        string TargetWorkingFolder { get; set; }
        string TargetConfigFolder { get; set; }
        string WebSiteRootFolder { get; set; }
    }
}
