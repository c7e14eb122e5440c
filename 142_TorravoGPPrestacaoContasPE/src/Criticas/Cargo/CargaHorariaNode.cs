using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Cargo {
    public class CargaHorariaNode : CriticaNode<CargoDominio> {
        public CargaHorariaNode(IList<CamposCritica> criticas) :
            base("Cargo", criticas) { }
        public override void Processar(CargoDominio item, int linha) {
            // Zero counts as missing along with negatives, so 0 and -4 both produce the message
            // while 1 passes. The check never skips the base Processar call that follows.
            if (item.CargaHoraria <= 0) {
                var msg = string.Format(@"O campo ""Carga horária Semanal"" é obrigatório. {0}", CriticasUtils.ObtemStringDadosCriticaCargo(item));
                base.AdicionaCritica(msg, "", true);
            }
            base.Processar(item, linha);
        }
    }
}
