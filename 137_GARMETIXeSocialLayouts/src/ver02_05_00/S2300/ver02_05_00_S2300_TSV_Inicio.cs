namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2300
{
    using GARMETIX.eSocial.Layouts.Comuns;
    using System;
    using System.Collections.Generic;

    /// <summary>
    /// Tabela de Eventos N&#227;o Peri&#243;dicos
    /// </summary>
    public interface IS2300
    {
        /// <summary>
        /// The root is typed by the concrete class eSocialEvtTSVInicio.
        /// </summary>
        eSocialEvtTSVInicio evtTSVInicio { get; set; }
    }

    /// <summary>
    /// This mirrors IS2300 with the same concrete type.
    /// </summary>
    public interface IeSocial
    {
        /// <summary>
        /// This is the start of service without an employment bond. It is the same concrete type as
        /// in IS2300.
        /// </summary>
        eSocialEvtTSVInicio evtTSVInicio { get; set; }
    }

    /// <summary>
    /// In&#237;cio da Prestacao de Servicos Sem Vinculo
    /// </summary>
    public interface IeSocialEvtTSVInicio
    {
        /// <summary>
        /// Campo tipo p1:TIdEvento com tamanho fixo =  [36] (v002.03.00).
        /// Identificador &#250;nico de cada evento enviado pelo sistema do empregador.
        /// O formato de preenchimento do campo Id deve ser igual ao definido para o preenchimento
        /// do atributo "Id" de tipo "ID", conforme especificado pelos padr&#245;es do processo de
        /// "Assinatura Digital de Documentos Eletr&#244;nicos de Interesse do SPED":
        /// 
        ///       TIpoCampo         TidEvento
        ///       Ocorrencias       1:1
        ///       Tipo              String
        ///       Tamanho           36 (fixo)
        ///       
        /// Padr&#227;o      TXS
        /// 
        /// O campo &quot;Id&quot; do evento corresponde ao identificador da tag &lt;evtXXXXXX&gt; a ser
        /// assinada por ocasi&#227;o da gera&#231;&#227;o da assinatura digital, sendo que o Id do evento dever&#225;:
        /// - em eventos envio de lote:
        ///   - O Id do evento ser&#225; o Id da tag &lt;eSocial&gt;;
        /// - em eventos de envio por tipo de evento:
        ///   - O Id do evento ser&#225; o Id da tag &lt;eSocial&gt;;
        /// - em eventos de retorno de lote:
        ///   - o Id do evento ser&#225; o Id da tag &lt;evtTotal&gt;.
        /// </summary>
        string Id { get; set; }

        /// <summary>
        /// The employer comes from Comuns through the using at the top of this file.
        /// </summary>
        TEmpregador ideEmpregador { get; set; }

        /// <summary>
        /// The header comes from Comuns and is shared with the other worker events.
        /// </summary>
        TIdeEveTrab ideEvento { get; set; }

        /// <summary>
        /// This holds the contract data: category, start date, nature of activity, and the optional
        /// leave, end and complementary blocks.
        /// </summary>
        eSocialEvtTSVInicioInfoTSVInicio infoTSVInicio { get; set; }

        /// <summary>
        /// This holds the personal data of the worker: identity, documents, address, birth,
        /// dependants and disability.
        /// </summary>
        eSocialEvtTSVInicioTrabalhador trabalhador { get; set; }
    }

    /// <summary>
    /// dtInicio is a DateTime and cannot be null. The afastamento, termino and infoComplementares
    /// blocks are references and may be null when not reported.
    /// </summary>
    public interface IeSocialEvtTSVInicioInfoTSVInicio
    {
        /// <summary>
        /// Campo tipo e2:TAfastamento com tamanho fixo =  [0] (v002.03.01).
        /// </summary>
        eSocialEvtTSVInicioInfoTSVInicioAfastamento afastamento { get; set; }

        /// <summary>
        /// Campo tipo e2:CadInicial com tamanho fixo =  [0].
        /// </summary>
        string cadIni { get; set; }

        /// <summary>
        /// Campo tipo e2:TCodigo com tamanho fixo =  [3].
        /// </summary>
        string codCateg { get; set; }

        /// <summary>
        /// Campo tipo xs:date com tamanho fixo =  [10].
        /// Data de in&#237;cio da presta&#231;&#227;o de servi&#231;os.
        /// </summary>
        DateTime dtInicio { get; set; }

        /// <summary>
        /// This groups position, FGTS, union leader, intern, loaned worker and pay data.
        /// </summary>
        eSocialEvtTSVInicioInfoTSVInicioInfoComplementares infoComplementares { get; set; }

        /// <summary>
        /// Campo tipo e2:TNatAtiv com tamanho fixo =  [1].
        /// Natureza da prestacao de servicos (tabela 01).
        /// </summary>
        sbyte natAtividade { get; set; }

        /// <summary>
        /// Campo tipo e2:TTermino com tamanho fixo =  [0] (v002.03.01).
        /// </summary>
        eSocialEvtTSVInicioInfoTSVInicioTermino termino { get; set; }
    }

    /// <summary>
    /// The leave start is a DateTime. codMotAfast is a code of 1 to 4 characters.
    /// </summary>
    public interface IeSocialEvtTSVInicioInfoTSVInicioAfastamento
    {
        /// <summary>
        /// Campo tipo e2:TCodMotAfas com tamanho m&#237;nimo =  [1] e tamanho m&#225;ximo =  [4].
        /// Codigo de afastamento CNIS.
        /// </summary>
        string codMotAfast { get; set; }

        /// <summary>
        /// Campo tipo xs:date com tamanho fixo =  [10].
        /// </summary>
        DateTime dtIniAfast { get; set; }
    }

    /// <summary>
    /// Each block here is optional. TCessaoTrab and TRemun come from Comuns.
    /// </summary>
    public interface IeSocialEvtTSVInicioInfoTSVInicioInfoComplementares
    {
        /// <summary>
        /// This holds the position and function codes, each 1 to 30 characters.
        /// </summary>
        eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresCargoFuncao cargoFuncao { get; set; }

        /// <summary>
        /// opcFGTS is a 1-character code kept as a string. dtOpcFGTS cannot be null.
        /// </summary>
        eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresFgts fgts { get; set; }

        /// <summary>
        /// This holds the origin data of a union leader: category, CNPJ, admission date and
        /// registration number.
        /// </summary>
        eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoDirigenteSindical infoDirigenteSindical { get; set; }

        /// <summary>
        /// Campo tipo e2:TInfoEstagiario com tamanho fixo =  [0] (v002.03.00).
        /// </summary>
        eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiario infoEstagiario { get; set; }

        /// <summary>
        /// Campo tipo e2:TCessao com tamanho fixo =  [0] (v002.04.00 v002.04.01 v002.04.02 v002.05.00).
        /// </summary>
        TCessaoTrab infoTrabCedido { get; set; }

        /// <summary>
        /// Pay uses the shared Comuns TRemun, the same type the contract-change event uses.
        /// </summary>
        TRemun remuneracao { get; set; }
    }

    /// <summary>
    /// Both codes are strings of 1 to 30 characters.
    /// </summary>
    public interface IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresCargoFuncao
    {
        /// <summary>
        /// Se o servi&#231;o exigir la&#231;amento de algum cargo/fun&#231;&#227;o (conforme o CBO
        /// correspondente). Campo tipo TtabCargo com tamanho m&#237;nimo =  [1] e tamanho
        /// m&#225;ximo =  [30].
        /// </summary>
        string codCargo { get; set; }

        /// <summary>
        /// Se o servi&#231;o exigir la&#231;amento de alguma fun&#231;&#227;o (conforme o CBO
        /// correspondente). Campo tipo e2:TTabFuncao com tamanho m&#237;nimo =  [1] e tamanho
        /// m&#225;ximo =  [30].
        /// </summary>
        string codFuncao { get; set; }
    }

    /// <summary>
    /// dtOpcFGTS is a DateTime, so an unset value reads as default(DateTime).
    /// </summary>
    public interface IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresFgts
    {
        /// <summary>
        /// Campo tipo XS:date com tamanho fixo =  [10].
        /// Data de op&#231;&#227;o do FGTS
        /// </summary>
        DateTime dtOpcFGTS { get; set; }

        /// <summary>
        /// Campo tipo e2:TOpcFGTS com tamanho fixo =  [1].
        /// Regime Fundi&#225;rio
        /// </summary>
        string opcFGTS { get; set; }
    }

    /// <summary>
    /// cnpjOrigem must be 14 characters and categOrig 3 characters. dtAdmOrig cannot be null.
    /// </summary>
    public interface IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoDirigenteSindical
    {
        /// <summary>
        /// Campo tipo e2:TCodigo com tamanho fixo =  [3].
        /// Origem: Categoria
        /// </summary>
        string categOrig { get; set; }

        /// <summary>
        /// Campo tipo e2:TEmpregCNPJ com tamanho fixo =  [14].
        /// Origem: CNPJ (Raiz + Ordem + DV)
        /// </summary>
        string cnpjOrigem { get; set; }

        /// <summary>
        /// Campo tipo xs:date com tamanho fixo =  [10].
        /// Origem: Data de Admiss&#227;o
        /// </summary>
        DateTime dtAdmOrig { get; set; }

        /// <summary>
        /// Campo tipo e2:TMatricula com tamanho m&#237;nimo =  [1] e tamanho m&#225;ximo =  [30].
        /// Origem: Matricula
        /// </summary>
        string matricOrig { get; set; }
    }

    /// <summary>
    /// This holds the intern data. natEstagio is the letter O or N, nivEstagio is an sbyte code,
    /// and vlrBolsa is a decimal of 0 or more.
    /// </summary>
    public interface IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiario
    {
        /// <summary>
        /// Campo tipo e2:TAgenteIntegracaoEstagio com tamanho fixo =  [0].
        /// </summary>
        eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioAgeIntegracao ageIntegracao { get; set; }

        /// <summary>
        /// Campo tipo e2:TAreaAtuacaoEstagio com tamanho m&#237;nimo =  [1] e tamanho m&#225;ximo =  [255].
        /// </summary>
        string areaAtuacao { get; set; }

        /// <summary>
        /// Campo tipo xs:date com tamanho fixo =  [10].
        /// Data prevista para o t&#233;rmino do est&#225;gio.
        /// </summary>
        DateTime dtPrevTerm { get; set; }

        /// <summary>
        /// Campo tipo e2:TInstEnsinoEstagio com tamanho fixo =  [0].
        /// </summary>
        eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioInstEnsino instEnsino { get; set; }

        /// <summary>
        /// Campo tipo e2:TNatEstagio com tamanho fixo =  [1]. Conte&#250;do lista fechada, observar
        /// regras de preenchimento:
        /// 
        /// O &#8211; Obrigat&#243;rio
        /// 
        /// N &#8211; N&#227;o Obrigat&#243;rio
        /// </summary>
        string natEstagio { get; set; }

        /// <summary>
        /// Campo tipo e2:TNivelEstagio com tamanho fixo =  [1].
        /// N&#237;vel do est&#225;gio.
        /// </summary>
        sbyte nivEstagio { get; set; }

        /// <summary>
        /// Campo tipo e2:TNumAptoliceSegurancaObrigatorio com tamanho m&#237;nimo =  [1] e tamanho m&#225;ximo =  [80] (v002.04.01).
        /// </summary>
        string nrApol { get; set; }

        /// <summary>
        /// This holds the supervisor's CPF and name. The name allows 0 to 70 characters.
        /// </summary>
        eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioSupervisorEstagio supervisorEstagio { get; set; }

        /// <summary>
        /// Campo tipo e2:TValor com faixa de valores = [0 - 99999999999999999999]. Sem m&#237;nimo e
        /// m&#225;ximo de caracteres.
        /// </summary>
        decimal vlrBolsa { get; set; }
    }

    /// <summary>
    /// This has the same fields as the educational-institution address, apart from the CNPJ field
    /// name. cep is 8 characters and codMunic is 7.
    /// </summary>
    public interface IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioAgeIntegracao
    {
        /// <summary>
        /// Campo tipo e2:TBairro com tamanho m&#237;nimo =  [0] e tamanho m&#225;ximo =  [60].
        /// Bairro
        /// </summary>
        string bairro { get; set; }

        /// <summary>
        /// Campo tipo e2:TCep com tamanho fixo =  [8].
        /// CEP
        /// </summary>
        string cep { get; set; }

        /// <summary>
        /// Campo tipo e2:TEmpregCNPJ com tamanho fixo =  [14].
        /// Agente de Integra&#231;&#227;o &#8211; N&#250;mero de inscri&#231;&#227;o (CNPJ)
        /// </summary>
        string cnpjAgntInteg { get; set; }

        /// <summary>
        /// Campo tipo e2:TCodigoIBGE com tamanho fixo =  [7].
        /// C&#243;digo de endere&#231;amento postal
        /// </summary>
        string codMunic { get; set; }

        /// <summary>
        /// Campo tipo e2:TTipoLog com tamanho m&#237;nimo =  [2] e tamanho m&#225;ximo =  [100].
        /// Descri&#231;&#227;o do logradouro
        /// </summary>
        string dscLograd { get; set; }

        /// <summary>
        /// Campo tipo e2:TNome com tamanho m&#237;nimo =  [2] e tamanho m&#225;ximo =  [100].
        /// Raz&#227;o social
        /// </summary>
        string nmRazao { get; set; }

        /// <summary>
        /// Campo tipo tpNumeroEndereco com tamanho fixo =  [1,6,N,1,5].
        /// N&#250;mero de endere&#231;amento
        /// </summary>
        string nrLograd { get; set; }

        /// <summary>
        /// Campo tipo tpUF com tamanho fixo =  [2].
        /// Sigla da UF
        /// </summary>
        string uf { get; set; }
    }

    /// <summary>
    /// This has the same address layout as the integration agent, keyed by cnpjInstEnsino.
    /// </summary>
    public interface IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioInstEnsino
    {
        /// <summary>
        /// Campo tipo e2:TBairro com tamanho m&#237;nimo =  [0] e tamanho m&#225;ximo =  [60].
        /// Bairro
        /// </summary>
        string bairro { get; set; }

        /// <summary>
        /// Campo tipo e2:TCep com tamanho fixo =  [8].
        /// CEP
        /// </summary>
        string cep { get; set; }

        /// <summary>
        /// Campo tipo e2:TEmpregCNPJ com tamanho fixo =  [14].
        /// Institui&#231;&#227;o de Ensino &#8211; N&#250;mero de inscri&#231;&#227;o (CNPJ)
        /// </summary>
        string cnpjInstEnsino { get; set; }

        /// <summary>
        /// Campo tipo e2:TCodigoIBGE com tamanho fixo =  [7].
        /// C&#243;digo de endere&#231;amento postal
        /// </summary>
        string codMunic { get; set; }

        /// <summary>
        /// Campo tipo e2:TTipoLog com tamanho m&#237;nimo =  [2] e tamanho m&#225;ximo =  [100].
        /// Descri&#231;&#227;o do logradouro
        /// </summary>
        string dscLograd { get; set; }

        /// <summary>
        /// Campo tipo e2:TNome com tamanho m&#237;nimo =  [2] e tamanho m&#225;ximo =  [100].
        /// Raz&#227;o social
        /// </summary>
        string nmRazao { get; set; }

        /// <summary>
        /// Campo tipo tpNumeroEndereco com tamanho fixo =  [1,6,N,1,5].
        /// N&#250;mero de endere&#231;amento
        /// </summary>
        string nrLograd { get; set; }

        /// <summary>
        /// Campo tipo tpUF com tamanho fixo =  [2].
        /// Sigla da UF
        /// </summary>
        string uf { get; set; }
    }

    /// <summary>
    /// cpfSupervisor is kept as a string so leading zeros survive.
    /// </summary>
    public interface IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioSupervisorEstagio
    {
        /// <summary>
        /// Campo tipo T.
        /// Trabalhador CPF
        /// </summary>
        string cpfSupervisor { get; set; }

        /// <summary>
        /// Campo tipo e2:TNomeCompleto com tamanho m&#237;nimo =  [0] e tamanho m&#225;ximo =  [70].
        /// Trabalhador Nome
        /// </summary>
        string nmSuperv { get; set; }
    }

    /// <summary>
    /// dtTerm is a DateTime. Leaving the whole block null is the only way to report no end date.
    /// </summary>
    public interface IeSocialEvtTSVInicioInfoTSVInicioTermino
    {
        /// <summary>
        /// Campo tipo xs:date com tamanho fixo =  [10].
        /// </summary>
        DateTime dtTerm { get; set; }
    }

    /// <summary>
    /// estCiv and racaCor are sbyte codes and default to 0 when unset. grauInstr and sexo are
    /// strings.
    /// </summary>
    public interface IeSocialEvtTSVInicioTrabalhador
    {
        /// <summary>
        /// Campo tipo e2:TContato com tamanho fixo =  [0].
        /// </summary>
        TContato contato { get; set; }

        /// <summary>
        /// Campo tipo tpCPF com tamanho fixo =  [11].
        /// CPF do trabalhador
        /// </summary>
        string cpfTrab { get; set; }

        /// <summary>
        /// Campo tipo tpDependente com tamanho fixo =  [0].
        /// </summary>
        List<TDependente> dependente { get; set; }

        /// <summary>
        /// Campo tipo tpDocsTrabInicio com tamanho fixo =  [0].
        /// </summary>
        eSocialEvtTSVInicioTrabalhadorDocumentos documentos { get; set; }

        /// <summary>
        /// Campo tipo tpEnderecoInicio com tamanho fixo =  [0].
        /// </summary>
        eSocialEvtTSVInicioTrabalhadorEndereco endereco { get; set; }

        /// <summary>
        /// Campo tipo tpEstadoCivil com tamanho fixo =  [1].
        /// Estado civil do trabalhador
        /// </summary>
        sbyte estCiv { get; set; }

        /// <summary>
        /// Campo tipo tpGrauInstrucao com tamanho fixo =  [2].
        /// Grau de instru&#231;&#227;o do trabalhador
        /// </summary>
        string grauInstr { get; set; }

        /// <summary>
        /// Campo tipo e2:TInfoDeficiencia com tamanho fixo =  [0] (v002.03.01).
        /// </summary>
        eSocialEvtTSVInicioTrabalhadorInfoDeficiencia infoDeficiencia { get; set; }

        /// <summary>
        /// Campo tipo tpNascimentoInicio com tamanho fixo =  [0].
        /// </summary>
        eSocialEvtTSVInicioTrabalhadorNascimento nascimento { get; set; }

        /// <summary>
        /// Campo tipo tpNIT com tamanho fixo =  [11].
        /// N&#250;mero de Identifica&#231;&#227;o do Trabalhador &#8211; NIT
        /// </summary>
        string nisTrab { get; set; }

        /// <summary>
        /// Campo tipo e2:TNomeSocial com tamanho m&#237;nimo =  [0] e tamanho m&#225;ximo =  [70].
        /// Nome social do trabalhador
        /// </summary>
        string nmSoc { get; set; }

        /// <summary>
        /// Campo tipo tpNomeTrabInicio com tamanho m&#237;nimo =  [1] e tamanho m&#225;ximo =  [70].
        /// Nome do trabalhador
        /// </summary>
        string nmTrab { get; set; }

        /// <summary>
        /// Campo tipo tpRacaCor com tamanho fixo =  [1].
        /// Origem &#233;tnica do trabalhador
        /// </summary>
        sbyte racaCor { get; set; }

        /// <summary>
        /// Campo tipo tpSexo com tamanho fixo =  [1].
        /// Sexo do trabalhador
        /// </summary>
        string sexo { get; set; }

        /// <summary>
        /// Campo tipo tpTrabEstrang com tamanho fixo =  [0] (v002.03.00).
        /// </summary>
        TTrabEstrang trabEstrangeiro { get; set; }
    }

    /// <summary>
    /// Each document uses a shared Comuns type. A null reference means the document is not
    /// reported.
    /// </summary>
    public interface IeSocialEvtTSVInicioTrabalhadorDocumentos
    {
        /// <summary>
        /// Campo tipo tpValidaCNH com tamanho fixo =  [11].
        /// Carteira Nacional de Habilita&#231;&#227;o
        /// </summary>
        TCnh CNH { get; set; }

        /// <summary>
        /// Campo tipo tpValidaCTPS com tamanho fixo =  [8].
        /// Informa&#231;&#245;es da Carteira de Trabalho e Previd&#234;ncia Social &#8211; CTPS
        /// </summary>
        TCtps CTPS { get; set; }

        /// <summary>
        /// Campo tipo tpInfoOC com tamanho fixo =  [0].
        /// Outros Conselhos
        /// </summary>
        TOc OC { get; set; }

        /// <summary>
        /// Campo tipo tpValidaRG com tamanho fixo =  [13].
        /// Registro Geral
        /// </summary>
        TRg RG { get; set; }

        /// <summary>
        /// Campo tipo tpValidaRIC com tamanho fixo =  [0].
        /// Registro Civil
        /// </summary>
        TRic RIC { get; set; }

        /// <summary>
        /// Campo tipo tpValidaRNE com tamanho fixo =  [14].
        /// Registro Geral
        /// </summary>
        TRne RNE { get; set; }
    }

    /// <summary>
    /// This holds a Brazilian address and a foreign address as separate references, both from
    /// Comuns.
    /// </summary>
    public interface IeSocialEvtTSVInicioTrabalhadorEndereco
    {
        /// <summary>
        /// Campo tipo tpEnderecoBrasil com tamanho fixo =  [0].
        /// </summary>
        TEnderecoBrasil brasil { get; set; }

        /// <summary>
        /// Campo tipo tpEnderecoExterior com tamanho fixo =  [0].
        /// </summary>
        TEnderecoExterior exterior { get; set; }
    }

    /// <summary>
    /// The disability flags are 1-character yes/no strings. They are strings here, while the
    /// TSimNao fields elsewhere are sbyte.
    /// </summary>
    public interface IeSocialEvtTSVInicioTrabalhadorInfoDeficiencia
    {
        /// <summary>
        /// Campo tipo eS:TSimNao com tamanho fixo =  [1].
        /// </summary>
        string defAuditiva { get; set; }

        /// <summary>
        /// Campo tipo eS:TSimNao com tamanho fixo =  [1].
        /// </summary>
        string defFisica { get; set; }

        /// <summary>
        /// Campo tipo eS:TSimNao com tamanho fixo =  [1].
        /// </summary>
        string defIntelectual { get; set; }

        /// <summary>
        /// Campo tipo eS:TSimNao com tamanho fixo =  [1].
        /// </summary>
        string defMental { get; set; }

        /// <summary>
        /// Campo tipo eS:TSimNao com tamanho fixo =  [1].
        /// </summary>
        string defVisual { get; set; }

        /// <summary>
        /// Campo tipo e2:TObservacao com tamanho m&#237;nimo =  [1] e tamanho m&#225;ximo =  [255] (v002.02.01).
        /// </summary>
        string observacao { get; set; }

        /// <summary>
        /// Campo tipo eS:TSimNao com tamanho fixo =  [1].
        /// </summary>
        string reabReadap { get; set; }
    }

    /// <summary>
    /// dtNascto cannot be null. paisNac and paisNascto are 3-character codes, and uf is 2
    /// characters.
    /// </summary>
    public interface IeSocialEvtTSVInicioTrabalhadorNascimento
    {
        /// <summary>
        /// codMunic has no size stated here. It is kept as a string.
        /// </summary>
        string codMunic { get; set; }

        /// <summary>
        /// Campo tipo xs:date com tamanho fixo =  [10].
        /// Data de nascimento do trabalhador.
        /// </summary>
        DateTime dtNascto { get; set; }

        /// <summary>
        /// Campo tipo e2:TNomeCompleto com tamanho m&#237;nimo =  [0] e tamanho m&#225;ximo =  [70].
        /// Nome da m&#227;e do trabalhador.
        /// </summary>
        string nmMae { get; set; }

        /// <summary>
        /// Campo tipo e2:TNomeCompleto com tamanho m&#237;nimo =  [0] e tamanho m&#225;ximo =  [70].
        /// Nome do pai do trabalhador.
        /// </summary>
        string nmPai { get; set; }

        /// <summary>
        /// Campo tipo e2:TPaises com tamanho fixo =  [3].
        /// </summary>
        string paisNac { get; set; }

        /// <summary>
        /// Campo tipo e2:TNascimento com tamanho fixo =  [3].
        /// Pais de nascimento &#8211; &#233; obrigatorio informar quando o trabalhador for estrangeiro ou
        /// brasileiro nascido no exterior.
        /// </summary>
        string paisNascto { get; set; }

        /// <summary>
        /// Campo tipo e2:TUf com tamanho fixo =  [2].
        /// Identifica&#231;&#227;o do estado-membro da Federa&#231;&#227;o em que o munic&#237;pio est&#225; localizado.
        /// </summary>
        string uf { get; set; }
    }
}
