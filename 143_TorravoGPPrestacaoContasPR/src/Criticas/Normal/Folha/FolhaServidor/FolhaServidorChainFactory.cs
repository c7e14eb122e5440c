/*
 * Assembles the critique chain for per-servidor payroll rows. Eleven field nodes, all writing into
 * the same criticas list, are linked in the order below, and the first node is returned as the
 * chain's entry point.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Folha.FolhaServidor
{
    public static class FolhaServidorChainFactory
    {
        public static CriticaNode<FolhaServidorDominio> BuildChain(string nomeArquivo, IList<CamposCritica> criticas)
        {
            var node = new IdEntidadeOrigemNode(criticas);
            // Each SetNext result receives the next node, so reordering these calls changes the
            // order in which the fields are checked.
            node.SetNext(new NrCpfNode(criticas))
                .SetNext(new NrMatriculaNode(criticas))
                .SetNext(new IdTipoSituacaoServidorNode(criticas))
                .SetNext(new IdTipoAtivoNode(criticas))
                .SetNext(new CdControleFuncaoNode(criticas))
                .SetNext(new NmFuncaoNode(criticas))
                .SetNext(new DsLotacaoNode(criticas))
                .SetNext(new NrPercentualPatronalNode(criticas))
                .SetNext(new NrPercentualDescontoServidorNode(criticas))
                .SetNext(new IdTipoVinculoNode(criticas));

            return node;
        }
    }
}
