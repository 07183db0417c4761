using System;

namespace MetaTraderApi.Internal
{
    /// <summary>
    /// The answer to GetQuote: the symbol's current bid and ask. It crosses the Remoting channel by
    /// value.
    /// </summary>
    [Serializable]
    public struct QuoteStruct
    {
        public double Bid;
        public double Ask;
    }
}
