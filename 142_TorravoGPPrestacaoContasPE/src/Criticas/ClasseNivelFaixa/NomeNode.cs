/*
 * Requires the ClasseNivelFaixa name to be non-blank. Unlike the Cargo name node there is no
 * length limit, so any non-whitespace text passes, and the base Processar is called afterwards in
 * every case.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.ClasseNivelFaixa {
    public class NomeNode : CriticaNode<ClasseNivelFaixaDominio> {
        public NomeNode(IList<CamposCritica> criticas) : base("ClasseNivelFaixa", criticas) { }
        public override void Processar(ClasseNivelFaixaDominio item, int linha) {
            if (string.IsNullOrWhiteSpace(item.Nome)) {
                var msg = string.Format("O campo \"Nomenclatura da classe, nível e faixa\" é obrigatório. {0}", CriticasUtils.ObtemStringDadosCriticaClasseNivelFaixa(item));
                base.AdicionaCritica(msg, "", true);
            }

            base.Processar(item, linha);
        }
    }
}
