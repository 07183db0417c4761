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
		// The names the callers use for the same values.
		Second = Secondly, Minute = Minutely, Minutes = Minutely, Intra = Minutely, Hour = Hourly, H = Hourly,
		Day = Daily, D = Daily, DailyInt = Daily, Week = Weekly, W = Weekly, Month = Monthly,

	}

}
