' Gives screens one shared entry point for clause codes. Each call reads the ClausulaProrrogacao
' property, which asks clsUFServiceFactory for a clsClausulaProrrogacaoBaseService, and forwards
' the call to it. Consulta runs an F2 lookup over table ClausulaProrrogacao, listing code and
' description sorted by description, with the passed field as its return target. Valida turns the
' field's text into a code and fills the field's Description from the matching row. It raises a
' validation message when no row exists and blanks the field when the code is not positive.
#Region " Imports "

Imports System.Text
Imports SUControls

Imports [AS].Comum

#End Region

Public Class clsClausulaProrrogacaoService

#Region " Propriedades "

    Private Shared ReadOnly Property ClausulaProrrogacao As clsClausulaProrrogacaoBaseService
        Get
            ' The factory is called on every read of this property, so Consulta and Valida each
            ' request their own instance.
            Return clsUFServiceFactory.CreateInstance(Of clsClausulaProrrogacaoBaseService)()
        End Get
    End Property

#End Region

#Region " Shared "

    Public Shared Sub Consulta(ByVal pCampoRetorno As ISUMask)
        ClausulaProrrogacao.Consulta(pCampoRetorno)
    End Sub

    Public Shared Sub Valida(ByVal pCampo As ISUMask)
        ClausulaProrrogacao.Valida(pCampo)
    End Sub

#End Region

End Class

Friend Class clsClausulaProrrogacaoBaseService
    Inherits clsValidacaoCampoBaseService

#Region " Consulta "

    Public Sub Consulta(ByVal pCampoRetorno As ISUMask)
        Dim Consulta As New clsConsultaF2()
        With Consulta
            .TituloConsulta = "Cláusula de Prorrogação"
            .NomeTabela = "ClausulaProrrogacao"
            .Retorno = "cdClausulaProrrogacao"

            .SQL = MontaConsulta()

            .AdicionaCampoLista("cdClausulaProrrogacao", "Código", 0, False, False)
            .AdicionaCampoLista("dsClausulaProrrogacao", "Descrição", 0, False, False)

            .CampoRetorno = pCampoRetorno
            .ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.EX_F2)
        End With
    End Sub

    Private Function MontaConsulta() As String

        Dim SQL As New StringBuilder()

        SQL.AppendLine(" SELECT cdClausulaProrrogacao, ")
        SQL.AppendLine("        dsClausulaProrrogacao ")
        SQL.AppendLine(" FROM ClausulaProrrogacao ")
        SQL.AppendLine(" ORDER BY dsClausulaProrrogacao ")

        Return SQL.ToString()

    End Function

#End Region

#Region " Valida "

    Public Sub Valida(ByVal pCampo As ISUMask)
        AtribuiCampo(pCampo)

        ' 0 is the fallback value, and the check below treats 0 or less as no code at all.
        Dim CodigoClausulaProrrogacao = TryParseInteger(pCampo.Text, 0)

        If (CodigoClausulaProrrogacao > 0) Then
            Using Query As New clsQuery("", Nothing)
                Query.Append(" SELECT dsClausulaProrrogacao ")
                Query.Append(" FROM ClausulaProrrogacao ")
                Query.Append(" WHERE cdClausulaProrrogacao = {0}", CodigoClausulaProrrogacao)
                Query.Open("", -1)

                If (Not Query.HasRecords) Then
                    LancaMsgValidacao(My.Resources.MsgValidacaoClausulaProrrogacaoNaoCadastrado)
                End If

                pCampo.Description = Query.Field("dsClausulaProrrogacao").AsString
            End Using
        Else
            ' For example, "0" or "-5" leaves both Text and Description empty.
            pCampo.Text = ""
            pCampo.Description = ""
        End If
    End Sub

#End Region

End Class
