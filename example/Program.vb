''' <summary>
''' With four arguments, stores the value first, then prints the stored value or "(none)".
''' </summary>
Module Program
    Sub Main(args As String())
        If args.Length > 3 Then writeIni(args(0), args(1), args(2), args(3))
        Console.WriteLine(ReadIni(args(0), args(1), args(2), "(none)"))
    End Sub
End Module
