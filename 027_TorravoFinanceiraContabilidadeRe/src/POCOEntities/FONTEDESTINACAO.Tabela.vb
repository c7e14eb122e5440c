Imports Torravo.Financeira.Comum

Namespace POCOEntities
    ''' <summary>
    ''' The columns of table FONTEDESTINACAO that the contexts read (Tipo comes from the
    ''' occurrence row joined to it).
    ''' </summary>
    Partial Public Class FONTEDESTINACAO : Inherits Entity
        Public Property ID As Integer
        Public Property CODIGO As String
        Public Property ID_FONTEDESTINACAO_NIVEL As Integer
        Public Property DSHASH As String
        Public Property Tipo As Char
    End Class
End Namespace
