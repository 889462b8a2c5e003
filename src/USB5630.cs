/*
 * Declares the constants, sequential-layout structures and P/Invoke entry points for driving a
 * USB5630 device through the native USB5630.DLL: analog input, analog output, counters and digital
 * ports. USB5630_DEV_Create returns an IntPtr handle. Every import except USB5630_DEV_GetCount,
 * USB5630_DEV_Create and the four Scale functions takes that handle as its first argument, until
 * it is passed to USB5630_DEV_Release. Callers fill a parameter struct with the int or uint codes
 * declared here and pass it by ref to the matching Config, InitTask, VerifyParam or
 * Load/Save/ResetParam import. Status and info structs come back through the same by-ref pattern.
 * The class holds no instance state, only constants, nested structs and static externs.
 */
using System;
using System.Runtime.InteropServices;

namespace Sys
{

    /// <summary>
    /// Has no instance members, so everything is reached through the type name, e.g.
    /// USB5630.USB5630_AI_StartTask(hDevice).
    /// </summary>
    public class USB5630
    {
        #region Constants

        /// <summary>
        /// These counts match the number of inline per-channel blocks in the structures below: 64
        /// CHParam fields in USB5630_AI_PARAM, 4 in USB5630_AO_PARAM and 3 in USB5630_PORT_PARAM.
        /// Changing a count here does not change those layouts.
        /// </summary>
        public const int USB5630_AI_MAX_CHANNELS = 64;
        public const int USB5630_AO_MAX_CHANNELS = 4;
        public const int USB5630_DIO_MAX_PORTS = 3;

        /// <summary>
        /// Each port's line count equals the eight nFunction, nDIODir and nDIOVal fields in
        /// USB5630_PORT_CH_PARAM, so line n of a port maps to the fields ending in n.
        /// </summary>
        public const int USB5630_DIO_PORT0_MAX_LINES = 8;
        public const int USB5630_DIO_PORT1_MAX_LINES = 8;
        public const int USB5630_DIO_PORT2_MAX_LINES = 8;

        /// <summary>
        /// Per-line codes stored in the nFunction0..nFunction7 fields of USB5630_PORT_CH_PARAM.
        /// They are plain int constants, not an enum, so the compiler accepts any uint in those
        /// fields.
        /// </summary>
        public const int USB5630_PORT_FUN_DIO = 0;
        public const int USB5630_PORT_FUN_CTR = 1;
        public const int USB5630_PORT_FUN_PFIIN = 2;
        public const int USB5630_PORT_FUN_PFIOUT = 3;

        /// <summary>
        /// Direction codes for the nDIODir0..nDIODir7 fields of USB5630_PORT_CH_PARAM.
        /// </summary>
        public const int USB5630_PORT_DIR_DI = 0;
        public const int USB5630_PORT_DIR_DO = 1;

        //
        // Constants for AI
        //
        public const int USB5630_AI_SAMPGAIN_1MULT = 0;
        /// <summary>
        /// Gain codes for USB5630_AI_CH_PARAM.nSampleGain. Each code n sits next to a multiplier of
        /// 2 to the power n in its name, so 3 pairs with 8MULT and the 1MULT code just above is 0.
        /// </summary>
        public const int USB5630_AI_SAMPGAIN_2MULT = 1;
        public const int USB5630_AI_SAMPGAIN_4MULT = 2;
        public const int USB5630_AI_SAMPGAIN_8MULT = 3;

        /// <summary>
        /// Reference-ground codes for USB5630_AI_CH_PARAM.nRefGround. That field exists in every
        /// channel entry, so each channel carries its own code.
        /// </summary>
        public const int USB5630_AI_REFGND_RSE = 0;
        public const int USB5630_AI_REFGND_NRSE = 1;
        public const int USB5630_AI_REFGND_DIFF = 2;

        /// <summary>
        /// Codes for nChanScanMode in USB5630_AI_PARAM, which also holds the nGroupLoops and
        /// nGroupInterval fields right after it.
        /// </summary>
        public const int USB5630_AI_CHAN_SCANMODE_CONTINUOUS = 0;
        public const int USB5630_AI_CHAN_SCANMODE_GROUP = 1;

        /// <summary>
        /// Codes for USB5630_AI_PARAM.nSampleSignal, numbered 0 to 7. The four AO entries run from
        /// 4 to 7, so AO channel n is 4 + n; for example, AO2 is 6. There is one entry for each of
        /// the USB5630_AO_MAX_CHANNELS outputs.
        /// </summary>
        public const int USB5630_AI_SAMPSIGNAL_AI = 0;
        public const int USB5630_AI_SAMPSIGNAL_0V = 1;
        public const int USB5630_AI_SAMPSIGNAL_2D5V = 2;
        public const int USB5630_AI_SAMPSIGNAL_5V = 3;
        public const int USB5630_AI_SAMPSIGNAL_AO0 = 4;
        public const int USB5630_AI_SAMPSIGNAL_AO1 = 5;
        public const int USB5630_AI_SAMPSIGNAL_AO2 = 6;
        public const int USB5630_AI_SAMPSIGNAL_AO3 = 7;

