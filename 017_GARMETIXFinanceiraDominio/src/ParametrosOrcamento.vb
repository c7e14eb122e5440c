''' <summary>
''' Budget parameters as a plain data holder, with law dates and numbers plus integer fundamento
''' identifiers, and no validation or behaviour.
''' </summary>
Public Class ParametrosOrcamento
    Public Property DtLeiAprovacao As Date
    Public Property DtLeiDiretrizes As Date
    Public Property NrLeiAprovacao As String
    Public Property NrLeiDiretrizes As String
    Public Property ID_FUNDAMENTO_APROVACAO_ORCAMENTO As Integer
    Public Property ID_FUNDAMENTO_DECRETO_QDD As Integer
    Public Property ID_FUNDAMENTO_APROVACAO_PROGRAMACAO_CRONOGRAMA As Integer
    Public Property ID_FUNDAMENTO_LDO As Integer

End Class
