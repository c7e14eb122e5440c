''' <summary>The framework's printing state shared by the programs.</summary>
Public Module modSUPRINT

    ''' <summary>The file on disk the last report was printed to (set by the program that prints it).</summary>
    Public glbNomeArquivoDisco As String = ""
End Module
