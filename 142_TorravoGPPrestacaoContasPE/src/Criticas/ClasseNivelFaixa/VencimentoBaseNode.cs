/*
 * Rejects only a negative base salary on a ClasseNivelFaixa item. Zero passes, unlike the Cargo
 * workload check, while -1 is reported, and processing always continues to the base Processar.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.ClasseNivelFaixa {
    public class VencimentoBaseNode : CriticaNode<ClasseNivelFaixaDominio> {
        public VencimentoBaseNode(IList<CamposCritica> criticas) : base("ClasseNivelFaixa", criticas) { }
        public override void Processar(ClasseNivelFaixaDominio item, int linha) {
            if (item.VencimentoBase < 0) {
                var msg = string.Format("O campo \"Vencimento Base\" não deve ser negativo. {0}", CriticasUtils.ObtemStringDadosCriticaClasseNivelFaixa(item));
                base.AdicionaCritica(msg, "", true);
            }
            base.Processar(item, linha);
        }
    }
}
