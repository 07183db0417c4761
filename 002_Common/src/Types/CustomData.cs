/*
 * Wraps a free-text message in a variable-length record: the type letter 'X', a 4-byte character
 * count, then the message's ASCII bytes. GetStoredLength reads the count back so Deserialize knows
 * how many bytes to decode.
 */
using System;
using System.Collections.Generic;
using System.Text;
using Common.Exceptions;

namespace Common.Types
{
    public class CustomData : ISerializable
    {
        public static char RecordTypeChar = 'X';
        const int MessageLenLen = 4;
        string m_sMessage = string.Empty;

        public CustomData()
        {

        }

        public CustomData(string sMessage)
        {
            m_sMessage = sMessage;
        }
        public string Message
        {
            get { return m_sMessage;}
            set { m_sMessage = value; }
        }

        public SerializableType Type => SerializableType.Custom;

        /// <summary>
        /// Length covers only the 5-byte header, and Serialize adds the message length. For
        /// example, "alive" becomes a 10-byte record.
        /// </summary>
        public int Length => 1 + MessageLenLen;

        /// <summary>
        /// Validates the type letter, then returns the count stored in the 4 bytes after it.
        /// </summary>
        public int GetStoredLength(byte[] ar, int startIndex)
        {
            int ind = startIndex;
            char recordType = (char)ar[ind];
            if (recordType != RecordTypeChar)
                throw new ExceptionWrongRecordType("CustomData", RecordTypeChar, recordType);
            ++ind;
            return BitConverter.ToInt32(ar, ind);
        }

        public byte[] Serialize()
        {
            byte[] ar = new byte[Length + m_sMessage.Length];
            int index = 0;

            BitConverter.GetBytes(RecordTypeChar).CopyTo(ar, index);
            ++index;
            BitConverter.GetBytes(m_sMessage.Length).CopyTo(ar, index);
            index += MessageLenLen;
            Encoding.ASCII.GetBytes(m_sMessage).CopyTo(ar, index);

            return ar;
        }

        public void Deserialize(byte[] ar, int startIndex)
        {
            int ind = startIndex;

            ind += 1 + MessageLenLen;
            // The header is skipped, then exactly the stored count of bytes is decoded, with NUL,
            // CR and LF trimmed at either end.
            m_sMessage = Encoding.ASCII.GetString(ar, ind, GetStoredLength(ar, startIndex)).Trim(new []{'\0','\r','\n'});
        }
    }
}
