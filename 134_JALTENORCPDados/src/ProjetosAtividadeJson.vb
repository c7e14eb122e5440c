''' <summary>
''' Item type of the DTO's projetosAtividades list. All six fields, including
''' numeroProjetoAtividade, are unvalidated strings.
''' </summary>
Public Class ProjetosAtividadeJson
    Public Property descricaoObjetivoProjetoAtividade As String
    Public Property descricaoProjetoAtividade As String
    Public Property funcao As String
    Public Property numeroProjetoAtividade As String
    Public Property subFuncao As String
    Public Property tipoAcao As String
End Class