        /// <summary>
        /// Range codes for USB5630_AI_PARAM.nSampleRange and for the nSampleRange argument of
        /// USB5630_AI_GetVoltRangeInfo. AI code 0 is USB5630_AI_SAMPRANGE_N10_P10V, while AO code 0
        /// is USB5630_AO_SAMPRANGE_0_P5V, so range codes must not be copied between AI and AO
        /// settings.
        /// </summary>
        public const int USB5630_AI_SAMPRANGE_N10_P10V = 0;
        public const int USB5630_AI_SAMPRANGE_N5_P5V = 1;
        public const int USB5630_AI_SAMPRANGE_N2D5_P2D5V = 2;
        public const int USB5630_AI_SAMPRANGE_0_P10V = 3;
        public const int USB5630_AI_SAMPRANGE_0_P5V = 4;

        /// <summary>
        /// Sample-mode codes for USB5630_AI_PARAM.nSampleMode. Value 1 has no AI name here, while
        /// the AO list below uses 1 for ONE_HWTIMED, so the two lists share only 0, 2 and 3.
        /// </summary>
        public const int USB5630_AI_SAMPMODE_ONE_DEMAND = 0;
        public const int USB5630_AI_SAMPMODE_FINITE = 2;
        public const int USB5630_AI_SAMPMODE_CONTINUOUS = 3;

        /// <summary>
        /// Clock-source codes of the kind held by nClockSource in both USB5630_AI_PARAM and
        /// USB5630_AO_PARAM. 0 is the local clock and PFI line n is n + 1, so
        /// USB5630_AIO_CLKSRC_PFI05 is 6. The trigger codes further down use n itself, so the two
        /// numberings differ by one.
        /// </summary>
        public const int USB5630_AI_CLKSRC_LOCAL = 0;
        public const int USB5630_AIO_CLKSRC_PFI00 = 1;
        public const int USB5630_AIO_CLKSRC_PFI01 = 2;
        public const int USB5630_AIO_CLKSRC_PFI02 = 3;
        public const int USB5630_AIO_CLKSRC_PFI03 = 4;
        public const int USB5630_AIO_CLKSRC_PFI04 = 5;
        public const int USB5630_AIO_CLKSRC_PFI05 = 6;
        public const int USB5630_AIO_CLKSRC_PFI06 = 7;
        public const int USB5630_AIO_CLKSRC_PFI07 = 8;
        public const int USB5630_AIO_CLKSRC_PFI08 = 9;
        public const int USB5630_AIO_CLKSRC_PFI09 = 10;
        public const int USB5630_AIO_CLKSRC_PFI10 = 11;
        public const int USB5630_AIO_CLKSRC_PFI11 = 12;
        public const int USB5630_AIO_CLKSRC_PFI12 = 13;
        public const int USB5630_AIO_CLKSRC_PFI13 = 14;
        public const int USB5630_AIO_CLKSRC_PFI14 = 15;
        public const int USB5630_AIO_CLKSRC_PFI15 = 16;

        /// <summary>
        /// Clock-output codes: 0 disables, and PFI line n is n + 1, the same offset as the
        /// clock-source codes. PFI15 is therefore 16, making seventeen values in all.
        /// </summary>
        public const int USB5630_AIO_CLKOUT_DISABLE = 0;
        public const int USB5630_AIO_CLKOUT_PFI00 = 1;
        public const int USB5630_AIO_CLKOUT_PFI01 = 2;
        public const int USB5630_AIO_CLKOUT_PFI02 = 3;
        public const int USB5630_AIO_CLKOUT_PFI03 = 4;
        public const int USB5630_AIO_CLKOUT_PFI04 = 5;
        public const int USB5630_AIO_CLKOUT_PFI05 = 6;
        public const int USB5630_AIO_CLKOUT_PFI06 = 7;
        public const int USB5630_AIO_CLKOUT_PFI07 = 8;
        public const int USB5630_AIO_CLKOUT_PFI08 = 9;
        public const int USB5630_AIO_CLKOUT_PFI09 = 10;
        public const int USB5630_AIO_CLKOUT_PFI10 = 11;
        public const int USB5630_AIO_CLKOUT_PFI11 = 12;
        public const int USB5630_AIO_CLKOUT_PFI12 = 13;
        public const int USB5630_AIO_CLKOUT_PFI13 = 14;
        public const int USB5630_AIO_CLKOUT_PFI14 = 15;
        public const int USB5630_AIO_CLKOUT_PFI15 = 16;

        /// <summary>
        /// Digital-trigger codes number PFI lines with no offset, so PFI n is n and the range is
        /// 0..15. A value taken from the clock lists above points one line higher: CLKSRC_PFI03 (4)
        /// used here selects PFI04.
        /// </summary>
        public const int USB5630_AIO_DTRIG_PFI00 = 0;
        public const int USB5630_AIO_DTRIG_PFI01 = 1;
        public const int USB5630_AIO_DTRIG_PFI02 = 2;
        public const int USB5630_AIO_DTRIG_PFI03 = 3;
        public const int USB5630_AIO_DTRIG_PFI04 = 4;
        public const int USB5630_AIO_DTRIG_PFI05 = 5;
        public const int USB5630_AIO_DTRIG_PFI06 = 6;
        public const int USB5630_AIO_DTRIG_PFI07 = 7;
        public const int USB5630_AIO_DTRIG_PFI08 = 8;
        public const int USB5630_AIO_DTRIG_PFI09 = 9;
        public const int USB5630_AIO_DTRIG_PFI10 = 10;
        public const int USB5630_AIO_DTRIG_PFI11 = 11;
        public const int USB5630_AIO_DTRIG_PFI12 = 12;
        public const int USB5630_AIO_DTRIG_PFI13 = 13;
        public const int USB5630_AIO_DTRIG_PFI14 = 14;
        public const int USB5630_AIO_DTRIG_PFI15 = 15;

