' Builds a homologation/deliberation publication by querying the process number, year and ESFINGE
' edital number for InfoArquivo.IdProcesso. It formats the edital number and fills the publicity
' list from the publicity repository, initialized with the same info.
Imports System.Text
Imports [AS].Comum

Public Class clsFENRETEC_ArquivoNovaPublicacaoHomoloDelibRepository
   Inherits clsPC_RepositoryBase(Of clsFENRETEC_ArquivoNovaPublicacaoHomoloDelib, clsFENRETEC_InfoArquivoPublicidade, clsFENRETEC_ArquivoNovaPublicacaoHomoloDelibRepository)

   Public Overrides Function MontaArquivo() As clsFENRETEC_ArquivoNovaPublicacaoHomoloDelib
      Dim publicacao As clsFENRETEC_ArquivoNovaPublicacaoHomoloDelib
      Using qry As New clsQuery(MontaSql(), Nothing)
         qry.Open("", -1)
         ' With no matching process, the record is never created and Nothing is returned.
         If qry.HasRecords Then
            publicacao = New clsFENRETEC_ArquivoNovaPublicacaoHomoloDelib With
            {
               .numeroEdital = clsFENRETEC_ArquivoService.FormataNumeroEditalGeracao(qry.Field("nrProcesso").AsInteger,
                                    qry.Field("dtAnoProcesso").AsShort,
                                    qry.Field("NUMERO_EDITAL_ESFINGE").AsString)
            }
            ' The publicity list is loaded only after a process row is found, so no publicity
            ' query runs for an unknown process.
            publicacao.publicidadeHomologacao = New clsFENRETEC_ArquivoPublicidadeRepository().Inicializa(InfoArquivo).MontaArquivo()
         End If
      End Using
      Return publicacao
   End Function

   Protected Overrides Function MontaSql() As String
      Dim sqlText As New StringBuilder
      sqlText.AppendLine("SELECT PL.dtAnoProcesso")
      sqlText.AppendLine("     , PL.nrProcesso")
      sqlText.AppendLine("     , PC.NUMERO_EDITAL_ESFINGE")
      sqlText.AppendLine("  FROM PROCESSOLICITATORIO PL")
      ' The LEFT JOIN keeps the process when no complement row exists; the ESFINGE number is then
      ' null.
      sqlText.AppendLine("  LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO PC")
      sqlText.AppendLine("    ON PC.FK_PROCESSOLICITATORIO = PL.PKID")
      sqlText.AppendLine($" WHERE PL.PKID = {InfoArquivo.IdProcesso}")
      Return sqlText.ToString()
   End Function

End Class
