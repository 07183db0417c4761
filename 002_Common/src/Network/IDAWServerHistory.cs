/*
 * Contract for a server-side source that returns bar history for a history request.
 */
using System.Collections.Generic;
using static JalvaDor.TickDataFile;
using Common.Types;

namespace Common.Network
{
    public interface IDAWServerHistory
    {
        List<BarData> GetHistory(HistoryDataRequest histDataRequest);
    }
}
