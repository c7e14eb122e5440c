' Holds one PLANO_CONTA row on top of the shared Entity base, with a Clone that copies it.
Imports Torravo.Financeira.Comum

Namespace POCOEntities
    Public Class PLANO_CONTA : Inherits Entity
        'INFO:ModelGeratorAddEntity
        'INFO:ModelGeratorAddProperty
        Public Property CODIGO As String
        Public Property DsHash As String
        Public Property ID As Integer
        Public Property ID_PLANO_CONTA_NIVEL As Integer
        ''' <summary>
        ''' This is a single Char; if it is never set, it holds the null character.
        ''' </summary>
        Public Property Tipo As Char
        Public Property cdContaCorrenteTC As Integer

        ''' <summary>
        ''' Copies all six properties into a new instance that shares no state with the original.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Return New PLANO_CONTA() With {.ID = ID, .ID_PLANO_CONTA_NIVEL = ID_PLANO_CONTA_NIVEL, .CODIGO = CODIGO, .DsHash = DsHash, .Tipo = Tipo, .cdContaCorrenteTC = cdContaCorrenteTC}
        End Function
        'INFO:ModelGeratorAddMethod

    End Class
End Namespace
