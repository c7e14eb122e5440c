using System;

namespace GARMETIX.eSocial.Model
{
    using Dapper.Contrib.Extensions;
    using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
    using GARMETIX.eSocial.Layouts;
    using GARMETIX.eSocial.Layouts.Chaves;
    using GARMETIX.eSocial.Utils;

    /// <summary>
    /// One event in the outgoing eSocial queue; Status drives its lifecycle and Xml_Evento holds
    /// the payload.
    /// </summary>
    [Table("eSocial_Fila")]
    public class EventoNaFila
    {
        #region Campos

        private EventoBase _Evento;

        #endregion

        #region Propriedades


        #region PBD

        /// <summary>
        /// Id na Fila
        /// </summary>
        [Key]
        public long ID { get; set; }

        /// <summary>
        /// Nome do evento (Evento S)
        /// </summary>
        public string Nm_Evento { get; set; }

        /// <summary>
        /// Data/hora inclusão na fila
        /// </summary>
        public DateTime Dt_Inclusao { get; set; }

        /// <summary>
        /// Tipo de inscrição do empregador
        /// </summary>
        public int Tp_Inscricao { get; set; }

        /// <summary>
        /// Numero da inscrição do empregador
        /// </summary>
        public string Nr_Inscricao { get; set; }

        /// <summary>
        /// Xml evento
        /// </summary>
        public virtual string Xml_Evento { get; set; }

        /// <summary>
        /// Pk da tabela interna do hangfire para controle de eventos da fila
        /// </summary>
        public int HangfireJobId { get; set; }

        /// <summary>
        /// Status do evento na fila
        /// </summary>
        public StatusEventoFilaESocial Status { get; set; }

        /// <summary>
        /// Chave do evento de origem (Xml_Evento)
        /// </summary>
        public string Chave_Evento { get; set; }

        /// <summary>
        /// Hash da chave
        /// </summary>
        public string hash { get; set; }

        /// <summary>
        /// Atributo Id do xml do evento
        /// </summary>
        public string Id_xml_evento { get; set; }

        /// <summary>
        /// Operação do evento
        /// </summary>	
        public EnumOperacaoEvento Operacao_evento { get; set; }

        /// <summary>
        /// Chave que preserva o evento context também em eventos reenviado por exemplo a modificação
        /// </summary>	
        public long ID_Evento_Origem { get; set; }

        /// <summary>
        /// Competencia usada no job de reconstituição dos eventos
        /// </summary>
        public DateTime Dt_Competencia { get; set; }

        /// <summary>
        /// Indica se o evento partiu de uma carga inicial para que o Comunicador posso identificar o ambiente correto do desktop para uso de certificado
        /// </summary>
        public int In_Carga_Inicial { get; set; }

        /// <summary>
        /// Agendamento utilizado para jobs recorrentes
        /// </summary>
        public DateTime? Dt_Agendamento { get; set; }

        /// <summary>
        /// Versão do layout
        /// </summary>
        public int VERSAO_LAYOUT { get; set; }

        /// <summary>
        /// SistemaOrigem
        /// </summary>
        public string SistemaOrigem { get; set; }

        #endregion

        #region Computados

        /// <summary>
        /// Parses the stored number by enum name or value; a number with no matching member still
        /// parses to an unnamed enum value rather than failing.
        /// </summary>
        [Computed]
        public EnumVersaoLayout VersaoLayoutEnum
        {
            get { return (EnumVersaoLayout)Enum.Parse(typeof(EnumVersaoLayout), VERSAO_LAYOUT.ToString()); }
        }

        /// <summary>
        /// Only -1 marks an initial-load event; 0, 1 or any other value means it is not one.
        /// </summary>
        [Computed]
        public bool EhCargaInicial
        {
            get
            {
                if (this.In_Carga_Inicial == -1)
                {
                    return true;
                }

                return false;
            }
        }

        [Computed]
        public bool EhEventoPendente
        {
            get
            {
                return this.Status == StatusEventoFilaESocial.ProcessamentoPendente;
            }
        }

        [Computed]
        public bool EhEventoProcessando
        {
            get
            {
                return this.Status == StatusEventoFilaESocial.Processando;
            }
        }

        [Computed]
        public bool EhEventoComFalha
        {
            get
            {
                return this.Status == StatusEventoFilaESocial.Falha;
            }
        }

