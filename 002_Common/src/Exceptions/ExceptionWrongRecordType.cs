using System;

namespace Common.Exceptions
{
    /// <summary>
    /// This exception represents the fact that we have Client User Data but were instrcuted
    /// to Serializable, but in reality, the Server Data was passed to us so we are instantiating the wrong
    /// class
    /// </summary>
    public class ExceptionWrongRecordType : Exception
    {
        private readonly char m_NeededRecordType = 'R';
        private readonly char m_ReadRecordType = 'X';
        private readonly string m_sObjectName = String.Empty;

        /// <summary>
        /// The constructor which takes 2 parameters to convey to the receiver what went wrong
        /// </summary>
        /// <param name="ObjectName">The name of the object that wasn't supposed to be instantiated</param>
        /// <param name="NeededRecordType">The record type that's supposed to be in the object</param>
        /// <param name="ReadRecordType">The record type that's in the object that was read</param>
        public ExceptionWrongRecordType(string ObjectName, char NeededRecordType, char ReadRecordType)
        {
            // Save what record type we need and what we got then inform the caller
            m_NeededRecordType = NeededRecordType;
            m_ReadRecordType = ReadRecordType;
            m_sObjectName = ObjectName;
        }

        /// <summary>
        /// Overrides the default message from an Exception
        /// </summary>
        public override string Message
        {
            get
            {
                return String.Format("Object {0} must be of type {1} but got {2}",
                    m_sObjectName, m_NeededRecordType, m_ReadRecordType);
            }
        }
    }
}
