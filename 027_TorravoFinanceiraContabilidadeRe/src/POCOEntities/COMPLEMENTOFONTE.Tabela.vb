Imports Torravo.Financeira.Comum

Namespace POCOEntities
    ''' <summary>
    ''' The columns of table COMPLEMENTO_FONTE that the contexts read; CODIGO is CD_COMPLEMENTO.
    ''' </summary>
    Partial Public Class COMPLEMENTOFONTE : Inherits Entity
        Public Property ID As Integer
        Public Property CODIGO As String
        Public Property DESCRICAO As String
    End Class
End Namespace
