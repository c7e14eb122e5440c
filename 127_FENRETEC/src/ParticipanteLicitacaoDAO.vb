' Builds the participant records for each listed process in the 2017 version, one per distinct
' supplier that sent a proposal. Each record is checked individually. After each process, the
' number of rows read is passed to the process-level check.
Imports System.Text
Imports Torravo.AdmDados.Common.DAO

Public Class ParticipanteLicitacaoDAO
  Inherits AbstractDAO(Of ParticipanteLicitacao2017)

  Private Function MontaLista2017(parametros As ArquivoTCE_Versao) As List(Of ParticipanteLicitacao2017)

    Try

      Dim retorno As New List(Of ParticipanteLicitacao2017)
      Dim sql As New StringBuilder
      Dim codigoEstruturaCic As String = String.Empty
      Dim tipoPessoa As LCLIB.enuTipoPessoa
      Dim qt_registros As Integer = 0
      Dim transmissao As New ArquivoLC_Transmissao
      Dim linha As Long


      For Each processo In parametros.ListaProcessos

        qt_registros = 0
        sql.Clear()

        ' DISTINCT makes a supplier with several proposals in the same process appear only once.
        sql.Append("SELECT DISTINCT P.dtAnoProcesso,")
        sql.Append("     P.cdTipoProcesso, ")
        sql.Append("     P.nrProcesso, ")
        sql.Append("     F.nmFornecedor , ")
        sql.Append("     F.inPessoaFisicaJuridica, ")
        sql.Append("     F.nrCGCCPF, ")
        sql.Append("     F.nrDocumentoEstrangeiro ")
        sql.Append(" FROM Proposta P INNER JOIN Fornecedor F")
        sql.Append("   ON P.cdFornecedor = F.cdFornecedor")
        ' The process filter sits in the join's ON clause, which filters the same way a WHERE
        ' clause would for an inner join.
        sql.Append(String.Format(" AND P.dtAnoProcesso= {0}", processo.AnoProcesso))
        sql.Append(String.Format(" AND P.cdTipoProcesso= {0}", processo.CodigoTipoProcesso))
        sql.Append(String.Format(" AND P.nrProcesso= {0}", processo.NumeroProcesso))

        Dim reader As SqlClient.SqlDataReader = Find(sql.ToString)

        While (reader.Read)
          qt_registros += 1

          tipoPessoa = reader.GetValue(Of Int16)("inPessoaFisicaJuridica")

          ' FISICA and JURIDICA take the document from nrCGCCPF. Any other person type uses
          ' nrDocumentoEstrangeiro.
          If tipoPessoa = LCLIB.enuTipoPessoa.FISICA Or tipoPessoa = LCLIB.enuTipoPessoa.JURIDICA Then
            codigoEstruturaCic = reader.GetValue(Of String)("nrCGCCPF")
          Else
            codigoEstruturaCic = reader.GetValue(Of String)("nrDocumentoEstrangeiro")
          End If

          Dim obj As New ParticipanteLicitacao2017

          obj.numeroEdital = reader.GetValue(Of Integer)("nrProcesso") & "/" & reader.GetValue(Of Int16)("dtAnoProcesso")
          obj.tipoPessoa = tipoPessoa
          obj.codigoCICParticipante = codigoEstruturaCic
          ' Every participant is reported with participation type 1.
          obj.tipoParticipacao = 1
          obj.nomeParticipante = transmissao.VerificaEstruturaNome(reader.GetValue(Of String)("nmFornecedor"))

          If parametros.Critica.CriticaRegistros(obj) = False Then

            ' linha continues across processes, so numbering is global to the file.
            linha += 1
            obj.idRetorno = linha

            retorno.Add(obj.RetornaFormatado)
          End If

        End While

        reader.Close()

        ' Receives the count of all rows read for the process, including those the record check
        ' rejected.
        parametros.Critica.CriticaRegistroProcesso(qt_registros, processo)

      Next

      If retorno.Count = 0 Then
        parametros.Critica.CriticaArquivoSemRegristros()
      End If


      Return retorno

    Catch ex As Exception
      ' Any failure shows the message in a dialog and returns Nothing.
      MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' Only version 2017 builds a list; any other version returns Nothing.
  ''' </summary>
  Public Overrides Function Open(Optional parameters As Object = Nothing) As System.Collections.Generic.List(Of ParticipanteLicitacao2017)
    Dim parametros As ArquivoTCE_Versao = parameters

    Select Case parametros.Versao
      Case 2017
        Return MontaLista2017(parametros)
      Case Else
        Return Nothing
    End Select
  End Function

End Class
