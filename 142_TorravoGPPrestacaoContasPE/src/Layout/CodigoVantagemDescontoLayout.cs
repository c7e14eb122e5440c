using Torravo.GP.PrestacaoContas.PE.Criticas;
using Torravo.GP.PrestacaoContas.PE.Criticas.CustomValidators;
using System;
using System.Xml.Serialization;

namespace Torravo.GP.PrestacaoContas.PE.Layout
{
    /// <summary>
    /// Código da Vantagem ou Desconto
    /// </summary>
    [XmlRoot(ElementName = "ItemCodigoVantagemDesconto")]
    public class CodigoVantagemDescontoLayout : ItemLayout
    {
        /// <summary>
        /// Código da vantagem ou desconto - RH
        /// </summary>
        [CustomRequired(ErrorMessage = "O campo \"Código da vantagem ou desconto\" é obrigatório. {0}")]
        public String CodigoVantagemDesconto { get; set; }

        /// <summary>
        /// Tipo de lançamento.
        /// </summary>
        [CustomRequired(ErrorMessage = "O campo \"Tipo de Lançamento\" é obrigatório. {0}")]
        public int TipoLancamento { get; set; }

        /// <summary>
        /// Descrição do código de vantagem ou desconto.
        /// </summary>
        [CustomStringLength(255, ErrorMessage = "Tamanho máximo para o campo \"Descrição da vantagem ou desconto\" é de 255 posições. {0}")]
        [CustomRequired(ErrorMessage = "O campo \"Descrição da vantagem ou desconto\" é obrigatório. {0}")]
        public String Descricao { get; set; }

        /// <summary>
        /// Código unificado de vantagens e descontos 
        /// </summary>
        public int CodigoVantagemDescontoTCE { get; set; }
    }
}
