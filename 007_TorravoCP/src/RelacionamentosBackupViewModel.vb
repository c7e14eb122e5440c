''' <summary>
''' Data holder made only of auto-implemented properties, one per field, with no logic; its values
''' are whatever the filling code assigns.
''' </summary>
Public Class RelacionamentosBackupViewModel
    Public Property ID() As Integer
    Public Property DESCRICAO_TABELA() As String
    Public Property NUMERO_VERSAO() As String
    Public Property DATA_BACKUP() As Date
    Public Property VERSAO_BACKUP() As Integer
    Public Property EXERCICIO() As Integer
    Public Property ORIGEM_BACKUP() As Integer
    Public Property DATA_ULTIMA_ALTERACAO As Date
    Public Property QUANTIDADE_REGISTROS As Integer
End Class
