/*
 * Declares managed mirrors of the native structures and constants for a data-acquisition device,
 * and binds the functions exported by USB5630E.DLL through platform invoke. A caller opens a
 * device with one of the Create calls, which take an address string and two timeouts and return an
 * opaque handle. That handle is passed to the port, analog input, analog output, counter and
 * digital I/O calls, and finally to USB5630E_DEV_Release. Parameter, status and info structs
 * travel by reference and are filled with the constants declared here. The managed side keeps no
 * state and enforces no call order, so every call goes straight to the native library.
 */
using System;

namespace Sys
{
    /// <summary>
    /// Used only through its static surface: it declares no instance fields or instance methods,
    /// and every member is a nested struct, a constant or a static extern import. The field order
    /// and field types of the structs form the binary contract with the native library. None of the
    /// structs carries a StructLayout attribute, so C# lays each one out sequentially with default
    /// packing. Reordering, removing or retyping a field therefore shifts every later offset the
    /// native code reads.
    /// </summary>
    public class USB5630E
    {
        /// <summary>
        /// Network settings exchanged with USB5630E_GetNetCfgA and USB5630E_SetNetCfgA. The leading
        /// strMAC string makes this struct non-blittable, so the marshaller copies it to a native
        /// buffer before each call and back afterwards instead of pinning it. Under the struct's
        /// default Ansi character set, ByValTStr lays strMAC out inline as an 18-byte buffer. The
        /// 69 one-byte fields that follow sit at offsets 18 to 86: sixteen each for IP, subnet mask
        /// and gateway, then twenty-one strMAC0 to strMAC20. Each is read or written one field at a
        /// time, since there is no array to index.
        /// </summary>
        public struct DEVICE_NET_INFO_A
        {
            /// char[18]
            [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst=18)]
            public string strMAC;

            /// char
            public sbyte strIP0;

            /// char
            public sbyte strIP1;

            /// char
            public sbyte strIP2;

            /// char
            public sbyte strIP3;

            /// char
            public sbyte strIP4;

            /// char
            public sbyte strIP5;

            /// char
            public sbyte strIP6;

            /// char
            public sbyte strIP7;

            /// char
            public sbyte strIP8;

            /// char
            public sbyte strIP9;

            /// char
            public sbyte strIP10;

            /// char
            public sbyte strIP11;

            /// char
            public sbyte strIP12;

            /// char
            public sbyte strIP13;

            /// char
            public sbyte strIP14;

            /// char
            public sbyte strIP15;

            /// char
            public sbyte strSubnetMask0;

            /// char
            public sbyte strSubnetMask1;

            /// char
            public sbyte strSubnetMask2;

            /// char
            public sbyte strSubnetMask3;

            /// char
            public sbyte strSubnetMask4;

            /// char
            public sbyte strSubnetMask5;

            /// char
            public sbyte strSubnetMask6;

            /// char
            public sbyte strSubnetMask7;

            /// char
            public sbyte strSubnetMask8;

            /// char
            public sbyte strSubnetMask9;

            /// char
            public sbyte strSubnetMask10;

            /// char
            public sbyte strSubnetMask11;

            /// char
            public sbyte strSubnetMask12;

            /// char
            public sbyte strSubnetMask13;

            /// char
            public sbyte strSubnetMask14;

            /// char
            public sbyte strSubnetMask15;

            /// char
            public sbyte strGateway0;

            /// char
            public sbyte strGateway1;

            /// char
            public sbyte strGateway2;

            /// char
            public sbyte strGateway3;

            /// char
            public sbyte strGateway4;

            /// char
            public sbyte strGateway5;

            /// char
            public sbyte strGateway6;

            /// char
            public sbyte strGateway7;

            /// char
            public sbyte strGateway8;

            /// char
            public sbyte strGateway9;

            /// char
            public sbyte strGateway10;

            /// char
            public sbyte strGateway11;

            /// char
            public sbyte strGateway12;

            /// char
            public sbyte strGateway13;

            /// char
            public sbyte strGateway14;

            /// char
            public sbyte strGateway15;

            /// char
            public sbyte strMAC0;

            /// char
            public sbyte strMAC1;

            /// char
            public sbyte strMAC2;

            /// char
            public sbyte strMAC3;

            /// char
            public sbyte strMAC4;

            /// char
            public sbyte strMAC5;

            /// char
            public sbyte strMAC6;

            /// char
            public sbyte strMAC7;

            /// char
            public sbyte strMAC8;

            /// char
            public sbyte strMAC9;

            /// char
            public sbyte strMAC10;

            /// char
            public sbyte strMAC11;

            /// char
            public sbyte strMAC12;

            /// char
            public sbyte strMAC13;

            /// char
            public sbyte strMAC14;

            /// char
            public sbyte strMAC15;

            /// char
            public sbyte strMAC16;

            /// char
            public sbyte strMAC17;

            /// char
            public sbyte strMAC18;

            /// char
            public sbyte strMAC19;

            /// char
            public sbyte strMAC20;
        }

        /// <summary>
        /// Counterpart used by USB5630E_GetNetCfgW and USB5630E_SetNetCfgW. It has the same 69
        /// one-byte fields as the tail of DEVICE_NET_INFO_A but no leading string, so it is 69
        /// bytes long and its IP bytes start at offset 0. It is blittable, so the marshaller pins
        /// it and passes its address directly. Turning a sixteen-byte group such as strIP0 to
        /// strIP15 into text means gathering the bytes field by field; byte values above 127 read
        /// back as negative sbyte values.
        /// </summary>
        public struct DEVICE_NET_INFO_W
        {
            /// char
            public sbyte strIP0;

            /// char
            public sbyte strIP1;

            /// char
            public sbyte strIP2;

            /// char
            public sbyte strIP3;

            /// char
            public sbyte strIP4;

            /// char
            public sbyte strIP5;

            /// char
            public sbyte strIP6;

            /// char
            public sbyte strIP7;

            /// char
            public sbyte strIP8;

            /// char
            public sbyte strIP9;

            /// char
            public sbyte strIP10;

            /// char
            public sbyte strIP11;

            /// char
            public sbyte strIP12;

            /// char
            public sbyte strIP13;

            /// char
            public sbyte strIP14;

            /// char
            public sbyte strIP15;

            /// char
            public sbyte strSubnetMask0;

            /// char
            public sbyte strSubnetMask1;

            /// char
            public sbyte strSubnetMask2;

            /// char
            public sbyte strSubnetMask3;

            /// char
            public sbyte strSubnetMask4;

            /// char
            public sbyte strSubnetMask5;

            /// char
            public sbyte strSubnetMask6;

            /// char
            public sbyte strSubnetMask7;

            /// char
            public sbyte strSubnetMask8;

            /// char
            public sbyte strSubnetMask9;

            /// char
            public sbyte strSubnetMask10;

            /// char
            public sbyte strSubnetMask11;

            /// char
            public sbyte strSubnetMask12;

            /// char
            public sbyte strSubnetMask13;

            /// char
            public sbyte strSubnetMask14;

            /// char
            public sbyte strSubnetMask15;

            /// char
            public sbyte strGateway0;

            /// char
            public sbyte strGateway1;

            /// char
            public sbyte strGateway2;

            /// char
            public sbyte strGateway3;

            /// char
            public sbyte strGateway4;

            /// char
            public sbyte strGateway5;

            /// char
            public sbyte strGateway6;

            /// char
            public sbyte strGateway7;

            /// char
            public sbyte strGateway8;

            /// char
            public sbyte strGateway9;

            /// char
            public sbyte strGateway10;

            /// char
            public sbyte strGateway11;

            /// char
            public sbyte strGateway12;

            /// char
            public sbyte strGateway13;

            /// char
            public sbyte strGateway14;

            /// char
            public sbyte strGateway15;

            /// char
            public sbyte strMAC0;

            /// char
            public sbyte strMAC1;

            /// char
            public sbyte strMAC2;

            /// char
            public sbyte strMAC3;

            /// char
            public sbyte strMAC4;

            /// char
            public sbyte strMAC5;

            /// char
            public sbyte strMAC6;

            /// char
            public sbyte strMAC7;

            /// char
            public sbyte strMAC8;

            /// char
            public sbyte strMAC9;

            /// char
            public sbyte strMAC10;

            /// char
            public sbyte strMAC11;

            /// char
            public sbyte strMAC12;

            /// char
            public sbyte strMAC13;

            /// char
            public sbyte strMAC14;

            /// char
            public sbyte strMAC15;

            /// char
            public sbyte strMAC16;

            /// char
            public sbyte strMAC17;

            /// char
            public sbyte strMAC18;

            /// char
            public sbyte strMAC19;

            /// char
            public sbyte strMAC20;
        }

