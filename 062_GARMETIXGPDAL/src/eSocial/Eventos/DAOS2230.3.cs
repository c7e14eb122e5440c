/*
 * Builds leave events from the vacation rows found for a key, producing one dynamic event object
 * per row and returning them as a list. Each object gets the event id, the event identification
 * with the retification indicator, employer identification, the worker's link data and a
 * leave-start block. The end date of the leave is chosen in order from the termination date
 * argument, then the row's interruption date, then its own end date.
 */
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.Utils; using GARMETIX.eSocial.Layouts.Comuns; 
using System;
using System.Collections.Generic;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2230 : DAOEventosNaoPeriodicosGP
    {
        /// <summary>
        /// An empty query result gives an empty list. A non-null dataRecisao sets the same end date
        /// on every row's event.
        /// </summary>
        private List<object> ObterEventoFerias(ChaveS2230 chave, DateTime? dataRecisao = null)
        {
            var retorno = new List<object>();
            var lstDados = ObterDadosFerias(chave);
            // item is dynamic, so a missing column only fails when it is accessed.
            foreach (dynamic item in lstDados)
            {
                dynamic evtFerias = new ExpandoCustom();

                evtFerias.Id = ObterIdEvento(chave.CdEmpresa);
                evtFerias.ideEvento = ObterIdeEvento(chave.CdEmpresa);
                // The enum is cast to int so the numeric code is stored.
                evtFerias.ideEvento.indRetif = (int)_indRetif;
                if (_indRetif == IndicacaoRetificacao.Retificacao)
                {
                    // The receipt number is set only for retification events and is never added to
                    // original ones.
                    evtFerias.nrRecibo = "00000000000000000000";
                }
                evtFerias.ideEmpregador = ObterIdeEmpregador(chave.CdEmpresa);
                evtFerias.ideVinculo = new ExpandoCustom();
                evtFerias.ideVinculo.cdEmpresa = item.cdEmpresa;
                evtFerias.ideVinculo.cpfTrab = item.cpfTrab;
                evtFerias.ideVinculo.matricula = item.cdMatriculaESocial;
                evtFerias.ideVinculo.cdMatricula = item.cdMatricula;
                evtFerias.ideVinculo.sqContrato = item.sqContrato;
                evtFerias.ideVinculo.codCateg = item.codCateg;
                evtFerias.ideVinculo.tpRegimeContrato = item.tpRegimeContrato;
                evtFerias.iniAfastamento = new ExpandoCustom();
                evtFerias.iniAfastamento.dtIniAfast = item.dtIniAfast;
                // Example: if dataRecisao is given, it wins even when the row has dtInterrupcao.
                // Without it, a non-null dtInterrupcao takes precedence over dtFimAfast.
                if (dataRecisao != null)
                {
                    evtFerias.iniAfastamento.dtTermAfast = dataRecisao;
                }
                else
                {
                    if (item.dtInterrupcao != null)
                    {
                        DateTime dtTermAfast = Convert.ToDateTime(item.dtInterrupcao);
                        evtFerias.iniAfastamento.dtTermAfast = dtTermAfast;
                    }
                    else
                    {
                        evtFerias.iniAfastamento.dtTermAfast = item.dtFimAfast;
                    }
                }
                evtFerias.iniAfastamento.codMotAfast = item.codMotAfast;
                evtFerias.iniAfastamento.observacao = item.observacao;
                evtFerias.iniAfastamento.infoCessao = null;
                evtFerias.iniAfastamento.infoMandSind = null;
                evtFerias.iniAfastamento.infoRetif = null;
                evtFerias.iniAfastamento.infoAtestado = null;
                evtFerias.iniAfastamento.perAquis = item.perAquis;
                evtFerias.iniAfastamento.perAquis = new ExpandoCustom();
                // The acquisition period dates come from the same row as the leave dates.
                evtFerias.iniAfastamento.perAquis.dtInicio = item.dtInicio;
                evtFerias.iniAfastamento.perAquis.dtFim = item.dtFim;
                retorno.Add(evtFerias);
            }
            return retorno;
        }

    }
}
