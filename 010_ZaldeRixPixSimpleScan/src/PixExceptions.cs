/*
 * Defines two exception types that derive from PixException, add no members of their own, and pass
 * each constructor's arguments unchanged to the matching base constructor.
 */
using System;
using System.Runtime.Serialization;
using ZaldeRix.PixCore;

namespace ZaldeRix.PixSimpleScan
{
    [Serializable]
    public class PixInvalidParameterException : PixException
    {
        public PixInvalidParameterException()
            : base()
        {
        }

        public PixInvalidParameterException(string message)
            : base(message)
        {
        }

        public PixInvalidParameterException(string message, Exception innerException)
            : base(message, innerException)
        {
        }

        /// <summary>
        /// Used by the serialization runtime when rebuilding an instance rather than by ordinary
        /// code; the stored data is handed to PixException's constructor to restore.
        /// </summary>
        protected PixInvalidParameterException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
    }

    /// <summary>
    /// Follows the same four-constructor pattern as above; neither exception derives from the
    /// other, so catch blocks must handle them separately.
    /// </summary>
    [Serializable]
    public class PixSSNoSubscribersException : PixException
    {
        public PixSSNoSubscribersException()
            : base()
        {
        }

        public PixSSNoSubscribersException(string message)
            : base(message)
        {
        }

        public PixSSNoSubscribersException(string message, Exception innerException)
            : base(message, innerException)
        {
        }

        protected PixSSNoSubscribersException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
    }
}
