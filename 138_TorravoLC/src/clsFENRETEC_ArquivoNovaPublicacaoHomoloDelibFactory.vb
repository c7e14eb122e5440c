' Builds a homologation/deliberation publication record from a process id, an order-body id and a
' prepared publicity list.
Imports [AS].Comum

Public Class clsFENRETEC_ArquivoNovaPublicacaoHomoloDelibFactory

   Public Shared Function MontaArquivo(idProcesso As Integer, idPublicacaoOrgao As Integer, publicacao As clsFENRETEC_ListaArquivoPublicidade) As clsFENRETEC_ArquivoNovaPublicacaoHomoloDelib

      ' The edital number is formatted from the reduced process's number, year and ESFINGE edital
      ' number; the publicity list is attached unchanged.
      Dim processo As clsFENRETEC_RegistroEsfingeRepository.clsProcessoLicitatorioReduzido = clsFENRETEC_RegistroEsfingeRepository.RetornaProcessoReduzido(idProcesso)
      Return New clsFENRETEC_ArquivoNovaPublicacaoHomoloDelib With
            {
               .numeroEdital = clsFENRETEC_ArquivoService.FormataNumeroEditalGeracao(processo.NumeroProcesso, processo.AnoProcesso, processo.NumeroEditalEsfinge),
               .IdPublicacaoOrgao = idPublicacaoOrgao,
               .publicidadeHomologacao = publicacao
            }
   End Function

End Class
