/*
 * Reports a negative BaseCalcPrevPatronal on a payroll item as a critique whose message ends with
 * the servant data string. It is the tenth node in the FolhaPagamento chain.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.FolhaPagamento
{
    public class BaseCalcPrevPatronalNode : CriticaNode<FolhaPagamentoDominio>
    {
        public BaseCalcPrevPatronalNode(IList<CamposCritica> criticas) : base("FolhaPagamento", criticas) { }

        public override void Processar(FolhaPagamentoDominio item, int linha)
        {
            // Only values below zero trigger, so 0 is accepted. A flagged item still reaches
            // base.Processar.
            if (item.BaseCalcPrevPatronal < 0)
            {
                string msgCritica = string.Format("O campo \"Base de cálculo da contribuição previdenciária Patronal\" não deve ser informado negativo. {0}", CriticasUtils.ObtemStringDadosServidorCriticaFolhaPagamento(item));
                AdicionaCritica(msgCritica, "", true);
            }

            base.Processar(item, linha);
        }
    }
}
