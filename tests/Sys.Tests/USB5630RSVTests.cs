/*
 * Tests the USB5630RSV calibration, identity, file and timing calls on the simulated card. Each
 * test uses a handle opened by USB5630.USB5630_DEV_Create, which shows that both classes work on
 * the same device handle. Identity changes made here are set back before the test ends.
 */
using System;
using System.IO;
using System.Runtime.InteropServices;
using Xunit;
using static Sys.USB5630RSV;

namespace Sys.Tests
{
    public class USB5630RSVTests : IDisposable
    {
        readonly IntPtr hDevice = USB5630.USB5630_DEV_Create(0, false);

        public void Dispose() => USB5630.USB5630_DEV_Release(hDevice);

        [Fact]
        public void CalibrationTrimsOnlyWhileEnabled()
        {
            Assert.True(USB5630_AI_SelfCal(hDevice));
            Assert.False(USB5630_AI_SelfCal(IntPtr.Zero));
            // Calibration writes are refused until EnableCal(true) is called, and refused again
            // after EnableCal(false).
            Assert.False(USB5630_AO_SetCalOffset(hDevice, 0, 10));
            Assert.True(USB5630_AO_EnableCal(hDevice, true));
            Assert.True(USB5630_AO_SetCalOffset(hDevice, 0, 10));
            Assert.True(USB5630_AO_SetCalGain(hDevice, 0, 20));
            byte[] offsets = { 1, 2, 3, 4, 5, 6 }, gains = { 9, 8, 7, 6, 5, 4 };
            // Six offset bytes and six gain bytes are written at index 2 and must read back
            // unchanged.
            Assert.True(USB5630_AO_WriteCalData(hDevice, 2, offsets, gains, 6));
            byte[] readOffsets = new byte[6], readGains = new byte[6];
            Assert.True(USB5630_AO_ReadCalData(hDevice, 2, readOffsets, readGains, 6));
            Assert.Equal(offsets, readOffsets);
            Assert.Equal(gains, readGains);
            Assert.True(USB5630_AO_EnableCal(hDevice, false));
            Assert.False(USB5630_AO_SetCalGain(hDevice, 0, 20));
        }

        [Fact]
        public void IdentityIsKeptOnTheCard()
        {
            Assert.True(USB5630_DEV_SetPhysIdx(hDevice, 7));
            // With the second argument true, opening goes by the physical index. Index 7 now finds
            // this card and index 0 finds none.
            Assert.Equal(hDevice, USB5630.USB5630_DEV_Create(7, true));
            Assert.Equal(IntPtr.Zero, USB5630.USB5630_DEV_Create(0, true));
            uint nPhysIdx = 0, nUserPID = 0, nSerialNum = 0, nDllVer = 0, nDriverVer = 0, nFirmwareVer = 0;
            Assert.True(USB5630_DEV_GetPhysIdx(hDevice, ref nPhysIdx));
            Assert.Equal(7u, nPhysIdx);
            // Puts the physical index back to 0, so the card is left as this test found it.
            Assert.True(USB5630_DEV_SetPhysIdx(hDevice, 0));

            Assert.True(USB5630_DEV_SetUserPID(hDevice, 0x1234));
            Assert.True(USB5630_DEV_GetUserPID(hDevice, ref nUserPID));
            Assert.Equal(0x1234u, nUserPID);
            // Serial number and version are only checked for success; their values are not
            // compared.
            Assert.True(USB5630_DEV_GetSerialNum(hDevice, ref nSerialNum));
            Assert.True(USB5630_DEV_GetVersion(hDevice, ref nDllVer, ref nDriverVer, ref nFirmwareVer));
        }

