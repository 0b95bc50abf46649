''' <summary>
''' Runs the contact card jobs in order and prints each result; zdic.ick must be in the working
''' folder.
''' Usage: TouchCardExample.exe initPass offset length text
''' </summary>
Module Program
    Sub Main(ByVal args As String())
        If args.Length < 4 Then
            Console.WriteLine("usage: TouchCardExample.exe initPass offset length text")
            Return
        End If
        Dim card As New TouchCardType
        Console.WriteLine("IcDevice_Prepare: " & card.IcDevice_Prepare())
        Console.WriteLine("rd_chk4428: " & card.rd_chk4428())
        Console.WriteLine("rd_initIC: " & card.rd_initIC(args(0)))
        Console.WriteLine("rd_swr4428: " & card.rd_swr4428("PP", CShort(args(1)), CShort(args(2)), args(3)))
        Console.WriteLine("rd_GetDataRd4428: " & card.rd_GetDataRd4428(CInt(args(1)), CInt(args(2)), ""))
        Console.WriteLine("rd_exit: " & card.rd_exit())
    End Sub
End Module
