/*
 * Tests the USB5630 card bindings on the simulated card at logical index 0. xUnit builds a new
 * instance for each test, so each test opens a handle in the field initializer and releases it in
 * Dispose. Input tests get their settings from AIParam, which resets the struct and then sets one
 * channel at 10000 samples per second. Tests release every task they start, so the shared card is
 * free for the next test.
 */
using System;
using System.Threading;
using Xunit;
using static Sys.USB5630;

namespace Sys.Tests
{
    public class USB5630Tests : IDisposable
    {
        /// <summary>
        /// Logical index 0 with false as the second argument. The RSV tests show that true looks up
        /// by physical index instead.
        /// </summary>
        readonly IntPtr hDevice = USB5630_DEV_Create(0, false);
        uint nDone, nAvail;

        public void Dispose() => USB5630_DEV_Release(hDevice);

        USB5630_AI_PARAM AIParam(uint nSampleMode, uint nSampleSignal)
        {
            var param = new USB5630_AI_PARAM();
            Assert.True(USB5630_AI_ResetParam(hDevice, ref param));
            param.nSampleMode = nSampleMode;
            param.nSampleSignal = nSampleSignal;
            param.nSampChanCount = 1;
            param.fSampleRate = 10000;
            return param;
        }

        [Fact]
        public void DeviceOpensByLogicalIndexOnly()
        {
            // Starting at 9 proves the call really wrote 0.
            uint nLgcIdx = 9, nPhysIdx = 9, nSpeed = 0;
            Assert.True(USB5630_DEV_GetCurrentIdx(hDevice, ref nLgcIdx, ref nPhysIdx));
            Assert.Equal(0u, nLgcIdx);
            Assert.True(USB5630_DEV_GetSpeed(hDevice, ref nSpeed));
            // An index equal to the card count is one past the last card, so nothing opens.
            Assert.Equal(IntPtr.Zero, USB5630_DEV_Create(USB5630_DEV_GetCount(), false));

            IntPtr hLast = USB5630_DEV_Create(USB5630_DEV_GetCount() - 1, false);
            Assert.True(USB5630_DEV_Release(hLast));
            // A released handle is refused by later calls.
            Assert.False(USB5630_DEV_GetSpeed(hLast, ref nSpeed));
        }

        [Fact]
        public void DioWritesOnlyOutputLines()
        {
            var port = new USB5630_PORT_PARAM();
            Assert.True(USB5630_Port_ResetParam(hDevice, ref port));
            port.CHParam1.nDIODir0 = port.CHParam1.nDIODir1 = USB5630_PORT_DIR_DO;
            port.CHParam1.nDIOVal1 = 1;
            Assert.True(USB5630_Port_Config(hDevice, ref port));
            uint nLine = 0, nPort = 0;
            Assert.True(USB5630_DIO_ReadLine(hDevice, 1, 1, ref nLine));
            Assert.Equal(1u, nLine);

            // 0xFF drives every line, but only the two output lines change, so the port reads
            // 0x03.
            Assert.True(USB5630_DIO_WritePort(hDevice, 1, 0xFF));
            Assert.True(USB5630_DIO_ReadPort(hDevice, 1, ref nPort));
            Assert.Equal(0x03u, nPort);
            Assert.True(USB5630_DIO_WriteLines(hDevice, 1, new uint[] { 0, 1, 0, 0, 0, 0, 0, 0 }));
            var lines = new uint[USB5630_DIO_PORT1_MAX_LINES];
            Assert.True(USB5630_DIO_ReadLines(hDevice, 1, lines));
            Assert.Equal(new uint[] { 0, 1, 0, 0, 0, 0, 0, 0 }, lines);

            // A port index equal to the port count, and a line index equal to port 0's line count,
            // are one past the end.
            Assert.False(USB5630_DIO_ReadPort(hDevice, USB5630_DIO_MAX_PORTS, ref nPort));
            Assert.False(USB5630_DIO_WriteLine(hDevice, 0, USB5630_DIO_PORT0_MAX_LINES, 1));
        }

