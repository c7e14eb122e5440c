' Builds the list of member suppliers of a consortium supplier, read from the database unless the
' participant is an isolated one. MontaArquivo runs the text from MontaSql, whose filter comes
' from InfoArquivo.CodigoFornecedor. It turns each row into an item holding the supplier name and
' a document built by clsFENRETEC_ArquivoService.FormataDocumento from the person type, the
' CNPJ/CPF number and the foreign document.
Imports Newtonsoft.Json
Imports [AS].Comum

Public Class clsFENRETEC_ArquivoConsorcioParticipanteLicitacaoRepository
    Inherits clsPC_RepositoryBase(Of clsFENRETEC_ListaArquivoConsorcioParticipanteLicitacao, clsFENRETEC_InfoArquivoParticipante, clsFENRETEC_ArquivoConsorcioParticipanteLicitacaoRepository)

    Public Overrides Function MontaArquivo() As clsFENRETEC_ListaArquivoConsorcioParticipanteLicitacao
        Dim lsaArquivo As clsFENRETEC_ListaArquivoConsorcioParticipanteLicitacao

        'Se for participante isolado, não cria o arquivo de consórcios
        If InfoArquivo.TipoParticipacao = clsESfingeEnumerator.enuTab35TipoPartProcesso.PARTICIPANTE_ISOLADO Then
            ' Returns Nothing here. The list is only created when the query finds rows, so callers
            ' get Nothing both for an isolated participant and for a consortium with no members.
            Return lsaArquivo

        Else
            Using loQuery As New clsQuery(Me.MontaSql, Nothing)

                With loQuery
                    .Open("", -1)
                    If .HasRecords Then
                        lsaArquivo = New clsFENRETEC_ListaArquivoConsorcioParticipanteLicitacao
                    End If

                    .Iterate(
                        Sub()
                            Dim loArquivo As New clsFENRETEC_ArquivoConsorcioParticipanteLicitacao() With
                                {.nomeParticipanteConsorcio = loQuery.Field("nmFornecedor").AsString}

                            loArquivo.codigoCnpjConsorcioOuEmpresalider = clsFENRETEC_ArquivoService.FormataDocumento(loQuery.Field("inPessoaFisicaJuridica").AsShort, loQuery.Field("nrCGCCPF").AsLong, loQuery.Field("nrDocumentoEstrangeiro").AsString)


                            lsaArquivo.Add(loArquivo)
                        End Sub)
                End With
            End Using

            Return lsaArquivo
        End If
    End Function

    Protected Overrides Function MontaSql() As String
        Dim lsbSql As New System.Text.StringBuilder

        lsbSql.AppendLine("SELECT F.nrCGCCPF, ")
        lsbSql.AppendLine(vbTab & "   F.nmFornecedor,")
        lsbSql.AppendLine(vbTab & "   F.nrDocumentoEstrangeiro,")
        lsbSql.AppendLine(vbTab & "   F.inPessoaFisicaJuridica")
        lsbSql.AppendLine("  FROM FORNECEDOR_CONSORCIO_EMPRESAS C")
        lsbSql.AppendLine(" INNER JOIN Fornecedor F ON F.cdFornecedor = C.CD_FORNECEDOR_PARTICIPANTE")
        ' CodigoFornecedor is an Int64, so the formatted value is a plain number: 42 gives WHERE
        ' C.CD_FORNECEDOR_CONSORCIO = 42.
        lsbSql.AppendLine(String.Format("WHERE C.CD_FORNECEDOR_CONSORCIO = {0}", InfoArquivo.CodigoFornecedor))

        Return lsbSql.ToString
    End Function

End Class