        /// <summary>
        /// Equals the 64 per-channel slots CHParam0 to CHParam63 in USB5630E_AI_PARAM, so channel
        /// slots run 0 to 63 and nSampChanCount has room for at most 64 entries.
        /// </summary>
        public const int USB5630E_AI_MAX_CHANNELS = 64;

        /// <summary>
        /// Matches the four slots CHParam0 to CHParam3 in USB5630E_AO_PARAM, one per analog output
        /// channel.
        /// </summary>
        public const int USB5630E_AO_MAX_CHANNELS = 4;

        /// <summary>
        /// Matches the three entries CHParam0 to CHParam2 of USB5630E_PORT_PARAM; under this bound,
        /// port numbers for the USB5630E_DIO_* calls run 0 to 2.
        /// </summary>
        public const int USB5630E_DIO_MAX_PORTS = 3;

        /// <summary>
        /// Each port has eight lines, matching the eight nFunction, eight nDIODir and eight nDIOVal
        /// fields per port in USB5630E_PORT_CH_PARAM. All three ports share the value 8, so a line
        /// index runs 0 to 7, and an eight-element array covers a whole port for
        /// USB5630E_DIO_ReadLines or WriteLines.
        /// </summary>
        public const int USB5630E_DIO_PORT0_MAX_LINES = 8;

        public const int USB5630E_DIO_PORT1_MAX_LINES = 8;

        public const int USB5630E_DIO_PORT2_MAX_LINES = 8;

        /// <summary>
        /// One analog input channel's settings: six uint fields, 24 bytes, 4-byte aligned. The
        /// USB5630E_AI_SAMPGAIN_* and USB5630E_AI_REFGND_* constants are declared int, but as
        /// non-negative constant expressions they convert implicitly to these uint fields. The
        /// three reserved fields still occupy 12 bytes, and 64 of these structs sit back to back in
        /// USB5630E_AI_PARAM, so removing a field here would shift every later channel slot and
        /// every field after them.
        /// </summary>
        public struct USB5630E_AI_CH_PARAM
        {

            /// UInt32->unsigned int
            public uint nChannel;

            /// UInt32->unsigned int
            public uint nSampleGain;

            /// UInt32->unsigned int
            public uint nRefGround;

            /// UInt32->unsigned int
            public uint nReserved0;

            /// UInt32->unsigned int
            public uint nReserved1;

            /// UInt32->unsigned int
            public uint nReserved2;
        }

        /// <summary>
        /// Capability record filled by USB5630E_AI_GetMainInfo: fifteen uint fields, 60 bytes, with
        /// no padding. Its first fourteen fields match USB5630E_AO_MAIN_INFO by name and type, but
        /// this struct has an extra nReserved4, so the two sizes differ and neither struct can
        /// stand in for the other.
        /// </summary>
        public struct USB5630E_AI_MAIN_INFO
        {

            /// UInt32->unsigned int
            public uint nChannelCount;

            /// UInt32->unsigned int
            public uint nSampRangeCount;

            /// UInt32->unsigned int
            public uint nSampGainCount;

            /// UInt32->unsigned int
            public uint nCouplingCount;

            /// UInt32->unsigned int
            public uint nImpedanceCount;

            /// UInt32->unsigned int
            public uint nDepthOfMemory;

            /// UInt32->unsigned int
            public uint nSampResolution;

            /// UInt32->unsigned int
            public uint nSampCodeCount;

            /// UInt32->unsigned int
            public uint nTrigLvlResolution;

            /// UInt32->unsigned int
            public uint nTrigLvlCodeCount;

            /// UInt32->unsigned int
            public uint nReserved0;

            /// UInt32->unsigned int
            public uint nReserved1;

            /// UInt32->unsigned int
            public uint nReserved2;

            /// UInt32->unsigned int
            public uint nReserved3;

            /// UInt32->unsigned int
            public uint nReserved4;
        }

        /// <summary>
        /// Complete analog input configuration, passed by reference to USB5630E_AI_InitTask,
        /// VerifyParam, LoadParam, SaveParam and ResetParam. Every field is a uint, a double or an
        /// all-uint nested struct, so it is blittable; it is pinned and the native side works on
        /// the caller's copy directly. Offsets under default packing: nSampChanCount 0, the 24-byte
        /// channel slots 4 to 1539, nChanScanMode 1540, fSampleRate 1568, nATriggerDir 1608. Four
        /// padding bytes then place fTriggerLevel on an 8-byte boundary at 1616, and nReserved7
        /// ends the struct at 1656 bytes.
        /// </summary>
        public struct USB5630E_AI_PARAM
        {

            /// UInt32->unsigned int
            public uint nSampChanCount;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam0;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam1;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam2;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam3;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam4;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam5;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam6;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam7;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam8;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam9;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam10;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam11;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam12;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam13;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam14;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam15;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam16;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam17;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam18;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam19;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam20;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam21;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam22;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam23;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam24;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam25;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam26;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam27;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam28;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam29;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam30;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam31;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam32;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam33;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam34;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam35;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam36;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam37;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam38;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam39;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam40;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam41;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam42;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam43;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam44;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam45;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam46;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam47;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam48;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam49;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam50;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam51;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam52;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam53;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam54;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam55;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam56;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam57;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam58;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam59;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam60;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam61;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam62;

            /// USB5630E_AI_CH_PARAM
            public USB5630E.USB5630E_AI_CH_PARAM CHParam63;

            /// UInt32->unsigned int
            public uint nChanScanMode;

            /// UInt32->unsigned int
            public uint nGroupLoops;

            /// UInt32->unsigned int
            public uint nGroupInterval;

            /// UInt32->unsigned int
            public uint nSampleSignal;

            /// UInt32->unsigned int
            public uint nSampleRange;

            /// UInt32->unsigned int
            public uint nSampleMode;

            /// UInt32->unsigned int
            public uint nSampsPerChan;

            /// double
            public double fSampleRate;

            /// UInt32->unsigned int
            public uint nClockSource;

            /// UInt32->unsigned int
            public uint bClockOutput;

            /// UInt32->unsigned int
            public uint nReserved0;

            /// UInt32->unsigned int
            public uint nReserved1;

            /// UInt32->unsigned int
            public uint bDTriggerEn;

            /// UInt32->unsigned int
            public uint nDTriggerDir;

            /// UInt32->unsigned int
            public uint nDTrigChannel;

            /// UInt32->unsigned int
            public uint bATriggerEn;

            /// UInt32->unsigned int
            public uint nATriggerDir;

            /// double
            public double fTriggerLevel;

            /// UInt32->unsigned int
            public uint nTriggerSens;

            /// UInt32->unsigned int
            public uint nDelaySamps;

            /// UInt32->unsigned int
            public uint nReserved2;

            /// UInt32->unsigned int
            public uint nReserved3;

            /// UInt32->unsigned int
            public uint nReserved4;

            /// UInt32->unsigned int
            public uint nReserved5;

            /// UInt32->unsigned int
            public uint nReserved6;

            /// UInt32->unsigned int
            public uint nReserved7;
        }

        /// <summary>
        /// Filled by USB5630E_AI_GetRateInfo. Three doubles sit at offsets 0, 8 and 16 and four
        /// uint fields at 24 to 39, 40 bytes in all; because the doubles come first, no padding is
        /// needed. USB5630E_AO_SAMP_RATE_INFO has the identical field list and layout but is a
        /// distinct type, so a value of one must be copied field by field to use it where the other
        /// is expected.
        /// </summary>
        public struct USB5630E_AI_SAMP_RATE_INFO
        {

            /// double
            public double fMaxRate;

            /// double
            public double fMinRate;

            /// double
            public double fTimerBase;

            /// UInt32->unsigned int
            public uint nDivideMode;

            /// UInt32->unsigned int
            public uint nRateType;

            /// UInt32->unsigned int
            public uint nReserved0;

            /// UInt32->unsigned int
            public uint nReserved1;
        }

        /// <summary>
        /// Snapshot returned by USB5630E_AI_GetStatus. Six uint fields fill offsets 0 to 23, so the
        /// 8-byte nSampsPerChanAcquired falls at 24 with no padding, and the ten uint fields after
        /// it run to offset 71, giving 72 bytes. The flags bTaskDone and bTriggered are plain uint
        /// rather than bool, so test them against zero. The fields nInitTaskCnt, nReleaseTaskCnt,
        /// nStartTaskCnt and nStopTaskCnt share their names with the InitTask, ReleaseTask,
        /// StartTask and StopTask imports.
        /// </summary>
        public struct USB5630E_AI_STATUS
        {

            /// UInt32->unsigned int
            public uint bTaskDone;

            /// UInt32->unsigned int
            public uint bTriggered;

            /// UInt32->unsigned int
            public uint nTaskState;

