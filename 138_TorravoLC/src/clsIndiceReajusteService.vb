' Gives screens one shared entry point for index codes of two kinds, chosen by enuTipoIndice.
' Every call is forwarded to a clsIndiceReajusteBaseService obtained from clsUFServiceFactory.
' Both operations query table IndiceReajuste filtered by tpIndiceReajuste, so a code is seen only
' under its own kind. Consulta picks the lookup title from the kind and runs an F2 lookup. Valida
' resolves a typed code to its description, raises a kind-specific not-registered message when no
' row matches, and blanks the field for codes that are not positive.
#Region " Imports "

Imports System.Text
Imports SUControls

Imports [AS].Comum

#End Region

Public Class clsIndiceReajusteService

#Region " Enumeradores "
    ''' <summary>
    ''' The numeric values are written into the SQL as tpIndiceReajuste, so they must match the
    ''' stored type numbers.
    ''' </summary>
    Public Enum enuTipoIndice
        IndiceReajuste = 1
        IndiceAtualizacao = 2
    End Enum
#End Region

#Region " Propriedades "

    Private Shared ReadOnly Property IndiceReajuste As clsIndiceReajusteBaseService
        Get
            Return clsUFServiceFactory.CreateInstance(Of clsIndiceReajusteBaseService)()
        End Get
    End Property

#End Region

#Region " Shared "

    Public Shared Sub Consulta(ByVal pCampoRetorno As ISUMask, ByVal pTipoIndice As enuTipoIndice)
        IndiceReajuste.Consulta(pCampoRetorno, pTipoIndice)
    End Sub

    Public Shared Sub Valida(ByVal pCampo As ISUMask, ByVal pTipoIndice As enuTipoIndice)
        IndiceReajuste.Valida(pCampo, pTipoIndice)
    End Sub

#End Region

End Class

Friend Class clsIndiceReajusteBaseService
    Inherits clsValidacaoCampoBaseService

#Region " Consulta "

    Public Sub Consulta(ByVal pCampoRetorno As ISUMask, ByVal pTipoIndice As clsIndiceReajusteService.enuTipoIndice)
        Dim Consulta As New clsConsultaF2()
        Dim TipoIndice As String

        ' Any value other than IndiceReajuste, including one outside the enum, gets the second
        ' title.
        If (pTipoIndice = clsIndiceReajusteService.enuTipoIndice.IndiceReajuste) Then
            TipoIndice = "Índice de Reajuste"
        Else
            TipoIndice = "Índice de Atualização"
        End If

        With Consulta
            .TituloConsulta = TipoIndice
            .NomeTabela = "IndiceReajuste"
            .Retorno = "cdIndiceReajuste"

            .SQL = MontaConsulta(pTipoIndice)

            .AdicionaCampoLista("cdIndiceReajuste", "Código", 0, False, False)
            .AdicionaCampoLista("daIndiceReajuste", "Descrição", 0, False, False)

            .CampoRetorno = pCampoRetorno
            .ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.EX_F2)
        End With
    End Sub

    Private Function MontaConsulta(ByVal pTipoIndice As clsIndiceReajusteService.enuTipoIndice) As String

        Dim SQL As New StringBuilder()

        SQL.AppendLine(" SELECT cdIndiceReajuste, ")
        SQL.AppendLine("        daIndiceReajuste ")
        SQL.AppendLine(" FROM IndiceReajuste ")
        ' For IndiceAtualizacao, this appends " WHERE tpIndiceReajuste = 2".
        SQL.AppendLine(String.Format(" WHERE tpIndiceReajuste = {0}", CShort(pTipoIndice)))
        SQL.AppendLine(" ORDER BY daIndiceReajuste ")

        Return SQL.ToString()

    End Function

#End Region

#Region " Valida "

    Public Sub Valida(ByVal pCampo As ISUMask, ByVal pTipoIndice As clsIndiceReajusteService.enuTipoIndice)
        AtribuiCampo(pCampo)

        Dim CodigoIndiceReajuste = TryParseInteger(pCampo.Text, 0)

        If (CodigoIndiceReajuste > 0) Then
            Using Query As New clsQuery("", Nothing)
                Query.Append(" SELECT daIndiceReajuste ")
                Query.Append(" FROM IndiceReajuste ")
                Query.Append(String.Format(" WHERE tpIndiceReajuste = {0} ", CShort(pTipoIndice)))
                ' Example: code 7 under IndiceReajuste checks tpIndiceReajuste = 1 AND
                ' cdIndiceReajuste = 7, so a code 7 stored only with type 2 counts as not
                ' registered.
                Query.Append(String.Format("   AND cdIndiceReajuste = {0} ", CodigoIndiceReajuste))
                Query.Open("", -1)

                If (Not Query.HasRecords) Then
                    ' As in Consulta, only IndiceReajuste selects its own message; every other
                    ' value gets the IndiceAtualizacao message.
                    If (pTipoIndice = clsIndiceReajusteService.enuTipoIndice.IndiceReajuste) Then
                        LancaMsgValidacao(My.Resources.MsgValidacaoIndiceReajusteNaoCadastrado)
                    Else
                        LancaMsgValidacao(My.Resources.MsgValidacaoIndiceAtualizacaoNaoCadastrado)
                    End If
                End If

                pCampo.Description = Query.Field("daIndiceReajuste").AsString
            End Using
        Else
            ' Codes of 0 or below clear both Text and Description.
            pCampo.Text = ""
            pCampo.Description = ""
        End If
    End Sub

#End Region

End Class