        /// <summary>
        /// Edge codes of the kind held by nDTriggerDir and nATriggerDir. The AO list below uses the
        /// same three numbers for the same names.
        /// </summary>
        public const int USB5630_AI_TRIGDIR_FALLING = 0;
        public const int USB5630_AI_TRIGDIR_RISING = 1;
        public const int USB5630_AI_TRIGDIR_CHANGE = 2;

        /// <summary>
        /// Polarity codes of the kind reported in USB5630_AI_VOLT_RANGE_INFO.nPolarity. The AO list
        /// uses the same two numbers.
        /// </summary>
        public const int USB5630_AI_POLAR_BIPOLAR = 0;
        public const int USB5630_AI_POLAR_UNIPOLAR = 1;

        //
        // Constants for AO
        //
        public const int USB5630_AO_SAMPRANGE_0_P5V = 0;
        /// <summary>
        /// AO range codes for USB5630_AO_CH_PARAM.nSampleRange, set separately for each output
        /// channel. The 0_P5V code just above is 0, and the order does not follow the AI range
        /// list.
        /// </summary>
        public const int USB5630_AO_SAMPRANGE_0_P10V = 1;
        public const int USB5630_AO_SAMPRANGE_0_P10D8V = 2;
        public const int USB5630_AO_SAMPRANGE_N5_P5V = 3;
        public const int USB5630_AO_SAMPRANGE_N10_P10V = 4;
        public const int USB5630_AO_SAMPRANGE_N10D8_P10D8V = 5;

        /// <summary>
        /// Sample-mode codes for USB5630_AO_PARAM.nSampleMode. ONE_HWTIMED (1) has no AI
        /// counterpart.
        /// </summary>
        public const int USB5630_AO_SAMPMODE_ONE_DEMAND = 0;
        public const int USB5630_AO_SAMPMODE_ONE_HWTIMED = 1;
        public const int USB5630_AO_SAMPMODE_FINITE = 2;
        public const int USB5630_AO_SAMPMODE_CONTINUOUS = 3;

        /// <summary>
        /// Same numbering as the AI trigger-direction codes, kept as separate names for the AO
        /// settings.
        /// </summary>
        public const int USB5630_AO_TRIGDIR_FALLING = 0;
        public const int USB5630_AO_TRIGDIR_RISING = 1;
        public const int USB5630_AO_TRIGDIR_CHANGE = 2;

        /// <summary>
        /// Polarity codes matching USB5630_AO_VOLT_RANGE_INFO.nPolarity, with the same values as
        /// the AI pair.
        /// </summary>
        public const int USB5630_AO_POLAR_BIPOLAR = 0;
        public const int USB5630_AO_POLAR_UNIPOLAR = 1;

        //
        // Constants for CTR
        //
        public const uint USB5630_CTR_GATEMODE_POSITIVE_0 = 0;
        /// <summary>
        /// Gate-mode codes for USB5630_CTR_PARAM.nGateMode, declared uint to match that field. The
        /// suffix digit equals the value, so RISING_5 is 5 and POSITIVE_0 just above is 0.
        /// </summary>
        public const uint USB5630_CTR_GATEMODE_RISING_1 = 1;
        public const uint USB5630_CTR_GATEMODE_POSITIVE_2 = 2;
        public const uint USB5630_CTR_GATEMODE_POSITIVE_3 = 3;
        public const uint USB5630_CTR_GATEMODE_POSITIVE_4 = 4;
        public const uint USB5630_CTR_GATEMODE_RISING_5 = 5;

        /// <summary>
        /// These error codes are declared uint because each literal is above int.MaxValue
        /// (2147483647). They run consecutively from 0xE0001001, so comparing one against an int
        /// variable needs a cast.
        /// </summary>
        public const uint ERROR_NO_AVAILABLE_SAMPS = 0xE0001001;
        public const uint ERROR_TASK_FAIL = 0xE0001002;
        public const uint ERROR_RATE_OVER_RANGE = 0xE0001003;
        #endregion

        #region Data structures
        /// <summary>
        /// One analog-input channel entry: six uint fields, 24 bytes under the default sequential
        /// layout, three of them reserved. nSampleGain takes the USB5630_AI_SAMPGAIN codes and
        /// nRefGround the USB5630_AI_REFGND codes.
        /// </summary>
        public struct USB5630_AI_CH_PARAM
        {

            /// <summary>
            /// The channel number this entry addresses. This value and the entry's position in
            /// USB5630_AI_PARAM (CHParam0..CHParam63) are separate fields.
            /// </summary>
            public uint nChannel;

            public uint nSampleGain;

            public uint nRefGround;

            /// <summary>
            /// The reserved slots keep the entry at 24 bytes. A new struct value starts them at 0.
            /// </summary>
            public uint nReserved0;

            public uint nReserved1;

            public uint nReserved2;

        }

        /// <summary>
        /// Capability block passed by ref to USB5630_AI_GetMainInfo: fifteen uint fields, five of
        /// them reserved, 60 bytes with no padding.
        /// </summary>
        public struct USB5630_AI_MAIN_INFO
        {

            public uint nChannelCount;

            public uint nSampRangeCount;

            public uint nSampGainCount;

            public uint nCouplingCount;

            public uint nImpedanceCount;

            public uint nDepthOfMemory;

            public uint nSampResolution;

            public uint nSampCodeCount;

            public uint nTrigLvlResolution;

            public uint nTrigLvlCodeCount;

            public uint nReserved0;

            public uint nReserved1;

            public uint nReserved2;

