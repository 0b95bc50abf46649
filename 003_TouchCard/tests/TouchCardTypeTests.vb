''' <summary>
''' Jobs T1-T4 and the rules they rest on, run against the mwic_32 stand-in. Each test works in
''' its own temporary folder, which holds zdic.ick and the card file (MWIC_CARD); a new card's
''' password is MWIC_NEWPASS. zdic.ick is opened by a backslash path: run with MONO_IOMAP=all.
''' </summary>
Public Class TouchCardTypeTests
    Implements IDisposable

    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' The old working folder is kept because the constructor moves into the test folder, where
    ''' zdic.ick is looked for, and Dispose must move back before deleting it.
    ''' </summary>
    Private ReadOnly _oldFolder As String = Directory.GetCurrentDirectory()
    Private ReadOnly _card As New TouchCardType
    Private ReadOnly _dialogs As New DialogCloser

    Public Sub New()
        Directory.CreateDirectory(_folder)
        Directory.SetCurrentDirectory(_folder)
        Environment.SetEnvironmentVariable("MWIC_CARD", Path.Combine(_folder, "card.bin"))
        ' New cards get the password PP unless a test changes MWIC_NEWPASS before
        ' IcDevice_Prepare.
        Environment.SetEnvironmentVariable("MWIC_NEWPASS", "PP")
        ' The file holds a Port line and a Baud line, each of the form name:value, ending in CRLF.
        File.WriteAllText("zdic.ick", "Port:COM3" & vbCrLf & "Baud:9600" & vbCrLf)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _card.rd_exit()
        _dialogs.Dispose()
        Directory.SetCurrentDirectory(_oldFolder)
        Directory.Delete(_folder, True)
    End Sub

    <Fact>
    Public Sub T1_PreparesTheReaderFromZdicIck()
        Assert.True(_card.IcDevice_Prepare())
        Assert.True(_card.rd_status())
        Assert.True(_card.rd_setsc_md(1))
        Assert.Equal(0S, _card.rd_beep(10))
        Assert.True(_card.rd_exit())
        ' A second rd_exit returns False, so it reports whether the reader was open.
        Assert.False(_card.rd_exit())
        ' rd_init opens the reader directly from a port number and baud rate, without zdic.ick.
        Assert.True(_card.rd_init(2, 9600))
        _card.rf_closeDevice()
        ' rf_closeDevice sets rd_icdev back to -1.
        Assert.Equal(-1, _card.rd_icdev)
    End Sub

    <Theory>
    <InlineData(Nothing, Nothing)>
    <InlineData("Port:COM3", "2")>
    <InlineData("LPT1", "888")>
    <InlineData("COM3", Nothing)>
    Public Sub GetIcinitReadsPortAndBaud(ByVal portLine As String, ByVal port As String)
        ' A missing file, or a port line without the "Port:" prefix, makes GetIcinit return
        ' Nothing; COM3 maps to "2", LPT1 to "888", and the second element is the baud text.
        If portLine Is Nothing Then
            File.Delete("zdic.ick")
        Else
            File.WriteAllText("zdic.ick", portLine & vbCrLf & "Baud:9600" & vbCrLf)
        End If
        Dim result As ArrayList = _card.GetIcinit()
        If port Is Nothing Then
            Assert.Null(result)
        Else
            Assert.Equal({port, "9600"}, result.ToArray())
        End If
    End Sub

    <Fact>
    Public Sub T2_InitialisesANewCard()
        Environment.SetEnvironmentVariable("MWIC_NEWPASS", "AB")
        _card.IcDevice_Prepare()
        ' The new card's password is AB, so rd_initIC("AB") succeeds, after which the card accepts
        ' PP and the byte at offset 222 reads "2".
        Assert.True(_card.rd_initIC("AB"))
        Assert.True(_card.rd_csc4428("PP"))
        Assert.Equal("2", _card.rd_GetDataRd4428(222, 1, ""))
    End Sub

    <Fact>
    Public Sub T3_WritesAndReadsCardData()
        _card.IcDevice_Prepare()
        Assert.True(_card.rd_chk4428())
        Assert.True(_card.rd_swr4428("PP", 100, 5, "hello"))
        Assert.Equal("hello", _card.rd_GetDataRd4428(100, 5, ""))
        Dim data As String = ""
        ' rd_srd4428 returns the data through its ByRef argument.
        Assert.True(_card.rd_srd4428(100, 5, data))
        Assert.Equal("hello", data)
    End Sub

    <Fact>
    Public Sub T4_ChecksAndChangesThePassword()
        _card.IcDevice_Prepare()
        Assert.False(_card.rd_csc4428("XY"))
        Assert.True(_card.rd_csc4428("PP"))
        Assert.True(_card.rd_wsc4428("QQ"))
        ' Once the password is changed to QQ, the old PP is refused.
        Assert.False(_card.rd_csc4428("PP"))
        Assert.True(_card.rd_csc4428("QQ"))
    End Sub

    <Fact>
    Public Sub WrongPasswordsAreRefused()
        Environment.SetEnvironmentVariable("MWIC_NEWPASS", "AB")
        _card.IcDevice_Prepare()
        ' The card's password is AB, so a write checked against PP fails; an empty and a wrong
        ' initial password fail too.
        Assert.False(_card.rd_swr4428("PP", 100, 5, "hello"))
        Assert.False(_card.rd_initIC(""))
        Assert.False(_card.rd_initIC("XY"))
        ' Each refusal shows exactly one box, in call order.
        Assert.Equal({"IC卡写密码校验错误!", "初始密码不能为空!", "密码错误!"}, _dialogs.Messages)
        ' The failed calls leave the password AB in place.
        Assert.True(_card.rd_csc4428("AB"))
    End Sub

    <Fact>
    Public Sub NoCardFailsTheCheckAndKeepsTheReaderOpen()
        Environment.SetEnvironmentVariable("MWIC_CARD", Path.Combine(_folder, "none", "card.bin"))
        _card.IcDevice_Prepare()
        Assert.False(_card.rd_chk4428())
        ' A failed card check leaves the reader handle open.
        Assert.True(_card.rd_icdev > 0)
    End Sub
End Class
