' Builds the process publication file. MontaArquivo reads the process number, year and complement
' edital number and formats them into numeroEdital. It then fills publicidadeEdital by passing the
' same InfoArquivo to clsFENRETEC_ArquivoPublicidadeRepository.
Imports System.Text
Imports [AS].Comum

Public Class clsFENRETEC_ArquivoPublicacaoProcessoLicitatorioRepository
    Inherits clsPC_RepositoryBase(Of clsFENRETEC_ArquivoPublicacaoProcessoLicitatorio, clsFENRETEC_InfoArquivoPublicidade, clsFENRETEC_ArquivoPublicacaoProcessoLicitatorioRepository)

    Public Overrides Function MontaArquivo() As clsFENRETEC_ArquivoPublicacaoProcessoLicitatorio
        Using qry As New clsQuery(MontaSql(), Nothing)
            qry.Open()

            ' When the process id matches no row, the function ends without a Return and yields
            ' Nothing, and the publicity repository is not run.
            If qry.HasRecords Then
                Dim arquivo As New clsFENRETEC_ArquivoPublicacaoProcessoLicitatorio() With {
                    .numeroEdital =
                        clsFENRETEC_ArquivoService.FormataNumeroEditalGeracao(
                            qry.Field("nrProcesso").AsInteger,
                            qry.Field("dtAnoProcesso").AsShort,
                            qry.Field("NUMERO_EDITAL_ESFINGE").AsString)
                }
                arquivo.publicidadeEdital = New clsFENRETEC_ArquivoPublicidadeRepository().
                    Inicializa(Me.InfoArquivo).
                    MontaArquivo()
                Return arquivo
            End If
        End Using
    End Function

    Protected Overrides Function MontaSql() As String
        Dim sql As New StringBuilder

        sql.AppendLine("SELECT PL.dtAnoProcesso")
        sql.AppendLine("     , PL.nrProcesso")
        sql.AppendLine("     , PC.NUMERO_EDITAL_ESFINGE")
        sql.AppendLine("  FROM PROCESSOLICITATORIO PL")
        ' The LEFT JOIN keeps a process that has no complement row, and NUMERO_EDITAL_ESFINGE is
        ' then NULL.
        sql.AppendLine("  LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO PC")
        sql.AppendLine("    ON PC.FK_PROCESSOLICITATORIO = PL.PKID")
        sql.AppendLine($" WHERE PL.PKID = {Me.InfoArquivo.IdProcesso}")

        Return sql.ToString
    End Function
End Class
