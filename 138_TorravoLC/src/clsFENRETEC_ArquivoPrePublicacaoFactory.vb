' Builds the pre-publication record for a bidding process in two ways. MontaArquivo assembles it
' from a loaded process plus caller-supplied item, document and invitee lists, and loads the unit
' holder for the issue date and the process complement. MontaArquivoCompleto instead lets the
' pre-publication repository load everything from the process id. It then runs
' ConverteValorProperty over the text fields of the record, its items and its invitees.
Imports [AS].Comum
Imports Torravo.LC.clsTitularUGRepository

Public Class clsFENRETEC_ArquivoPrePublicacaoFactory

   Public Shared Function MontaArquivo(processo As clsProcessoLicitatorio, itensLicitacao As clsFENRETEC_ListaArquivoItemLicitacao, arquivosFisicoTexto As clsFENRETEC_ListaArquivoDocumento,
                                       convidadosLicitacao As clsFENRETEC_ListaArquivoConvidado) As clsFENRETEC_ArquivoPrePublicacao

      ' The unit holder is chosen by the process's unit code and issue date; its CPF, name and
      ' email fill the record.
      Dim titularUG As clsTitularUG = clsTitularUGRepository.CarregaTitularPorDataReferencia(processo.cdUnidadeGestora, processo.dtExpedicao)
      Dim procCompl As clsProcessoComplemento = New clsProcessoComplemento(processo.PKID)
      Dim codRamoEngenhariaTCE As System.Nullable(Of Integer) = Nothing

      ' An engineering branch id of 0 is sent as Nothing rather than 0.
      If procCompl.ID_RAMO_OBRA_ENGENHARIA_TCE <> 0 Then
         codRamoEngenhariaTCE = procCompl.ID_RAMO_OBRA_ENGENHARIA_TCE
      End If

      Dim dtInclusao As System.Nullable(Of Date) = Nothing
      ' An empty receipt-start value leaves the expected publication date Nothing.
      If Not String.IsNullOrEmpty(processo.dtInicioRecebimento) Then
         dtInclusao = processo.dtInicioRecebimento
      End If

      Dim dtJulgamento As System.Nullable(Of Date) = Nothing
      ' The judgment date is kept only when its dd/MM/yyyy text passes fugDataValida; otherwise
      ' the opening date stays Nothing.
      If fugDataValida(processo.dtJulgamentoProposta.ToString("dd/MM/yyyy")) Then
         dtJulgamento = processo.dtJulgamentoProposta
      End If

      Dim prePublicacao As New clsFENRETEC_ArquivoPrePublicacao With
         {
            .codigoModalidade = clsFENRETEC_ArquivoPrePublicacaoRepository.RetornaModalidadeFENRETEC(processo),
            .cpfTitularUnidade = clsFENRETEC_ArquivoService.FormataDocumento(1, titularUG.CPF, String.Empty),
            .nomeTitularUnidade = titularUG.Nome,
            .emailTitularUnidade = titularUG.Email,
            .arquivosFisicoTexto = arquivosFisicoTexto,
            .convidadosLicitacao = convidadosLicitacao,
            .itensLicitacao = itensLicitacao,
            .dataAberturaCertame = dtJulgamento,
            .descricaoObjetoLicitacao = Left(processo.dsObjeto, 2000),
            .especificacaoRamoObraServicoEngenharia = codRamoEngenhariaTCE,
            .numeroEdital = clsFENRETEC_ArquivoService.FormataNumeroEditalGeracao(processo.NrProcesso, processo.DtAnoProcesso, procCompl.NUMERO_EDITAL_ESFINGE),
            .previsaoPublicacao = dtInclusao,
            .tipoCotacao = clsFENRETEC_ArquivoPrePublicacaoRepository.RetornaTipoCotacao(processo.cdRegimeContratacao),
            .tipoLicitacao = clsFENRETEC_ArquivoPrePublicacaoRepository.RetornaTipoLicitacaoTCE(processo.CdTipoLicitacao),
            .valorTotalPrevisto = processo.vlCotacao,
            .tipoObjeto = clsFENRETEC_ArquivoPrePublicacaoRepository.RetornaFinalidadeProcesso(processo.cdTipoModalidade, processo.tpCompra)
         }
      ' Only a flag value of 1 gives "S"; 0 or any other value gives "N". This reads the process's
      ' own complement, not procCompl.
      prePublicacao.indicativoOrcamentoSigiloso = If(processo.ProcessoComplemento.FL_ORCAMENTO_SIGILOSO = 1, "S", "N")

      ' Conversion runs on the object description after Left has cut it to 2000 characters.
      prePublicacao.descricaoObjetoLicitacao = clsFENRETEC_ArquivoService.ConverteValorProperty(prePublicacao, "descricaoObjetoLicitacao")
      prePublicacao.nomeTitularUnidade = clsFENRETEC_ArquivoService.ConverteValorProperty(prePublicacao, "nomeTitularUnidade")

      Return prePublicacao
   End Function

   ''' <summary>
   ''' Unlike MontaArquivo, this takes no prepared lists; the current user code and the modality
   ''' travel in the info to the repository.
   ''' </summary>
   Public Shared Function MontaArquivoCompleto(processo As clsProcessoLicitatorio) As clsFENRETEC_ArquivoPrePublicacao
      Dim info As New clsFENRETEC_InfoArquivoEdital With
         {
            .IdProcesso = processo.PKID,
            .IsConcessao = processo.IsConcessao,
            .IsMaiorDescontoTabela = processo.IsMaiorDescontoTabela,
            .CodigoUsuario = SULibrary.modSULIB.glbCdUsuario,
            .TipoModalidade = processo.cdTipoModalidade
         }
      Dim prePublicacao As clsFENRETEC_ArquivoPrePublicacao = New clsFENRETEC_ArquivoPrePublicacaoRepository().Inicializa(info).MontaArquivo()

      prePublicacao.descricaoObjetoLicitacao = clsFENRETEC_ArquivoService.ConverteValorProperty(prePublicacao, "descricaoObjetoLicitacao")
      prePublicacao.nomeTitularUnidade = clsFENRETEC_ArquivoService.ConverteValorProperty(prePublicacao, "nomeTitularUnidade")

      ' itensLicitacao is iterated with no Nothing check, so the repository must return an item
      ' list; the invitee list, by contrast, may be Nothing.
      For Each itemLicitacao In prePublicacao.itensLicitacao
         itemLicitacao.descricaoItemLicitacao = clsFENRETEC_ArquivoService.ConverteValorProperty(itemLicitacao, "descricaoItemLicitacao")
         itemLicitacao.descricaoUnidadeMedida = clsFENRETEC_ArquivoService.ConverteValorProperty(itemLicitacao, "descricaoUnidadeMedida")
      Next

      If Not IsNothing(prePublicacao.convidadosLicitacao) Then
         For Each convidado In prePublicacao.convidadosLicitacao
            convidado.nomeConvidado = clsFENRETEC_ArquivoService.ConverteValorProperty(convidado, "nomeConvidado")
         Next
      End If

      Return prePublicacao
   End Function

End Class
