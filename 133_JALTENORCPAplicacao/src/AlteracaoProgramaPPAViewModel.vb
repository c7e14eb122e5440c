' Plain data holder for one change to a program, carrying the update kind, program code,
' descriptions, global amount and both financing sources as text.
Imports JALTENOR.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports Newtonsoft.Json

Public Class AlteracaoProgramaPPAViewModel

#Region "Inicialização dos Props"

    Public Sub New()

    End Sub

#End Region

#Region "Props"

    Public Property TIPO_ATUALIZACAO As Integer

    Public Property CODIGO_PROGRAMA As Integer

    Public Property DESCRICAO_PROGRAMA As String

    Public Property DESCRICAO_OBJETIVO As String

    ''' <summary>
    ''' Decimal keeps this amount free of the binary rounding that the Double quantities elsewhere
    ''' allow.
    ''' </summary>
    Public Property VALOR_GLOBAL_PROGRAMA As Decimal

    Public Property FONTE_FINANCIAMENTO_FISCAL As String

    Public Property FONTE_FINANCIAMENTO_SEGURIDADE_SOCIAL As String

#End Region

End Class
