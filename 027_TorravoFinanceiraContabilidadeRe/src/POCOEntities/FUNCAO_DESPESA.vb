' Holds one FUNCAO_DESPESA row, with a Clone that copies it.
Imports Torravo.Financeira.Comum

Namespace POCOEntities
Partial Public Class FUNCAO_DESPESA
    'INFO: ModelGeratorAddEntity
    'INFO: ModelGeratorAddProperty
    Public Property ANO_INICIO_VIGENCIA As Integer
    Public Property ANO_FIM_VIGENCIA As Integer
    Public Property CD_FUNCAO As Integer
    Public Property DS_FUNCAO As String
    ''' <summary>
    ''' The creation year and month are separate Integers rather than a Date, so an unset row reads
    ''' 0 for both.
    ''' </summary>
    Public Property DT_ANO_CRIACAO As Integer
    Public Property DT_MES_CRIACAO As Integer
        ''' <summary>
        ''' Copies all six properties into a new instance. Because they are value types or strings,
        ''' the clone is fully independent of the original.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Return New FUNCAO_DESPESA() With {.CD_FUNCAO = CD_FUNCAO,
                                              .DS_FUNCAO = DS_FUNCAO,
                                              .DT_ANO_CRIACAO = DT_ANO_CRIACAO,
                                              .DT_MES_CRIACAO = DT_MES_CRIACAO,
                                              .ANO_INICIO_VIGENCIA = ANO_INICIO_VIGENCIA,
                                              .ANO_FIM_VIGENCIA = ANO_FIM_VIGENCIA}
        End Function
    'INFO: ModelGeratorAddMethod

End Class
End Namespace
