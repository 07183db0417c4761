namespace MetaTraderApi.Internal
{
    /// <summary>
    /// Logger levels, lowest first; a message is written when its level is at least Logger.Level.
    /// </summary>
    public enum MsgType
    {
        Debug,
        Info,
        Warn,
        Error,
        Fatal
    }

    public static class MsgTypeExtensions
    {
        public static int toInt(this MsgType type)
        {
            return (int)type;
        }

        /// <summary>
        /// The upper-case name padded to five characters, so the log columns line up.
        /// </summary>
        public static string toString(this MsgType type)
        {
            return type.ToString().ToUpperInvariant().PadRight(5);
        }
    }
}
