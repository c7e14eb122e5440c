/*
 * Adds a critique when a payroll item's BaseCalculoIR is below zero, its message ending with the
 * servant data string. It is the eleventh node in the FolhaPagamento chain.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.FolhaPagamento
{
    public class BaseCalculoIRNode : CriticaNode<FolhaPagamentoDominio>
    {
        public BaseCalculoIRNode(IList<CamposCritica> criticas) : base("FolhaPagamento", criticas) { }

        public override void Processar(FolhaPagamentoDominio item, int linha)
        {
            // Zero is valid here. For example, -5 yields one message and processing still
            // continues.
            if (item.BaseCalculoIR < 0)
            {
                string msgCritica = string.Format("O campo \"Base de Cálculo do imposto de renda\" não deve ser informado negativo. {0}", CriticasUtils.ObtemStringDadosServidorCriticaFolhaPagamento(item));
                AdicionaCritica(msgCritica, "", true);
            }

            base.Processar(item, linha);
        }
    }
}
