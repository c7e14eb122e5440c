' Builds an edital publication record for a process. The reduced process supplies the number, year
' and ESFINGE edital number for the formatted edital number. The order-body id and publicity list
' are copied as given.
Imports [AS].Comum

Public Class clsFENRETEC_ArquivoPublicacaoProcessoLicitatorioFactory

  Public Shared Function MontaArquivo(idProcesso As Integer, idPublicacaoOrgao As Integer, publicacao As clsFENRETEC_ListaArquivoPublicidade) As clsFENRETEC_ArquivoPublicacaoProcessoLicitatorio

    Dim processo As clsFENRETEC_RegistroEsfingeRepository.clsProcessoLicitatorioReduzido = clsFENRETEC_RegistroEsfingeRepository.RetornaProcessoReduzido(idProcesso)
    Return New clsFENRETEC_ArquivoPublicacaoProcessoLicitatorio With
            {
               .numeroEdital = clsFENRETEC_ArquivoService.FormataNumeroEditalGeracao(processo.NumeroProcesso, processo.AnoProcesso, processo.NumeroEditalEsfinge),
               .IdPublicacaoOrgao = idPublicacaoOrgao,
               .publicidadeEdital = publicacao
            }
  End Function

End Class
