/*
 * Abstract, serializable root for several custom exceptions, offering only Exception's
 * parameterless and message constructors.
 */
using System;

namespace Milerel.DataServices.Common.Exceptions
{
    [Serializable]
    public abstract class BaseException : Exception
    {
        public BaseException()
            : base()
        {
        }

        public BaseException(string Message)
            : base(Message)
        {
        }
    }
}
