using System;
using System.Xml.Serialization;

namespace Torravo.GP.PrestacaoContas.PE.Layout
{
    /// <summary>
    /// Classe, Nível e Faixa (Correção)
    /// </summary>
    [XmlRoot(ElementName = "ItemClasseNivelFaixa")]
    public class ClasseNivelFaixaCorrecaoLayout : ItemLayout
    {
        /// <summary>
        /// Classe, Nível e Faixa para Correção - Antigo
        /// </summary>
        public String CodigoCargoAntigo { get; set; }
        /// <summary>
        /// Correction items carry the old, new and deletion pairs of cargo and class code.
        /// </summary>
        public String CodigoClasseNivelFaixaAntigo { get; set; }

        /// <summary>
        /// Classe, Nível e Faixa para Correção - Novo
        /// </summary>
        public String CodigoCargoNovo { get; set; }
        /// <summary>
        /// The new pair mirrors the old pair; no validation attributes apply here.
        /// </summary>
        public String CodigoClasseNivelFaixaNovo { get; set; }

        /// <summary>
        /// Classe, Nível e Faixa para Correção - Excluir
        /// </summary>
        public String CodigoCargoExclusao { get; set; }
        public String CodigoClasseNivelFaixaExclusao { get; set; }
    }
}
