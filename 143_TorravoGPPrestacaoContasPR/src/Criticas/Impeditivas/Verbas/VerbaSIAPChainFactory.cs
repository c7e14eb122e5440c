/*
 * Builds a critique chain made of one VerbaSIAPNode that writes into the given criticas list.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Impeditivas.Verbas
{
    public class VerbaSIAPChainFactory
    {
        public static CriticaNode<VerbaSIAPDominio> BuildChain(string nomeArquivo,
            IList<CamposCritica> criticas)
        {
            var node = new VerbaSIAPNode(criticas);

            return node;
        }
    }
}
