''' <summary>
''' Wraps one order-body publication into a single-entry contract publicity list, with reopening
''' flag "N" and the TCE media type derived from the body's identifier code.
''' </summary>
Public Class clsFENRETEC_ArquivoPublicacaoContratoFactory

  Public Shared Function MontaArquivo(item As clsFENRETEC_ArquivoPublicacaoFactory.clsPublicacaoOrgao) As clsFENRETEC_ListaArquivoPublicidadeContrato

    Dim publicacao As New clsFENRETEC_ListaArquivoPublicidadeContrato
    Dim itemPublicacao As clsFENRETEC_ArquivoPublicidadeContrato

    itemPublicacao = New clsFENRETEC_ArquivoPublicidadeContrato With
        {
          .dataPublicacao = item.DataPublicacao,
          .indicativoReaberturaPrazo = "N",
          .nomeVeiculoComunicacao = item.Nome,
          .numeroSequencial = item.SequenciaTCE,
          .tipoMeioComunicacao = clsFENRETEC_ArquivoPublicidadeRepository.RetornaCodigoOrgaoTCE(item.CodigoIdentificador),
          .urlPublicidade = item.URl
        }
    ' The vehicle name is converted after construction because ConverteValorProperty works on the
    ' finished entry.
    itemPublicacao.nomeVeiculoComunicacao = clsFENRETEC_ArquivoService.ConverteValorProperty(itemPublicacao, "nomeVeiculoComunicacao")

    publicacao.Add(itemPublicacao)
    Return publicacao
  End Function

End Class
