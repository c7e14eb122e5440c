' Plain data holder for one publication record, holding publication date, sequence number, media
' kind, outlet name and link, with no behaviour of its own.
Imports JALTENOR.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports Newtonsoft.Json

Public Class AlteracaoPublicidadePPAViewModel

#Region "Inicialização dos Props"

    Public Sub New()

    End Sub

#End Region

#Region "Props"

    Public Property DATA_PUBLICACAO As Date

    Public Property NUMERO_SEQUENCIAL As Integer

    Public Property TIPO_MEIO_COMUNICACAO As Integer

    Public Property NOME_VEICULO_COMUNICACAO As String

    Public Property URL As String

#End Region

End Class
