' Gives screens one shared entry point for payment-condition codes. Each call gets a
' clsCondicaoPagamentoBaseService from clsUFServiceFactory through the CondicaoPagamento property
' and forwards the call to it. Consulta runs an F2 lookup over table CondicaoPagamento, listing
' code and the daCondicaoPagamento description sorted by that description, with the passed field
' as its return target. Valida turns the field's text into a code and copies the matching
' description into the field. It raises a validation message when no row exists and blanks the
' field for codes of 0 or below.
#Region " Imports "

Imports System.Text
Imports SUControls

Imports [AS].Comum

#End Region

Public Class clsCondicaoPagamentoService

#Region " Propriedades "

    Private Shared ReadOnly Property CondicaoPagamento As clsCondicaoPagamentoBaseService
        Get
            ' The factory is called on every read of this property, so each shared call requests
            ' its own instance.
            Return clsUFServiceFactory.CreateInstance(Of clsCondicaoPagamentoBaseService)()
        End Get
    End Property

#End Region

#Region " Shared "

    Public Shared Sub Consulta(ByVal pCampoRetorno As ISUMask)
        CondicaoPagamento.Consulta(pCampoRetorno)
    End Sub

    Public Shared Sub Valida(ByVal pCampo As ISUMask)
        CondicaoPagamento.Valida(pCampo)
    End Sub

#End Region

End Class

Friend Class clsCondicaoPagamentoBaseService
    Inherits clsValidacaoCampoBaseService

#Region " Consulta "

    Public Sub Consulta(ByVal pCampoRetorno As ISUMask)
        Dim Consulta As New clsConsultaF2()
        With Consulta
            .TituloConsulta = "Condição de Pagamento"
            .NomeTabela = "CondicaoPagamento"
            .Retorno = "cdCondicaoPagamento"

            .SQL = MontaConsulta()

            .AdicionaCampoLista("cdCondicaoPagamento", "Código", 0, False, False)
            ' The description column is daCondicaoPagamento, the same name that MontaConsulta
            ' selects and Valida reads.
            .AdicionaCampoLista("daCondicaoPagamento", "Descrição", 0, False, False)

            .CampoRetorno = pCampoRetorno
            .ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.EX_F2)
        End With
    End Sub

    Private Function MontaConsulta() As String

        Dim SQL As New StringBuilder()

        SQL.AppendLine(" SELECT cdCondicaoPagamento, ")
        SQL.AppendLine("        daCondicaoPagamento ")
        SQL.AppendLine(" FROM CondicaoPagamento ")
        SQL.AppendLine(" ORDER BY daCondicaoPagamento ")

        Return SQL.ToString()

    End Function

#End Region

#Region " Valida "

    Public Sub Valida(ByVal pCampo As ISUMask)
        AtribuiCampo(pCampo)

        ' 0 is the fallback value; zero or negative codes go to the clearing branch at the end.
        Dim CodigoCondicaoPagamento = TryParseInteger(pCampo.Text, 0)

        If (CodigoCondicaoPagamento > 0) Then
            Using Query As New clsQuery("", Nothing)
                Query.Append(" SELECT daCondicaoPagamento ")
                Query.Append(" FROM CondicaoPagamento ")
                Query.Append(" WHERE cdCondicaoPagamento = {0}", CodigoCondicaoPagamento)
                Query.Open("", -1)

                If (Not Query.HasRecords) Then
                    LancaMsgValidacao(My.Resources.MsgValidacaoCondicaoPagamentoNaoCadastrado)
                End If

                pCampo.Description = Query.Field("daCondicaoPagamento").AsString
            End Using
        Else
            pCampo.Text = ""
            pCampo.Description = ""
        End If
    End Sub

#End Region

End Class
