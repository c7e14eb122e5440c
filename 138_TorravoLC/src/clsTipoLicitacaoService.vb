''' <summary>
''' Gives forms a static entry point for the type-of-licitação lookup and validation, so they never
''' pick a service class themselves. Each call obtains a clsTipoLicitacaoBaseService from
''' clsUFServiceFactory through the TipoLicitacao property and forwards every argument to it,
''' reordered to match the base signatures. Whatever filters the returned subclass adds to
''' MontaWhereConsulta therefore apply to both the list and the validation.
''' </summary>
Public Class clsTipoLicitacaoService

    ''' <summary>
    ''' The factory is asked again on every access, so each Consulta or Valida call resolves the
    ''' service anew.
    ''' </summary>
    Private Shared ReadOnly Property TipoLicitacao As clsTipoLicitacaoBaseService
        Get
            Return Global.[AS].Comum.clsUFServiceFactory.CreateInstance(Of clsTipoLicitacaoBaseService)()
        End Get
    End Property

    ''' <summary>
    ''' The optional Short flags default to False, which converts to 0, so an omitted flag reaches
    ''' any subclass filter as 0.
    ''' </summary>
    Public Shared Sub Consulta(ByVal pCodigoTipoProcesso As Short,
                               ByVal pCodigoTipoModalidade As Short,
                               ByVal pCodigoFinalidadeProcesso As Short,
                               ByVal pDataExpedicao As Date,
                               ByVal pCampoRetorno As SUControls.ISUMask,
                               ByVal parIdLeiLicitacao As Integer,
                               Optional ByVal pCredenciamento As Short = False,
                               Optional ByVal pPregaoEletronico As Short = False,
                               Optional ByVal pInEletronica As Short = False,
                               Optional ByVal pConcessao As Boolean = False,
                               Optional ByVal pMaiorDescontoTabelaPreco As Boolean = False)


        TipoLicitacao.Consulta(pCodigoTipoProcesso,
                               pCodigoTipoModalidade,
                               pCodigoFinalidadeProcesso,
                               pDataExpedicao,
                               pCredenciamento,
                               pPregaoEletronico,
                               pInEletronica,
                               pCampoRetorno,
                               pConcessao,
                               pMaiorDescontoTabelaPreco,
                               parIdLeiLicitacao)

    End Sub

    ''' <summary>
    ''' Forwards in the same way as Consulta, with pCampo moved ahead of the flags to fit the base
    ''' Valida, which checks the field's text and writes the description back into it.
    ''' </summary>
    Public Shared Sub Valida(ByVal pCodigoTipoProcesso As Short,
                             ByVal pCodigoTipoModalidade As Short,
                             ByVal pCodigoFinalidadeProcesso As Short,
                             ByVal pDataExpedicao As Date,
                             ByVal pCampo As SUControls.ISUMask,
                             ByVal parIdLeiLicitacao As Integer,
                             Optional ByVal pCredenciamento As Short = False,
                             Optional ByVal pPregaoEletronico As Short = False,
                             Optional ByVal pInEletronica As Short = False,
                             Optional ByVal pConcessao As Boolean = False,
                             Optional ByVal pMaiorDescontoTabelaPreco As Boolean = False)

        TipoLicitacao.Valida(pCodigoTipoProcesso,
                             pCodigoTipoModalidade,
                             pCodigoFinalidadeProcesso,
                             pDataExpedicao,
                             pCampo,
                             pCredenciamento,
                             pPregaoEletronico,
                             pInEletronica,
                             pConcessao,
                             pMaiorDescontoTabelaPreco,
                             parIdLeiLicitacao)

    End Sub

End Class