            public uint nReserved3;

            public uint nReserved4;

        }

        /// <summary>
        /// Analog-input task settings passed by ref to USB5630_AI_InitTask, VerifyParam and the
        /// Load/Save/ResetParam imports. The 64 channel entries are separate fields because an
        /// array field would be a reference and would need MarshalAs to be laid out inline. As a
        /// result, code must reach channel n by field name rather than by index.
        /// </summary>
        public struct USB5630_AI_PARAM
        {

            /// <summary>
            /// Sits at offset 0. With 64 entries of 24 bytes after it, the channel table ends at
            /// offset 1540.
            /// </summary>
            public uint nSampChanCount;

            /// <summary>
            /// Entries run from CHParam0 to CHParam63, matching USB5630_AI_MAX_CHANNELS. Filling
            /// them in a loop needs a switch on the index or an unsafe pointer over the struct,
            /// because the fields cannot be indexed.
            /// </summary>
            public USB5630_AI_CH_PARAM CHParam0;

            public USB5630_AI_CH_PARAM CHParam1;

            public USB5630_AI_CH_PARAM CHParam2;

            public USB5630_AI_CH_PARAM CHParam3;

            public USB5630_AI_CH_PARAM CHParam4;

            public USB5630_AI_CH_PARAM CHParam5;

            public USB5630_AI_CH_PARAM CHParam6;

            public USB5630_AI_CH_PARAM CHParam7;

            public USB5630_AI_CH_PARAM CHParam8;

            public USB5630_AI_CH_PARAM CHParam9;

            public USB5630_AI_CH_PARAM CHParam10;

            public USB5630_AI_CH_PARAM CHParam11;

            public USB5630_AI_CH_PARAM CHParam12;

            public USB5630_AI_CH_PARAM CHParam13;

            public USB5630_AI_CH_PARAM CHParam14;

            public USB5630_AI_CH_PARAM CHParam15;

            public USB5630_AI_CH_PARAM CHParam16;

            public USB5630_AI_CH_PARAM CHParam17;

            public USB5630_AI_CH_PARAM CHParam18;

            public USB5630_AI_CH_PARAM CHParam19;

            public USB5630_AI_CH_PARAM CHParam20;

            public USB5630_AI_CH_PARAM CHParam21;

            public USB5630_AI_CH_PARAM CHParam22;

            public USB5630_AI_CH_PARAM CHParam23;

            public USB5630_AI_CH_PARAM CHParam24;

            public USB5630_AI_CH_PARAM CHParam25;

            public USB5630_AI_CH_PARAM CHParam26;

            public USB5630_AI_CH_PARAM CHParam27;

            public USB5630_AI_CH_PARAM CHParam28;

            public USB5630_AI_CH_PARAM CHParam29;

            public USB5630_AI_CH_PARAM CHParam30;

            public USB5630_AI_CH_PARAM CHParam31;

            public USB5630_AI_CH_PARAM CHParam32;

            public USB5630_AI_CH_PARAM CHParam33;

            public USB5630_AI_CH_PARAM CHParam34;

            public USB5630_AI_CH_PARAM CHParam35;

            public USB5630_AI_CH_PARAM CHParam36;

            public USB5630_AI_CH_PARAM CHParam37;

            public USB5630_AI_CH_PARAM CHParam38;

            public USB5630_AI_CH_PARAM CHParam39;

            public USB5630_AI_CH_PARAM CHParam40;

            public USB5630_AI_CH_PARAM CHParam41;

            public USB5630_AI_CH_PARAM CHParam42;

            public USB5630_AI_CH_PARAM CHParam43;

            public USB5630_AI_CH_PARAM CHParam44;

            public USB5630_AI_CH_PARAM CHParam45;

            public USB5630_AI_CH_PARAM CHParam46;

            public USB5630_AI_CH_PARAM CHParam47;

            public USB5630_AI_CH_PARAM CHParam48;

            public USB5630_AI_CH_PARAM CHParam49;

            public USB5630_AI_CH_PARAM CHParam50;

            public USB5630_AI_CH_PARAM CHParam51;

            public USB5630_AI_CH_PARAM CHParam52;

            public USB5630_AI_CH_PARAM CHParam53;

            public USB5630_AI_CH_PARAM CHParam54;

            public USB5630_AI_CH_PARAM CHParam55;

            public USB5630_AI_CH_PARAM CHParam56;

            public USB5630_AI_CH_PARAM CHParam57;

            public USB5630_AI_CH_PARAM CHParam58;

            public USB5630_AI_CH_PARAM CHParam59;

            public USB5630_AI_CH_PARAM CHParam60;

            public USB5630_AI_CH_PARAM CHParam61;

            public USB5630_AI_CH_PARAM CHParam62;

            public USB5630_AI_CH_PARAM CHParam63;

            /// <summary>
            /// Seven uints after the channel table fill offsets 1540..1567. That puts fSampleRate
            /// at 1568, a multiple of 8, so the double needs no padding.
            /// </summary>
            public uint nChanScanMode;

            public uint nGroupLoops;

            public uint nGroupInterval;

            public uint nSampleSignal;

            public uint nSampleRange;

            public uint nSampleMode;

            public uint nSampsPerChan;

            /// <summary>
            /// An 8-byte double. USB5630_AI_GetRateInfo returns fMaxRate and fMinRate in a separate
            /// struct, and ERROR_RATE_OVER_RANGE is declared above among the error codes.
            /// </summary>
            public double fSampleRate;

