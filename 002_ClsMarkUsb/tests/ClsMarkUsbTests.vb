''' <summary>
''' Jobs M1-M3 and the rating labels, run against the USBMARK stand-in. The key the customer
''' presses is the stand-in's USBMARK_KEY setting.
''' </summary>
Public Class ClsMarkUsbTests
    Implements IDisposable

    ''' <summary>
    ''' Each test builds its own box object; Dispose closes it and clears USBMARK_KEY so the key
    ''' does not carry into the next test.
    ''' </summary>
    Private ReadOnly _box As New Global.ClsMarkUsb.clsMarkUsb

    Public Sub Dispose() Implements IDisposable.Dispose
        _box.USBMARK_Close()
        Environment.SetEnvironmentVariable("USBMARK_KEY", Nothing)
    End Sub

    <Fact>
    Public Sub M1_OpensAndClosesTheBox()
        Assert.Equal(1, _box.USBMARK_Init())
        Assert.Equal(1, _box.USBMARK_Close())
        ' A second close returns 0, so the result tells whether the box was open.
        Assert.Equal(0, _box.USBMARK_Close())
    End Sub

    <Fact>
    Public Sub M2_GreetsShowsStarsAndAsksForARating()
        ' The greeting returns 0 before Init and 1 after it.
        Assert.Equal(0, _box.USBMARK_SetGreeting())
        _box.USBMARK_Init()
        Assert.Equal(1, _box.USBMARK_SetGreeting())
        Assert.Equal(1, _box.USBMARK_SetStar(5))
        Assert.Equal(1, _box.USBMARK_Marking())
    End Sub

    <Theory>
    <InlineData(0, "不予评价")>
    <InlineData(1, "很不满意")>
    <InlineData(2, "不满意")>
    <InlineData(3, "一般")>
    <InlineData(4, "满意")>
    <InlineData(5, "很满意")>
    <InlineData(6, "不予评价")>
    Public Sub M3_EachKeyHasItsLabel(ByVal key As Integer, ByVal label As String)
        ' The key is set before Init and Marking so that MarkValue can read it; keys 0 and 6 share
        ' one label, so a value outside 1 to 5 falls back to that label.
        Environment.SetEnvironmentVariable("USBMARK_KEY", key.ToString)
        _box.USBMARK_Init()
        _box.USBMARK_Marking()
        Assert.Equal(label, _box.USBMARK_MarkValue())
    End Sub
End Class
