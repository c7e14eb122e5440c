using System;
using System.Xml.Serialization;

namespace Torravo.GP.PrestacaoContas.PE.Layout
{
    /// <summary>
    /// Histórico Funcional (Correção)
    /// </summary>
    [XmlRoot(ElementName = "ItemHistoricoFuncional")]
    public class HistoricoFuncionalCorrecaoLayout : ItemLayout
    {
        /// <summary>
        /// Vínculo para Correção - Antigo
        /// </summary>
        public String CPFServidorAntigo { get; set; }
        /// <summary>
        /// Each correction carries the old, new and deletion versions of the link and movement;
        /// unused groups stay empty.
        /// </summary>
        public String MatriculaAntigo { get; set; }
        public String CodigoCargoAntigo { get; set; }
        public String TipoVinculoAntigo { get; set; }
        public String DataAdmissaoAntigo { get; set; }

        /// <summary>
        /// Histórico Funcional para Correção - Antigo
        /// </summary>
        public String TipoAtoPessoalAntigo { get; set; }
        /// <summary>
        /// Movement date is a string, written to the XML exactly as set.
        /// </summary>
        public String DataMovimentacaoAntigo { get; set; }


        /// <summary>
        /// Vínculo para Correção - Novo
        /// </summary>
        public String CPFServidorNovo { get; set; }
        /// <summary>
        /// The new group mirrors the old one field by field.
        /// </summary>
        public String MatriculaNovo { get; set; }
        public String CodigoCargoNovo { get; set; }
        public String TipoVinculoNovo { get; set; }
        public String DataAdmissaoNovo { get; set; }

        /// <summary>
        /// Hístorico Funcional para Correção - Novo
        /// </summary>
        public String TipoAtoPessoalNovo { get; set; }
        public String DataMovimentacaoNovo { get; set; }

        /// <summary>
        /// Vínculo para Correção - Excluir
        /// </summary>
        public String CPFServidorExclusao { get; set; }
        /// <summary>
        /// The deletion group uses the same key fields as the old group.
        /// </summary>
        public String MatriculaExclusao { get; set; }
        public String CodigoCargoExclusao { get; set; }
        public String TipoVinculoExclusao { get; set; }
        public String DataAdmissaoExclusao { get; set; }

        /// <summary>
        /// Histórico Funcional para Correção - Excluir
        /// </summary>
        public String TipoAtoPessoalExclusao { get; set; }
        public String DataMovimentacaoExclusao { get; set; }
    }
}
