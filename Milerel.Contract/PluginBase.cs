/*
 * Base class for plugins: DoProcess records the context in _ProcessContext, then runs the abstract
 * Process, and exceptions propagate to the caller.
 */
using System;
using System.IO;
using System.Reflection;

namespace Milerel.Contract
{
    public abstract class PluginBase : IPluginContract
    {
        public IEnvironmentInfo EnvironmentInfo { get; set; }
        public string SignalrContext { get; set; }        
        protected ProcessContext _ProcessContext;

        protected string AssemblyPath
        {
            // GetExecutingAssembly here resolves to the assembly holding PluginBase, not
            // necessarily the derived plugin's assembly.
            get { return System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location); }
        }
        
        protected virtual string Name
        {
            get { return this.GetType().Name; }
        }

        public abstract object Process(ProcessContext context);

        public object DoProcess(ProcessContext context)
        {
            try
            {               
                // Stored before Process runs so derived members can read the current context.
                this._ProcessContext = context;               
                return Process(context);
            }
            catch (Exception exc)
            {
                throw exc;
            }
        }       
    }
}
