using USB5630E;
using System;
using System.Runtime.InteropServices;

namespace Sys
{
    class Program
    {
        /// <summary>
        /// WaitForSingleObject returns this when the awaited event was signalled; any other result
        /// means timeout or failure, so compare against it before reading data.
        /// </summary>
        public const int WAIT_OBJECT_0 = 0;
        public static USB5630E_AI_PARAM AIParam;

        [DllImport("Kernel32.dll")]
        public static extern int WaitForSingleObject(IntPtr hHandle, int dwMillisenconds);

        [DllImport("Kernel32.dll", CharSet = CharSet.Ansi)]
        public static extern IntPtr CreateEvent(string lpEventAttributes, bool bManualReset, bool bInitialState, string lpName);

        /// <summary>
        /// _kbhit returns nonzero when a key is waiting, letting a polling loop check the keyboard
        /// without blocking; _getch then consumes that key.
        /// </summary>
        [DllImport("msvcrt.dll", CharSet = CharSet.Ansi)]
        public static extern int _kbhit();

        [DllImport("msvcrt.dll", CharSet = CharSet.Ansi)]
        public static extern int _getch();
    }
}
