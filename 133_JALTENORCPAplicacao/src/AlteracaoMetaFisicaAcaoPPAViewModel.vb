' Plain data holder for one change to an action's physical target, carrying the update kind,
' action type and code, and the unit of measure description with its quantity.
Imports JALTENOR.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports Newtonsoft.Json

Public Class AlteracaoMetaFisicaAcaoPPAViewModel

#Region "Inicialização dos Props"

    Public Sub New()

    End Sub

#End Region

#Region "Props"

    Public Property TIPO_ATUALIZACAO As Integer

    Public Property TIPO_ACAO As Integer

    Public Property CODIGO_ACAO As Integer

    Public Property DESCRICAO_UNIDADE_MEDIDA As String

    Public Property QUANTIDADE_UNIDADE_MEDIDA As Double

#End Region

End Class
