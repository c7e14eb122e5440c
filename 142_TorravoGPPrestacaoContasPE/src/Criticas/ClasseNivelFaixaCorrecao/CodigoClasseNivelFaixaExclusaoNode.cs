/*
 * Declares the six ClasseNivelFaixaCorrecao nodes that the chain factory links. None of them
 * checks a field: each Processar only passes the item and line to the base implementation, so
 * these nodes add no messages of their own.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.ClasseNivelFaixaCorrecao {
    /// <summary>
    /// Declared first here but linked last. The classes in this file appear in the reverse of the
    /// chain order, which starts at CodigoCargoAntigoNode.
    /// </summary>
    public class CodigoClasseNivelFaixaExclusaoNode : CriticaNode<ClasseNivelFaixaCorrecaoDominio> {
        public CodigoClasseNivelFaixaExclusaoNode(IList<CamposCritica> criticas) : base("ClasseNivelFaixaCorrecao", criticas) { }
        public override void Processar(ClasseNivelFaixaCorrecaoDominio item, int linha) {
            base.Processar(item, linha);
        }
    }

    /// <summary>
    /// Fifth in the chain, just before CodigoClasseNivelFaixaExclusaoNode.
    /// </summary>
    public class CodigoCargoExclusaoNode : CriticaNode<ClasseNivelFaixaCorrecaoDominio> {
        public CodigoCargoExclusaoNode(IList<CamposCritica> criticas) : base("ClasseNivelFaixaCorrecao", criticas) { }
        public override void Processar(ClasseNivelFaixaCorrecaoDominio item, int linha) {
            base.Processar(item, linha);
        }
    }

    public class CodigoClasseNivelFaixaNovoNode : CriticaNode<ClasseNivelFaixaCorrecaoDominio> {
        public CodigoClasseNivelFaixaNovoNode(IList<CamposCritica> criticas) : base("ClasseNivelFaixaCorrecao", criticas) { }
        public override void Processar(ClasseNivelFaixaCorrecaoDominio item, int linha) {
            base.Processar(item, linha);
        }
    }

    /// <summary>
    /// Third in the chain, after the two old-value nodes and before CodigoClasseNivelFaixaNovoNode.
    /// </summary>
    public class CodigoCargoNovoNode : CriticaNode<ClasseNivelFaixaCorrecaoDominio> {
        public CodigoCargoNovoNode(IList<CamposCritica> criticas) : base("ClasseNivelFaixaCorrecao", criticas) { }
        public override void Processar(ClasseNivelFaixaCorrecaoDominio item, int linha) {
            base.Processar(item, linha);
        }
    }

    public class CodigoClasseNivelFaixaAntigoNode : CriticaNode<ClasseNivelFaixaCorrecaoDominio> {
        public CodigoClasseNivelFaixaAntigoNode(IList<CamposCritica> criticas) : base("ClasseNivelFaixaCorrecao", criticas) { }
        public override void Processar(ClasseNivelFaixaCorrecaoDominio item, int linha) {
            base.Processar(item, linha);
        }
    }

    /// <summary>
    /// Head of the chain returned by ClasseNivelFaixaCorrecaoChainFactory, so every correction item
    /// reaches this node first.
    /// </summary>
    public class CodigoCargoAntigoNode : CriticaNode<ClasseNivelFaixaCorrecaoDominio> {
        public CodigoCargoAntigoNode(IList<CamposCritica> criticas) : base("ClasseNivelFaixaCorrecao", criticas) { }
        public override void Processar(ClasseNivelFaixaCorrecaoDominio item, int linha) {
            base.Processar(item, linha);
        }
    }
}
