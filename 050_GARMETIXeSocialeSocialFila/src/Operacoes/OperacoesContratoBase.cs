using GARMETIX.Extrator.Entities.GP;
using GARMETIX.Extrator.Monitor.MonitorEntities;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Layouts.S1000.GP;
using GARMETIX.eSocial.Layouts.S2200.GP;
using GARMETIX.eSocial.Layouts.S2200.GP.V1_2;
using GARMETIX.eSocial.Layouts.S2200.GP.V2_5_1;
using GARMETIX.eSocial.Layouts.S2300.GP;
using GARMETIX.eSocial.Layouts.S2300.GP.V1_2;
using GARMETIX.eSocial.Layouts.S2299.GP;
using GARMETIX.eSocial.Layouts.S2299.GP.V1_2;
using GARMETIX.eSocial.Layouts.S2299.GP.V2_3;
using GARMETIX.eSocial.Layouts.S2298.GP;
using GARMETIX.eSocial.Layouts.S2398.GP;
using GARMETIX.eSocial.Layouts.S2399.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Model.EventoNaFilaRN;
using GARMETIX.eSocial.Utils;
using System.Collections.Generic;
using System.Linq;
using System.Net.NetworkInformation;
using System.Security.AccessControl;
using GARMETIX.eSocial.Layouts.S2500.GP;
using GARMETIX.eSocial.Layouts.S2300.GP.Comum;
using GARMETIX.eSocial.Layouts.S2399.GP.V1_2;
using GARMETIX.GP.DAL;
using GARMETIX.eSocial.Layouts.S1005;
using GARMETIX.eSocial.Layouts.S2210;
using GARMETIX.eSocial.Layouts.S2220;
using GARMETIX.eSocial.Layouts.S2230;
using GARMETIX.eSocial.Layouts.S2240;
using GARMETIX.eSocial.Layouts.S2205;
using GARMETIX.eSocial.Layouts.S1010;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.Extrator.DAL;
using System.Collections.Concurrent;
using GARMETIX.Extrator.Entities;
using GARMETIX.eSocial.APIComunicacaoEletronica.Xml;
using GARMETIX.GP.Utils.GPAcessoDados.EntidadesDAL.Bases;
using GARMETIX.eSocial.Layouts.S1000;
using GARMETIX.Extrator.Monitor;
using System.Data;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.GP.Utils.DataAccess;

namespace GARMETIX.eSocial.eSocialFila.Operacoes
{
    public abstract class OperacoesContratoBase : Operacoes_EventosGP
    {
        public OperacoesContratoBase() : base() { }

        /// <summary>
        /// Returns the highest queue ID stored for the key, or 0 when the queue holds no event for
        /// it.
        /// </summary>
        protected long ObterIDEventoInserido(ChaveEventoBaseGP chave)
        {
            // Sorting by descending ID puts the newest entry first when the key has several.
            List<EventoNaFila> ListaEventoNaFila = operacoesFila.ObterEventoPorChave(chave).OrderByDescending(p => p.ID).ToList();

            if (ListaEventoNaFila.Count > 0)
            {
                return ListaEventoNaFila.FirstOrDefault().ID;
            }

            return 0;
        }

        /// <summary>
        /// An event counts as queued only when a positive ID is found, so the 0 returned for an
        /// empty lookup reads as false.
        /// </summary>
        public bool EventoEstaNaFilaEsocial(ChaveEventoBaseGP chave)
        {
            return ObterIDEventoInserido(chave) > 0 ? true : false;
        }

    }
}
