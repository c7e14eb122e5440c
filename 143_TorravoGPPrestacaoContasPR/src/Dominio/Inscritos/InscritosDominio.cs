using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSAdmissao;

namespace Torravo.GP.PrestacaoContas.PR.Dominio.Inscritos
{
    /// <summary>
    /// One candidate of a contest for a post, or one post with no candidates
    /// (CargoNaoPossuiInscritos = "S"). The flags hold "S" or "N".
    /// </summary>
    public class InscritosDominio
    {
        public int CodigoNumeroAno { get; set; }
        public TipoSelecao TipoSelecao { get; set; }
        public string CodigoOpcaoCargoOferecido { get; set; }
        public string CPFInscrito { get; set; }
        public string NomeInscrito { get; set; }
        public string EhPortadorDeficiencia { get; set; }
        public string EhAfrodescedente { get; set; }
        public string EhIndio { get; set; }
        public string CargoNaoPossuiInscritos { get; set; }
        public int CodigoEntidadeOrigem { get; set; }
    }
}