            /// UInt32->unsigned int
            public uint nAvailSampsPerChan;

            /// UInt32->unsigned int
            public uint nMaxAvailSampsPerChan;

            /// UInt32->unsigned int
            public uint nBufSampsPerChan;

            /// ULONGLONG->ULONGLong
            public long nSampsPerChanAcquired;

            /// UInt32->unsigned int
            public uint nHardOverflowCnt;

            /// UInt32->unsigned int
            public uint nSoftOverflowCnt;

            /// UInt32->unsigned int
            public uint nInitTaskCnt;

            /// UInt32->unsigned int
            public uint nReleaseTaskCnt;

            /// UInt32->unsigned int
            public uint nStartTaskCnt;

            /// UInt32->unsigned int
            public uint nStopTaskCnt;

            /// UInt32->unsigned int
            public uint nTransRate;

            /// UInt32->unsigned int
            public uint nReserved0;

            /// UInt32->unsigned int
            public uint nReserved1;

            /// UInt32->unsigned int
            public uint nReserved2;
        }

        /// <summary>
        /// Filled by USB5630E_AI_GetVoltGainInfo for one channel and one gain index. nSampleGain
        /// and nReserved0 occupy offsets 0 to 7, which places fAmpFactor on its 8-byte boundary at
        /// 8. The sixteen strDesc bytes sit at 16 to 31 and the four reserved uints at 32 to 47,
        /// for 48 bytes. USB5630E_AI_ScaleBinToVolt and ScaleVoltToBin accept gain information only
        /// as a raw IntPtr. Handing them one of these structs means first copying it into unmanaged
        /// memory, for example with Marshal.StructureToPtr, and freeing that memory afterwards.
        /// </summary>
        public struct USB5630E_AI_VOLT_GAIN_INFO
        {

            /// UInt32->unsigned int
            public uint nSampleGain;

            /// UInt32->unsigned int
            public uint nReserved0;

            /// double
            public double fAmpFactor;

            /// char
            public sbyte strDesc0;

            /// char
            public sbyte strDesc1;

            /// char
            public sbyte strDesc2;

            /// char
            public sbyte strDesc3;

            /// char
            public sbyte strDesc4;

            /// char
            public sbyte strDesc5;

            /// char
            public sbyte strDesc6;

            /// char
            public sbyte strDesc7;

            /// char
            public sbyte strDesc8;

            /// char
            public sbyte strDesc9;

            /// char
            public sbyte strDesc10;

            /// char
            public sbyte strDesc11;

            /// char
            public sbyte strDesc12;

            /// char
            public sbyte strDesc13;

            /// char
            public sbyte strDesc14;

            /// char
            public sbyte strDesc15;

            /// UInt32->unsigned int
            public uint nReserved1;

            /// UInt32->unsigned int
            public uint nReserved2;

            /// UInt32->unsigned int
            public uint nReserved3;

            /// UInt32->unsigned int
            public uint nReserved4;
        }

        /// <summary>
        /// Filled by USB5630E_AI_GetVoltRangeInfo for a channel and a range value, then passed back
        /// by reference to the AI scaling calls. Those calls take no device handle, so this struct
        /// and the gain pointer are their only inputs besides the arrays. Layout: two uints at 0 to
        /// 7, seven doubles at 8 to 63, sixteen strDesc bytes at 64 to 79, nPolarity at 80,
        /// nCodeCount at 84, the signed nMaxCode and nMinCode at 88 and 92, and four reserved uints
        /// up to byte 111, for 112 bytes.
        /// </summary>
        public struct USB5630E_AI_VOLT_RANGE_INFO
        {

            /// UInt32->unsigned int
            public uint nSampleRange;

            /// UInt32->unsigned int
            public uint nReserved0;

            /// double
            public double fMaxVolt;

            /// double
            public double fMinVolt;

            /// double
            public double fAmplitude;

            /// double
            public double fHalfOfAmp;

            /// double
            public double fCodeWidth;

            /// double
            public double fOffsetVolt;

            /// double
            public double fOffsetCode;

            /// char
            public sbyte strDesc0;

            /// char
            public sbyte strDesc1;

            /// char
            public sbyte strDesc2;

            /// char
            public sbyte strDesc3;

            /// char
            public sbyte strDesc4;

            /// char
            public sbyte strDesc5;

            /// char
            public sbyte strDesc6;

            /// char
            public sbyte strDesc7;

            /// char
            public sbyte strDesc8;

            /// char
            public sbyte strDesc9;

            /// char
            public sbyte strDesc10;

            /// char
            public sbyte strDesc11;

            /// char
            public sbyte strDesc12;

            /// char
            public sbyte strDesc13;

            /// char
            public sbyte strDesc14;

            /// char
            public sbyte strDesc15;

            /// UInt32->unsigned int
            public uint nPolarity;

            /// UInt32->unsigned int
            public uint nCodeCount;

            /// int
            public int nMaxCode;

            /// int
            public int nMinCode;

            /// UInt32->unsigned int
            public uint nReserved1;

            /// UInt32->unsigned int
            public uint nReserved2;

            /// UInt32->unsigned int
            public uint nReserved3;

            /// UInt32->unsigned int
            public uint nReserved4;
        }

        /// <summary>
        /// Settings for one analog output channel; 24 bytes, the same size as USB5630E_AI_CH_PARAM,
        /// though the fields differ. bChannelEn is a uint, not a bool, so it holds zero or nonzero.
        /// When filling nSampleRange, note that the AO range constants number their spans
        /// differently from the AI ones: USB5630E_AO_SAMPRANGE_0_P5V is 0, whereas
        /// USB5630E_AI_SAMPRANGE_0_P5V is 4.
        /// </summary>
        public struct USB5630E_AO_CH_PARAM
        {

            /// UInt32->unsigned int
            public uint bChannelEn;

            /// UInt32->unsigned int
            public uint nSampleRange;

            /// UInt32->unsigned int
            public uint nReserved0;

            /// UInt32->unsigned int
            public uint nReserved1;

            /// UInt32->unsigned int
            public uint nReserved2;

            /// UInt32->unsigned int
            public uint nReserved3;
        }

        /// <summary>
        /// Filled by USB5630E_AO_GetMainInfo: fourteen uint fields, 56 bytes. It has the same names
        /// and order as USB5630E_AI_MAIN_INFO minus that struct's last reserved field, and the
        /// typed signatures stop either struct from being passed to the other's call.
        /// </summary>
        public struct USB5630E_AO_MAIN_INFO
        {

            /// UInt32->unsigned int
            public uint nChannelCount;

            /// UInt32->unsigned int
            public uint nSampRangeCount;

            /// UInt32->unsigned int
            public uint nSampGainCount;

            /// UInt32->unsigned int
            public uint nCouplingCount;

            /// UInt32->unsigned int
            public uint nImpedanceCount;

            /// UInt32->unsigned int
            public uint nDepthOfMemory;

            /// UInt32->unsigned int
            public uint nSampResolution;

            /// UInt32->unsigned int
            public uint nSampCodeCount;

            /// UInt32->unsigned int
            public uint nTrigLvlResolution;

            /// UInt32->unsigned int
            public uint nTrigLvlCodeCount;

            /// UInt32->unsigned int
            public uint nReserved0;

            /// UInt32->unsigned int
            public uint nReserved1;

            /// UInt32->unsigned int
            public uint nReserved2;

            /// UInt32->unsigned int
            public uint nReserved3;
        }

        /// <summary>
        /// Analog output configuration, passed by reference to USB5630E_AO_InitTask, VerifyParam,
        /// LoadParam, SaveParam and ResetParam; it is blittable, so it is pinned and used in place.
        /// Offsets under default packing: the four 24-byte channel slots at 0 to 95, nSampleMode
        /// 96, nSampsPerChan 100, fSampleRate 104, the clock, regeneration and trigger fields 112
        /// to 143, fTriggerLevel 144, nTriggerSens 152, nDelaySamps 156 and the reserved fields 160
        /// to 179. Four bytes of trailing padding bring the size to 184. Unlike USB5630E_AI_PARAM,
        /// it has no channel count, scan mode or nDTrigChannel field.
        /// </summary>
        public struct USB5630E_AO_PARAM
        {

            /// USB5630E_AO_CH_PARAM
            public USB5630E.USB5630E_AO_CH_PARAM CHParam0;

            /// USB5630E_AO_CH_PARAM
            public USB5630E.USB5630E_AO_CH_PARAM CHParam1;

            /// USB5630E_AO_CH_PARAM
            public USB5630E.USB5630E_AO_CH_PARAM CHParam2;

            /// USB5630E_AO_CH_PARAM
            public USB5630E.USB5630E_AO_CH_PARAM CHParam3;

