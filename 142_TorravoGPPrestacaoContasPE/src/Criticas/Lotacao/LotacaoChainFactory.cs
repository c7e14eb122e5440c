/*
 * Builds the Lotação chain: the code check runs first, then the name check, both sharing the
 * caller's critique list. The head node is returned.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Lotacao
{
    public static class LotacaoChainFactory
    {
        public static CriticaNode<LotacaoDominio> BuildChain(string nomeArquivo, IList<CamposCritica> criticas)
        {
            var codigoLotacaoNode = new LotacaoCodigoNode(criticas);
            codigoLotacaoNode
                .SetNext(new NomeNode(criticas));

            return codigoLotacaoNode;
        }
    }
}
