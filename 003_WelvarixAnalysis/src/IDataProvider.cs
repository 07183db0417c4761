/*
 * Contract for requesting bar records for a symbol, ending a request by id, and subscribing to
 * ticks.
 */
using System;

namespace Welvarix.Analysis
{
    public interface IDataProvider
    {
        void BeginPrepareData(string symbol, int recordCount, int barSize, DataReceivedHandler DataReceived);
        void EndPrepareData(Guid requestId);
        void SubscribeTick(string symbol);
    }
}