            /// UInt32->unsigned int
            public uint nSampleMode;

            /// UInt32->unsigned int
            public uint nSampsPerChan;

            /// double
            public double fSampleRate;

            /// UInt32->unsigned int
            public uint nClockSource;

            /// UInt32->unsigned int
            public uint bClockOutput;

            /// UInt32->unsigned int
            public uint bRegenModeEn;

            /// UInt32->unsigned int
            public uint nReserved0;

            /// UInt32->unsigned int
            public uint bDTriggerEn;

            /// UInt32->unsigned int
            public uint nDTriggerDir;

            /// UInt32->unsigned int
            public uint bATriggerEn;

            /// UInt32->unsigned int
            public uint nATriggerDir;

            /// double
            public double fTriggerLevel;

            /// UInt32->unsigned int
            public uint nTriggerSens;

            /// UInt32->unsigned int
            public uint nDelaySamps;

            /// UInt32->unsigned int
            public uint nReserved1;

            /// UInt32->unsigned int
            public uint nReserved2;

            /// UInt32->unsigned int
            public uint nReserved3;

            /// UInt32->unsigned int
            public uint nReserved4;

            /// UInt32->unsigned int
            public uint nReserved5;
        }

        /// <summary>
        /// Filled by USB5630E_AO_GetRateInfo. It has the same 40-byte layout as
        /// USB5630E_AI_SAMP_RATE_INFO: doubles at 0, 8 and 16 and four uints at 24 to 39.
        /// </summary>
        public struct USB5630E_AO_SAMP_RATE_INFO
        {

            /// double
            public double fMaxRate;

            /// double
            public double fMinRate;

            /// double
            public double fTimerBase;

            /// UInt32->unsigned int
            public uint nDivideMode;

            /// UInt32->unsigned int
            public uint nRateType;

            /// UInt32->unsigned int
            public uint nReserved0;

            /// UInt32->unsigned int
            public uint nReserved1;
        }

        /// <summary>
        /// Snapshot returned by USB5630E_AO_GetStatus. Its first seven fields match
        /// USB5630E_AI_STATUS in name and offset, with the 8-byte acquired count at 24 declared
        /// unsigned here. The twelve uint fields after it, which carry underflow rather than
        /// overflow counters plus two more reserved fields, run to offset 79. This struct is
        /// therefore 80 bytes, against 72 for the AI one.
        /// </summary>
        public struct USB5630E_AO_STATUS
        {

            /// UInt32->unsigned int
            public uint bTaskDone;

            /// UInt32->unsigned int
            public uint bTriggered;

            /// UInt32->unsigned int
            public uint nTaskState;

            /// UInt32->unsigned int
            public uint nAvailSampsPerChan;

            /// UInt32->unsigned int
            public uint nMaxAvailSampsPerChan;

            /// UInt32->unsigned int
            public uint nBufSampsPerChan;

            /// ULONGLONG->ULONGLong
            public UInt64 nSampsPerChanAcquired;

            /// UInt32->unsigned int
            public uint nHardUnderflowCnt;

            /// UInt32->unsigned int
            public uint nSoftUnderflowCnt;

            /// UInt32->unsigned int
            public uint nInitTaskCnt;

            /// UInt32->unsigned int
            public uint nReleaseTaskCnt;

            /// UInt32->unsigned int
            public uint nStartTaskCnt;

            /// UInt32->unsigned int
            public uint nStopTaskCnt;

            /// UInt32->unsigned int
            public uint nTransRate;

            /// UInt32->unsigned int
            public uint nReserved0;

            /// UInt32->unsigned int
            public uint nReserved1;

            /// UInt32->unsigned int
            public uint nReserved2;

            /// UInt32->unsigned int
            public uint nReserved3;

            /// UInt32->unsigned int
            public uint nReserved4;
        }

        /// <summary>
        /// Filled by USB5630E_AO_GetVoltRangeInfo and passed by reference to
        /// USB5630E_AO_ScaleBinToVolt and ScaleVoltToBin, which, unlike the AI scaling calls, take
        /// no gain pointer. Its field list and 112-byte layout are identical to
        /// USB5630E_AI_VOLT_RANGE_INFO, with doubles at 8 to 63 and description bytes at 64 to 79.
        /// The two types are still distinct, and each scaling call accepts only its own.
        /// </summary>
        public struct USB5630E_AO_VOLT_RANGE_INFO
        {

            /// UInt32->unsigned int
            public uint nSampleRange;

            /// UInt32->unsigned int
            public uint nReserved0;

            /// double
            public double fMaxVolt;

            /// double
            public double fMinVolt;

            /// double
            public double fAmplitude;

            /// double
            public double fHalfOfAmp;

            /// double
            public double fCodeWidth;

            /// double
            public double fOffsetVolt;

            /// double
            public double fOffsetCode;

            /// char
            public sbyte strDesc0;

            /// char
            public sbyte strDesc1;

            /// char
            public sbyte strDesc2;

            /// char
            public sbyte strDesc3;

            /// char
            public sbyte strDesc4;

            /// char
            public sbyte strDesc5;

            /// char
            public sbyte strDesc6;

            /// char
            public sbyte strDesc7;

            /// char
            public sbyte strDesc8;

            /// char
            public sbyte strDesc9;

            /// char
            public sbyte strDesc10;

            /// char
            public sbyte strDesc11;

            /// char
            public sbyte strDesc12;

            /// char
            public sbyte strDesc13;

            /// char
            public sbyte strDesc14;

            /// char
            public sbyte strDesc15;

            /// UInt32->unsigned int
            public uint nPolarity;

            /// UInt32->unsigned int
            public uint nCodeCount;

            /// int
            public int nMaxCode;

            /// int
            public int nMinCode;

            /// UInt32->unsigned int
            public uint nReserved1;

            /// UInt32->unsigned int
            public uint nReserved2;

            /// UInt32->unsigned int
            public uint nReserved3;

            /// UInt32->unsigned int
            public uint nReserved4;
        }

        /// <summary>
        /// Values for the fields nFunction0 to nFunction7 of USB5630E_PORT_CH_PARAM, numbered 0 to
        /// 3. They are declared int while the fields are uint; the compiler accepts the assignment
        /// implicitly because the values are non-negative constants.
        /// </summary>
        public const int USB5630E_PORT_FUN_DIO = 0;

        public const int USB5630E_PORT_FUN_CTR = 1;

        public const int USB5630E_PORT_FUN_PFIIN = 2;

        public const int USB5630E_PORT_FUN_PFIOUT = 3;

        /// <summary>
        /// Values for the fields nDIODir0 to nDIODir7: USB5630E_PORT_DIR_DI is 0 and
        /// USB5630E_PORT_DIR_DO is 1. A freshly zeroed USB5630E_PORT_CH_PARAM therefore has every
        /// line at the DI setting and every nFunction at USB5630E_PORT_FUN_DIO.
        /// </summary>
        public const int USB5630E_PORT_DIR_DI = 0;

        public const int USB5630E_PORT_DIR_DO = 1;

        public struct USB5630E_PORT_CH_PARAM
        {

            /// UInt32->unsigned int
            public uint nFunction0;

            /// UInt32->unsigned int
            public uint nFunction1;

            /// UInt32->unsigned int
            public uint nFunction2;

            /// UInt32->unsigned int
            public uint nFunction3;

            /// UInt32->unsigned int
            public uint nFunction4;

            /// UInt32->unsigned int
            public uint nFunction5;

            /// UInt32->unsigned int
            public uint nFunction6;

            /// UInt32->unsigned int
            public uint nFunction7;

            /// UInt32->unsigned int
            public uint nDIODir0;

            /// UInt32->unsigned int
            public uint nDIODir1;

            /// UInt32->unsigned int
            public uint nDIODir2;

            /// UInt32->unsigned int
            public uint nDIODir3;

            /// UInt32->unsigned int
            public uint nDIODir4;

            /// UInt32->unsigned int
            public uint nDIODir5;

            /// UInt32->unsigned int
            public uint nDIODir6;

            /// UInt32->unsigned int
            public uint nDIODir7;

            /// UInt32->unsigned int
            public uint nDIOVal0;

            /// UInt32->unsigned int
            public uint nDIOVal1;

            /// UInt32->unsigned int
            public uint nDIOVal2;

            /// UInt32->unsigned int
            public uint nDIOVal3;

            /// UInt32->unsigned int
            public uint nDIOVal4;

            /// UInt32->unsigned int
            public uint nDIOVal5;

            /// UInt32->unsigned int
            public uint nDIOVal6;

            /// UInt32->unsigned int
            public uint nDIOVal7;
        }

