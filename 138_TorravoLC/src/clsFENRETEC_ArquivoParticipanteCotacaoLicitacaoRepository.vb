' Lists the suppliers that made proposals in one licitation process and builds a participant entry
' for each, including its consortium data and quotations. MontaArquivo walks the rows and, for
' each supplier, writes the supplier code, participation type and leader document into the shared
' InfoArquivo. It then hands that same object to the consortium and quotation repositories, so
' their queries run for the current supplier.
Imports System.Text
Imports [AS].Comum

Public Class clsFENRETEC_ArquivoParticipanteCotacaoLicitacaoRepository
    Inherits clsPC_RepositoryBase(Of clsFENRETEC_ListaArquivoParticipanteCotacaoLicitacao, clsFENRETEC_InfoArquivoParticipante, clsFENRETEC_ArquivoParticipanteCotacaoLicitacaoRepository)

    Public Overrides Function MontaArquivo() As clsFENRETEC_ListaArquivoParticipanteCotacaoLicitacao
        Dim lista As New clsFENRETEC_ListaArquivoParticipanteCotacaoLicitacao

        Using qry As New clsQuery(MontaSql(), Nothing)
            qry.Open()

            lista = New clsFENRETEC_ListaArquivoParticipanteCotacaoLicitacao
            qry.Iterate(
                Sub()
                    ' A CD_DETALHAMENTO_PESSOA of 0 marks an isolated participant, and any other
                    ' value marks a consortium.
                    Dim participante As New clsFENRETEC_ArquivoParticipanteCotacaoLicitacao With {
                        .nomeParticipante = qry.Field("nmFornecedor").AsString,
                        .tipoPessoa = qry.Field("inPessoaFisicaJuridica").AsByte,
                        .tipoParticipacao = If(qry.Field("CD_DETALHAMENTO_PESSOA").AsByte = 0, clsESfingeEnumerator.enuTab35TipoPartProcesso.PARTICIPANTE_ISOLADO, clsESfingeEnumerator.enuTab35TipoPartProcesso.CONSORCIO)
                    }

                    participante.codigoCfpCnpjParticipanteConsorcioEmpresaLider =
                        clsFENRETEC_ArquivoService.FormataDocumento(
                            qry.Field("inPessoaFisicaJuridica").AsShort,
                            qry.Field("nrCGCCPF").AsLong,
                            qry.Field("nrDocumentoEstrangeiro").AsString)

                    ' These assignments must come before the two child repositories below, which
                    ' receive InfoArquivo. Each row overwrites the values, so after the loop they
                    ' hold the last supplier's data.
                    Me.InfoArquivo.CodigoFornecedor = qry.Field("cdFornecedor").AsLong
                    Me.InfoArquivo.TipoParticipacao = participante.tipoParticipacao
                    Me.InfoArquivo.CodigoCNPJEmpresaLider = participante.codigoCfpCnpjParticipanteConsorcioEmpresaLider

                    participante.consorcioParticipanteLicitacao = New clsFENRETEC_ArquivoConsorcioParticipanteLicitacaoRepository().
                        Inicializa(Me.InfoArquivo).
                        MontaArquivo

                    participante.cotacao = New clsFENRETEC_ArquivoCotacaoRepository().
                        Inicializa(Me.InfoArquivo).
                        MontaArquivo

                    lista.Add(participante)
                End Sub)
        End Using

        Return lista
    End Function

    Protected Overrides Function MontaSql() As String
        Dim sql As New StringBuilder

        ' DISTINCT collapses the repeated supplier rows that appear when one supplier has several
        ' proposals in the process.
        sql.AppendLine("SELECT DISTINCT F.nmFornecedor , ")
        sql.AppendLine("     F.inPessoaFisicaJuridica, ")
        sql.AppendLine("     F.nrCGCCPF, ")
        sql.AppendLine("     F.cdFornecedor, ")
        sql.AppendLine("     F.nrDocumentoEstrangeiro, ")
        sql.AppendLine("     DP.CD_DETALHAMENTO_PESSOA ")
        sql.AppendLine("  FROM Proposta P ")
        sql.AppendLine(" INNER JOIN Fornecedor F ON P.cdFornecedor = F.cdFornecedor")
        sql.AppendLine("  LEFT JOIN DETALHAMENTO_PESSOA DP ON F.FK_DETALHAMENTO_PESSOA = DP.PKID")
        sql.AppendLine($"WHERE P.FK_PROCESSO_LICITATORIO = {Me.InfoArquivo.IdProcesso}")

        ' For processes flagged ProcessoInLancePorLote, only proposals marked as winners ('S')
        ' contribute suppliers.
        If InfoArquivo.ProcessoInLancePorLote Then
            sql.AppendLine(" And P.inVencedor = 'S'")
        End If

        Return sql.ToString
    End Function
End Class
