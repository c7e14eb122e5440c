/*
 * Requires the Cargo creation-law number and limits it to 255 characters, with each rule adding
 * its own message before the base Processar runs.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Cargo {
    public class LeiCargoNode : CriticaNode<CargoDominio> {
        public LeiCargoNode(IList<CamposCritica> criticas) :
            base("Cargo", criticas) { }
        public override void Processar(CargoDominio item, int linha) {
            if (string.IsNullOrWhiteSpace(item.LeiCriacao)) {
                var msg = string.Format("\"Numero da Lei de Criação do Cargo\" é Obrigatório. {0}", CriticasUtils.ObtemStringDadosCriticaCargo(item));
                base.AdicionaCritica(msg, "", true);
            }

            // Whitespace-only values are excluded here, so 300 spaces report only the
            // missing-value message. A value of 256 visible characters reports only the length
            // message.
            if (!string.IsNullOrWhiteSpace(item.LeiCriacao) && item.LeiCriacao.Length > 255) {
                var msg = string.Format("\"Numero da Lei de Criação do Cargo\" não pode ter mais de 255 caracteres. {0}", CriticasUtils.ObtemStringDadosCriticaCargo(item));
                base.AdicionaCritica(msg, "", true);
            }
            base.Processar(item, linha);
        }
    }
}
