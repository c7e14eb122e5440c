/*
 * Rejects a Cargo item whose CBO code is null, empty or only whitespace, adding one message that
 * ends with the item's identifying text. No length or format check is made, and the base Processar
 * runs afterwards either way.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Cargo {
    public class CBOCodigoNode : CriticaNode<CargoDominio> {
        public CBOCodigoNode(IList<CamposCritica> criticas) :
            base("Cargo", criticas) { }
        public override void Processar(CargoDominio item, int linha) {
            if (string.IsNullOrWhiteSpace(item.CBOCodigo)) {
                var msg = string.Format("\"Código CBO do Cargo\" deve ser informado. Campo obrigatório. {0}", CriticasUtils.ObtemStringDadosCriticaCargo(item));
                base.AdicionaCritica(msg, "", true);
            }
            base.Processar(item, linha);
        }
    }
}
