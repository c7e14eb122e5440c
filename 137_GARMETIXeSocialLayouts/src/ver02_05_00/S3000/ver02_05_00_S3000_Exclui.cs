namespace GARMETIX.eSocial.Layouts.ver02_05_00.S3000
{
    /// <summary>
    /// Tabela de Eventos N&#227;o Peri&#243;dicos
    /// </summary>
    public interface IS3000
    {
        /// <summary>
        /// The root is typed by the concrete class eSocialEvtExclusao.
        /// </summary>
        eSocialEvtExclusao evtExclusao { get; set; }
    }

    /// <summary>
    /// This mirrors IS3000 with the same concrete type.
    /// </summary>
    public interface IeSocial
    {
        /// <summary>
        /// This event deletes an event sent earlier, identified by its receipt number.
        /// </summary>
        eSocialEvtExclusao evtExclusao { get; set; }
    }

    public interface IeSocialEvtExclusao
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
        /// The employer is named through the partial path Comuns, which resolves from
        /// within the enclosing namespace.
        /// </summary>
        Comuns.TEmpregador ideEmpregador { get; set; }

        /// <summary>
        /// This uses its own header type instead of TIdeEveTrab: emission process, environment and
        /// version only.
        /// </summary>
        eSocialEvtExclusaoIdeEvento ideEvento { get; set; }

        /// <summary>
        /// This holds the target event type, its receipt number, and which worker or payroll it
        /// belongs to.
        /// </summary>
        eSocialEvtExclusaoInfoExclusao infoExclusao { get; set; }
    }

    /// <summary>
    /// procEmi and tpAmb are sbyte codes. tpAmb 0 and 1 select the servers listed below, and an
    /// unset value reads as 0.
    /// </summary>
    public interface IeSocialEvtExclusaoIdeEvento
    {
        /// <summary>
        /// Campo tipo e2:TIpoEmiEvento com tamanho fixo =  [1].
        /// Tipo de processo de emiss&#227;o do evento:
        /// 
        /// 1- aplicativo do empregador (mensal);
        /// 
        /// 2- aplicativo do governo.
        /// </summary>
        sbyte procEmi { get; set; }

        /// <summary>
        /// Campo tipo eS:TAmbiente com tamanho fixo =  [1].
        /// 
        /// Preenchido com:
        /// 
        /// 0 &#8211; Servidor de Valida&#231;&#227;o; ou
        /// 1 &#8211; Servidor de Produ&#231;&#227;o.
        /// </summary>
        sbyte tpAmb { get; set; }

        /// <summary>
        /// Campo tipo e2:TVerProc com tamanho m&#237;nimo =  [1] e tamanho m&#225;ximo =  [20].
        /// Vers&#227;o do processo de emiss&#227;o do evento (aplicativo do empregador ou do governo,
        /// conforme campo ideEvento/procEmi).
        /// </summary>
        string verProc { get; set; }
    }

    /// <summary>
    /// nrRecEvt is the receipt returned when the target event was processed, with 1 to 40
    /// characters. tpEvento is fixed at 7 characters, as in "S-1200".
    /// </summary>
    public interface IeSocialEvtExclusaoInfoExclusao
    {
        /// <summary>
        /// This identifies the payroll period. It is used with periodic targets such as S-1200 and
        /// S-1210.
        /// </summary>
        eSocialEvtExclusaoInfoExclusaoIdeFolhaPagto ideFolhaPagto { get; set; }

        /// <summary>
        /// This identifies the worker of the deleted event by CPF and NIT.
        /// </summary>
        eSocialEvtExclusaoInfoExclusaoIdeTrabalhador ideTrabalhador { get; set; }

        /// <summary>
        /// Campo tipo e2:TNRecibo com tamanho m&#237;nimo =  [1] e tamanho m&#225;ximo =  [40].
        /// N&#250;mero do recibo do evento que se deseja excluir. Este n&#250;mero &#233; recebido no Retorno do
        /// Processamento do evento.
        /// </summary>
        string nrRecEvt { get; set; }

        /// <summary>
        /// Campo tipo eS:TTipoEvento com tamanho fixo =  [7].
        /// 
        /// Conte&#250;do lista fechada, observar regras de preenchimento:
        /// 
        /// S-1200
        /// 
        /// S-1210
        /// </summary>
        string tpEvento { get; set; }
    }

    /// <summary>
    /// perApur is 4 characters ("AAAA") for an annual period or 7 characters ("AAAA-MM") for a
    /// monthly one.
    /// </summary>
    public interface IeSocialEvtExclusaoInfoExclusaoIdeFolhaPagto
    {
        /// <summary>
        /// indApuracao has no doc here. It is an sbyte code and defaults to 0 when unset.
        /// </summary>
        sbyte indApuracao { get; set; }

        /// <summary>
        /// Campo tipo s1:TPerApur com tamanho m&#237;nimo =  [4] e tamanho m&#225;ximo =  [7].
        /// 
        /// Per&#237;odo de refer&#234;ncia da apura&#231;&#227;o no formato AAAA-MM ou AAAA, nos seguintes formatos:
        /// AAAA para apura&#231;&#227;o anual;
        /// AAAA-MM para apura&#231;&#227;o mensal.
        /// </summary>
        string perApur { get; set; }
    }

    /// <summary>
    /// Both fields are 11-character strings, kept as text so leading zeros are not lost.
    /// </summary>
    public interface IeSocialEvtExclusaoInfoExclusaoIdeTrabalhador
    {
        /// <summary>
        /// Campo tipo s1:TCpf com tamanho fixo =  [11].
        /// </summary>
        string cpfTrab { get; set; }

        /// <summary>
        /// Campo tipo s1:TNit com tamanho fixo =  [11].
        /// </summary>
        string nisTrab { get; set; }
    }
}
