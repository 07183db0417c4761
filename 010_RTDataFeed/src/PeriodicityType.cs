using System;

namespace RTDataFeed
{
    /// <summary>
    /// Bar unit of a history request (Connection.GetHistory).
    /// </summary>
    public enum PeriodicityType
    {
        Tick,
        Minute,
        Daily,
        Weekly,
        Monthly
    }
}
