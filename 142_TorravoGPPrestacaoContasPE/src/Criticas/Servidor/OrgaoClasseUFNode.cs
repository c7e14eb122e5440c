/*
 * Link for the professional-body UF in the Servidor chain; it adds no critique and only forwards
 * the item and line to base.Processar.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Servidor
{
    public class OrgaoClasseUFNode : CriticaNode<ServidorDominio>
    {
        public OrgaoClasseUFNode(IList<CamposCritica> criticas)
            : base("Servidor", criticas)
        {
        }

        public override void Processar(ServidorDominio item, int linha)
        {
            base.Processar(item, linha);
        }
    }
}
