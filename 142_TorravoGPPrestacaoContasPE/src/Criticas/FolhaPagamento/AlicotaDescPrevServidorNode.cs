/*
 * Flags a payroll item whose AlicotaDescPrevServidor is negative, recording a message made of the
 * field's label and the servant data string from CriticasUtils. It is the twelfth node in the
 * FolhaPagamento chain.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.FolhaPagamento
{
    public class AlicotaDescPrevServidorNode : CriticaNode<FolhaPagamentoDominio>
    {
        public AlicotaDescPrevServidorNode(IList<CamposCritica> criticas) : base("FolhaPagamento", criticas) { }

        public override void Processar(FolhaPagamentoDominio item, int linha)
        {
            // The comparison is strict, so 0 passes and -1 is reported. The base call below runs
            // whether or not the item was flagged.
            if (item.AlicotaDescPrevServidor < 0)
            {
                string msgCritica = string.Format("O campo \"Alícota de Desconto Previdenciário do Servidor\" não deve ser informado negativo. {0}", CriticasUtils.ObtemStringDadosServidorCriticaFolhaPagamento(item));
                AdicionaCritica(msgCritica, "", true);
            }

            base.Processar(item, linha);
        }
    }
}
