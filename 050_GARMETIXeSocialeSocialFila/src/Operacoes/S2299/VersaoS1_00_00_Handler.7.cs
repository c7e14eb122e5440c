/*
 * Maps the dynamic input's infoDeslig and ideVinculo data into a new eSocialEvtDesligInfoDeslig
 * and returns it. The termination reason, date and notice-payment indicator are copied directly. A
 * projected notice end date is computed only when that indicator is "S". Alimony fields are filled
 * only for one regime type. A process number is filled only for reason 17.
 */
using GARMETIX.eSocial.Utils;
using Newtonsoft.Json.Linq;
using System;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299;
using System.Xml.Serialization;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.Utils;
using System.Data.SqlTypes;
using GARMETIX.GP.DAL;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private eSocialEvtDesligInfoDeslig PreenchereSocialDesligamento(dynamic eventoProcessar)
        {
            int motivoDesligamento = 0;
            eSocialEvtDesligInfoDeslig eSocialDesligamento = new eSocialEvtDesligInfoDeslig();

            // A null or minimum-value reason leaves motivoDesligamento at 0 and mtvDeslig unset. A
            // set reason is zero-padded to two digits, so 7 becomes "07".
            if (eventoProcessar.infoDeslig.mtvDeslig != null && !IntExtensions.IsNullOrMinValue((int)eventoProcessar.infoDeslig.mtvDeslig))
            {
                motivoDesligamento = (int)eventoProcessar.infoDeslig.mtvDeslig;
                eSocialDesligamento.mtvDeslig = eventoProcessar.infoDeslig.mtvDeslig.ToString().PadLeft(2, '0');
            }


            eSocialDesligamento.dtDeslig = eventoProcessar.infoDeslig.dtDeslig;
            eSocialDesligamento.indPagtoAPI = eventoProcessar.infoDeslig.indPagtoAPI;

            // The comparison is exact, so any value other than "S" skips the projection.
            if (eventoProcessar.infoDeslig.indPagtoAPI == "S")
            {
                if (eventoProcessar?.infoDeslig?.dtProjFimAPI != null && eventoProcessar?.infoDeslig?.dtProjFimAPI != DateTime.MinValue)
                {                

                    DateTime dtProjFimAPI = (DateTime)eventoProcessar.infoDeslig.dtProjFimAPI;
                    int diasPrevio = 0;
                    int diasAdicionaisPrevio = 0;

                    // Missing day counts stay 0, so with neither count set the result is one day
                    // before the input date.
                    if (eventoProcessar?.infoDeslig?.nrDiasAvisoPrevio != null)
                    {
                        diasPrevio = (int)eventoProcessar?.infoDeslig?.nrDiasAvisoPrevio;
                    }

                    if (eventoProcessar?.infoDeslig?.NrDiasAdicionaisAvisoPrevio != null)
                    {
                        diasAdicionaisPrevio = (int)eventoProcessar?.infoDeslig?.NrDiasAdicionaisAvisoPrevio;
                    }

                    // The input date counts as the first notice day. With 30 notice days and 3
                    // additional days, the date moves forward 32 days.
                    dtProjFimAPI = dtProjFimAPI.AddDays(diasPrevio - 1 + diasAdicionaisPrevio);

                    eSocialDesligamento.dtProjFimAPI = dtProjFimAPI;
                }                
            }
                       
            // Only the first character of tpRegTrab is passed. A result of 1 enables the alimony
            // fields.
            if (EventoUtils.RetornaTipoRegimeTrabalho(((string)eventoProcessar.ideVinculo.tpRegTrab)[0]) == 1)
            {
                // Negative values leave pensAlim unassigned, which also affects the checks below.
                if (eventoProcessar?.infoDeslig?.pensAlim != null && eventoProcessar?.infoDeslig?.pensAlim > -1)
                {
                    eSocialDesligamento.pensAlim = (sbyte)eventoProcessar.infoDeslig.pensAlim;
                }
                
                if (eventoProcessar?.infoDeslig?.percAliment != null && eventoProcessar?.infoDeslig?.percAliment > 0)

                 {
                     // The percentage, rounded to two decimals, is kept only for pensAlim 1 or 3.
                     // A positive percentage with any other pensAlim is written as 0.
                     if(eSocialDesligamento.pensAlim == 1 || eSocialDesligamento.pensAlim == 3 )
                    {
                        eSocialDesligamento.percAliment = Convert.ToDecimal(Math.Round(eventoProcessar.infoDeslig.percAliment, 2));
                    }
                     else
                    {
                        eSocialDesligamento.percAliment = 0;
                    }
                    
                }

                if (eventoProcessar?.infoDeslig?.vrAlim != null)
                {
                    // The amount is kept only for pensAlim 2 or 3. Unlike the percentage, any
                    // non-null amount is written, including zero or negative ones.
                    if(eSocialDesligamento.pensAlim == 2 || eSocialDesligamento.pensAlim == 3)
                    {
                        eSocialDesligamento.vrAlim = Convert.ToDecimal(Math.Round(eventoProcessar.infoDeslig.vrAlim, 2));
                    }
                    else
                    {
                        eSocialDesligamento.vrAlim = 0;
                    }
                   
                }                
            }

            // Because an unset reason leaves motivoDesligamento at 0, the process number is only
            // ever copied for an explicit reason of 17.
            if (motivoDesligamento == 17)
            {
                if (!string.IsNullOrEmpty(eventoProcessar?.infoDeslig?.nrProcTrab))
                {
                    eSocialDesligamento.nrProcTrab = (string)eventoProcessar.infoDeslig.nrProcTrab;
                }
               
            }

            return eSocialDesligamento;
        }
    }
}
