/*
 * Builds the Cargo validation chain of six nodes that all share the caller's criticas list.
 * SetNext links them from the cargo code through name, schooling, workload and CBO code to the
 * creation law.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Cargo {
    public static class CargoChainFactory {
        public static CriticaNode<CargoDominio> BuildChain(string nomeArquivo, IList<CamposCritica> criticas) {
            var chain = new CodigoCargoNode(criticas);
            chain.SetNext(new NomeNode(criticas))
                .SetNext(new EscolaridadeNode(criticas))
                .SetNext(new CargaHorariaNode(criticas))
                .SetNext(new CBOCodigoNode(criticas))
                .SetNext(new LeiCargoNode(criticas));

            // Returns the head node, so every item enters the chain at CodigoCargoNode.
            return chain;
        }
    }
}
