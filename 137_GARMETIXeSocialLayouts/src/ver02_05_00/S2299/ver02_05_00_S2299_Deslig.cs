namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2299
{
    using System;
    using System.Collections.Generic;

    /// <summary>
    /// Tabela de Eventos N&#227;o Peri&#243;dicos
    /// </summary>
    public interface IS2299
    {
        /// <summary>
        /// The root property is typed by the concrete class eSocialEvtDeslig rather than by its
        /// interface.
        /// </summary>
        eSocialEvtDeslig evtDeslig { get; set; }
    }

    public interface IeSocial
    {
        /// <summary>
        /// This mirrors IS2299.evtDeslig with the same concrete type, so both roots accept the same
        /// object.
        /// </summary>
        eSocialEvtDeslig evtDeslig { get; set; }
    }

    /// <summary>
    /// Desligamento
    /// </summary>
    public interface IeSocialEvtDeslig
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
        /// The employer block comes from the shared Comuns namespace and is reused across events.
        /// </summary>
        GARMETIX.eSocial.Layouts.Comuns.TEmpregador ideEmpregador { get; set; }

        /// <summary>
        /// The event header is the shared Comuns TIdeEveTrab.
        /// </summary>
        GARMETIX.eSocial.Layouts.Comuns.TIdeEveTrab ideEvento { get; set; }

        /// <summary>
        /// This is named in full as the Comuns type. The S2298 namespace declares its own
        /// TIdeVinculoNisObrig, and writing the name unqualified in another namespace would bind a
        /// different type.
        /// </summary>
        GARMETIX.eSocial.Layouts.Comuns.TIdeVinculoNisObrig ideVinculo { get; set; }

        /// <summary>
        /// This holds the dismissal details: dates, codes, pension values and the nested severance,
        /// successor and quarantine blocks.
        /// </summary>
        eSocialEvtDesligInfoDeslig infoDeslig { get; set; }
    }

    /// <summary>
    /// Every DateTime here, including dtProjFimAPI, cannot be null; a date left unset reads as
    /// default(DateTime). The sbyte codes default to 0, and the decimals default to 0, which falls
    /// inside the stated pension ranges. So a value that was never set cannot be told apart from an
    /// explicit zero.
    /// </summary>
    public interface IeSocialEvtDesligInfoDeslig
    {
        /// <summary>
        /// Campo tipo e2:TConsigFGTS com tamanho fixo =  [0] (v002.02.02)
        /// Informa&#231;&#245;es de Institui&#231;&#227;o Consignat&#225;ria.
        /// </summary>
        List<eSocialEvtDesligInfoDesligConsigFGTS> consigFGTS { get; set; }

        /// <summary>
        /// Campo tipo xs:date com tamanho fixo =  [10].
        /// </summary>
        DateTime dtDeslig { get; set; }

        /// <summary>
        /// Campo tipo xs:date com tamanho fixo =  [10] (v002.02.01).
        /// </summary>
        DateTime dtProjFimAPI { get; set; }

        /// <summary>
        /// Campo tipo eS:TSimNao com tamanho fixo =  [1] (v002.02.02).
        /// </summary>
        sbyte indCumprParc { get; set; }

        /// <summary>
        /// Campo tipo e2:TIndPagtoAPI com tamanho fixo =  [1] (v002.02).
        /// </summary>
        string indPagtoAPI { get; set; }

        /// <summary>
        /// Campo tipo e2:TMtvDesligamento com tamanho m&#225;ximo =  [2].
        /// </summary>
        string mtvDeslig { get; set; }

        /// <summary>
        /// Campo tipo e2:TNumDOsimplificada com tamanho fixo =  [32] (v002.02.02).
        /// </summary>
        string nrCertObito { get; set; }

        /// <summary>
        /// Campo tipo e2:TProcJud com tamanho fixo =  [20].
        /// N&#250;mero do Processo da A&#231;&#227;o Trabalhista.
        /// </summary>
        string nrProcTrab { get; set; }

        /// <summary>
        /// Informa&#231;&#245;es de observa&#231;&#227;o sobre o evento enviado (v002.02).
        /// </summary>
        List<eSocialEvtDesligInfoDesligObservacoes> observacoes { get; set; }

        /// <summary>
        /// Campo tipo eS:TSimNao com tamanho fixo =  [1] (v002.02.01).
        /// Pens&#227;o Aliment&#237;cia sobre o sal&#225;rio. Conte&#250;do lista fechada, observar regras de preenchimento:
        /// 
        /// S &#8211; Desconta pens&#227;o aliment&#237;cia sobre o sal&#225;rio do trabalhador
        /// 
        /// N &#8211; N&#227;o desconta pens&#227;o aliment&#237;cia sobre o sal&#225;rio do trabalhador
        /// </summary>
        sbyte pensAlim { get; set; }

        /// <summary>
        /// Campo tipo tpPercentual com faixa de valores = [0 - 100].
        /// Percentual de pens&#227;o alimentar &#8211; Percentual de pens&#227;o aliment&#237;cia
        /// cuja porcentagem incide sobre o sal&#225;rio do trabalhador. Obrigat&#243;rio, caso
        /// tenha sido preenchido o campo "Resposta" com o c&#243;digo "S", especificando se
        /// &#233;, cronologicamente, anterior ao mesmo campo.
        /// </summary>
        decimal percAliment { get; set; }

        /// <summary>
        /// Campo tipo e2:TQtdDias com tamanho fixo =  [2].
        /// Quantidade de meses cumpridos pelo empregado envolvido em projeto de car&#225;ter
        /// intermitente dentro do ano de refer&#234;ncia do evento. Exemplos: 00, 01, 02, 03,
        /// etc (v002.02.02)
        /// </summary>
        sbyte qtdDiasInterm { get; set; }

        /// <summary>
        /// This holds the quarantine end date. It is a reference, so it may be left null when there
        /// is no quarantine.
        /// </summary>
        eSocialEvtDesligInfoDesligQuarentena quarentena { get; set; }

        /// <summary>
        /// This holds the successor company's CNPJ, which is a 14-character field.
        /// </summary>
        eSocialEvtDesligInfoDesligSucessaoVinc sucessaoVinc { get; set; }

        /// <summary>
        /// This holds the data of the substitute holder: a CPF and a birth date.
        /// </summary>
        eSocialEvtDesligInfoDesligTransfTit transfTit { get; set; }

        /// <summary>
        /// This holds the severance breakdown: demonstratives, multiple-employment data, the
        /// contribution process and labour lawsuits.
        /// </summary>
        eSocialEvtDesligInfoDesligVerbasResc verbasResc { get; set; }

        /// <summary>
        /// Campo tipo e2:TValor com faixa de valores = [0 - 99999999999999999999]. Sem m&#237;nimo e
        /// m&#225;ximo de caracteres (v002.02.01).
        /// Valor da pens&#227;o alimentar - Valor da pens&#227;o aliment&#237;cia descontada da remunera&#231;&#227;o
        /// do trabalhador. Obrigat&#243;rio, caso tenha sido preenchido o campo "Resposta" com
        /// o c&#243;digo "S".
        /// </summary>
        decimal vrAlim { get; set; }
    }

    /// <summary>
    /// Informa&#231;&#245;es de Institui&#231;&#227;o Consignat&#225;ria.
    /// </summary>
    public interface IeSocialEvtDesligInfoDesligConsigFGTS
    {
        /// <summary>
        /// Campo tipo e2:TNumInscricao com tamanho fixo =  [14].
        /// N&#250;mero de Inscri&#231;&#227;o da Institi&#231;&#227;o Consignat&#225;ria
        /// </summary>
        string insConsig { get; set; }

        /// <summary>
        /// Campo tipo e2:TNumCtt com tamanho m&#237;nimo =  [1] e tamanho m&#225;ximo =  [50].
        /// N&#250;mero de Contrato do Empregador com a Institui&#231;&#227;o Consignat&#225;ria.
        /// </summary>
        string nrContr { get; set; }
    }

    /// <summary>
    /// Informa&#231;&#245;es de observa&#231;&#227;o sobre o evento enviado (v002.02).
    /// </summary>
    public interface IeSocialEvtDesligInfoDesligObservacoes
    {
        /// <summary>
        /// Campo tipo e2:TObservacao com tamanho m&#237;nimo =  [1] e tamanho m&#225;ximo =  [255] (v002.02.01).
        /// Observa&#231;&#245;es referentes ao desligamento.
        /// </summary>
        string observacao { get; set; }
    }

    /// <summary>
    /// The only field is a DateTime, so an instance always carries some date. An unset value is
    /// default(DateTime).
    /// </summary>
    public interface IeSocialEvtDesligInfoDesligQuarentena
    {
        /// <summary>
        /// Campo tipo XS:date com tamanho fixo =  [10].
        /// Data final da quarentena.
        /// </summary>
        DateTime dtFimQuar { get; set; }
    }

    /// <summary>
    /// This has a single field. cnpjSucessora is a 14-character string, kept as text so leading
    /// zeros survive.
    /// </summary>
    public interface IeSocialEvtDesligInfoDesligSucessaoVinc
    {
        /// <summary>
        /// Campo tipo e2:TEmpregCNPJ com tamanho fixo =  [14].
        /// N&#250;mero de inscri&#231;&#227;o (CNPJ) da empresa sucessora.
        /// </summary>
        string cnpjSucessora { get; set; }
    }

    /// <summary>
    /// cpfSubstituto is stored as an 11-character string rather than a number, so leading zeros are
    /// kept.
    /// </summary>
    public interface IeSocialEvtDesligInfoDesligTransfTit
    {
        /// <summary>
        /// Campo tipo e2:TCpf com tamanho fixo =  [11].
        /// N&#250;mero de inscri&#231;&#227;o da Institi&#231;&#227;o Consignat&#225;ria
        /// </summary>
        string cpfSubstituto { get; set; }

        /// <summary>
        /// Campo tipo xs:date com tamanho fixo =  [10].
        /// </summary>
        DateTime dtNascto { get; set; }
    }

    /// <summary>
    /// A dismissal can carry several demonstratives and lawsuits, which is why those are lists.
    /// infoMV and procCS occur at most once.
    /// </summary>
    public interface IeSocialEvtDesligInfoDesligVerbasResc
    {
        /// <summary>
        /// Each item is one demonstrative of amounts due, keyed by ideDmDev. That key holds 1 to 30
        /// characters.
        /// </summary>
        List<eSocialEvtDesligInfoDesligVerbasRescDmDev> dmDev { get; set; }

        /// <summary>
        /// This holds the multiple-employment indicator together with the pay received from other
        /// employers.
        /// </summary>
        eSocialEvtDesligInfoDesligVerbasRescInfoMV infoMV { get; set; }

        /// <summary>
        /// This holds one judicial process number for social contributions, a 20-character field.
        /// </summary>
        eSocialEvtDesligInfoDesligVerbasRescProcCS procCS { get; set; }

        /// <summary>
        /// Each item links a judicial process to a suspension code and a tax type.
        /// </summary>
        List<eSocialEvtDesligInfoDesligVerbasRescProcJudTrab> procJudTrab { get; set; }
    }

    /// <summary>
    /// A demonstrative splits its amounts into three lists: earlier periods (infoPerAnt), the
    /// current period (infoPerApur) and intermittent-work conventions (infoTrabInterm).
    /// </summary>
    public interface IeSocialEvtDesligInfoDesligVerbasRescDmDev
    {
        /// <summary>
        /// Campo tipo e2:TIdentificador com tamanho m&#237;nimo =  [1] e tamanho m&#225;ximo =  [30].
        /// Identificador do demonstrativo de valores devidos, de validade apenas administrativa.
        /// </summary>
        string ideDmDev { get; set; }

        /// <summary>
        /// Campo tipo e2:TDemonstrativoADC com tamanho fixo =  [0] (v002.03.00).
        /// </summary>
        List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADC> infoPerAnt { get; set; }

        /// <summary>
        /// Campo tipo e2:TDemonstrativo com tamanho fixo =  [0].
        /// </summary>
        List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLot> infoPerApur { get; set; }

        /// <summary>
        /// Campo tipo e2:TDemonstrativoIntermitente com tamanho fixo =  [0] (v002.03.00).
        /// </summary>
        List<eSocialEvtDesligInfoDesligVerbasRescDmDevInfoTrabInterm> infoTrabInterm { get; set; }
    }

    /// <summary>
    /// This holds one collective agreement that applies to earlier periods. The dates must be real
    /// DateTime values, and tpAcConv is a 1-character code.
    /// </summary>
    public interface IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeADC
    {
        /// <summary>
        /// Campo tipo s1:TCompetencia com tamanho fixo =  [7].
        /// Per&#237;odo de compet&#234;ncia ao qual o conv&#234;nio ser&#225; considerado em cada rubrica discriminada (formato AAAA-MM).
        /// </summary>
        string compAcConv { get; set; }

        /// <summary>
        /// Campo tipo e2:TDescricao com tamanho fixo =  [100] (v002.03.00).
        /// </summary>
        string dsc { get; set; }

        /// <summary>
        /// Campo tipo xs:date com tamanho fixo =  [10].
        /// Data da celebra&#231;&#227;o do acordo coletivo.
        /// </summary>
        DateTime dtAcConv { get; set; }

        /// <summary>
        /// Campo tipo xs:date com tamanho fixo =  [10] (v002.03.00).
        /// Data de vig&#234;ncia do acordo coletivo.
        /// </summary>
        DateTime dtEfAcConv { get; set; }

        /// <summary>
        /// This lists the reference periods covered by the agreement. Each period names its own
        /// establishments.
        /// </summary>
        List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodo> idePeriodo { get; set; }

        /// <summary>
        /// Campo tipo e2:TAcConv com tamanho fixo =  [1] (v002.03.00).
        /// Tipo de acordo coletivo.
        /// </summary>
        string tpAcConv { get; set; }
    }

    /// <summary>
    /// A period pairs perRef with the establishments paid in it. perRef is 7 characters in the
    /// "AAAA-MM" layout, for example 4 digits, a hyphen and 2 digits.
    /// </summary>
    public interface IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodo
    {
        /// <summary>
        /// The same establishment can appear in several periods, once under each one.
        /// </summary>
        List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLot> ideEstabLot { get; set; }

        /// <summary>
        /// Campo tipo s1:TPerRef com tamanho fixo =  [7].
        /// Per&#237;odo a que se refere o demonstrativo (formato &#8220;AAAA-MM&#8221;).
        /// </summary>
        string perRef { get; set; }
    }

    /// <summary>
    /// This has the same shape as the current-period establishment type. The two are kept as
    /// separate types, so a change to one does not reach the other.
    /// </summary>
    public interface IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLot
    {
        /// <summary>
        /// Campo tipo s1:TCodLotacao com tamanho m&#237;nimo =  [1] e tamanho m&#225;ximo =  [30].
        /// </summary>
        string codLotacao { get; set; }

        /// <summary>
        /// Each item is one pay item line with its code, table, quantity, factor, unit value and
        /// amount.
        /// </summary>
        List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotDetVerbas> detVerbas { get; set; }

        /// <summary>
        /// Campo tipo e2:TInfoAgNocivo com tamanho fixo =  [0] (v002.03.00, v002.05.00).
        /// </summary>
        eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoAgNocivo infoAgNocivo { get; set; }

        /// <summary>
        /// Campo tipo e2:TInfoSimples com tamanho fixo =  [0] (v002.03.02).
        /// </summary>
        eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoSimples infoSimples { get; set; }

        /// <summary>
        /// Campo tipo s1:TNumeroInscricao com tamanho m&#237;nimo =  [1] e tamanho m&#225;ximo =  [14].
        /// </summary>
        string nrInsc { get; set; }

        /// <summary>
        /// Campo tipo s1:TTipoInscricao com tamanho fixo =  [1].
        /// </summary>
        sbyte tpInsc { get; set; }
    }

    /// <summary>
    /// The decimals follow the stated sizes: qtdRubr and fatorRubr use [3,2], vrRubr uses [14,2]
    /// and vrUnit uses [14,4]. decimal holds these without rounding.
    /// </summary>
    public interface IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotDetVerbas
    {
        /// <summary>
        /// Campo tipo s1:TCodRubr com tamanho m&#237;nimo =  [1] e tamanho m&#225;ximo =  [30].
        /// </summary>
        string codRubr { get; set; }

        /// <summary>
        /// Campo tipo tpQtdRef com tamanho fixo =  [3,2] (v002.03.02).
        /// Percentual de redu&#231;&#227;o do valor da rubrica.
        /// </summary>
        decimal fatorRubr { get; set; }

        /// <summary>
        /// Campo tipo s1:TIdeTabRubr com tamanho m&#237;nimo =  [1] e tamanho m&#225;ximo =  [8].
        /// </summary>
        string ideTabRubr { get; set; }

        /// <summary>
        /// Campo tipo tpQtdRef com tamanho fixo =  [3,2].
        /// </summary>
        decimal qtdRubr { get; set; }

        /// <summary>
        /// Campo tipo s1:TVrRubr com tamanho fixo =  [14,2].
        /// </summary>
        decimal vrRubr { get; set; }

        /// <summary>
        /// Campo tipo tpValorUnitarioReferencia com tamanho fixo =  [14,4,N] (v002.03.02).
        /// </summary>
        decimal vrUnit { get; set; }
    }

    /// <summary>
    /// grauExp accepts only 1 to 3. An unset sbyte reads as 0, which is not one of the listed
    /// values.
    /// </summary>
    public interface IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoAgNocivo
    {
        /// <summary>
        /// Campo tipo e2:TGrauExp com tamanho fixo =  [1] e Valores = [&#8220;1&#8221; a &#8220;3&#8221;] (v002.03.02).
        /// Grau de exposi&#231;&#227;o:
        /// 
        /// 1 &#8211; Exposi&#231;&#227;o do empregado a agentes nocivos, com aposentadoria em at&#233; 15 (quinze) anos de
        /// trabalho
        /// 
        /// 2 &#8211; Exposi&#231;&#227;o do empregado a agentes nocivos, com aposentadoria em at &#233; 20 (vinte) anos de
        /// trabalho
        /// 
        /// 3 &#8211; Exposi&#231;&#227;o do empregado a agentes nocivos, com aposentadoria em at&#233; 25 (vinte e cinco)
        /// anos de trabalho.
        /// 
        /// &#201; obrigat&#243;rio preencher o campo &#8220;Grau de Exposi&#231;&#227;o&#8221; caso a rubrica seja de agente nocivo (vide Tabela 27 &#8211; 
        /// C&#243;digo de Incid&#234;ncia de Contribui&#231;&#227;o Social Previdenci&#225;ria).
        /// </summary>
        sbyte grauExp { get; set; }
    }

    /// <summary>
    /// indSimples accepts 0, 1 or 2. An unset value reads as 0, so it cannot be told apart from an
    /// explicit "no detail".
    /// </summary>
    public interface IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoSimples
    {
        /// <summary>
        /// Campo tipo eS:TSimples com tamanho fixo =  [1] (v002.03.02).
        /// N&#237;vel de detalhamento &#8211; Informar o indicador do n&#237;vel de detalhamento das inform&#231;&#245;es de
        /// enquadramento Simples Nacional para o estabelecimento. Conte&#250;do lista fechada, observar
        /// regras de preenchimento:
        ///
        /// 0 &#8211; nenhum detalhamento das informa&#231;&#245;es Simples Nacional,
        /// 
        /// 1 &#8211; globalizado no nivel de estabelecimento,
        ///
        /// 2 &#8211; por lota&#231;&#227;o no estabelecimento.
        /// 
        /// &#201; obrigat&#243;rio preencher com o c&#243;digo &#8220;1&#8221; (globalizado no n&#237;vel de estabelecimento) ou com o c&#243;digo 
        /// &#8220;2&#8221; (por lota&#231;&#227;o no estabelecimento), caso a rubrica seja de Multa rescis&#243;ria e/ou Verbas percebidas de
        /// Aviso pr&#233;vio indenizado (conforme a Tabela 27 &#8211; C&#243;digo de Incid&#234;ncia de Contribui&#231;&#227;o Social
        /// Previdenci&#225;ria).
        /// </summary>
        sbyte indSimples { get; set; }
    }

    /// <summary>
    /// This is the establishment or workplace in the current period. tpInsc is a 1-digit type, and
    /// nrInsc holds up to 14 characters.
    /// </summary>
    public interface IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLot
    {
        /// <summary>
        /// Campo tipo s1:TCodLotacao com tamanho m&#237;nimo =  [1] e tamanho m&#225;ximo =  [30].
        /// </summary>
        string codLotacao { get; set; }

        /// <summary>
        /// This lists the pay items for this establishment in the current period.
        /// </summary>
        List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotDetVerbas> detVerbas { get; set; }

        /// <summary>
        /// Campo tipo e2:TInfoAgNocivo com tamanho fixo =  [0] (v002.03.00, v002.05.00).
        /// </summary>
        eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoAgNocivo infoAgNocivo { get; set; }

        /// <summary>
        /// Campo tipo e2:TInfoSimples com tamanho fixo =  [0] (v002.03.02).
        /// </summary>
        eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoSimples infoSimples { get; set; }

        /// <summary>
        /// Campo tipo s1:TNumeroInscricao com tamanho m&#237;nimo =  [1] e tamanho m&#225;ximo =  [14].
        /// </summary>
        string nrInsc { get; set; }

        /// <summary>
        /// Campo tipo s1:TTipoInscricao com tamanho fixo =  [1].
        /// </summary>
        sbyte tpInsc { get; set; }
    }

    /// <summary>
    /// This has the same fields and sizes as the earlier-period pay item type.
    /// </summary>
    public interface IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotDetVerbas
    {
        /// <summary>
        /// Campo tipo s1:TCodRubr com tamanho m&#237;nimo =  [1] e tamanho m&#225;ximo =  [30].
        /// </summary>
        string codRubr { get; set; }

        /// <summary>
        /// Campo tipo tpQtdRef com tamanho fixo =  [3,2] (v002.03.02).
        /// Percentual de redu&#231;&#227;o do valor da rubrica.
        /// </summary>
        decimal fatorRubr { get; set; }

        /// <summary>
        /// Campo tipo s1:TIdeTabRubr com tamanho m&#237;nimo =  [1] e tamanho m&#225;ximo =  [8].
        /// </summary>
        string ideTabRubr { get; set; }

        /// <summary>
        /// Campo tipo tpQtdRef com tamanho fixo =  [3,2].
        /// </summary>
        decimal qtdRubr { get; set; }

        /// <summary>
        /// Campo tipo s1:TVrRubr com tamanho fixo =  [14,2].
        /// </summary>
        decimal vrRubr { get; set; }

        /// <summary>
        /// Campo tipo tpValorUnitarioReferencia com tamanho fixo =  [14,4,N] (v002.03.02).
        /// </summary>
        decimal vrUnit { get; set; }
    }

    /// <summary>
    /// grauExp takes values 1 to 3. An unset value defaults to 0.
    /// </summary>
    public interface IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoAgNocivo
    {
        /// <summary>
        /// Campo tipo e2:TGrauExp com tamanho fixo =  [1] e Valores = [&#8220;1&#8221; a &#8220;3&#8221;] (v002.03.02).
        /// Grau de exposi&#231;&#227;o:
        /// 
        /// 1 &#8211; Exposi&#231;&#227;o do empregado a agentes nocivos, com aposentadoria em at&#233; 15 (quinze) anos de
        /// trabalho
        /// 
        /// 2 &#8211; Exposi&#231;&#227;o do empregado a agentes nocivos, com aposentadoria em at &#233; 20 (vinte) anos de
        /// trabalho
        /// 
        /// 3 &#8211; Exposi&#231;&#227;o do empregado a agentes nocivos, com aposentadoria em at&#233; 25 (vinte e cinco)
        /// anos de trabalho.
        /// 
        /// &#201; obrigat&#243;rio preencher o campo &#8220;Grau de Exposi&#231;&#227;o&#8221; caso a rubrica seja de agente nocivo (vide Tabela 27 &#8211; 
        /// C&#243;digo de Incid&#234;ncia de Contribui&#231;&#227;o Social Previdenci&#225;ria).
        /// </summary>
        sbyte grauExp { get; set; }
    }

    /// <summary>
    /// indSimples takes values 0 to 2, and the default 0 is itself one of the listed values.
    /// </summary>
    public interface IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoSimples
    {
        /// <summary>
        /// Campo tipo eS:TSimples com tamanho fixo =  [1] (v002.03.02).
        /// N&#237;vel de detalhamento &#8211; Informar o indicador do n&#237;vel de detalhamento das inform&#231;&#245;es de
        /// enquadramento Simples Nacional para o estabelecimento. Conte&#250;do lista fechada, observar
        /// regras de preenchimento:
        ///
        /// 0 &#8211; nenhum detalhamento das informa&#231;&#245;es Simples Nacional,
        /// 
        /// 1 &#8211; globalizado no nivel de estabelecimento,
        ///
        /// 2 &#8211; por lota&#231;&#227;o no estabelecimento.
        /// 
        /// &#201; obrigat&#243;rio preencher com o c&#243;digo &#8220;1&#8221; (globalizado no n&#237;vel de estabelecimento) ou com o c&#243;digo 
        /// &#8220;2&#8221; (por lota&#231;&#227;o no estabelecimento), caso a rubrica seja de Multa rescis&#243;ria e/ou Verbas percebidas de
        /// Aviso pr&#233;vio indenizado (conforme a Tabela 27 &#8211; C&#243;digo de Incid&#234;ncia de Contribui&#231;&#227;o Social
        /// Previdenci&#225;ria).
        /// </summary>
        sbyte indSimples { get; set; }
    }

    /// <summary>
    /// codConv must match the identifier of the agreement made with the intermittent worker, with 1
    /// to 30 characters.
    /// </summary>
    public interface IeSocialEvtDesligInfoDesligVerbasRescDmDevInfoTrabInterm
    {
        /// <summary>
        /// Campo tipo e2:TIdentificadorConv com tamanho m&#237;nimo =  [1] e tamanho m&#225;ximo =  [30] (v002.03.00).
        /// Informar o identificador que ser&#225; utilizado para fazer a equival&#234;ncia com o
        /// conv&#234;nio firmado com o empregado e o recibo do sal&#225;rio pago no per&#237;odo.
        /// </summary>
        string codConv { get; set; }
    }

    /// <summary>
    /// indMV is a 1-character yes/no code stored as sbyte. remunOutrEmpr uses the shared Comuns
    /// type.
    /// </summary>
    public interface IeSocialEvtDesligInfoDesligVerbasRescInfoMV
    {
        /// <summary>
        /// Campo tipo s1:TSimNao com tamanho fixo =  [1].
        /// </summary>
        sbyte indMV { get; set; }

        /// <summary>
        /// Each item is the pay from one other employer, in the shared Comuns shape.
        /// </summary>
        List<GARMETIX.eSocial.Layouts.Comuns.TRemunOutrasEmpresas> remunOutrEmpr { get; set; }
    }

    /// <summary>
    /// This has a single 20-character process number, which must be valid if it is filled in.
    /// </summary>
    public interface IeSocialEvtDesligInfoDesligVerbasRescProcCS
    {
        /// <summary>
        /// Campo tipo e2:TProcJud com tamanho fixo =  [20].
        /// N&#250;mero do processo judicial. Caso preenchido, deve ser v&#225;lido (validar conforme
        /// aplica&#231;&#227;o dos algoritmos da Senten&#231;a Judicial conforme Norma em responsabilidade
        /// do CNJ).
        /// </summary>
        string nrProcJud { get; set; }
    }

    /// <summary>
    /// A process number is paired with its tax type tpTrib and its suspension code.
    /// </summary>
    public interface IeSocialEvtDesligInfoDesligVerbasRescProcJudTrab
    {
        /// <summary>
        /// codSusp has no size stated here. It is kept as a string, so leading zeros survive.
        /// </summary>
        string codSusp { get; set; }

        /// <summary>
        /// Campo tipo e2:TProcJud com tamanho fixo =  [20].
        /// N&#250;mero do processo judicial. Caso preenchido, deve ser v&#225;lido (validar conforme
        /// aplica&#231;&#227;o dos algoritmos da Senten&#231;a Judicial conforme Norma em responsabilidade
        /// do CNJ).
        /// </summary>
        string nrProcJud { get; set; }

        /// <summary>
        /// Campo tipo s1:TTipoCodigo com tamanho fixo =  [1].
        /// </summary>
        sbyte tpTrib { get; set; }
    }
}