        [Fact]
        public void SavedParametersLoadBack()
        {
            var port = new USB5630_PORT_PARAM();
            port.CHParam2.nFunction3 = USB5630_PORT_FUN_CTR;
            var loadedPort = new USB5630_PORT_PARAM();
            Assert.True(USB5630_Port_SaveParam(hDevice, ref port));
            Assert.True(USB5630_Port_LoadParam(hDevice, ref loadedPort));
            Assert.Equal(port, loadedPort);

            var ai = AIParam(USB5630_AI_SAMPMODE_FINITE, USB5630_AI_SAMPSIGNAL_5V);
            var loadedAI = new USB5630_AI_PARAM();
            Assert.True(USB5630_AI_SaveParam(hDevice, ref ai));
            Assert.True(USB5630_AI_LoadParam(hDevice, ref loadedAI));
            Assert.Equal(ai, loadedAI);

            // Built without a reset, so only nSampsPerChan differs from zero.
            var ao = new USB5630_AO_PARAM { nSampsPerChan = 7 };
            var loadedAO = new USB5630_AO_PARAM();
            Assert.True(USB5630_AO_SaveParam(hDevice, ref ao));
            Assert.True(USB5630_AO_LoadParam(hDevice, ref loadedAO));
            Assert.Equal(ao, loadedAO);
        }

        [Fact]
        public void CounterCountsFromItsInitialValueWhileStarted()
        {
            var ctr = new USB5630_CTR_PARAM { nInitValue = 1000 };
            uint nCount = 0, nLater = 0;
            Assert.True(USB5630_CTR_InitTask(hDevice, 0, ref ctr));
            // Init loads the initial value without counting: before start the counter reads
            // exactly 1000.
            Assert.True(USB5630_CTR_ReadCounter(hDevice, 0, ref nCount));
            Assert.Equal(1000u, nCount);
            Assert.True(USB5630_CTR_StartTask(hDevice, 0));
            Thread.Sleep(20);
            // Stopping freezes the count: it must be above 1000 and unchanged 5 ms later.
            Assert.True(USB5630_CTR_StopTask(hDevice, 0));
            Assert.True(USB5630_CTR_ReadCounter(hDevice, 0, ref nCount));
            Thread.Sleep(5);
            Assert.True(USB5630_CTR_ReadCounter(hDevice, 0, ref nLater));
            Assert.True(nCount > 1000);
            Assert.Equal(nCount, nLater);
            Assert.True(USB5630_CTR_ReleaseTask(hDevice, 0));
            // Counter index 99 is out of range, so init fails.
            Assert.False(USB5630_CTR_InitTask(hDevice, 99, ref ctr));
        }

        [Fact]
        public void FiniteInputWaitsForItsTriggerAndStopsAfterItsSamples()
        {
            var ai = AIParam(USB5630_AI_SAMPMODE_FINITE, USB5630_AI_SAMPSIGNAL_2D5V);
            ai.nSampsPerChan = 50;
            ai.bDTriggerEn = 1;
            Assert.True(USB5630_AI_InitTask(hDevice, ref ai, IntPtr.Zero));
            Assert.True(USB5630_AI_StartTask(hDevice));
            // With the digital trigger enabled and no trigger sent, the task cannot finish and the
            // wait times out.
            Assert.False(USB5630_AI_WaitUntilTaskDone(hDevice, 0.05));
            Assert.True(USB5630_AI_SendSoftTrig(hDevice));
            Assert.True(USB5630_AI_WaitUntilTaskDone(hDevice, 1.0));

            var status = new USB5630_AI_STATUS();
            Assert.True(USB5630_AI_GetStatus(hDevice, ref status));
            // Done, with all 50 samples acquired and all 50 still waiting to be read.
            Assert.Equal((1u, 50L, 50u), (status.bTaskDone, status.nSampsPerChanAcquired, status.nAvailSampsPerChan));
            var codes = new ushort[51];
            Assert.True(USB5630_AI_ReadBinary(hDevice, codes, 50, ref nDone, ref nAvail, 0.1));
            // 8192 is 2.5/10 of 32768, the code for 2.5 V on a scale that reaches 10 V.
            Assert.Equal(8192, codes[49]);
            // The 50 samples were all read, so a read for one more fails with nDone and nAvail
            // both 0.
            Assert.False(USB5630_AI_ReadBinary(hDevice, codes, 1, ref nDone, ref nAvail, 0.01));
            Assert.Equal((0u, 0u), (nDone, nAvail));
            Assert.True(USB5630_AI_StopTask(hDevice));
            Assert.True(USB5630_AI_ReleaseTask(hDevice));
        }

        [Fact]
        public void OnDemandInputIsGainedAndClampedToItsRange()
        {
            var ai = AIParam(USB5630_AI_SAMPMODE_ONE_DEMAND, USB5630_AI_SAMPSIGNAL_5V);
            // 5 V times gain 8 is 40 V, so the code clamps at 32767. Scaled back this gives 10 ×
            // 32767 / 32768 V, and dividing by gain 8 gives about 1.25 V.
            ai.CHParam0.nSampleGain = USB5630_AI_SAMPGAIN_8MULT;
            Assert.True(USB5630_AI_InitTask(hDevice, ref ai, IntPtr.Zero));
            Assert.True(USB5630_AI_StartTask(hDevice));
            var volts = new double[3];
            Assert.True(USB5630_AI_ReadAnalog(hDevice, volts, 3, ref nDone, ref nAvail, 0));
            Assert.Equal(3u, nDone);
            Assert.Equal(10.0 * 32767 / 32768 / 8, volts[2], 9);
            Assert.True(USB5630_AI_ReleaseTask(hDevice));
        }

