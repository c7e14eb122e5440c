namespace Torravo.GP.PrestacaoContas.PR.Layout
{
    /// <summary>
    /// One line of the SIAP Inscritos file, its fields in file order.
    /// </summary>
    public class Inscritos
    {
        public string nroEdital { get; set; }
        public string anoEdital { get; set; }
        public int tipoSelecao { get; set; }
        public string codigoOpcaoCargoOferecido { get; set; }
        public string CPFInscritro { get; set; }
        public string nomeInscrito { get; set; }
        public string portadorDeficiencia { get; set; }
        public string afroDescedente { get; set; }
        public string indio { get; set; }
        public string cargoSemInscritos { get; set; }
        public int codigoEntidadeOrigem { get; set; }
    }
}
