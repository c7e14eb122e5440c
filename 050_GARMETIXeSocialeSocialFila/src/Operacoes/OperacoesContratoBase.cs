/*
 * Base for contract operations that find an event's queue entry by its GP key and report whether
 * the event is queued. It uses the inherited queue operations object.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using System.Collections.Generic;
using System.Linq;
using System.Net.NetworkInformation;
using System.Security.AccessControl;
using GARMETIX.GP.DAL;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.Extrator.DAL;
using System.Collections.Concurrent;
using System.Data;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.eSocialFila.Operacoes
{
    public abstract class OperacoesContratoBase : Operacoes_EventosGP
    {
        public OperacoesContratoBase() : base() { }

        protected long ObterIDEventoInserido(ChaveEventoBaseGP chave)
        {
            // Sorting by descending ID puts the newest matching queue entry first, so entries with
            // IDs 5 and 9 yield 9.
            List<EventoNaFila> ListaEventoNaFila = operacoesFila.ObterEventoPorChave(chave).OrderByDescending(p => p.ID).ToList();

            if (ListaEventoNaFila.Count > 0)
            {
                return ListaEventoNaFila.FirstOrDefault().ID;
            }

            // Zero means no queued event matches the key.
            return 0;
        }

        public bool EventoEstaNaFilaEsocial(ChaveEventoBaseGP chave)
        {
            // Any positive ID counts as present.
            return ObterIDEventoInserido(chave) > 0 ? true : false;
        }

    }
}
