' Exposes the pac_i8084W.dll counter-module functions to .NET as shared P/Invoke declarations,
' each taking a slot number and, for per-channel calls, a channel number. Most calls return an
' Integer status and hand readings back through ByRef parameters. A private nested class holds the
' version and date entry points. Public wrappers turn these into strings: version numbers become
' hexadecimal text, and the date becomes ASCII text cut at the first NUL. The demo form calls
' Initial for a slot before using that slot's other calls.
Imports System
Imports System.Text
Imports System.Runtime.InteropServices

Namespace XPAC_IO
  Public Class i8084W
    ''' <summary>
    ''' Takes a slot number; the demo passes SelectedIndex + 1, so slots are counted from 1.
    ''' </summary>
    <DllImport("pac_i8084W.dll", EntryPoint:="pac_i8084W_InitDriver")> _
    Public Shared Function Initial(slot As Integer) As Integer
    End Function

    <DllImport("pac_i8084W.dll", EntryPoint:="pac_i8084W_SetChannelMode")> _
    Public Shared Function SetChannelMode(slot As Integer, channel As Integer, mode As Integer) As Integer
    End Function

    ''' <summary>
    ''' ByRef parameters here and below are filled in by the native call, so pass a variable to read
    ''' the value back.
    ''' </summary>
    <DllImport("pac_i8084W.dll", EntryPoint:="pac_i8084W_ReadchannelMode")> _
    Public Shared Function ReadChannelMode(slot As Integer, channel As Integer, ByRef mode As Integer) As Integer
    End Function

    <DllImport("pac_i8084W.dll", EntryPoint:="pac_i8084W_RecoverDefaultSetting")> _
    Public Shared Sub RecoverDefaultSetting(slot As Integer)
    End Sub

    ''' <summary>
    ''' Three count readers declare Cnt32U and overflow as signed Integer, so a count above
    ''' 2147483647 reads as negative; ReadCountUp declares them as UInt32.
    ''' </summary>
    <DllImport("pac_i8084W.dll", EntryPoint:="pac_i8084W_ReadCntABPhase")> _
    Public Shared Function ReadCountABPhase(slot As Integer, channel As Integer, ByRef Cnt32U As Integer, ByRef overflow As Integer) As Integer
    End Function

    <DllImport("pac_i8084W.dll", EntryPoint:="pac_i8084W_ReadCntPulseDir")> _
    Public Shared Function ReadCountPulseDirection(slot As Integer, channel As Integer, ByRef Cnt32U As Integer, ByRef overflow As Integer) As Integer
    End Function

    <DllImport("pac_i8084W.dll", EntryPoint:="pac_i8084W_ReadCntUpDown")> _
    Public Shared Function ReadCountUpDown(slot As Integer, channel As Integer, ByRef Cnt32U As Integer, ByRef overflow As Integer) As Integer
    End Function

    ''' <summary>
    ''' The demo treats overflow = 1 as the overflow flag and Cnt32U as the count.
    ''' </summary>
    <DllImport("pac_i8084W.dll", EntryPoint:="pac_i8084W_ReadCntUp")> _
    Public Shared Function ReadCountUp(slot As Integer, channel As Integer, ByRef Cnt32U As System.UInt32, ByRef overflow As System.UInt32) As Integer
    End Function

    <DllImport("pac_i8084W.dll", EntryPoint:="pac_i8084W_ClrCnt")> _
    Public Shared Function ClearCount(slot As Integer, channel As Integer) As Integer
    End Function

    <DllImport("pac_i8084W.dll", EntryPoint:="pac_i8084W_ClrAllCnt")> _
    Public Shared Function ClearAllCounts(slot As Integer) As Integer
    End Function

    <DllImport("pac_i8084W.dll", EntryPoint:="pac_i8084W_ReadFreq")> _
    Public Shared Function ReadFrequency(slot As Integer, channel As Integer, ByRef frequency As System.UInt32) As Integer
    End Function

    <DllImport("pac_i8084W.dll", EntryPoint:="pac_i8084W_ReadFreqInFloat")> _
    Public Shared Function ReadFrequencyInFloat(slot As Integer, channel As Integer, ByRef frequency As Single) As Integer
    End Function

    ''' <summary>
    ''' Declared as Sub, so no status comes back; only the ByRef mode carries a result.
    ''' </summary>
    <DllImport("pac_i8084W.dll", EntryPoint:="pac_i8084W_ReadFreqMode")> _
    Public Shared Sub ReadFrequencyMode(slot As Integer, channel As Integer, ByRef mode As Integer)
    End Sub

    <DllImport("pac_i8084W.dll", EntryPoint:="pac_i8084W_SetFreqMode")> _
    Public Shared Sub SetFrequencyMode(slot As Integer, channel As Integer, mode As Integer)
    End Sub

    ''' <summary>
    ''' Returns the timeout as UInt16 directly, not through a ByRef parameter with a status code.
    ''' </summary>
    <DllImport("pac_i8084W.dll", EntryPoint:="pac_i8084W_ReadFreqTimeoutValue")> _
    Public Shared Function ReadFrequencyTimeoutValue(slot As Integer, channel As Integer) As System.UInt16
    End Function

    <DllImport("pac_i8084W.dll", EntryPoint:="pac_i8084W_SetFreqTimeoutValue")> _
    Public Shared Sub SetFrequencyTimeoutValue(slot As Integer, channel As Integer, timeoutValue As System.UInt16)
    End Sub

    <DllImport("pac_i8084W.dll", EntryPoint:="pac_i8084W_ReadLowPassFilterUs")> _
    Public Shared Function ReadLowPassFilterInUs(slot As Integer, channel As Integer, ByRef us As System.UInt32) As Integer
    End Function

    <DllImport("pac_i8084W.dll", EntryPoint:="pac_i8084W_SetLowPassFilterUs")> _
    Public Shared Function SetLowPassFilterInUs(slot As Integer, channel As Integer, us As System.UInt32) As Integer
    End Function

    <DllImport("pac_i8084W.dll", EntryPoint:="pac_i8084W_ReadLowPassFilterStatus")> _
    Public Shared Function ReadLowPassFilterStatus(slot As Integer, channel As Integer, ByRef status As Integer) As Integer
    End Function

    <DllImport("pac_i8084W.dll", EntryPoint:="pac_i8084W_SetLowPassFilterStatus")> _
    Public Shared Function SetLowPassFilterStatus(slot As Integer, channel As Integer, status As Integer) As Integer
    End Function

    <DllImport("pac_i8084W.dll", EntryPoint:="pac_i8084W_ReadXorRegister")> _
    Public Shared Function ReadXorRegister(slot As Integer, channel As Integer, ByRef xorRegister As Integer) As Integer
    End Function

    <DllImport("pac_i8084W.dll", EntryPoint:="pac_i8084W_SetXorRegister")> _
    Public Shared Function SetXorRegister(slot As Integer, channel As Integer, xorRegister As Integer) As Integer
    End Function

    <DllImport("pac_i8084W.dll", EntryPoint:="pac_i8084W_ReadDIXor")> _
    Public Shared Function ReadDIXor(slot As Integer, ByRef digitalInput As Integer) As Integer
    End Function

    <DllImport("pac_i8084W.dll", EntryPoint:="pac_i8084W_ReadDIXorLPF")> _
    Public Shared Function ReadDIXorLPF(slot As Integer, ByRef digitalInput As Integer) As Integer
    End Function

