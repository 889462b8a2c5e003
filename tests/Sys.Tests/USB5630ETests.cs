/*
 * Tests the network card bindings against the simulated card reached at 127.0.0.1. xUnit builds a
 * new instance for each test, so every test opens a handle in the field initializer and closes it
 * in Dispose. Input tests build their task settings through AIParam, which starts from the card's
 * reset defaults. Most tests follow the same order of calls: reset or fill a parameter struct,
 * init the task, start it, read or write, then release it.
 */
using System;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading;
using Xunit;
using static Sys.USB5630E;

namespace Sys.Tests
{
    public class USB5630ETests : IDisposable
    {
        readonly IntPtr hDevice = USB5630E_DEV_CreateA("127.0.0.1", 1000, 1000);
        /// <summary>
        /// Shared outputs of the read and write calls. nDone receives how many samples per channel
        /// were moved and nAvail how many are still waiting, as the asserts on them show.
        /// </summary>
        uint nDone, nAvail;

        public void Dispose() => USB5630E_DEV_Release(hDevice);

        /// <summary>
        /// The reset comes first so every field the test does not set holds a value the card
        /// accepts. The task is then narrowed to one channel at 10000 samples per second, with the
        /// given mode and signal source.
        /// </summary>
        USB5630E_AI_PARAM AIParam(uint nSampleMode, uint nSampleSignal)
        {
            var param = new USB5630E_AI_PARAM();
            Assert.True(USB5630E_AI_ResetParam(hDevice, ref param));
            param.nSampleMode = nSampleMode;
            param.nSampleSignal = nSampleSignal;
            param.nSampChanCount = 1;
            param.fSampleRate = 10000;
            return param;
        }

        /// <summary>
        /// Views the struct's own storage as a byte span, so ASCII text can be copied straight into
        /// its fields. Because info is passed by ref, the copies land in the caller's struct.
        /// </summary>
        static Span<byte> Text(ref DEVICE_NET_INFO_W info) => MemoryMarshal.AsBytes(MemoryMarshal.CreateSpan(ref info, 1));

        [Fact]
        public void DeviceOpensAtAnAddressOnly()
        {
            Assert.NotEqual(IntPtr.Zero, hDevice);
            // Creating again at an address that is already open gives back the same handle, not a
            // second one.
            Assert.Equal(hDevice, USB5630E_DEV_CreateW("127.0.0.1", 1000, 1000));
            // 256 is not a valid address octet, so no card is opened and the result is zero.
            Assert.Equal(IntPtr.Zero, USB5630E_DEV_CreateA("127.0.0.256", 1000, 1000));
            Assert.True(USB5630E_DEV_Release(hDevice));
            var info = new DEVICE_NET_INFO_W();
            // Once the handle is released, calls through it return false.
            Assert.False(USB5630E_GetNetCfgW(hDevice, ref info));
        }

        [Fact]
        public void NetworkSettingsReadBackWhatWasSet()
        {
            var infoA = new DEVICE_NET_INFO_A();
            Assert.True(USB5630E_GetNetCfgA(hDevice, ref infoA));
            Assert.Equal((sbyte)'1', infoA.strIP0);
            Assert.Equal(17, infoA.strMAC.Length);

            var info = new DEVICE_NET_INFO_W();
            // The four texts are written at byte offsets 0, 16, 32 and 48 of the struct.
            Encoding.ASCII.GetBytes("127.0.0.2").CopyTo(Text(ref info));
            Encoding.ASCII.GetBytes("255.0.0.0").CopyTo(Text(ref info)[16..]);
            Encoding.ASCII.GetBytes("127.0.0.9").CopyTo(Text(ref info)[32..]);
            Encoding.ASCII.GetBytes("02:00:00:00:00:07").CopyTo(Text(ref info)[48..]);
            Assert.True(USB5630E_SetNetCfgW(hDevice, ref info));
            var read = new DEVICE_NET_INFO_W();
            Assert.True(USB5630E_GetNetCfgW(hDevice, ref read));
            // The whole struct is compared, so every byte written through SetNetCfgW must come
            // back unchanged.
            Assert.Equal(info, read);
            // The settings written through the W struct also read back through the A struct, so
            // both forms hold the same card settings.
            Assert.True(USB5630E_GetNetCfgA(hDevice, ref infoA));
            Assert.Equal("02:00:00:00:00:07", infoA.strMAC);
            // Writes the settings back through the A struct, so the A setter is exercised as well.
            Assert.True(USB5630E_SetNetCfgA(hDevice, ref infoA));
        }

