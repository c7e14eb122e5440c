/*
 * Builds the worker-identification block of a version 02.05.00 S-2306 event from a dynamically
 * typed payload, copying the CPF only when it passes the validity check and the category code
 * padded to three digits.
 */
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2306
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        #region private eSocialEvtTSVAltContrIdeTrabSemVinculo PreencherTrabalhador(dynamic eventoProcessar)

        private GARMETIX.eSocial.Layouts.ver02_05_00.S2306.eSocialEvtTSVAltContrIdeTrabSemVinculo
            PreencherTrabalhador(dynamic eventoProcessar)
        {
            var xml = new GARMETIX.eSocial.Layouts.ver02_05_00.S2306.
                eSocialEvtTSVAltContrIdeTrabSemVinculo();

            // Null-conditional access covers a missing trabalhador or cpfTrab; a blank or invalid
            // CPF leaves xml.cpfTrab unset instead of failing.
            if (eventoProcessar?.trabalhador?.cpfTrab != null)
            {
                if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.cpfTrab.ToString()))
                {
                    if (GARMETIX.GP.Utils.GPUtils.EhCPFValido(
                        eventoProcessar.trabalhador.cpfTrab.ToString()))
                    {
                        xml.cpfTrab = GARMETIX.GP.Utils.FormatUtils.FormataCPF(
                            eventoProcessar.trabalhador.cpfTrab.ToString(), true);
                    }
                }
            }

            // PadLeft only widens: 1 becomes "001", while 701 stays "701" and longer values are
            // not cut.
            xml.codCateg = eventoProcessar.trabalhador.codCateg.ToString().PadLeft(3, '0');

            return xml;
        }

        #endregion private eSocialEvtTSVAltContrIdeTrabSemVinculo PreencherTrabalhador(dynamic eventoProcessar)
    }
}
