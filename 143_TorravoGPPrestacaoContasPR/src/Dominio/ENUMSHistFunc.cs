// Parana
using System.ComponentModel;

namespace Torravo.GP.PrestacaoContas.PR.Dominio
{
    /// <summary>
    /// A static class holding the enums for employee history data. Several share names with
    /// ENUMSFolhaPgto types but are separate types, so values move between them only by int cast or
    /// by name.
    /// </summary>
    public static class ENUMSHistFunc
    {
        /// <summary>
        /// No member has a Description attribute, so display text can only come from the member
        /// name. Values are sparse, from 0 to 999, and C# does not check a cast from int: (Banco)7
        /// compiles but names no member unless checked with Enum.IsDefined.
        /// </summary>
        public enum Banco
        {
            /// <summary>
            /// Zero is the enum's default, so a Banco field that was never set reads as _Nenhum.
            /// </summary>
            _Nenhum = 0,
            /// <summary>
            /// Values must stay distinct. If two names shared a number, Enum.ToString on that
            /// number could return either name.
            /// </summary>
            BANCO_DO_BRASIL_SA = 1,
            BANCO_CENTRAL_DO_BRASIL = 2,
            BANCO_DA_AMAZONIA_SA = 3,
            BANCO_DO_NORDESTE_DO_BRASIL_SA = 4,
            BANCO_NACIONAL_DA_HABITACAO = 5,
            BANCO_NACIONAL_DE_CREDITO_COOPERATIVO_SA = 6,
            BANCO_SANTANDER_MERIDIONAL_SA = 8,
            BANCO_ALFA_SA = 25,
            BANCO_DO_ESTADO_DO_ACRE_SA = 26,
            BANCO_DO_ESTADO_DE_SANTA_CATARINA_SA = 27,
            BANCO_BANEB_SA = 28,
            BANCO_BANERJ_SA = 29,
            BANCO_DO_ESTADO_DE_GOIAS_SA = 31,
            BANCO_DO_ESTADO_DE_SAO_PAULO_SA_BANESPA = 33,
            BANCO_BANESTADO_SA = 38,
            BANCO_DO_ESTADO_DO_PIAUI_SA_BEP = 39,
            BANCO_CARGILL_SA = 40,
            BANCO_DO_ESTADO_DO_RIO_GRANDE_DO_SUL_SA = 41,
            BANCO_J_SAFRA_SA = 42,
            BANCO_BVA_SA = 44,
            BANCO_OPPORTUNITY_SA = 45,
            BANCO_BEMGE_SA = 48,
            BANCO_DE_DESENVOLVIMENTO_DO_RIO_GRANDE_DO_NORTE_SA = 55,
            BANCO_DE_DESENVOLVIMENTO_DO_ESTADO_DO_RIO_GRANDE_DO_SUL_SA = 56,
            BANCO_ABB_SA = 61,
            BANCO1NET_SA = 62,
            IBIBANK_SA_BANCO_MULTIPLO = 63,
            BRB_BANCO_DE_BRASILIA_SA = 70,
            CAIXA_ECONOMICA_FEDERAL = 104,
            BANCO_ITABANCO_SA = 106,
            BANCO_BBM_S_A = 107,
            BANCO_CREDIBANCO_SA = 109,
            BANCO_BNL_DO_BRASIL_SA = 116,
            MULTI_BANCO_SA = 148,
            BANCO_NOSSA_CAIXA_SA = 151,
            CAIXA_ECONOMICA_ESTADUAL_DO_RIO_GRANDE_DO_SUL = 153,
            CAIXA_ECONOMICA_DO_ESTADO_DE_SANTA_CATARINA_SA = 154,
            BANCO_CREDIT_COMMERCIAL_DE_FRANCE_SA = 164,
            BANCO_NORCHEM_SA = 165,
            BANCO_INTERATLANTICO_SA = 166,
            HSBC_INVESTMENT_BANK_BRASIL_SA_BANCO_MULTIPLO = 168,
            CONTINENTAL_BANCO_SA = 175,
            BANCO_BBACREDITANSTALT_SA = 184,
            BANCO_FINANCIAL_PORTUGUES = 199,
            BANCO_FICRISA_AXELRUD_SA = 200,
            BANCO_AXIAL_SA = 201,
            BANCO_INTER_AMERICAN_EXPRESS_SA = 204,
            BANCO_SUL_AMERICA_SA = 205,
            BANCO_PACTUAL_SA = 208,
            DRESDNER_BANK_LATEINAMERIKA_AKTIENGESELLSCHAFT = 210,
            BANCO_SISTEMA_SA = 211,
            BANCO_MATONE_SA = 212,
            BANCO_ARBI_SA = 213,
            BANCO_DIBENS_SA = 214,
            BANCO_AMERICA_DO_SUL_SA = 215,
            BANCO_REGIONAL_MALCON_SACOMERCE_DE_CREDITO_AO_CONSUMIDOR = 216,
            BANCO_JOHN_DEERE_SA = 217,
            BANCO_BONSUCESSO_SA = 218,
            BANCO_ZOGBI_SA = 219,
            BANCO_CHASE_FLEMING_SA = 221,
            BANCO_AGF_BRASEG_SA = 222,
            BANCO_FIBRA_SA = 224,
            BANCO_BRASCAN_SA = 225,
            BANCO_AUXILIAR_SA = 226,
            BANCO_ICATU_SA = 228,
            BANCO_CRUZEIRO_DO_SUL_SA = 229,
            BANCO_BANDEIRANTES_SA = 230,
            BANCO_BOAVISTA_INTERATLANTICO_SA = 231,
            BANCO_INTERPART_SA = 232,
            BANCO_GE_CAPITAL_SA = 233,
            BANK_OF_AMERICA_LIBERAL_SA_BANCO_MULTIPLO = 235,
            BANCO_CAMBIAL_SA = 236,
            BANCO_BRADESCO_SA = 237,
            BANCO_DE_CREDITO_REAL_DE_MINAS_GERAIS_SA = 240,
            BANCO_CLASSICO_SA = 241,
            BANCO_EUROINVEST_SA_EUROBANCO = 242,
            BANCO_MULTI_STOCK_SA = 243,
            BANCO_CIDADE_SA = 244,
            BANCO_ABC_BRASIL_SA = 246,
            BANCO_UBS_WARBURG_SA = 247,
            BANCO_INVESTCRED_SA = 249,
            BANCO_SCHAHIN_SA = 250,
            BANCO_FININVEST_SA = 252,
            PARANA_BANCO_SA = 254,
            MILBANCO_SA = 255,
            BANCO_GULFINVEST_SA = 256,
            BANCO_INDUSCRED_SA = 258,
            BANCO_VARIG_SA = 261,
            BANCO_BOREAL_SA = 262,
            BANCO_CACIQUE_SA = 263,
            BANCO_FATOR_SA = 265,
            BANCO_CEDULA_SA = 266,
            BANCO_BBM_COMERCIAL_CREDIMOB_E_CREDFININVSA = 267,
            BANCO_ABN_AMRO_REAL_SA = 275,
            PLANIBANC_DISTRIBUIDORA_DE_TITULOS_VALORES_MOBILIARIOS_SA = 277,
            BANCO_DAS_NACOES_SA = 284,
            BANCO_DE_CREDITO_NACIONAL_SA = 291,
            BCR_BANCO_DE_CREDITO_REAL_SA = 294,
            BANCO_CREDIPLAN_SA = 295,
            BANCO_DE_LA_NACION_ARGENTINA = 300,
            BANCO_HNF_SA = 303,
            BANCO_DO_COMMERCIO_E_INDUSTRIA_DE_SAO_PAULO_SA = 314,
            BANCO_DO_COMERCIO_SA = 317,
            BANCO_BMG_SA = 318,
            BANCO_INDUSTRIAL_E_COMERCIAL_SA = 320,
            BANCO_SAVENA_SA = 337,
            BANCO_F_BARRETTO_SA = 338,
            BANCO_ITAU_SA = 341,
            BANCO_FINANCIAL_SA = 345,
            BANCO_SUDAMERIS_BRASIL_SA = 347,
            BANCO_SANTANDER_SA = 351,
            BANCO_SANTANDER_BRASIL_SA = 353,
            BANCO_HOLANDES_UNIDO_SA = 356,
            BANCO_INDUSTRIAL_DE_PERNAMBUCO_SA = 361,
            BANCO_SOGERAL_SA = 366,
            BANCO_DIGIBANCO_SA = 369,
            BANCO_EUROPEU_PARA_A_AMERICA_LATINA_BEAL_SA = 370,
            BANCO_ITAMARATI_SA = 372,
            BANCO_FENICIA_SA = 375,
            BANCO_CHASE_MANHATTAN_SA = 376,
            BANCO_MERCANTIL_DO_BRASIL_SA = 389,
            BANCO_MERCANTIL_DE_SAO_PAULO_SA = 392,
            BANCO_BMC_SA = 394,
            HSBC_BANK_BRASIL_SA_BANCO_MULTIPLO = 399,
            BANCO_MINEIRO_SA = 405,
            UNIBANCOUNIAO_DE_BANCOS_BRASILEIROS_SA = 409,
            BANCO_CAPITAL_SA = 412,
            BANCO_SUL_BRASILEIRO_SA = 417,
            BANCO_SAFRA_SA = 422,
            BANCO_SANTANDER_NOROESTE_SA = 424,
            BANCO_PINTO_DE_MAGALHAES_SA = 432,
            BANCO_REAL_DE_SAO_PAULO_SA = 441,
            BANCO_RURAL_SA = 453,
            BANCO_DE_TOKYOMITSUBISHI_BRASIL_SA = 456,
            BANCO_SUMITOMO_BRASILEIRO_SA = 464,
            BANCO_DE_TOKYO_SA = 466,
            LLOYDS_TSB_BANK_PLC = 472,
            CITIBANK_NA = 477,
            BANKBOSTON_BANCO_MULTIPLO_SA = 479,
            BANCO_WACHOVIA_SA = 480,
            BANCO_DE_RORAIMA_SA_EM_LIQUIDACAO = 485,
            DEUTSCHE_BANK_SABANCO_ALEMAO = 487,
            MORGAN_GUARANTY_TRUST_COMPANY_OF_NEW_YORK = 488,
            BANCO_FRANCES_INTERNACIONAL_BRASIL_SA = 489,
            BANCO_RESIDENCIA_SA = 490,
            ING_BANK_NV = 492,
            BANCO_UNION_BRASIL_SA = 493,
            BANCO_DE_LA_REPUBLICA_ORIENTAL_DEL_URUGUAY = 494,
            BANCO_DE_LA_PROVINCIA_DE_BUENOS_AIRES = 495,
            BANCO_BILBAO_VIZCAYA_ARGENTARIA_SA = 496,
            BANCO_HISPANO_AMERICANO_SA = 497,
            BANCO_SANTANDER_CENTRAL_HISPANO = 498,
            BANCO_IOCHPE_SA = 499,
            BANCO_HABITASUL_SA = 500,
            BANCO_SANTANDER_DE_NEGOCIOS_SA = 502,
            BANCO_BRJ_SA = 503,
            BANCO_MULTIPLIC_SA = 504,
            BANCO_CREDIT_SUISSE_FIRST_BOSTON_GARANTIA_SA = 505,
            BANCO_LUSO_BRASILEIRO_SA = 600,
            BFC_BANCO_SA = 601,
            BANCO_PATENTE_SA = 602,
            BANCO_INDUSTRIAL_DO_BRASIL_SA = 604,
            BPA_BANCO_PAO_DE_ACUCAR_SA = 605,
            BANCO_SANTOS_NEVES_SA = 607,
            BANCO_VR_SA = 610,
            BANCO_PAULISTA_SA = 611,
            BANCO_GUANABARA_SA = 612,
            BANCO_PECUNIA_SA = 613,
            BANCO_INTERPACIFICO_SA = 616,
            BANCO_TENDENCIA_SA = 618,
            BANCO_DRACMA_SA = 622,
            BANCO_PANAMERICANO_SA = 623,
            BANCO_GENERAL_MOTORS_SA = 624,
            BANCO_ARAUCARIA_SA = 625,
            BANCO_FICSA_SA = 626,
            BANCO_DESTAK_SA = 627,
            BANCO_INTERCAP_SA = 630,
            BANCO_RENDIMENTO_SA = 633,
            BANCO_TRIANGULO_SA = 634,
            BANCO_SOFISA_SA = 637,
            BANCO_PROSPER_SA = 638,
            BANCO_BILBAO_VIZCAYA_ARGENTARIA_BRASIL_SA = 641,
            BANCO_PINE_SA = 643,
            BANCO_DO_ESTADO_DE_RORAIMA_SA = 645,
            BANCO_MARKA_SA = 647,
            BANCO_DIMENSAO_SA = 649,
            BANCO_PEBB_SA = 650,
            BANCO_FRANCES_E_BRASILEIRO_SA = 652,
            BANCO_INDUSVAL_SA = 653,
            BANCO_AJ_RENNER_SA = 654,
            BANCO_VOTORANTIM_SA = 655,
            BANCO_MATRIX_SA = 656,
            BANCO_TECNICORP_SA = 657,
            BANCO_PORTO_REAL_SA = 658,
            BANCO_SANTOS_SA = 702,
            BANCO_INVESTCORP_SA = 705,
            BANCO_DAYCOVAL_SA = 707,
            BANCO_VETOR_SA = 711,
            BANCO_CINDAM_SA = 713,
            BANCO_BANIF_PRIMUS_SA = 719,
            BANCO_MAXINVEST_SA = 720,
            BANCO_CREDIBEL_SA = 721,
            BANCO_PORTO_SEGURO_SA = 724,
            BANCO_FINANSINOS_SA = 725,
            BANCO_UNIVERSAL_SA = 726,
            BANCO_FITAL_SA = 728,
            BANCO_FONTE_CINDAM_SA = 729,
            BANCO_COMERCIAL_PARAGUAYO_SA = 730,
            BANCO_MINAS_SA = 732,
            /// <summary>
            /// The 2 suffix is needed because member names must be unique. Its value, 733, differs
            /// from BANCO_DAS_NACOES_SA = 284, so Enum.Parse on the unsuffixed name always gives
            /// 284.
            /// </summary>
            BANCO_DAS_NACOES_SA2 = 733,
            BANCO_GERDAU_SA = 734,
            BANCO_POTTENCIAL_SA = 735,
            BANCO_UNITED_SA = 736,
            BANCO_THECA_SA = 737,
            BANCO_MORADA_SA = 738,
            BANCO_BGN_SA = 739,
            BANCO_BARCLAYS_E_GALICIA_SA = 740,
            BANCO_RIBEIRAO_PRETO_SA = 741,
            BANCO_EQUATORIAL_SA = 742,
            BANCO_EMBLEMA_SA = 743,
            BANKBOSTON_NA = 744,
            BANCO_CITIBANK_SA = 745,
            BANCO_MODAL_SA = 746,
            BANCO_RABOBANK_INTERNATIONAL_BRASIL_SA = 747,
            BANCO_COOPERATIVO_SICREDI_SA_BANSICREDI = 748,
            BR_BANCO_MERCANTIL_SA = 749,
            HSBC_REPUBLIC_BANK_BRASIL_SA_BANCO_MULTIPLO = 750,
            DRESDNER_BANK_BRASIL_SA_BANCO_MULTIPLO = 751,
            BANCO_BNP_PARIBAS_BRASIL_SA = 752,
            BANCO_COMERCIAL_URUGUAI_SA = 753,
            BANCO_MERRILL_LYNCH_SA = 755,
            BANCO_COOPERATIVO_DO_BRASIL_SA = 756,
            BANCO_KEB_DO_BRASIL_SA = 757,
            BANCO_CREFISUL_SA = 900,
            /// <summary>
            /// From here the suffixed members repeat earlier names with a second code: this one is
            /// 981, while BANCO_DO_COMERCIO_SA is 317. ToString on 981 prints the suffixed name, so
            /// code matching on the plain name will not see it.
            /// </summary>
            BANCO_DO_COMERCIO_SA2 = 981,
            /// <summary>
            /// 982 here against 318 for BANCO_BMG_SA. Code that treats both codes as one bank has
            /// to test both members.
            /// </summary>
            BANCO_BMG_SA2 = 982,
            /// <summary>
            /// 983 here against 320 for BANCO_INDUSTRIAL_E_COMERCIAL_SA.
            /// </summary>
            BANCO_INDUSTRIAL_E_COMERCIAL_SA2 = 983,
            BANCO_BOZANO_SIMONSEN_SA = 985,
            BANCA_COMMERCIALE_ITALIANA = 986,
            /// <summary>
            /// 987 here against 504 for BANCO_MULTIPLIC_SA.
            /// </summary>
            BANCO_MULTIPLIC_SA2 = 987,
            BANCO_REAL_SA = 988,
            /// <summary>
            /// 991 here against 228 for BANCO_ICATU_SA.
            /// </summary>
            BANCO_ICATU_SA2 = 991,
            RESERVA_BANCO_COMERCIAL_SA = 992,
            /// <summary>
            /// 993 here against 295 for BANCO_CREDIPLAN_SA.
            /// </summary>
            BANCO_CREDIPLAN_SA2 = 993,
            /// <summary>
            /// 994 here against 300 for BANCO_DE_LA_NACION_ARGENTINA.
            /// </summary>
            BANCO_DE_LA_NACION_ARGENTINA2 = 994,
            /// <summary>
            /// 996 here against 303 for BANCO_HNF_SA.
            /// </summary>
            BANCO_HNF_SA2 = 996,
            /// <summary>
            /// 999 is the highest code and is paired with 314 for the unsuffixed name. The list is
            /// written in ascending value order, but the compiler does not require that, so a new
            /// member can go anywhere as long as its value is not already used.
            /// </summary>
            BANCO_DO_COMMERCIO_E_INDUSTRIA_DE_SAO_PAULO_SA2 = 999
        }