        [Fact]
        public void DioWritesOnlyOutputLines()
        {
            var port = new USB5630E_PORT_PARAM();
            Assert.True(USB5630E_Port_ResetParam(hDevice, ref port));
            port.CHParam0.nDIODir7 = USB5630E_PORT_DIR_DO;
            Assert.True(USB5630E_Port_Config(hDevice, ref port));
            uint nPort = 0, nLine = 0;
            // All eight lines are driven high, but the port reads 0x80. That is bit 7 alone, so
            // writes to the input lines are dropped.
            Assert.True(USB5630E_DIO_WriteLines(hDevice, 0, new uint[] { 1, 1, 1, 1, 1, 1, 1, 1 }));
            Assert.True(USB5630E_DIO_ReadPort(hDevice, 0, ref nPort));
            Assert.Equal(0x80u, nPort);
            Assert.True(USB5630E_DIO_WritePort(hDevice, 0, 0));
            Assert.True(USB5630E_DIO_WriteLine(hDevice, 0, 6, 1));
            var lines = new uint[USB5630E_DIO_PORT0_MAX_LINES];
            Assert.True(USB5630E_DIO_ReadLines(hDevice, 0, lines));
            Assert.Equal(new uint[8], lines);
            Assert.True(USB5630E_DIO_ReadLine(hDevice, 0, 7, ref nLine));
            Assert.Equal(0u, nLine);

            // A port index equal to the port count, or a line index equal to a port's line count,
            // is one past the end and is refused.
            Assert.False(USB5630E_DIO_WritePort(hDevice, USB5630E_DIO_MAX_PORTS, 0));
            Assert.False(USB5630E_DIO_ReadLine(hDevice, 2, USB5630E_DIO_PORT2_MAX_LINES, ref nLine));
        }

        [Fact]
        public void SavedParametersLoadBack()
        {
            var port = new USB5630E_PORT_PARAM();
            // A non-default value marks the saved copy, so a load that returned defaults would
            // fail the comparison.
            port.CHParam0.nDIOVal2 = 1;
            var loadedPort = new USB5630E_PORT_PARAM();
            Assert.True(USB5630E_Port_SaveParam(hDevice, ref port));
            Assert.True(USB5630E_Port_LoadParam(hDevice, ref loadedPort));
            Assert.Equal(port, loadedPort);

            var ai = AIParam(USB5630E_AI_SAMPMODE_ONE_DEMAND, USB5630E_AI_SAMPSIGNAL_AO3);
            // A reserved field set to 7 also comes back. Save and load therefore carry the whole
            // struct, not only the fields the card uses.
            ai.nReserved7 = 7;
            var loadedAI = new USB5630E_AI_PARAM();
            Assert.True(USB5630E_AI_SaveParam(hDevice, ref ai));
            Assert.True(USB5630E_AI_LoadParam(hDevice, ref loadedAI));
            Assert.Equal(ai, loadedAI);

            // Built without a reset call, so the save accepts the struct as given.
            var ao = new USB5630E_AO_PARAM { fTriggerLevel = 1.5, nReserved5 = 5 };
            var loadedAO = new USB5630E_AO_PARAM();
            Assert.True(USB5630E_AO_SaveParam(hDevice, ref ao));
            Assert.True(USB5630E_AO_LoadParam(hDevice, ref loadedAO));
            Assert.Equal(ao, loadedAO);
        }

