/*
 * Data carriers for events exchanged with the eSocial communicator: a body naming one event to
 * exclude, a single event's state as the communicator reports it, a list wrapper and a lookup body
 * by event id. EventoNoComunicador keeps dates, operation and status as raw strings. It exposes
 * typed views over them whose getters parse the strings and whose setters write back into the same
 * strings.
 */
using System.Collections.Generic;
using System;

namespace GARMETIX.eSocial.APIComunicacaoEletronica.Models
{
    public class EventoExclusaoModel
    {
        public EventoExclusaoModel(string idEvento)
        {
            idSocial = idEvento;
        }

        public string idSocial { get; set; }
    }

    public class EventoNoComunicador
    {
        public string idEsocial { get; set; }
        public string receipt { get; set; }
        public string leiaute { get; set; }
        public string emp { get; set; }
        public string dataEnvio { get; set; }
        /// <summary>
        /// Parses dataEnvio with the exact pattern day/month/year hours:minutes:seconds, using the
        /// current culture because the provider is null. Blank text gives DateTime.MinValue, and
        /// any other layout makes ParseExact throw FormatException. The setter writes the same
        /// pattern, so a value set here reads back to the second.
        /// </summary>
        public DateTime dataEnvioDateTime
        {
            get
            {
                if (!string.IsNullOrWhiteSpace(this.dataEnvio))
                    return DateTime.ParseExact(this.dataEnvio, "dd/MM/yyyy HH:mm:ss", null);
                else
                    return DateTime.MinValue;
            }
            set
            {
                this.dataEnvio = value.ToString("dd/MM/yyyy HH:mm:ss");
            }
        }
        public string dataRecebimento { get; set; }
        /// <summary>
        /// Same parsing, blank-to-MinValue rule and setter pattern as dataEnvioDateTime, applied to
        /// dataRecebimento.
        /// </summary>
        public DateTime dataRecebimentoDateTime
        {
            get
            {
                if (!string.IsNullOrWhiteSpace(this.dataRecebimento))
                    return DateTime.ParseExact(dataRecebimento, "dd/MM/yyyy HH:mm:ss", null);
                else
                    return DateTime.MinValue;
            }
            set
            {
                this.dataRecebimento = value.ToString("dd/MM/yyyy HH:mm:ss");
            }
        }
        /// <summary>
        /// Use o Enum OperacaoComunicador
        /// </summary>
        [Obsolete("Prefira usar a propriedade o EnumOperacao")]
        public string operacao { get; set; }
        /// <summary>
        /// Maps operacao through ToUpper, so the match ignores case and "inclusao" reads as
        /// INCLUSAO; blank or unknown text reads as NENHUM. The setter writes the upper-case names,
        /// and an empty string for NENHUM, which reads back as NENHUM.
        /// </summary>
        public OperacaoComunicador EnumOperacao
        {
            get
            {
                if (string.IsNullOrWhiteSpace(this.operacao)) return OperacaoComunicador.NENHUM;

                switch (this.operacao.ToUpper())
                {
                    case "EXCLUSAO": return OperacaoComunicador.EXCLUSAO;
                    case "INCLUSAO": return OperacaoComunicador.INCLUSAO;
                    case "ALTERACAO": return OperacaoComunicador.ALTERACAO;
                    default: return OperacaoComunicador.NENHUM;
                }
            }
            set
            {
                switch (value)
                {
                    case OperacaoComunicador.NENHUM: this.operacao = ""; break;
                    case OperacaoComunicador.INCLUSAO: this.operacao = "INCLUSAO"; break;
                    case OperacaoComunicador.ALTERACAO: this.operacao = "ALTERACAO"; break;
                    case OperacaoComunicador.EXCLUSAO: this.operacao = "EXCLUSAO"; break;
                    default: this.operacao = ""; break;
                }
            }
        }
        public string referencia { get; set; }
        public string protocolo { get; set; }
        public string grupo { get; set; }


        /// <summary>
        /// Raw status name, reachable only through Status.
        /// </summary>
        private string status { get; set; }

        /// <summary>
        /// Enum.Parse here is case-sensitive and throws ArgumentException for any name that is not
        /// a StatusEventoComunicador member; blank text reads as INDEFINIDO. The setter stores the
        /// member name, which parses back to the same member.
        /// </summary>
        public StatusEventoComunicador Status
        {
            get
            {
                if (!string.IsNullOrWhiteSpace(this.status))
                    return (StatusEventoComunicador)Enum.Parse(typeof(StatusEventoComunicador), this.status);
                else
                    return StatusEventoComunicador.INDEFINIDO;
            }
            set
            {
                this.status = value.ToString();
            }
        }
        public List<string> incidents { get; set; }
        /// <summary>
        /// True only when both emp and idEsocial hold non-blank text.
        /// </summary>
        public bool Existe
        {
            get { return !string.IsNullOrWhiteSpace(this.emp) && !string.IsNullOrWhiteSpace(this.idEsocial); }
        }
    }

    public class EventosModelLista
    {
        public List<EventoNoComunicador> eventos { get; set; }
    }
    public class EventosModelConsulta
    {
        public EventosModelConsulta(string idEventoEsocial)
        {
            idEsocial = idEventoEsocial;
        }

        public string idEsocial { get; set; }
    }
}
