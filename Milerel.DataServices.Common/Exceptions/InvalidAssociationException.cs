using System;

namespace Milerel.DataServices.Common.Exceptions
{
    /// <summary>
    /// An exception which indicates that the invalid association name was specified
    /// </summary>
    [Serializable]
    public class InvalidAssociationException : BaseException
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="InvalidAssociationException"/> class.
        /// </summary>
        public InvalidAssociationException(string AssociationName)
            : base(String.Format("Invalid Association Name {0}", AssociationName))
        {
        }
    }
}
