/*
 * Fills the termination information block of an S2299 event from a dynamic source object.
 * PreenchereSocialDesligamento supplies a base block, and observations, the successor employer,
 * the replacement holder and the rescission amounts are then layered on top, each only when its
 * source data is present.
 */
using System;
using System.Xml.Serialization;
using NLog;
using System.ComponentModel.DataAnnotations;
using System.Xml.Schema;


using GARMETIX.eSocial.Layouts.ver02_05_00.S2399;


using GARMETIX.eSocial.Layouts.ver02_05_00.S2299;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1005;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2298;

using GARMETIX.eSocial.Layouts.ver02_05_00.S2206;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2200;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2300;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1080;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1070;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1000;




using GARMETIX.eSocial.Layouts.ver02_05_00.S2230;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1020;


using GARMETIX.eSocial.Layouts.ver02_05_00.S1050;



namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {

        private eSocialEvtDesligInfoDeslig PreencherInfoDesligamento(dynamic eventoProcessar)
        {
            eSocialEvtDesligInfoDeslig infoDeslig = new eSocialEvtDesligInfoDeslig();
            infoDeslig = PreenchereSocialDesligamento(eventoProcessar);

            // The null-conditional chain makes a missing infoDeslig or observacoes skip this step
            // instead of throwing.
            if (eventoProcessar?.infoDeslig?.observacoes != null)
            {
                infoDeslig.observacoes = PreencherObservacoes(eventoProcessar, infoDeslig);
            }

            if (eventoProcessar?.infoDeslig?.SucessaoVinc?.CNPJSucessora != null)
            {
                infoDeslig.sucessaoVinc.tpInscSuc = 1;
                infoDeslig.sucessaoVinc.cnpjSucessora = string.Format("{0,14}", eventoProcessar.infoDeslig.SucessaoVinc.CNPJSucessora);

                // This assignment replaces the formatted value above. The CNPJ is trimmed and
                // left-padded with zeros to 14 characters, so "12345" becomes "00000000012345";
                // longer values pass through PadLeft unchanged.
                infoDeslig.sucessaoVinc.cnpjSucessora = eventoProcessar.infoDeslig.SucessaoVinc.CNPJSucessora.Trim().PadLeft(14, '0');
            }

            // Both CPF and birth date must be present; if either is missing, transfTit keeps
            // whatever the base block set.
            if (eventoProcessar?.infoDeslig?.transfTit?.cpfSubstituto != null && eventoProcessar?.infoDeslig?.transfTit?.dtNascto != null)
            {
                infoDeslig.transfTit.cpfSubstituto = eventoProcessar.infoDeslig.transfTit.cpfSubstituto;
                infoDeslig.transfTit.dtNascto = eventoProcessar.infoDeslig.transfTit.dtNascto;
            }

            // Rescission amounts are assigned unconditionally, after all the optional sections.
            infoDeslig.verbasResc = PreencherVerbasResc(eventoProcessar);

            return infoDeslig;
        }

    }
}
