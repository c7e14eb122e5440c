/*
 * Code lists for transfers, payment parties, employment regimes, rectification states, leave
 * reasons, termination reasons and leave-generation kinds, most members carrying a Description
 * attribute with their display text. None of these types has behaviour; each member is a named
 * integer, so renumbering a member changes what every saved or compared value means. Enums whose
 * first member is 0 make that member the default of an unset field. Enums starting at 1 default to
 * 0, which names no member. TipoGeracaoAfastTemporario mixes implicit numbering with alias names
 * that share values.
 */
using System.ComponentModel;

namespace GARMETIX.GP.Utils
{
    /// <summary>
    /// Unlike most enums here it has no Description attributes; its numbers match
    /// FormaPagamentoMovimentoCessao name for name, so a numeric cast between the two maps Empresa
    /// to Empresa and Entidade to Entidade.
    /// </summary>
    public enum TipoPagamentoEntidadeExterna
    {
        /// <summary>
        /// Being 0, Empresa is what default(TipoPagamentoEntidadeExterna) and any unassigned field
        /// of this type hold, so an unset value cannot be told apart from an explicit Empresa.
        /// </summary>
        Empresa = 0,

        Entidade = 1,
    }

    /// <summary>
    /// Cedido is 0, so a field of this type that was never assigned reads as Cedido rather than as
    /// an invalid value.
    /// </summary>
    public enum TipoMovimentoCessao
    {
        [Description("Cedido")]
        Cedido = 0,

        [Description("Recebido")]
        Recebido = 1,
    }

    /// <summary>
    /// Numbering starts at 1, so default(TipoRegimeVinculo) is 0, which is no member:
    /// Enum.IsDefined returns false for it and ToString gives "0".
    /// </summary>
    public enum TipoRegimeVinculo
    {
        [Description("Celetista")]
        Celetista = 1,

        [Description("Estatutario")]
        Estatutario = 2,
    }

    /// <summary>
    /// By their descriptions, 1 and 2 mark a record as original or as a rectification, while 3 to 5
    /// apply those choices, plus exclusion, to a return from leave; 0 names no member.
    /// </summary>
    public enum IndicacaoRetificacao
    {
        [Description("Original")]
        Original = 1,

        [Description("Retificacao")]
        Retificacao = 2,

        [Description("Retorno de Afastamento")]
        Retorno = 3,

        [Description("Retificação de Retorno")]
        RetificaRetorno = 4,

        [Description("Exclusão de Retorno")]
        ExcluirRetorno = 5
    }

    /// <summary>
    /// Leave reasons keyed by their official codes. The numbering has gaps (2, 4, 9 and 32 are
    /// absent), so the values are not positions and must not be renumbered. Stored or reported
    /// numbers map straight onto these members.
    /// </summary>
    public enum MotivoAfastamentoTemp
    {
        /// <summary>
        /// 0 is never a member, so an unassigned field fails Enum.IsDefined just as the skipped
        /// codes do; a cast such as (MotivoAfastamentoTemp)4 still compiles and runs, giving a
        /// value with no name.
        /// </summary>
        [Description("Acidente/Doença do trabalho")]
        AcidenteDoencadotrabalho = 1,

        [Description("Acidente/Doença não relacionada ao trabalho")]
        AcidenteDoençaNaoRelacionadaAotrabalho = 3,

        [Description("Afastamento/licença prevista em regime próprio (estatuto), sem remuneração")]
        AfastamentoLicencaRegimeProprioSemRemuneracao = 5,

        [Description("Aposentadoria por invalidez")]
        AposentadoriaPorInvalidez = 6,

        [Description("Acompanhamento - Licença para acompanhamento de membro da família enfermo")]
        AcompanhamentoLicencaAcompFamiliaEnfermo = 7,

        [Description("Afastamento do empregado para participar de atividade do Conselho Curador do FGTS - art. 65, §6º, Dec. 99.684/90 (Regulamento do FGTS)")]
        AfastamentoEmpAtividadeConselhoCuradorFGTS = 8,

        [Description("Afastamento/licença prevista em regime próprio (estatuto), com remuneração")]
        AfastamentoLincencaRegimeProprioComRemuneracao = 10,

        [Description("Carcere")]
        Carcere = 11,

        [Description("Cargo Eletivo - Candidato a cargo eletivo - Lei 7.664/1988. art. 25°, parágrafo único - Celetistas em geral")]
        CargoEletivoCandidatoCargoEletivo = 12,

