Imports [AS].Comum
Imports SUControls

Public Class clsTipoFundamentacaoService

    ''' <summary>
    ''' The three fields are shown or hidden together, and only a code of one of the "other"
    ''' legal-basis kinds makes them visible.
    ''' </summary>
    Public Shared Sub HabilitaDesabilitaCamposFundamentacaoLegalOutra(ByVal codigo As String, descricaoLei As ISUMask, numeroArtigo As ISUMask, descricaoinciso As ISUMask)
        descricaoLei.Visible = TipoFundamentacaoLegaEhOutra(codigo)
        numeroArtigo.Visible = TipoFundamentacaoLegaEhOutra(codigo)
        descricaoinciso.Visible = TipoFundamentacaoLegaEhOutra(codigo)
    End Sub

    ''' <summary>
    ''' Compares the code with the descriptions of the three enum values, not with their numeric
    ''' values, so the code must be stored in that description form.
    ''' </summary>
    Public Shared Function TipoFundamentacaoLegaEhOutra(codigo As String) As Boolean
        Return codigo = clsEnumValueUtils.BuscaDescricao(enuTipoFundamentacao.Outra) OrElse
               codigo = clsEnumValueUtils.BuscaDescricao(enuTipoFundamentacao.OutrosAlienacao) OrElse
               codigo = clsEnumValueUtils.BuscaDescricao(enuTipoFundamentacao.OutrosLicitacao)
    End Function

    ''' <summary>
    ''' Rotina para a inclusão de fundamentação legal inexistente no ambiente com base nas informações
    ''' vindas do arquivo de licitação lc_licitacao
    ''' 
    ''' Associa os valores de fundamentação legal do arquivo com os imputados dentro do sistema.
    ''' Caso o tipo de fundamentação legal do arquivo não esteja presente dentro do sistema será inserido
    ''' Assim garantindo que o processo de importação não seja obstruido por falta de cadastro do tipo de 
    ''' fundamentação.
    ''' 
    ''' </summary>
    ''' <param name="cdFundamentacaoTCE">codigo da fundamentacao</param>
    Public Shared Sub InsereTipoFundamentacaoLegal(cdFundamentacaoTCE As String, dsFundamentacao As String, cdPais As Short, cdUF As Short)

        ' Inserts only when the code is not yet registered for this country and state, so
        ' importing the same file again adds no duplicate legal basis.
        If Not clsTipoFundamentacaoRepository.VerificaCadastroTipoFundamentacaoLegal(cdPais, cdUF, cdFundamentacaoTCE) Then
            clsSQL.ExecutaSemConversao(clsTipoFundamentacaoRepository.RetornaSqlInsereFundamentacaoLegalProcesso(cdPais, cdUF, cdFundamentacaoTCE, dsFundamentacao))
        End If
    End Sub

    Public Shared Sub InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso(ByVal cdModalidadeTce As String, ByVal cdFundamentacaoTCE As String, ByVal cdPais As Short, ByVal cdUF As Short)
        Dim idModalidade As Integer = clsModalidadeRepository.RetornaIdModalidadeTce(cdPais, cdUF, cdModalidadeTce)
        Dim idFundamentacao As Integer = clsTipoFundamentacaoRepository.RetornaIdTipoFundamentacaoLegalProcesso(cdPais, cdUF, cdFundamentacaoTCE)

        ' Zero from either lookup is treated as not found; then no link is written and nothing is
        ' reported to the caller.
        If Not idModalidade = 0 AndAlso Not idFundamentacao = 0 Then
            ' The existing-link check keeps repeated imports from inserting the same modality and
            ' legal-basis pair twice.
            If Not clsTipoFundamentacaoRepository.VerificaRelacionamentoModalidadeTceTipoFundamentacaoLegalProcesso(idModalidade, idFundamentacao) Then
                clsSQL.ExecutaSemConversao(clsTipoFundamentacaoRepository.RetornaSqlInsereRelacionamentoModalidadeXTipoFundamentacaoLegal(idModalidade, idFundamentacao))
            End If
        End If
    End Sub

End Class
