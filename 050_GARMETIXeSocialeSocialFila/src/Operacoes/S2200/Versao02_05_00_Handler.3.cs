/*
 * Builds the birth-data part of an admission event from the dynamic record in
 * eventoProcessar.trabalhador, copying each field only when the source holds a value. Fields with
 * no value stay unset on the returned object.
 */
using System;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.DAL;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2200;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        private GARMETIX.eSocial.Layouts.ver02_05_00.S2200.eSocialEvtAdmissaoTrabalhadorNascimento PreencherTrabalhador_nascimento(dynamic eventoProcessar)
        {
            GARMETIX.eSocial.Layouts.ver02_05_00.S2200.eSocialEvtAdmissaoTrabalhadorNascimento retorno = new GARMETIX.eSocial.Layouts.ver02_05_00.S2200.eSocialEvtAdmissaoTrabalhadorNascimento();
            // The date is cast with no check, so the source must supply a DateTime here.
            retorno.dtNascto = (DateTime)eventoProcessar.trabalhador.dtNascto;

            // Municipality and state are filled only when the birth country code is 105; any other
            // country leaves both unset.
            if (!IntExtensions.IsNullOrZero(eventoProcessar.trabalhador.paisNascto) && eventoProcessar.trabalhador.paisNascto == 105)
            {
                // The code is the state code followed by the municipality padded to five digits,
                // so state 35 and municipality 123 give "3500123".
                if (!DoubleExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.codMunicNascto) && !IntExtensions.IsNullOrZero(eventoProcessar.trabalhador.codUFNascto))
                    retorno.codMunic = (string)(eventoProcessar.trabalhador.codUFNascto.ToString() + eventoProcessar.trabalhador.codMunicNascto.ToString("00000"));

                if (!String.IsNullOrWhiteSpace(eventoProcessar.trabalhador.ufNascto))
                    retorno.uf = (string)eventoProcessar.trabalhador.ufNascto.ToUpper();
            }

            // Country codes are left-padded to three digits, so 23 becomes "023".
            if (!IntExtensions.IsNullOrZero(eventoProcessar.trabalhador.paisNascto))
                retorno.paisNascto = (string)eventoProcessar.trabalhador.paisNascto.ToString().PadLeft(3, '0');

            if (!IntExtensions.IsNullOrZero(eventoProcessar.trabalhador.paisNac))
                retorno.paisNac = (string)eventoProcessar.trabalhador.paisNac.ToString().PadLeft(3, '0');

            // Parent names are trimmed, and a blank or whitespace-only name leaves the field
            // unset.
            if (!String.IsNullOrWhiteSpace(eventoProcessar.trabalhador.nmMae))
                retorno.nmMae = (string)eventoProcessar.trabalhador.nmMae.Trim();

            if (!String.IsNullOrWhiteSpace(eventoProcessar.trabalhador.nmPai))
                retorno.nmPai = (string)eventoProcessar.trabalhador.nmPai.Trim();

            return retorno;
        }
    }
}