        [Fact]
        public void InputUtilitiesScaleThroughTheRangeInfo()
        {
            var range = new USB5630_AI_VOLT_RANGE_INFO();
            // The 0 to 5 V range is unipolar, with its minimum at 0 V.
            Assert.True(USB5630_AI_GetVoltRangeInfo(hDevice, 0, USB5630_AI_SAMPRANGE_0_P5V, ref range));
            Assert.Equal((5.0, 0.0, USB5630_AI_POLAR_UNIPOLAR), (range.fMaxVolt, range.fMinVolt, (int)range.nPolarity));
            var codes = new ushort[2];
            var volts = new double[2];
            // Trace: 1.25 V is a quarter of 5 V, and a quarter of 65536 is 16384. 7.0 V is above
            // the range and clamps to 65535.
            Assert.True(USB5630_AI_ScaleVoltToBin(ref range, codes, new[] { 1.25, 7.0 }, 2, ref nDone));
            Assert.Equal(new ushort[] { 16384, 65535 }, codes);
            Assert.True(USB5630_AI_ScaleBinToVolt(ref range, volts, ref codes[0], 2, ref nDone));
            Assert.Equal(1.25, volts[0], 9);
            // Range index 5 is not one this input offers, so the call returns false.
            Assert.False(USB5630_AI_GetVoltRangeInfo(hDevice, 0, 5, ref range));

            var gain = new USB5630_AI_VOLT_GAIN_INFO();
            Assert.True(USB5630_AI_GetVoltGainInfo(hDevice, 0, USB5630_AI_SAMPGAIN_4MULT, ref gain));
            Assert.Equal(4.0, gain.fAmpFactor);
            var main = new USB5630_AI_MAIN_INFO();
            Assert.True(USB5630_AI_GetMainInfo(hDevice, ref main));
            Assert.Equal((uint)USB5630_AI_MAX_CHANNELS, main.nChannelCount);
        }

        [Fact]
        public void VerifyParamPutsOutOfRangeFieldsBack()
        {
            var rate = new USB5630_AI_SAMP_RATE_INFO();
            Assert.True(USB5630_AI_GetRateInfo(hDevice, ref rate));
            var ai = AIParam(USB5630_AI_SAMPMODE_CONTINUOUS, USB5630_AI_SAMPSIGNAL_AI);
            Assert.True(USB5630_AI_VerifyParam(hDevice, ref ai));
            // Mode 1 and twice the maximum rate are both invalid, so InitTask refuses the struct
            // as it stands.
            ai.nSampleMode = 1;
            ai.fSampleRate = rate.fMaxRate * 2;
            Assert.False(USB5630_AI_InitTask(hDevice, ref ai, IntPtr.Zero));
            // VerifyParam returns false but rewrites both fields in range through ref. After that,
            // the same struct passes.
            Assert.False(USB5630_AI_VerifyParam(hDevice, ref ai));
            Assert.True(ai.nSampleMode != 1 && ai.fSampleRate <= rate.fMaxRate);
            Assert.True(USB5630_AI_VerifyParam(hDevice, ref ai));

            var ao = new USB5630_AO_PARAM();
            Assert.True(USB5630_AO_ResetParam(hDevice, ref ao));
            // Range index 6 on channel 3 is out of range, so it is rewritten and then passes on
            // the second check.
            ao.CHParam3.nSampleRange = 6;
            Assert.False(USB5630_AO_VerifyParam(hDevice, ref ao));
            Assert.True(USB5630_AO_VerifyParam(hDevice, ref ao));
        }