        /// <summary>
        /// A separate code from 12 on the same topic: by the descriptions, 12 covers CLT workers in
        /// general and 13 public servants, each citing a different law.
        /// </summary>
        [Description("Cargo Eletivo - Candidato a cargo eletivo - Lei Complementar 64/1990. art. 1°, inciso II, alínea “l” - Servidor público, estatutário ou não, dos órgãos ou entidades da Administração Direta ou Indireta da União, dos Estados, do Distrito Federal, dos Municípios e dos Territórios, inclusive das fundações mantidas pelo Poder Público.")]
        CargoEletivoCandidatoCargoEletivoLeiComplementar = 13,

        /// <summary>
        /// The value 14 has no numeric tie to TipoGeracaoAfastTemporario.Cedencia, which is 2, so a
        /// plain cast between the two enums does not pair them up.
        /// </summary>
        [Description("Cessão / Requisição")]
        CessaoRequisicao = 14,

        /// <summary>
        /// Likewise 15 here against 3 for TipoGeracaoAfastTemporario.Ferias; the two lists are
        /// numbered independently.
        /// </summary>
        [Description("Gozo de férias ou recesso - Afastamento temporário para o gozo de férias ou recesso")]
        GozoFeriasouRecesso = 15,

        [Description("Licença remunerada - Lei, liberalidade da empresa ou Acordo/Convenção Coletiva de Trabalho")]
        LicencaRemuneradaLeiLiberalidade = 16,

        /// <summary>
        /// Maternity leave spans codes 17 to 20 plus 33, so a range test such as 17 &lt;= value
        /// &lt;= 20 misses the 180-day code declared further down.
        /// </summary>
        [Description("Licença Maternidade - 120 dias e suas prorrogações/antecipações, inclusive para o cônjuge sobrevivente")]
        LicencaMaternidade120dias = 17,

        [Description("Licença Maternidade - 121 dias a 180 dias, Lei 11.770/2008 (Empresa Cidadã), inclusive para o cônjuge sobrevivente")]
        LicencaMaternidade120a180dias = 18,

        [Description("Licença Maternidade - Afastamento temporário por motivo de aborto não criminoso")]
        LicencaMaternidadeAbortoCriminoso = 19,

        [Description("Licença Maternidade - Afastamento temporário por motivo de licença-maternidade decorrente de adoção ou guarda judicial de criança, inclusive para o cônjuge sobrevivente")]
        LicencaMaternidadeAdocaoGuardaJudicial = 20,

        [Description("Licença não remunerada ou Sem Vencimento")]
        LicencaNaoRemuneradaSemVencimentos = 21,

        [Description("Mandato Eleitoral - Afastamento temporário para o exercício de mandato eleitoral, sem remuneração")]
        MandatoEleitoralSemRemuneracao = 22,

        [Description("Mandato Eleitoral - Afastamento temporário para o exercício de mandato eleitoral, com remuneração")]
        MandatoEleitoralComRemuneracao = 23,

        [Description("Mandato Sindical - Afastamento temporário para exercício de mandato sindical")]
        MandatoSindicalAfastamentoTemporario = 24,

        [Description("Mulher vítima de violência - Lei 11.340/2006 - art. 9º §2o, II - Lei Maria da Penha")]
        MulherVitimaVilencia = 25,

        [Description("Participação de empregado no Conselho Nacional de Previdência Social-CNPS (art. 3º, Lei 8.213/1991)")]
        ParticipacaoEmpregadoEsocialCNPS = 26,

        [Description("Qualificação - Afastamento por suspensão do contrato de acordo com o art 476-A da CLT")]
        QualificacaoAfastamentoSuspensaoContrato = 27,

        [Description("Representante Sindical - Afastamento pelo tempo que se fizer necessário, quando, na qualidade de representante de entidade sindical, estiver participando de reunião oficial de organismo internacional do qual o Brasil seja membro")]
        RepresentanteSindicalAfastamentoFizerNecessario = 28,

        [Description("Serviço Militar - Afastamento temporário para prestar serviço militar obrigatório")]
        ServicoMilitar = 29,

        [Description("Suspensão disciplinar - CLT, art. 474")]
        SuspensaoDisciplinar = 30,

        [Description("Servidor Público em Disponibilidade")]
        ServidorPublicoDisponibilidade = 31,


