/*
 * Builds the leave-of-absence element of the version 02_05_00 S-2200 admission layout from the
 * dynamic event's trabalhador.afastamento data, as one method of the partial handler class.
 */
using System;
using System.Xml.Serialization;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2200;
using GARMETIX.GP.DAL;
using GARMETIX.Extrator.DAL;
using GARMETIX.eSocial.Utils;
using GARMETIX.eSocial.APIComunicacaoEletronica;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    /// <summary>
    /// Clase do handler da versão 02_05_00 do layout do evento S-2200
    /// </summary>
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Preenche o elemento Vinculo_afastamento do layout 02_05_00
        /// </summary>
        /// <param name="eventoProcessar">objeto do evento</param>
        private GARMETIX.eSocial.Layouts.ver02_05_00.S2200.eSocialEvtAdmissaoVinculoAfastamento
            PreencherVinculo_afastamento(dynamic eventoProcessar)
        {
            var dados =
                new GARMETIX.eSocial.Layouts.ver02_05_00.S2200.eSocialEvtAdmissaoVinculoAfastamento();
            // A null afastamento or an invalid dtIniAfast leaves every field of the new element
            // unset.
            if (eventoProcessar.trabalhador.afastamento != null
                    && GARMETIX.GP.Utils.Date.EhDataValida(eventoProcessar.trabalhador.afastamento.dtIniAfast))
            {
                // Start date is copied when cadIni is "S", or when it is "N" and tpAdmissao is not
                // 1; any other cadIni value skips it.
                if (eventoProcessar.trabalhador.cadIni == "S" ||
                    (eventoProcessar.trabalhador.cadIni == "N" && (byte)eventoProcessar.trabalhador.tpAdmissao != 1))
                {
                    dados.dtIniAfast = (DateTime)eventoProcessar.trabalhador.afastamento.dtIniAfast;
                }
                // Set whenever the outer check passes, even if the date was skipped; left-padded
                // with zeros, so 5 becomes "05".
                dados.codMotAfast =
                    Convert.ToString(eventoProcessar.trabalhador.afastamento.codMotAfast)
                        .PadLeft(2, '0');
            }

            // Always returns an element, possibly empty, never null.
            return dados;
        }
    }
}
