/*
 * Reads and writes the Windows clipboard as UTF-16 text through user32 and kernel32 calls. Each
 * method opens the clipboard, locks a global memory handle only while reading or filling it, and
 * closes the clipboard in a finally block, so an exception still leaves it closed. Both give up
 * quietly if the clipboard cannot be opened.
 */
using System;
using System.Runtime.InteropServices;

namespace WelveDor
{
    internal static class Clipboard
    {
        /// <summary>
        /// Standard Windows clipboard format for null-terminated UTF-16 text.
        /// </summary>
        private const uint CF_UNICODETEXT = 13;

        [DllImport("user32.dll")]
        private static extern bool OpenClipboard(IntPtr owner);

        [DllImport("user32.dll")]
        private static extern bool CloseClipboard();

        [DllImport("user32.dll")]
        private static extern IntPtr GetClipboardData(uint format);

        [DllImport("user32.dll")]
        private static extern bool EmptyClipboard();

        [DllImport("user32.dll")]
        private static extern IntPtr SetClipboardData(uint format, IntPtr h);

        [DllImport("kernel32.dll")]
        private static extern IntPtr GlobalLock(IntPtr h);

        [DllImport("kernel32.dll")]
        private static extern bool GlobalUnlock(IntPtr h);

        [DllImport("kernel32.dll")]
        private static extern IntPtr GlobalAlloc(uint flags, UIntPtr bytes);

        public static string Get()
        {
            // Get yields an empty string when the clipboard is busy, holds no Unicode text, or the
            // lock returns a zero pointer, since PtrToStringUni gives null for that.
            if (!OpenClipboard(IntPtr.Zero))
                return "";
            try
            {
                var h = GetClipboardData(CF_UNICODETEXT);
                if (h == IntPtr.Zero)
                    return "";
                var p = GlobalLock(h);
                try
                {
                    return Marshal.PtrToStringUni(p) ?? "";
                }
                finally
                {
                    GlobalUnlock(h);
                }
            }
            finally
            {
                CloseClipboard();
            }
        }

        public static void Set(string text)
        {
            if (!OpenClipboard(IntPtr.Zero))
                return;
            try
            {
                // Emptying clears the previous contents before the new text is placed.
                EmptyClipboard();
                // Size counts two bytes per UTF-16 char plus a terminating null: "abc" takes (3 +
                // 1) * 2 = 8 bytes, and an empty string takes 2.
                var h = GlobalAlloc(0x0002, (UIntPtr)((text.Length + 1) * 2));
                var p = GlobalLock(h);
                Marshal.Copy((text + "\0").ToCharArray(), 0, p, text.Length + 1);
                GlobalUnlock(h);
                // Once placed, the handle belongs to the clipboard, so it is not freed here.
                SetClipboardData(CF_UNICODETEXT, h);
            }
            finally
            {
                CloseClipboard();
            }
        }
    }
}
