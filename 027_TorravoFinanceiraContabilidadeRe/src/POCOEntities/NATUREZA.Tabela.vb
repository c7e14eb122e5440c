Imports Torravo.Financeira.Comum

Namespace POCOEntities
    ''' <summary>
    ''' The columns of table NATUREZA that the contexts read (ID_NATUREZA_TIPO and Tipo come from
    ''' the type and occurrence rows joined to it).
    ''' </summary>
    Partial Public Class NATUREZA : Inherits Entity
        Public Property ID As Integer
        Public Property CODIGO As String
        Public Property ID_NATUREZA_NIVEL As Integer
        Public Property DsHash As String
        Public Property ID_Natureza_Tipo As Integer
        Public Property Tipo As Char
    End Class
End Namespace
