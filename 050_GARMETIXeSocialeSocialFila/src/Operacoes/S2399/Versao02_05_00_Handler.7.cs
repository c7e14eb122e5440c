/*
 * Builds the termination block of the S2399 event from a dynamic source event, keeping each field
 * only when the worker category, the CPF-change group or the chosen pension option allows it.
 */
using System;
using System.Xml.Schema;
using System.Xml.Serialization;
 
using NLog;


using GARMETIX.eSocial.Layouts.ver02_05_00.S2399;

using GARMETIX.GP.Utils;

using GARMETIX.eSocial.Utils;
using GARMETIX.eSocial.APIComunicacaoEletronica;

using GARMETIX.eSocial.eSocialFila.Operacoes.S2299;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2399
{
    public partial class Versao02_05_00_Handler : S2299.Versao02_05_00_Handler    // Versao02_05_00_HandlerS2299
    {
        #region Métodos Auxiliares

        private eSocialEvtTSVTerminoInfoTSVTermino PreenchereSocialDesligamento(dynamic eventoProcessar)
        {
            int mtvDesligTSV = 0;
            eSocialEvtTSVTerminoInfoTSVTermino x = new eSocialEvtTSVTerminoInfoTSVTermino() { dtTerm = eventoProcessar.infoTSVTermino.dtTerm };
            int codCateg = ObterCodCateg(eventoProcessar);


            // A reason that IsNullOrMinValue flags leaves the field unset. A set reason is kept
            // only for category 721 or when the CPF-change group is filled, padded to two digits,
            // so 5 becomes "05"; otherwise it is cleared to null.
            if (eventoProcessar.infoTSVTermino.mtvDesligTSV != null && !IntExtensions.IsNullOrMinValue((int)eventoProcessar.infoTSVTermino.mtvDesligTSV))
            {
                mtvDesligTSV = (int)eventoProcessar.infoTSVTermino.mtvDesligTSV;
                if (codCateg == 721 || GrupoMudancaCPFPreenchido(eventoProcessar))
                    x.mtvDesligTSV = mtvDesligTSV.ToString().PadLeft(2, '0');
                else
                    x.mtvDesligTSV = null;
            }

            // The else belongs to the category test. A value above -1 is copied for categories
            // 201, 202 and 721 and forced to -1 for any other category. A null or -1 source leaves
            // pensAlim untouched.
            if (eventoProcessar?.infoTSVTermino?.pensAlim != null && eventoProcessar?.infoTSVTermino?.pensAlim > -1)
            if (codCateg == 201 || codCateg == 202 || codCateg == 721)
                x.pensAlim = (sbyte)eventoProcessar.infoTSVTermino.pensAlim;
            else
                x.pensAlim = -1;

            // Reads the pensAlim chosen above. Options 1 and 3 keep the percentage rounded to two
            // places, so 12.3456 becomes 12.35; other options write zero.
            if (eventoProcessar?.infoTSVTermino?.percAliment != null && eventoProcessar?.infoTSVTermino?.percAliment > 0)
                if (x.pensAlim == 1 || x.pensAlim == 3)
                    x.percAliment = Convert.ToDecimal(Math.Round(eventoProcessar?.infoTSVTermino?.percAliment, 2));
                else
                    x.percAliment = decimal.Zero;

            // Options 2 and 3 keep the rounded value, and any other option writes zero.
            if (eventoProcessar?.infoTSVTermino?.vrAlim != null)
                if (x.pensAlim == 2 || x.pensAlim == 3)
                    x.vrAlim = Convert.ToDecimal(Math.Round(eventoProcessar.infoTSVTermino.vrAlim, 2));
                else
                    x.vrAlim = decimal.Zero;

            return x;
        }
        #endregion
    }
}
