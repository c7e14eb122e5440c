/*
 * Requires a non-empty function name for Ativo and Inativo servers, using the same situation
 * filter as CdControleFuncaoNode. Other situations are not checked. Any message is added before
 * the record goes on to base.Processar.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Torravo.GP.PrestacaoContas.PR.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using Torravo.GP.PrestacaoContas.PR;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;
using Torravo.GP.PrestacaoContas.PR.Dominio.Servidor;


namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Servidor
{
    public class NmFuncaoNode : CriticaNode<ServidorDominio>
    {
        public NmFuncaoNode(IList<CamposCritica> criticas)
            : base("Servidor", criticas)
        {
        }

        public override void Processar(ServidorDominio item, int linha)
        {
            if (
                new TipoDeSituacaoServidor[] { TipoDeSituacaoServidor.Ativo, TipoDeSituacaoServidor.Inativo }.Contains(
                    item.IdTipoSituacaoServidor))
            {
                // Only null or "" count as missing, so a name made of spaces passes. A Pensionista
                // record with no name adds nothing here.
                if (string.IsNullOrEmpty(item.NmFuncao))
                {
                    string erro = string.Format("O campo \"Nome da Função\" é obrigatório para servidor ativo e inativo. {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                    AdicionaCritica(erro);
                }
            }

            base.Processar(item, linha);

        }
    }
}