        /// <summary>
        /// The lowercase first letter is part of the member's real name, so code must spell it
        /// licencaMaternidade180dias exactly; its value 33 sits after the gap at 32.
        /// </summary>
        [Description("Licença Maternidade - de 180 dias, Lei 13.301/2016.")]
        licencaMaternidade180dias = 33, 

        [Description("Inatividade do trabalhador avulso (portuário ou não portuário) por período superior a 90 dias")]
        InatividadeTrabalhadorAvulso = 34
    }

    /// <summary>
    /// Codes run without gaps from 1 to 35, so here a check of 1 &lt;= value &lt;= 35 agrees with
    /// Enum.IsDefined; the default, 0, falls outside it.
    /// </summary>
    public enum MotivoDesligamento
    {
        [Description("Rescisão com justa causa, por iniciativa do empregador")]
        RescisaoComJustaCausaIniciativaEmpregador = 1,

        [Description("Rescisão sem justa causa, por iniciativa do empregador")]
        RescisaSemJustaCausaPorIniciativaDoEmpregador = 2,

        [Description("Rescisão antecipada do contrato a termo por iniciativa do empregador")]
        RescisaoAntecipadaDoContratoTermoPorIniciativaEmpregador = 3,

        [Description("Rescisão antecipada do contrato a termo por iniciativa do empregado")]
        RescisaoAntecipadaContratoTermoPorIniciativaEmpregado = 4,

        [Description("Rescisão por culpa recíproca")]
        RescisaoPorCulpaReciproca = 5,

        [Description("Rescisão por término do contrato a termo")]
        RescisaoPorterminoContratoTermo = 6,

        [Description("Rescisão do contrato de trabalho por iniciativa do empregado")]
        RescisaoContratoTrabalhoPorIniciativaEmpregado = 7,

        [Description("Rescisão do contrato de trabalho por interesse do(a) empregado(a), nas hipóteses previstas nos arts. 394 e 483, § 1º da CLT")]
        RescisaoContratoTrabalhoPorInteresseEmpregado = 8,

        [Description("Rescisão por opção do empregado em virtude de falecimento do empregador individual ou empregador doméstico")]
        RescisaoPorOpcaoEmpregadoEmVirtudeDeFalecimentoEmpregadorIndividual = 9,

        [Description("Rescisão por falecimento do empregado")]
        RescisãoPorFalecimentoDoEmpregado = 10,

        [Description("Transferência de empregado para empresa do mesmo grupo empresarial que tenha assumido os encargos trabalhistas, sem que tenha havido rescisão do contrato de trabalho")]
        TransferenciaEmpregadoParaEmpresaDoMesmoGrupoEmpresarial = 11,

        [Description("Transferência de empregado da empresa consorciada para o consórcio que tenha assumido os encargos trabalhistas, e vice-versa, sem que tenha havido rescisão do contrato de trabalho")]
        TransferenciaEmpregadoDaEmpresaConsorciada = 12,

        [Description("Transferência de empregado de empresa ou consórcio, para outra empresa ou consórcio que tenha assumido os encargos trabalhistas por motivo de sucessão(fusão, cisão ou incorporação), sem que tenha havido rescisão do contrato de trabalho")]
        TransferenciaEmpregadoDeEmpresaOuConsorcioParaOutraEmpresaOuConsorcio = 13,

        [Description("Rescisão do contrato de trabalho por encerramento da empresa, de seus estabelecimentos ou supressão de parte de suas atividades ou falecimento do empregador individual ou empregador doméstico sem continuação da atividade")]
        RescisaoDoContratoTrabalhoPorEncerramentoDaEmpresa = 14,

        [Description("Demissão de Aprendizes por Desempenho Insuficiente ou Inadaptação")]
        DemissaoAprendizesPorDesempenhoInsuficienteOuInadaptacao = 15,

        [Description("Declaração de nulidade do contrato de trabalho por infringência ao inciso II do art. 37 da Constituição Federal, quando mantido o direito ao salário")]
        DeclaracaoDeNulidadeContratoTrabalhoPorInfringencia = 16,

        [Description("Rescisão Indireta do Contrato de Trabalho")]
        RescisaoIndiretaContratoTrabalho = 17,

        /// <summary>
        /// Codes 18 to 25 limit themselves to categories 301 to 309, which are the
        /// CategoriaTrabalhador values from ServidorPublicoTitularCargoEfetivo to
        /// AgentePublicoOutros, including 304 although it is declared last there. The limit exists
        /// only in the description text; nothing in this enum checks it.
        /// </summary>
        [Description("Aposentadoria Compulsória(somente para categorias de trabalhadores 301 a 309)")]
        AposentadoriaCompulsoria = 18,

