/*
 * Performs no check of its own: Processar only forwards to base.Processar, so this node adds
 * nothing beyond what the base class does.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Servidor
{
    public class OrgaoClasseNumeroNode : CriticaNode<ServidorDominio>
    {
        public OrgaoClasseNumeroNode(IList<CamposCritica> criticas) : base(nameof(Servidor), criticas)
        {}

        public override void Processar(ServidorDominio item, int linha)
        {
            base.Processar(item, linha);
        }
    }
}
