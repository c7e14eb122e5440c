/*
 * Converts each dynamic record under the event's infoDeslig.verbasResc.infoMV.remunOutrEmpr into a
 * TRemunOutrasEmpresas with a normalized registration number, category and amount, and returns
 * them in source order.
 */
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.APIComunicacaoEletronica;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private List<GARMETIX.eSocial.Layouts.Comuns.TRemunOutrasEmpresas> PreencherRemunOutrEmpr(dynamic eventoProcessar)
        {
            List<GARMETIX.eSocial.Layouts.Comuns.TRemunOutrasEmpresas> lst = new List<GARMETIX.eSocial.Layouts.Comuns.TRemunOutrasEmpresas>();
            foreach (dynamic dao in eventoProcessar?.infoDeslig?.verbasResc?.infoMV?.remunOutrEmpr)
            {
                GARMETIX.eSocial.Layouts.Comuns.TRemunOutrasEmpresas x = new GARMETIX.eSocial.Layouts.Comuns.TRemunOutrasEmpresas();

                x.tpInsc = (sbyte)dao.tpInsc;

                // Type 1 gets a 14-digit zero-padded number and any other type gets 11 digits, so
                // nrInsc 12345 with type 1 becomes "00000000012345"; a value longer than the width
                // is not cut.
                if ( (byte)dao.tpInsc == 1)
                {
                    x.nrInsc = String.Format("{0,14}", dao.nrInsc);
                    x.nrInsc = x.nrInsc.Trim().PadLeft(14, '0');
                }
                else
                {
                    x.nrInsc = string.Format("{0,11}", dao.nrInsc);
                    x.nrInsc = x.nrInsc.Trim().PadLeft(11, '0');
                }

                // A null category is left unset, and 7 becomes "007".
                if (dao?.codCateg != null)
                    x.codCateg = (dao.codCateg.ToString()).PadLeft(3, '0');

                // Math.Round rounds half to even by default, so 10.125 gives 10.12.
                x.vlrRemunOE = Convert.ToDecimal(Math.Round(dao.vlrRemunOE, 2));
                lst.Add(x);
            }

            return lst;
        }

    }
}
