/*
 * A plugin that reads a string parameter from the process context and returns true only when it
 * equals "yes" in any letter case; each instance gets a new GUID string as its process id.
 */
using System;
using Milerel.Contract;

namespace Milerel.Sample.Plugin
{
    public class SampleClass : PluginBase
    {
        private String _processId = null;
        private string _context = String.Empty;
        private int _statusPercentage = 0;

        public SampleClass()
        {
            _processId = Guid.NewGuid().ToString();
        }

        public string ProcessId
        {
            get { return _processId; }
        }

        public override object Process(ProcessContext context)
        {
            // A non-string parameter makes this cast throw.
            var input = (string)context.Parameter;
            bool rtnResult = SampleMethod(input);
            return rtnResult;
        }

        private bool SampleMethod(string input)
        {
            // A null input throws here.
            if (input.ToLower() == "yes")
            {
                return true;
            }
            else
            {
                return false;
            }
        }
    }
}
