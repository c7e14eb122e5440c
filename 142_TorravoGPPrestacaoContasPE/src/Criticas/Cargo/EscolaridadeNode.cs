/*
 * Reports a Cargo schooling value that Enums.ValorExisteNoEnum does not find in EscolaridadePE,
 * and echoes the rejected value in the message.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Cargo {
    public class EscolaridadeNode : CriticaNode<CargoDominio> {
        public EscolaridadeNode(IList<CamposCritica> criticas) :
            base("Cargo", criticas) { }
        public override void Processar(CargoDominio item, int linha) {
            if (!Enums.ValorExisteNoEnum(item.Escolaridade, typeof(Enums.EscolaridadePE), true)) {
                var msg = string.Format(@"Foi informado ""{0}"" para o campo ""Escolaridade"", este é um valor inválido, verifique o vínculo entre a Tabela De-Para com SAGRES. {1}",
                 item.Escolaridade, CriticasUtils.ObtemStringDadosCriticaCargo(item));
                // Unlike the other Cargo nodes, passes a SAGRES table path as the second argument
                // instead of an empty string.
                base.AdicionaCritica(msg, "SAGRES>Tabelas>Escolaridade Mínima do Cargo", true);
            }
            base.Processar(item, linha);
        }
    }
}
