/*
 * Builds the worker-identification block of the S2399 event from a dynamic input, keeping the CPF
 * only when it passes validation, normalizing the NIS to eleven zero-padded characters, and taking
 * the category code from ObterCodCateg.
 */
namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2399
{
    using GARMETIX.eSocial.Layouts.ver02_05_00.S2399;
    using System;
    using GARMETIX.eSocial.Utils;
    using GARMETIX.eSocial.eSocialFila.Operacoes.S2299;
    using GARMETIX.GP.Utils;

    /// <summary>
    /// Classe de negócio para montagem do evento S2399. 
    /// </summary>
    public partial class Versao02_05_00_Handler : S2299.Versao02_05_00_Handler
    {
        /// <summary>
        /// Layout ID ideTrabSemVinculo.
        /// </summary>
        /// <param name="eventoProcessar">
        /// Evento S2399 a ser populado.
        /// </param>
        /// <returns>
        /// eSocialEvtTSVTerminoIdeTrabSemVinculo preenchido.
        /// </returns>
        private eSocialEvtTSVTerminoIdeTrabSemVinculo PreencherIdeTrabSemVinculo(dynamic eventoProcessar)
        {
            eSocialEvtTSVTerminoIdeTrabSemVinculo ideTrabSemVinculo = new eSocialEvtTSVTerminoIdeTrabSemVinculo();

            //// cpfTrab
            ideTrabSemVinculo.cpfTrab = string.Empty;

            // cpfTrab stays empty unless the input value is present, non-blank and accepted by
            // GPUtils.EhCPFValido, so an invalid CPF yields an empty string rather than an error.
            if (eventoProcessar?.ideTrabSemVinculo?.cpfTrab != null)
            {
                if (!string.IsNullOrWhiteSpace(eventoProcessar.ideTrabSemVinculo.cpfTrab.ToString()))
                {
                    if (GPUtils.EhCPFValido(eventoProcessar.ideTrabSemVinculo.cpfTrab.ToString()))
                    {
                        ideTrabSemVinculo.cpfTrab = FormatUtils.FormataCPF(eventoProcessar.ideTrabSemVinculo.cpfTrab.ToString(), true);
                    }
                }
            }

            //// nisTrab
            if (eventoProcessar?.ideTrabSemVinculo?.nisTrab != null)
            {
                // nisTrab is left unassigned when it is missing, blank or all zeros.
                if (!string.IsNullOrWhiteSpace(eventoProcessar.ideTrabSemVinculo.nisTrab.ToString()) && eventoProcessar.ideTrabSemVinculo.nisTrab != "00000000000")
                {
                    // Right-aligning to width 11, then trimming and left-padding with zeros, turns
                    // "12345" into "00000012345"; values longer than 11 characters are kept whole.
                    ideTrabSemVinculo.nisTrab = string.Format("{0,11}", eventoProcessar.ideTrabSemVinculo.nisTrab);
                    ideTrabSemVinculo.nisTrab = ideTrabSemVinculo.nisTrab.Trim().PadLeft(11, '0');
                }
            }

            //// codCateg
            ideTrabSemVinculo.codCateg = this.ObterCodCateg(eventoProcessar).ToString();

            // cpfTrab and codCateg are always assigned here, while a skipped nisTrab keeps the new
            // instance's value.
            return ideTrabSemVinculo;
        }
    }
}
