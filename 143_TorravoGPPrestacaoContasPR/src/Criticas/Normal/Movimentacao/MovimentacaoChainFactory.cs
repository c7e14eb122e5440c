/*
 * Builds the ordered critique chain for Movimentacao items and returns its head,
 * IdEntidadeOrigemNode. Every node is constructed with the same critiques list, so all nodes share
 * the list the caller passed in.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Movimentacao
{
    public class MovimentacaoChainFactory
    {
        public static CriticaNode<MovimentacaoDominio> BuildChain(string nomeArquivo, System.Collections.Generic.IList<CamposCritica> criticas)
        {
            IdEntidadeOrigemNode listaCriticas = new IdEntidadeOrigemNode(criticas);

            // Each SetNext is called on the value returned by the previous call, in the order
            // written here. Moving a node changes when its checks run on each item.
            listaCriticas.SetNext(new NrCPFNode(criticas))
                .SetNext(new NrMatriculaNode(criticas))
                .SetNext(new NrAnoNode(criticas))
                .SetNext(new IdTipoSituacaoServidorNode(criticas))
                .SetNext(new IdTipoMovimentacaoNode(criticas))
                .SetNext(new IdEntidadeOrigemMovimentacaoNode(criticas))
                .SetNext(new CdControleFuncaoNode(criticas))
                .SetNext(new NrAtoMovimentacaoNode(criticas))                
                .SetNext(new DtPublicacaoAtoMovimentacaoNode(criticas))
                .SetNext(new DtInicioMovimentacaoNode(criticas))
                .SetNext(new IdTipoDocumentoNode(criticas))
                .SetNext(new NrNumeroNode(criticas))
                .SetNext(new NrAnoNode(criticas))
                .SetNext(new DtObitoNode(criticas))               
                .SetNext(new NrAtoOrigemMovimentacaoNode(criticas));

            return listaCriticas;
        }
    }
}
