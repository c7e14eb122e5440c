/*
 * Checks that the running extractor DLL and the installed communicator application match the
 * versions the program expects. The DLL version comes from the executing assembly through
 * VersaoDLLeSocialFila and is compared, as a long, with the value stored under VersaoExtrator. The
 * communicator version comes from the API client built in the constructor and is compared with a
 * compiled-in constant. Each check logs its mismatch and returns false, and
 * ValidaCompatibilidadeVersoesExtratorEComunicador runs both.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica;
using NLog;

namespace GARMETIX.eSocial.eSocialFila
{
    public class ValidacaoCompatibilidadeVersoes
    {
        public APIComunicador API { get; set; }
        static Logger logger = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Creates the client with Criar's defaults, so the stored URL and cloud parameters are
        /// read here and the extractor database must already be reachable.
        /// </summary>
        public ValidacaoCompatibilidadeVersoes()
        {
            API = APIComunicacaoEletronicaFactory.Criar();
        }

        /// <summary>
        /// A blank result from JustNumbers yields 0 instead of a parse error. Any other result must
        /// parse as a long, or long.Parse throws.
        /// </summary>
        private long ObtemVersaoDllExtrator()
        {
            var dllVersao = new VersaoDLLeSocialFila();
            var versaoStr = dllVersao.ObterVersao(true);
            versaoStr = GARMETIX.GP.Utils.StringExtensions.JustNumbers(versaoStr);
            if (string.IsNullOrWhiteSpace(versaoStr))
            {
                return 0;
            }
            return long.Parse(versaoStr);
        }

        public long ObterVersaoExtratorGravadaNoBanco()
        {
            long versaoExtrator = 0;
            // TryParse leaves 0 when the key is missing or not numeric, so an unset stored version
            // never fails the extractor check.
            long.TryParse(ParametrosESocialExtrator.ObterVersaoExtratorGravadaNoBanco(), out versaoExtrator);
            return versaoExtrator;
        }

        public long GravarVersaoDllNoBanco()
        {
            var versaoExtratorDLL = ObtemVersaoDllExtrator();

            ParametrosESocialExtrator.AdicionarOuAlterar(ParametrosESocialExtrator.ConstantesChavesParametros.VersaoExtrator, versaoExtratorDLL.ToString());
            return versaoExtratorDLL;
        }

        public bool VersaoExtratorEstaCompativel()
        {
            long versaoExtratorDLL = ObtemVersaoDllExtrator();
            long versaoExtratorGravadaNoBanco;

            var erro = "";

            versaoExtratorGravadaNoBanco = ObterVersaoExtratorGravadaNoBanco();

            // Only a stored version newer than the DLL is an error. An equal or older stored
            // version passes, so an upgraded DLL runs before GravarVersaoDllNoBanco records it.
            if (versaoExtratorGravadaNoBanco > versaoExtratorDLL)
            {
                erro = $"Versão do Extrator salva no banco de dados ({string.Format("{0:000\\.00\\.00\\.000}", versaoExtratorGravadaNoBanco)})," +
                       $" é maior que a versão da dll do ExtratorFilaESocial ({ string.Format("{0:000\\.00\\.00\\.000}", versaoExtratorDLL)})." +
                       $" Por favor, Atualize o Kit Extrator.";

                logger.Error(erro);
            }

            return erro.Length == 0;
        }

        public int ObtemVersaoComunicadorInstalada()
        {
            var infoComunicador = new APIComunicacaoEletronica.Models.Responses.InfoComunicador();
            infoComunicador = API.ObterInfoComunicador();

            if (infoComunicador == null || string.IsNullOrWhiteSpace(infoComunicador.versao))
            {
                return 0;
            }

            // int.Parse throws on a non-numeric version string. Only null or blank maps to 0,
            // which then fails the comparison below unless the expected constant is also 0.
            return int.Parse(infoComunicador.versao);
        }

        public bool VersaoComunicadorEstaCompativel()
        {
            long versaoComunicadorExtratorEsperada = APIComunicacaoEletronica.APIComunicadorLocal.ConstantesVersaoComunicador.VersaoDoComunicador;
            long versaoComunicadorExtratorInstalada = ObtemVersaoComunicadorInstalada();
            var erro = "";
            // Any difference fails: a newer and an older installed version both log an error, and
            // only the message wording differs.
            if (versaoComunicadorExtratorEsperada < versaoComunicadorExtratorInstalada)
            {
                erro = $"Versão do Comunicador salva no ExtratorFilaESocial ({ string.Format("{0:000}", versaoComunicadorExtratorEsperada)})," +
                       $" é menor que a versão instalada da aplicação Comunicação Eletrônica ({string.Format("{0:000}", versaoComunicadorExtratorInstalada)})." +
                       $" Por favor, Atualize o Pacote da aplicação Comunicação Eletrônica.";

                logger.Error(erro);
            }
            else if (versaoComunicadorExtratorEsperada > versaoComunicadorExtratorInstalada)
            {
                erro = $"Versão do Comunicador salva no ExtratorFilaESocial ({ string.Format("{0:000}", versaoComunicadorExtratorEsperada)})," +
                       $" é maior que a versão instalada da aplicação Comunicação Eletrônica ({string.Format("{0:000}", versaoComunicadorExtratorInstalada)})." +
                       $" Por favor, Atualize o Pacote da aplicação Comunicação Eletrônica.";

                logger.Error(erro);
            }

            return erro.Length == 0;
        }

        public bool ValidaCompatibilidadeVersoesExtratorEComunicador()
        {
            // Both checks run before the results are combined, so a failing extractor check does
            // not skip the communicator check or its logging.
            bool versaoExtratorOk = VersaoExtratorEstaCompativel();
            bool versaoComunicadorOk = VersaoComunicadorEstaCompativel();

            return versaoExtratorOk && versaoComunicadorOk;
        }
    }
}
