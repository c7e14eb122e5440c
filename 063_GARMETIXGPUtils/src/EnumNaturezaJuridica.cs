using System.ComponentModel;

namespace GARMETIX.GP.Utils
{
    /// <summary>
    /// Legal nature of the employer. Each value is the official code with its dash removed, so the
    /// check digit becomes the last digit: "101-5" is stored as 1015 and "230-5" as 2305. Keep any
    /// new member in this form so the number and the Description prefix agree.
    /// </summary>
    public enum EnumNaturezaJuridica
    {

        /// Descrição: Inexistente
        [Description("Inexistente")]

        Inexistente = 0,

        /// Descrição: 101-5 Órgão Público do Poder Executivo Federal
        [Description("101-5 Órgão Público do Poder Executivo Federal")]

        ÓrgãoPúblicoPoderExecutivoFederal = 1015,

        /// Descrição: 102-3 Órgão Público do Poder Executivo Estadual ou do Distrito Federal
        [Description("102-3 Órgão Público do Poder Executivo Estadual ou do Distrito Federal")]

        ÓrgãoPúblicoPoderExecutivoEstadualOuDoDistritoFederal = 1023,

        /// Descrição: 103-1 Órgão Público do Poder Executivo Municipal
        [Description("103-1 Órgão Público do Poder Executivo Municipal")]

        ÓrgãoPúblicoPoderExecutivoMunicipal = 1031,

        /// Descrição: 104-0 Órgão Público do Poder Legislativo Federal
        [Description("104-0 Órgão Público do Poder Legislativo Federal")]

        ÓrgãoPúblicoPoderLegislativoFederal = 1040,

        /// Descrição: 105-8 Órgão Público do Poder Legislativo Estadual ou do Distrito Federal
        [Description("105-8 Órgão Público do Poder Legislativo Estadual ou do Distrito Federal")]

        ÓrgãoPúblicoPoderLegislativoEstadualOuDoDistritoFederal = 1058,

        /// Descrição: 106-6 Órgão Público do Poder Legislativo Municipal
        [Description("106-6 Órgão Público do Poder Legislativo Municipal")]

        ÓrgãoPúblicoPoderLegislativo = 1066,

        /// Descrição: 107-4 Órgão Público do Poder Judiciário Federal
        [Description("107-4 Órgão Público do Poder Judiciário Federal")]

        ÓrgãoPúblicoPoderJudiciárioFederal = 1074,

        /// Descrição: 108-2 Órgão Público do Poder Judiciário Estadual
        [Description("108-2 Órgão Público do Poder Judiciário Estadual")]

        ÓrgãoPúblicoPoderJudiciárioEstadual = 1082,

        /// Descrição: 110-4 Autarquia Federal
        [Description("110-4 Autarquia Federal")]

        AutarquiaFederal = 1104,

        /// Descrição: 111-2 Autarquia Estadual ou do Distrito Federal
        [Description("111-2 Autarquia Estadual ou do Distrito Federal")]

        AutarquiaEstadualOuDoDistritoFederal = 1112,

        /// Descrição: 112-0 Autarquia Municipal
        [Description("112-0 Autarquia Municipal")]

        AutarquiaMunicipal = 1120,

        /// Descrição: 113-9 Fundação Pública de Direito Público Federal
        [Description("113-9 Fundação Pública de Direito Público Federal")]

        FundaçãoPúblicaDeDireitoPúblicoFederal = 1139,

        /// Descrição: 114-7 Fundação Pública de Direito Público Estadual ou do Distrito Federal
        [Description("114-7 Fundação Pública de Direito Público Estadual ou do Distrito Federal")]

        FundaçãoPúblicaDeDireitoPúblicoEstadualOuDoDistritoFederal = 1147,

        /// Descrição: 115-5 Fundação Pública de Direito Público Municipal
        [Description("115-5 Fundação Pública de Direito Público Municipal")]

        FundaçãoPúblicaDeDireitoPúblicoMunicipal = 1155,

        /// Descrição: 116-3 Órgão Público Autônomo Federal
        [Description("116-3 Órgão Público Autônomo Federal")]

