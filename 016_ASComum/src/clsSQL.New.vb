Partial Public Class clsSQL

    ''' <summary>
    ''' The connection a statement runs on, as LC's INSCON upkeep DAO passes it where Executa takes
    ''' its options: the program's own database (the process panel's), with no options (0).
    ''' </summary>
    Public Enum eTipoConexao
        ComPainelProcesso = 0
    End Enum

End Class
