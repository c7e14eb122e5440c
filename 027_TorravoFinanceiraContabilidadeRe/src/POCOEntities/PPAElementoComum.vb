' Holds one PPAElementoComum row on top of Entity. Instances are stored as the values of
' PPACC_TCE's PPAElementoComum dictionary.
Imports Torravo.Financeira.Comum

Namespace POCOEntities

    Public Class PPAElementoComum : Inherits Entity
        'INFO:ModelGeratorAddEntity
        'INFO:ModelGeratorAddProperty
        Public Property DsCampoElementoComum As String
        Public Property DsElementoComum As String
        Public Property DsFinalidade As String
        Public Property IdElementoComum As Integer
        Public Property IdTipo As Integer
        Public Property IdTipoCampo As Integer
        Public Property NrTamanhoCampo As Integer


        ''' <summary>
        ''' Copies all seven properties into a new instance that shares no state with the original.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Return New PPAElementoComum() With {.IdElementoComum = IdElementoComum, .NrTamanhoCampo = NrTamanhoCampo, .IdTipo = IdTipo, .IdTipoCampo = IdTipoCampo, .DsElementoComum = DsElementoComum, .DsCampoElementoComum = DsCampoElementoComum, .DsFinalidade = DsFinalidade}
        End Function
        'INFO:ModelGeratorAddMethod

    End Class
End Namespace