        /// <summary>
        /// Settings for all three ports, 288 bytes, passed by reference to USB5630E_Port_Config,
        /// LoadParam, SaveParam and ResetParam. CHParam1 begins at offset 96 and CHParam2 at offset
        /// 192.
        /// </summary>
        public struct USB5630E_PORT_PARAM
        {

            /// USB5630E_PORT_CH_PARAM
            public USB5630E.USB5630E_PORT_CH_PARAM CHParam0;

            /// USB5630E_PORT_CH_PARAM
            public USB5630E.USB5630E_PORT_CH_PARAM CHParam1;

            /// USB5630E_PORT_CH_PARAM
            public USB5630E.USB5630E_PORT_CH_PARAM CHParam2;
        }

        /// <summary>
        /// Values for USB5630E_CTR_PARAM.nGateMode, numbered 0 to 5. Unlike most constants here
        /// they are declared uint, matching the field type directly, and the numeric suffix on each
        /// name equals its value.
        /// </summary>
        public const uint USB5630E_CTR_GATEMODE_POSITIVE_0 = 0u;

        public const uint USB5630E_CTR_GATEMODE_RISING_1 = 1u;

        public const uint USB5630E_CTR_GATEMODE_POSITIVE_2 = 2u;

        public const uint USB5630E_CTR_GATEMODE_POSITIVE_3 = 3u;

        public const uint USB5630E_CTR_GATEMODE_POSITIVE_4 = 4u;

        public const uint USB5630E_CTR_GATEMODE_RISING_5 = 5u;

        /// <summary>
        /// Values for USB5630E_AI_CH_PARAM.nSampleGain and for the nSampleGain argument of
        /// USB5630E_AI_GetVoltGainInfo. The stored number is an index from 0 to 3, not the figure
        /// in the name: USB5630E_AI_SAMPGAIN_2MULT is 1, and USB5630E_AI_SAMPGAIN_8MULT is 3.
        /// </summary>
        public const int USB5630E_AI_SAMPGAIN_1MULT = 0;

        public const int USB5630E_AI_SAMPGAIN_2MULT = 1;

        public const int USB5630E_AI_SAMPGAIN_4MULT = 2;

        public const int USB5630E_AI_SAMPGAIN_8MULT = 3;

        /// <summary>
        /// Values 0 to 2 for USB5630E_AI_CH_PARAM.nRefGround; a zeroed channel struct selects
        /// USB5630E_AI_REFGND_RSE.
        /// </summary>
        public const int USB5630E_AI_REFGND_RSE = 0;

        public const int USB5630E_AI_REFGND_NRSE = 1;

        public const int USB5630E_AI_REFGND_DIFF = 2;

        /// <summary>
        /// Values for USB5630E_AI_PARAM.nChanScanMode, which nGroupLoops and nGroupInterval
        /// directly follow in the struct. A zero-initialized struct selects
        /// USB5630E_AI_CHAN_SCANMODE_CONTINUOUS.
        /// </summary>
        public const int USB5630E_AI_CHAN_SCANMODE_CONTINUOUS = 0;

        public const int USB5630E_AI_CHAN_SCANMODE_GROUP = 1;

        /// <summary>
        /// Values 0 to 7 for USB5630E_AI_PARAM.nSampleSignal. The last four follow the order of the
        /// four analog output channels, so output channel n maps to 4 + n; for example, channel 2
        /// gives USB5630E_AI_SAMPSIGNAL_AO2, which is 6.
        /// </summary>
        public const int USB5630E_AI_SAMPSIGNAL_AI = 0;

        public const int USB5630E_AI_SAMPSIGNAL_0V = 1;

        public const int USB5630E_AI_SAMPSIGNAL_2D5V = 2;

        public const int USB5630E_AI_SAMPSIGNAL_5V = 3;

        public const int USB5630E_AI_SAMPSIGNAL_AO0 = 4;

        public const int USB5630E_AI_SAMPSIGNAL_AO1 = 5;

        public const int USB5630E_AI_SAMPSIGNAL_AO2 = 6;

        public const int USB5630E_AI_SAMPSIGNAL_AO3 = 7;

        /// <summary>
        /// Values for USB5630E_AI_PARAM.nSampleRange and for the nSampleRange argument of
        /// USB5630E_AI_GetVoltRangeInfo. This numbering differs from the USB5630E_AO_SAMPRANGE_*
        /// set. Here N10_P10V is 0 and 0_P5V is 4, while in the AO set 0_P5V is 0 and N10_P10V is
        /// 4, so a value must come from the set that matches the call.
        /// </summary>
        public const int USB5630E_AI_SAMPRANGE_N10_P10V = 0;

        public const int USB5630E_AI_SAMPRANGE_N5_P5V = 1;

        public const int USB5630E_AI_SAMPRANGE_N2D5_P2D5V = 2;

        public const int USB5630E_AI_SAMPRANGE_0_P10V = 3;

        public const int USB5630E_AI_SAMPRANGE_0_P5V = 4;

        /// <summary>
        /// Values for USB5630E_AI_PARAM.nSampleMode. The numbering skips 1: no AI constant here has
        /// that value, while the AO set uses 1 for USB5630E_AO_SAMPMODE_ONE_HWTIMED.
        /// </summary>
        public const int USB5630E_AI_SAMPMODE_ONE_DEMAND = 0;

        public const int USB5630E_AI_SAMPMODE_FINITE = 2;

        public const int USB5630E_AI_SAMPMODE_CONTINUOUS = 3;

        /// <summary>
        /// Clock source numbering shared by the AI and AO parameter structs, which both have an
        /// nClockSource field. 0 is USB5630E_AI_CLKSRC_LOCAL, and each PFI line n is n + 1. For
        /// example, USB5630E_AIO_CLKSRC_PFI05 is 6 and USB5630E_AIO_CLKSRC_PFI15 is 16.
        /// </summary>
        public const int USB5630E_AI_CLKSRC_LOCAL = 0;

        public const int USB5630E_AIO_CLKSRC_PFI00 = 1;

        public const int USB5630E_AIO_CLKSRC_PFI01 = 2;

        public const int USB5630E_AIO_CLKSRC_PFI02 = 3;

        public const int USB5630E_AIO_CLKSRC_PFI03 = 4;

        public const int USB5630E_AIO_CLKSRC_PFI04 = 5;

        public const int USB5630E_AIO_CLKSRC_PFI05 = 6;

        public const int USB5630E_AIO_CLKSRC_PFI06 = 7;

        public const int USB5630E_AIO_CLKSRC_PFI07 = 8;

        public const int USB5630E_AIO_CLKSRC_PFI08 = 9;

        public const int USB5630E_AIO_CLKSRC_PFI09 = 10;

        public const int USB5630E_AIO_CLKSRC_PFI10 = 11;

        public const int USB5630E_AIO_CLKSRC_PFI11 = 12;

        public const int USB5630E_AIO_CLKSRC_PFI12 = 13;

        public const int USB5630E_AIO_CLKSRC_PFI13 = 14;

        public const int USB5630E_AIO_CLKSRC_PFI14 = 15;

        public const int USB5630E_AIO_CLKSRC_PFI15 = 16;

        /// <summary>
        /// Values for the bClockOutput fields of both parameter structs. Although the field name
        /// starts with b, it takes values from 0 to 16. USB5630E_AIO_CLKOUT_DISABLE is 0, and PFI
        /// line n is n + 1, the same offset the clock source set uses.
        /// </summary>
        public const int USB5630E_AIO_CLKOUT_DISABLE = 0;

        public const int USB5630E_AIO_CLKOUT_PFI00 = 1;

        public const int USB5630E_AIO_CLKOUT_PFI01 = 2;

        public const int USB5630E_AIO_CLKOUT_PFI02 = 3;

        public const int USB5630E_AIO_CLKOUT_PFI03 = 4;

        public const int USB5630E_AIO_CLKOUT_PFI04 = 5;

        public const int USB5630E_AIO_CLKOUT_PFI05 = 6;

        public const int USB5630E_AIO_CLKOUT_PFI06 = 7;

        public const int USB5630E_AIO_CLKOUT_PFI07 = 8;

        public const int USB5630E_AIO_CLKOUT_PFI08 = 9;

        public const int USB5630E_AIO_CLKOUT_PFI09 = 10;

        public const int USB5630E_AIO_CLKOUT_PFI10 = 11;

        public const int USB5630E_AIO_CLKOUT_PFI11 = 12;

        public const int USB5630E_AIO_CLKOUT_PFI12 = 13;

        public const int USB5630E_AIO_CLKOUT_PFI13 = 14;

        public const int USB5630E_AIO_CLKOUT_PFI14 = 15;

        public const int USB5630E_AIO_CLKOUT_PFI15 = 16;

