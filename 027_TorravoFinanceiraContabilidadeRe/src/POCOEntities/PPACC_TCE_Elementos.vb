' Holds one PPACC_TCE_Elementos row on top of Entity, with a Clone that copies it.
Imports Torravo.Financeira.Comum

Namespace POCOEntities

    Public Class PPACC_TCE_Elementos : Inherits Entity
        'INFO:ModelGeratorAddEntity
        'INFO:ModelGeratorAddProperty
        Public Property CdContaCorrenteTCE As Integer
        Public Property DsElemento As String
        Public Property DtAlteracao As Date
        Public Property IdClassificacao As Integer
        Public Property IdElementoComum As Integer
        Public Property IdTipo As Short

        ''' <summary>
        ''' Copies all six properties into a new instance. The members are value types and strings,
        ''' so nothing is shared.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Return New PPACC_TCE_Elementos() With {.IdTipo = IdTipo, .CdContaCorrenteTCE = CdContaCorrenteTCE, .IdElementoComum = IdElementoComum, .IdClassificacao = IdClassificacao, .DtAlteracao = DtAlteracao, .DsElemento = DsElemento}
        End Function
        'INFO:ModelGeratorAddMethod

    End Class
End Namespace