        [Description("Aposentadoria por idade(somente para categorias de trabalhadores 301 a 309)")]
        AposentadoriaPorIdade = 19,

        [Description("Aposentadoria por idade e tempo de contribuição(somente categorias 301 a 309)")]
        AposentadoriaPorIdadeETempoContribuicao = 20,

        [Description("Reforma Militar(somente para categorias de trabalhadores 301 a 309)")]
        ReformaMilitar = 21,

        [Description("Reserva Militar(somente para categorias de trabalhadores 301 a 309)")]
        ReservaMilitar = 22,

        [Description("Exoneração(somente para categorias de trabalhadores 301 a 309)")]
        Exoneracao = 23,

        [Description("Demissão(somente para categorias de trabalhadores 301 a 309)")]
        Demissao = 24,

        [Description("Vacância para assumir outro cargo efetivo(somente para categorias de trabalhadores 301 a 309)")]
        VacanciaParaAssumirOutroCargoEfetivo = 25,

        [Description("Rescisão do contrato de trabalho por paralisação temporária ou definitiva da empresa, estabelecimento ou parte das atividades motivada por atos de autoridade municipal, estadual ou federal")]
        RescisaoContratoTrabalhoPorParalisacaoTemporariaOuDefinitivaDaEmpresa = 26,

        [Description("Rescisão por motivo de força maior")]
        RescisaoPorMotivoDeForcaMaior = 27,

        /// <summary>
        /// By its description this code ends what MotivoAfastamentoTemp lists as CessaoRequisicao
        /// (14), yet under the number 28, since the two lists share no numbering.
        /// </summary>
        [Description("Término da Cessão/Requisição")]
        TerminoDaCessooRequisicao = 28,

        [Description("Redistribuição")]
        Redistribuicao = 29,

        [Description("Mudança de Regime Trabalhista")]
        MudancaDeRegimeTrabalhista = 30,

        [Description("Reversão de Reintegração")]
        ReversaoDeReintegracao = 31,

        [Description("Extravio de Militar")]
        ExtravioDeMilitar = 32,

        [Description("Rescisão por acordo entre as partes(art. 484-A da CLT)")]
        RescisaoPorAcordoEntreAsPartes = 33,

        [Description("Transferência de titularidade do empregado doméstico para outro representante da mesma unidade familiar")]
        TransferenciaTitularidadeEmpregadoDomestico = 34,

        /// <summary>
        /// 35 is the highest code; a member appended without a value would get 36, one past the
        /// previous member, under C#'s implicit numbering.
        /// </summary>
        [Description("Extinção do contrato de trabalho intermitente")]
        ExtincaoDoContratoDeTrabalhoIntermitente = 35
    }

    /// <summary>
    /// Only Afastamento has an explicit value; Cedencia, Ferias and Licenca_Maternidade follow as
    /// 2, 3 and 4. The aliases below add names, not values, so Enum.GetValues yields 1 three times
    /// and 3 twice.
    /// </summary>
    public enum TipoGeracaoAfastTemporario
    {
        Afastamento = 1,

        /// <summary>
        /// Any member inserted between Afastamento and Licenca_Maternidade shifts every later
        /// implicit value up by one, e.g. Licenca_Maternidade from 4 to 5, changing what a stored 4
        /// means.
        /// </summary>
        Cedencia,

        /// <summary>
        /// Ferias is 3, the same value enuAfast_Ferias repeats below.
        /// </summary>
        Ferias,

        /// <summary>Maternity leave: the S-2230 layout sends its own eSocial motive.</summary>
        Licenca_Maternidade,

        // The names the GP screens give these kinds.
        tpAfastTemp = Afastamento,
        /// <summary>
        /// Afastamento, tpAfastTemp and comDataPrevRetorno are all 1, so a switch may use only one
        /// of them as a case label, since equal labels do not compile. ToString on 1 returns one of
        /// the three names, with no set choice among them.
        /// </summary>
        comDataPrevRetorno = Afastamento,
        /// <summary>
        /// enuAfast_Ferias equals Ferias (3): comparisons with either name give the same result,
        /// and Enum.Parse of "enuAfast_Ferias" returns 3.
        /// </summary>
        enuAfast_Ferias = Ferias
    }
}