        [Computed]
        public bool EhEventoProcessado
        {
            get
            {
                return this.Status == StatusEventoFilaESocial.EnvioConcluido;
            }
        }

        /// <summary>
        /// Treats Excluido and Obsoleto alike, for callers that skip both.
        /// </summary>
        [Computed]
        public bool EhEventoExcluidoOuObsoleto
        {
            get
            {
                return this.Status == StatusEventoFilaESocial.ExclusaoEfetivada || this.Status == StatusEventoFilaESocial.Obsoleto;
            }
        }

        [Computed]
        public bool EhEventoExcluido
        {
            get
            {
                return this.Status == StatusEventoFilaESocial.ExclusaoEfetivada;
            }
        }

        [Computed]
        public bool EhEventoRegerado
        {
            get
            {
                return this.Status == StatusEventoFilaESocial.EventoRegerado;
            }
        }

        [Computed]
        public bool EhEventoAgendado
        {
            get
            {
                return this.Status == StatusEventoFilaESocial.EventoAgendado;
            }
        }

        /// <summary>
        /// Outras versões do evento
        /// </summary>
        [Computed]
        public EventoNaFila EventoAnteriorNaFila { get; set; }

        /// <summary>
        /// Evento no comunicador
        /// </summary>
        [Computed]
        public EventoNoComunicador EventoNoComunicador { get; set; }

        /// <summary>
        /// Chave para recuperar o evento no banco de dados
        /// </summary>
        [Computed]
        public virtual ChaveEventoBase Chave
        {
            get
            {
                return EventoUtils.ObterChavePorEvento(this.TipoEvento, this.Chave_Evento);
            }
        }

        /// <summary>
        /// Tipo do evento enum
        /// </summary>
        [Computed]
        public EnumEvento TipoEvento
        {
            get
            {
                return (EnumEvento)Enum.Parse(typeof(EnumEvento), Nm_Evento);
            }
        }

        /// <summary>
        /// Evento obtido a partir do xml da fila
        /// </summary>
        [Computed]
        public EventoBase Evento
        {
            get
            {
                if (_Evento != null)
                {
                    return _Evento;
                }

                _Evento = EventoUtils.ObterEvento(this.TipoEvento, this.Xml_Evento, this.VersaoLayoutEnum);
                return _Evento;
            }
            set
            {
                _Evento = value;
            }
        }

        /// <summary>
        /// Only a positive ID counts as persisted; a new, unsaved row has ID 0.
        /// </summary>
        [Computed]
        public bool Existe
        {
            get
            {
                if (this.ID > 0)
                {
                    return true;
                }

                return false;
            }
        }

        #endregion

        #endregion Propriedades

        #region Metodos

        /// <summary>
        /// Status and Operacao_evento are printed by description, not by number.
        /// </summary>
        public override string ToString()
        {
            return
                        string.Format("Id: {0}" + Environment.NewLine +
                        " Nm_Evento: {1}" + Environment.NewLine +
                        " Dt_Inclusao: {2}" + Environment.NewLine +
                        " Tp_Inscricao: {3}" + Environment.NewLine +
                        " Nr_Inscricao: {4}" + Environment.NewLine +
                        " Status: {5}" + Environment.NewLine +
                        " HangfireJobId: {6}" + Environment.NewLine +
                        " Chave_Evento: {7}" + Environment.NewLine +
                        " Hash: {8}" + Environment.NewLine +
                        " Id_XML_Evento: {9}" + Environment.NewLine +
                        " Operacao_Evento: {10}" + Environment.NewLine +
                        " Id_Evento_Origem: {11}" + Environment.NewLine +
                        " Dt_Competencia: {12}" + Environment.NewLine +
                        " In_Carga_Inicial: {13}",
            this.ID, this.Nm_Evento, this.Dt_Inclusao, this.Tp_Inscricao, this.Nr_Inscricao, ((StatusEventoFilaESocial)this.Status).GetDescription(), this.HangfireJobId, this.Chave_Evento, this.hash, this.Id_xml_evento, ((EnumOperacaoEvento)this.Operacao_evento).GetDescription(), this.ID_Evento_Origem, this.Dt_Competencia, this.In_Carga_Inicial);
        }

        #endregion Metodos


    }
}