            /// <summary>
            /// Takes a clock-source code: local is 0 and PFI line n is n + 1.
            /// </summary>
            public uint nClockSource;

            /// <summary>
            /// A uint rather than a bool, like every b-prefixed field here. This keeps each flag in
            /// a 4-byte slot and keeps the whole struct blittable.
            /// </summary>
            public uint bClockOutput;

            public uint nReserved0;

            public uint nReserved1;

            /// <summary>
            /// bDTriggerEn, nDTriggerDir and nDTrigChannel form the digital-trigger group. A PFI
            /// line here uses the DTRIG numbering, without the +1 offset of the clock codes.
            /// </summary>
            public uint bDTriggerEn;

            public uint nDTriggerDir;

            public uint nDTrigChannel;

            /// <summary>
            /// bATriggerEn, nATriggerDir, fTriggerLevel and nTriggerSens form the analog-trigger
            /// group.
            /// </summary>
            public uint bATriggerEn;

            public uint nATriggerDir;

            /// <summary>
            /// The nine uints from offset 1576 end at 1612. Default sequential marshaling therefore
            /// aligns this double to 1616, leaving four bytes of implicit padding before it.
            /// </summary>
            public double fTriggerLevel;

            public uint nTriggerSens;

            public uint nDelaySamps;

            public uint nReserved2;

            public uint nReserved3;

            public uint nReserved4;

            public uint nReserved5;

            public uint nReserved6;

        }

        /// <summary>
        /// Rate limits passed by ref to USB5630_AI_GetRateInfo. The three doubles come first (24
        /// bytes), then four uints, for 40 bytes with no padding.
        /// </summary>
        public struct USB5630_AI_SAMP_RATE_INFO
        {

            public Double fMaxRate;

            public Double fMinRate;

            public Double fTimerBase;

            public uint nDivideMode;

            public uint nRateType;

            public uint nReserved0;

            public uint nReserved1;

        }

        /// <summary>
        /// Snapshot passed by ref to USB5630_AI_GetStatus. The six uints before
        /// nSampsPerChanAcquired take exactly 24 bytes, so the 64-bit field lands on an 8-byte
        /// boundary without padding.
        /// </summary>
        public struct USB5630_AI_STATUS
        {

            public uint bTaskDone;

            public uint bTriggered;

            public uint nTaskState;

            public uint nAvailSampsPerChan;

            public uint nMaxAvailSampsPerChan;

            public uint nBufSampsPerChan;

            /// <summary>
            /// Signed 64-bit here, while USB5630_AO_STATUS declares its same-named field as UInt64.
            /// Both are 8 bytes, but copying a value between them needs a cast.
            /// </summary>
            public Int64 nSampsPerChanAcquired;

            /// <summary>
            /// The hardware and software overflow counters sit at offsets 32 and 36. The AO status
            /// puts its underflow counters in the same two positions.
            /// </summary>
            public uint nHardOverflowCnt;

            public uint nSoftOverflowCnt;

            public uint nInitTaskCnt;

            public uint nReleaseTaskCnt;

            public uint nStartTaskCnt;

            public uint nStopTaskCnt;

            public uint nTransRate;

            public uint nReserved0;

            public uint nReserved1;

            public uint nReserved2;

        }

        /// <summary>
        /// Gain description passed by ref to USB5630_AI_GetVoltGainInfo with a channel and a gain
        /// code. nReserved0 fills bytes 4..7, so fAmpFactor starts at offset 8 without implicit
        /// padding.
        /// </summary>
        public struct USB5630_AI_VOLT_GAIN_INFO
        {

            public uint nSampleGain;

            public uint nReserved0;

            public Double fAmpFactor;

            /// <summary>
            /// strDesc0..strDesc15 are sixteen separate SByte fields laid out as one inline 16-byte
            /// text buffer at offsets 16..31. To rebuild the text, copy them in order into a byte
            /// array and decode it, since no string field is declared.
            /// </summary>
            public SByte strDesc0;

            public SByte strDesc1;

            public SByte strDesc2;

            public SByte strDesc3;

            public SByte strDesc4;

            public SByte strDesc5;

            public SByte strDesc6;

            public SByte strDesc7;

            public SByte strDesc8;

            public SByte strDesc9;

            public SByte strDesc10;

            public SByte strDesc11;

            public SByte strDesc12;

            public SByte strDesc13;

            public SByte strDesc14;

            public SByte strDesc15;

            /// <summary>
            /// After the text bytes, the four uints continue at offset 32, giving a total size of
            /// 48 bytes.
            /// </summary>
            public uint nReserved1;

            public uint nReserved2;

            public uint nReserved3;

            public uint nReserved4;

        }

        /// <summary>
        /// Range description passed by ref to USB5630_AI_GetVoltRangeInfo with a channel and a
        /// USB5630_AI_SAMPRANGE code, then by ref to the AI Scale imports. The two leading uints
        /// place the seven doubles at offsets 8..63.
        /// </summary>
        public struct USB5630_AI_VOLT_RANGE_INFO
        {

            public uint nSampleRange;

            public uint nReserved0;

            public Double fMaxVolt;

            public Double fMinVolt;

            public Double fAmplitude;

            public Double fHalfOfAmp;

            public Double fCodeWidth;

            public Double fOffsetVolt;

            public Double fOffsetCode;

            /// <summary>
            /// The same 16-byte inline text layout as in the gain struct, here at offsets 64..79.
            /// </summary>
            public SByte strDesc0;

            public SByte strDesc1;

            public SByte strDesc2;