        [Fact]
        public void CounterCountsFromItsInitialValueWhileStarted()
        {
            var ctr = new USB5630E_CTR_PARAM { nInitValue = 5 };
            uint nCount = 0, nLater = 0;
            Assert.True(USB5630E_CTR_InitTask(hDevice, 1, ref ctr));
            // The counter is started from its initial value of 5 and runs for 20 ms.
            Assert.True(USB5630E_CTR_StartTask(hDevice, 1));
            Thread.Sleep(20);
            // Stopping freezes the count: a read 5 ms later must give the same value, and that
            // value must be above the initial 5.
            Assert.True(USB5630E_CTR_StopTask(hDevice, 1));
            Assert.True(USB5630E_CTR_ReadCounter(hDevice, 1, ref nCount));
            Thread.Sleep(5);
            Assert.True(USB5630E_CTR_ReadCounter(hDevice, 1, ref nLater));
            Assert.True(nCount > 5);
            Assert.Equal(nCount, nLater);
            Assert.True(USB5630E_CTR_ReleaseTask(hDevice, 1));
            Assert.False(USB5630E_CTR_ReadCounter(hDevice, 2, ref nCount));
        }

        [Fact]
        public void FiniteInputWaitsForItsTriggerAndStopsAfterItsSamples()
        {
            var ai = AIParam(USB5630E_AI_SAMPMODE_FINITE, USB5630E_AI_SAMPSIGNAL_0V);
            // 20 samples per channel with the analog trigger enabled. Nothing is taken until a
            // trigger arrives.
            ai.nSampsPerChan = 20;
            ai.bATriggerEn = 1;
            Assert.True(USB5630E_AI_InitTask(hDevice, ref ai, IntPtr.Zero));
            Assert.True(USB5630E_AI_StartTask(hDevice));
            var status = new USB5630E_AI_STATUS();
            Thread.Sleep(20);
            Assert.True(USB5630E_AI_GetStatus(hDevice, ref status));
            // After 20 ms without a trigger the task is neither triggered nor has it acquired any
            // samples.
            Assert.Equal((0u, 0L), (status.bTriggered, status.nSampsPerChanAcquired));
            // The soft trigger stands in for the analog trigger and starts the 20 samples.
            Assert.True(USB5630E_AI_SendSoftTrig(hDevice));
            Assert.True(USB5630E_AI_WaitUntilTaskDone(hDevice, 1.0));
            var volts = new double[30];
            // 30 samples are asked for but only 20 exist. The read returns false, with nDone 20
            // and nAvail 0.
            Assert.False(USB5630E_AI_ReadAnalog(hDevice, volts, 30, ref nDone, ref nAvail, 0.01));
            Assert.Equal((20u, 0u), (nDone, nAvail));
            Assert.True(USB5630E_AI_GetStatus(hDevice, ref status));
            // When the task is done, the status reports completion, the trigger, and exactly 20
            // samples per channel.
            Assert.Equal((1u, 1u, 20L), (status.bTaskDone, status.bTriggered, status.nSampsPerChanAcquired));
            Assert.True(USB5630E_AI_ReleaseTask(hDevice));
        }

        [Fact]
        public void OnDemandInputIsGainedAndClampedToItsRange()
        {
            var ai = AIParam(USB5630E_AI_SAMPMODE_ONE_DEMAND, USB5630E_AI_SAMPSIGNAL_2D5V);
            // The 2.5 V source times gain 4 is 10 V, twice the top of the ±5 V range. Both samples
            // therefore clamp to 32767, the highest signed 16-bit code.
            ai.nSampleRange = USB5630E_AI_SAMPRANGE_N5_P5V;
            ai.CHParam0.nSampleGain = USB5630E_AI_SAMPGAIN_4MULT;
            Assert.True(USB5630E_AI_InitTask(hDevice, ref ai, IntPtr.Zero));
            Assert.True(USB5630E_AI_StartTask(hDevice));
            var codes = new ushort[2];
            Assert.True(USB5630E_AI_ReadBinary(hDevice, codes, 2, ref nDone, ref nAvail, 0));
            Assert.Equal(new ushort[] { 32767, 32767 }, codes);
            Assert.True(USB5630E_AI_StopTask(hDevice));
            Assert.True(USB5630E_AI_ReleaseTask(hDevice));
        }

