/*
 * Builds eSocial S-1000 events for a company key and puts them on the send queue, and reports
 * whether the first S-1000 has been accepted. For each operation, the DAO reads raw data,
 * EventoEsociaHandler.Processar turns it into event objects for the key's layout version, and
 * operacoesFila.Inserir queues them under the key's TpInsc and NrInsc. The public operations
 * return lists of CamposCritica instead of throwing: an exception inside the try blocks is logged
 * and becomes one blocking entry. Inclusions, changes and deletions do nothing until the initial
 * load for S-1000 has been sent. The DAO must exist before any operation runs, so one of the
 * constructors or Configurar has to have been called.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.DAL.eSocial.Eventos;
using GARMETIX.GP.Utils;
using Newtonsoft.Json.Linq;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection.Emit;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1000;

public class Operacoes_S1000 : Operacoes_EventosGP
{
    /// <summary>
    /// Built from ConnectionFactory.ConexoesGP by the parameterless constructor or by Configurar,
    /// and used by GerarEvento, Alterar and Excluir.
    /// </summary>
    private GARMETIX.GP.DAL.eSocial.Eventos.DAOS1000 DAO
    {
        get;
        set;
    }

    public Operacoes_S1000()
    {
        DAO = new GARMETIX.GP.DAL.eSocial.Eventos.DAOS1000((GARMETIX.GP.AcessoDados.ConnFactory.IConexoesGP)GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesGP);
    }

    /// <summary>
    /// Sets the DAO only through Configurar, so the base configuration for the given path is in
    /// place before the DAO is created.
    /// </summary>
    public Operacoes_S1000(string caminhoGPCETIL)
    {
        Configurar(caminhoGPCETIL);
    }

    public override void Configurar(string caminhoCETILINI)
    {
        // The base configuration runs first, and the DAO is then rebuilt from whatever
        // ConnectionFactory.ConexoesGP holds at that moment.
        base.Configurar(caminhoCETILINI);
        DAO = new GARMETIX.GP.DAL.eSocial.Eventos.DAOS1000((GARMETIX.GP.AcessoDados.ConnFactory.IConexoesGP)GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesGP);
    }

    public void Inicializar()
    {
    }

    /// <summary>
    /// Reads the raw S-1000 data for the requested operation and converts it into event objects for
    /// the key's layout version; it does not queue anything itself.
    /// </summary>
    public List<GARMETIX.eSocial.Layouts.IEventoEsocial> GerarEvento(GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS1000 chave, GARMETIX.eSocial.Layouts.EnumOperacaoEvento operacao)
    {
        List<object> val = DAO.ObterDadosEvento(chave, operacao);
        return EventoEsociaHandler.Processar(val, operacao, GARMETIX.eSocial.Layouts.EnumEvento.S1000, ((GARMETIX.eSocial.Layouts.Chaves.ChaveEventoBase)chave).VersaoLayout);
    }

    /// <summary>
    /// Sets IniValid with the initial-load flag before logging, so the logged key already carries
    /// it, then hands the work to Incluir with ehCargaInicial true.
    /// </summary>
    public List<GARMETIX.eSocial.Layouts.CamposCritica> CargaInicial(GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS1000 chave)
    {
        ((GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS1000)chave).IniValid = DataIniValidESocial(chave, true);
        Logger.Info("Carga Inicial - Chave: " + JSONHelper.Serialize((object)chave));
        List<GARMETIX.eSocial.Layouts.CamposCritica> val = new List<GARMETIX.eSocial.Layouts.CamposCritica>();
        try
        {
            // Only the grouping company of an Agrupamento de Empresas may send the initial load;
            // any other company gets one blocking critique and nothing is queued.
            if (EmpresaEhAgrupadora(((GARMETIX.eSocial.Layouts.Chaves.GP.ChaveEventoBaseGP)chave).CdEmpresa))
            {
                val.AddRange((IEnumerable<GARMETIX.eSocial.Layouts.CamposCritica>)Incluir(chave, ehCargaInicial: true));
            }
            else
            {
                val.Add(new GARMETIX.eSocial.Layouts.CamposCritica
                {
                    Mensagem = "Não foi possível gerar a carga inicial do evento S-1000 devido a esta empresa não ser a agrupadora na funcionalidade Agrupamento de Empresas.",
                    EhImpeditiva = true
                });
            }
        }
        catch (Exception ex)
        {
            // An exception from Incluir's setup or from the grouping check is turned into a
            // blocking critique carrying the exception message.
            RegistrarLogParaTorravoAnalytics(ex);
            val.Add(new GARMETIX.eSocial.Layouts.CamposCritica
            {
                Mensagem = "Não foi possível gerar a carga inicial S-1000: " + ex.Message,
                EhImpeditiva = true
            });
        }
        return val;
    }

    /// <summary>
    /// Returns an empty list both when the event was queued and when it was skipped because the
    /// initial load is still pending, so the caller cannot tell these two cases apart from the
    /// result.
    /// </summary>
    public List<GARMETIX.eSocial.Layouts.CamposCritica> Incluir(GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS1000 chave, bool ehCargaInicial = false, long idEventoOrigem = 0L)
    {
        Logger.Info("Inclusão - Chave: " + JSONHelper.Serialize((object)chave));
        List<GARMETIX.eSocial.Layouts.CamposCritica> val = new List<GARMETIX.eSocial.Layouts.CamposCritica>();
        try
        {
            // An ordinary inclusion waits for the initial load: if S-1000 has not been sent for
            // this company, nothing is generated and no critique is reported.
            if (!ehCargaInicial && !CargaInicialDoEventoJaFoiEnviada(((GARMETIX.eSocial.Layouts.Chaves.GP.ChaveEventoBaseGP)chave).CdEmpresa, GARMETIX.eSocial.Layouts.EnumEvento.S1000))
            {
                return val;
            }
            ((GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS1000)chave).IniValid = DataIniValidESocial(chave, ehCargaInicial);
            List<GARMETIX.eSocial.Layouts.IEventoEsocial> val2 = GerarEvento(chave, GARMETIX.eSocial.Layouts.EnumOperacaoEvento.Inclusao);
            // idEventoOrigem keeps its default of 0 unless the caller links this event to an
            // earlier one.
            operacoesFila.Inserir(((GARMETIX.eSocial.Layouts.Chaves.ChaveEventoBase)chave).TpInsc, ((GARMETIX.eSocial.Layouts.Chaves.ChaveEventoBase)chave).NrInsc, val2, (GARMETIX.eSocial.Layouts.Chaves.GP.ChaveEventoBaseGP)(object)chave, ehCargaInicial, idEventoOrigem);
        }
        catch (Exception ex)
        {
            RegistrarLogParaTorravoAnalytics(ex);
            val.Add(new GARMETIX.eSocial.Layouts.CamposCritica
            {
                Mensagem = "Não foi possível gerar a inclusão do evento S-1000: " + ex.Message,
                EhImpeditiva = true
            });
        }
        return val;
    }

    /// <summary>
    /// Works like Incluir but with the Alteracao operation, and calls the DAO and the handler
    /// directly instead of going through GerarEvento.
    /// </summary>
    public List<GARMETIX.eSocial.Layouts.CamposCritica> Alterar(GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS1000 chave, long idEventoOrigem = 0L)
    {
        List<GARMETIX.eSocial.Layouts.CamposCritica> val = new List<GARMETIX.eSocial.Layouts.CamposCritica>();
        // The initial-load check and the IniValid assignment sit outside the try, so an exception
        // from them reaches the caller instead of becoming a critique.
        if (!CargaInicialDoEventoJaFoiEnviada(((GARMETIX.eSocial.Layouts.Chaves.GP.ChaveEventoBaseGP)chave).CdEmpresa, GARMETIX.eSocial.Layouts.EnumEvento.S1000))
        {
            return val;
        }
        ((GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS1000)chave).IniValid = DataIniValidESocial(chave, false);
        Logger.Info("Alteração - Chave: " + JSONHelper.Serialize((object)chave));
        try
        {
            List<object> val2 = DAO.ObterDadosEvento(chave, GARMETIX.eSocial.Layouts.EnumOperacaoEvento.Alteracao);
            List<GARMETIX.eSocial.Layouts.IEventoEsocial> eventos = EventoEsociaHandler.Processar(val2, GARMETIX.eSocial.Layouts.EnumOperacaoEvento.Alteracao, GARMETIX.eSocial.Layouts.EnumEvento.S1000, ((GARMETIX.eSocial.Layouts.Chaves.ChaveEventoBase)chave).VersaoLayout);
            operacoesFila.Inserir(((GARMETIX.eSocial.Layouts.Chaves.ChaveEventoBase)chave).TpInsc, ((GARMETIX.eSocial.Layouts.Chaves.ChaveEventoBase)chave).NrInsc, eventos, (GARMETIX.eSocial.Layouts.Chaves.GP.ChaveEventoBaseGP)(object)chave, ehCargaInicial: false, idEventoOrigem);
        }
        catch (Exception ex)
        {
            RegistrarLogParaTorravoAnalytics(ex);
            val.Add(new GARMETIX.eSocial.Layouts.CamposCritica
            {
                Mensagem = "Não foi possível gerar a alteração do evento S-1000: " + ex.Message,
                EhImpeditiva = true
            });
        }
        return val;
    }

    /// <summary>
    /// Mirrors Alterar with the Exclusao operation, including the untrapped initial-load check.
    /// </summary>
    public List<GARMETIX.eSocial.Layouts.CamposCritica> Excluir(GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS1000 chave, long idEventoOrigem = 0L)
    {
        List<GARMETIX.eSocial.Layouts.CamposCritica> val = new List<GARMETIX.eSocial.Layouts.CamposCritica>();
        if (!CargaInicialDoEventoJaFoiEnviada(((GARMETIX.eSocial.Layouts.Chaves.GP.ChaveEventoBaseGP)chave).CdEmpresa, GARMETIX.eSocial.Layouts.EnumEvento.S1000))
        {
            return val;
        }
        ((GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS1000)chave).IniValid = DataIniValidESocial(chave, false);
        Logger.Info("Exclusão - Chave: " + JSONHelper.Serialize((object)chave));
        try
        {
            List<object> val2 = DAO.ObterDadosEvento(chave, GARMETIX.eSocial.Layouts.EnumOperacaoEvento.Exclusao);
            List<GARMETIX.eSocial.Layouts.IEventoEsocial> eventos = EventoEsociaHandler.Processar(val2, GARMETIX.eSocial.Layouts.EnumOperacaoEvento.Exclusao, GARMETIX.eSocial.Layouts.EnumEvento.S1000, ((GARMETIX.eSocial.Layouts.Chaves.ChaveEventoBase)chave).VersaoLayout);
            operacoesFila.Inserir(((GARMETIX.eSocial.Layouts.Chaves.ChaveEventoBase)chave).TpInsc, ((GARMETIX.eSocial.Layouts.Chaves.ChaveEventoBase)chave).NrInsc, eventos, (GARMETIX.eSocial.Layouts.Chaves.GP.ChaveEventoBaseGP)(object)chave, ehCargaInicial: false, idEventoOrigem);
        }
        catch (Exception ex)
        {
            RegistrarLogParaTorravoAnalytics(ex);
            val.Add(new GARMETIX.eSocial.Layouts.CamposCritica
            {
                Mensagem = "Não foi possível gerar a exclusão do evento S-1000: " + ex.Message,
                EhImpeditiva = true
            });
        }
        return val;
    }

    /// <summary>
    /// Returns an explanatory message, or an empty string once the communicator reports a queued
    /// S-1000 for this inscription as CORRETO.
    /// </summary>
    public string ConsultaSituacaoEventoInicialS1000(GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS1000 chave)
    {
        APIComunicacaoEletronica.APIComunicador aPIComunicador;
        try
        {
            // A failure to create the communicator is reported as text and not rethrown.
            aPIComunicador = APIComunicacaoEletronicaFactory.Criar(null, false);
        }
        catch (Exception)
        {
            return "Não foi possível acessar o Comunicador. Verifique se o Extrator está instalado e configurado corretamente.";
        }
        // Default answer when events exist but none of them has reached CORRETO.
        string text = "Ocorrência: Aguardando evento S-1000 ser validado pelo Comunicador.";
        if (!aPIComunicador.TestarComunicacao().sucesso)
        {
            return "Ocorrência: Comunicador está offline.";
        }
        // Queued S-1000 events for the key's inscription type and number; none means the event was
        // never submitted.
        IEnumerable<EventoNaFila> enumerable = DAOFila.ObterPorTipoEventos(GARMETIX.eSocial.Layouts.EnumEvento.S1000, ((GARMETIX.eSocial.Layouts.Chaves.ChaveEventoBase)chave).TpInsc, ((GARMETIX.eSocial.Layouts.Chaves.ChaveEventoBase)chave).NrInsc);
        if (enumerable.Count() == 0)
        {
            return "Ocorrência: Evento S-1000 ainda não foi submetido ao Comunicador.";
        }
        foreach (EventoNaFila item in enumerable)
        {
            // Asks the communicator for the status of the ids of every queued event, not only the
            // current item.
            IEnumerable<APIComunicacaoEletronica.Models.EventoNoComunicador> source = aPIComunicador.ConsultarStatusEvento(enumerable.Select((EventoNaFila ev) => ev.Id_xml_evento.ToString()).ToList());
            using (IEnumerator<APIComunicacaoEletronica.Models.EventoNoComunicador> enumerator2 = source.GetEnumerator())
            {
                while (enumerator2.MoveNext())
                {
                    switch (enumerator2.Current!.Status)
                    {
                        // ABERTO leaves only the switch, and statuses other than CORRETO fall
                        // through as well, so the scan goes on to the next status.
                        case APIComunicacaoEletronica.Models.StatusEventoComunicador.ABERTO:
                            break;
                        // The first CORRETO status found ends the method with an empty string.
                        case APIComunicacaoEletronica.Models.StatusEventoComunicador.CORRETO:
                            return "";
                    }
                }
            }
        }
        // Reached when no queried event was CORRETO.
        return text;
    }
}
