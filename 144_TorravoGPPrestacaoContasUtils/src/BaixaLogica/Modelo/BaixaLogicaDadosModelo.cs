/*
 * One stored record of a competence: key, content and its content hash, with type and owning
 * header.
 */
using Torravo.GP.PrestacaoContas.Utils.BaixaLogica.Enum;

namespace Torravo.GP.PrestacaoContas.Utils.BaixaLogica.Modelo
{
    public class BaixaLogicaDadosModelo
    {
        public int ID { get; set; }
        public BaixaLogicaModelo FKBaixaLogica { get; set; }
        public TipoDadoBaixaLogicaDados TipoDado { get; set; }
        public string DsChave { get; set; }
        public string DsConteudo { get; set; }
        public string DsHash { get; set; }

    }
}
