Imports SinglePlayerApartmentTool

Module Program

    ' Usage: FILE KEY [VALUE]. With VALUE the key is written first, then its value is printed.
    Sub Main(args As String())
        If args.Length > 2 Then WriteCfgValue(args(1), args(2), args(0))
        Console.WriteLine(ReadCfgValue(args(1), args(0)))
    End Sub

End Module
