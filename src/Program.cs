/*
 * Opens an acquisition card at the command-line address, runs continuous analog input and prints
 * one line of values per block read until a key is pressed. The task signals an auto-reset event.
 * Main waits on that event with a one-second timeout, then reads a block into a buffer sized from
 * the parameters that the reset call filled in. Shutdown stops the task and releases it. Whenever
 * the device was opened, it is released, even if task setup failed.
 */
using static Sys.USB5630E;
using System;
using System.Runtime.InteropServices;

namespace Sys
{
    class Program
    {
        public const int WAIT_OBJECT_0 = 0;
        /// <summary>
        /// Filled with defaults by USB5630E_AI_ResetParam; its sample counts later size the read
        /// buffer.
        /// </summary>
        public static USB5630E_AI_PARAM AIParam;

        [DllImport("Kernel32.dll")]
        public static extern int WaitForSingleObject(IntPtr hHandle, int dwMilliseconds);

        [DllImport("Kernel32.dll", CharSet = CharSet.Ansi)]
        public static extern IntPtr CreateEvent(string lpEventAttributes, bool bManualReset, bool bInitialState, string lpName);

        [DllImport("msvcrt.dll", CharSet = CharSet.Ansi)]
        public static extern int _kbhit();

        [DllImport("msvcrt.dll", CharSet = CharSet.Ansi)]
        public static extern int _getch();

        /// <summary>
        /// Samples analog input from the network card at the address given as the first argument
        /// and prints the first sample of each channel per block until a key is pressed.
        /// </summary>
        static void Main(string[] args)
        {
            if (args.Length < 1)
            {
                Console.WriteLine("usage: Sys <card IP address>");
                return;
            }
            IntPtr hDevice = USB5630E_DEV_CreateA(args[0], 1000, 1000);
            if (hDevice == IntPtr.Zero)
            {
                Console.WriteLine("The card at " + args[0] + " could not be opened.");
                return;
            }
            // Prints the failing call's name and passes the result through, so calls can be
            // chained with && and later ones are skipped.
            bool Check(bool bResult, string strCall)
            {
                if (!bResult) Console.WriteLine(strCall + " failed.");
                return bResult;
            }
            Check(USB5630E_AI_ResetParam(hDevice, ref AIParam), "USB5630E_AI_ResetParam");
            AIParam.nSampleMode = USB5630E_AI_SAMPMODE_CONTINUOUS;
            // Auto-reset and initially unsignaled, so each successful wait consumes one signal.
            IntPtr hEvent = CreateEvent(null, false, false, null);
            if (Check(USB5630E_AI_InitTask(hDevice, ref AIParam, hEvent), "USB5630E_AI_InitTask")
                && Check(USB5630E_AI_StartTask(hDevice), "USB5630E_AI_StartTask"))
            {
                // Holds one block for all channels, e.g. 1024 samples per channel × 4 channels =
                // 4096 doubles.
                double[] fAnlgArray = new double[AIParam.nSampsPerChan * AIParam.nSampChanCount];
                uint nSampsPerChanRead = 0, nAvailSampsPerChan = 0;
                bool bReading = true;
                while (_kbhit() == 0)
                {
                    // A timeout just loops back to check the keyboard again.
                    if (WaitForSingleObject(hEvent, 1000) != WAIT_OBJECT_0) continue;
                    bReading = Check(USB5630E_AI_ReadAnalog(hDevice, fAnlgArray, AIParam.nSampsPerChan,
                        ref nSampsPerChanRead, ref nAvailSampsPerChan, 1.0), "USB5630E_AI_ReadAnalog");
                    if (!bReading) break;
                    string strLine = "";
                    for (int nChannel = 0; nChannel < AIParam.nSampChanCount; nChannel++)
                        strLine += fAnlgArray[nChannel].ToString("0.0000") + " V  ";
                    Console.WriteLine(strLine.TrimEnd());
                }
                // Only a keypress ends the loop with bReading true, so this consumes that key;
                // after a failed read no key is waiting and _getch would block.
                if (bReading) _getch();
                Check(USB5630E_AI_StopTask(hDevice), "USB5630E_AI_StopTask");
                Check(USB5630E_AI_ReleaseTask(hDevice), "USB5630E_AI_ReleaseTask");
            }
            Check(USB5630E_DEV_Release(hDevice), "USB5630E_DEV_Release");
        }
    }
}