        ÓrgãoPúblicoAutônomoFederal = 1163,

        /// Descrição: 117-1 Órgão Público Autônomo Estadual ou do Distrito Federal
        [Description("117-1 Órgão Público Autônomo Estadual ou do Distrito Federal")]

        ÓrgãoPúblicoAutônomoEstadualOuDoDistritoFederal = 1171,

        /// Descrição: 118-0 Órgão Público Autônomo Municipal
        [Description("118-0 Órgão Público Autônomo Municipal")]

        ÓrgãoPúblicoAutônomoMunicipal = 1180,

        /// Descrição: 119-8 Comissão Polinacional
        [Description("119-8 Comissão Polinacional")]

        ComissãoPolinacional = 1198,

        /// Descrição: 120-1 Fundo Público
        [Description("120-1 Fundo Público")]

        FundoPúblico = 1201,

        /// Descrição: 121-0 Consórcio Público de Direito Público (Associação Pública)
        [Description("121-0 Consórcio Público de Direito Público (Associação Pública)")]

        ConsórcioPúblicoDeDireitoPúblico_AssociaçãoPública = 1210,

        /// Descrição: 122-8 Consórcio Público de Direito Privado
        [Description("122-8 Consórcio Público de Direito Privado")]

        ConsórcioPúblicoDeDireitoPrivado = 1228,

        /// Descrição: 123-6 Estado ou Distrito Federal
        [Description("123-6 Estado ou Distrito Federal")]

        EstadoOuDistritoFederal = 1236,

        /// Descrição: 124-4 Município
        [Description("124-4 Município")]

        Município = 1244,

        /// Descrição: 125-2 Fundação Pública de Direito Privado Federal
        [Description("125-2 Fundação Pública de Direito Privado Federal")]

        FundaçãoPúblicaDeDireitoPrivadoFederal = 1252,

        /// Descrição: 126-0 Fundação Pública de Direito Privado Estadual ou do Distrito Federal
        [Description("126-0 Fundação Pública de Direito Privado Estadual ou do Distrito Federal")]

        FundaçãoPúblicaDeDireitoPrivadoEstadualOuDoDistritoFederal = 1260,

        /// Descrição: 127-9 Fundação Pública de Direito Privado Municipal
        [Description("127-9 Fundação Pública de Direito Privado Municipal")]

        FundaçãoPúblicaDeDireitoPrivadoMunicipal = 1279,

        /// Descrição: 133-3 Fundo Público da Administração Direta Municipal
        [Description("133-3 Fundo Público da Administração Direta Municipal")]

        FundoPúblicoDaAdministracaoDiretaMunicipal = 1333,

        /// Descrição: 201-1 Empresa Pública
        [Description("201-1 Empresa Pública")]

        EmpresaPública = 2011,

        /// Descrição: 203-8 Sociedade de Economia Mista
        [Description("203-8 Sociedade de Economia Mista")]

        SociedadedeEconomiaMista = 2038,

        /// Descrição: 204-6 Sociedade Anônima Aberta
        [Description("204-6 Sociedade Anônima Aberta")]

        SociedadeAnônimaAberta = 2046,

        /// Descrição: 205-4 Sociedade Anônima Fechada
        [Description("205-4 Sociedade Anônima Fechada")]

        SociedadeAnônimaFechada = 2054,

        /// Descrição: 206-2 Sociedade Empresária Limitada
        [Description("206-2 Sociedade Empresária Limitada")]

        SociedadeEmpresáriaLimitada = 2062,

        /// Descrição: 207-0 Sociedade Empresária em Nome Coletivo
        [Description("207-0 Sociedade Empresária em Nome Coletivo")]

        SociedadeEmpresáriaeEmNomeColetivo = 2070,

        /// Descrição: 208-9 Sociedade Empresária em Comandita Simples
        [Description("208-9 Sociedade Empresária em Comandita Simples")]

        SociedadeEmpresáriaEmComanditaSimples = 2089,

