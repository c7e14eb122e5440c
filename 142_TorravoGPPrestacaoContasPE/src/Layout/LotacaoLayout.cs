/*
 * XML item for one lotação entry, carrying the ItemLotacao root name. It pairs a required code of
 * at most 15 characters with a required name of at most 255. Both rules come from CustomValidators
 * attributes whose messages end with a {0} placeholder.
 */
using Torravo.GP.PrestacaoContas.PE.Criticas.CustomValidators;
using System.Xml.Serialization;

namespace Torravo.GP.PrestacaoContas.PE.Layout
{
    [XmlRoot("ItemLotacao", ElementName = "ItemLotacao")]
    public class LotacaoLayout : ItemLayout
    {
        [CustomStringLength(15, ErrorMessage = "Tamanho máximo para o campo Código de identificação da Lotação é de 15 posições. {0}")]
        [CustomRequired(ErrorMessage = "O campo \"Código de identificação da Lotação\" é obrigatório. {0}")]
        public string LotacaoCodigo { get; set; }
        [CustomStringLength(255, ErrorMessage = "Tamanho máximo para o campo Nomenclatura da Lotação é de 255 posições. {0}")]
        [CustomRequired(ErrorMessage = "O campo \"Nomenclatura da Lotação\" é obrigatório. {0}")]
        public string Nome{ get; set; }
    }
}
