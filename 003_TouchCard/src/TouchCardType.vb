' Wraps the mwic_32.dll reader functions for 4428 memory cards in instance methods that share one
' device handle, RDicdev, which is -1 while no device is open. A session usually starts with
' IcDevice_Prepare. It reads the port and baud rate from zdic.ick through GetIcinit, then
' rd_Prepar opens the reader, sets mode 1 and checks its status. The read, write and code wrappers
' then use the shared handle and store each native return code in rd. Many failure paths call
' rd_exit, which closes the handle and resets it to -1, so the next rd_init or rd_Prepar opens the
' device again.
Imports System.Runtime.InteropServices
Imports System.IO

Public Class TouchCardType

    ''' <summary>
    ''' Last native return code; each wrapper overwrites it, so it holds only the result of the most
    ''' recent call.
    ''' </summary>
    Private rd As Integer
    ''' <summary>
    ''' Device handle from ic_init, where -1 means closed; rd_init and rd_Prepar call ic_init only
    ''' while it is negative.
    ''' </summary>
    Private RDicdev As Integer = -1
    ''' <summary>
    ''' Filled by get_status in rd_status and rd_Prepar.
    ''' </summary>
    Private RDstatus As Integer = 0
    Private RDPort As Integer = 0
    Private RDBtl As Integer = 0
    ''' <summary>
    ''' Beep length that rd_exit sends when it is asked to close with no open handle.
    ''' </summary>
    Private erroBeepTime As Integer = 1


