''' <summary>
''' Runs the rating box jobs in order and prints each result. The key the customer presses is
''' the stand-in's USBMARK_KEY setting.
''' Usage: ClsMarkUsbExample.exe star
''' </summary>
Module Program
    Sub Main(ByVal args As String())
        If args.Length < 1 Then
            Console.WriteLine("usage: ClsMarkUsbExample.exe star")
            Return
        End If
        Dim box As New ClsMarkUsb.clsMarkUsb
        Console.WriteLine("USBMARK_Init: " & box.USBMARK_Init())
        Console.WriteLine("USBMARK_SetGreeting: " & box.USBMARK_SetGreeting())
        Console.WriteLine("USBMARK_SetStar(" & args(0) & "): " & box.USBMARK_SetStar(CByte(args(0))))
        Console.WriteLine("USBMARK_Marking: " & box.USBMARK_Marking())
        Console.WriteLine("USBMARK_MarkValue: " & box.USBMARK_MarkValue())
        Console.WriteLine("USBMARK_Close: " & box.USBMARK_Close())
    End Sub
End Module
