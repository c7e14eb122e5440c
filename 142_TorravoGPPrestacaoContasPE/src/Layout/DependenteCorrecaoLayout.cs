using System;
using System.Xml.Serialization;

namespace Torravo.GP.PrestacaoContas.PE.Layout
{
    /// <summary>
    /// Dependente (Correção)
    /// </summary>
    [XmlRoot(ElementName = "ItemDependenteCorrecao")]
    public class DependenteCorrecaoLayout : ItemLayout
    {
        /// <summary>
        /// Vínculo para Correção - Antigo
        /// </summary>
        public String CPFServidorAntigo { get; set; }
        /// <summary>
        /// Each correction carries the old, new and deletion versions of the same fields; a group
        /// stays empty when that action does not apply.
        /// </summary>
        public String MatriculaAntigo { get; set; }
        public String CodigoCargoAntigo { get; set; }
        public String TipoVinculoAntigo { get; set; }
        public String DataAdmissaoAntigo { get; set; }

        /// <summary>
        /// Dependente para Correção - Antigo
        /// </summary>
        public String NomeAntigo { get; set; }
        /// <summary>
        /// Dates are kept as strings here, so the text is written to the XML in whatever format the
        /// caller sets.
        /// </summary>
        public String DataNascimentoAntigo { get; set; }


        /// <summary>
        /// Vínculo para Correção - Novo
        /// </summary>
        public String CPFServidorNovo { get; set; }
        /// <summary>
        /// The new group mirrors the old group field by field, so a correction item pairs the two
        /// link identities.
        /// </summary>
        public String MatriculaNovo { get; set; }
        public String CodigoCargoNovo { get; set; }
        public String TipoVinculoNovo { get; set; }
        public String DataAdmissaoNovo { get; set; }
        
        /// <summary>
        /// Dependente para Correção - Novo
        /// </summary>
        public String NomeNovo { get; set; }
        public String DataNascimentoNovo { get; set; }

        /// <summary>
        /// Vínculo para Correção - Excluir
        /// </summary>
        public String CPFServidorExclusao { get; set; }
        /// <summary>
        /// The deletion group identifies the link and dependent to be removed with the same key
        /// fields as the old group.
        /// </summary>
        public String MatriculaExclusao { get; set; }
        public String CodigoCargoExclusao { get; set; }
        public String TipoVinculoExclusao { get; set; }
        public String DataAdmissaoExclusao { get; set; }

        /// <summary>
        /// Dependente para Correção - Excluir
        /// </summary>
        public String NomeExclusao { get; set; }
        public String DataNascimentoExclusao { get; set; }
    }
}
