''' <summary>
''' Plain holder of five String properties with no constructor, so each starts as Nothing.
''' </summary>
Public Class ESfingeInfoAlteracaoPPAPlanoPlurianual
    Public Property CodigoRegistroInfo() As String
    Public Property CodigoControleRetorno() As String
    Public Property dtAnoPPA() As String
    Public Property nrFundamentoLegal() As String
    Public Property descricao() As String
End Class
