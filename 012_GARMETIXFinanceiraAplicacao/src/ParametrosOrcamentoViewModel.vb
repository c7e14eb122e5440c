''' <summary>
''' Holds two law dates, two law numbers and four Integer ID_FUNDAMENTO values, with no logic; unset
''' values stay Date.MinValue, Nothing and 0.
''' </summary>
Public Class ParametrosOrcamentoViewModel
    Public Property DtLeiAprovacao As Date
    Public Property DtLeiDiretrizes As Date

    Public Property NrLeiAprovacao As String
    Public Property NrLeiDiretrizes As String

    Public Property ID_FUNDAMENTO_APROVACAO_ORCAMENTO As Integer
    Public Property ID_FUNDAMENTO_DECRETO_QDD As Integer
    Public Property ID_FUNDAMENTO_APROVACAO_PROGRAMACAO_CRONOGRAMA As Integer
    Public Property ID_FUNDAMENTO_LDO As Integer
End Class
