' Links expense codes to an education expense group, subgroup and teaching type, and converts
' between that triple and a single ClassificacaoEducacaoRestos code in both directions. Reads,
' writes and deletes go through clsGrupoDespesaDAO, and ObterGrupoPorDespesa also resolves
' subgroup and teaching type through clsSubGrupoDespesaEducServico. The only shared state is
' glfExisteGrupo: ObterGrupoPorDespesa sets it and ExisteGrupo reads it, so that property means
' something only after that call. The Boolean methods report errors as False through On Error,
' while the Try/Catch methods pass the exception on and return Nothing.
' ObterIDEducacaoRestosPorGrupo and ObterGrupoPorIDEducacaoRestos hold mirror tables, so a case
' added to one needs its partner in the other.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.RF.Aplicacao

Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.CP.Dominio.ItemSolicitacaoPagamento
Imports GARMETIX.Financeira.Utils
Imports System.Linq

Partial Public Class clsDespesaEducacaoServico
    'propriedades
    Public ReadOnly Property ExisteGrupo As Boolean
        Get
            ' Tells whether the latest ObterGrupoPorDespesa call whose DAO read succeeded found at
            ' least one link row. It stays False until that happens, and no other method here
            ' writes the field, so a failed DAO read leaves the value from the previous call in
            ' place.
            Return glfExisteGrupo
        End Get

    End Property


    ''' <summary>
    ''' Backing field for ExisteGrupo. It is written before the subgroup and teaching-type lookups
    ''' in ObterGrupoPorDespesa, so it can be True while that same call returns False because a
    ''' lookup failed.
    ''' </summary>
    Dim glfExisteGrupo As Boolean

    ''' <summary>
    ''' Returns True without reading parDataBase. No method in this class checks whether it was
    ''' called, so calling order does not matter for it.
    ''' </summary>
    Public Function Inicializar(Optional parDataBase As VBLibrary.DAODatabase = Nothing) As Boolean
        ' The result is assigned through the function name instead of Return, the style this class
        ' uses in its Boolean methods.
        Inicializar = True
    End Function

    ''' <summary>
    ''' Returns False without reading parListaRetorno. The parameter is ByVal, so no list could flow
    ''' back to the caller through it.
    ''' </summary>
    Public Function ObterListaIdNivel(parListaRetorno As String) As Boolean
        ObterListaIdNivel = False
    End Function

    ''' <summary>
    ''' Saves a group link by delegating to clsGrupoDespesaDAO.GravarGrupo. The result is True only
    ''' when the DAO reports success, and False when it reports failure or raises an error. A new
    ''' DAO is created per call, so no connection or state is kept between saves.
    ''' </summary>
    Public Function GravarGrupo(parGrupoDespesaEducacao As clsGrupoDespesa) As Boolean
        ' Any runtime error jumps to Trata_Erro, which is also where the normal path ends. An
        ' error is therefore swallowed, and the implicit default False is returned unless True was
        ' already assigned before the failure.
        On Error GoTo Trata_Erro
        'cria o dao de grupo 
        Dim lcoDAOGrupoEducacao As New clsGrupoDespesaDAO
        'grava o dao de grupo 
        If lcoDAOGrupoEducacao.GravarGrupo(parGrupoDespesaEducacao) Then GravarGrupo = True
