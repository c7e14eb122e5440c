/*
 * Servidor chain node that adds no critica of its own. Processar only passes the item and line to
 * the base CriticaNode, under the file name "Servidor".
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio.Servidor;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Servidor
{
    public class FlRecebimentoChequeNode : Utils.Critica.CriticaNode<ServidorDominio>
    {
        public FlRecebimentoChequeNode(IList<Utils.Critica.CamposCritica> criticas) : base("Servidor", criticas)
        {}

        public override void Processar(ServidorDominio item, int linha)
        {
            base.Processar(item, linha);
        }
    }
}
