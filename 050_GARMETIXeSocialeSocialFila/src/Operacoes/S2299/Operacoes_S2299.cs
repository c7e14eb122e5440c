/*
 * Builds, corrects, cancels and schedules S-2299 queue events for one employee contract identified
 * by a ChaveFuncionario. Incluir loads data through DAOS2299, turns it into events with
 * EventoEsociaHandler and inserts them into the queue. Retificar runs Incluir again, flagged as a
 * correction, and Excluir hands the work to the S-3000 operations. The transfer path schedules
 * each built event for a date from RecuperarDataAgendamento instead of inserting it directly. The
 * four event operations return a list of CamposCritica, with caught exceptions turned into
 * blocking entries, and the _ehCargaInicial field carries state from one call to the next on the
 * same instance.
 */
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.Layouts.Chaves;
using System;
using System.Collections.Generic;
using System.Linq;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.eSocial.Layouts;
using GARMETIX.GP.DAL;
using NLog;
using GARMETIX.GP.DAL.eSocial.Eventos;
using GARMETIX.eSocial.Utils;
using GARMETIX.eSocial.eSocialFila.Operacoes.S3000;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.Extrator.DAL;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    public class Operacoes_S2299 : Operacoes_EventosGP
    {
        /// <summary>
        /// Only Incluir sets this field. The transfer path and the scheduler read whatever value
        /// the last Incluir call left, or false if Incluir has not run on this instance.
        /// </summary>
        protected bool _ehCargaInicial;
        /// <summary>
        /// Each catch block overwrites this with the latest error text, so it holds only the most
        /// recent failure.
        /// </summary>
        protected string _mensagemCritica;

        internal Operacoes_S3000 OperacoesS3000 { get; private set; }
        public virtual DAOS2299 DAO { get; set; }

        protected DAOFuncionario DAOFuncionario { get; set; }

        public Operacoes_S2299()
        {
            DAO = new DAOS2299(ConnectionFactory.ConexoesGP, ConnectionFactory.ConexoesExtrator);
            DAOFuncionario = new DAOFuncionario(ConnectionFactory.ConexoesGP, ConnectionFactory.ConexoesExtrator);
            OperacoesS3000 = new Operacoes_S3000();
        }

        /// <summary>
        /// Unlike the parameterless constructor, this one builds its dependencies through
        /// Configurar, so the S-3000 operations also receive the path.
        /// </summary>
        public Operacoes_S2299(String caminhoGPCETIL)
        {
            Configurar(caminhoGPCETIL);
        }

        public override void Configurar(string caminhoGPCETIL)
        {
            base.Configurar(caminhoGPCETIL);

            DAOFuncionario = new DAOFuncionario(ConnectionFactory.ConexoesGP, ConnectionFactory.ConexoesExtrator);
            DAO = new DAOS2299(ConnectionFactory.ConexoesGP, ConnectionFactory.ConexoesExtrator);
            OperacoesS3000 = new Operacoes_S3000(caminhoGPCETIL);
        }

        public void Inicializar()
        {

        }

        public virtual List<GARMETIX.eSocial.Layouts.CamposCritica> IncluirViaTranferenciaEmpresa(GARMETIX.eSocial.Layouts.Chaves.GP.ChaveFuncionario chave)
        {
            return IncluirViaTranferenciaEmpresa(chave, EnumEvento.S2299);
        }

        /// <summary>
        /// The data goes through the scheduler rather than a plain queue insert, so each event is
        /// sent on a computed date.
        /// </summary>
        public virtual List<GARMETIX.eSocial.Layouts.CamposCritica> IncluirViaTranferenciaEmpresa(GARMETIX.eSocial.Layouts.Chaves.GP.ChaveFuncionario chave, EnumEvento tipoEventoBase)
        {
            var criticasLista = new List<GARMETIX.eSocial.Layouts.CamposCritica>();

            // If this is not an initial load and the base event's initial load has not been sent,
            // the method returns an empty list, and the caller sees no error.
            if (!_ehCargaInicial && !CargaInicialDoEventoJaFoiEnviada(chave.CdEmpresa, tipoEventoBase))
                return criticasLista;

            try
            {
                dynamic dados = DAO.ObterDadosEventoParaTransferencia(chave);

                List<IEventoEsocial> eventos = EventoEsociaHandler.Processar(dados, EnumOperacaoEvento.Inclusao, EnumEvento.S2299, chave.VersaoLayout);

                ProcessarAgendamentoPorTipoServidor(eventos, chave);
            }
            catch (Exception ex)
            {
                RegistrarLogParaTorravoAnalytics(ex);
                // The exception is not rethrown; it becomes a blocking critique, so callers must
                // inspect the list to detect failure.
                criticasLista.Add(new GARMETIX.eSocial.Layouts.CamposCritica { Mensagem = "Não foi possível gerar a inclusão do evento S-2299: " + ex.Message, EhImpeditiva = true });
            }

            return criticasLista;
        }

        public virtual List<GARMETIX.eSocial.Layouts.CamposCritica> Incluir(GARMETIX.eSocial.Layouts.Chaves.GP.ChaveFuncionario chave, long idEventoOrigem = 0, int indRetif = 0, EnumEvento tipoEventoBase = EnumEvento.S2200, bool ehCargaInicial = false)
        {
            var criticasLista = new List<GARMETIX.eSocial.Layouts.CamposCritica>();

            // The value is stored before the gate below, so a later transfer call on this instance
            // inherits it.
            _ehCargaInicial = ehCargaInicial;

            if (!_ehCargaInicial && !CargaInicialDoEventoJaFoiEnviada(chave.CdEmpresa, tipoEventoBase))
                return criticasLista;

            // A caller passing 0 (the default) gets an original event; Retificar passes the
            // correction value explicitly.
            if (indRetif == 0) indRetif = (int)IndicacaoRetificacao.Original;

            try
            {
                List<Object> dadosEnvioEvento = DAO.ObterDadosEvento(chave, indRetif);

                // When there is no data, a blocking critique is returned and nothing is queued.
                if (dadosEnvioEvento == null || dadosEnvioEvento.Count == 0)
                {
                    Logger.Error(string.Format("Não foi possível gerar a inclusão do evento S-2299 - Chave: {0}", JSONHelper.Serialize(chave)));
                    criticasLista.Add(new GARMETIX.eSocial.Layouts.CamposCritica { Mensagem = string.Format("Não foi possível gerar a inclusão do evento S-2299 - Chave: {0}", JSONHelper.Serialize(chave)), EhImpeditiva = true });
                    return criticasLista;
                }

                var dadosPrimeiroEvento = dadosEnvioEvento.FirstOrDefault();

                var eventos = EventoEsociaHandler.Processar(dadosEnvioEvento, EnumOperacaoEvento.Inclusao, EnumEvento.S2299, chave.VersaoLayout);

                operacoesFila.Inserir(chave.CdEmpresa, eventos, chave, false, idEventoOrigem);


            }
            catch (Exception ex)
            {
                _mensagemCritica = $"Funcionário matrícula : {GARMETIX.GP.Utils.GPUtils.FormataCdMatricula(chave.CdMatricula)} sequência de contrato : {chave.SqContrato} da empresa : {chave.CdEmpresa}. Erro: {ex.Message}. Mais informações no Log.";
                Logger.Error(_mensagemCritica);
                criticasLista.Add(new GARMETIX.eSocial.Layouts.CamposCritica { Mensagem = "Não foi possível gerar a inclusão do evento S-2299: " + _mensagemCritica, EhImpeditiva = true });
            }

            return criticasLista;
        }

        public virtual List<GARMETIX.eSocial.Layouts.CamposCritica> Retificar(GARMETIX.eSocial.Layouts.Chaves.GP.ChaveFuncionario chave, long pIDEventoOrigem, EnumEvento tipoEventoBase = EnumEvento.S2200)
        {
            var criticasLista = new List<GARMETIX.eSocial.Layouts.CamposCritica>();

            //Se o evento de admissão não foi enviado, a retificação não deve ser processada
            if (new DAOFila(ConnectionFactory.ConexoesExtrator.BancoExtrator).ObterEventoPorChave(chave).ToList().Count == 0)
                return criticasLista;

            // Unlike Incluir, there is no initial-load bypass here, so an unsent base load always
            // stops the correction.
            if (!CargaInicialDoEventoJaFoiEnviada(chave.CdEmpresa, tipoEventoBase))
                return criticasLista;


            Logger.Info(string.Format("Retificação - Chave: {0}", JSONHelper.Serialize(chave)));

            // Events already excluded, obsolete, or with an effective exclusion do not count; if
            // none remain, no correction is produced.
            var eventosLista = DAOFila.ObterEventoPorChave(chave).Where(p => !p.EhEventoExcluidoOuObsoleto && p.Status != StatusEventoFilaESocial.ExclusaoEfetivada).ToList();

            if (eventosLista.Count > 0)
            {
                // An origin ID greater than zero is used as given; otherwise the correction links
                // to the last remaining event in the order the query returns.
                var eventoOrigemLocal = pIDEventoOrigem > 0 ? pIDEventoOrigem : eventosLista.Last().ID;

                // Incluir's ehCargaInicial defaults to false here, which also resets
                // _ehCargaInicial for this instance.
                criticasLista.AddRange(Incluir(chave, eventoOrigemLocal, (int)IndicacaoRetificacao.Retificacao, tipoEventoBase));            
            }

            return criticasLista;
        }

        public virtual List<GARMETIX.eSocial.Layouts.CamposCritica> Excluir(GARMETIX.eSocial.Layouts.Chaves.GP.ChaveFuncionario chave, EnumEvento tipoEventoBase = EnumEvento.S2200)
        {
            var criticasLista = new List<GARMETIX.eSocial.Layouts.CamposCritica>();

            //Se o evento de admissão não foi enviado, a exclusão não deve ser processada
            if (new DAOFila(ConnectionFactory.ConexoesExtrator.BancoExtrator).ObterEventoPorChave(chave).ToList().Count == 0)
                return criticasLista;

            if (!CargaInicialDoEventoJaFoiEnviada(chave.CdEmpresa, tipoEventoBase))
                return criticasLista;

            try
            {
                Logger.Info(string.Format("Exclusão - Chave: {0}", JSONHelper.Serialize(chave)));

                // The whole cancellation is delegated to S-3000, and its critiques are passed
                // through unchanged.
                criticasLista.AddRange(OperacoesS3000.Excluir(chave, 0));
            }
            catch (Exception ex)
            {
                RegistrarLogParaTorravoAnalytics(ex);
                _mensagemCritica = $"Funcionário matrícula : {GARMETIX.GP.Utils.GPUtils.FormataCdMatricula(chave.CdMatricula)} sequência de contrato : {chave.SqContrato} da empresa : {chave.CdEmpresa}. Erro: {ex.Message}. Mais informações no Log.";
                criticasLista.Add(new GARMETIX.eSocial.Layouts.CamposCritica { Mensagem = "Não foi possível gerar a exclusão do evento S-2299/S-2399: " + _mensagemCritica, EhImpeditiva = true });
            }

            return criticasLista;
        }
        

        private void ProcessarAgendamentoPorTipoServidor(List<IEventoEsocial> eventos, ChaveFuncionario chave)
        {
            foreach (var evento in eventos)
            {
                var dataDesligamento = GARMETIX.eSocial.Utils.EventoUtils.ObterDataFromReflection(evento, "evtDeslig.infoDeslig.dtDeslig");
                // The same key is queried on every pass, so every event in one call gets the same
                // statutory flag.
                var ehEstatutario = DAOFuncionario.FuncionarioEhEstatutario(chave.CdEmpresa, chave.CdMatricula, chave.SqContrato);
                var dataAgendamentoEnvio = RecuperarDataAgendamento(ehEstatutario, dataDesligamento);

                // _ehCargaInicial is read here, so the mode set by the last Incluir call affects
                // scheduling.
                operacoesFila.AgendarEnvio(chave.TpInsc, chave.NrInsc, evento, chave, _ehCargaInicial, 0, dataAgendamentoEnvio);
            }
        }

        /// <summary>
        /// The candidate dates are dismissal plus 8 days, or the 5th of the month after dismissal,
        /// whichever is earlier, and statutory staff always get the 5th. For a dismissal on the
        /// 10th, plus 8 gives the 18th, which comes before the next 5th, so the 18th is returned.
        /// For a dismissal on the 28th of a 30-day month, plus 8 gives the 6th of next month, which
        /// is on or after the 5th, so the 5th is returned.
        /// </summary>
        public virtual DateTime RecuperarDataAgendamento(bool ehEstatutario, DateTime dataDesligamento, DateTime? dataCalculo = null)
        {
            dataCalculo = dataCalculo ?? DateTime.Now;
            var dataCalculoTemp8Dias = dataDesligamento.AddDays(8);
            var dataCalculoTemp1Mes = dataDesligamento.AddMonths(1);
            // Only the year and month of AddMonths(1) are used, so short months and December
            // rolling into January do not shift the target day.
            var dataCalculoTemp1MesDia5 = new DateTime(dataCalculoTemp1Mes.Year, dataCalculoTemp1Mes.Month, 5);

            // The 5th is built at midnight while the 8-day date keeps the dismissal's time of day.
            // An 8-day date falling on the 5th therefore counts as on or after it and returns the
            // 5th.
            if (ehEstatutario || dataCalculoTemp8Dias >= dataCalculoTemp1MesDia5)
                return dataCalculoTemp1MesDia5;

            return dataCalculoTemp8Dias;
        }

    }
}