#Region "DLL引入"
    <DllImport("mwic_32.dll", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ic_init(ByVal port As Short, ByVal baud As Integer) As Integer
    End Function
    <DllImport("mwic_32.dll", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ic_exit(ByVal icdev As Integer) As Short
    End Function
    '短信4428空卡验证函数
    <DllImport("mwic_32.dll", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function chk_4428(ByVal icdev As Integer) As Integer
    End Function
    ' 4428写块
    <DllImport("mwic_32.dll", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function swr_4428(ByVal icdev As Integer, ByVal offset As Short, ByVal length As Short, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef data_buffer As String) As Short
    End Function
    ' 4428读块
    <DllImport("mwic_32.dll", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function srd_4428(ByVal icdev As Integer, ByVal offset As Integer, ByVal length As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef data_buffer As String) As Integer
    End Function
    '获得对应通道的状态;
    <DllImport("mwic_32.dll", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function get_status(ByVal icdev As Integer, ByRef status As Integer) As Integer
    End Function
    '设置控制字，模式设置
    <DllImport("mwic_32.dll", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function setsc_md(ByVal icdev As Integer, ByVal mode As Integer) As Integer
    End Function
    '读密码
    <DllImport("mwic_32.dll", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function csc_4428(ByVal icdev As Integer, ByVal le As Short, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef data_buffer As String) As Short
    End Function
    '设置密码
    <DllImport("mwic_32.dll", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function wsc_4428(ByVal icdev As Integer, ByVal le As Short, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef data_buffer As String) As Short
    End Function
    '将欲转换的字符串转换成ASC码，并存于指定的缓冲区
    <DllImport("mwic_32.dll", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function asc_hex(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef asc As String, ByRef hex As Byte, ByVal le As Integer) As Integer
    End Function
    <DllImport("mwic_32.dll", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function dv_beep(ByVal icdev As Integer, ByVal time As Short) As Short
    End Function
    '读数据,清除密码错误标志
    <DllImport("mwic_32.dll", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function rsc_4428(ByVal icdev As Integer, ByVal le As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef data_buffer As String) As Integer
    End Function

#End Region

    ''' <summary>
    ''' Setting a value of zero or above makes rd_init and rd_Prepar skip ic_init and use that
    ''' handle as it is.
    ''' </summary>
    Public Property rd_icdev() As Integer
        Get
            Return RDicdev
        End Get
        Set(ByVal value As Integer)
            RDicdev = value
        End Set
    End Property

    ''' <summary>
    ''' The rd_exit result is discarded, so a failed close shows up only as rd_exit's own message or
    ''' beep.
    ''' </summary>
    Public Sub rf_closeDevice()
        rd_exit()
    End Sub

    Public Function rd_init(ByVal Port As Integer, ByVal Btl As Integer) As Boolean

        If RDicdev < 0 Then
            RDicdev = ic_init(CType(Port, Short), Btl)
        End If
        ' If ic_init failed, the handle is still negative, so the rd_exit call beeps instead of
        ' closing anything before False is returned.
        If RDicdev < 0 Then
            rd_exit()
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' No return type is declared, so the dv_beep result comes back as Object; the current handle
    ''' is sent even when it is -1.
    ''' </summary>
    Public Function rd_beep(ByVal beeptime As Integer)
        Return dv_beep(RDicdev, CType(beeptime, Short))
    End Function
    Public Function rd_status() As Boolean
        rd = get_status(RDicdev, RDstatus)
        ' Only a negative code fails here, while most other wrappers reject any non-zero code.
        If rd < 0 Then
            rd_exit()
            Return False
        End If
        Return True
    End Function


    Public Function rd_chk4428() As Boolean
        rd = chk_4428(RDicdev)
        ' A failed check does not call rd_exit, so the device stays open.
        If rd <> 0 Then
            Return False
        End If
        Return True
    End Function
    Public Function rd_setsc_md(ByVal Mode As Integer) As Boolean
        rd = setsc_md(RDicdev, Mode)
        If rd <> 0 Then
            rd_exit()
            Return False
        End If
        Return True
    End Function
    Public Function rd_exit() As Boolean
        ' ic_exit is called only for an open handle, zero or above. Otherwise this beeps and
        ' returns False.
        If RDicdev >= 0 Then
            ' On a non-zero ic_exit result the handle is not reset, so later calls still treat the
            ' device as open.
            rd = ic_exit(RDicdev)
            If rd <> 0 Then
                MsgBox("IC卡系统出错,请重新启动IC卡程序!", MsgBoxStyle.Critical, "系统提示")
                Return False
            End If
            RDicdev = -1
            Return True
        Else
            rd = rd_beep(erroBeepTime)
            Return False
        End If
    End Function
    Public Function rd_srd4428(ByVal offset As Integer, ByVal length As Integer, ByRef data As String, Optional ByVal strType As String = "") As Boolean
        ' The VBByRefStr buffer is filled with length spaces before the call so that it can
        ' receive length characters.
        data = Space(length)
        rd = srd_4428(RDicdev, offset, length, data)
        If rd <> 0 Then
            ' The message box appears only when a label is given; the device is closed either way.
            If strType.Trim <> "" Then
                MsgBox("IC卡读取" & strType & "出错!", MsgBoxStyle.Critical, "系统提示")
            End If

            rd_exit()
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' data is passed ByVal, so the caller gets the read text only through the return value, which
    ''' is Nothing when the read fails.
    ''' </summary>
    Public Function rd_GetDataRd4428(ByVal offset As Integer, ByVal length As Integer, ByVal data As String, Optional ByVal strType As String = "")
        data = Space(length)
        rd = srd_4428(RDicdev, offset, length, data)
        If rd <> 0 Then
            If strType.Trim <> "" Then
                MsgBox("IC卡读取" & strType & "出错!", MsgBoxStyle.Critical, "系统提示")
            End If
            rd_exit()
            Return Nothing
        End If

        Return data
    End Function
    Public Function rd_csc4428(ByVal pass As String) As Boolean
        ' The code is checked with a length of 2; a failure returns False without closing the
        ' device.
        rd = csc_4428(RDicdev, 2, pass)
        If rd <> 0 Then
            Return False
        End If
        Return True
    End Function
    Public Function rd_swr4428(ByVal PassWord As String, ByVal offset As Short, ByVal length As Short, ByVal data As String, Optional ByVal strType As String = "") As Boolean
        ' Each write verifies the code first. A wrong code shows a message and keeps the device
        ' open, while a failed write closes it.
        rd = csc_4428(RDicdev, 2, PassWord)
        If rd <> 0 Then
            MsgBox("IC卡写密码校验错误!", MsgBoxStyle.Critical, "系统提示")
            Return False
        End If
        rd = swr_4428(RDicdev, offset, length, data)
        If rd <> 0 Then
            If strType.Trim <> "" Then
                MsgBox("IC卡写入" & strType & "出错!", MsgBoxStyle.Critical, "系统提示")
            End If
            rd_exit()
            Return False
        End If
        Return True
    End Function
    Public Function rd_wsc4428(ByVal newpass As String) As Boolean
        ' Writes newpass as the card code with a length of 2 and closes the device if the change
        ' fails.
        rd = wsc_4428(RDicdev, 2, newpass)
        If rd <> 0 Then
            rd_exit()
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' 初始化IC卡，这些操作不应在系统中出现，只用于初始化卡片的工具中
    ''' </summary>
    Public Function rd_initIC(Optional ByVal initPass As String = "") As Boolean
        ' Verification with "PP" picks the branch. If it succeeds, the card is erased with one
        ' 993-byte write. Otherwise initPass must verify, and the code is changed to "PP" before
        ' the erase.
        Dim strPass As String = "PP"
        Dim d As String
        ' Start offset of the erased area, used by both branches.
        Dim i As Integer = 27
        Dim strFlg As String = "2"
        Dim strBlock As String
        Dim j As Integer
        rd = csc_4428(RDicdev, 2, strPass)
        If rd <> 0 Then
            If initPass.Trim.Length = 0 Then
                MsgBox("初始密码不能为空!", MsgBoxStyle.Critical, "系统提示")
                Return False
            End If
            rd = csc_4428(RDicdev, 2, initPass)
            If rd <> 0 Then
                MsgBox("密码错误!", MsgBoxStyle.Critical, "系统提示")
                Return False
            End If
            ' After this change the card accepts "PP", so a later run of this routine takes the
            ' single-write branch.
            rd = wsc_4428(RDicdev, 2, strPass)
            If rd <> 0 Then
                MsgBox("修改密码失败!", MsgBoxStyle.Critical, "系统提示")
                Return False
            End If
            ' Writes 0xFF in 2-byte steps at offsets 27, 29, ... 1019, which is 497 writes ending
            ' at offset 1020; the first failed write ends the loop.
            While i <= 1019 AndAlso rd = 0
                strBlock = Chr(255) & Chr(255)
                rd = swr_4428(RDicdev, i, 2, strBlock)
                i = i + 2
            End While
        Else
            '删除
            d = Chr(255)
            ' d starts with one byte and gains 993 more, making 994, but only the first 993 are
            ' written, which covers offsets 27 to 1019.
            For j = 27 To 1019
                d = d & Chr(255)
            Next
            rd = swr_4428(RDicdev, i, 993, d)
        End If

        ' Both branches arrive here with rd holding the last write's result, so any failed erase
        ' write closes the device.
        If rd <> 0 Then
            MsgBox("初始化IC卡失败!", MsgBoxStyle.Critical, "系统提示")
            rd_exit()
            Return False
        End If
        '增加标志位

        rd = swr_4428(RDicdev, 222, 2, strFlg)
        ' Offset 222 lies inside the erased range, so the flag has to be written after the erase
        ' or the 0xFF fill would overwrite it.
        If rd <> 0 Then
            MsgBox("IC卡写入标志失败!", MsgBoxStyle.Critical, "系统提示")
            rd_exit()
            Return False
        End If
        ' The beep result is stored but not checked; True is returned once the flag is written.
        rd = dv_beep(RDicdev, 10)
        Return True
    End Function

    ''' <summary>
    ''' Uses the same open step as rd_init, then sets mode 1 and checks status; a failure at any
    ''' step closes the device.
    ''' </summary>
    Public Function rd_Prepar(ByVal Port As Integer, ByVal Btl As Integer) As Boolean
        If RDicdev < 0 Then
            RDicdev = ic_init(CType(Port, Short), Btl)
        End If
        If RDicdev < 0 Then
            rd_exit()
            Return False
        End If
        rd = setsc_md(RDicdev, 1)
        If rd <> 0 Then
            MsgBox("设置IC卡读写器出错,请重新启动系统!", MsgBoxStyle.Critical, "系统提示")
            rd_exit()
            Return False
        End If
        rd = get_status(RDicdev, RDstatus)
        ' As in rd_status, only a negative status code counts as a failure.
        If rd < 0 Then

            MsgBox("检查IC端口状态出错,请重新启动系统!", MsgBoxStyle.Critical, "系统提示")
            rd_exit()
            Return False
        End If
        Return True
    End Function
    Public Function IcDevice_Prepare() As Boolean
        Dim Btl As Integer
        Dim Port As Integer
        Dim listPortBtl As New ArrayList
        ' A Nothing result covers both a missing file and a malformed line.
        listPortBtl = GetIcinit()
        If listPortBtl Is Nothing Then
            MsgBox("获取端口和波特率失败", MsgBoxStyle.Exclamation, "系统提示")
            Return False
        End If
        ' Both entries must parse as integers; the baud entry keeps the leading space left by
        ' Split until this Trim removes it.
        Port = CType(listPortBtl(0).ToString.Trim, Integer)
        Btl = CType(listPortBtl(1).ToString.Trim, Integer)
        If rd_Prepar(Port, Btl) = False Then
            Return False
        End If
        Return True
    End Function
    Public Function GetIcinit() As ArrayList
        '初始化IC连接串口 BTL
        Dim connect As New ArrayList
        ' The file is looked up in the current working directory, which need not be the
        ' executable's folder.
        Dim fileName As String = System.IO.Directory.GetCurrentDirectory() & "\zdic.ick"
        Dim strPort As String '串口
        Dim str As String
        'zdic.ick文件中第一行为串口，第二行为波特率
        If Not (IO.File.Exists(fileName)) Then
            Return Nothing
        End If
        Dim dirFile As New System.IO.StreamReader(fileName)
        Try
            str = String.Empty
            strPort = String.Empty
            str = dirFile.ReadLine()
            ' ReadLine returns Nothing at end of file, so an empty file makes Trim throw and the
            ' Catch returns Nothing.
            If str.Trim.Length = 0 Then
                Return Nothing
            End If
            If str.ToUpper.Contains("COM") Then
                ' Takes the single character after COM and subtracts 1: "Port: COM2" gives "
                ' COM2", then "2", then 1, stored as "1". A line with no colon throws and ends in
                ' the Catch.
                strPort = CStr(str.Split(":")(1).Trim.Substring(3, 1) - 1)
            ElseIf str.ToUpper().Contains("LPT") Then
                ' Any line that contains LPT maps to port 888.
                strPort = "888"
            Else
                Return Nothing
            End If
            connect.Add(strPort)
            str = dirFile.ReadLine
            If str.Trim.Length = 0 Then
                Return Nothing
            End If
            ' The text after the colon is added untrimmed, so "Baud: 9600" adds " 9600".
            connect.Add(str.Split(":")(1))
            Return connect
        Catch ex As Exception
            Return Nothing
        Finally
            ' Finally also runs on each Return inside Try, so the reader is closed on every path
            ' once it has been opened.
            dirFile.Close()
        End Try
    End Function
End Class
