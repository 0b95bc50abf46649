' Wraps a native USB rating-device library through P/Invoke, exposing instance methods that call
' the shared native functions directly and hold no state of their own. Each wrapper turns the
' native Boolean into 1 for success or 0 for failure. The rating reader turns the device's raw
' byte into a Chinese satisfaction label.
Imports System.Runtime.InteropServices
Imports System
Public Class clsMarkUsb

    ' declarations of exported USBMARK.DLL functions
    <DllImport("USBMARK.dll", EntryPoint:="initmark", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function initmark() As Boolean
    End Function
    <DllImport("USBMARK.dll", EntryPoint:="closemark", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function closemark() As Boolean
    End Function
    <DllImport("USBMARK.dll", EntryPoint:="mark_greeting", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function mark_greeting() As Boolean
    End Function
    <DllImport("USBMARK.dll", EntryPoint:="mark_setstar", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function mark_setstar(ByVal star As Integer) As Boolean
    End Function
    <DllImport("USBMARK.dll", EntryPoint:="mark_marking", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function mark_marking() As Boolean
    End Function
    <DllImport("USBMARK.dll", EntryPoint:="getmarkvalue", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function getmarkvalue() As Byte
    End Function

    ''' <summary>
    ''' Returns 1 when initmark reports True and 0 otherwise; the following wrappers all use this
    ''' same mapping.
    ''' </summary>
    Public Function USBMARK_Init() As Integer
        If initmark() Then
            Return 1
        Else
            Return 0
        End If
    End Function
    Public Function USBMARK_Close() As Integer
        If closemark() Then
            Return 1
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' The Byte argument widens to Integer for the native call, so only values 0 to 255 can reach
    ''' it.
    ''' </summary>
    Public Function USBMARK_SetStar(ByVal star As Byte) As Integer
        If mark_setstar(star) Then
            Return 1
        Else
            Return 0
        End If
    End Function
    Public Function USBMARK_SetGreeting() As Integer
        If mark_greeting() Then
            Return 1
        Else
            Return 0
        End If
    End Function
    Public Function USBMARK_Marking() As Integer
        If mark_marking() Then
            Return 1
        Else
            Return 0
        End If
    End Function
    Public Function USBMARK_MarkValue() As String
        ' Reads the device byte once per call; 5 maps to very satisfied and 1 to very
        ' dissatisfied, while 0 and 6 to 255 fall through to the no-rating label.
        Select Case getmarkvalue()
            Case 5
                Return "很满意"
            Case 4
                Return "满意"
            Case 3
                Return "一般"
            Case 2
                Return "不满意"
            Case 1
                Return "很不满意"
            Case Else
                Return "不予评价"
        End Select
    End Function
End Class
