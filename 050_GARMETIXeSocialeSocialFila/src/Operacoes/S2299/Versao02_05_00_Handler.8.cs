/*
 * Converts the dynamic termination event's list of pay from other employers into typed records,
 * zero-padding registration numbers and category codes and rounding amounts to cents.
 */
using AutoMapper;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Model;
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {


        private List<TRemunOutrasEmpresas> PreencherRemunOutrEmpr(dynamic eventoProcessar)
        {
            List<TRemunOutrasEmpresas> lRemunOutrEmpr = new List<TRemunOutrasEmpresas>();
            foreach (var remunOutrasEmpresas in eventoProcessar?.infoDeslig?.verbasResc?.infoMV?.remunOutrEmpr)
            {
                TRemunOutrasEmpresas roe = new TRemunOutrasEmpresas();
                roe.tpInsc = (sbyte)remunOutrasEmpresas.tpInsc;
                // Type 1 gets a 14-digit number and any other type gets 11 digits; for example,
                // nrInsc 12345 with type 1 becomes "00000000012345".
                if ((byte)remunOutrasEmpresas.tpInsc == 1)
                {
                    // Formatting to the width and then trimming drops surrounding spaces, so only
                    // zeros fill the left; longer values are not cut.
                    roe.nrInsc = String.Format("{0,14}", remunOutrasEmpresas.nrInsc);
                    roe.nrInsc = roe.nrInsc.Trim().PadLeft(14, '0');
                }
                else
                {
                    roe.nrInsc = String.Format("{0,11}", remunOutrasEmpresas.nrInsc);
                    roe.nrInsc = roe.nrInsc.Trim().PadLeft(11, '0');
                }
                // The category stays unset when it is absent; 1 becomes "001".
                if (remunOutrasEmpresas?.codCateg != null)
                {
                    roe.codCateg = remunOutrasEmpresas.codCateg.ToString().PadLeft(3, '0');
                }
                // The value is rounded to two decimal places before it is stored as a decimal.
                roe.vlrRemunOE = Convert.ToDecimal(Math.Round(remunOutrasEmpresas.vlrRemunOE, 2));
                lRemunOutrEmpr.Add(roe);
            }
            return lRemunOutrEmpr;
        }
    }
}
