/*
 * Requires the Cargo name and caps it at 255 characters, adding a message for each failed rule and
 * always continuing to the base Processar.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Cargo {
    public class NomeNode : CriticaNode<CargoDominio> {
        public NomeNode(IList<CamposCritica> criticas) :
            base("Cargo", criticas) { }
        public override void Processar(CargoDominio item, int linha) {
            if (string.IsNullOrWhiteSpace(item.Nome)) {
                var msg = string.Format("\"Nome do Cargo\" está em branco. Campo Obrigatório. {0}", CriticasUtils.ObtemStringDadosCriticaCargo(item));
                base.AdicionaCritica(msg, "", true);
            }
            // The whitespace guard keeps the two messages mutually exclusive. A blank name of any
            // length gets only the first message, and a 256-character name gets only the second.
            if (!string.IsNullOrWhiteSpace(item.Nome) && item.Nome.Length > 255) {
                var msg = string.Format("\"Nome do cargo\" não pode ter mais de 255 caracteres. {0}", CriticasUtils.ObtemStringDadosCriticaCargo(item));
                base.AdicionaCritica(msg, "", true);
            }
            base.Processar(item, linha);
        }
    }
}