            public SByte strDesc3;

            public SByte strDesc4;

            public SByte strDesc5;

            public SByte strDesc6;

            public SByte strDesc7;

            public SByte strDesc8;

            public SByte strDesc9;

            public SByte strDesc10;

            public SByte strDesc11;

            public SByte strDesc12;

            public SByte strDesc13;

            public SByte strDesc14;

            public SByte strDesc15;

            /// <summary>
            /// nPolarity takes USB5630_AI_POLAR codes. nMaxCode and nMinCode are signed Int32 while
            /// nCodeCount is uint, and the tail brings the struct to 112 bytes.
            /// </summary>
            public uint nPolarity;

            public uint nCodeCount;

            public Int32 nMaxCode;

            public Int32 nMinCode;

            public uint nReserved1;

            public uint nReserved2;

            public uint nReserved3;

            public uint nReserved4;

        }

        /// <summary>
        /// Per-output-channel entry of six uints (24 bytes). nSampleRange takes
        /// USB5630_AO_SAMPRANGE codes, so each of the four outputs carries its own range.
        /// </summary>
        public struct USB5630_AO_CH_PARAM
        {

            public uint bChannelEn;

            public uint nSampleRange;

            public uint nReserved0;

            public uint nReserved1;

            public uint nReserved2;

            public uint nReserved3;

        }

        /// <summary>
        /// AO capability block passed by ref to USB5630_AO_GetMainInfo. It has the same first ten
        /// fields as the AI version but four reserved slots instead of five, so it is 56 bytes and
        /// the two types cannot be swapped.
        /// </summary>
        public struct USB5630_AO_MAIN_INFO
        {

            public uint nChannelCount;

            public uint nSampRangeCount;

            public uint nSampGainCount;

            public uint nCouplingCount;

            public uint nImpedanceCount;

            public uint nDepthOfMemory;

            public uint nSampResolution;

            public uint nSampCodeCount;

            public uint nTrigLvlResolution;

            public uint nTrigLvlCodeCount;

            public uint nReserved0;

            public uint nReserved1;

            public uint nReserved2;

            public uint nReserved3;

        }

        /// <summary>
        /// Analog-output task settings passed by ref to USB5630_AO_InitTask, VerifyParam and the
        /// Load/Save/ResetParam imports. Unlike the AI block it has no channel-count field; the
        /// four entries CHParam0..CHParam3 match USB5630_AO_MAX_CHANNELS and are reached by name.
        /// </summary>
        public struct USB5630_AO_PARAM
        {

            public USB5630_AO_CH_PARAM CHParam0;

            public USB5630_AO_CH_PARAM CHParam1;

            public USB5630_AO_CH_PARAM CHParam2;

            public USB5630_AO_CH_PARAM CHParam3;

            /// <summary>
            /// Two uints after the 96-byte channel table bring the offset to 104, a multiple of 8,
            /// so fSampleRate needs no padding.
            /// </summary>
            public uint nSampleMode;

            public uint nSampsPerChan;

            public double fSampleRate;

            public uint nClockSource;

            public uint bClockOutput;

            /// <summary>
            /// bRegenModeEn appears only in the AO block. Like the other b-prefixed fields, it is a
            /// uint, not a bool.
            /// </summary>
            public uint bRegenModeEn;

            public uint nReserved0;

            public uint bDTriggerEn;

            public uint nDTriggerDir;

            public uint nDTrigChannel;

            public uint bATriggerEn;

            public uint nATriggerDir;

            /// <summary>
            /// The nine uints from offset 112 end at 148, so default marshaling aligns this double
            /// to 152 with four bytes of padding.
            /// </summary>
            public double fTriggerLevel;

            public uint nTriggerSens;

            public uint nDelaySamps;

            public uint nReserved1;

            public uint nReserved2;

            public uint nReserved3;

            public uint nReserved4;

            public uint nReserved5;

        }

        /// <summary>
        /// AO counterpart of USB5630_AI_SAMP_RATE_INFO, with an identical field list and 40-byte
        /// layout. They are still distinct types, so a value of one cannot be passed where the
        /// other is declared.
        /// </summary>
        public struct USB5630_AO_SAMP_RATE_INFO
        {

            public Double fMaxRate;

            public Double fMinRate;

            public Double fTimerBase;

            public uint nDivideMode;

            public uint nRateType;

            public uint nReserved0;

            public uint nReserved1;

        }

        /// <summary>
        /// Snapshot passed by ref to USB5630_AO_GetStatus. It follows the AI status layout through
        /// nTransRate, apart from the underflow counter names and the unsigned 64-bit field, and
        /// ends with five reserved slots where the AI struct has three.
        /// </summary>
        public struct USB5630_AO_STATUS
        {

            public uint bTaskDone;

            public uint bTriggered;

            public uint nTaskState;

            public uint nAvailSampsPerChan;

            public uint nMaxAvailSampsPerChan;

            public uint nBufSampsPerChan;

            public UInt64 nSampsPerChanAcquired;

            public uint nHardUnderflowCnt;

            public uint nSoftUnderflowCnt;

            public uint nInitTaskCnt;

            public uint nReleaseTaskCnt;

            public uint nStartTaskCnt;

            public uint nStopTaskCnt;

            public uint nTransRate;

            public uint nReserved0;

            public uint nReserved1;

            public uint nReserved2;

            public uint nReserved3;

            public uint nReserved4;

        }

