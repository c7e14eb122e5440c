/*
 * Holds the settings handed to the library: two INI file paths, plus the server, database name,
 * user and password of a queue database. Either build it empty and set the properties, or pass all
 * six values to the second constructor.
 */
namespace GARMETIX.eSocial.Layouts
{
    public class ParametrosDLLeSocial : IParametrosDLLeSocial
    {
        public string CaminhoArquivoINIGP { get; set; }
        public string CaminhoArquivoINICP { get; set; }
        public string ServidorBancoFila { get; set; }
        public string NomeBancoFila { get; set; }
        public string UsuarioBancoFila { get; set; }
        public string SenhaBancoFila { get; set; }

        public ParametrosDLLeSocial() { }

        /// <summary>
        /// Assigns the arguments in parameter order with no checks, so null or empty values are
        /// stored exactly as given.
        /// </summary>
        public ParametrosDLLeSocial(string caminhoArquivoINIGP,
                                    string caminhoArquivoINICP,
                                    string servidorBancoFila,
                                    string nomeBancoFila,
                                    string usuarioBancoFila,
                                    string senhaBancoFila)
        {
            CaminhoArquivoINIGP = caminhoArquivoINIGP;
            CaminhoArquivoINICP = caminhoArquivoINICP;
            ServidorBancoFila = servidorBancoFila;
            NomeBancoFila = nomeBancoFila;
            UsuarioBancoFila = usuarioBancoFila;
            SenhaBancoFila = senhaBancoFila;
        }
    }
}
