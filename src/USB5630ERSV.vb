' Exposes entry points of the native USB5630E.dll to .NET code as Declare functions, along with
' integer constants passed into some of them. Device calls take an IntPtr device handle obtained
' outside this module. File calls take the IntPtr returned by USB5630E_FILE_Create, which is then
' handed to the other FILE_ calls and finally to USB5630E_FILE_Release. The module holds no state
' of its own, and most of its functions return Boolean, which Declare marshals as a four-byte
' Win32 BOOL.
Namespace Sys
Public Module USB5630ERSV

    Public Declare Function USB5630E_AI_SelfCal Lib "USB5630E.dll" (ByVal hDevice As IntPtr) As Boolean

    Public Declare Function USB5630E_AO_EnableCal Lib "USB5630E.dll" (ByVal hDevice As IntPtr, ByVal bEnable As UInteger) As Boolean

    Public Declare Function USB5630E_AO_SetCalOffset Lib "USB5630E.dll" (ByVal hDevice As IntPtr, ByVal nChannel As UInteger, ByVal nOffset As UInteger) As Boolean

    Public Declare Function USB5630E_AO_SetCalGain Lib "USB5630E.dll" (ByVal hDevice As IntPtr, ByVal nChannel As UInteger, ByVal nGain As UInteger) As Boolean

    ''' <summary>
    ''' The byte arrays are passed ByVal, but a blittable Byte array is marshaled as a pointer to
    ''' its data, so the native side reads or fills the caller's arrays in place.
    ''' </summary>
    Public Declare Function USB5630E_AO_ReadCalData Lib "USB5630E.dll" (ByVal hDevice As IntPtr, ByVal nChannel As UInteger, ByVal nOffset() As Byte, ByVal nGain() As Byte, ByVal nSampRangeCount As UInteger) As Boolean

    Public Declare Function USB5630E_AO_WriteCalData Lib "USB5630E.dll" (ByVal hDevice As IntPtr, ByVal nChannel As UInteger, ByVal nOffset() As Byte, ByVal nGain() As Byte, ByVal nSampRangeCount As UInteger) As Boolean

    ''' <summary>
    ''' ByRef UInteger parameters here and below are outputs: the native call writes straight into
    ''' the caller's variable.
    ''' </summary>
    Public Declare Function USB5630E_DEV_GetPhysIdx Lib "USB5630E.dll" (ByVal hDevice As IntPtr, ByRef pPhysIdx As UInteger) As Boolean
    Public Declare Function USB5630E_DEV_SetPhysIdx Lib "USB5630E.dll" (ByVal hDevice As IntPtr, ByVal nPhysIdx As UInteger) As Boolean
    ''' <summary>
    ''' Returns three version values in one call through separate ByRef outputs.
    ''' </summary>
    Public Declare Function USB5630E_DEV_GetVersion Lib "USB5630E.dll" (ByVal hDevice As IntPtr, ByRef pDllVer As UInteger, ByRef pDriverVer As UInteger, ByRef pFirmwareVer As UInteger) As Boolean
    Public Declare Function USB5630E_DEV_GetSerialNum Lib "USB5630E.dll" (ByVal hDevice As IntPtr, ByRef pSerialNum As UInteger) As Boolean
    Public Declare Function USB5630E_DEV_GetUserPID Lib "USB5630E.dll" (ByVal hDevice As IntPtr, ByRef pUserPID As UInteger) As Boolean
    Public Declare Function USB5630E_DEV_SetUserPID Lib "USB5630E.dll" (ByVal hDevice As IntPtr, ByVal nUserPID As UInteger) As Boolean

    '---File I/O Access --- File Open Method
    Public Const USB5630E_FILE_OPTMODE_CREATE_NEW As Integer = 1
    ''' <summary>
    ''' Values for the nOptMode argument of USB5630E_FILE_Create.
    ''' </summary>
    Public Const USB5630E_FILE_OPTMODE_CREATE_ALWAYS As Integer = 2
    Public Const USB5630E_FILE_OPTMODE_OPEN_EXISTING As Integer = 3
    Public Const USB5630E_FILE_OPTMODE_OPEN_ALWAYS As Integer = 4

    '---File I/O Access --- File Set Offset Method
    Public Const USB5630E_FILE_BASEMODE_BEGIN As Integer = 0
    ''' <summary>
    ''' Values for nBaseMode of USB5630E_FILE_SetOffset; because nOffsetBytes is a signed Long, a
    ''' negative offset can move back from CURRENT or END.
    ''' </summary>
    Public Const USB5630E_FILE_BASEMODE_CURRENT As Integer = 1
    Public Const USB5630E_FILE_BASEMODE_END As Integer = 2

    '---File I/O Access ---
    Public Declare Function USB5630E_FILE_Create Lib "USB5630E.dll" (<MarshalAs(UnmanagedType.LPStr)> ByVal strFileName As String, ByVal nOptMode As Integer) As IntPtr
    ''' <summary>
    ''' pDataBuffer is a raw pointer, so the caller must supply unmanaged or pinned memory of at
    ''' least nSizeBytes.
    ''' </summary>
    Public Declare Function USB5630E_FILE_Read Lib "USB5630E.dll" (ByVal hFile As IntPtr, ByVal pDataBuffer As IntPtr, ByVal nSizeBytes As UInteger) As UInteger
    Public Declare Function USB5630E_FILE_Write Lib "USB5630E.dll" (ByVal hFile As IntPtr, ByVal pDataBuffer As IntPtr, ByVal nSizeBytes As UInteger) As UInteger
    Public Declare Function USB5630E_FILE_GetLength Lib "USB5630E.dll" (ByVal hFile As IntPtr) As ULong
    Public Declare Function USB5630E_FILE_SetOffset Lib "USB5630E.dll" (ByVal hFile As IntPtr, ByVal nOffsetBytes As Long, ByVal nBaseMode As Integer) As Boolean
    ''' <summary>
    ''' Declare marshals the LPStr path as an ANSI string, so characters outside the current code
    ''' page are not preserved.
    ''' </summary>
    Public Declare Function USB5630E_FILE_GetDiskFreeBytes Lib "USB5630E.dll" (<MarshalAs(UnmanagedType.LPStr)> ByVal strDiskName As String) As ULong
    Public Declare Function USB5630E_FILE_Release Lib "USB5630E.dll" (ByVal hFile As IntPtr) As Boolean

    '---Auxiliary Functions---
    Public Declare Function USB5630E_AUX_kbhit Lib "USB5630E.dll" () As Boolean
    ''' <summary>
    ''' The SByte return means character codes above 127 arrive as negative numbers.
    ''' </summary>
    Public Declare Function USB5630E_AUX_getch Lib "USB5630E.dll" () As SByte
    Public Declare Function USB5630E_AUX_DelayTime Lib "USB5630E.dll" (ByVal nMicrosecond As UInt32) As Boolean

    '---Unit Type Definition---
    Public Const USB5630E_UNIT_TYPE_NS As Integer = 0
    ''' <summary>
    ''' Unit codes for nUnitType of USB5630E_AUX_GetCPUTime; pRetUnitType receives a unit code back.
    ''' </summary>
    Public Const USB5630E_UNIT_TYPE_US As Integer = 1
    Public Const USB5630E_UNIT_TYPE_MS As Integer = 2
    Public Const USB5630E_UNIT_TYPE_S As Integer = 3
    Public Const USB5630E_UNIT_TYPE_M As Integer = 4
    Public Const USB5630E_UNIT_TYPE_H As Integer = 5
    Public Const USB5630E_UNIT_TYPE_D As Integer = 6
    Public Const USB5630E_UNIT_TYPE_AUTO As Integer = 7
    ''' <summary>
    ''' strUnitType is a ByRef SByte, so the native side receives a pointer to one signed byte, not
    ''' to a string buffer.
    ''' </summary>
    Public Declare Function USB5630E_AUX_GetCPUTime Lib "USB5630E.dll" (ByVal nUnitType As Integer, ByRef pRetUnitType As Integer, ByRef strUnitType As SByte) As Double

End Module
End Namespace