        /// <summary>
        /// Same 112-byte layout as USB5630_AI_VOLT_RANGE_INFO, passed by ref to
        /// USB5630_AO_GetVoltRangeInfo and the AO Scale imports. It is looked up with
        /// USB5630_AO_SAMPRANGE codes, whose numbering differs from the AI codes.
        /// </summary>
        public struct USB5630_AO_VOLT_RANGE_INFO
        {

            public uint nSampleRange;

            public uint nReserved0;

            public Double fMaxVolt;

            public Double fMinVolt;

            public Double fAmplitude;

            public Double fHalfOfAmp;

            public Double fCodeWidth;

            public Double fOffsetVolt;

            public Double fOffsetCode;

            public SByte strDesc0;

            public SByte strDesc1;

            public SByte strDesc2;

            public SByte strDesc3;

            public SByte strDesc4;

            public SByte strDesc5;

            public SByte strDesc6;

            public SByte strDesc7;

            public SByte strDesc8;

            public SByte strDesc9;

            public SByte strDesc10;

            public SByte strDesc11;

            public SByte strDesc12;

            public SByte strDesc13;

            public SByte strDesc14;

            public SByte strDesc15;

            /// <summary>
            /// Takes the USB5630_AO_POLAR codes.
            /// </summary>
            public uint nPolarity;

            public uint nCodeCount;

            public Int32 nMaxCode;

            public Int32 nMinCode;

            public uint nReserved1;

            public uint nReserved2;

            public uint nReserved3;

            public uint nReserved4;

        }

        /// <summary>
        /// Counter settings passed by ref to USB5630_CTR_InitTask along with a separate channel
        /// argument; the struct itself carries no channel. nGateMode takes the uint
        /// USB5630_CTR_GATEMODE codes.
        /// </summary>
        public struct USB5630_CTR_PARAM
        {

            public uint nGateMode;

            /// <summary>
            /// The initial count is a uint, the same width as the value USB5630_CTR_ReadCounter
            /// returns through its ref argument.
            /// </summary>
            public uint nInitValue;

            public uint nReserved0;

            public uint nReserved1;

            public uint nReserved2;

            public uint nReserved3;

        }

        public struct USB5630_PORT_CH_PARAM
        {

            public uint nFunction0;

            public uint nFunction1;

            public uint nFunction2;

            public uint nFunction3;

            public uint nFunction4;

            public uint nFunction5;

            public uint nFunction6;

            public uint nFunction7;

            /// <summary>
            /// The direction fields take USB5630_PORT_DIR codes, one uint per line.
            /// </summary>
            public uint nDIODir0;

            public uint nDIODir1;

            public uint nDIODir2;

            public uint nDIODir3;

            public uint nDIODir4;

            public uint nDIODir5;

            public uint nDIODir6;

            public uint nDIODir7;

            public uint nDIOVal0;

            public uint nDIOVal1;

            public uint nDIOVal2;

            public uint nDIOVal3;

            public uint nDIOVal4;

            public uint nDIOVal5;

            public uint nDIOVal6;

            public uint nDIOVal7;

        }

        /// <summary>
        /// The three ports' settings in order, 288 bytes, passed by ref to USB5630_Port_Config and
        /// the Port Load/Save/ResetParam imports. Port n maps to CHParamn, and the count matches
        /// USB5630_DIO_MAX_PORTS.
        /// </summary>
        public struct USB5630_PORT_PARAM
        {

            public USB5630_PORT_CH_PARAM CHParam0;

            public USB5630_PORT_CH_PARAM CHParam1;

            public USB5630_PORT_CH_PARAM CHParam2;

        }
        #endregion



        //--------------------------------------------------------------------------
        //
        //  Device
        //
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern IntPtr USB5630_DEV_Create(uint nDeviceIdx, Boolean bUsePhysIdx);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern uint USB5630_DEV_GetCount();
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_DEV_GetCurrentIdx(IntPtr hDevice, ref uint pLgcIdx, ref uint pPhysIdx);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_DEV_GetSpeed(IntPtr hDevice, ref uint pSpeed);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_DEV_Release(IntPtr hDevice);

        //--------------------------------------------------------------------------
        //
        //  Ports
        //
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_Port_Config(IntPtr hDevice, ref USB5630_PORT_PARAM pPortParam);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_Port_LoadParam(IntPtr hDevice, ref USB5630_PORT_PARAM pPortParam);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_Port_SaveParam(IntPtr hDevice, ref USB5630_PORT_PARAM pPortParam);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_Port_ResetParam(IntPtr hDevice, ref USB5630_PORT_PARAM pPortParam);

        //--------------------------------------------------------------------------
        //
        //  AI Base Functions
        //
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AI_InitTask(IntPtr hDevice, ref USB5630_AI_PARAM pAIParam, IntPtr pSampEvent);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AI_StartTask(IntPtr hDevice);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AI_SendSoftTrig(IntPtr hDevice);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AI_GetStatus(IntPtr hDevice, ref USB5630_AI_STATUS pAIStatus);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AI_WaitUntilTaskDone(IntPtr hDevice, Double fTimeout);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AI_ReadAnalog(IntPtr hDevice, Double[] fAnlgArray, uint nReadSampsPerChan, ref uint pSampsPerChanRead, ref uint pAvailSampsPerChan, Double fTimeout);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AI_ReadBinary(IntPtr hDevice, ushort[] nBinArray, uint nReadSampsPerChan, ref uint pSampsPerChanRead, ref uint pAvailSampsPerChan, Double fTimeout);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AI_StopTask(IntPtr hDevice);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AI_ReleaseTask(IntPtr hDevice);

