/*
 * Holds a user's credentials, an authenticated flag and two GUIDs, and converts them to and from a
 * fixed 98-byte record that starts with the type letter 'A'. Serialize and Deserialize walk the
 * same field order with the same widths, so the two must change together.
 */
using System;
using System.Collections.Generic;
using System.Text;
using Common.Exceptions;
using Common.Types;

namespace Common.Types
{
    public class AuthenticationData : ISerializable
    {
        /// <summary>
        /// Written as the record's first byte and checked by Deserialize. The receive callback in
        /// ClientRequestsHandler also matches it to choose this record type.
        /// </summary>
        public static char RecordTypeChar = 'A';
        const int StringLen   = 32;
        const int AuthenticatedLen = 1;
        const int GuidLen     = 16;

        public string Username;
        public String Password;
        public bool Authenticated;
        public Guid ID;
        public Guid ServerID;

        public AuthenticationData()
        {

        }
        public AuthenticationData(string Username, string Password)
        {
            this.Username = Username;
            this.Password = Password;
        }
        public AuthenticationData(string Username, string Password, Guid guid)
        {
            this.Username = Username;
            this.Password = Password;
            ID = guid;
        }

        public SerializableType Type => SerializableType.Authentication;

        /// <summary>
        /// 1 + 32 * 2 + 1 + 16 * 2 = 98 bytes.
        /// </summary>
        public int Length => 1 + StringLen * 2 + AuthenticatedLen + GuidLen * 2;

        public byte[] Serialize()
        {
            byte[] ar = new byte[Length];
            int index = 0;

            BitConverter.GetBytes(RecordTypeChar).CopyTo(ar, index);
            index += 1;

            // Each string goes into a fixed 32-byte slot. Longer strings are cut to 32 characters,
            // and shorter ones leave the new array's zero bytes as padding.
            Encoding.ASCII.GetBytes(Username, 0, Math.Min(Username.Length, StringLen), ar, index);
            index += StringLen;

            Encoding.ASCII.GetBytes(Password, 0, Math.Min(Password.Length, StringLen), ar, index);
            index += StringLen;

            BitConverter.GetBytes(Authenticated).CopyTo(ar, index);
            index += AuthenticatedLen;

            GuidSerializer.Serialize(ID).CopyTo(ar, index);
            index += GuidLen;

            GuidSerializer.Serialize(ServerID).CopyTo(ar, index);

            return ar;
        }

        public void Deserialize(byte[] ar, int startIndex)
        {
            int ind = startIndex;
            char recordType = (char) ar[ind];
            // A wrong type letter throws ExceptionWrongRecordType instead of reading misaligned
            // fields.
            if (recordType != RecordTypeChar)
                throw new ExceptionWrongRecordType("AuthenticationData", RecordTypeChar, recordType);
            ++ind;

            // Trimming NUL, CR, LF and tab from both ends strips the zero padding added by
            // Serialize. As a result, such characters at a string's edges do not survive a round
            // trip.
            Username = Encoding.ASCII.GetString(ar, ind, StringLen).Trim(new []{'\0','\r','\n','\t'});
            ind += StringLen;
            Password = Encoding.ASCII.GetString(ar, ind, StringLen).Trim(new []{'\0','\r','\n','\t'});
            ind += StringLen;
            Authenticated = BitConverter.ToBoolean(ar, ind);
            ind += AuthenticatedLen;
            ID = GuidSerializer.Deserialize(ar, ind);
            ind += GuidLen;
            ServerID = GuidSerializer.Deserialize(ar, ind);
        }

    }
}
