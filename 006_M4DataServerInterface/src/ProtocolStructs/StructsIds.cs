/*
 * Numeric message type ids, and each protocol struct returns its own from Id, as AuthenticationPS
 * returns Authentication_Id.
 */
namespace M4.DataServer.Interface.ProtocolStructs
{
	public static class StructsIds	
	{
		public const int Authentication_Id = 1;
		public const int AuthenticationAnswer_Id = 2;
		public const int SubscribeSymbol_Id = 3;
		public const int TickData_Id = 4;
		public const int HistoricalRequest_Id = 5;
		public const int BarData_Id = 6;
		public const int Ping_Id = 7;
	}
}
