/*
 * Builds the Vinculo validation chain of eight nodes that share the caller's criticas list. It
 * starts at CPFServidorNode, ends with the three OrigemBeneficio nodes, and returns that first
 * node.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Vinculo
{
    public static class VinculoChainFactory
    {
        public static CriticaNode<VinculoDominio> BuildChain(string nomeArquivo, IList<CamposCritica> criticas)
        {
            var chain = new CPFServidorNode(criticas);
            chain.SetNext(new MatriculaNode(criticas))
                .SetNext(new CodigoCargoNode(criticas))
                .SetNext(new TipoVinculoNode(criticas))
                .SetNext(new DataAdmissaoNode(criticas))
                .SetNext(new OrigemBeneficioMatriculaNode(criticas))
                .SetNext(new OrigemBeneficioNomeNode(criticas))
                .SetNext(new OrigemBeneficioCPFNode(criticas));

            return chain;
        }
    }
}