        /// <summary>
        /// Digital trigger line numbers for USB5630E_AI_PARAM.nDTrigChannel. Unlike the clock
        /// source and clock output sets, there is no offset: PFI line n is simply n. So
        /// USB5630E_AIO_DTRIG_PFI05 is 5, while the clock source value for the same line is 6.
        /// Copying a number between the two sets without adjusting it by one selects a neighbouring
        /// line.
        /// </summary>
        public const int USB5630E_AIO_DTRIG_PFI00 = 0;

        public const int USB5630E_AIO_DTRIG_PFI01 = 1;

        public const int USB5630E_AIO_DTRIG_PFI02 = 2;

        public const int USB5630E_AIO_DTRIG_PFI03 = 3;

        public const int USB5630E_AIO_DTRIG_PFI04 = 4;

        public const int USB5630E_AIO_DTRIG_PFI05 = 5;

        public const int USB5630E_AIO_DTRIG_PFI06 = 6;

        public const int USB5630E_AIO_DTRIG_PFI07 = 7;

        public const int USB5630E_AIO_DTRIG_PFI08 = 8;

        public const int USB5630E_AIO_DTRIG_PFI09 = 9;

        public const int USB5630E_AIO_DTRIG_PFI10 = 10;

        public const int USB5630E_AIO_DTRIG_PFI11 = 11;

        public const int USB5630E_AIO_DTRIG_PFI12 = 12;

        public const int USB5630E_AIO_DTRIG_PFI13 = 13;

        public const int USB5630E_AIO_DTRIG_PFI14 = 14;

        public const int USB5630E_AIO_DTRIG_PFI15 = 15;

        /// <summary>
        /// Values 0 to 2 for the nDTriggerDir and nATriggerDir fields of USB5630E_AI_PARAM; a
        /// zeroed struct selects USB5630E_AI_TRIGDIR_FALLING. The enable flags bDTriggerEn and
        /// bATriggerEn are separate uint fields.
        /// </summary>
        public const int USB5630E_AI_TRIGDIR_FALLING = 0;

        public const int USB5630E_AI_TRIGDIR_RISING = 1;

        public const int USB5630E_AI_TRIGDIR_CHANGE = 2;

        /// <summary>
        /// Two polarity values, 0 and 1, numbered the same as USB5630E_AO_POLAR_*. Both range info
        /// structs carry an nPolarity field of type uint.
        /// </summary>
        public const int USB5630E_AI_POLAR_BIPOLAR = 0;

        public const int USB5630E_AI_POLAR_UNIPOLAR = 1;

        /// <summary>
        /// Values 0 to 5 for USB5630E_AO_CH_PARAM.nSampleRange and for the nSampleRange argument of
        /// USB5630E_AO_GetVoltRangeInfo. This set starts with its 0_P spans, the reverse of the AI
        /// order. It also has two spans, 0_P10D8V at 2 and N10D8_P10D8V at 5, with no AI
        /// counterpart.
        /// </summary>
        public const int USB5630E_AO_SAMPRANGE_0_P5V = 0;

        public const int USB5630E_AO_SAMPRANGE_0_P10V = 1;

        public const int USB5630E_AO_SAMPRANGE_0_P10D8V = 2;

        public const int USB5630E_AO_SAMPRANGE_N5_P5V = 3;

        public const int USB5630E_AO_SAMPRANGE_N10_P10V = 4;

        public const int USB5630E_AO_SAMPRANGE_N10D8_P10D8V = 5;

        /// <summary>
        /// Values for USB5630E_AO_PARAM.nSampleMode, running 0 to 3 with no gap. Values 0, 2 and 3
        /// share numbers and name endings with the AI set; value 1 exists only here.
        /// </summary>
        public const int USB5630E_AO_SAMPMODE_ONE_DEMAND = 0;

        public const int USB5630E_AO_SAMPMODE_ONE_HWTIMED = 1;

        public const int USB5630E_AO_SAMPMODE_FINITE = 2;

        public const int USB5630E_AO_SAMPMODE_CONTINUOUS = 3;

        /// <summary>
        /// Values for the nDTriggerDir and nATriggerDir fields of USB5630E_AO_PARAM, numbered the
        /// same as the AI trigger direction set.
        /// </summary>
        public const int USB5630E_AO_TRIGDIR_FALLING = 0;

        public const int USB5630E_AO_TRIGDIR_RISING = 1;

        public const int USB5630E_AO_TRIGDIR_CHANGE = 2;

        /// <summary>
        /// Same 0 and 1 numbering as USB5630E_AI_POLAR_*.
        /// </summary>
        public const int USB5630E_AO_POLAR_BIPOLAR = 0;

        public const int USB5630E_AO_POLAR_UNIPOLAR = 1;

        /// <summary>
        /// Three consecutive error codes. They are uint because each exceeds int.MaxValue,
        /// 2147483647. An int holding the same bits would be negative and compare unequal, so
        /// convert it with an unchecked cast to uint first. None of the imports in this class
        /// returns these codes, since each import returns either a handle or a bool.
        /// </summary>
        public const uint ERROR_NO_AVAILABLE_SAMPS = 3758096385U;

        public const uint ERROR_TASK_FAIL = 3758096386U;

        public const uint ERROR_RATE_OVER_RANGE = 3758096387U;

        /// <summary>
        /// Opens a device by address string and returns an opaque handle for every later call that
        /// takes hDevice. With no CharSet given, DllImport defaults to Ansi, so strIPAddr is
        /// converted to a null-terminated single-byte string for the call; the two int timeouts are
        /// passed unchanged. The returned IntPtr is not wrapped in a SafeHandle, so nothing
        /// releases it automatically: the caller owns it and hands it to USB5630E_DEV_Release.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_DEV_CreateA")]
        public static extern System.IntPtr USB5630E_DEV_CreateA(string strIPAddr, int nSendTimeout, int nRecvTimeout);

        /// <summary>
        /// Same as USB5630E_DEV_CreateA, except that CharSet.Unicode marshals strIPAddr as a
        /// null-terminated UTF-16 string. This is the only import here that sets a character set,
        /// so the A and W network-settings calls differ only in their struct argument.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_DEV_CreateW", CharSet = global::System.Runtime.InteropServices.CharSet.Unicode)]
        public static extern System.IntPtr USB5630E_DEV_CreateW(string strIPAddr, int nSendTimeout, int nRecvTimeout);

        /// <summary>
        /// Reads network settings into pNetInfo. Because DEVICE_NET_INFO_A contains a string, the
        /// marshaller builds an 87-byte native copy and passes its address. After the call it
        /// copies every field back, turning the 18-byte buffer into a managed string again. The
        /// bool return is marshalled as a 4-byte Win32 BOOL, true when nonzero, and every bool
        /// import in this class is declared the same way.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_GetNetCfgA")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_GetNetCfgA(System.IntPtr hDevice, ref USB5630E.DEVICE_NET_INFO_A pNetInfo);

        /// <summary>
        /// Same role for DEVICE_NET_INFO_W. That struct is blittable, so it is pinned and the
        /// native side writes to the caller's variable directly, with no intermediate copy.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_GetNetCfgW")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_GetNetCfgW(System.IntPtr hDevice, ref USB5630E.DEVICE_NET_INFO_W pNetInfo);

        /// <summary>
        /// Passed by ref, so the DEVICE_NET_INFO_A struct is copied in before the call and copied
        /// back after it. Any change the native code makes to the buffer therefore reaches the
        /// caller's variable.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_SetNetCfgA")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_SetNetCfgA(System.IntPtr hDevice, ref USB5630E.DEVICE_NET_INFO_A pNetInfo);

        /// <summary>
        /// Passes the address of the pinned DEVICE_NET_INFO_W. Fields the caller leaves unset stay
        /// zero, since a new struct starts zeroed.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_SetNetCfgW")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_SetNetCfgW(System.IntPtr hDevice, ref USB5630E.DEVICE_NET_INFO_W pNetInfo);

        /// <summary>
        /// Takes the handle from a Create call. After it returns, the caller's IntPtr still holds
        /// its old value, because nothing in this class clears it. Setting it to IntPtr.Zero keeps
        /// it from being passed again by mistake.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_DEV_Release")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_DEV_Release(System.IntPtr hDevice);

        /// <summary>
        /// Applies a USB5630E_PORT_PARAM to the device. The 288-byte blittable struct is pinned and
        /// its address passed, so the native code sees the caller's variable itself.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_Port_Config")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_Port_Config(System.IntPtr hDevice, ref USB5630E.USB5630E_PORT_PARAM pPortParam);

