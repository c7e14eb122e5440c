' Holds one natureza with its validity window between two dates, its origin type id and its
' levels, a list created empty rather than left Nothing.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.PL

Public Class NaturezaVigencia

    Public Property ID As Integer
    Public Property DESCRICAO As String
    Public Property DATA_INICIO_VIGENCIA As Date
    Public Property DATA_FINAL_VIGENCIA As Date
    Public Property ID_NATUREZA_TIPO_ORIGEM As Integer

    Public Property NATUREZA_NIVEL As New List(Of NaturezaNivel)

End Class
