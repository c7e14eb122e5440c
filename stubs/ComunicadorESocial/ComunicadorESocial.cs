// Stand-in for the eSocial communication service ("Comunicador"), the remote server to which the
// Extrator (005) sends the queued events through 049's on-premise client. It answers on
// 127.0.0.1 (the Extrator's parameter URLEndpointComunicador points at it) the routes that client
// calls: login, test, version, sending an event, the events' status, deleting events and sending
// a certificate. Each event received is checked (its Id, employer and, for a rectification or a
// deletion, the receipt it refers to) and kept: a correct one gets a receipt, a wrong one its
// incidents; the status answers come from what it keeps (in memory, while it runs).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;
using System.Xml.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace ComunicadorESocial
{
    public class EventoRecebido
    {
        public string idEsocial;
        public string receipt;
        public string leiaute;
        public string emp;
        public string dataEnvio;
        public string dataRecebimento;
        public string operacao;
        public string referencia;
        public string protocolo;
        public string status;
        public List<string> incidents = new List<string>();
        [JsonIgnore] public string tpInsc;
        [JsonIgnore] public string xml;
    }

    public class Comunicador
    {
        /// <summary>Version that GET eSocial/api/info/comunicador reports.</summary>
        public string Versao = "8";

        private readonly HttpListener servidor = new HttpListener();
        private readonly Dictionary<string, EventoRecebido> eventos = new Dictionary<string, EventoRecebido>();
        private readonly Dictionary<string, string> certificados = new Dictionary<string, string>();
        private long sequencia;

        public Comunicador(int porta)
        {
            servidor.Prefixes.Add("http://127.0.0.1:" + porta + "/");
        }

        public IReadOnlyCollection<EventoRecebido> Eventos
        {
            get { lock (eventos) return eventos.Values.ToList(); }
        }

        public void Iniciar()
        {
            servidor.Start();
            new Thread(() =>
            {
                while (servidor.IsListening)
                {
                    HttpListenerContext contexto;
                    try { contexto = servidor.GetContext(); }
                    catch (HttpListenerException) { return; }
                    catch (ObjectDisposedException) { return; }
                    ThreadPool.QueueUserWorkItem(_ => Atender(contexto));
                }
            }) { IsBackground = true }.Start();
        }

        public void Parar()
        {
            servidor.Close();
        }

        private void Atender(HttpListenerContext contexto)
        {
            int status = 200;
            object resposta;
            try
            {
                string corpo;
                using (var leitor = new StreamReader(contexto.Request.InputStream, Encoding.UTF8))
                    corpo = leitor.ReadToEnd();
                var pedido = string.IsNullOrWhiteSpace(corpo) ? new JObject() : JObject.Parse(corpo);
                string rota = contexto.Request.HttpMethod + " " + contexto.Request.Url.AbsolutePath.TrimEnd('/');
                lock (eventos)
                    resposta = Rotear(rota, contexto.Request.Headers["torravo-service"], pedido, ref status);
            }
            catch (Exception e)
            {
                status = 400;
                resposta = Erro("400", e.Message);
            }
            var bytes = Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(resposta));
            contexto.Response.StatusCode = status;
            contexto.Response.ContentType = "application/json; charset=utf-8";
            contexto.Response.OutputStream.Write(bytes, 0, bytes.Length);
            contexto.Response.Close();
        }

        private static object Erro(string codigo, string mensagem)
        {
            return new { Errors = new[] { new { Code = codigo, Msg = mensagem } } };
        }

        private object Rotear(string rota, string servico, JObject pedido, ref int status)
        {
            switch (rota)
            {
                case "POST /gestao-servico/services/endpoint":
                    if (servico != "torravo/rest/login" || string.IsNullOrWhiteSpace((string)pedido["username"]) || string.IsNullOrWhiteSpace((string)pedido["password"]))
                    {
                        status = 403;
                        return new { };
                    }
                    return new { access_token = Guid.NewGuid().ToString("N"), idUsuario = "1", username = (string)pedido["username"], expires_in = 3600 };
                case "GET /eSocial/api/test":
                    return new { };
                case "GET /eSocial/api/info/comunicador":
                    return new { versao = Versao };
                case "POST /eSocial/api/middleware/evento":
                    return Receber((string)pedido["xml"], (string)pedido["nrInsc"], (string)pedido["tpInsc"], ref status);
                case "POST /eSocial/api/eventos/status":
                    var ids = (pedido["eventos"] ?? new JArray()).Select(e => (string)e["idEsocial"]);
                    return new { eventos = ids.Where(eventos.ContainsKey).Select(id => eventos[id]).ToList() };
                case "POST /eSocial/api/eventos/exclui-evento-incorreto":
                case "POST /eSocial/api/eventos/monitor/excluir":
                    EventoRecebido evento;
                    string id = (string)pedido["idSocial"];
                    if (id == null || !eventos.TryGetValue(id, out evento) || (rota.EndsWith("incorreto") && evento.status != "INCORRETO"))
                    {
                        status = 404;
                        return Erro("404", "Evento não encontrado para exclusão: " + id);
                    }
                    eventos.Remove(id);
                    return new { };
                case "DELETE /eSocial/rest/eventos":
                case "DELETE /eSocial/api/eventos/limparAmbienteEsocial":
                    string nrInsc = (string)pedido["nrInsc"];
                    foreach (var chave in eventos.Where(e => e.Value.emp == nrInsc).Select(e => e.Key).ToList())
                        eventos.Remove(chave);
                    return new { };
                case "POST /eSocial/api/assinatura/upload":
                    if (string.IsNullOrWhiteSpace((string)pedido["certificado"]) || string.IsNullOrWhiteSpace((string)pedido["nrInsc"]))
                    {
                        status = 400;
                        return Erro("400", "Certificado ou inscrição não informados.");
                    }
                    string idCertificado = "CERT" + (certificados.Count + 1);
                    certificados[(string)pedido["nrInsc"]] = idCertificado;
                    return new { IdCertificado = idCertificado };
            }
            status = 404;
            return Erro("404", "Serviço não encontrado: " + rota);
        }

        /// <summary>
        /// Receives one signed event: it goes into a lot (the protocol) and is processed at once.
        /// </summary>
        private object Receber(string xml, string nrInsc, string tpInsc, ref int status)
        {
            XElement evento;
            try
            {
                evento = XDocument.Parse(xml).Root.Elements().First(e => e.Name.LocalName.StartsWith("evt"));
            }
            catch (Exception)
            {
                status = 400;
                return Erro("400", "XML do evento inválido.");
            }
            string id = (string)evento.Attribute("Id");
            if (string.IsNullOrWhiteSpace(id))
            {
                status = 400;
                return Erro("400", "O evento não tem o atributo Id.");
            }
            if (eventos.ContainsKey(id))
            {
                status = 409;
                return Erro("409", "Evento já recebido: " + id);
            }
            Func<string, string> tag = nome => evento.Descendants().FirstOrDefault(e => e.Name.LocalName == nome)?.Value;
            var agora = DateTime.Now;
            var recebido = new EventoRecebido
            {
                idEsocial = id,
                leiaute = evento.Name.LocalName,
                emp = nrInsc,
                tpInsc = tpInsc,
                xml = xml,
                dataEnvio = agora.ToString("dd/MM/yyyy HH:mm:ss"),
                dataRecebimento = agora.ToString("dd/MM/yyyy HH:mm:ss"),
                protocolo = "1." + tpInsc + "." + agora.ToString("yyyyMM") + "." + (++sequencia).ToString("0000000000"),
                operacao = evento.Name.LocalName == "evtExclusao" || evento.Descendants().Any(e => e.Name.LocalName == "exclusao") ? "EXCLUSAO"
                         : evento.Descendants().Any(e => e.Name.LocalName == "alteracao") || tag("indRetif") == "2" ? "ALTERACAO" : "INCLUSAO",
                referencia = tag("perApur")
            };

            // The eSocial's checks on what the event refers to.
            string nrInscEvento = evento.Elements().FirstOrDefault(e => e.Name.LocalName == "ideEmpregador")?.Elements().FirstOrDefault(e => e.Name.LocalName == "nrInsc")?.Value;
            if (id.Length != 36 || !id.StartsWith("ID"))
                recebido.incidents.Add("Id do evento inválido: deve ter 36 caracteres, começando por ID.");
            if (string.IsNullOrEmpty(nrInscEvento) || string.IsNullOrEmpty(nrInsc) || !nrInsc.StartsWith(nrInscEvento))
                recebido.incidents.Add("O empregador do evento (" + nrInscEvento + ") não é o informado no envio (" + nrInsc + ").");
            string reciboReferido = tag("indRetif") == "2" ? tag("nrRecibo") : recebido.leiaute == "evtExclusao" ? tag("nrRecEvt") : null;
            if ((tag("indRetif") == "2" || recebido.leiaute == "evtExclusao") && !eventos.Values.Any(e => e.receipt != null && e.receipt == reciboReferido))
                recebido.incidents.Add("Recibo informado não encontrado: " + reciboReferido);

            recebido.status = recebido.incidents.Count == 0 ? "CORRETO" : "INCORRETO";
            if (recebido.incidents.Count == 0)
                recebido.receipt = "1.1." + (++sequencia).ToString("0000000000000000000");
            eventos[id] = recebido;
            return new { idEvento = id, Errors = new object[0] };
        }

        public static void Main(string[] args)
        {
            int porta = args.Length > 0 ? int.Parse(args[0]) : 8085;
            var comunicador = new Comunicador(porta);
            comunicador.Iniciar();
            Console.WriteLine("Comunicador eSocial (stand-in) em http://127.0.0.1:" + porta + "/");
            Thread.Sleep(Timeout.Infinite);
        }
    }
}