        //--------------------------------------------------------------------------
        //
        //  AI Utility Functions
        //
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AI_GetMainInfo(IntPtr hDevice, ref USB5630_AI_MAIN_INFO pMainInfo);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AI_GetVoltRangeInfo(IntPtr hDevice, uint nChannel, uint nSampleRange, ref USB5630_AI_VOLT_RANGE_INFO pRangeInfo);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AI_GetVoltGainInfo(IntPtr hDevice, uint nChannel, uint nSampleGain, ref USB5630_AI_VOLT_GAIN_INFO pGainInfo);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AI_GetRateInfo(IntPtr hDevice, ref USB5630_AI_SAMP_RATE_INFO pRateInfo);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AI_ScaleBinToVolt(ref USB5630_AI_VOLT_RANGE_INFO pRangeInfo, Double[] fVoltArray, ref ushort nBinArray, uint nScaleSamps, ref uint pSampsScaled);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AI_ScaleVoltToBin(ref USB5630_AI_VOLT_RANGE_INFO pRangeInfo, ushort[] nBinArray, Double[] fVoltArray, uint nScaleSamps, ref uint pSampsScaled);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AI_VerifyParam(IntPtr hDevice, ref USB5630_AI_PARAM pAIParam);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AI_LoadParam(IntPtr hDevice, ref USB5630_AI_PARAM pAIParam);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AI_SaveParam(IntPtr hDevice, ref USB5630_AI_PARAM pAIParam);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AI_ResetParam(IntPtr hDevice, ref USB5630_AI_PARAM pAIParam);

        //--------------------------------------------------------------------------
        //
        //  AO Base Functions
        //
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AO_InitTask(IntPtr hDevice, ref USB5630_AO_PARAM pAOParam, IntPtr pSampEvent);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AO_StartTask(IntPtr hDevice);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AO_SendSoftTrig(IntPtr hDevice);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AO_GetStatus(IntPtr hDevice, ref USB5630_AO_STATUS pAOStatus);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AO_WaitUntilTaskDone(IntPtr hDevice, Double fTimeout);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AO_WriteAnalog(IntPtr hDevice, Double[] fAnlgArray, uint nWriteSampsPerChan, ref uint pSampsPerChanWritten, ref uint pAvailSampsPerChan, Double fTimeout);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AO_WriteBinary(IntPtr hDevice, ushort[] nBinArray, uint nWriteSampsPerChan, ref uint pSampsPerChanWritten, ref uint pAvailSampsPerChan, Double fTimeout);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AO_ReadbackAnalog(IntPtr hDevice, Double[] fAnlgArray);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AO_ReadbackBinary(IntPtr hDevice, ushort[] nBinArray);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AO_StopTask(IntPtr hDevice);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AO_ReleaseTask(IntPtr hDevice);

        //--------------------------------------------------------------------------
        //
        //  AO Utility Functions
        //
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AO_GetMainInfo(IntPtr hDevice, ref USB5630_AO_MAIN_INFO pMainInfo);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AO_GetVoltRangeInfo(IntPtr hDevice, uint nChannel, uint nSampleRange, ref USB5630_AO_VOLT_RANGE_INFO pRangeInfo);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AO_GetRateInfo(IntPtr hDevice, ref USB5630_AO_SAMP_RATE_INFO pRateInfo);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AO_ScaleBinToVolt(ref USB5630_AO_VOLT_RANGE_INFO pRangeInfo, Double[] fVoltArray, short[] nBinArray, uint nScaleSamps, ref uint pSampsScaled);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AO_ScaleVoltToBin(ref USB5630_AO_VOLT_RANGE_INFO pRangeInfo, ushort[] nBinArray, Double[] fVoltArray, uint nScaleSamps, ref uint pSampsScaled);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AO_VerifyParam(IntPtr hDevice, ref USB5630_AO_PARAM pAOParam);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AO_LoadParam(IntPtr hDevice, ref USB5630_AO_PARAM pAOParam);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AO_SaveParam(IntPtr hDevice, ref USB5630_AO_PARAM pAOParam);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_AO_ResetParam(IntPtr hDevice, ref USB5630_AO_PARAM pAOParam);

        //--------------------------------------------------------------------------
        //
        //  CTR Functions
        //
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_CTR_InitTask(IntPtr hDevice, uint nChannel, ref USB5630_CTR_PARAM pCTRParam);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_CTR_StartTask(IntPtr hDevice, uint nChannel);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_CTR_ReadCounter(IntPtr hDevice, uint nChannel, ref uint pCountVal);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_CTR_StopTask(IntPtr hDevice, uint nChannel);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_CTR_ReleaseTask(IntPtr hDevice, uint nChannel);

        //--------------------------------------------------------------------------
        //
        //  DIO Functions
        //
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_DIO_ReadPort(IntPtr hDevice, uint nPort, ref uint pPortData);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_DIO_WritePort(IntPtr hDevice, uint nPort, uint nPortData);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_DIO_ReadLines(IntPtr hDevice, uint nPort, uint[] bLineDataArray);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_DIO_WriteLines(IntPtr hDevice, uint nPort, uint[] bLineDataArray);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_DIO_ReadLine(IntPtr hDevice, uint nPort, uint nLine, ref uint pLineData);
        //--------------------------------------------------------------------------
        [DllImport("USB5630.DLL")]
        public static extern Boolean USB5630_DIO_WriteLine(IntPtr hDevice, uint nPort, uint nLine, uint bLineData);
        //--------------------------------------------------------------------------
    }

}
