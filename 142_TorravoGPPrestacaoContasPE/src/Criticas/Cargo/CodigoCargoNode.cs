/*
 * Checks the Cargo code for presence and for a maximum of eight characters, and reports each
 * failing rule as its own message before calling the base Processar.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Cargo {
    public class CodigoCargoNode : CriticaNode<CargoDominio> {
        public CodigoCargoNode(IList<CamposCritica> criticas) :
            base("Cargo", criticas) { }
        public override void Processar(CargoDominio item, int linha) {
            if (string.IsNullOrWhiteSpace(item.CodigoCargo)) {
                var msg = string.Format("\"Código do Cargo\" está em branco. Campo Obrigatório. {0}", CriticasUtils.ObtemStringDadosCriticaCargo(item));
                base.AdicionaCritica(msg, "", true);
            }
            // The two checks are independent. A null code skips this one, "123456789" (9
            // characters) fails it while "12345678" passes, and a string of ten spaces fails both
            // checks.
            if (item.CodigoCargo != null && item.CodigoCargo.Length > 8) {
                var msg = string.Format("Código do Cargo \"{0}\". Este campo não pode ter mais de 08 caracteres. {1}",
                item.CodigoCargo, CriticasUtils.ObtemStringDadosCriticaCargo(item));
                base.AdicionaCritica(msg, "", true);
            }
            base.Processar(item, linha);
        }
    }
}
