' Holds one PPAHierarquiaPlanoConta row on top of Entity: an account code paired with its parent
' code.
Imports Torravo.Financeira.Comum

Namespace POCOEntities

    Public Class PPAHierarquiaPlanoConta : Inherits Entity
        'INFO:ModelGeratorAddEntity
        'INFO:ModelGeratorAddProperty
        Public Property CdContaContabil As Integer
        Public Property CdContaContabilPai As Integer
        ''' <summary>
        ''' Copies both codes into a new instance that is independent of the original.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Return New PPAHierarquiaPlanoConta() With {.CdContaContabil = CdContaContabil,
                                       .CdContaContabilPai = CdContaContabilPai}
        End Function

        'INFO:ModelGeratorAddMethod

    End Class
End Namespace
