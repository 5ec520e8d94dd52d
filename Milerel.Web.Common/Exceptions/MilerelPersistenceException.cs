using System;

namespace Milerel.Web.Common.Exceptions
{
    /// <summary>
    /// A failure of the state store's database.
    /// </summary>
    public class MilerelPersistenceException : Exception
    {
        public MilerelPersistenceException(string message, Exception innerException) : base(message, innerException)
        {
        }
    }
}
