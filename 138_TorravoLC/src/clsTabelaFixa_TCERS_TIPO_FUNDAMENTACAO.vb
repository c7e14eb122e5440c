Imports [AS].Comum

''' <summary>
''' Writes the fixed list of legal-grounds types for the RS state audit court, then links each type
''' to the process codes that may use it. Both steps are scoped to the country and state codes read
''' when the instance is created.
''' </summary>
Public Class clsTabelaFixa_TCERS_TIPO_FUNDAMENTACAO
#Region "Propriedades"
    ''' <summary>
    ''' Property initializers run at the start of New, so the state lookup happens once, on
    ''' construction. A later change to glbPrefeitura.cdPais does not reach an instance that already
    ''' exists. This initializer reads glbPrefeitura.cdPais directly rather than Me.cdPais, so the
    ''' order of the two declarations does not matter.
    ''' </summary>
    Private Property cdUF As Short = clsUnidadeFederacaoRepository.RetornaCodigoUF(glbPrefeitura.cdPais, "RS")
    ''' <summary>
    ''' Copied from the global at construction, like cdUF above. Every insert below passes this
    ''' value together with cdUF.
    ''' </summary>
    Private Property cdPais As Short = glbPrefeitura.cdPais
#End Region

#Region "Construtor"
    ''' <summary>
    ''' The body is empty on purpose. All setup happens in the property initializers, which the
    ''' compiler runs before this body.
    ''' </summary>
    Public Sub New()

    End Sub
#End Region

#Region "Métodos Privados"

    ''' <summary>
    ''' Entry point. When the RS state code resolves to zero, the method returns without writing
    ''' anything. Otherwise it writes the types first and the links second.
    ''' </summary>
    Public Sub Atualiza()

        ' A zero state code skips both steps, so no type and no link is written for an
        ' unconfigured state.
        If Me.cdUF <> 0 Then
            ' The types go in before the links. The link calls name each type by the same enum
            ' member name that InsereFundamentacao passes as its first argument, so keep this
            ' order.
            InsereFundamentacao()
            ' Runs only after every enum member has been offered to InsereTipoFundamentacaoLegal.
            ' A type used in a link is therefore always passed in the earlier step of the same
            ' call.
            InsereRelacionamentoModalidade()

        End If

    End Sub

    ''' <summary>
    ''' Inserts one type per member of clsTceRS.enuTipoFundamentacaoLegal, keyed by the member name.
    ''' Adding a member to the enum adds a type on the next run without any change here. A member
    ''' that no link call names still gets a type, but it is linked to no process code.
    ''' </summary>
    Private Sub InsereFundamentacao()

        ' GetValues returns every defined value of the enum, ordered by underlying value. VB names
        ' are case-insensitive, so clsTceRS here and clsTCERS below refer to the same class and
        ' the same enum.
        For Each valorEnum As Object In [Enum].GetValues(GetType(clsTceRS.enuTipoFundamentacaoLegal))
            ' The member name from ToString is the key, so renaming a member changes the stored
            ' key. The link calls must keep using that same name. Names with accented letters,
            ' such as PA_Revisão_Geral, are passed with those letters as they are. The second
            ' argument is whatever BuscaDescricao returns for the member.
            clsTipoFundamentacaoService.InsereTipoFundamentacaoLegal(valorEnum.ToString, clsEnumValueUtils.BuscaDescricao(valorEnum), cdPais, cdUF)
        Next

    End Sub

    ''' <summary>
    ''' Hard-coded pairs of process code and type name, each scoped to cdPais and cdUF. Members are
    ''' referenced directly, so removing a member from the enum stops this from compiling rather
    ''' than failing at run time. The same type may be linked to several codes; for example,
    ''' BC_Convenio_Repasse is linked to both PRD and PDE. A new type is linked to no code until a
    ''' line is added here.
    ''' </summary>
    Private Sub InsereRelacionamentoModalidade()
        'Adição
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("CHP", clsTCERS.enuTipoFundamentacaoLegal.CH_Artigo_29.ToString, cdPais, cdUF)
        ' CHP gets only the two Article 29 types. CH_Art_29_CE is a different member and is linked
        ' under PDE instead.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("CHP", clsTCERS.enuTipoFundamentacaoLegal.CH_Artigo_29_Outros.ToString, cdPais, cdUF)
        'Prestação de Contas de Convênio-Repasse
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.BC_Convenio_Repasse.ToString, cdPais, cdUF)
        ' The PRD group continues through BC_Legislação_Citada. PDE repeats every one of these
        ' links, so a type added or removed here usually needs the same change in the PDE group.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.CG_Metas.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.ES_outrasVerbasRetidasXadolescente.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.ES_outrasVerbadePubliXadolescente.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.FC_Servidor_Publico.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.FC_Pessoas_Naturais.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.OS_Emprego_Publico_Art37.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.RP_Aplicacao_Estatal.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.PA_Terceirizados.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.RP_impostosContrArtigo57ctn.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.DC_Imposto_Prejuizo.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.PR_Transfer_Vinculadas.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.PR_Transferencias_Voluntarias.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.DC_Transfer_Voluntarias.ToString, cdPais, cdUF)

        ' The blank line above does not start a new group; these links still use the PRD code.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.DC_Reserves_Financ_Res_2150.ToString, cdPais, cdUF)
        ' PR_Destinos_Receitas here and PR_Destino_Receitas further down are two distinct members,
        ' and both are linked. Do not merge them without merging their types.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.PR_Destinos_Receitas.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.ES_Funcoes_Essenciais_Justica.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.ES_Repasse_Recursos.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.ES_Restos_Pagar.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.DC_Restos_Pagar_Insuficiencia.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.DC_Restos_Pagar_Vedacao.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.PR_Destino_Receitas.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.PR_Contabil_Vacancia.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.BC_Capta_Recursos.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.BC_Crescto_Salarial.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.BC_Metas_Fiscais.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.ES_Fundeb_Magisterio.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.DC_Fundeb.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.ES_Parcela_Emenda_Bancada.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.PR_Parcelamento.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.PR_Contas_Judiciais.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.PR_Transferencia_Estados.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.CD_Confiscos.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.PA_Publicidade_Oficial.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.PA_Universidades.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.FC_Cargos_Comissionados.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.FC_Estimativa_IMPACTO_ORCAMENTARIO_FINANCEIRO.ToString, cdPais, cdUF)
        ' The member name contains an accented letter, and ToString passes it unchanged. It must
        ' match the key stored by InsereFundamentacao exactly.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.PA_Revisão_Geral.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.ES_Emendas_Individuais_Ministros.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.ES_Emenda_Bancada_Parlamentares.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.DC_Destinacao_Cultura.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.PA_Tratamento_Diferenciado_Pequenas_Empresas.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.DC_Diversos.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.RP_Desbloqueio_Judicial.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.PA_Emendas_Parlamentares.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.PA_JuridicaObras.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.RP_Convenio.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.PA_ObraPublica.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.PA_Serv_Publico.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.PA_Cargos_Funcao.ToString, cdPais, cdUF)
        ' PR_Dív_Fundos_PREV and ES_Dív_Fundos_PREV are separate members with accented names. Both
        ' are linked to PRD and to PDE.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.PR_Dív_Fundos_PREV.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.ES_Dív_Fundos_PREV.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.ES_Pessoal_Consignacoes.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRD", clsTCERS.enuTipoFundamentacaoLegal.BC_Legislação_Citada.ToString, cdPais, cdUF)

        'Eventos complementares à Prestação de Contas de Convênio-Repasse
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.IU_Duplicidade_Valores_Apropriados.ToString, cdPais, cdUF)
        ' Within this method, the IU_Duplicidade_Valores_Apropriados, BC_Conv_* and
        ' BC_Projeto_Executado_Defeituosamente members in this group are linked only to PRI. No
        ' other code here shares them.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.BC_Conv_Dados_Inconsistentes.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.BC_Conv_Monitoramento_Fora_Prazo_Legal.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.BC_Conv_Projeto_Executivo.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.BC_Conv_Fiscalizacao_Obra_Nao_Apresentou_Dados_Conclusivos.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.BC_Conv_Deficiencias_Fiscalizacao.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.BC_Conv_Falta_Identificacao_Material.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.BC_Conv_Procedimento_Licitatorio.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.BC_Conv_Qualificacao_Tecnica_Empresas.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.BC_Conv_Indicios_Superfaturamento.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.BC_Conv_Vistoria_FUNDEB.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.BC_Conv_Indicio_Grave_Prejuizo_Dano_Patrimonio.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.BC_Conv_Obras_Paralisadas.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.BC_Conv_Obras_Paralisadas_AreaSaude.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.BC_Conv_Obras_Paralisadas_FUNDEB.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.BC_Conv_Obras_Paralisadas_Omisso.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.BC_Conv_Obras_Nao_Licitadas.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.BC_Conv_Omissao_Fiscalizacao_Obras.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.BC_Conv_Ausencia_Parecer_Tecnico.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.BC_Conv_Projetos_Deficientes.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.BC_Conv_TARC_falha_Obras_Estrada.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.BC_Conv_TARC_falha_Sem_Visto_SAFU.ToString, cdPais, cdUF)
        ' This member lacks the Conv_ infix that its neighbours have, but it belongs to the PRI
        ' group all the same. Search by the exact name when editing.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.BC_Projeto_Executado_Defeituosamente.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.BC_Conv_Qualificacao_Tecnica_Servidor.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.BC_Conv_FUNDEB_Aprovacao_Projeto.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.BC_Conv_FUNDEB_Recursos_FUNDEB_Sem_Autorizacao.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.BC_Conv_Prejuizo_Direcao_Diversa_Interesse_Publico.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PRI", clsTCERS.enuTipoFundamentacaoLegal.BC_Conv_Relatorio_Conclusivo_NAO_ANEXOU.ToString, cdPais, cdUF)

        'Pedido de Providências- PET (vide anexo 2.7.1)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.BC_Convenio_Repasse.ToString, cdPais, cdUF)
        ' The PDE group is the PRD group in the same order, plus eight extra links. The extras are
        ' CH_Art_29_CE, IU_supressão_valores, IU_Acrescimo_Valores, IU_Alteracao_Valores,
        ' IU_Estorno_Valores, IU_Reclassificacao_Valores, ES_Transfer_Vinculadas and
        ' ES_Transfer_Voluntarias.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.CG_Metas.ToString, cdPais, cdUF)
        ' Linked here and nowhere else in this method.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.CH_Art_29_CE.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.ES_outrasVerbasRetidasXadolescente.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.ES_outrasVerbadePubliXadolescente.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.FC_Servidor_Publico.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.FC_Pessoas_Naturais.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.OS_Emprego_Publico_Art37.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.RP_Aplicacao_Estatal.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.PA_Terceirizados.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.RP_impostosContrArtigo57ctn.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.DC_Imposto_Prejuizo.ToString, cdPais, cdUF)
        ' The first of the IU_*_Valores members that only PDE uses. The other four follow
        ' PR_Transferencias_Voluntarias below.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.IU_supressão_valores.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.PR_Transfer_Vinculadas.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.PR_Transferencias_Voluntarias.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.IU_Acrescimo_Valores.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.IU_Alteracao_Valores.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.IU_Estorno_Valores.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.IU_Reclassificacao_Valores.ToString, cdPais, cdUF)
        ' ES_Transfer_Vinculadas and ES_Transfer_Voluntarias are distinct from the PR_ and DC_
        ' members with similar names. Only PDE uses these two.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.ES_Transfer_Vinculadas.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.ES_Transfer_Voluntarias.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.DC_Transfer_Voluntarias.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.DC_Reserves_Financ_Res_2150.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.PR_Destinos_Receitas.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.ES_Funcoes_Essenciais_Justica.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.ES_Repasse_Recursos.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.ES_Restos_Pagar.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.DC_Restos_Pagar_Insuficiencia.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.DC_Restos_Pagar_Vedacao.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.PR_Destino_Receitas.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.PR_Contabil_Vacancia.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.BC_Capta_Recursos.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.BC_Crescto_Salarial.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.BC_Metas_Fiscais.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.ES_Fundeb_Magisterio.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.DC_Fundeb.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.ES_Parcela_Emenda_Bancada.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.PR_Parcelamento.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.PR_Contas_Judiciais.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.PR_Transferencia_Estados.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.CD_Confiscos.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.PA_Publicidade_Oficial.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.PA_Universidades.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.FC_Cargos_Comissionados.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.FC_Estimativa_IMPACTO_ORCAMENTARIO_FINANCEIRO.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.PA_Revisão_Geral.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.ES_Emendas_Individuais_Ministros.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.ES_Emenda_Bancada_Parlamentares.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.DC_Destinacao_Cultura.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.PA_Tratamento_Diferenciado_Pequenas_Empresas.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.DC_Diversos.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.RP_Desbloqueio_Judicial.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.PA_Emendas_Parlamentares.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.PA_JuridicaObras.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.RP_Convenio.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.PA_ObraPublica.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.PA_Serv_Publico.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.PA_Cargos_Funcao.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.PR_Dív_Fundos_PREV.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.ES_Dív_Fundos_PREV.ToString, cdPais, cdUF)
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.ES_Pessoal_Consignacoes.ToString, cdPais, cdUF)
        ' The last link. Keep it paired with the matching last PRD line when either list changes.
        clsTipoFundamentacaoService.InsereRelacionamentoModalidadeXTipoFundamentacaoLegalProcesso("PDE", clsTCERS.enuTipoFundamentacaoLegal.BC_Legislação_Citada.ToString, cdPais, cdUF)
    End Sub

#End Region

End Class
