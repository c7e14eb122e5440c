namespace Torravo.GP.PrestacaoContas.Utils.Critica
{
    /// <summary>
    /// One validation issue found in a record of a generated file. EhImpeditiva marks an issue
    /// that blocks the generation; the others only inform.
    /// </summary>
    public class CamposCritica
    {
        public string NomeArquivo { get; set; }
        public string Mensagem { get; set; }
        /// <summary>
        /// Where in the system the user fixes the issue, e.g. "SAGRES>De-Para>Tipo de Vínculo".
        /// </summary>
        public string Tutorial { get; set; }
        /// <summary>
        /// Source of the issue when it is not a field rule, e.g. "XSD".
        /// </summary>
        public string Tag { get; set; }
        public bool EhImpeditiva { get; set; }
    }
}
