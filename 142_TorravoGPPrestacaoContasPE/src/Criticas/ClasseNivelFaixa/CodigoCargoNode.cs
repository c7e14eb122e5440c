/*
 * Holds the cargo-code position in the ClasseNivelFaixa chain but checks nothing: Processar only
 * forwards the item and line to the base implementation.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.ClasseNivelFaixa {
    public class CodigoCargoNode : CriticaNode<ClasseNivelFaixaDominio> {
        public CodigoCargoNode(IList<CamposCritica> criticas) : base("ClasseNivelFaixa", criticas) { }
        public override void Processar(ClasseNivelFaixaDominio item, int linha) {
            base.Processar(item, linha);
        }
    }
}
