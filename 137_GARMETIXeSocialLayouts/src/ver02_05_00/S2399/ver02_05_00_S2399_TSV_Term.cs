namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2399
{
    using GARMETIX.eSocial.Layouts.Comuns;
    using System;
    using System.Collections.Generic;

    /// <summary>
    /// Tabela de Eventos N&#227;o Peri&#243;dicos
    /// </summary>
    public interface IS2399
    {
        /// <summary>
        /// The root is typed by the concrete class eSocialEvtTSVTermino.
        /// </summary>
        eSocialEvtTSVTermino evtTSVTermino { get; set; }
    }

    /// <summary>
    /// This mirrors IS2399 with the same concrete type.
    /// </summary>
    public interface IeSocial
    {
        /// <summary>
        /// This is the end of service without an employment bond.
        /// </summary>
        eSocialEvtTSVTermino evtTSVTermino { get; set; }
    }

    public interface IeSocialEvtTSVTermino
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
        /// The employer comes from Comuns.
        /// </summary>
        TEmpregador ideEmpregador { get; set; }

        /// <summary>
        /// The header comes from Comuns.
        /// </summary>
        TIdeEveTrab ideEvento { get; set; }

        /// <summary>
        /// This identifies the worker by category, CPF and NIT. The CPF and NIT are 11 characters
        /// each.
        /// </summary>
        eSocialEvtTSVTerminoIdeTrabSemVinculo ideTrabSemVinculo { get; set; }

        /// <summary>
        /// This holds the end date, the 2-character reason code, the optional quarantine and the
        /// severance.
        /// </summary>
        eSocialEvtTSVTerminoInfoTSVTermino infoTSVTermino { get; set; }
    }

    /// <summary>
    /// All three fields are strings, so leading zeros in the CPF and NIT are kept.
    /// </summary>
    public interface IeSocialEvtTSVTerminoIdeTrabSemVinculo
    {
        /// <summary>
        /// Campo tipo e2:TCodigo com tamanho fixo =  [3].
        /// </summary>
        string codCateg { get; set; }

        /// <summary>
        /// Campo tipo tpCPF com tamanho fixo =  [11].
        /// CPF do trabalhador
        /// </summary>
        string cpfTrab { get; set; }

        /// <summary>
        /// Campo tipo tpNIT com tamanho fixo =  [11].
        /// N&#250;mero de Identifica&#231;&#227;o do Trabalhador &#8211; NIT
        /// </summary>
        string nisTrab { get; set; }
    }

    /// <summary>
    /// dtTerm cannot be null. quarentena and verbasResc may be left null.
    /// </summary>
    public interface IeSocialEvtTSVTerminoInfoTSVTermino
    {
        /// <summary>
        /// Campo tipo xs:date com tamanho fixo =  [10].
        /// </summary>
        DateTime dtTerm { get; set; }

        /// <summary>
        /// Campo tipo eS:TMotivoTSVTermino com tamanho fixo =  [2].
        /// </summary>
        string mtvDesligTSV { get; set; }

        /// <summary>
        /// Campo tipo e2:TQuarentTSV com tamanho fixo =  [0].
        /// </summary>
        eSocialEvtTSVTerminoInfoTSVTerminoQuarentena quarentena { get; set; }

        /// <summary>
        /// This holds the severance for the no-bond worker. It has no procCS block, unlike
        /// dismissal.
        /// </summary>
        eSocialEvtTSVTerminoInfoTSVTerminoVerbasResc verbasResc { get; set; }
    }

    /// <summary>
    /// The only field is a DateTime, so an unset value reads as default(DateTime).
    /// </summary>
    public interface IeSocialEvtTSVTerminoInfoTSVTerminoQuarentena
    {
        /// <summary>
        /// Campo tipo XS:date com tamanho fixo =  [10].
        /// Data final da quarentena.
        /// </summary>
        DateTime dtFimQuar { get; set; }
    }

    /// <summary>
    /// dmDev and procJudTrab are lists, so they may hold several items. infoMV occurs at most once.
    /// </summary>
    public interface IeSocialEvtTSVTerminoInfoTSVTerminoVerbasResc
    {
        /// <summary>
        /// Campo tipo e2:TDemonstrativo com tamanho fixo =  [0] (v002.03.00).
        /// </summary>
        List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDev> dmDev { get; set; }

        /// <summary>
        /// This holds the multiple-employment indicator and the pay from other employers, in the
        /// shared Comuns shape.
        /// </summary>
        eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescInfoMV infoMV { get; set; }

        /// <summary>
        /// Each item links a judicial process to a suspension code and a tax type.
        /// </summary>
        List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescProcJudTrab> procJudTrab { get; set; }
    }

    /// <summary>
    /// There is no earlier-period split here. Each demonstrative lists only its establishments.
    /// </summary>
    public interface IeSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDev
    {
        /// <summary>
        /// Campo tipo e2:TIdentificador com tamanho m&#237;nimo =  [1] e tamanho m&#225;ximo =  [30].
        /// Identificador do demonstrativo de valores devidos, de validade apenas administrativa.
        /// </summary>
        string ideDmDev { get; set; }

        /// <summary>
        /// Campo tipo e2:TDemonstrativoTSV com tamanho fixo =  [0].
        /// </summary>
        List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLot> ideEstabLot { get; set; }
    }

    /// <summary>
    /// tpInsc is a 1-digit code, and nrInsc holds up to 14 characters.
    /// </summary>
    public interface IeSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLot
    {
        /// <summary>
        /// Campo tipo s1:TCodLotacao com tamanho m&#237;nimo =  [1] e tamanho m&#225;ximo =  [30].
        /// </summary>
        string codLotacao { get; set; }

        /// <summary>
        /// Each item is one pay item line for this establishment.
        /// </summary>
        List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotDetVerbas> detVerbas { get; set; }

        /// <summary>
        /// Campo tipo e2:TInfoAgNocivoTSV com tamanho fixo =  [0].
        /// </summary>
        eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoAgNocivo infoAgNocivo { get; set; }

        /// <summary>
        /// Campo tipo e2:TInfoSimplesTSV com tamanho fixo =  [0].
        /// </summary>
        eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoSimples infoSimples { get; set; }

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
    /// The sizes match the dismissal pay item: [3,2] for the quantity and factor, [14,2] for the
    /// amount and [14,4] for the unit value.
    /// </summary>
    public interface IeSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotDetVerbas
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
    /// grauExp takes values 1 to 3. An unset sbyte reads as 0.
    /// </summary>
    public interface IeSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoAgNocivo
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
    /// indSimples takes values 0 to 2. An unset value equals the code 0.
    /// </summary>
    public interface IeSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoSimples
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
    /// indMV is an sbyte and defaults to 0 when unset.
    /// </summary>
    public interface IeSocialEvtTSVTerminoInfoTSVTerminoVerbasRescInfoMV
    {
        /// <summary>
        /// Campo tipo s1:TSimNao com tamanho fixo =  [1].
        /// </summary>
        sbyte indMV { get; set; }

        /// <summary>
        /// This uses the shared Comuns type for other employers.
        /// </summary>
        List<TRemunOutrasEmpresas> remunOutrEmpr { get; set; }
    }

    /// <summary>
    /// The process number is 20 characters. tpTrib is a 1-character code.
    /// </summary>
    public interface IeSocialEvtTSVTerminoInfoTSVTerminoVerbasRescProcJudTrab
    {
        /// <summary>
        /// codSusp has no size stated here. It is kept as a string.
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
