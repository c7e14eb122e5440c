' Holds one SUBFUNCAO_DESPESA row on top of Entity, with a Clone that copies it.
Imports Torravo.Financeira.Comum

Namespace POCOEntities
Public Class SUBFUNCAO_DESPESA : Inherits Entity
    'INFO: ModelGeratorAddEntity
    'INFO: ModelGeratorAddProperty
    Public Property CD_SUBFUNCAO As Integer
    Public Property DS_SUBFUNCAO As String
    ''' <summary>
    ''' The creation year and month are separate Integers rather than a Date, so an unset row reads
    ''' 0 for both.
    ''' </summary>
    Public Property DT_ANO_CRIACAO As Integer
    Public Property DT_MES_CRIACAO As Integer
    Public Property ANO_INICIO_VIGENCIA As Integer
    Public Property ANO_FIM_VIGENCIA As Integer
    ''' <summary>
    ''' A Short status value that Clone also copies.
    ''' </summary>
    Public Property ID_SITUACAO As Short
        ''' <summary>
        ''' Copies all seven properties, including ID_SITUACAO, into a new instance that shares no
        ''' state with the original.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Return New SUBFUNCAO_DESPESA() With {.CD_SUBFUNCAO = CD_SUBFUNCAO,
                                                .DS_SUBFUNCAO = DS_SUBFUNCAO,
                                                .DT_ANO_CRIACAO = DT_ANO_CRIACAO,
                                                .DT_MES_CRIACAO = DT_MES_CRIACAO,
                                                .ANO_INICIO_VIGENCIA = ANO_INICIO_VIGENCIA,
                                                .ANO_FIM_VIGENCIA = ANO_FIM_VIGENCIA,
                                                  .ID_SITUACAO = ID_SITUACAO}
        End Function
    'INFO: ModelGeratorAddMethod

End Class
End Namespace
