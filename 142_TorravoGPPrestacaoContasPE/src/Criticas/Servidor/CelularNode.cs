/*
 * Celular link in the Servidor chain; it checks nothing and only forwards the item and line number
 * to base.Processar.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Servidor
{
    public class CelularNode : CriticaNode<ServidorDominio>
    {
        public CelularNode(IList<CamposCritica> criticas)
            : base("Servidor", criticas)
        {
        }

        public override void Processar(ServidorDominio item, int linha)
        {
            base.Processar(item, linha);
        }
    }
}
