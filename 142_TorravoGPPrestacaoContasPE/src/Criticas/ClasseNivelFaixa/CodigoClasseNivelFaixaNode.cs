/*
 * Heads the ClasseNivelFaixa chain and reports an item whose identifying code is null, empty or
 * whitespace. It describes the item with CriticasUtils.ObtemStringDadosCriticaClasseNivelFaixa,
 * then calls the base Processar.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.ClasseNivelFaixa {
    public class CodigoClasseNivelFaixaNode : CriticaNode<ClasseNivelFaixaDominio> {
        public CodigoClasseNivelFaixaNode(IList<CamposCritica> criticas) : base("Vínculo", criticas) { }
        public override void Processar(ClasseNivelFaixaDominio item, int linha) {
            if (string.IsNullOrWhiteSpace(item.CodigoClasseNivelFaixa)) {
                var msg = string.Format("O campo \"Código de identificação da Classe, Nível e faixa\" é obrigatório. {0}", CriticasUtils.ObtemStringDadosCriticaClasseNivelFaixa(item));
                base.AdicionaCritica(msg, "", true);
            }
            base.Processar(item, linha);
        }
    }
}
