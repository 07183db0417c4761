using System;

namespace RTDataFeed
{
    /// <summary>
    /// How current a quote is: the feed's permission for the symbol.
    /// </summary>
    public enum PermissionType
    {
        RealTime,
        RealTimeSnapshot,
        Delayed,
        Unknown
    }
}
