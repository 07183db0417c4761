using System;

namespace Common.Types
{
    public class GuidSerializer
    {
        /// <summary>
        /// Serializes a GUID
        /// </summary>
        /// <param name="ID">The GUID to serialize</param>
        /// <returns>The byte array containing the 16 bytes that compose the GUID</returns>
        public static byte[] Serialize(Guid ID)
        {
            return ID.ToByteArray();
        }

        /// <summary>
        /// Desrializes a guid from a byte array
        /// </summary>
        /// <param name="bytes">The byte array</param>
        /// <param name="startIndex">The index where the first byte of the 16 byte sequence that 
        /// composes the GUID is located</param>
        /// <returns>The guid that was deserialized.</returns>
        public static Guid Deserialize(byte[] bytes, int startIndex)
        {
            // Extract the subarray, then decode it
            byte[] bytesTmp = new byte[16];
            Array.ConstrainedCopy(bytes, startIndex, bytesTmp, 0, 16);

            return new Guid(bytesTmp); 
        }
    }
}