#Region "Some Function provided for easy to use"
    ''' <summary>
    ''' Private so callers get strings from the wrappers below instead of raw numbers and buffers.
    ''' </summary>
    Private Class NativeMethods
      <DllImport("pac_i8084W.dll", EntryPoint:="pac_i8084W_GetFirmwareVersion")> _
      Public Shared Function _GetFirmwareVersion(slot As Integer, ByRef firmwareVersion As System.Int16) As System.Int16
      End Function

      <DllImport("pac_i8084W.dll", EntryPoint:="pac_i8084W_GetLibVersion")> _
      Public Shared Function _GetLibVersion() As Integer
      End Function

      ''' <summary>
      ''' The caller owns and sizes the buffer; GetLibraryDate passes 64 bytes.
      ''' </summary>
      <DllImport("pac_i8084W.dll", EntryPoint:="pac_i8084W_GetLibDate")> _
      Public Shared Sub _GetLibDate(libdate As Byte())
      End Sub

    End Class

    ''' <summary>
    ''' The Int16 is shown as uppercase hex without padding, so 0x0102 gives "102" and -1 gives
    ''' "FFFF".
    ''' </summary>
    Public Shared Function GetFirmwareVersion(slot As Integer) As String
      Dim version As System.Int16 = 0
      NativeMethods._GetFirmwareVersion(slot, version)
      Return version.ToString("X")
    End Function
    ''' <summary>
    ''' Same hex formatting on a 32-bit Integer, so 0x10203 becomes "10203".
    ''' </summary>
    Public Shared Function GetLibraryVersion() As String
      Return NativeMethods._GetLibVersion().ToString("X")
    End Function
    Public Shared Function GetLibraryDate() As String
      ' VB array bounds are upper indexes, so this is 64 zeroed bytes.
      Dim date0 As Byte() = New Byte(63) {}
      NativeMethods._GetLibDate(date0)

      Dim Encode As Encoding = Encoding.ASCII
      ' Only the text before the first NUL is decoded, so no padding follows the date.
      Dim length As Integer = Array.IndexOf(date0, CByte(0))
      ' With no NUL, all 64 bytes are decoded; a NUL at index 0 gives length 0 and an empty
      ' string.
      If length < 0 Then length = date0.Length
      ' New Char(n - 1) holds n elements, and for n = 0 it is an empty array.
      Dim chars As Char() = New Char(Encode.GetCharCount(date0, 0, length) - 1) {}
      Encode.GetChars(date0, 0, length, chars, 0)
      Return New String(chars)
    End Function

#End Region
  End Class
End Namespace