        /// <summary>
        /// A separate type from ENUMSFolhaPgto.CodigoFuncaoEspecial despite the shared name, and no
        /// value appears in both. Cargo_EmpregoDesconhecido is int.MaxValue itself, so no larger
        /// value fits this int-backed enum. Sem_Cargo is 11 below it.
        /// </summary>
        public enum CodigoFuncaoEspecial
        {
            [Description("Cargo / Emprego Desconhecido (somente para servidores inativos)")] Cargo_EmpregoDesconhecido = 2147483647,
            [Description("Sem Cargo(Somente para movimentações de Cessão e recepção ou Tipo de ingresso do servidor igual a Recepção)")] Sem_Cargo = 2147483636
        }

        /// <summary>
        /// _Nenhum = 0 is the default and has no Description attribute. The defined codes run from
        /// 1 to 14 with no gaps.
        /// </summary>
        public enum TipoDeIngresso
        {
            _Nenhum = 0,
            [Description("Concurso Público")] ConcursoPublico = 1,
            [Description("Teste Seletivo")] TesteSeletivo = 2,
            [Description("Nomeação para Cargo em Comissão de Servidor sem Vínculo")] NomeacaoParaCargoEmComissaoDeServidorSemVinculo = 3,
            [Description("Contrato Temporário")] ContratoTemporario = 4,
            [Description("Retorno por Anistia")] RetornoPorAnistia = 5,
            [Description("Contrato anterior à CFRB/88")] ContratoAnteriorCF88 = 6,
            /// <summary>
            /// Reintegração, Recondução and Desaposentação have accented letters in their
            /// identifiers, so Enum.Parse needs those exact spellings. The Description texts of
            /// values 10 and 11 are written without accents, so parsing by description text and by
            /// name give different strings.
            /// </summary>
            [Description("Reintegração")] Reintegração = 7,
            [Description("Readaptação")] Readaptacao = 8,
            [Description("Reversão")] Reversao = 9,
            [Description("Reconducao")] Recondução = 10,
            [Description("Desaposentacao")] Desaposentação = 11,
            [Description("Recepção")] Recepcao = 12,
            [Description("Mandato Eletivo")] MandatoEletivo = 13,
            [Description("Ingresso em cargo ou emprego sem processo de seleção")] IngressoCargoOuEmpregoSemProcessoSeletivo = 14
        }

