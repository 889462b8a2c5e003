Namespace Sys.Tests
Public Class USB5630ERSVTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new class instance for each test, so every test gets its own device handle
    ''' here, and Dispose releases it afterwards.
    ''' </summary>
    Private ReadOnly hDevice As IntPtr = USB5630E.USB5630E_DEV_CreateA("127.0.0.1", 1000, 1000)

    Public Sub Dispose() Implements IDisposable.Dispose
        USB5630E.USB5630E_DEV_Release(hDevice)
    End Sub

    <Fact>
    Public Sub CalibrationTrimsOnlyWhileEnabled()
        Assert.True(USB5630E_AI_SelfCal(hDevice))
        ' The gain write is expected to fail because calibration on channel 1 has not been enabled
        ' yet.
        Assert.False(USB5630E_AO_SetCalGain(hDevice, 1, 100))
        Assert.True(USB5630E_AO_EnableCal(hDevice, 1))
        Assert.True(USB5630E_AO_SetCalOffset(hDevice, 1, 3))
        Assert.True(USB5630E_AO_SetCalGain(hDevice, 1, 100))
        ' The card must reject channel 4 even while calibration on channel 1 is enabled.
        Assert.False(USB5630E_AO_SetCalGain(hDevice, 4, 100))
        Dim offsets As Byte() = {1, 2, 3, 4, 5, 6}
        Dim gains As Byte() = {6, 5, 4, 3, 2, 1}
        ' Six offset bytes and six gain bytes go in together, and the read below must return them
        ' in the same order.
        Assert.True(USB5630E_AO_WriteCalData(hDevice, 1, offsets, gains, 6))
        Dim readOffsets(5) As Byte
        Dim readGains(5) As Byte
        Assert.True(USB5630E_AO_ReadCalData(hDevice, 1, readOffsets, readGains, 6))
        Assert.Equal(offsets, readOffsets)
        Assert.Equal(gains, readGains)
        ' Disabling calibration again leaves channel 1 in the state the test found it in.
        Assert.True(USB5630E_AO_EnableCal(hDevice, 0))
    End Sub

    <Fact>
    Public Sub IdentityIsKeptOnTheCard()
        Dim nPhysIdx, nUserPID, nSerialNum, nDllVer, nDriverVer, nFirmwareVer As UInteger
        Assert.True(USB5630E_DEV_SetPhysIdx(hDevice, 3))
        Assert.True(USB5630E_DEV_GetPhysIdx(hDevice, nPhysIdx))
        Assert.Equal(3UI, nPhysIdx)
        Assert.True(USB5630E_DEV_SetUserPID(hDevice, 42))
        Assert.True(USB5630E_DEV_GetUserPID(hDevice, nUserPID))
        Assert.Equal(42UI, nUserPID)
        Assert.True(USB5630E_DEV_GetSerialNum(hDevice, nSerialNum))
        Assert.True(USB5630E_DEV_GetVersion(hDevice, nDllVer, nDriverVer, nFirmwareVer))
        ' A zero handle must make the call fail instead of returning a PID.
        Assert.False(USB5630E_DEV_GetUserPID(IntPtr.Zero, nUserPID))
    End Sub

    <Fact>
    Public Sub FileReadsBackWhatWasWritten()
        ' A fresh GUID name means OPEN_ALWAYS creates an empty file, so the file holds only the
        ' four bytes written below.
        Dim strFileName As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".dat")
        Dim hFile As IntPtr = USB5630E_FILE_Create(strFileName, USB5630E_FILE_OPTMODE_OPEN_ALWAYS)
        Assert.NotEqual(IntPtr.Zero, hFile)
        Dim pBuffer As IntPtr = Marshal.AllocHGlobal(4)
        Marshal.Copy(New Byte() {10, 20, 30, 40}, 0, pBuffer, 4)
        Assert.Equal(4UI, USB5630E_FILE_Write(hFile, pBuffer, 4))
        Assert.True(USB5630E_FILE_SetOffset(hFile, 1, USB5630E_FILE_BASEMODE_BEGIN))
        ' After seeking to offset 1, a 4-byte read finds only 4 - 1 = 3 bytes left, so it reports
        ' 3 and fills the buffer with 20, 30, 40.
        Assert.Equal(3UI, USB5630E_FILE_Read(hFile, pBuffer, 4))
        Dim data(2) As Byte
        Marshal.Copy(pBuffer, data, 0, 3)
        Assert.Equal(New Byte() {20, 30, 40}, data)
        Marshal.FreeHGlobal(pBuffer)
        ' Reading and seeking leave the file at its written size of 4.
        Assert.Equal(4UL, USB5630E_FILE_GetLength(hFile))
        Assert.True(USB5630E_FILE_Release(hFile))
        ' The file still exists after release, so CREATE_NEW must fail and return a zero handle.
        Assert.Equal(IntPtr.Zero, USB5630E_FILE_Create(strFileName, USB5630E_FILE_OPTMODE_CREATE_NEW))
        File.Delete(strFileName)
        Assert.True(USB5630E_FILE_GetDiskFreeBytes(Path.GetTempPath()) > 0)
    End Sub

    <Fact>
    Public Sub CpuTimeGrowsAcrossADelay()
        Dim nUnitType As Integer
        Dim strUnitType(7) As SByte
        ' The call writes the unit name into the 8-element buffer starting at its first element.
        Dim fStart As Double = USB5630E_AUX_GetCPUTime(USB5630E_UNIT_TYPE_MS, nUnitType, strUnitType(0))
        Assert.True(USB5630E_AUX_DelayTime(20000))
        Dim fEnd As Double = USB5630E_AUX_GetCPUTime(USB5630E_UNIT_TYPE_MS, nUnitType, strUnitType(0))
        ' Both readings use milliseconds, so the gap must fall between 20 and 1000.
        Assert.InRange(fEnd - fStart, 20, 1000)
        Assert.Equal(USB5630E_UNIT_TYPE_MS, nUnitType)
        Assert.Equal(New SByte() {AscW("m"c), AscW("s"c), 0}, strUnitType.Take(3))
    End Sub

End Class
End Namespace
