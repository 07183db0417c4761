/*
 * Serializes an authentication message as an int count followed by that many strings. StartW/StopW
 * and StartR/StopR from the base class frame the _bw and _br work.
 */
using System.IO;
using JalvaDor.Sockets;
namespace M4.DataServer.Interface.ProtocolStructs
{
	public class AuthenticationPS : IParserStruct
	{
		public string [] Values;

		int _valueCount;

		public int ValueCount 
		{
			get {return _valueCount;}
			set {_valueCount = value;}
		}

		public override int Id
		{
			get
			{
				return (int)StructsIds.Authentication_Id;
			}
		}	


		public override void WriteBytes(byte[] buffer, int offset)
		{

			base.StartW(buffer, offset);
			// The count goes first so ReadBytes can size Values before reading strings, and it is
			// sent as set rather than taken from Values.Length.
			_bw.Write( ValueCount );

			foreach (string  current in this.Values)
				_bw.WriteEx( current );
			base.StopW();

		}
		

		public override void ReadBytes(byte[] buffer, int offset)
		{
		
			base.StartR(buffer, offset);
			this.ValueCount = _br.ReadInt32();
			// With a zero or negative count no strings are read, and Values keeps whatever it held
			// before.
			if (this.ValueCount > 0)
	   		{
				// every string takes at least one length byte in the buffer
				if (this.ValueCount > buffer.Length - offset)
					throw new EndOfStreamException();
		   		this.Values = new  string [this.ValueCount];
		   		for (int i = 0; i < this.Values.Length; i++)
		   		{
		   			this.Values[i] = _br.ReadString();
				}
			}


			base.StopR();
		
		}
		


	}

}