        [Fact]
        public void InputUtilitiesScaleThroughRangeAndGain()
        {
            var range = new USB5630E_AI_VOLT_RANGE_INFO();
            var gain = new USB5630E_AI_VOLT_GAIN_INFO();
            Assert.True(USB5630E_AI_GetVoltRangeInfo(hDevice, 0, USB5630E_AI_SAMPRANGE_N10_P10V, ref range));
            Assert.True(USB5630E_AI_GetVoltGainInfo(hDevice, 0, USB5630E_AI_SAMPGAIN_2MULT, ref gain));
            // The gain info goes in as an unmanaged pointer, so it is copied to native memory
            // first. Passing IntPtr.Zero instead scales without any gain.
            IntPtr pGain = Marshal.AllocHGlobal(Marshal.SizeOf(gain));
            Marshal.StructureToPtr(gain, pGain, false);
            var codes = new ushort[1];
            var volts = new double[1];
            // Trace: 2.5 V times gain 2 is 5 V; 5 V is half of the 10 V range top; half of 32768
            // is 16384. The code is signed-style, with 0 V at code 0.
            Assert.True(USB5630E_AI_ScaleVoltToBin(ref range, pGain, codes, new[] { 2.5 }, 1, ref nDone));
            Assert.Equal(16384, codes[0]);
            // Without the gain the same code reads back as 5.0 V. With the gain the 5 V is divided
            // by 2, giving 2.5 V.
            Assert.True(USB5630E_AI_ScaleBinToVolt(ref range, IntPtr.Zero, volts, ref codes[0], 1, ref nDone));
            Assert.Equal(5.0, volts[0]);
            Assert.True(USB5630E_AI_ScaleBinToVolt(ref range, pGain, volts, ref codes[0], 1, ref nDone));
            Assert.Equal(2.5, volts[0]);
            Marshal.FreeHGlobal(pGain);
            // Gain index 4 is past the gains this input offers, so the call returns false.
            Assert.False(USB5630E_AI_GetVoltGainInfo(hDevice, 0, 4, ref gain));

            var main = new USB5630E_AI_MAIN_INFO();
            var rate = new USB5630E_AI_SAMP_RATE_INFO();
            Assert.True(USB5630E_AI_GetMainInfo(hDevice, ref main));
            Assert.True(USB5630E_AI_GetRateInfo(hDevice, ref rate));
            var ai = AIParam(USB5630E_AI_SAMPMODE_FINITE, USB5630E_AI_SAMPSIGNAL_AI);
            // Half the minimum rate and a channel index equal to the channel count are both out of
            // range.
            ai.fSampleRate = rate.fMinRate / 2;
            ai.CHParam0.nChannel = main.nChannelCount;
            // The first check returns false and, through ref, rewrites the bad fields in place.
            // The second check passes on the struct as rewritten.
            Assert.False(USB5630E_AI_VerifyParam(hDevice, ref ai));
            Assert.True(USB5630E_AI_VerifyParam(hDevice, ref ai));
        }

        [Fact]
        public void OutputReadsBackAndFeedsInput()
        {
            var ao = new USB5630E_AO_PARAM();
            Assert.True(USB5630E_AO_ResetParam(hDevice, ref ao));
            Assert.True(USB5630E_AO_InitTask(hDevice, ref ao, IntPtr.Zero));
            // One sample per channel for all four channels; only channel 3 carries -3.25 V.
            Assert.True(USB5630E_AO_WriteAnalog(hDevice, new[] { 0.0, 0.0, 0.0, -3.25 }, 1, ref nDone, ref nAvail, 0));
            var outputs = new double[USB5630E_AO_MAX_CHANNELS];
            Assert.True(USB5630E_AO_ReadbackAnalog(hDevice, outputs));
            // Read back to three decimals, since the output passes through a 16-bit code.
            Assert.Equal(-3.25, outputs[3], 3);

            var ai = AIParam(USB5630E_AI_SAMPMODE_ONE_DEMAND, USB5630E_AI_SAMPSIGNAL_AO3);
            Assert.True(USB5630E_AI_InitTask(hDevice, ref ai, IntPtr.Zero));
            Assert.True(USB5630E_AI_StartTask(hDevice));
            var volts = new double[1];
            Assert.True(USB5630E_AI_ReadAnalog(hDevice, volts, 1, ref nDone, ref nAvail, 0));
            // An input sourced from output 3 reads exactly the voltage the readback reported.
            Assert.Equal(outputs[3], volts[0]);
            Assert.True(USB5630E_AI_ReleaseTask(hDevice));
            Assert.True(USB5630E_AO_ReleaseTask(hDevice));
        }

