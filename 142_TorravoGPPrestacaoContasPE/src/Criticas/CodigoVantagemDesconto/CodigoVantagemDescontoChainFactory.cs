/*
 * Builds the critique chain for vantagem/desconto records by linking four nodes in a fixed order:
 * the verba and code-length checks, then TipoLancamento, then Descricao, then the TCE code check.
 * Every node receives the same critiques list.
 */
namespace Torravo.GP.PrestacaoContas.PE.Criticas.CodigoVantagemDesconto
{
    using System.Collections.Generic;
    using Torravo.GP.PrestacaoContas.PE.Criticas.CodigoVantagemDesconto;
    using Torravo.GP.PrestacaoContas.PE.Dominio;
    using Torravo.GP.PrestacaoContas.Utils.Critica;

    public static class CodigoVantagemDescontoChainFactory
    {
        public static CriticaNode<CodigoVantagemDescontoDominio> BuildChain(string nomeArquivo, IList<CamposCritica> criticas)
        {
            var cpfServidor = new CodigoVantagemDescontoNode(criticas);
            cpfServidor
                .SetNext(new TipoLancamentoNode(criticas))
                .SetNext(new DescricaoNode(criticas))
                .SetNext(new CodigoVantagemDescontoTCENode(criticas));

            // Returns the head node, where callers start processing each record.
            return cpfServidor;
        }
    }
}