        /// <summary>
        /// Shares its exact signature with USB5630E_Port_Config, SaveParam and ResetParam: the
        /// handle, plus the port struct by reference. The struct is pinned rather than copied, so
        /// any values the native code writes land directly in the caller's variable.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_Port_LoadParam")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_Port_LoadParam(System.IntPtr hDevice, ref USB5630E.USB5630E_PORT_PARAM pPortParam);

        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_Port_SaveParam")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_Port_SaveParam(System.IntPtr hDevice, ref USB5630E.USB5630E_PORT_PARAM pPortParam);

        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_Port_ResetParam")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_Port_ResetParam(System.IntPtr hDevice, ref USB5630E.USB5630E_PORT_PARAM pPortParam);

        /// <summary>
        /// Hands the 1656-byte analog input configuration and pSampEvent to the native library.
        /// pSampEvent is a raw IntPtr with no managed wrapping. Whatever it carries stays owned by
        /// the caller and has to remain valid for as long as the native side may use it.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AI_InitTask")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AI_InitTask(System.IntPtr hDevice, ref USB5630E.USB5630E_AI_PARAM pAIParam, System.IntPtr pSampEvent);

        /// <summary>
        /// Takes only the handle; no configuration is passed here, so what it acts on comes from
        /// earlier native calls, not from any state in this class.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AI_StartTask")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AI_StartTask(System.IntPtr hDevice);

        /// <summary>
        /// Handle-only call with no payload. The managed code checks nothing about whether a task
        /// was initialized or started first.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AI_SendSoftTrig")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AI_SendSoftTrig(System.IntPtr hDevice);

        /// <summary>
        /// Fills the caller's USB5630E_AI_STATUS in place, since the struct is blittable and
        /// pinned. The struct is not cleared beforehand, so after a false return its fields may
        /// still hold values from an earlier call.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AI_GetStatus")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AI_GetStatus(System.IntPtr hDevice, ref USB5630E.USB5630E_AI_STATUS pAIStatus);

        /// <summary>
        /// Blocks the calling thread inside native code until it returns. fTimeout is a double
        /// passed by value, and a UI thread that calls this stays unresponsive for as long as the
        /// call takes.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AI_WaitUntilTaskDone")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AI_WaitUntilTaskDone(System.IntPtr hDevice, double fTimeout);

        /// <summary>
        /// Requests nReadSampsPerChan samples per channel into fAnlgArray. The double[] is
        /// blittable, so it is pinned and the native code writes straight into it. No length
        /// travels with it, so the array must be large enough for what the native side writes; the
        /// managed side never checks this. pSampsPerChanRead and pAvailSampsPerChan are written
        /// back through their ref arguments.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AI_ReadAnalog")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AI_ReadAnalog(System.IntPtr hDevice, double[] fAnlgArray, uint nReadSampsPerChan, ref uint pSampsPerChanRead, ref uint pAvailSampsPerChan, double fTimeout);

        /// <summary>
        /// Same argument pattern as USB5630E_AI_ReadAnalog, but delivers raw ushort codes. These
        /// can later be converted to voltages with USB5630E_AI_ScaleBinToVolt and the range info
        /// that matches the channel.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AI_ReadBinary")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AI_ReadBinary(System.IntPtr hDevice, ushort[] nBinArray, uint nReadSampsPerChan, ref uint pSampsPerChanRead, ref uint pAvailSampsPerChan, double fTimeout);

        /// <summary>
        /// Handle-only; USB5630E_AI_STATUS has a counter field named for this call, nStopTaskCnt.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AI_StopTask")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AI_StopTask(System.IntPtr hDevice);

        /// <summary>
        /// Handle-only. It is separate from USB5630E_DEV_Release, which takes the same handle but
        /// is named for the device rather than the task.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AI_ReleaseTask")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AI_ReleaseTask(System.IntPtr hDevice);

        /// <summary>
        /// Writes the 60-byte capability record into the caller's struct in place.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AI_GetMainInfo")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AI_GetMainInfo(System.IntPtr hDevice, ref USB5630E.USB5630E_AI_MAIN_INFO pMainInfo);

        /// <summary>
        /// Looks up range information for one channel and one USB5630E_AI_SAMPRANGE_* value, both
        /// passed as uint. The struct it fills is the one the AI scaling calls take by reference.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AI_GetVoltRangeInfo")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AI_GetVoltRangeInfo(System.IntPtr hDevice, uint nChannel, uint nSampleRange, ref USB5630E.USB5630E_AI_VOLT_RANGE_INFO pRangeInfo);

        /// <summary>
        /// Fills a USB5630E_AI_VOLT_GAIN_INFO for a channel and a USB5630E_AI_SAMPGAIN_* index. To
        /// pass the result on to the scaling calls, which take gain information only as an IntPtr,
        /// it has to be copied to unmanaged memory.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AI_GetVoltGainInfo")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AI_GetVoltGainInfo(System.IntPtr hDevice, uint nChannel, uint nSampleGain, ref USB5630E.USB5630E_AI_VOLT_GAIN_INFO pGainInfo);

        /// <summary>
        /// Fills the 40-byte rate record; unlike the range and gain lookups, it takes no channel.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AI_GetRateInfo")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AI_GetRateInfo(System.IntPtr hDevice, ref USB5630E.USB5630E_AI_SAMP_RATE_INFO pRateInfo);

        /// <summary>
        /// Converts binary codes to voltages without touching the device: no handle is passed, only
        /// pRangeInfo, the gain pointer and the arrays. The destination comes first, as in every
        /// scaling call here: fVoltArray receives the results and nBinArray supplies the codes.
        /// nBinArray is a ref ushort, so it carries the address of a single element. Passing ref
        /// codes[0] gives the native side the start of that array's data, pinned for the duration
        /// of the call. nScaleSamps sets the count, and pSampsScaled is written back.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AI_ScaleBinToVolt")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AI_ScaleBinToVolt(ref USB5630E.USB5630E_AI_VOLT_RANGE_INFO pRangeInfo, System.IntPtr pGainInfo, double[] fVoltArray, ref ushort nBinArray, uint nScaleSamps, ref uint pSampsScaled);

        /// <summary>
        /// The reverse of USB5630E_AI_ScaleBinToVolt: fVoltArray is read, and nBinArray, here a
        /// ushort[], is written through its pinned data. No array lengths are passed, so
        /// nScaleSamps is the only size the native code receives, and shorter arrays are not
        /// checked here.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AI_ScaleVoltToBin")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AI_ScaleVoltToBin(ref USB5630E.USB5630E_AI_VOLT_RANGE_INFO pRangeInfo, System.IntPtr pGainInfo, ushort[] nBinArray, double[] fVoltArray, uint nScaleSamps, ref uint pSampsScaled);

        /// <summary>
        /// Takes the same struct by reference as USB5630E_AI_InitTask, so a configuration can be
        /// passed through this call first. The struct is pinned, so any write the native code makes
        /// is visible in the caller's copy afterwards.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AI_VerifyParam")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AI_VerifyParam(System.IntPtr hDevice, ref USB5630E.USB5630E_AI_PARAM pAIParam);

        /// <summary>
        /// USB5630E_AI_LoadParam, SaveParam and ResetParam share this shape: the handle plus the
        /// 1656-byte USB5630E_AI_PARAM by reference. The struct is pinned, so native writes land in
        /// the caller's variable.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AI_LoadParam")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AI_LoadParam(System.IntPtr hDevice, ref USB5630E.USB5630E_AI_PARAM pAIParam);

        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AI_SaveParam")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AI_SaveParam(System.IntPtr hDevice, ref USB5630E.USB5630E_AI_PARAM pAIParam);

        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AI_ResetParam")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AI_ResetParam(System.IntPtr hDevice, ref USB5630E.USB5630E_AI_PARAM pAIParam);

        /// <summary>
        /// Analog output counterpart of USB5630E_AI_InitTask. It takes the 184-byte
        /// USB5630E_AO_PARAM and a raw pSampEvent pointer whose lifetime the caller manages.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AO_InitTask")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AO_InitTask(System.IntPtr hDevice, ref USB5630E.USB5630E_AO_PARAM pAOParam, System.IntPtr pSampEvent);

        /// <summary>
        /// Handle-only, like USB5630E_AI_StartTask. The AI and AO task calls take the same device
        /// handle, and nothing in the managed code keeps them apart.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AO_StartTask")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AO_StartTask(System.IntPtr hDevice);

        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AO_SendSoftTrig")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AO_SendSoftTrig(System.IntPtr hDevice);

        /// <summary>
        /// Fills the 80-byte USB5630E_AO_STATUS in place. Its counters report underflows where the
        /// AI status reports overflows.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AO_GetStatus")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AO_GetStatus(System.IntPtr hDevice, ref USB5630E.USB5630E_AO_STATUS pAOStatus);

        /// <summary>
        /// Blocks inside native code as the AI version does, with the timeout passed as a double.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AO_WaitUntilTaskDone")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AO_WaitUntilTaskDone(System.IntPtr hDevice, double fTimeout);

