/*
 * Chains six ClasseNivelFaixaCorrecao nodes over the shared criticas list in pairs of cargo code
 * and class code, for the old, new and exclusion values in that order. It returns the first node.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.ClasseNivelFaixaCorrecao {
    public static class ClasseNivelFaixaCorrecaoChainFactory {
        public static CriticaNode<ClasseNivelFaixaCorrecaoDominio> BuildChain(string nomeArquivo, IList<CamposCritica> criticas) {
            var chain = new CodigoCargoAntigoNode(criticas);
            chain.SetNext(new CodigoClasseNivelFaixaAntigoNode(criticas))
                .SetNext(new CodigoCargoNovoNode(criticas))
                .SetNext(new CodigoClasseNivelFaixaNovoNode(criticas))
                .SetNext(new CodigoCargoExclusaoNode(criticas))
                .SetNext(new CodigoClasseNivelFaixaExclusaoNode(criticas));

            return chain;
        }
    }
}