        /// <summary>
        /// Uses the same numbers as the first members of ENUMSFolhaPgto.TipoDeSituacaoServidor,
        /// which also defines 4 and 5. Casting either of those here gives a value that names no
        /// member.
        /// </summary>
        public enum TipoDeSituacaoServidor
        {
            Nenhum = 0,
            [Description("Ativo")] Ativo = 1,
            [Description("Pensionista")] Pensionista = 2,
            [Description("Inativo")] Inativo = 3
        }

        /// <summary>
        /// Inativo and Pensionista are numbered the other way round from TipoDeSituacaoServidor,
        /// where Pensionista = 2 and Inativo = 3. An int cast swaps them: Inativo here is 2, which
        /// casts to TipoDeSituacaoServidor.Pensionista, so conversion has to go by name. There is
        /// also no zero member.
        /// </summary>
        public enum TipoDeSituacaoServidorGP
        {
            [Description("Ativo")] Ativo = 1,
            [Description("Inativo")] Inativo = 2,
            [Description("Pensionista")] Pensionista = 3,
        }

        /// <summary>
        /// NaoDefinido = 0 is the default for a field of this type. Values 1–7 match
        /// ENUMSFolhaPgto.TipoDeVinculo, which has no zero member.
        /// </summary>
        public enum TipoDeVinculo
        {
            [Description("Não Definido")] NaoDefinido = 0,

