/*
 * Links four ClasseNivelFaixa nodes, all writing to the caller's criticas list, and returns the
 * head. CodigoCargoNode and NomeNode resolve to this namespace's own classes, not the Cargo ones,
 * because that namespace is not imported.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.ClasseNivelFaixa {
    public static class ClasseNivelFaixaChainFactory {
        public static CriticaNode<ClasseNivelFaixaDominio> BuildChain(string nomeArquivo, IList<CamposCritica> criticas) {
            var chain = new CodigoClasseNivelFaixaNode(criticas);
            chain.SetNext(new CodigoCargoNode(criticas))
                .SetNext(new NomeNode(criticas))
                .SetNext(new VencimentoBaseNode(criticas));

            return chain;
        }
    }
}
