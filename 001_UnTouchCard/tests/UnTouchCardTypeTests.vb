''' <summary>
''' Jobs U1-U6 and the rules they rest on, run against the mwrf32 stand-in. Each test has its
''' own card file (MWRF32_CARD in a new temporary folder; no file yet means a new card).
''' </summary>
Public Class UnTouchCardTypeTests
    Implements IDisposable

    ''' <summary>
    ''' Each test object gets its own random folder under the temp path, so no test sees a card file
    ''' written by another.
    ''' </summary>
    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' The card file is only named here; until a test writes it, the reader sees a new card.
    ''' </summary>
    Private ReadOnly _cardFile As String = Path.Combine(_folder, "card.bin")
    Private ReadOnly _card As New UnTouchCardType
    ''' <summary>
    ''' The closer's timer starts as soon as it is built, so every message box shown during a test
    ''' is closed and its text collected in Messages.
    ''' </summary>
    Private ReadOnly _dialogs As New DialogCloser

    Public Sub New()
        Directory.CreateDirectory(_folder)
        ' The variable must point at this test's card file before any test calls dev_init.
        Environment.SetEnvironmentVariable("MWRF32_CARD", _cardFile)
    End Sub

    ''' <summary>
    ''' Teardown closes the reader, then stops the dialog timer, then deletes the folder; a test
    ''' that already closed the reader just gets False from this second dev_Exit.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _card.dev_Exit()
        _dialogs.Dispose()
        Directory.Delete(_folder, True)
    End Sub

    <Fact>
    Public Sub U1_OpensBeepsAndClosesTheReader()
        Assert.True(_card.dev_init())
        ' A positive icdev marks an open reader.
        Assert.True(_card.icdev > 0)
        Assert.Equal(0, _card.dev_beep(10))
        Assert.True(_card.dev_Exit())
        ' Closing twice returns False, so dev_Exit reports whether a reader was open.
        Assert.False(_card.dev_Exit())
    End Sub

    <Fact>
    Public Sub U2_ReadsTheSerialNumber()
        _card.dev_init()
        Dim carNo As String = _card.m1_getCarNo()
        ' The serial is the card file's first four bytes read as an Int32 in machine byte order
        ' and shown as upper-case hex without leading zeros; on a little-endian machine, bytes 12
        ' 00 00 00 give "12".
        Assert.Equal(BitConverter.ToInt32(File.ReadAllBytes(_cardFile), 0).ToString("X"), carNo)
    End Sub

    <Fact>
    Public Sub U3_InitFormatsSectorsNineToTwelve()
        _card.dev_init()
        ' Old text is written first so the checks below show that m1_init cleared block 36.
        _card.rf_WriteText(36, "old")
        Assert.True(_card.m1_init(True))
        ' The serial number is read again after m1_init and before any block access, the same
        ' order U5 uses.
        _card.m1_getCarNo()
        Assert.Equal("", _card.rf_ReadText(36))
        Assert.True(_card.rf_DecVal(0))
        Assert.Equal(0, _card.m1_ReadVal(45))
        ' Block 44 does not read back as a value after the format; -1 is the failure result.
        Assert.Equal(-1, _card.m1_ReadVal(44))
    End Sub

    <Fact>
    Public Sub U4_WritesTextAndReadsItBack()
        _card.dev_init()
        Assert.True(_card.rf_WriteText(36, " hello "))
        ' Surrounding spaces are trimmed, so " hello " reads back as "hello".
        Assert.Equal("hello", _card.rf_ReadText(36))
    End Sub

    <Fact>
    Public Sub U5_TakesOffAndAddsPoints()
        _card.dev_init()
        _card.m1_init(True)
        _card.m1_getCarNo()
        Assert.True(_card.rf_DecVal(5))
        ' rf_DecVal takes points off block 45, so the formatted 0 becomes -5.
        Assert.Equal(-5, _card.m1_ReadVal(45))
        Assert.True(_card.m1_IncVal(45, 20))
        Assert.True(_card.m1_DecVal(45, 3))
        ' Trace: -5 + 20 - 3 = 12.
        Assert.Equal(12, _card.m1_ReadVal(45))
    End Sub

    <Fact>
    Public Sub U6_LowLevelCallsReadAndWriteTheAuthenticatedSector()
        _card.dev_init()
        _card.m1_getCarNo()
        _card.secNo = 10
        ' The low-level calls use secNo and keyMode as set here; sector 10 covers blocks 40 to 43,
        ' so blocks 40 and 41 lie in it.
        _card.keyMode = 4
        Assert.True(_card.dev_loadkey_Factory())
        ' The key is loaded before authentication, and both happen before the block reads and
        ' writes below.
        Assert.True(_card.m1_authentic())
        Assert.True(_card.m1_writeText(41, "abc"))
        Assert.Equal("abc", _card.m1_ReadText(41))
        Assert.True(_card.m1_initPartA())
        Assert.Equal("", _card.m1_ReadText(40))
        Assert.Equal(0, _card.m1_ReadVal(41))
        Assert.True(_card.m1_initPartB())
        ' The expected date uses the current culture's short format, so it matches only if both
        ' sides format it the same way.
        Assert.Equal(Date.Now.ToShortDateString, _card.m1_ReadText(40))
        Assert.True(_card.m1_Halt())
        ' After m1_Halt, value reads return -1 and text reads return "-1".
        Assert.Equal(-1, _card.m1_ReadVal(41))
        Assert.Equal("-1", _card.m1_ReadText(40))
    End Sub

    <Fact>
    Public Sub FailedKeyLoadsAndWritesAreReported()
        _card.dev_init()
        _card.keyMode = 3
        Assert.False(_card.m1_load_keyA())
        ' dev_init is called again after each failed step before going on.
        Assert.True(_card.dev_init())
        Assert.NotEqual("-1", _card.m1_getCarNo())
        ' keyMode is still 3, so the factory key load fails as well.
        Assert.False(_card.dev_loadkey_Factory())
        Assert.True(_card.dev_init())
        _card.m1_getCarNo()
        _card.secNo = 0
        _card.keyMode = 4
        _card.dev_loadkey_Factory()
        Assert.True(_card.m1_authentic())
        ' Authentication on sector 0 succeeds, yet m1_initPartB still fails there.
        Assert.False(_card.m1_initPartB())
    End Sub

    <Fact>
    Public Sub BlocksOutsideTheDataBlocksOfSectorsNineToTwelveAreRefused()
        _card.dev_init()
        ' Block 35 lies in sector 8 and block 39 is sector 9's trailer, so both writes are
        ' refused.
        Assert.False(_card.rf_WriteText(35, "x"))
        Assert.False(_card.rf_WriteText(39, "x"))
        Assert.Equal("-1", _card.rf_ReadText(51))
        Assert.Equal("-1", _card.rf_ReadText(43))
        ' These refusals show no message box.
        Assert.Empty(_dialogs.Messages)
    End Sub

    <Fact>
    Public Sub SectorsWhoseKeysAreNotZeroAreRefused()
        Dim data(1023) As Byte
        data(0) = &H12
        ' The 1024-byte image is 16 sectors of 64 bytes, and each sector's last 16 bytes start at
        ' 48, 112, ... 1008; filling them makes every key non-zero, while data(0) gives the card a
        ' serial.
        For trailer As Integer = 48 To 1023 Step 64
            For i As Integer = 0 To 15
                data(trailer + i) = &HA5
            Next
        Next
        File.WriteAllBytes(_cardFile, data)
        _card.dev_init()
        Assert.False(_card.m1_init(True))
        _card.m1_getCarNo()
        Assert.Equal("-1", _card.rf_ReadText(36))
        Assert.False(_card.rf_DecVal(1))
        Assert.False(_card.rf_WriteText(36, "x"))
        ' Across the four failing calls, exactly these two boxes appear, in this order.
        Assert.Equal({"密码认证失败！", "partA密码认证失败！"}, _dialogs.Messages)
    End Sub

    <Fact>
    Public Sub NoCardAnswers()
        ' The card path sits in a folder that does not exist, so no card answers.
        Environment.SetEnvironmentVariable("MWRF32_CARD", Path.Combine(_folder, "none", "card.bin"))
        _card.dev_init()
        Assert.Equal("-1", _card.m1_getCarNo())
        Assert.False(_card.m1_init(True))
        Assert.False(_card.rf_WriteText(36, "x"))
    End Sub
End Class
