/*
 * Adds a critique when a payroll item's BaseCalcPrevServidor is negative, with the servant data
 * string from CriticasUtils appended to the message. It is the ninth node of the FolhaPagamento
 * chain.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.FolhaPagamento
{
    public class BaseCalcPrevServidorNode : CriticaNode<FolhaPagamentoDominio>
    {
        public BaseCalcPrevServidorNode(IList<CamposCritica> criticas) : base("FolhaPagamento", criticas) { }

        public override void Processar(FolhaPagamentoDominio item, int linha)
        {
            if (item.BaseCalcPrevServidor < 0)
            {
                string msgCritica = string.Format("O campo \"Base de cálculo da contribuição previdenciária do Servidor\" não deve ser informado negativo. {0}", CriticasUtils.ObtemStringDadosServidorCriticaFolhaPagamento(item));
                AdicionaCritica(msgCritica, "", true);
            }

            // This call sits outside the if, so the item goes on to the base handling whether or
            // not it was flagged.
            base.Processar(item, linha);
        }
    }
}