            [Description("Tesouro")] Tesouro = 1,
            [Description("RPPS (Sem Segregação)")] RPPS_SemSegregacao = 2,
            [Description("Fundo Previdenciário")] FundoPrevidenciario = 3,
            [Description("Fundo Financeiro")] FundoFinanceiro = 4,
            [Description("Fundo Militar")] FundoMilitar = 5,
            [Description("Outro Fundo")] OutroFundo = 6,
            [Description("RGPS")] RGPS = 7
        }

        public enum TipoLegislacao
        {
            /// <summary>
            /// Nenhum has no explicit value, so as the first member it gets 0, and LeiOrdinaria is
            /// set to 1 explicitly. Values then skip 4–7, 14, and everything between 18 and 55, 69
            /// and 101, so a cast from an unlisted code names no member.
            /// </summary>
            Nenhum,
            [Description("Lei Ordinária")] LeiOrdinaria = 1,
            [Description("Lei Complementar")] LeiComplementar = 2,
            [Description("Decreto")] Decreto = 3,
            [Description("Emenda à Lei Orgânica Municipal")] EmendaLeiOrganicaMunicipal = 8,
            [Description("Constituição Estadual")] ConstituicaoEstadual = 9,
            [Description("Lei Orgânica Municipal")] LeiOrganicaMunicipal = 10,
            [Description("Decreto Legislativo")] DecretoLegislativo = 11,
            [Description("Decreto Lei")] DecretoLei = 12,
            [Description("Emenda à Constituição Estadual")] EmendaConstituicaoEstadual = 13,
            [Description("Resolução normativa - tipo 15")] ResolucaoNormativa15 = 15,
            [Description("Portaria normativa - tipo 16")] PortariaNormativa16 = 16,
            [Description("Constituição Federal")] ConstituicaoFederal = 17,
            [Description("Emenda à Constituição Federal")] EmendaConstituicaoFederal = 18,
            [Description("Ato de Pessoal")] AtoPessoal = 55,
            [Description("Ato")] Ato = 69,
            [Description("Contrato")] Contrato = 101
        }

        public enum TipoMovimentacao
        {
            /// <summary>
            /// Nenhum is 0 by position, and 1 to 16 follow with no gaps. A value is defined exactly
            /// when it lies between 0 and 16. No member has a Description attribute.
            /// </summary>
            Nenhum,
            Cessao = 1,
            Recepcao = 2,
            AlterarCargo_Emprego_FuncaoIndividual = 3,
            Cancelamento_ReversaoInativacao = 4,
            Disponibilidade = 5,
            Falecimento = 6,
            InicioLicencaSemVencimentos = 7,
            FimLicencaSemVencimentos = 8,
            FimCessao = 9,
            FimRecepcao = 10,
            Exoneracao = 11,
            Demissao = 12,
            Inativacao = 13,
            CancelamentoPensao = 14,
            Aproveitamento = 15,
            CassacaoMandatoEletivo = 16
        }

        public enum TipoOnus
        {
            /// <summary>
            /// Nenhum is 0 by position, followed by 1 to 3. Like TipoMovimentacao, no member has a
            /// Description attribute.
            /// </summary>
            Nenhum,
            Destino = 1,
            Origem = 2,
            OrigemPagamentoVerbaDestino = 3
        }
    }
}
