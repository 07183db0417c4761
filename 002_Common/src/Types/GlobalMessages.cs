/*
 * Two shared message strings, named for server shutdown and liveness checks.
 */
using System;

namespace Common.Types
{
    public static class GlobalMessages
    {
        public static readonly String ServerClosing = "serverclosing";
        public static readonly String CheckAliveStatus = "alive";
    }
}
