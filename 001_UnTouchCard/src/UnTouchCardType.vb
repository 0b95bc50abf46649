''' <summary>
''' Wraps a native contactless card reader library so that callers can open a reader, select a card,
''' load a key, authenticate a sector, and then read, write or change the value of its blocks, with
''' results reduced to Boolean, string or integer values. All methods share the handle in _icdev,
''' the last status in st, the sector in _secNo and the mode in _keyMode. The high-level methods
''' rf_ReadText, rf_WriteText, rf_DecVal and m1_init set the sector and mode, then call the m1_
''' steps in a fixed order: get card, load key, authenticate, then access blocks. Block numbers are
''' the sector times four plus an offset, so sectors 9 to 12 cover blocks 36 to 50. A failed key
''' load closes the reader and sets the handle to -1, so dev_init must run again before further card
''' work.
''' </summary>
Public Class UnTouchCardType
    ''' <summary>
    ''' Durations handed to rf_beep through dev_beep: the longer 30 marks a failure and the shorter
    ''' 10 marks a success.
    ''' </summary>
    Dim erroBeepTime As Integer = 30
    Dim okBeepTime As Integer = 10

    ''' <summary>
    ''' Key buffers that the load and sector-change methods rebuild as six zero bytes before each
    ''' call. Element 0 is passed by reference, which gives the native side the address of the
    ''' buffer.
    ''' </summary>
    Dim keyA() As Byte
    Dim keyB() As Byte
    ''' <summary>
    ''' Status of the most recent native call. Every check in the class treats 0 as success and any
    ''' other value as failure.
    ''' </summary>
    Dim st As Integer

    ''' <summary>
    ''' -1 marks that no reader is open. dev_init opens one only while this is negative, and
    ''' dev_Exit or a failed key load sets it back.
    ''' </summary>
    Dim _icdev As Integer = -1
    ''' <summary>
    ''' Mode passed to rf_card by m1_getCarNo each time a card is requested.
    ''' </summary>
    Dim _carMode As Integer = 1

    ''' <summary>
    ''' Port and baud rate that dev_init passes to rf_init when it opens the reader.
    ''' </summary>
    Private port As Integer = 0
    Private baud As Integer = 115200
    ''' <summary>
    ''' Selects which buffer the load methods use: 0, 1 and 2 pick keyA, and any other value picks
    ''' keyB. It is also the mode sent to rf_authentication. m1_init sets it to 4, and that value
    ''' stays in place afterwards.
    ''' </summary>
    Private _keyMode As Short = 0

    ''' <summary>
    ''' Current sector. The load, authentication and sector-change calls use it, and block addresses
    ''' are computed from it as _secNo * 4 plus 0, 1 or 2.
    ''' </summary>
    Private _secNo As Short

#Region "函数声明"
    ' '----------------------------------------------------------------------------------
    ' '系统函数
    Public Declare Function rf_config Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal mode As Integer, ByVal baud As Integer) As Integer
    ''' <summary>
    ''' Returns the reader handle that the other calls expect as icdev. dev_init treats a negative
    ''' result as a failed open.
    ''' </summary>
    Public Declare Function rf_init Lib "mwrf32.dll" (ByVal port As Integer, ByVal baud As Integer) As Integer
    Public Declare Function rf_exit Lib "mwrf32.dll" (ByVal icdev As Integer) As Short
    ' '---------------------------------------------------------------------------------------
    ' '卡操作函数

    Public Declare Function rf_request Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal mode As Integer, ByVal atr_type As Integer) As Integer
    Public Declare Function rf_anticoll Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal Bcnt As Integer, ByVal Snr As Integer) As Integer
    Public Declare Function rf_select Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal Snr As Integer, ByVal Size As Integer) As Integer


    ''' <summary>
    ''' Snr receives the card serial by reference, and a return of 0 means a card was found.
    ''' </summary>
    Public Declare Function rf_card Lib "mwrf32.dll" (ByVal icdev As Short, ByVal mode As Short, ByRef Snr As Integer) As Short

    ''' <summary>
    ''' nkey is the first byte of a key buffer, passed by reference so that the whole buffer is
    ''' reachable from it.
    ''' </summary>
    Public Declare Function rf_load_key Lib "mwrf32.dll" (ByVal icdev As Short, ByVal mode As Short, ByVal secnr As Short, ByRef nkey As Byte) As Short
    Public Declare Function rf_load_key_hex Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal mode As Integer, ByVal secnr As Integer, ByVal nkey As String) As Integer
    Public Declare Function rf_authentication Lib "mwrf32.dll" (ByVal icdev As Short, ByVal mode As Short, ByVal scenr As Integer) As Short

    ''' <summary>
    ''' sdata is the first byte of a receive buffer, and the block contents are written into it
    ''' starting at that element.
    ''' </summary>
    Public Declare Function rf_read Lib "mwrf32.dll" (ByVal icdev As Short, ByVal Adr As Short, ByRef sdata As Byte) As Integer
    Public Declare Function rf_read_hex Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal Adr As Integer, ByVal sdata As String) As Integer
    Public Declare Function rf_write Lib "mwrf32.dll" (ByVal icdev As Short, ByVal Adr As Short, ByRef sdata As Byte) As Short
    Public Declare Function rf_write_hex Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal Adr As Integer, ByVal sdata As String) As Integer
    Public Declare Function rf_check_write Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal Snr As Integer, ByVal mode As Integer, ByVal Adr As Integer, ByVal sdata As String) As Integer
    Public Declare Function rf_check_writehex Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal Snr As Integer, ByVal mode As Integer, ByVal Adr As Integer, ByVal sdata As String) As Integer

    Public Declare Function rf_initval Lib "mwrf32.dll" (ByVal icdev As Short, ByVal Adr As Short, ByVal value As Integer) As Short
    ''' <summary>
    ''' value receives the block value by reference when the call returns 0.
    ''' </summary>
    Public Declare Function rf_readval Lib "mwrf32.dll" (ByVal icdev As Short, ByVal Adr As Short, ByRef value As Integer) As Short
    Public Declare Function rf_increment Lib "mwrf32.dll" (ByVal icdev As Short, ByVal Adr As Short, ByVal value As Integer) As Short
    Public Declare Function rf_decrement Lib "mwrf32.dll" (ByVal icdev As Short, ByVal Adr As Short, ByVal value As Integer) As Short
    Public Declare Function rf_restore Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal Adr As Integer) As Integer
    Public Declare Function rf_transfer Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal Adr As Integer) As Integer
    Public Declare Function rf_halt Lib "mwrf32.dll" (ByVal icdev As Integer) As Integer

    Public Declare Function rf_HL_increment Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal mode As Integer, ByVal secnr As Integer, ByVal value As Integer, ByVal Snr As Integer, ByVal svalue As Integer, ByVal ssnr As Integer) As Integer
    Public Declare Function rf_HL_decrement Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal mode As Integer, ByVal secnr As Integer, ByVal value As Integer, ByVal Snr As Integer, ByVal svalue As Integer, ByVal ssnr As Integer) As Integer
    Public Declare Function rf_HL_write Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal mode As Integer, ByVal Adr As Integer, ByVal Snr As Integer, ByVal sdata As String) As Integer
    Public Declare Function rf_HL_read Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal mode As Integer, ByVal Adr As Integer, ByVal Snr As Integer, ByVal sdata As String, ByVal ssnr As Integer) As Integer
    Public Declare Function rf_HL_writehex Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal mode As Integer, ByVal Adr As Integer, ByVal Snr As Integer, ByVal sdata As String) As Integer
    Public Declare Function rf_HL_readhex Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal mode As Integer, ByVal Adr As Integer, ByVal Snr As Integer, ByVal sdata As String, ByVal Rsnr As Integer) As Integer
    Public Declare Function rf_HL_initval Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal mode As Integer, ByVal secnr As Integer, ByVal value As Integer, ByVal Snr As Integer) As Integer
    Public Declare Function rf_initval_ml Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal value As Integer) As Integer
    Public Declare Function rf_readval_ml Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal value As Integer) As Integer
    Public Declare Function rf_decrement_ml Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal value As Integer) As Integer
    Public Declare Function rf_decrement_transfer Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal Adr As Integer, ByVal value As Integer) As Integer
    Public Declare Function rf_authentication_2 Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal mode As Integer, ByVal keynr As Integer, ByVal Adr As Integer) As Integer
    '-----------------------------------------------------------------
    '射频卡复位函数
    Public Declare Function rf_reset Lib "mwrf32.dll" (ByVal icdev As Short, ByVal msec As Integer) As Short

    '-------------------------------------------------------------
    '获取应答状态
    Public Declare Function rf_get_status Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal status As String) As Integer
    ' '--------------------------------------------------------------------------------
    ' '密钥算法函数
    Public Declare Function rf_encrypt Lib "mwrf32.dll" (ByVal key As String, ByVal ptrsource As String, ByVal msglen As Integer, ByVal ptrdest As String) As Integer
    Public Declare Function rf_decrypt Lib "mwrf32.dll" (ByVal key As String, ByVal ptrsource As String, ByVal msglen As Integer, ByVal ptrdest As String) As Integer
    ' '----------------------------------------------------------------------------
    ' '设备控制函数

    Public Declare Function lib_ver Lib "mwrf32.dll" (ByVal str_ver As String) As Integer
    Public Declare Function rf_beep Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal time1 As Integer) As Integer
    Public Declare Function rf_srd_snr Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal offset As Integer, ByVal rec_buffer As String) As Integer
    Public Declare Function rf_srd_eeprom Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal offset As Integer, ByVal lenth As Integer, ByVal rec_buffer As String) As Integer
    Public Declare Function rf_swr_eeprom Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal offset As Integer, ByVal lenth As Integer, ByVal send_buffer As String) As Integer


    Public Declare Function rf_changeb3 Lib "mwrf32.dll" (ByVal Adr As Short, ByVal secer As Integer, ByRef KeyA As Byte, ByVal B0 As Integer, ByVal B1 As Integer, ByVal B2 As Integer, ByVal B3 As Integer, ByVal Bk As Integer, ByRef KeyB As Byte) As Short

    '函数功能：设置数码管的显示值（16进制格式）
    Public Declare Function rf_disp8 Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal pt_mode As Integer, ByRef digit As Byte) As Integer

    Public Declare Function rf_gettimehex Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal time As String) As Integer
    Public Declare Function rf_settimehex Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal time As String) As Integer
    Public Declare Function rf_setbright Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal value As Integer) As Integer
    Public Declare Function rf_ctl_mode Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal mode As Integer) As Integer
    Public Declare Function rf_disp_mode Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal mode As Integer) As Integer
    Public Declare Function rf_comm_check Lib "mwrf32.dll" (ByVal icdev As Integer, ByVal mode As Integer) As Integer

    Public Declare Function set_host_check Lib "mwrf32.dll" (ByVal mode As Integer) As Integer
    Public Declare Function set_host_485 Lib "mwrf32.dll" (ByVal mode As Integer) As Integer
#End Region

    ''' <summary>
    ''' Sector used by the next load, authentication or initialisation. The high-level methods
    ''' assign it before calling those steps.
    ''' </summary>
    Public Property secNo() As Short
        Get
            Return _secNo
        End Get
        Set(ByVal value As Short)
            _secNo = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the current reader handle, which is -1 while no reader is open.
    ''' </summary>
    Public Property icdev() As Short
        Get
            Return _icdev
        End Get
        Set(ByVal value As Short)
        End Set
    End Property

    ''' <summary>
    ''' Key mode read by the load and authentication methods. It decides both which key buffer is
    ''' loaded and the mode used to authenticate.
    ''' </summary>
    Public Property keyMode() As Short
        Get
            Return _keyMode
        End Get
        Set(ByVal value As Short)
            _keyMode = value
        End Set
    End Property

    '设备初始化
    Function dev_init() As Boolean
        ' Opens the reader only when no handle is held, so repeated calls reuse a handle that is
        ' already open.
        If _icdev < 0 Then
            _icdev = rf_init(port, baud)
        End If
        ' Checked again after the open attempt, so a negative result from rf_init is reported as
        ' False here.
        If _icdev < 0 Then
            dev_beep(erroBeepTime)
            rf_exit(_icdev)
            Return False
        End If
        Return True
    End Function
    '设备响声
    Function dev_beep(ByVal beeptime As String)
        ' Returns the raw status from rf_beep. Most callers ignore it, and dev_Exit stores it in
        ' st.
        Return rf_beep(_icdev, beeptime)
    End Function

    'M1  取卡
    Function m1_getCarNo() As String
        ' rf_card writes the serial into carNo by reference, and st keeps the call status.
        Dim carNo As Integer = 0
        st = rf_card(_icdev, _carMode, carNo)
        If st = 0 Then
            ' Formats the serial as uppercase hex without padding; for example, 255 becomes "FF".
            ' ToString("X") turns a negative serial into its two's-complement digits (-1 becomes
            ' "FFFFFFFF"), so the "-1" failure value cannot come from a real serial.
            Return carNo.ToString("X")
        Else
            Return "-1"
        End If
    End Function

    'M1  密码加载
    Function m1_load_keyA() As Boolean
        keyA = {&H0, &H0, &H0, &H0, &H0, &H0}
        keyB = {&H0, &H0, &H0, &H0, &H0, &H0}
        ' Modes 0, 1 and 2 load from keyA, and every other mode loads from keyB. Both buffers were
        ' just filled with the same zero bytes.
        If (_keyMode = &H0 Or _keyMode = &H1 Or _keyMode = &H2) Then
            st = rf_load_key(_icdev, _keyMode, _secNo, keyA(0))
            If st = 0 Then
                Return True
            Else
                ' A failed load closes the reader and clears the handle, so a later call must go
                ' through dev_init before it can reach the device again.
                rf_exit(_icdev)
                _icdev = -1
                Return False
            End If
        Else
            st = rf_load_key(_icdev, _keyMode, _secNo, keyB(0))
            If st = 0 Then
                Return True
            Else
                rf_exit(_icdev)
                _icdev = -1
                Return False
            End If
        End If
    End Function

    'M1  密码加载
    Function m1_load_keyB() As Boolean
        ' The body matches m1_load_keyA, so which buffer is loaded still depends only on _keyMode,
        ' not on this method's name.
        keyA = {&H0, &H0, &H0, &H0, &H0, &H0}
        keyB = {&H0, &H0, &H0, &H0, &H0, &H0}
        If (_keyMode = &H0 Or _keyMode = &H1 Or _keyMode = &H2) Then
            st = rf_load_key(_icdev, _keyMode, _secNo, keyA(0))
            If st = 0 Then
                Return True
            Else
                rf_exit(_icdev)
                _icdev = -1
                Return False
            End If
        Else
            st = rf_load_key(_icdev, _keyMode, _secNo, keyB(0))
            If st = 0 Then
                Return True
            Else
                rf_exit(_icdev)
                _icdev = -1
                Return False
            End If
        End If
    End Function

    'M1  停止
    Function m1_Halt() As Boolean
        ' Ends the session with the selected card. The init and write flows call m1_getCarNo again
        ' before they touch another sector.
        st = rf_halt(_icdev)
        If st = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ' M1  密码认证
    Function m1_authentic() As Boolean
        ' Authenticates sector _secNo with mode _keyMode. It relies on a card already selected by
        ' m1_getCarNo and a key already loaded for the same sector.
        st = rf_authentication(_icdev, _keyMode, _secNo)
        If st = 0 Then
            Return True
        Else
            Return False
        End If
    End Function


    'M1  读卡
    Function m1_ReadText(ByVal blockNo As Short) As Object
        ' Declaring readData(16) gives 17 elements, indexes 0 to 16, and rf_read fills the buffer
        ' from element 0.
        Dim readData(16) As Byte
        ' A failed read returns "-1", the failure value rf_ReadText checks for.
        st = rf_read(_icdev, blockNo, readData(0))
        If st <> 0 Then
            Return "-1"
        End If
        If readData.Length = 0 Then
            Return ""
        Else
            ' Decodes with the system default code page, then removes trailing zero bytes and
            ' surrounding spaces. For example, the bytes "AB" followed by fifteen zeros come back
            ' as "AB".
            Return System.Text.Encoding.Default.GetString(readData).TrimEnd(ChrW(0)).Trim
        End If
    End Function

    'M1 读卡
    Function m1_ReadVal(ByVal blockNo As Short) As Object
        ' Returns the value stored in the block as an Integer, or -1 when rf_readval reports a
        ' failure.
        Dim value As Integer = 0
        st = rf_readval(_icdev, blockNo, value)
        If st = 0 Then
            Return value
        Else
            Return -1
        End If
    End Function

    '退出
    Function dev_Exit() As Boolean
        ' Resets the reader for 60 before it closes, then sets the handle to -1 so that dev_init
        ' will open the reader again.
        If _icdev >= 0 Then
            st = rf_reset(_icdev, 60)
            st = rf_exit(_icdev)
            st = -1
            _icdev = -1
            Return True
        Else
            ' When no reader is open, the only action is an error beep, and the method returns
            ' False.
            st = dev_beep(erroBeepTime)
            Return False
        End If
    End Function

    Function m1_writeText(ByVal blockNo As Short, ByVal value As String) As Boolean
        ' A 17-byte buffer, initially all zeros, so any bytes the value does not fill are sent as
        ' zero.
        Dim writeData(16) As Byte
        ' A blank or whitespace-only value is written as two spaces. m1_ReadText trims these back
        ' to an empty string.
        If value.Trim = "" Then
            value = Space(2)
        End If

        ' Encodes with the system default code page, where a character may take more than one
        ' byte.
        Dim valueData() As Byte = System.Text.Encoding.Default.GetBytes(value)
        ' Copies at most 17 bytes, so longer input is cut off. For example, "ABC" becomes 3 bytes
        ' followed by 14 zeros.
        Array.Copy(valueData, writeData, Math.Min(valueData.Length, writeData.Length))
        st = rf_write(_icdev, blockNo, writeData(0))
        If st = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    'M1 存值
    Function m1_IncVal(ByVal blockNo As Short, ByVal count As Integer) As Boolean
        ' Adds count to the value held in blockNo. Only the status decides the result.
        st = rf_increment(_icdev, blockNo, count)
        If st = 0 Then
            Return True
        Else
            Return False
        End If
    End Function


    'M1 消耗值
    Function m1_DecVal(ByVal blockNo As Short, ByVal count As Integer) As Boolean
        ' Subtracts count from the value held in blockNo. rf_DecVal uses this for block 45.
        st = rf_decrement(_icdev, blockNo, count)
        If st = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    'M1  密码加载
    Function dev_loadkey_Factory() As Boolean
        ' Loads the zero-filled keyA buffer with the current mode and sector, whatever buffer
        ' _keyMode would pick in the other load methods. On failure it beeps, then closes the
        ' reader and sets the handle to -1.
        keyA = {&H0, &H0, &H0, &H0, &H0, &H0}
        st = rf_load_key(_icdev, _keyMode, _secNo, keyA(0))
        If st = 0 Then
            Return True
        Else
            dev_beep(erroBeepTime)
            rf_exit(_icdev)
            _icdev = -1
            Return False
        End If
    End Function

    '恢复厂值
    Function m1_initPartA() As Boolean
        Dim intBlock As Short
        keyA = {&H0, &H0, &H0, &H0, &H0, &H0}
        keyB = {&H0, &H0, &H0, &H0, &H0, &H0}
        ' Rewrites the sector's control data from the two key buffers and the listed bytes. No
        ' block is written unless this call succeeds.
        st = rf_changeb3(_icdev, _secNo, keyA(0), &H0, &H0, &H0, &H4, &H0, keyB(0))
        If st = 0 Then
            Dim tmpCard(16) As Byte
            ' The first block of the sector; for sector 11, the three blocks are 44, 45 and 46.
            ' Block 0 is zeroed, and blocks 1 and 2 are set up as values of 0.
            intBlock = _secNo * 4
            st = rf_write(_icdev, intBlock, tmpCard(0))
            If st = 0 Then
                intBlock = _secNo * 4 + 1
                st = rf_initval(_icdev, intBlock, 0)
                If st = 0 Then
                    intBlock = _secNo * 4 + 2
                    st = rf_initval(_icdev, intBlock, 0)
                    ' Returns the outcome of the last step. Any earlier failure has already
                    ' returned False, and st keeps that failure's code.
                    Return st = 0
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    '初始化partB
    Function m1_initPartB() As Boolean
        Dim intBlock As Short
        Dim tmpCardD1 As Byte()
        Dim tmpCardD2 As Byte()
        Dim tmpCardD3 As Byte()
        keyA = {&H0, &H0, &H0, &H0, &H0, &H0}
        keyB = {&H0, &H0, &H0, &H0, &H0, &H0}
        st = rf_changeb3(_icdev, _secNo, keyA(0), &H0, &H0, &H0, &H4, &H0, keyB(0))
        If st = 0 Then
            intBlock = _secNo * 4
            ' Block 0 of the sector stores today's date as a short string in the current culture's
            ' format.
            tmpCardD1 = System.Text.Encoding.Default.GetBytes(System.DateTime.Now.Date.ToShortDateString.Trim)
            ' Resizing to 17 bytes pads a short string with zeros and cuts a longer one, matching
            ' the buffer size used elsewhere.
            Array.Resize(tmpCardD1, 17)
            st = rf_write(_icdev, intBlock, tmpCardD1(0))
            If st <> 0 Then
                Return False
            End If
            intBlock = _secNo * 4 + 1
            ' Block 1 stores the current time as a long string, padded or cut to 17 bytes in the
            ' same way.
            tmpCardD2 = System.Text.Encoding.Default.GetBytes(System.DateTime.Now.ToLongTimeString.Trim)
            Array.Resize(tmpCardD2, 17)
            st = rf_write(_icdev, intBlock, tmpCardD2(0))
            If st = 0 Then
                ' Block 2 is written as all zeros.
                tmpCardD3 = New Byte(16) {}
                intBlock = _secNo * 4 + 2
                st = rf_write(_icdev, intBlock, tmpCardD3(0))
                Return st = 0
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    '读取卡内电子钱包消耗的金额
    Function rf_ReadText(ByVal IntBlock As Short) As String
        Dim tmpstr As String = String.Empty
        ' Maps the three usable blocks of sectors 9 to 12 to their sector. For example, block 45
        ' falls in 44 to 46 and gives sector 11. Blocks 39, 43 and 47, and anything outside 36 to
        ' 50, return "-1" without touching the card.
        If (IntBlock >= 36 And IntBlock <= 38) Then
            secNo = 9
        ElseIf (IntBlock >= 40 And IntBlock <= 42) Then
            secNo = 10
        ElseIf (IntBlock >= 44 And IntBlock <= 46) Then
            secNo = 11
        ElseIf (IntBlock >= 48 And IntBlock <= 50) Then
            secNo = 12
        Else
            Return "-1"
        End If
        ' Loads the key for the chosen sector with the current _keyMode. A failure shows a
        ' message, halts the card and returns "-1".
        If Not m1_load_keyB() Then
            MsgBox("安全码加载失败！", vbOKOnly + vbCritical, "系统提示")
            m1_Halt()
            Return "-1"
        End If
        If Not m1_authentic() Then
            MsgBox("密码认证失败！", vbOKOnly + vbCritical, "系统提示")
            m1_Halt()
            Return "-1"
        End If
        ' m1_ReadText returns Object, and ToString yields the text "-1" when the read fails, so
        ' that is the value compared here.
        tmpstr = m1_ReadText(IntBlock).ToString.Trim
        If tmpstr = "-1" Then
            MsgBox("数据读取失败！", vbOKOnly + vbCritical, "系统提示")
            Return "-1"
        Else
            ' The success beep sounds only after a read that returned text.
            dev_beep(okBeepTime)
            Return tmpstr.Trim
        End If
    End Function

    '卡内存值，
    Function rf_DecVal(ByVal DecPoint As Integer) As Boolean
        Dim Lblock As Short
        ' The sector is fixed at 11, so the block is 11 * 4 + 1 = 45. m1_init prepares this block
        ' as a value of 0 through m1_initPart2.
        secNo = 11
        If Not m1_load_keyA() Then
            MsgBox("partA安全码加载失败！", vbOKOnly + vbCritical, "系统提示")
            m1_Halt()
            Return False
        End If
        If Not m1_authentic() Then
            MsgBox("partA密码认证失败！", vbOKOnly + vbCritical, "系统提示")
            m1_Halt()
            Return False
        End If

        Lblock = CType(secNo * 4 + 1, Short)
        ' Decrements block 45 by DecPoint. A failure shows a message but does not beep or halt the
        ' card.
        If Not m1_DecVal(Lblock, DecPoint) Then
            MsgBox("客户积分写入失败！", vbOKOnly + vbCritical, "系统提示")
            Return False
        End If

        dev_beep(okBeepTime)
        Return True

    End Function

    '恢复厂值
    Function m1_initPart1() As Boolean
        Dim intBlock As Short

        keyA = {&H0, &H0, &H0, &H0, &H0, &H0}
        keyB = {&H0, &H0, &H0, &H0, &H0, &H0}
        ' Changes the sector's control data, then writes zeros to all three data blocks. m1_init
        ' uses this for sectors 9 and 10.
        st = rf_changeb3(_icdev, _secNo, keyA(0), &H0, &H0, &H0, &H4, &H0, keyB(0))
        If st = 0 Then
            Dim tmpCard(16) As Byte
            intBlock = _secNo * 4
            st = rf_write(_icdev, intBlock, tmpCard(0))
            If st = 0 Then
                intBlock = _secNo * 4 + 1
                st = rf_write(_icdev, intBlock, tmpCard(0))
                If st = 0 Then
                    intBlock = _secNo * 4 + 2
                    st = rf_write(_icdev, intBlock, tmpCard(0))
                    Return st = 0
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    '恢复厂值
    Function m1_initPart2() As Boolean
        Dim intBlock As Short
        keyA = {&H0, &H0, &H0, &H0, &H0, &H0}
        keyB = {&H0, &H0, &H0, &H0, &H0, &H0}
        ' Block 1 is set up as a value of 0, while blocks 0 and 2 are zeroed as data. m1_init uses
        ' this for sector 11, whose block 45 rf_DecVal later decrements.
        st = rf_changeb3(_icdev, _secNo, keyA(0), &H0, &H0, &H0, &H4, &H0, keyB(0))
        If st = 0 Then
            Dim tmpCard(16) As Byte
            intBlock = _secNo * 4
            st = rf_write(_icdev, intBlock, tmpCard(0))
            If st = 0 Then
                intBlock = _secNo * 4 + 1
                st = rf_initval(_icdev, intBlock, 0)
                If st = 0 Then
                    intBlock = _secNo * 4 + 2
                    st = rf_write(_icdev, intBlock, tmpCard(0))
                    Return st = 0
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    '恢复厂值
    Function m1_initPart3() As Boolean
        Dim intBlock As Short
        keyA = {&H0, &H0, &H0, &H0, &H0, &H0}
        keyB = {&H0, &H0, &H0, &H0, &H0, &H0}
        ' All three blocks are set up as values of 0. m1_init uses this for sector 12, which
        ' covers blocks 48, 49 and 50.
        st = rf_changeb3(_icdev, _secNo, keyA(0), &H0, &H0, &H0, &H4, &H0, keyB(0))
        If st = 0 Then
            intBlock = _secNo * 4
            st = rf_initval(_icdev, intBlock, 0)
            If st = 0 Then
                intBlock = _secNo * 4 + 1
                st = rf_initval(_icdev, intBlock, 0)
                If st = 0 Then
                    intBlock = _secNo * 4 + 2
                    st = rf_initval(_icdev, intBlock, 0)
                    Return st = 0
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    '初始化M1卡
    Function m1_init(ByVal strFlag As Boolean) As Boolean
        ' Four flags record which sector parts have finished.
        Dim tmpCarNo As String
        Dim boolOne As Boolean = False
        Dim boolTwo As Boolean = False
        Dim boolThree As Boolean = False
        Dim boolThour As Boolean = False

        'part1
        tmpCarNo = m1_getCarNo()
        If tmpCarNo = "-1" Then
            Return False
        End If

        ' Sector 9 first. The mode is set to 4 once, and the following parts and later calls on
        ' this object keep using that mode.
        secNo = 9
        keyMode = 4
        ' strFlag chooses between dev_loadkey_Factory and m1_load_keyA. A failure in either one
        ' also closes the reader, so the whole sequence stops.
        If strFlag Then
            If Not dev_loadkey_Factory() Then
                dev_beep(erroBeepTime)
                Return False
            End If
        Else
            If Not m1_load_keyA() Then
                dev_beep(erroBeepTime)
                Return False
            End If
        End If


        If Not m1_authentic() Then
            dev_beep(erroBeepTime)
            Return False
        End If

        ' If a later part fails, the method returns False while sectors already done stay
        ' rewritten; for example, sectors 9 and 10 stay changed when sector 11 fails.
        If Not m1_initPart1() Then
            dev_beep(erroBeepTime)
            m1_Halt()
            Return False
        End If
        m1_Halt()
        boolOne = True

        'part2
        tmpCarNo = m1_getCarNo()
        If tmpCarNo = "-1" Then
            Return False
        End If
        secNo = 10
        If strFlag Then
            If Not dev_loadkey_Factory() Then
                dev_beep(erroBeepTime)
                Return False
            End If
        Else
            If Not m1_load_keyA() Then
                dev_beep(erroBeepTime)
                Return False
            End If
        End If


        If Not m1_authentic() Then
            dev_beep(erroBeepTime)
            Return False
        End If

        If Not m1_initPart1() Then
            dev_beep(erroBeepTime)
            m1_Halt()
            Return False
        End If
        m1_Halt()
        boolTwo = True

        'part3
        tmpCarNo = m1_getCarNo()
        If tmpCarNo = "-1" Then
            Return False
        End If
        secNo = 11
        If strFlag Then
            If Not dev_loadkey_Factory() Then
                dev_beep(erroBeepTime)
                Return False
            End If
        Else
            If Not m1_load_keyA() Then
                dev_beep(erroBeepTime)
                Return False
            End If
        End If


        If Not m1_authentic() Then
            dev_beep(erroBeepTime)
            Return False
        End If

        ' Sector 11 uses m1_initPart2, which prepares block 45 as a value block.
        If Not m1_initPart2() Then
            dev_beep(erroBeepTime)
            m1_Halt()
            Return False
        End If

        m1_Halt()
        boolThree = True

        'part4
        tmpCarNo = m1_getCarNo()
        If tmpCarNo = "-1" Then
            Return False
        End If
        secNo = 12
        If strFlag Then
            If Not dev_loadkey_Factory() Then
                dev_beep(erroBeepTime)
                Return False
            End If
        Else
            If Not m1_load_keyA() Then
                dev_beep(erroBeepTime)
                Return False
            End If
        End If


        If Not m1_authentic() Then
            dev_beep(erroBeepTime)
            Return False
        End If

        ' Sector 12 uses m1_initPart3, which sets up blocks 48 to 50 as values of 0.
        If Not m1_initPart3() Then
            dev_beep(erroBeepTime)
            m1_Halt()
            Return False
        End If

        m1_Halt()
        boolThour = True

        ' Every earlier failure returns before its flag is set, so this check sees all four flags
        ' set.
        If boolOne And boolTwo And boolThree And boolThour Then
            Return True
        Else
            Return False
        End If
    End Function

    '电子钱包置初始化
    Function rf_WriteText(ByVal IntBlock As Short, ByVal strValue As String) As Boolean
        Dim tmpCarNo As String = ""

        'part1
        tmpCarNo = m1_getCarNo()
        If tmpCarNo = "-1" Then
            Return False
        End If

        ' Uses the same block-to-sector mapping as rf_ReadText; for example, block 37 gives sector
        ' 9. Any other block returns False.
        If (IntBlock >= 36 And IntBlock <= 38) Then
            secNo = 9
        ElseIf (IntBlock >= 40 And IntBlock <= 42) Then
            secNo = 10
        ElseIf (IntBlock >= 44 And IntBlock <= 46) Then
            secNo = 11
        ElseIf (IntBlock >= 48 And IntBlock <= 50) Then
            secNo = 12
        Else
            Return False
        End If

        ' A failed key load or authentication halts the card and returns False without showing a
        ' message.
        If Not m1_load_keyA() Then
            m1_Halt()
            Return False
        End If

        If Not m1_authentic() Then
            m1_Halt()
            Return False
        End If

        ' Writes the trimmed value through m1_writeText, which pads it or cuts it to 17 bytes.
        ' There is no halt or beep on either outcome.
        If Not m1_writeText(IntBlock, strValue.Trim) Then
            Return False
        End If

        Return True
    End Function

End Class
