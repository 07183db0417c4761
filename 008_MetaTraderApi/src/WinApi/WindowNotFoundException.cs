/*
 * Exception type whose only constructor passes its message to the base Exception.
 */
namespace WinApi
{
    using System;

    public class WindowNotFoundException : Exception
    {
        public WindowNotFoundException(string message)
            : base(message)
        {
        }
    }
}
