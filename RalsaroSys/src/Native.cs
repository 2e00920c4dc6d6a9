/*
 * Wraps the user32 calls that read and set a window scroll bar's position, with constants that
 * pick the horizontal or vertical bar.
 */
namespace Ralsaro.Sys
{
    using System;
    using System.Runtime.InteropServices;
    using System.Security;

    public class Native
    {
        /// <summary>
        /// Pass one of these as nBar to choose the bar.
        /// </summary>
        public const int SB_HORZ = 0;
        public const int SB_VERT = 1;

        [DllImport("user32.dll", CharSet=CharSet.Unicode)]
        public static extern int GetScrollPos(IntPtr hWnd, int nBar);

        /// <summary>
        /// Constructor pour empêcher les instances.
        /// </summary>
        private Native() {}

        /// <summary>
        /// bRedraw true repaints the bar after the move.
        /// </summary>
        [DllImport("user32.dll", CharSet=CharSet.Unicode)]
        public static extern int SetScrollPos(IntPtr hWnd, int nBar, int nPos, bool bRedraw);
    }
}
