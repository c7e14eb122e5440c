
/*
 * Plain data record for one server in a payroll. It carries the identifying fields used by the
 * server critiques (entity, CPF as ulong, matrícula and situation type), plus function, lotação,
 * percentage fields, bond type and NovaMatricula. It has no behaviour.
 */
namespace Torravo.GP.PrestacaoContas.PR.Dominio.Folha
{
    public class FolhaServidorDominio
    {
        public int IdEntidadeOrigem { get; set; }

        public ulong NrCpf { get; set; }

        public string NrMatricula { get; set; }

        public ENUMSFolhaPgto.TipoDeSituacaoServidor IdTipoSituacaoServidor { get; set; }

        public ENUMSFolhaPgto.TipoDeAtivo IdTipoAtivo { get; set; }

        public long CdControleFuncao { get; set; }

        public string NmFuncao { get; set; }

        public string DsLotacao { get; set; }

        public decimal NrPercentualPatronal { get; set; }

        public decimal NrPercentualDescontoServidor { get; set; }

        public ENUMSFolhaPgto.TipoDeVinculo IdTipoVinculo { get; set; }

        public string NovaMatricula { get; set; }
    }
}
