/*
 * Enforces two rules about the origin entity of inactive servers. A positive origin entity on any
 * non-Inativo record is reported. An Inativo record whose CdControleFuncao equals Int32.MaxValue
 * is also reported, with the origin entity value embedded in the message text.
 */
using System;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using Torravo.GP.PrestacaoContas.PR;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;
using Torravo.GP.PrestacaoContas.PR.Dominio.Servidor;


namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Servidor
{
    public class IdEntidadeOrigemInativoNode : CriticaNode<ServidorDominio>
    {
        public IdEntidadeOrigemInativoNode(IList<CamposCritica> criticas)
            : base("Servidor", criticas)
        {
        }

        public override void Processar(ServidorDominio item, int linha)
        {
            if (item.IdTipoSituacaoServidor != TipoDeSituacaoServidor.Inativo)
            {
                if (item.IdEntidadeOrigemInativo > 0)
                {
                    string erro = string.Format("O campo \"Entidade Origem do Servidor Inativo\" deve ser informado apenas para servidores \"Inativos\". {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                    AdicionaCritica(erro);
                }
            }
            // This test does not look at IdEntidadeOrigemInativo, so it fires even when that value
            // is 0. CdControleFuncaoNode does not catch this case, because Int32.MaxValue is
            // positive.
            if (item.IdTipoSituacaoServidor == TipoDeSituacaoServidor.Inativo && item.CdControleFuncao == Int32.MaxValue)
            {
                // The value is concatenated into the format string before string.Format runs, so
                // {0} still receives the server data string.
                string erro = string.Format("A Entidade de Origem do Servidor Inativo (" + item.IdEntidadeOrigemInativo.ToString() + ") não deve ser informada para servidor inativo com 'Cargo / Emprego desconhecido. {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                AdicionaCritica(erro);
            }

            base.Processar(item, linha);

        }
    }
}