Trata_Erro:
    End Function

    ''' <summary>
    ''' Takes no identifier, queries nothing and returns False, so callers get no data from it.
    ''' </summary>
    Public Function ObterPorId() As Boolean
        ObterPorId = False
    End Function

    'Foi desenvolvido para acessar a tabela de relacionamentos para seu preenchimento
    'Nao esta integrado ao objeto de domínio clsDespesaSecundaria
    Public Function ObterGrupoPorDespesa(parCdDespesa As Integer, ByRef parVinculoRetorno As clsGrupoDespesa) As Boolean
        ' Reads the link row for parCdDespesa, resolves its subgroup and teaching type, and hands
        ' back a fully built clsGrupoDespesa in parVinculoRetorno. The result is True when the DAO
        ' read succeeds and, if a row exists, all three service calls succeed. Any runtime error
        ' goes to trata_erro and leaves the result False. ExisteGrupo is updated along the way, so
        ' callers can tell "no link" (True result, ExisteGrupo False) from "link found" (both
        ' True).
        On Error GoTo trata_erro
        ' A new DAO per call, so nothing from an earlier lookup leaks into this one.
        Dim lcoDespesasDAO As New clsGrupoDespesaDAO
        ' The DAO fills this container with the link row. Its CD_DESPESA, ID_SUBGRUPO and
        ' ID_TIPO_ENSINO fields are read by name below.
        Dim lcoRetorno As New SULibrary.clsContainer
        ' Built fresh here and handed to the caller only when a row is found. When no row exists,
        ' the caller's own object is kept and this one is discarded.
        Dim lcoGrupoDespesaEducacao As New clsGrupoDespesa
        Dim lcoSubGrupoDespesaEducacao As New clsSubGrupoDespesaEducacao
        ' Performs the subgroup and teaching-type lookups. lcoSubGrupoDespesaEducacao and
        ' lcoTipoEnsino are passed to those calls and attached to the result in whatever state
        ' they hold afterwards.
        Dim lcoSubGrupoDespesaEducServico As New clsSubGrupoDespesaEducServico
        Dim lcoTipoEnsino As New clsTipoEnsino

        ' If the DAO returns False, everything inside is skipped. The function returns False and
        ' ExisteGrupo keeps its previous value.
        If lcoDespesasDAO.ObterGrupoPorDespesa(parCdDespesa, lcoRetorno) Then
            ' Depends only on the row count. With 0 rows it becomes False and the building block
            ' below is skipped; with 1 or more it becomes True before any lookup runs.
            glfExisteGrupo = lcoRetorno.Count > 0
            ' The row test is repeated separately so the zero-row path still reaches the cdDespesa
            ' default and the True result further down.
            If lcoRetorno.Count > 0 Then
                ' The three calls are joined with And, not AndAlso, so VB runs all of them even
                ' when Inicializar or the subgroup lookup returns False. If any returns False, the
                ' GoTo skips building the result, leaving the function False while ExisteGrupo is
                ' already True.
                If Not (lcoSubGrupoDespesaEducServico.Inicializar And
                    lcoSubGrupoDespesaEducServico.ObterSubGrupoPorID(lcoRetorno.FieldByName("ID_SUBGRUPO").AsInteger, lcoSubGrupoDespesaEducacao) And
                    lcoSubGrupoDespesaEducServico.ObterTiposEnsinoPorId(lcoRetorno.FieldByName("ID_TIPO_ENSINO").AsInteger, lcoTipoEnsino)) Then GoTo trata_erro
                ' The code comes from the row, not from parCdDespesa, so the returned object
                ' carries whichever CD_DESPESA the DAO matched.
                lcoGrupoDespesaEducacao.cdDespesa = lcoRetorno.FieldByName("CD_DESPESA").AsInteger
                ' The subgroup object is attached as the lookup left it. Whatever group it
                ' references is what ObterIDEducacaoRestosPorGrupo later reads through
                ' GrupoDespesaEducacao.
                lcoGrupoDespesaEducacao.subGrupoDespesaEducacao = lcoSubGrupoDespesaEducacao
                lcoGrupoDespesaEducacao.tipoEnsino = lcoTipoEnsino

                ' Replaces the caller's reference with the new group. The Nothing assignments at
                ' trata_erro clear only the local variables, so the caller keeps this object.
                parVinculoRetorno = lcoGrupoDespesaEducacao
            End If
            ' Runs whether or not a row was found. With no row, the caller's object keeps its
            ' fields, and a cdDespesa of 0 becomes parCdDespesa. For example, asking for 1520 with
            ' a blank object returns it with cdDespesa 1520 and ExisteGrupo False. If
            ' parVinculoRetorno is Nothing here, the member access raises an error, which goes to
            ' trata_erro and yields False.
            If parVinculoRetorno.cdDespesa = 0 Then parVinculoRetorno.cdDespesa = parCdDespesa
            ' Reached only after the DAO read succeeded and, when a row existed, after every
            ' lookup returned True.
            ObterGrupoPorDespesa = True
        End If
' Shared exit for the success, failure and error paths. The lines below run in each case, and the
' function then ends with whatever value it already holds.
trata_erro:
        ' These assignments release the locals only. They change neither the object the caller now
        ' holds in parVinculoRetorno nor the ExisteGrupo flag.
        lcoRetorno = Nothing
        lcoGrupoDespesaEducacao = Nothing
        lcoSubGrupoDespesaEducacao = Nothing
        lcoSubGrupoDespesaEducServico = Nothing
        lcoTipoEnsino = Nothing
    End Function

    ''' <summary>
    ''' Reads the group link for a parCodigoUnidadeGestora and parCodigoDespesa pair through
    ''' ObterGrupoPorDespesaDespesaDesdobrada and builds a clsGrupoDespesa holding only identifiers:
    ''' subgroup id, group id nested in the subgroup, and teaching type id. Unlike
    ''' ObterGrupoPorDespesa, it makes no service lookups, leaves cdDespesa unset and does not touch
    ''' ExisteGrupo. It signals a missing row with Nothing instead of a Boolean.
    ''' </summary>
    Public Function ObterGrupoPorDespesaDespesaSecundaria(parCodigoUnidadeGestora As Short,
                                                          parCodigoDespesa As Integer) As clsGrupoDespesa
        ' A new DAO per call; its method returns the container directly instead of filling a ByRef
        ' argument.
        Dim lcoGrupoDespesaDAO As New clsGrupoDespesaDAO
        Dim lcoContainer As SULibrary.clsContainer
        ' Declared without New, so it stays Nothing and is returned as Nothing when no row is
        ' found.
        Dim lcoRetorno As clsGrupoDespesa
        Try
            lcoContainer = lcoGrupoDespesaDAO.ObterGrupoPorDespesaDespesaDesdobrada(parCodigoUnidadeGestora, parCodigoDespesa)
            ' AndAlso keeps Count from being read on a Nothing container. Both the Nothing and the
            ' empty case fall through to return Nothing.
            If lcoContainer IsNot Nothing AndAlso lcoContainer.Count > 0 Then
                ' Sets the nested GrupoDespesaEducacao with ID_GRUPO, which is the first thing
                ' ObterIDEducacaoRestosPorGrupo reads, so this result can go straight into that
                ' method. ID_TIPO_ENSINO is read as Short for TipoEnsinoId, while the group and
                ' subgroup ids are read as Integer.
                lcoRetorno = New clsGrupoDespesa With {
                            .subGrupoDespesaEducacao = New clsSubGrupoDespesaEducacao With
                            {.SubGrupoDespesaEducacaoId = lcoContainer.FieldByName("ID_SUBGRUPO").AsInteger, .GrupoDespesaEducacao = New clsGrupoDespesaEducacao With {.GrupoId = lcoContainer.FieldByName("ID_GRUPO").AsInteger}},
                            .tipoEnsino = New clsTipoEnsino With {.TipoEnsinoId = lcoContainer.FieldByName("ID_TIPO_ENSINO").AsShort}}
            End If
            ' Returns either the built object or Nothing from the same statement, depending on
            ' whether the row block ran.
            Return lcoRetorno
        Catch ex As Exception
            ' The exception is passed to TratamentoExcecoes.sugRepassaMensagemExcecao. If that
            ' call returns normally, the caller gets Nothing, the same value as for a missing row,
            ' so the result alone does not separate the two cases.
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Obtem a classificacao de Gasto por educacao a ser transmitida no Sigopi - aba Educacao - Restos a pagar
    ''' </summary>
    ''' <param name="parGrupoDespesa">SubGrupo e Tipo de Ensino correspondentes a EDUCACAO</param>
    Public Function ObterIDEducacaoRestosPorGrupo(parGrupoDespesa As clsGrupoDespesa) As GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos

        ' Walks up to three nested Select Case levels: group id, then subgroup id, then the
        ' teaching type id for the Investimentos and FUNDEB groups. It returns the
        ' ClassificacaoEducacaoRestos member of the first match. Pessoal and Outras never read
        ' tipoEnsino. An unmatched combination leaves every Select and reaches Return 0.
        ' subGrupoDespesaEducacao and its GrupoDespesaEducacao must be set, and tipoEnsino too for
        ' the deeper groups. A Nothing on that chain raises NullReferenceException, which this
        ' method does not catch.
        Select Case parGrupoDespesa.subGrupoDespesaEducacao.GrupoDespesaEducacao.GrupoId
            ' Pessoal branch: three subgroups map directly and tipoEnsino is not read. For
            ' example, subgroup PessoalInativo returns FundamentalInativos whatever the teaching
            ' type.
            Case GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Pessoal
                ' A subgroup belonging to another group, such as OutrasExclusivas under Pessoal,
                ' matches nothing here and ends at Return 0, not at the Outras branch.
                Select Case parGrupoDespesa.subGrupoDespesaEducacao.SubGrupoDespesaEducacaoId
                    Case GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.PessoalAtivo
                        Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FundamentalMagisterio
                    Case GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.PessoalInativo
                        Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FundamentalInativos
                    Case GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.MDE
                        Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FundamentalOutras
                End Select
            ' Outras branch maps seven subgroups one to one by subgroup alone, including the three
            ' NAO_UTILIZAR_OUTRAS members. The reverse method has a matching case for each of
            ' them, with 0 as the teaching type.
            Case GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Outras
                Select Case parGrupoDespesa.subGrupoDespesaEducacao.SubGrupoDespesaEducacaoId
                    Case GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.PessoalAtivoPensionista
                        Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.Desvinculacao
                    Case GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.PessoalInativoPensionista
                        Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.Previdencia
                    Case GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.OutrasExclusivas
                        Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.OutrasExclusivas
                    Case GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.OutrasDespesas
                        Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.OutrasDespesas
                    Case GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NAO_UTILIZAR_OUTRAS1
                        Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_OUTRAS1
                    Case GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NAO_UTILIZAR_OUTRAS2
                        Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_OUTRAS2
                    Case GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NAO_UTILIZAR_OUTRAS3
                        Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_OUTRAS3
                End Select
            ' Investimentos branch also needs the teaching type, so each subgroup fans out to one
            ' result per type. Trace: group Investimentos, subgroup ObrasInstalacao, type
            ' TipoEnsinoDespesa.Medio matches here, then at ObrasInstalacao, then at Medio,
            ' returning ObrasInstalacaoMedio.
            Case GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos
                Select Case parGrupoDespesa.subGrupoDespesaEducacao.SubGrupoDespesaEducacaoId
                    ' Infra_estrutura results are named differently from the other subgroups.
                    ' Fundamental gives MDEFundamental, and the other types give members named
                    ' after the type alone (Medio, ProfisionalTecnologica,
                    ' InfantilEscolasNormaisIndigena, EJA), so a search by subgroup suffix will
                    ' not find them.
                    Case GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.Infra_estrutura
                        ' Only five teaching types are listed for this subgroup. EducacaoEspecial,
                        ' or any other value, drops out to Return 0.
                        Select Case parGrupoDespesa.tipoEnsino.TipoEnsinoId
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Fundamental
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.MDEFundamental
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Medio
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.Medio
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.ProfissionalTecnologica
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.ProfisionalTecnologica
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.InfantilEscolasNormaisIndigena
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.InfantilEscolasNormaisIndigena
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.EJA
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.EJA
                        End Select
                    ' Here and in the next subgroups, Fundamental maps to the member named after
                    ' the subgroup with no suffix. The other four types add Medio, Profissional,
                    ' Infantil or EJA; for example, this subgroup with EJA returns
                    ' Aquisicao_Manutencao_equipamentosEJA.
                    Case GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.Aquisicao_Manutencao_equipamentos
                        Select Case parGrupoDespesa.tipoEnsino.TipoEnsinoId
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Fundamental
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.Aquisicao_Manutencao_equipamentos
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Medio
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.Aquisicao_Manutencao_equipamentosMedio
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.ProfissionalTecnologica
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.Aquisicao_Manutencao_equipamentosProfissional
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.InfantilEscolasNormaisIndigena
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.Aquisicao_Manutencao_equipamentosInfantil
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.EJA
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.Aquisicao_Manutencao_equipamentosEJA
                        End Select
                    ' Same five-type pattern as the subgroup above, with the ObrasInstalacao
                    ' prefix.
                    Case GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.ObrasInstalacao
                        Select Case parGrupoDespesa.tipoEnsino.TipoEnsinoId
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Fundamental
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.ObrasInstalacao
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Medio
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.ObrasInstalacaoMedio
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.ProfissionalTecnologica
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.ObrasInstalacaoProfissional
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.InfantilEscolasNormaisIndigena
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.ObrasInstalacaoInfantil
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.EJA
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.ObrasInstalacaoEJA
                        End Select
                    ' Same five-type pattern with the Desenvolvimento prefix; as above,
                    ' EducacaoEspecial falls through to 0.
                    Case GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.Desenvolvimento
                        Select Case parGrupoDespesa.tipoEnsino.TipoEnsinoId
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Fundamental
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.Desenvolvimento
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Medio
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.DesenvolvimentoMedio
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.ProfissionalTecnologica
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.DesenvolvimentoProfissional
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.InfantilEscolasNormaisIndigena
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.DesenvolvimentoInfantil
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.EJA
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.DesenvolvimentoEJA
                        End Select
                    ' The NAO_UTILIZAR investment subgroups 2 and 3 map like the others, with five
                    ' teaching types each, so records stored under them still receive a code.
                    ' Their results use upper-case suffixes such as 2MEDIO.
                    Case GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NAO_UTILIZAR_INVESTIMENTO_2
                        Select Case parGrupoDespesa.tipoEnsino.TipoEnsinoId
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Fundamental
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_2
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Medio
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_2MEDIO
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.ProfissionalTecnologica
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_2PROFISSIONAL
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.InfantilEscolasNormaisIndigena
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_2INFANTIL
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.EJA
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_2EJA
                        End Select
                    Case GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NAO_UTILIZAR_INVESTIMENTO_3
                        Select Case parGrupoDespesa.tipoEnsino.TipoEnsinoId
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Fundamental
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_3
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Medio
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_3MEDIO
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.ProfissionalTecnologica
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_3PROFISSIONAL
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.InfantilEscolasNormaisIndigena
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_3INFANTIL
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.EJA
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_3EJA
                        End Select
                    ' From NAO_UTILIZAR_INVESTIMENTO_4 on, the lists add a sixth teaching type,
                    ' EducacaoEspecial, which maps to a member ending in ESPECIAL or Especial. The
                    ' reverse method has Especial cases only for these last four subgroups.
                    Case GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NAO_UTILIZAR_INVESTIMENTO_4
                        Select Case parGrupoDespesa.tipoEnsino.TipoEnsinoId
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Fundamental
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_4
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Medio
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_4MEDIO
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.ProfissionalTecnologica
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_4PROFISSIONAL
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.InfantilEscolasNormaisIndigena
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_4INFANTIL
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.EJA
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_4EJA
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.EducacaoEspecial
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_4ESPECIAL
                        End Select
                    ' OutrosInvestimentos, DemaisInvestimentos and NovosInvestimentos follow the
                    ' same six-type pattern. For example, OutrosInvestimentos with
                    ' EducacaoEspecial returns OutrosInvestimentosEspecial.
                    Case GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.OutrosInvestimentos
                        Select Case parGrupoDespesa.tipoEnsino.TipoEnsinoId
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Fundamental
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.OutrosInvestimentos
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Medio
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.OutrosInvestimentosMedio
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.ProfissionalTecnologica
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.OutrosInvestimentosProfissional
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.InfantilEscolasNormaisIndigena
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.OutrosInvestimentosInfantil
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.EJA
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.OutrosInvestimentosEJA
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.EducacaoEspecial
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.OutrosInvestimentosEspecial
                        End Select
                    ' Six teaching types, with the DemaisInvestimentos prefix and mixed-case
                    ' suffixes.
                    Case GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.DemaisInvestimentos
                        Select Case parGrupoDespesa.tipoEnsino.TipoEnsinoId
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Fundamental
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.DemaisInvestimentos
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Medio
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.DemaisInvestimentosMedio
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.ProfissionalTecnologica
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.DemaisInvestimentosProfissional
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.InfantilEscolasNormaisIndigena
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.DemaisInvestimentosInfantil
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.EJA
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.DemaisInvestimentosEJA
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.EducacaoEspecial
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.DemaisInvestimentosEspecial
                        End Select
                    ' Last Investimentos subgroup. A subgroup id outside these ten leaves the
                    ' inner Select and reaches Return 0.
                    Case GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NovosInvestimentos
                        Select Case parGrupoDespesa.tipoEnsino.TipoEnsinoId
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Fundamental
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NovosInvestimentos
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Medio
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NovosInvestimentosMedio
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.ProfissionalTecnologica
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NovosInvestimentosProfissional
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.InfantilEscolasNormaisIndigena
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NovosInvestimentosInfantil
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.EJA
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NovosInvestimentosEJA
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.EducacaoEspecial
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NovosInvestimentosEspecial
                        End Select
                End Select
            ' FUNDEB groups compare TipoEnsinoId against TipoEnsinoFUNDEB instead of
            ' TipoEnsinoDespesa, so the same stored number is read against a different enum
            ' depending on the group. Each of their subgroups maps to exactly three results:
            ' OutrasDespesas, Valorizacao and Profissionais.
            Case GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.FUNDEB
                Select Case parGrupoDespesa.subGrupoDespesaEducacao.SubGrupoDespesaEducacaoId
                    Case GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.FUNDEB_PESSOAL
                        ' A tipoEnsino holding a TipoEnsinoDespesa value only matches here if its
                        ' number equals one of the three TipoEnsinoFUNDEB members being compared.
                        Select Case parGrupoDespesa.tipoEnsino.TipoEnsinoId
                            ' The result member is spelled FUNDEB_OuteraDespesas, and that
                            ' spelling continues in each FUNDEB result below. New cases must use
                            ' the names exactly as the enum declares them.
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.OutrasDespesas
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_OuteraDespesas
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.Valorizacao
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_Valorizacao
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.Profissionais
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_Profissionais
                        End Select
                    ' Infrastructure subgroup of FUNDEB: the same three types with _Infraestrutura
                    ' appended to the result names.
                    Case GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.FUNDEB_Infraestrutura
                        Select Case parGrupoDespesa.tipoEnsino.TipoEnsinoId
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.OutrasDespesas
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_OuteraDespesas_Infraestrutura
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.Valorizacao
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_Valorizacao_Infraestrutura
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.Profissionais
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_Profissionais_Infraestrutura
                        End Select
                End Select
            ' FUNDEB_NovasDemandas repeats the FUNDEB layout. Results get a _NovasDemandas suffix,
            ' or NovasDemandasInfraestrutura for the infrastructure subgroup.
            Case GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.FUNDEB_NovasDemandas
                Select Case parGrupoDespesa.subGrupoDespesaEducacao.SubGrupoDespesaEducacaoId
                    Case GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.FUNDEB_Novas_Demandas
                        Select Case parGrupoDespesa.tipoEnsino.TipoEnsinoId
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.OutrasDespesas
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_OuteraDespesas_NovasDemandas
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.Valorizacao
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_Valorizacao_NovasDemandas
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.Profissionais
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_Profissionais_NovasDemandas
                        End Select
                    ' Infrastructure subgroup of this group; same three types, combined suffix.
                    Case GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.FUNDEB_Novas_Demandas_Infraestrutura
                        Select Case parGrupoDespesa.tipoEnsino.TipoEnsinoId
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.OutrasDespesas
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_OuteraDespesas_NovasDemandasInfraestrutura
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.Valorizacao
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_Valorizacao_NovasDemandasInfraestrutura
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.Profissionais
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_Profissionais_NovasDemandasInfraestrutura
                        End Select
                End Select
            ' FUNDEB_Complementacao follows the same layout with _Complementacao and
            ' ComplementacaoInfraestrutura suffixes. A subgroup from another FUNDEB group, such as
            ' FUNDEB_PESSOAL, matches nothing here.
            Case GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.FUNDEB_Complementacao
                Select Case parGrupoDespesa.subGrupoDespesaEducacao.SubGrupoDespesaEducacaoId
                    Case GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.FUNDEB_Complementacao_Pessoal
                        Select Case parGrupoDespesa.tipoEnsino.TipoEnsinoId
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.OutrasDespesas
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_OuteraDespesas_Complementacao
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.Valorizacao
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_Valorizacao_Complementacao
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.Profissionais
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_Profissionais_Complementacao
                        End Select
                    ' Last branch of the table. Nothing after it handles a group id outside the
                    ' six listed.
                    Case GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.FUNDEB_Complementacao_Infraestrutura
                        Select Case parGrupoDespesa.tipoEnsino.TipoEnsinoId
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.OutrasDespesas
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_OuteraDespesas_ComplementacaoInfraestrutura
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.Valorizacao
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_Valorizacao_ComplementacaoInfraestrutura
                            Case GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.Profissionais
                                Return GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_Profissionais_ComplementacaoInfraestrutura
                        End Select
                End Select
        End Select

        ' Reached when the group, subgroup or teaching type has no case above, for example
        ' Investimentos with Infra_estrutura and EducacaoEspecial. 0 is converted to
        ' ClassificacaoEducacaoRestos, so a caller detects an unclassified group by comparing with
        ' 0.
        Return 0
    End Function

    ''' <summary>
    ''' Obtem um grupo de despesa pelo seu ID
    ''' </summary>
    Public Function ObterGrupoPorIDEducacaoRestos(parIdGastosEducacaoRestos As GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos) As clsGrupoDespesa
        ' Reverse of ObterIDEducacaoRestosPorGrupo. Each Case passes a group, subgroup and
        ' teaching type to RetornaGrupoDespesa and returns its result. Pessoal and Outras cases
        ' pass 0 as the teaching type, so a group with another tipoEnsino that is translated
        ' forward and then back is requested with 0. A value matching no Case leaves the Select
        ' without a Return, and the function ends returning Nothing.
        Try
            ' Cases are ordered by group, and within Investimentos by teaching type, so each block
            ' can be checked line by line against the forward method's subgroup list.
            Select Case parIdGastosEducacaoRestos
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FundamentalMagisterio
                    ' Example: Pessoal, PessoalAtivo with any teaching type gives
                    ' FundamentalMagisterio forward, and this case requests Pessoal, PessoalAtivo,
                    ' 0.
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Pessoal, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.PessoalAtivo, 0)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FundamentalInativos
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Pessoal, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.PessoalInativo, 0)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FundamentalOutras
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Pessoal, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.MDE, 0)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.Desvinculacao
                    ' The Outras cases keep the forward pairing: Desvinculacao goes with
                    ' PessoalAtivoPensionista and Previdencia with PessoalInativoPensionista.
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Outras, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.PessoalAtivoPensionista, 0)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.Previdencia
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Outras, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.PessoalInativoPensionista, 0)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.OutrasExclusivas
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Outras, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.OutrasExclusivas, 0)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.OutrasDespesas
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Outras, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.OutrasDespesas, 0)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_OUTRAS1
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Outras, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NAO_UTILIZAR_OUTRAS1, 0)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_OUTRAS2
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Outras, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NAO_UTILIZAR_OUTRAS2, 0)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_OUTRAS3
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Outras, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NAO_UTILIZAR_OUTRAS3, 0)

                ' Fundamental block of the investments, listing the ten subgroups in the forward
                ' method's order, starting with Infra_estrutura, whose classification is
                ' MDEFundamental.
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.MDEFundamental
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.Infra_estrutura, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Fundamental)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.Aquisicao_Manutencao_equipamentos
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.Aquisicao_Manutencao_equipamentos, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Fundamental)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.ObrasInstalacao
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.ObrasInstalacao, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Fundamental)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.Desenvolvimento
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.Desenvolvimento, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Fundamental)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_2
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NAO_UTILIZAR_INVESTIMENTO_2, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Fundamental)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_3
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NAO_UTILIZAR_INVESTIMENTO_3, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Fundamental)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_4
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NAO_UTILIZAR_INVESTIMENTO_4, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Fundamental)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.OutrosInvestimentos
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.OutrosInvestimentos, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Fundamental)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.DemaisInvestimentos
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.DemaisInvestimentos, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Fundamental)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NovosInvestimentos
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NovosInvestimentos, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Fundamental)

                ' Medio block. The classification named Medio maps back to Infra_estrutura; the
                ' others carry the Medio or MEDIO suffix of their subgroup.
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.Medio
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.Infra_estrutura, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Medio)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.Aquisicao_Manutencao_equipamentosMedio
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.Aquisicao_Manutencao_equipamentos, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Medio)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.ObrasInstalacaoMedio
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.ObrasInstalacao, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Medio)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.DesenvolvimentoMedio
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.Desenvolvimento, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Medio)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_2MEDIO
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NAO_UTILIZAR_INVESTIMENTO_2, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Medio)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_3MEDIO
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NAO_UTILIZAR_INVESTIMENTO_3, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Medio)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_4MEDIO
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NAO_UTILIZAR_INVESTIMENTO_4, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Medio)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.OutrosInvestimentosMedio
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.OutrosInvestimentos, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Medio)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.DemaisInvestimentosMedio
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.DemaisInvestimentos, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Medio)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NovosInvestimentosMedio
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NovosInvestimentos, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.Medio)

                ' Profissional block. The Infra_estrutura classification is spelled
                ' ProfisionalTecnologica, while the teaching type passed is
                ' ProfissionalTecnologica.
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.ProfisionalTecnologica
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.Infra_estrutura, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.ProfissionalTecnologica)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.Aquisicao_Manutencao_equipamentosProfissional
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.Aquisicao_Manutencao_equipamentos, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.ProfissionalTecnologica)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.ObrasInstalacaoProfissional
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.ObrasInstalacao, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.ProfissionalTecnologica)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.DesenvolvimentoProfissional
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.Desenvolvimento, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.ProfissionalTecnologica)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_2PROFISSIONAL
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NAO_UTILIZAR_INVESTIMENTO_2, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.ProfissionalTecnologica)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_3PROFISSIONAL
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NAO_UTILIZAR_INVESTIMENTO_3, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.ProfissionalTecnologica)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_4PROFISSIONAL
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NAO_UTILIZAR_INVESTIMENTO_4, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.ProfissionalTecnologica)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.OutrosInvestimentosProfissional
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.OutrosInvestimentos, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.ProfissionalTecnologica)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.DemaisInvestimentosProfissional
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.DemaisInvestimentos, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.ProfissionalTecnologica)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NovosInvestimentosProfissional
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NovosInvestimentos, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.ProfissionalTecnologica)

                ' Infantil block. InfantilEscolasNormaisIndigena names both the Infra_estrutura
                ' classification and the teaching type passed.
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.InfantilEscolasNormaisIndigena
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.Infra_estrutura, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.InfantilEscolasNormaisIndigena)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.Aquisicao_Manutencao_equipamentosInfantil
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.Aquisicao_Manutencao_equipamentos, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.InfantilEscolasNormaisIndigena)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.ObrasInstalacaoInfantil
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.ObrasInstalacao, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.InfantilEscolasNormaisIndigena)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.DesenvolvimentoInfantil
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.Desenvolvimento, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.InfantilEscolasNormaisIndigena)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_2INFANTIL
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NAO_UTILIZAR_INVESTIMENTO_2, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.InfantilEscolasNormaisIndigena)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_3INFANTIL
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NAO_UTILIZAR_INVESTIMENTO_3, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.InfantilEscolasNormaisIndigena)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_4INFANTIL
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NAO_UTILIZAR_INVESTIMENTO_4, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.InfantilEscolasNormaisIndigena)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.OutrosInvestimentosInfantil
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.OutrosInvestimentos, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.InfantilEscolasNormaisIndigena)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.DemaisInvestimentosInfantil
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.DemaisInvestimentos, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.InfantilEscolasNormaisIndigena)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NovosInvestimentosInfantil
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NovosInvestimentos, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.InfantilEscolasNormaisIndigena)

                ' EJA block with the same layout; the bare EJA classification belongs to
                ' Infra_estrutura.
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.EJA
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.Infra_estrutura, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.EJA)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.Aquisicao_Manutencao_equipamentosEJA
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.Aquisicao_Manutencao_equipamentos, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.EJA)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.ObrasInstalacaoEJA
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.ObrasInstalacao, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.EJA)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.DesenvolvimentoEJA
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.Desenvolvimento, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.EJA)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_2EJA
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NAO_UTILIZAR_INVESTIMENTO_2, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.EJA)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_3EJA
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NAO_UTILIZAR_INVESTIMENTO_3, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.EJA)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_4EJA
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NAO_UTILIZAR_INVESTIMENTO_4, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.EJA)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.OutrosInvestimentosEJA
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.OutrosInvestimentos, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.EJA)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.DemaisInvestimentosEJA
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.DemaisInvestimentos, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.EJA)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NovosInvestimentosEJA
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NovosInvestimentos, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.EJA)

                ' There are four EducacaoEspecial cases, one for each subgroup that lists
                ' EducacaoEspecial in the forward method. For example, OutrosInvestimentosEspecial
                ' requests Investimentos, OutrosInvestimentos, EducacaoEspecial.
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NAO_UTILIZAR_INVESTIMENTO_4ESPECIAL
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NAO_UTILIZAR_INVESTIMENTO_4, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.EducacaoEspecial)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.OutrosInvestimentosEspecial
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.OutrosInvestimentos, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.EducacaoEspecial)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.DemaisInvestimentosEspecial
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.DemaisInvestimentos, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.EducacaoEspecial)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.NovosInvestimentosEspecial
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Investimentos, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.NovosInvestimentos, GARMETIX.Financeira.Dominio.TipoEnsinoDespesa.EducacaoEspecial)

                ' FUNDEB cases pass TipoEnsinoFUNDEB members as the third argument, matching the
                ' enum the forward method compares for these groups.
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_OuteraDespesas
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.FUNDEB, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.FUNDEB_PESSOAL, GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.OutrasDespesas)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_Valorizacao
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.FUNDEB, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.FUNDEB_PESSOAL, GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.Valorizacao)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_Profissionais
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.FUNDEB, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.FUNDEB_PESSOAL, GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.Profissionais)

                ' FUNDEB infrastructure subgroup, three cases mirroring the forward
                ' _Infraestrutura results.
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_OuteraDespesas_Infraestrutura
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.FUNDEB, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.FUNDEB_Infraestrutura, GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.OutrasDespesas)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_Valorizacao_Infraestrutura
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.FUNDEB, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.FUNDEB_Infraestrutura, GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.Valorizacao)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_Profissionais_Infraestrutura
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.FUNDEB, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.FUNDEB_Infraestrutura, GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.Profissionais)

                ' FUNDEB_NovasDemandas cases, first for its own subgroup and then for the
                ' infrastructure one.
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_OuteraDespesas_NovasDemandas
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.FUNDEB_NovasDemandas, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.FUNDEB_Novas_Demandas, GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.OutrasDespesas)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_Valorizacao_NovasDemandas
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.FUNDEB_NovasDemandas, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.FUNDEB_Novas_Demandas, GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.Valorizacao)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_Profissionais_NovasDemandas
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.FUNDEB_NovasDemandas, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.FUNDEB_Novas_Demandas, GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.Profissionais)

                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_OuteraDespesas_NovasDemandasInfraestrutura
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.FUNDEB_NovasDemandas, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.FUNDEB_Novas_Demandas_Infraestrutura, GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.OutrasDespesas)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_Valorizacao_NovasDemandasInfraestrutura
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.FUNDEB_NovasDemandas, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.FUNDEB_Novas_Demandas_Infraestrutura, GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.Valorizacao)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_Profissionais_NovasDemandasInfraestrutura
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.FUNDEB_NovasDemandas, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.FUNDEB_Novas_Demandas_Infraestrutura, GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.Profissionais)

                ' FUNDEB_Complementacao cases, personnel subgroup first and infrastructure second,
                ' each with the three TipoEnsinoFUNDEB values.
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_OuteraDespesas_Complementacao
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.FUNDEB_Complementacao, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.FUNDEB_Complementacao_Pessoal, GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.OutrasDespesas)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_Valorizacao_Complementacao
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.FUNDEB_Complementacao, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.FUNDEB_Complementacao_Pessoal, GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.Valorizacao)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_Profissionais_Complementacao
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.FUNDEB_Complementacao, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.FUNDEB_Complementacao_Pessoal, GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.Profissionais)

                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_OuteraDespesas_ComplementacaoInfraestrutura
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.FUNDEB_Complementacao, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.FUNDEB_Complementacao_Infraestrutura, GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.OutrasDespesas)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_Valorizacao_ComplementacaoInfraestrutura
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.FUNDEB_Complementacao, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.FUNDEB_Complementacao_Infraestrutura, GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.Valorizacao)
                Case GARMETIX.Financeira.Dominio.ClassificacaoEducacaoRestos.FUNDEB_Profissionais_ComplementacaoInfraestrutura
                    Return RetornaGrupoDespesa(GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.FUNDEB_Complementacao, GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao.FUNDEB_Complementacao_Infraestrutura, GARMETIX.Financeira.Dominio.TipoEnsinoFUNDEB.Profissionais)
            End Select
        Catch ex As Exception
            ' Any exception, including one raised inside RetornaGrupoDespesa, goes to
            ' sugRepassaMensagemExcecao. If control comes back, Nothing is returned, the same
            ' value an unknown classification produces.
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns False without building or reading anything, and no method in this class calls it.
    ''' </summary>
    Public Function MontarDEPARA() As Boolean
        MontarDEPARA = False
    End Function

    ''' <summary>
    ''' Deletes a group link through clsGrupoDespesaDAO.ExcluirGrupoDespesa and returns the DAO's
    ''' success flag. Whether parGrupoDespesa must carry cdDespesa or other fields depends on that
    ''' DAO method.
    ''' </summary>
    Public Function ExcluirGrupoDespesa(parGrupoDespesa As clsGrupoDespesa) As Boolean
        ' An error jumps to Trata_Erro before any assignment, so the function returns its default
        ' False, the same value as a reported failure.
        On Error GoTo Trata_Erro
        Dim lcoGrupoDespesaDAO As New clsGrupoDespesaDAO

        ' A new DAO per call, matching GravarGrupo; the DAO's Boolean is copied into the function
        ' result.
        If lcoGrupoDespesaDAO.ExcluirGrupoDespesa(parGrupoDespesa) Then
            ExcluirGrupoDespesa = True
        Else
            ' Gives the same False the function would hold by default; it makes the failure path
            ' explicit.
            ExcluirGrupoDespesa = False
        End If
' Shared end for the success and error paths. Nothing follows, so the function returns whatever
' was assigned, or False.
Trata_Erro:
    End Function

End Class
