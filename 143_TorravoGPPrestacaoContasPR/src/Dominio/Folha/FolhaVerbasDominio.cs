/*
 * Plain data record for one payroll item (verba) of a server. It holds the identifying entity,
 * CPF, matrícula and situation, the item's codes, name, value and single-character operator, and
 * empenho fields.
 */
namespace Torravo.GP.PrestacaoContas.PR.Dominio.Folha
{
    public class FolhaVerbasDominio
    {
        public int IdEntidadeOrigem { get; set; }

        /// <summary>
        /// Held as long, while FolhaServidorDominio uses ulong, so matching the two needs a
        /// conversion.
        /// </summary>
        public long NrCpf { get; set; }

        public string NrMatricula { get; set; }

        public ENUMSFolhaPgto.TipoDeSituacaoServidor IdTipoSituacaoServidor { get; set; }

        public int CdControleVerba { get; set; }

        public int CdVerba { get; set; }

        public string NmVerba { get; set; }

        public decimal VlVerba { get; set; }

        public char FlOperadorVerba { get; set; }

        public int NrEmpenho { get; set; }

        public int NrAnoEmpenho { get; set; }

        public int IdEntidadeOrigemEmpenho { get; set; }

        public string NovaMatricula { get; set; }
    }
}