        /// Descrição: 209-7 Sociedade Empresária em Comandita por Ações
        [Description("209-7 Sociedade Empresária em Comandita por Ações")]

        SociedadeEmpresáriaEmComanditaPorAções = 2097,

        /// Descrição: 212-7 Sociedade em Conta de Participação
        [Description("212-7 Sociedade em Conta de Participação")]

        SociedadeEmContaDeParticipação = 2127,

        /// Descrição: 213-5 Empresário Individual
        [Description("213-5 Empresário Individual")]

        EmpresárioIndividual = 2135,

        /// Descrição: 214-3 Cooperativa
        [Description("214-3 Cooperativa")]

        Cooperativa = 2143,

        /// Descrição: 215-1 Consórcio de Sociedades
        [Description("215-1 Consórcio de Sociedades")]

        ConsórcioDeSociedades = 2151,

        /// Descrição: 216-0 Grupo de Sociedades
        [Description("216-0 Grupo de Sociedades")]

        GrupoDeSociedades = 2160,

        /// Descrição: 221-6 Empresa Domiciliada no Exterior
        [Description("221-6 Empresa Domiciliada no Exterior")]

        EmpresaDomiciliadaNoExterior = 2216,

        /// Descrição: 222-4 Clube/Fundo de Investimento
        [Description("222-4 Clube/Fundo de Investimento")]

        Clube_FundoDeInvestimento = 2224,

        /// Descrição: 223-2 Sociedade Simples Pura
        [Description("223-2 Sociedade Simples Pura")]

        SociedadeSimplesPura = 2232,

        /// Descrição: 224-0 Sociedade Simples Limitada
        [Description("224-0 Sociedade Simples Limitada")]

        SociedadeSimplesLimitada = 2240,

        /// Descrição: 225-9 Sociedade Simples em Nome Coletivo
        [Description("225-9 Sociedade Simples em Nome Coletivo")]

        SociedadeSimplesEmNomeColetivo = 2259,

        /// Descrição: 226-7 Sociedade Simples em Comandita Simples
        [Description("226-7 Sociedade Simples em Comandita Simples")]

        SociedadeSimplesEmComanditaSimples = 2267,

        /// Descrição: 229-1 Consórcio Simples
        [Description("229-1 Consórcio Simples")]

        ConsórcioSimples = 2291,

        /// Descrição: 230-5 Empresa Individual de Responsabilidade Limitada (de Natureza Empresária)
        [Description("230-5 Empresa Individual de Responsabilidade Limitada (de Natureza Empresária)")]

        EmpresaIndividualDeResponsabilidadeLimitada_DeNaturezaEmpresária = 2305,

        /// Descrição: 231-3 Empresa Individual de Responsabilidade Limitada (de Natureza Simples)
        [Description("231-3 Empresa Individual de Responsabilidade Limitada (de Natureza Simples)")]

        EmpresaIndividualDeResponsabilidadeLimitada_DeNaturezaSimples = 2313,

        /// Descrição: 232-1 Sociedade Unipessoal de Advogados
        [Description("232-1 Sociedade Unipessoal de Advogados")]

        SociedadeUnipessoalDeAdvogados = 2321,

        /// Descrição: 233-0 Cooperativas de Consumo
        [Description("233-0 Cooperativas de Consumo")]

        CooperativasDeConsumo = 2330,

        /// Descrição: 303-4 Serviço Notarial e Registral (Cartório)
        [Description("303-4 Serviço Notarial e Registral (Cartório)")]

        ServiçoNotarialERegistral_Cartório = 3034,

        /// Descrição: 306-9 Fundação Privada
        [Description("306-9 Fundação Privada")]

        FundaçãoPrivada = 3069,

        /// Descrição: 307-7 Serviço Social Autônomo
        [Description("307-7 Serviço Social Autônomo")]

        ServiçoSocialAutônomo = 3077,

        /// Descrição: 308-5 Condomínio Edilício
        [Description("308-5 Condomínio Edilício")]

        CondomínioEdilício = 3085,

        /// Descrição: 310-7 Comissão de Conciliação Prévia
        [Description("310-7 Comissão de Conciliação Prévia")]

