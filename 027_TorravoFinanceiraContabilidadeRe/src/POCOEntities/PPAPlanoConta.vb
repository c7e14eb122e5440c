' Holds one PPAPlanoConta row on top of Entity, with a Clone that copies it.
Imports Torravo.Financeira.Comum

Namespace POCOEntities

    Public Class PPAPlanoConta : Inherits Entity
        'INFO:ModelGeratorAddEntity
        'INFO:ModelGeratorAddProperty
        Public Property CdContaContabil As Integer
        Public Property CdContaContabilOriginal As Integer
        ''' <summary>
        ''' An Integer, so a row with no parent value reads 0 here.
        ''' </summary>
        Public Property CdContaContabilPai As Integer
        ''' <summary>
        ''' The level appears twice, once as this String code and once as the Short
        ''' IdPlanoContaNivel.
        ''' </summary>
        Public Property CdNivelContabil As String
        Public Property CdUGCriacao As Integer
        Public Property CdUnidadeGestora As Integer
        Public Property DsHash As String
        Public Property IdPlanoContaNivel As Short
        Public Property IdPlanoContaVigencia As Integer

        ''' <summary>
        ''' Copies all nine properties into a new instance. They are value types and strings, so the
        ''' clone is fully independent of the original.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Return New PPAPlanoConta() With {.IdPlanoContaNivel = IdPlanoContaNivel, .CdContaContabil = CdContaContabil, .CdUnidadeGestora = CdUnidadeGestora, .CdUGCriacao = CdUGCriacao, .CdContaContabilPai = CdContaContabilPai, .CdContaContabilOriginal = CdContaContabilOriginal, .IdPlanoContaVigencia = IdPlanoContaVigencia, .CdNivelContabil = CdNivelContabil, .DsHash = DsHash}
        End Function
        'INFO:ModelGeratorAddMethod

    End Class
End Namespace