        [Fact]
        public void ContinuousOutputRegeneratesItsBuffer()
        {
            var ao = new USB5630E_AO_PARAM();
            Assert.True(USB5630E_AO_ResetParam(hDevice, ref ao));
            // Continuous output at 1000 Hz on channel 2 only, since channels 0, 1 and 3 are
            // disabled. It waits for the digital trigger.
            ao.nSampleMode = USB5630E_AO_SAMPMODE_CONTINUOUS;
            ao.fSampleRate = 1000;
            ao.CHParam0.bChannelEn = ao.CHParam1.bChannelEn = ao.CHParam3.bChannelEn = 0;
            ao.bDTriggerEn = 1;
            Assert.True(USB5630E_AO_InitTask(hDevice, ref ao, IntPtr.Zero));
            // A two-sample buffer of codes 1 and 2. In continuous mode it is replayed over and
            // over.
            Assert.True(USB5630E_AO_WriteBinary(hDevice, new ushort[] { 1, 2 }, 2, ref nDone, ref nAvail, 0));
            Assert.True(USB5630E_AO_StartTask(hDevice));
            Assert.True(USB5630E_AO_SendSoftTrig(hDevice));
            Thread.Sleep(20);
            // A continuous task never finishes on its own, so the wait times out and returns
            // false.
            Assert.False(USB5630E_AO_WaitUntilTaskDone(hDevice, 0.01));
            Assert.True(USB5630E_AO_StopTask(hDevice));
            var status = new USB5630E_AO_STATUS();
            var codes = new ushort[USB5630E_AO_MAX_CHANNELS];
            Assert.True(USB5630E_AO_GetStatus(hDevice, ref status));
            Assert.True(USB5630E_AO_ReadbackBinary(hDevice, codes));
            // More than 2 samples means the buffer was replayed at least once.
            Assert.True(status.nSampsPerChanAcquired > 2);
            // The last code depends on how many samples went out. An odd count ends on code 1 and
            // an even count on code 2, for example 21 gives 2 - 1 = 1.
            Assert.Equal((ushort)(2 - status.nSampsPerChanAcquired % 2), codes[2]);
            Assert.True(USB5630E_AO_ReleaseTask(hDevice));
        }

        [Fact]
        public void OutputUtilitiesScaleUnipolarCodes()
        {
            var range = new USB5630E_AO_VOLT_RANGE_INFO();
            Assert.True(USB5630E_AO_GetVoltRangeInfo(hDevice, 3, USB5630E_AO_SAMPRANGE_0_P10D8V, ref range));
            // The unipolar 0 to 10.8 V range uses the full unsigned span of 0 to 65535.
            Assert.Equal((0, 65535), (range.nMinCode, range.nMaxCode));
            var codes = new ushort[2];
            var volts = new double[2];
            // Trace: 5.4 V is half of 10.8 V, and half of 65536 is 32768. -1.0 V is below the
            // range and clamps to 0.
            Assert.True(USB5630E_AO_ScaleVoltToBin(ref range, codes, new[] { 5.4, -1.0 }, 2, ref nDone));
            Assert.Equal(new ushort[] { 32768, 0 }, codes);
            // The short -1 has the bit pattern of 65535, so on this unipolar range it means the
            // top code: 10.8 × 65535 / 65536 V.
            Assert.True(USB5630E_AO_ScaleBinToVolt(ref range, volts, new short[] { -1, 0 }, 2, ref nDone));
            Assert.Equal(10.8 * 65535 / 65536, volts[0], 9);

            var main = new USB5630E_AO_MAIN_INFO();
            var rate = new USB5630E_AO_SAMP_RATE_INFO();
            Assert.True(USB5630E_AO_GetMainInfo(hDevice, ref main));
            Assert.True(USB5630E_AO_GetRateInfo(hDevice, ref rate));
            var ao = new USB5630E_AO_PARAM();
            Assert.True(USB5630E_AO_ResetParam(hDevice, ref ao));
            // A rate one above the maximum and a range index equal to the range count are both
            // rejected, then rewritten so the second check passes.
            ao.fSampleRate = rate.fMaxRate + 1;
            ao.CHParam0.nSampleRange = main.nSampRangeCount;
            Assert.False(USB5630E_AO_VerifyParam(hDevice, ref ao));
            Assert.True(USB5630E_AO_VerifyParam(hDevice, ref ao));
        }
    }
}