        [Fact]
        public void OutputReadsBackAndFeedsInput()
        {
            var ao = new USB5630_AO_PARAM();
            Assert.True(USB5630_AO_ResetParam(hDevice, ref ao));
            // Channel 1 uses the 0 to 5 V range, so 7.0 V clamps to the top code: 5 × 65535 /
            // 65536 V.
            ao.CHParam1.nSampleRange = USB5630_AO_SAMPRANGE_0_P5V;
            Assert.True(USB5630_AO_InitTask(hDevice, ref ao, IntPtr.Zero));
            Assert.True(USB5630_AO_WriteAnalog(hDevice, new[] { 1.5, 7.0, -2.0, 0.0 }, 1, ref nDone, ref nAvail, 0));
            var outputs = new double[USB5630_AO_MAX_CHANNELS];
            Assert.True(USB5630_AO_ReadbackAnalog(hDevice, outputs));
            Assert.Equal(1.5, outputs[0], 3);
            Assert.Equal(5.0 * 65535 / 65536, outputs[1], 9);

            var ai = AIParam(USB5630_AI_SAMPMODE_ONE_DEMAND, USB5630_AI_SAMPSIGNAL_AO0);
            Assert.True(USB5630_AI_InitTask(hDevice, ref ai, IntPtr.Zero));
            Assert.True(USB5630_AI_StartTask(hDevice));
            var volts = new double[1];
            Assert.True(USB5630_AI_ReadAnalog(hDevice, volts, 1, ref nDone, ref nAvail, 0));
            // An input sourced from output 0 reads exactly the 1.5 V readback.
            Assert.Equal(outputs[0], volts[0]);
            Assert.True(USB5630_AI_ReleaseTask(hDevice));
            Assert.True(USB5630_AO_ReleaseTask(hDevice));
        }

        [Fact]
        public void FiniteOutputEndsOnItsLastSample()
        {
            var ao = new USB5630_AO_PARAM();
            Assert.True(USB5630_AO_ResetParam(hDevice, ref ao));
            ao.nSampleMode = USB5630_AO_SAMPMODE_FINITE;
            ao.nSampsPerChan = 3;
            ao.fSampleRate = 1000;
            // Only channel 0 is enabled, so the three codes are its three samples.
            ao.CHParam1.bChannelEn = ao.CHParam2.bChannelEn = ao.CHParam3.bChannelEn = 0;
            Assert.True(USB5630_AO_InitTask(hDevice, ref ao, IntPtr.Zero));
            Assert.True(USB5630_AO_WriteBinary(hDevice, new ushort[] { 100, 200, 300 }, 3, ref nDone, ref nAvail, 0));
            Assert.True(USB5630_AO_StartTask(hDevice));
            Assert.True(USB5630_AO_WaitUntilTaskDone(hDevice, 1.0));
            var status = new USB5630_AO_STATUS();
            Assert.True(USB5630_AO_GetStatus(hDevice, ref status));
            Assert.Equal((1u, 3UL), (status.bTaskDone, status.nSampsPerChanAcquired));
            var codes = new ushort[USB5630_AO_MAX_CHANNELS];
            Assert.True(USB5630_AO_ReadbackBinary(hDevice, codes));
            // Once the last sample has gone out, channel 0 keeps holding it: code 300.
            Assert.Equal(300, codes[0]);
            Assert.True(USB5630_AO_StopTask(hDevice));
            Assert.True(USB5630_AO_ReleaseTask(hDevice));
        }

        [Fact]
        public void OutputUtilitiesScaleBipolarCodesAsSigned()
        {
            var range = new USB5630_AO_VOLT_RANGE_INFO();
            Assert.True(USB5630_AO_GetVoltRangeInfo(hDevice, 0, USB5630_AO_SAMPRANGE_N5_P5V, ref range));
            // The bipolar ±5 V range uses signed codes from -32768 to 32767.
            Assert.Equal((-32768, 32767), (range.nMinCode, range.nMaxCode));
            var codes = new ushort[2];
            // Trace: -5 V gives -32768, stored in a ushort as 0x8000. -2.5 V is half of that,
            // -16384, stored as 0xC000.
            Assert.True(USB5630_AO_ScaleVoltToBin(ref range, codes, new[] { -5.0, -2.5 }, 2, ref nDone));
            Assert.Equal(new ushort[] { 0x8000, 0xC000 }, codes);
            var volts = new double[2];
            // ±16384 is half of full scale in either direction, so it reads back as ±2.5 V.
            Assert.True(USB5630_AO_ScaleBinToVolt(ref range, volts, new short[] { -16384, 16384 }, 2, ref nDone));
            Assert.Equal(new[] { -2.5, 2.5 }, volts);

            var main = new USB5630_AO_MAIN_INFO();
            var rate = new USB5630_AO_SAMP_RATE_INFO();
            Assert.True(USB5630_AO_GetMainInfo(hDevice, ref main));
            Assert.True(USB5630_AO_GetRateInfo(hDevice, ref rate));
            Assert.Equal((uint)USB5630_AO_MAX_CHANNELS, main.nChannelCount);
            // A channel index equal to the channel count is one past the last channel, so the call
            // returns false.
            Assert.False(USB5630_AO_GetVoltRangeInfo(hDevice, USB5630_AO_MAX_CHANNELS, 0, ref range));
        }
    }
}
