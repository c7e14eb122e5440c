Imports GARMETIX.Financeira.Dominio
Imports SUControls

''' <summary>
''' Class ConfiguradorGridFiltros
''' </summary>
Public MustInherit Class ConfiguradorGridFiltros

#Region "Métodos"
    ''' <summary>
    ''' Obtém a listagem de opções padrão para montagem do filtro
    ''' </summary>
    ''' <returns>SULibrary.clsContainer</returns>
    Protected MustOverride Function ObterOpcoes() As SULibrary.clsContainer

    ''' <summary>
    ''' Incluir filtros
    ''' </summary>
    ''' <param name="parCampos">parCampos</param>
    ''' <param name="paridCampo">paridCampo</param>
    ''' <remarks>
    ''' Não sei pra que mas relacionado ao ambiente essa verificação de UG aplicação 
    ''' tem situações que não funciona se não passar esse if 
    ''' </remarks>
    Protected Shared Sub IncluirFiltros(parCampos As SULibrary.clsContainer, paridCampo As Integer)
        ' The idCampo column is added only on the first call, while the container is still empty;
        ' later calls reuse it.
        If parCampos.Count = 0 Then
            parCampos.AddField("idCampo", 4)
        End If
        ' 4096 is dropped while glbidUtilizaAplicacao is 0, whatever the subclass asks; any other
        ' id always gets a new row, with no duplicate check.
        If Not glbidUtilizaAplicacao = 0 OrElse Not paridCampo = 4096 Then
            parCampos.Insert()
            parCampos.FieldByName("idCampo").AsInteger = paridCampo
        End If
    End Sub

    ''' <summary>
    ''' Configurar filtro
    ''' </summary>
    ''' <param name="parGrid">Grid</param>
    ''' <param name="parUG">Estrutura da UG</param>
    ''' <param name="parLimparFiltroIndependenteUG">Se sempre deve limpar o filtro no carregamento do mesmo, com ou sem mudança de UG</param>
    ''' <param name="parFiltro">Filtro (objeto partdod dentro da tela e que enrá configurado)</param>
    ''' <remarks>
    ''' UG Fixo na tela o comportamento é mudar a lista oara a UG selecionada, podendo-se escolher entre um subconjunto
    ''' Seleção múltipla na tela, nesse caso o parUG não tem nenhuma informação, todas as UGs devem estar na lista
    ''' </remarks>
    Public Sub ConfigurarFiltro(parGrid As SUGrid, parUG As objGrupoUnidadeGestora, parLimparFiltroIndependenteUG As Boolean, ByRef parFiltro As clsFiltro)
        ' parFiltro is ByRef so a new filter reaches the caller. An existing one is kept untouched
        ' unless the group code changed or parLimparFiltroIndependenteUG is set.
        If parFiltro Is Nothing Then
            parFiltro = New clsFiltro()
        Else
            ' parUG is read here even when the filter exists, so it must not be Nothing.
            If parFiltro.UnidadeGestoraTela <> parUG.cdGrupoUnidadeGestora.ToString OrElse parLimparFiltroIndependenteUG Then
                parFiltro.subClear()
            Else
                Return
            End If
        End If
        parFiltro.Sub_Inicializa_LOA(parGrid, parUG.InRelacaoUGsSelecionadas, CType(4096, enuCamposDoFiltro), Me, True, enuPosicaoDados.enuPosicaoEspecifica, #12/30/1899#, False,
            ObterOpcoes(), parUG.cdGrupoUnidadeGestora.ToString)
    End Sub

    ''' <summary>
    ''' Configurar filtro
    ''' </summary>
    ''' <param name="parGrid">Grid</param>
    ''' <param name="parListaUG">Lista das UGs do grupo de UGs atual</param>
    ''' <param name="parLimparFiltroIndependenteUG">Se sempre deve limpar o filtro no carregamento do mesmo, com ou sem mudança de UG</param>
    ''' <param name="parFiltro">Filtro (objeto partdod dentro da tela e que enrá configurado)</param>
    ''' <remarks>Utilizado em telas que não utilizam Grupos de UGs. </remarks>
    Public Sub ConfigurarFiltro(parGrid As SUGrid, parListaUG As String, parLimparFiltroIndependenteUG As Boolean, ByRef parFiltro As clsFiltro)
        If parFiltro Is Nothing Then
            parFiltro = New clsFiltro()
        Else
            ' The comparison uses parListaUG as received, before an empty value is replaced by
            ' glbCdUgCriacao.
            If parFiltro.UnidadeGestora = parListaUG AndAlso Not parLimparFiltroIndependenteUG Then
                Return
            End If
            parFiltro.subClear()
        End If
        If String.IsNullOrEmpty(parListaUG) Then
            parListaUG = glbCdUgCriacao
        End If
        ' ObterOpcoes runs on every initialisation, so each filter gets a freshly built option
        ' container.
        parFiltro.Sub_Inicializa_LOA(parGrid, parListaUG, CType(4096, enuCamposDoFiltro), Me, True, enuPosicaoDados.enuPosicaoEspecifica, #12/30/1899#, False,
            ObterOpcoes(), "")
    End Sub

#End Region

End Class