        [Fact]
        public void FileReadsBackWhatWasWritten()
        {
            // A fresh GUID name, so no earlier file can be found by the later mode checks.
            string strFileName = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".dat");
            IntPtr hFile = USB5630_FILE_Create(strFileName, USB5630_FILE_OPTMODE_CREATE_ALWAYS);
            Assert.NotEqual(IntPtr.Zero, hFile);
            IntPtr pBuffer = Marshal.AllocHGlobal(8);
            Marshal.Copy(new byte[] { 1, 2, 3, 4, 5, 6, 7, 8 }, 0, pBuffer, 8);
            Assert.Equal(8u, USB5630_FILE_Write(hFile, pBuffer, 8));
            Assert.Equal(8ul, USB5630_FILE_GetLength(hFile));
            // Trace from the 8-byte length: 3 back from the end is position 5, and 2 back from
            // there is position 3.
            Assert.True(USB5630_FILE_SetOffset(hFile, -3, USB5630_FILE_BASEMODE_END));
            Assert.True(USB5630_FILE_SetOffset(hFile, -2, USB5630_FILE_BASEMODE_CURRENT));
            // Position -1 from the start is before the file, so this seek fails. The read below
            // shows the position stays at 3.
            Assert.False(USB5630_FILE_SetOffset(hFile, -1, USB5630_FILE_BASEMODE_BEGIN));
            // From position 3 only 5 of the 8 requested bytes remain, so bytes 4 to 8 are read.
            Assert.Equal(5u, USB5630_FILE_Read(hFile, pBuffer, 8));
            var data = new byte[5];
            Marshal.Copy(pBuffer, data, 0, 5);
            Assert.Equal(new byte[] { 4, 5, 6, 7, 8 }, data);
            Marshal.FreeHGlobal(pBuffer);
            Assert.True(USB5630_FILE_Release(hFile));

            // CREATE_NEW refuses a name that already exists, while OPEN_EXISTING opens it with its
            // 8 bytes kept.
            Assert.Equal(IntPtr.Zero, USB5630_FILE_Create(strFileName, USB5630_FILE_OPTMODE_CREATE_NEW));
            hFile = USB5630_FILE_Create(strFileName, USB5630_FILE_OPTMODE_OPEN_EXISTING);
            Assert.Equal(8ul, USB5630_FILE_GetLength(hFile));
            Assert.True(USB5630_FILE_Release(hFile));
            File.Delete(strFileName);
            // After the file is deleted, OPEN_EXISTING has nothing to open and returns zero.
            Assert.Equal(IntPtr.Zero, USB5630_FILE_Create(strFileName, USB5630_FILE_OPTMODE_OPEN_EXISTING));
            Assert.True(USB5630_FILE_GetDiskFreeBytes(Path.GetTempPath()) > 0);
        }

        [Fact]
        public void CpuTimeGrowsAcrossADelay()
        {
            int nUnitType = -1;
            var strUnitType = new sbyte[8];
            // The unit code and its text are written back through ref. Passing the first element
            // lets the call fill the sbyte array as a null-terminated string.
            double fStart = USB5630_AUX_GetCPUTime(USB5630_UNIT_TYPE_US, ref nUnitType, ref strUnitType[0]);
            Assert.True(USB5630_AUX_DelayTime(20000));
            double fEnd = USB5630_AUX_GetCPUTime(USB5630_UNIT_TYPE_US, ref nUnitType, ref strUnitType[0]);
            // A 20000 microsecond delay must show up as at least 20000 and under 1000000
            // microseconds of elapsed time.
            Assert.InRange(fEnd - fStart, 20000, 1000000);
            Assert.Equal(USB5630_UNIT_TYPE_US, nUnitType);
            Assert.Equal(new sbyte[] { (sbyte)'u', (sbyte)'s', 0 }, strUnitType[..3]);

            double fAuto = USB5630_AUX_GetCPUTime(USB5630_UNIT_TYPE_AUTO, ref nUnitType, ref strUnitType[0]);
            // AUTO chooses an actual unit and reports it, so the reported unit is never AUTO
            // itself.
            Assert.NotEqual(USB5630_UNIT_TYPE_AUTO, nUnitType);
            Assert.True(fAuto >= 1);
        }
    }
}
