namespace WinApi
{
    using System;
    using System.Collections.Generic;
    using System.Runtime.InteropServices;
    using System.Text;

    /// <summary>
    /// The user32 calls ServerData.Logon uses to drive the terminal's login dialog. They need a
    /// Windows desktop session.
    /// </summary>
    public static class Win
    {
        public const uint WM_SETTEXT = 0x000C;
        public const uint BM_CLICK = 0x00F5;

        private delegate bool EnumWindowsProc(IntPtr hWnd, IntPtr lParam);

        [DllImport("user32.dll")]
        private static extern bool EnumChildWindows(IntPtr hWndParent, EnumWindowsProc lpEnumFunc, IntPtr lParam);

        [DllImport("user32.dll", CharSet = CharSet.Auto)]
        private static extern int GetWindowText(IntPtr hWnd, StringBuilder lpString, int nMaxCount);

        [DllImport("user32.dll", CharSet = CharSet.Auto)]
        private static extern int GetWindowTextLength(IntPtr hWnd);

        [DllImport("user32.dll")]
        public static extern IntPtr GetParent(IntPtr hWnd);

        [DllImport("user32.dll", CharSet = CharSet.Auto)]
        public static extern bool PostMessage(IntPtr hWnd, uint msg, IntPtr wParam, IntPtr lParam);

        [DllImport("user32.dll", CharSet = CharSet.Auto)]
        public static extern IntPtr SendMessage(IntPtr hWnd, uint msg, IntPtr wParam, IntPtr lParam);

        [DllImport("user32.dll", CharSet = CharSet.Auto)]
        public static extern IntPtr SendMessage(IntPtr hWnd, uint msg, IntPtr wParam, string lParam);

        /// <summary>
        /// All windows below parent, in the order the system enumerates them (its z-order);
        /// IntPtr.Zero gives the top-level windows of the desktop.
        /// </summary>
        public static List<IntPtr> getChildWindows(IntPtr parent)
        {
            var result = new List<IntPtr>();
            EnumChildWindows(parent, (hWnd, lParam) => { result.Add(hWnd); return true; }, IntPtr.Zero);
            return result;
        }

        public static string getWindowText(IntPtr hWnd)
        {
            var text = new StringBuilder(GetWindowTextLength(hWnd) + 1);
            GetWindowText(hWnd, text, text.Capacity);
            return text.ToString();
        }

        /// <summary>
        /// Polls the desktop's windows for one owned by parent whose title contains title, and
        /// gives IntPtr.Zero when none shows up within timeout milliseconds.
        /// </summary>
        public static IntPtr waitDesktopChild(IntPtr parent, string title, int timeout)
        {
            var end = DateTime.Now.AddMilliseconds(timeout);
            do
            {
                foreach (var child in getChildWindows(IntPtr.Zero))
                {
                    if (GetParent(child) == parent && getWindowText(child).Contains(title))
                        return child;
                }
                System.Threading.Thread.Sleep(10);
            } while (DateTime.Now < end);
            return IntPtr.Zero;
        }
    }
}
