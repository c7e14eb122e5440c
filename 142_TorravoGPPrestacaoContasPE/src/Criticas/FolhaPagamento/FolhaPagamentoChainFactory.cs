/*
 * Builds the payroll check chain in a fixed order and returns its first node, the only reference
 * the caller receives.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.FolhaPagamento
{
    public static class FolhaPagamentoChainFactory
    {
        public static CriticaNode<FolhaPagamentoDominio> BuildChain(string nomeArquivo, IList<CamposCritica> criticas)
        {
            // All fourteen nodes are built with the caller's criticas list, so every node works
            // with that same collection rather than one of its own.
            CPFServidorNode noCPFServidorNode = new CPFServidorNode(criticas);
            // Each SetNext is called on whatever the previous call returned, so the order written
            // here is the chain's order. A new node must be inserted at the point in this list
            // where its check should run.
            noCPFServidorNode.SetNext(new MatriculaNode(criticas))
                .SetNext(new CodigoCargoNode(criticas))
                .SetNext(new TipoVinculoNode(criticas))
                .SetNext(new DataAdmissaoNode(criticas))
                .SetNext(new MesFolhaNode(criticas))
                .SetNext(new AnoFolhaNode(criticas))
                .SetNext(new TipoFolhaNode(criticas))
                .SetNext(new BaseCalcPrevServidorNode(criticas))
                .SetNext(new BaseCalcPrevPatronalNode(criticas))
                .SetNext(new BaseCalculoIRNode(criticas))
                .SetNext(new AlicotaDescPrevServidorNode(criticas))
                .SetNext(new AlicotaDescPrevPatronalNode(criticas))
                .SetNext(new ValorDescPrevPatronalNode(criticas))
                ;



            return noCPFServidorNode;
        }
    }
}
