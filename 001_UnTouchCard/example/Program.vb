''' <summary>
''' Runs the card jobs in order on the reader and prints each result.
''' Usage: UnTouchCardExample.exe text points
''' </summary>
Module Program
    Sub Main(ByVal args As String())
        If args.Length < 2 Then
            Console.WriteLine("usage: UnTouchCardExample.exe text points")
            Return
        End If
        Dim card As New UnTouchCardType
        Console.WriteLine("dev_init: " & card.dev_init())
        Console.WriteLine("m1_getCarNo: " & card.m1_getCarNo())
        Console.WriteLine("m1_init(True): " & card.m1_init(True))
        Console.WriteLine("rf_WriteText(36): " & card.rf_WriteText(36, args(0)))
        Console.WriteLine("rf_ReadText(36): " & card.rf_ReadText(36))
        Console.WriteLine("rf_DecVal(" & args(1) & "): " & card.rf_DecVal(CInt(args(1))))
        Console.WriteLine("m1_ReadVal(45): " & card.m1_ReadVal(45).ToString)
        Console.WriteLine("dev_Exit: " & card.dev_Exit())
    End Sub
End Module
