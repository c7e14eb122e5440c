/*
 * Adds no critique for the Complemento field, blank or not; the link only forwards the item and
 * line number to base.Processar.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Servidor
{
    public class ComplementoNode : CriticaNode<ServidorDominio>
    {
        public ComplementoNode(IList<CamposCritica> criticas)
            : base("Servidor", criticas)
        {
        }

        public override void Processar(ServidorDominio item, int linha)
        {
            base.Processar(item, linha);
        }
    }
}