        /// <summary>
        /// Sends nWriteSampsPerChan samples per channel from fAnlgArray. The array is pinned, not
        /// copied, so the native code reads the caller's live data during the call.
        /// pSampsPerChanWritten and pAvailSampsPerChan come back through the ref arguments, and the
        /// array length is never passed or checked.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AO_WriteAnalog")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AO_WriteAnalog(System.IntPtr hDevice, double[] fAnlgArray, uint nWriteSampsPerChan, ref uint pSampsPerChanWritten, ref uint pAvailSampsPerChan, double fTimeout);

        /// <summary>
        /// Same pattern with raw ushort codes, which USB5630E_AO_ScaleVoltToBin can produce from
        /// voltages using the AO range info.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AO_WriteBinary")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AO_WriteBinary(System.IntPtr hDevice, ushort[] nBinArray, uint nWriteSampsPerChan, ref uint pSampsPerChanWritten, ref uint pAvailSampsPerChan, double fTimeout);

        /// <summary>
        /// Takes only the handle and an output array, with no count or length argument, so the
        /// native code alone decides how many elements it writes into the pinned array.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AO_ReadbackAnalog")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AO_ReadbackAnalog(System.IntPtr hDevice, double[] fAnlgArray);

        /// <summary>
        /// Binary form of the readback. It writes ushort codes into the pinned array under the same
        /// rule: no length is passed.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AO_ReadbackBinary")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AO_ReadbackBinary(System.IntPtr hDevice, ushort[] nBinArray);

        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AO_StopTask")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AO_StopTask(System.IntPtr hDevice);

        /// <summary>
        /// Handle-only. When one handle is used for both AI and AO tasks, each side has its own
        /// ReleaseTask call.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AO_ReleaseTask")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AO_ReleaseTask(System.IntPtr hDevice);

        /// <summary>
        /// Writes the 56-byte USB5630E_AO_MAIN_INFO in place. The signature names this type, so
        /// passing the AI struct fails at compile time.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AO_GetMainInfo")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AO_GetMainInfo(System.IntPtr hDevice, ref USB5630E.USB5630E_AO_MAIN_INFO pMainInfo);

        /// <summary>
        /// Same lookup as the AI version, but for a USB5630E_AO_SAMPRANGE_* value. Because the AO
        /// numbering differs, a value taken from the AI range set selects a different span here.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AO_GetVoltRangeInfo")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AO_GetVoltRangeInfo(System.IntPtr hDevice, uint nChannel, uint nSampleRange, ref USB5630E.USB5630E_AO_VOLT_RANGE_INFO pRangeInfo);

        /// <summary>
        /// Fills the 40-byte AO rate record; like the AI version, it takes no channel.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AO_GetRateInfo")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AO_GetRateInfo(System.IntPtr hDevice, ref USB5630E.USB5630E_AO_SAMP_RATE_INFO pRateInfo);

        /// <summary>
        /// Converts codes to voltages with no handle and no gain pointer, writing into fVoltArray
        /// first in the argument list. nBinArray is declared short[] here, while the AO write and
        /// readback calls use ushort[]. Codes held in a ushort[] therefore need reinterpreting
        /// before they can be passed, for example with an unchecked cast per element or
        /// Buffer.BlockCopy. A code above 32767 keeps its bits but reads as negative in the
        /// short[].
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AO_ScaleBinToVolt")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AO_ScaleBinToVolt(ref USB5630E.USB5630E_AO_VOLT_RANGE_INFO pRangeInfo, double[] fVoltArray, short[] nBinArray, uint nScaleSamps, ref uint pSampsScaled);

        /// <summary>
        /// Reads fVoltArray and writes ushort codes into nBinArray, ready for
        /// USB5630E_AO_WriteBinary. nScaleSamps is the only size passed.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AO_ScaleVoltToBin")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AO_ScaleVoltToBin(ref USB5630E.USB5630E_AO_VOLT_RANGE_INFO pRangeInfo, ushort[] nBinArray, double[] fVoltArray, uint nScaleSamps, ref uint pSampsScaled);

        /// <summary>
        /// AO counterpart of USB5630E_AI_VerifyParam, using the same pinned by-reference pattern.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AO_VerifyParam")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AO_VerifyParam(System.IntPtr hDevice, ref USB5630E.USB5630E_AO_PARAM pAOParam);

        /// <summary>
        /// USB5630E_AO_LoadParam, SaveParam and ResetParam repeat the shape of the AI trio, using
        /// the AO struct.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AO_LoadParam")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AO_LoadParam(System.IntPtr hDevice, ref USB5630E.USB5630E_AO_PARAM pAOParam);

        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AO_SaveParam")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AO_SaveParam(System.IntPtr hDevice, ref USB5630E.USB5630E_AO_PARAM pAOParam);

        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_AO_ResetParam")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_AO_ResetParam(System.IntPtr hDevice, ref USB5630E.USB5630E_AO_PARAM pAOParam);

        /// <summary>
        /// Counter channel setup passed to USB5630E_CTR_InitTask. nGateMode takes a
        /// USB5630E_CTR_GATEMODE_* value, followed by nInitValue and four reserved uints, 24 bytes
        /// in all. Unlike the AI and AO task calls, every counter call names its channel by number.
        /// </summary>
        public struct USB5630E_CTR_PARAM
        {

            /// UInt32->unsigned int
            public uint nGateMode;

            /// UInt32->unsigned int
            public uint nInitValue;

            /// UInt32->unsigned int
            public uint nReserved0;

            /// UInt32->unsigned int
            public uint nReserved1;

            /// UInt32->unsigned int
            public uint nReserved2;

            /// UInt32->unsigned int
            public uint nReserved3;
        }

        /// <summary>
        /// Sets up counter nChannel from pCTRParam; the struct is blittable and pinned. The same
        /// channel number then has to be passed to USB5630E_CTR_StartTask, ReadCounter, StopTask
        /// and ReleaseTask, since nothing in the managed class remembers it.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_CTR_InitTask")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_CTR_InitTask(System.IntPtr hDevice, uint nChannel, ref USB5630E.USB5630E_CTR_PARAM pCTRParam);

        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_CTR_StartTask")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_CTR_StartTask(System.IntPtr hDevice, uint nChannel);

        /// <summary>
        /// Writes the count for nChannel through the ref uint. After a false return, the variable
        /// holds whatever the native side left there, possibly its previous value.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_CTR_ReadCounter")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_CTR_ReadCounter(System.IntPtr hDevice, uint nChannel, ref uint pCountVal);

        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_CTR_StopTask")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_CTR_StopTask(System.IntPtr hDevice, uint nChannel);

        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_CTR_ReleaseTask")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_CTR_ReleaseTask(System.IntPtr hDevice, uint nChannel);

        /// <summary>
        /// Reads port nPort, 0 to 2 under USB5630E_DIO_MAX_PORTS, into the ref uint in a single
        /// call.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_DIO_ReadPort")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_DIO_ReadPort(System.IntPtr hDevice, uint nPort, ref uint pPortData);

        /// <summary>
        /// Writes a whole port from one uint passed by value. nPortData is a full 32-bit value even
        /// though each port has eight lines.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_DIO_WritePort")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_DIO_WritePort(System.IntPtr hDevice, uint nPort, uint nPortData);

        /// <summary>
        /// Fills the pinned uint[] with per-line values for nPort. No length is passed; eight
        /// elements match USB5630E_DIO_PORT0_MAX_LINES through PORT2_MAX_LINES.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_DIO_ReadLines")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_DIO_ReadLines(System.IntPtr hDevice, uint nPort, uint[] bLineDataArray);

        /// <summary>
        /// Reads per-line values for nPort from the pinned uint[]. Each element is a full uint
        /// rather than a bool, so the array carries 0 or nonzero for each line.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_DIO_WriteLines")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_DIO_WriteLines(System.IntPtr hDevice, uint nPort, uint[] bLineDataArray);

        /// <summary>
        /// Reads one line, nLine from 0 to 7, of port nPort into the ref uint.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_DIO_ReadLine")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_DIO_ReadLine(System.IntPtr hDevice, uint nPort, uint nLine, ref uint pLineData);

        /// <summary>
        /// Writes one line. bLineData is a uint passed by value, so a C# bool has to be converted
        /// first, for example with flag ? 1u : 0u.
        /// </summary>
        [global::System.Runtime.InteropServices.DllImportAttribute("USB5630E.DLL", EntryPoint = "USB5630E_DIO_WriteLine")]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Bool)]
        public static extern bool USB5630E_DIO_WriteLine(System.IntPtr hDevice, uint nPort, uint nLine, uint bLineData);
    }
}
