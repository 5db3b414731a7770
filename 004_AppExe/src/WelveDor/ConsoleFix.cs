using System;
using System.Runtime.InteropServices;
using MelonLoader;

namespace WelveDor
{
    /// The mod console's Quick Edit mode makes a click freeze its output
    /// thread. Turn Quick Edit off so the mod's log stays unfrozen.
    internal static class ConsoleFix
    {
        private const int STD_INPUT_HANDLE = -10;
        private const uint ENABLE_QUICK_EDIT_MODE = 0x0040;
        private const uint ENABLE_EXTENDED_FLAGS = 0x0080;

        [DllImport("kernel32.dll")]
        private static extern IntPtr GetStdHandle(int handle);

        [DllImport("kernel32.dll")]
        private static extern bool GetConsoleMode(IntPtr h, out uint mode);

        [DllImport("kernel32.dll")]
        private static extern bool SetConsoleMode(IntPtr h, uint mode);

        /// <summary>
        /// Any failure is swallowed, so calling this without a console attached has no effect.
        /// </summary>
        public static void DisableQuickEdit()
        {
            try
            {
                var h = GetStdHandle(STD_INPUT_HANDLE);
                if (GetConsoleMode(h, out var mode))
                    SetConsoleMode(h, (mode & ~ENABLE_QUICK_EDIT_MODE) | ENABLE_EXTENDED_FLAGS);
            }
            catch
            {
                // No console (or the call failed) — leave it alone.
            }
        }
    }
}
