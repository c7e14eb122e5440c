Partial Public Module modXLIB

    ''' <summary>
    ''' The system's name as the messages show it (as they write "GARMETIX LC" elsewhere).
    ''' </summary>
    Public Const NOME_SISTEMA As String = "GARMETIX LC"

End Module
