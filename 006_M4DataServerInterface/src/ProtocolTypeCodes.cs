/*
 * Gives the struct type numbers under short names. As const copies of StructsIds they are fixed at
 * compile time, equal the Id each struct reports, and can serve as switch labels.
 */
using M4.DataServer.Interface.ProtocolStructs;

namespace M4.DataServer.Interface
{
    /// <summary>
    /// The StructsIds values under the names the callers use.
    /// </summary>
    public static class ProtocolTypeCodes
    {
        public const int Authentication = StructsIds.Authentication_Id;
        public const int AuthenticationAnswer = StructsIds.AuthenticationAnswer_Id;
        public const int SubscribeSymbol = StructsIds.SubscribeSymbol_Id;
        public const int TickData = StructsIds.TickData_Id;
        public const int HistoricalRequest = StructsIds.HistoricalRequest_Id;
        public const int BarData = StructsIds.BarData_Id;
        public const int Ping = StructsIds.Ping_Id;
    }
}