        ComissãoDeConciliaçãoPrévia = 3107,

        /// Descrição: 311-5 Entidade de Mediação e Arbitragem
        [Description("311-5 Entidade de Mediação e Arbitragem")]

        EntidadeDeMediaçãoEArbitragem = 3115,

        /// Descrição: 313-1 Entidade Sindical
        [Description("313-1 Entidade Sindical")]

        EntidadeSindical = 3131,

        /// Descrição: 320-4 Estabelecimento, no Brasil, de Fundação ou Associação Estrangeiras
        [Description("320-4 Estabelecimento, no Brasil, de Fundação ou Associação Estrangeiras")]

        EstabelecimentoNoBrasilDeFundaçãoOuAssociaçãoEstrangeiras = 3204,

        /// Descrição: 321-2 Fundação ou Associação Domiciliada no Exterior
        [Description("321-2 Fundação ou Associação Domiciliada no Exterior")]

        FundaçãoOuAssociaçãoDomiciliadaNoExterior = 3212,

        /// Descrição: 322-0 Organização Religiosa
        [Description("322-0 Organização Religiosa")]

        OrganizaçãoReligiosa = 3220,

        /// Descrição: 323-9 Comunidade Indígena
        [Description("323-9 Comunidade Indígena")]

        ComunidadeIndígena = 3239,

        /// Descrição: 324-7 Fundo Privado
        [Description("324-7 Fundo Privado")]

        FundoPrivado = 3247,

        /// Descrição: 325-5 Órgão de Direção Nacional de Partido Político
        [Description("325-5 Órgão de Direção Nacional de Partido Político")]

        ÓrgãoDeDireçãoNacionalDePartidoPolítico = 3255,

        /// Descrição: 326-3 Órgão de Direção Regional de Partido Político
        [Description("326-3 Órgão de Direção Regional de Partido Político")]

        ÓrgãoDeDireçãoRegionalDePartidoPolítico = 3263,

        /// Descrição: 327-1 Órgão de Direção Local de Partido Político
        [Description("327-1 Órgão de Direção Local de Partido Político")]

        ÓrgãoDeDireçãoLocalDePartidoPolítico = 3271,

        /// Descrição: 328-0 Comitê Financeiro de Partido Político
        [Description("328-0 Comitê Financeiro de Partido Político")]

        ComitêFinanceiroDePartidoPolítico = 3280,

        /// Descrição: 329-8 Frente Plebiscitária ou Referendária
        [Description("329-8 Frente Plebiscitária ou Referendária")]

        FrentePlebiscitáriaOuReferendária = 3298,

        /// Descrição: 330-1 Organização Social (OS)
        [Description("330-1 Organização Social (OS)")]

        OrganizaçãoSocial_OS = 3301,

        /// Descrição: 399-9 Associação Privada
        [Description("399-9 Associação Privada")]

        AssociaçãoPrivada = 3999,

        /// Descrição: 401-4 Empresa Individual Imobiliária
        [Description("401-4 Empresa Individual Imobiliária")]

        EmpresaIndividualImobiliária = 4014,

        /// Descrição: 409-0 Candidato a Cargo Político Eletivo
        [Description("409-0 Candidato a Cargo Político Eletivo")]

        CandidatoACargoPolíticoEletivo = 4090,

        /// Descrição: 412-0 Produtor Rural (Pessoa Física)
        [Description("412-0 Produtor Rural (Pessoa Física)")]

        ProdutorRural_PessoaFísica = 4120,

        /// Descrição: 501-0 Organização Internacional
        [Description("501-0 Organização Internacional")]

        OrganizaçãoInternacional = 5010,

        /// Descrição: 502-9 Representação Diplomática Estrangeira
        [Description("502-9 Representação Diplomática Estrangeira")]

        RepresentaçãoDiplomáticaEstrangeira = 5029,

        /// Descrição: 503-7 Outras Instituições Extraterritoriais
        [Description("503-7 Outras Instituições Extraterritoriais")]

        OutrasInstituiçõesExtraterritoriais = 5037
    }
}
