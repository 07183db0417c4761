namespace M4.DataServer.Interface
{
	/// <summary>
	/// Stored as a byte. No member has the value 0, so default(Periodicity) is unnamed.
	/// </summary>
	public enum Periodicity : byte
	{
		Secondly = 1,		
		Minutely = 2,
		Hourly = 3,		
		Daily = 4,
		Weekly = 5,
		Monthly = 6,

	}

}
