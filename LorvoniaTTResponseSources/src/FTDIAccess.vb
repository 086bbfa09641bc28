Imports System.Runtime.InteropServices

''' <summary>
''' Calls into the FTDI D2XX driver (FTD2XX.DLL) that RIDevices and FTDIReceiver make, and the
''' kernel32 events the receiver's poll thread waits on. Handles are 32-bit integers. A String
''' passed ByVal to a Declare comes back with what the driver wrote into it, so a buffer such as
''' Space(64) returns the text followed by Chr(0) and the rest of the buffer.
''' </summary>
Friend Module FTDIAccess
    ''' <summary>Status of the last driver call, and the description of the device last listed.</summary>
    Friend FT_Status As Integer
    Friend FT_Description As String = ""

    Friend Const FT_OK As Integer = 0
    Friend Const FT_PURGE_RX As Integer = 1
    Friend Const FT_PURGE_TX As Integer = 2
    Friend Const FT_DATA_BITS_8 As Byte = 8
    Friend Const FT_STOP_BITS_1 As Byte = 0
    Friend Const FT_PARITY_NONE As Byte = 0
    Friend Const FT_EVENT_RXCHAR As Integer = 1

    ''' <summary>
    ''' EEPROM contents read by FT_EE_ReadEx. Signature1 = 0, Signature2 = -1 and Version select
    ''' the layout; the fields the driver fills after them are not read here, and Size leaves room
    ''' for them.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Size:=512)>
    Friend Structure FT_PROGRAM_DATA
        Dim Signature1 As Integer
        Dim Signature2 As Integer
        Dim Version As Integer
    End Structure

    ''' <summary>With &amp;H80000000 (list number only) arg1 receives the number of devices.</summary>
    Friend Declare Function FT_GetNumberOfDevices Lib "FTD2XX.DLL" Alias "FT_ListDevices" (ByRef arg1 As Integer, ByVal arg2 As String, ByVal dwFlags As Integer) As Integer
    ''' <summary>With &amp;H40000002 (by index, description) arg2 receives device arg1's description.</summary>
    Friend Declare Function FT_GetDeviceString Lib "FTD2XX.DLL" Alias "FT_ListDevices" (ByVal arg1 As Integer, ByVal arg2 As String, ByVal dwFlags As Integer) As Integer
    Friend Declare Function FT_OpenByIndex Lib "FTD2XX.DLL" Alias "FT_Open" (ByVal iDevice As Integer, ByRef lngHandle As Integer) As Integer
    Friend Declare Function FT_OpenByDescription Lib "FTD2XX.DLL" Alias "FT_OpenEx" (ByVal arg1 As String, ByVal arg2 As Integer, ByRef lngHandle As Integer) As Integer
    Friend Declare Function FT_Close Lib "FTD2XX.DLL" (ByVal lngHandle As Integer) As Integer
    Friend Declare Function FT_EE_ReadEx Lib "FTD2XX.DLL" (ByVal lngHandle As Integer, ByRef lpData As FT_PROGRAM_DATA, ByVal Manufacturer As String, ByVal ManufacturerId As String, ByVal Description As String, ByVal SerialNumber As String) As Integer
    Friend Declare Function FT_EE_UARead Lib "FTD2XX.DLL" (ByVal lngHandle As Integer, ByVal pucData As String, ByVal dwDataLen As Integer, ByRef lpdwBytesRead As Integer) As Integer
    Friend Declare Function FT_ResetDevice Lib "FTD2XX.DLL" (ByVal lngHandle As Integer) As Integer
    Friend Declare Function FT_SetBaudRate Lib "FTD2XX.DLL" (ByVal lngHandle As Integer, ByVal lngBaudRate As Integer) As Integer
    Friend Declare Function FT_SetDataCharacteristics Lib "FTD2XX.DLL" (ByVal lngHandle As Integer, ByVal byWordLength As Byte, ByVal byStopBits As Byte, ByVal byParity As Byte) As Integer
    Friend Declare Function FT_SetTimeouts Lib "FTD2XX.DLL" (ByVal lngHandle As Integer, ByVal lngReadTimeout As Integer, ByVal lngWriteTimeout As Integer) As Integer
    Friend Declare Function FT_Purge Lib "FTD2XX.DLL" (ByVal lngHandle As Integer, ByVal lngMask As Integer) As Integer
    ''' <summary>Reads up to lngBufferSize bytes into the array that lpvBuffer is the first element of.</summary>
    Friend Declare Function FT_Read_Bytes Lib "FTD2XX.DLL" Alias "FT_Read" (ByVal lngHandle As Integer, ByRef lpvBuffer As Byte, ByVal lngBufferSize As Integer, ByRef lngBytesReturned As Integer) As Integer
    Friend Declare Function FT_Write_Bytes Lib "FTD2XX.DLL" Alias "FT_Write" (ByVal lngHandle As Integer, ByRef lpvBuffer As Byte, ByVal lngBufferSize As Integer, ByRef lngBytesWritten As Integer) As Integer
    Friend Declare Function FT_SetEventNotification Lib "FTD2XX.DLL" (ByVal lngHandle As Integer, ByVal dwEventMask As Integer, ByVal pvArg As Integer) As Integer

    Friend Declare Function CreateEvent Lib "kernel32" Alias "CreateEventA" (ByVal lpEventAttributes As Integer, ByVal bManualReset As Integer, ByVal bInitialState As Integer, ByVal lpName As String) As Integer
    Friend Declare Function SetEvent Lib "kernel32" (ByVal hEvent As Integer) As Integer
    Friend Declare Function WaitForMultipleObjects Lib "kernel32" (ByVal nCount As Integer, ByRef lpHandles As Integer, ByVal bWaitAll As Integer, ByVal dwMilliseconds As Integer) As Integer
End Module
