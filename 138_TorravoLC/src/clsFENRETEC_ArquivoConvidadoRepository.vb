' Builds the list of invited suppliers for a process export. MontaArquivo runs only for the tomada
' de preços modality. It opens the query that MontaSql builds from InfoArquivo.IdProcesso and maps
' each PROPONENTE row, joined to its Fornecedor, into a clsFENRETEC_ArquivoConvidado.
Imports System.Text

Public Class clsFENRETEC_ArquivoConvidadoRepository
    Inherits clsPC_RepositoryBase(Of clsFENRETEC_ListaArquivoConvidado,
                                   clsFENRETEC_InfoArquivoEdital,
                                   clsFENRETEC_ArquivoConvidadoRepository)
    Public Overrides Function MontaArquivo() As clsFENRETEC_ListaArquivoConvidado
        Dim lista As clsFENRETEC_ListaArquivoConvidado

        ' Any other modality gets Nothing without running a query, so callers must handle a
        ' missing list.
        If Me.InfoArquivo.TipoModalidade <> Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.TP_TOMADA_PRECOS Then Return Nothing

        Using query As New Global.[AS].Comum.clsQuery(MontaSql(), Nothing)
            query.Open("", -1)

            ' The list is only created when the query reports rows; otherwise lista keeps its
            ' default of Nothing, and that is what the method returns.
            If query.HasRecords Then lista = New clsFENRETEC_ListaArquivoConvidado

            query.Iterate(
                Sub()
                    ' The supplier document is formatted from the person type plus either the
                    ' CGC/CPF number or the foreign document. Fornecedor joins code and trade
                    ' name, so code 15 with trade name X gives "15 - X".
                    lista.Add(New clsFENRETEC_ArquivoConvidado With {
                        .codigoCICConvidado = clsFENRETEC_ArquivoService.FormataDocumento(query.Field("inPessoaFisicaJuridica").AsShort, query.Field("nrCGCCPF").AsLong, query.Field("nrDocumentoEstrangeiro").AsString),
                        .nomeConvidado = query.Field("nmFornecedor").AsString,
                        .dataEnvioConvite = query.Field("dtEntregaRecibo").AsDate,
                        .tipoPessoa = query.Field("inPessoaFisicaJuridica").AsByte,
                        .Fornecedor = $"{query.Field("cdFornecedor").AsString} - {query.Field("nmFantasia").AsString}"
                    })
                End Sub)
        End Using

        Return lista
    End Function
    Protected Overrides Function MontaSql() As String
        Dim sql As New StringBuilder

        sql.AppendLine("  SELECT DISTINCT F.nmFornecedor")
        sql.AppendLine("	                ,F.inPessoaFisicaJuridica")
        sql.AppendLine("	                ,F.cdFornecedor")
        sql.AppendLine("	                ,F.nmFantasia")
        sql.AppendLine("	                ,P.dtEntregaRecibo")
        sql.AppendLine("                 ,F.nrCGCCPF")
        sql.AppendLine("                 ,F.nrDocumentoEstrangeiro")
        sql.AppendLine("   FROM PROPONENTE P ")
        sql.AppendLine("  INNER JOIN Fornecedor F ")
        sql.AppendLine("     ON F.cdFornecedor = P.cdFornecedor")
        sql.AppendLine($" WHERE P.FK_PROCESSO_LICITATORIO = {Me.InfoArquivo.IdProcesso}")
        ' Only proponents whose inConvidado equals -1 are listed, and DISTINCT collapses repeated
        ' supplier rows.
        sql.AppendLine("   AND P.inConvidado = -1")

        Return sql.ToString
    End Function
End Class
