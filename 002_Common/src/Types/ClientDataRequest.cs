using System;
using System.Collections.Generic;
using System.Text;
using Common.Exceptions;

namespace Common.Types
{
    /// <summary>
    /// This class holds a client request for subscribing or unsubscribing
    /// for bar data
    /// </summary>
    public class ClientDataRequest: ISerializable
    {
        /// <summary>
        /// The exchange code
        /// </summary>
        public string Exchange = String.Empty;
        /// <summary>
        /// The symbol 
        /// </summary>
        public string Symbol = String.Empty;
        /// <summary>
        /// The subscriber ID that requests to subscribe
        /// </summary>
        public Guid ClientID = Guid.Empty;

        /// <summary>
        /// Represents the type of message being encoded/decoded
        /// </summary>
        public const char RecordTypeChar = 'R';

        /// <summary>
        /// The size of this packet
        /// </summary>
        public const int Size = 50;

        /// <summary>
        /// Whether the request means for us to subscribe or unsubscribe
        /// </summary>
        public bool bSubscribe = false;

        /// <summary>
        /// This method will decode data into this packet
        /// It does not check to code if the byte array is long enough
        /// to satisfy this packet because it should have already been verified
        /// by the caller
        /// </summary>
        /// <param name="bytes">The object to de-serialize</param>
        /// <param name="startIndex">The index from where to decode data from</param>
        public void Deserialize(byte[] bytes, int startIndex)
        {
            int currentIndex = startIndex;

            // The first byte back holds the record type
            char chrRecordType = (char)bytes[currentIndex];
            if (chrRecordType != RecordTypeChar)
            {
                // Signal to the caller that he tried to deserialize a record that was not meant to be the expected class
                throw new ExceptionWrongRecordType("ClientDataRequest", RecordTypeChar, chrRecordType);
            }

            // We need 1 byte for the chrRecordType
            // skip chrRecordType and move to
            currentIndex += 1;

            this.Exchange = System.Text.Encoding.ASCII.GetString(bytes, currentIndex, 15).Trim(new []{'\0'});
            currentIndex += 15;
            this.Symbol = System.Text.Encoding.ASCII.GetString(bytes, currentIndex, 15).Trim(new []{'\0'});
            currentIndex += 15;

            bSubscribe = System.BitConverter.ToBoolean(bytes, currentIndex);
            currentIndex += 4;

            this.ClientID = GuidSerializer.Deserialize(bytes, currentIndex);
        }

        /// <summary>
        /// Returns the serializable type of this object
        /// </summary>
        public SerializableType Type
        {
            get
            {
                return SerializableType.ClientRequest;
            }
        }

        /// <summary>
        /// Retrieves the length of this packet
        /// </summary>
        public int Length
        {
            get
            {
                // Exchange + Symbol + Subscriber + ClientId + one byte which holds RecordTypeChar
                return 15 + 15 + 4 + 16 + 1;
            }
        }

        /// <summary>
        /// This method will serialize data into this packet
        /// It will allocate the needed byte array based on the actual length
        /// </summary>
        public byte[] Serialize()
        {
            /// The maximum size of a symbol is 15 characters
            /// The maximum size of an exchange is 15 characters
            int MAX_EXCHANGE_SIZE = 15;
            int MAX_SYMBOL_SIZE = 15;
            // Room reserved for the subscribe flag
            int BOOL_SIZE = 4;

            int currentByte = 0;

            // Allocate the need byte array based on our actual length
            byte[] bytes = new byte[Length];

            // The first byte holds the record type
            System.BitConverter.GetBytes(RecordTypeChar).CopyTo(bytes, currentByte);
            currentByte += 1;

            // Assumes that ASCII encoding is in use on host machine
            ASCIIEncoding.ASCII.GetBytes(this.Exchange).CopyTo(bytes, currentByte);
            currentByte += MAX_EXCHANGE_SIZE;

            ASCIIEncoding.ASCII.GetBytes(this.Symbol).CopyTo(bytes, currentByte);
            currentByte += MAX_SYMBOL_SIZE;

            // Store Subscribe in the array
            System.BitConverter.GetBytes(this.bSubscribe).CopyTo(bytes, currentByte);
            currentByte += BOOL_SIZE;

            // Serialize the client id to byte array and then copy it to the array
            ClientID.ToByteArray().CopyTo(bytes, currentByte);

            return bytes;
        }

        /// <summary>
        /// A default constructor that resets the state of the class
        /// </summary>
        public ClientDataRequest()
        {
        }

        /// <summary>
        /// A constructor that initializes the data members of this object
        /// </summary>
        /// <param name="aExchange">The exchange string to assign to the Exchange member</param>
        /// <param name="aSymbol">The symbol string to assign to the Symbol member</param>
        /// <param name="bDoSubscribe">The subscribe state to assign to the bSubscribe member</param>
        /// <param name="aClientID">The Client ID to assign to the ClientID member</param>
        public ClientDataRequest(string aExchange, string aSymbol, bool bDoSubscribe, Guid aClientID)
        {
            Exchange = aExchange;
            Symbol = aSymbol;
            bSubscribe = bDoSubscribe;
            ClientID = aClientID;
        }

        /// <summary>
        /// Copy the state of the current class to another
        /// </summary>
        /// <param name="cdr">The class to copy this instance state to</param>
        public void CopyTo(out ClientDataRequest cdr)
        {
            cdr = new ClientDataRequest(this.Exchange, this.Symbol, this.bSubscribe, this.ClientID);
        }

        /// <summary>
        /// Copies a ClientDataRequest from another one
        /// </summary>
        /// <param name="cdr">The ClientDataRequest to assign this class with</param>
        public void CopyFrom(ref ClientDataRequest cdr)
        {
            this.Exchange = cdr.Exchange;
            this.Symbol = cdr.Symbol;
            this.bSubscribe = cdr.bSubscribe;
            this.ClientID = cdr.ClientID;
        }
    }
}
