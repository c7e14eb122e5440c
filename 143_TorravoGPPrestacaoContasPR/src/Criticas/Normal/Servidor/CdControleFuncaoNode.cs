/*
 * Rejects a server record whose function control code is zero or negative when its situation is
 * Ativo or Inativo. The message is added through AdicionaCritica, and the record is then passed to
 * base.Processar, as every node in ServidorChainFactory does.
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
    public class CdControleFuncaoNode : CriticaNode<ServidorDominio>
    {
        public CdControleFuncaoNode(IList<CamposCritica> criticas)
            : base("Servidor", criticas)
        {
        }

        public override void Processar(ServidorDominio item, int linha)
        {
            // Only these two situations require the code. A Pensionista record with code 0 adds
            // nothing here. An Inativo record whose code is Int32.MaxValue passes this test, but
            // IdEntidadeOrigemInativoNode reports it.
            if (
                new TipoDeSituacaoServidor[] { TipoDeSituacaoServidor.Ativo, TipoDeSituacaoServidor.Inativo }.Contains(
                    item.IdTipoSituacaoServidor))
            {
                if (item.CdControleFuncao <= 0)
                {
                    string erro = string.Format("O campo \"Código de Controle da Função\" deve ser informado para servidores ativos e inativos. {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                    AdicionaCritica(erro);
                }
            }

            base.Processar(item, linha);

        }
    }
}
