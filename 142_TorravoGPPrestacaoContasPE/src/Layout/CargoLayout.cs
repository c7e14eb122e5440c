using Torravo.GP.PrestacaoContas.PE.Criticas;
using Torravo.GP.PrestacaoContas.PE.Criticas.CustomValidators;
using System;
using System.Xml.Serialization;

namespace Torravo.GP.PrestacaoContas.PE.Layout
{
    /// <summary>
    /// Item Cargo
    /// </summary>
    [XmlRoot(ElementName = "ItemCargo")]
    public class CargoLayout : ItemLayout
    {
        /// <summary>
        /// Código do Cargo.
        /// </summary>
        [CustomStringLength(8, ErrorMessage = "Tamanho máximo para o campo Código do Cargo é de 8 posições. {0}")]
        public String CodigoCargo { get; set; }

        /// <summary>
        /// Nomenclatura do Cargo.
        /// </summary>
        [CustomStringLength(255, ErrorMessage = "Tamanho máximo para o campo Nome é de 255 posições. {0}")]
        public String Nome { get; set; }

        /// <summary>
        /// Escolaridade exigida para ocupar o cargo.
        /// </summary>
        [CustomRegularExpression("^(?:[0-8])$", ErrorMessage = "Escolaridade deve estar entre 0 e 8. {0}")]
        public int Escolaridade { get; set; }
        
        /// <summary>
        /// Carga horária do cargo, em horas.
        /// </summary>
        public int CargaHoraria { get; set; }

        /// <summary>
        /// Código Brasileiro de Ocupação.
        /// </summary>
        public String CBOCodigo { get; set; }

        /// <summary>
        /// A legislação de criação do cargo somente é permitido alterar caracteres vazio no campo – para a opção “sem legislação”.
        /// </summary>
        [CustomStringLength(255, ErrorMessage = "Tamanho máximo para o campo Lei Criação é de 255 posições. {0}")]
        public String LeiCriacao { get; set; }
    }    
}
