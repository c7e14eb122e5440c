''' <summary>
''' Wraps one order-body publication into a single-entry publicity list and tags it for validation
''' with the subject type that matches the publication kind. clsPublicacaoOrgao carries the body's
''' data in.
''' </summary>
Public Class clsFENRETEC_ArquivoPublicacaoFactory

  Public Shared Function MontaArquivo(item As clsPublicacaoOrgao, tipoPublicacao As enuTipoPublicacao) As clsFENRETEC_ListaArquivoPublicidade

    Dim publicacao As New clsFENRETEC_ListaArquivoPublicidade
    Dim itemPublicacao As clsFENRETEC_ArquivoPublicidade

    itemPublicacao = New clsFENRETEC_ArquivoPublicidade With
        {
          .dataPublicacao = item.DataPublicacao,
          .indicativoReaberturaPrazo = "N",
          .nomeVeiculoComunicacao = item.Nome,
          .numeroSequencial = item.SequenciaTCE,
          .tipoMeioComunicacao = clsFENRETEC_ArquivoPublicidadeRepository.RetornaCodigoOrgaoTCE(item.CodigoIdentificador),
          .url = item.URl
        }
    ' Only the validation data receives the publication kind; the entry's own fields do not depend
    ' on it.
    itemPublicacao.DadosValidacao.TipoAssuntoPublicacao = clsFENRETEC_ArquivoPublicidadeRepository.RetornaTipoAssuntoPublicacao(tipoPublicacao)
    itemPublicacao.nomeVeiculoComunicacao = clsFENRETEC_ArquivoService.ConverteValorProperty(itemPublicacao, "nomeVeiculoComunicacao")

    publicacao.Add(itemPublicacao)
    Return publicacao
  End Function


  ''' <summary>
  ''' Input for the factories: SequenciaTCE becomes numeroSequencial, and CodigoIdentificador is
  ''' mapped to the TCE media type.
  ''' </summary>
  Public Class clsPublicacaoOrgao

    Public Property DataPublicacao As Date
    Public Property CodigoIdentificador As Integer
    Public Property URl As String
    Public Property Nome As String
    Public Property SequenciaTCE As Short
  End Class
End Class
