' Holds one PLANO_CONTA_RELACIONAMENTO row on top of Entity. The row links two account IDs over a
' date range, and a Clone copies it.
Imports Torravo.Financeira.Comum

Namespace POCOEntities
    Public Class PLANO_CONTA_RELACIONAMENTO : Inherits Entity
        'INFO:ModelGeratorAddEntity
        'INFO:ModelGeratorAddProperty
        Public Property DATA_FINAL_VIGENCIA As Date
        Public Property DATA_INICIO_VIGENCIA As Date
        Public Property DsHash As String
        Public Property ID As Integer
        Public Property ID_PLANO_CONTA As Integer
        Public Property ID_PLANO_CONTA_TORRAVO As Integer

        ''' <summary>
        ''' Copies all six properties. Dates are value types, so the clone is independent of the
        ''' original.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Return New PLANO_CONTA_RELACIONAMENTO() With {.ID = ID, .ID_PLANO_CONTA = ID_PLANO_CONTA, .ID_PLANO_CONTA_TORRAVO = ID_PLANO_CONTA_TORRAVO, .DATA_INICIO_VIGENCIA = DATA_INICIO_VIGENCIA, .DATA_FINAL_VIGENCIA = DATA_FINAL_VIGENCIA, .DsHash = DsHash}
        End Function
        'INFO:ModelGeratorAddMethod

    End Class
End Namespace
