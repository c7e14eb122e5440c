/*
 * Builds the version S_01_00_00 S2230 temporary-leave event with cession details: common data
 * comes from ObterEventoDadosComuns, then the cession CNPJ, the onus indicator and the end date
 * are copied from the dynamic input.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.GP.Utils;
using Hangfire;
using NLog;
using System;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2230
{
    /// <summary> Versão do layout: S_01_00_00 /// </summary>
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {

        

        /// <summary>
        /// Returns the event from ObterEventoDadosComuns, with the cession and end-date fields set
        /// only when the input provides them.
        /// </summary>
        private Layouts.v_S_01_00_00.S2230.S2230 ObterEventoCessao(dynamic evento, EnumVersaoLayout  versaoLayout)
        {
            Layouts.v_S_01_00_00.S2230.S2230 ret = ObterEventoDadosComuns(evento, versaoLayout);
            
            if (evento.iniAfastamento.infoCessao != null)
            {
                // The CNPJ is skipped when the helper reports it as null or the minimum value.
                if (!DoubleExtensions.IsNullOrMinValue((double)evento.iniAfastamento.infoCessao.cnpjCess))
                {
                    string valorCnpjCess = "";
                    double? valor = (double)evento.iniAfastamento.infoCessao.cnpjCess;
                    // Left-pads to 14 digits, so 1234567000189 becomes "01234567000189".
                    valorCnpjCess = valor.ToString().PadLeft(14, '0');
                    ret.evtAfastTemp.infoAfastamento.iniAfastamento.infoCessao.cnpjCess = valorCnpjCess;
                }
                // TpMovimentacao 1 maps FormaPagamento 1 to infOnus 1 and anything else to 2.
                if (evento.iniAfastamento.infoCessao.TpMovimentacao == 1)
                {
                    if (evento.iniAfastamento.infoCessao.FormaPagamento == 1)
                    {
                        ret.evtAfastTemp.infoAfastamento.iniAfastamento.infoCessao.infOnus = (SByte)1;
                    }
                    else
                    {
                        ret.evtAfastTemp.infoAfastamento.iniAfastamento.infoCessao.infOnus = (SByte)2;
                    }
                }
                else
                {
                    // TpMovimentacao 0 inverts that mapping, and other values leave infOnus unset.
                    if (evento.iniAfastamento.infoCessao.TpMovimentacao == 0)
                    {
                        if (evento.iniAfastamento.infoCessao.FormaPagamento == 1)
                        {
                            ret.evtAfastTemp.infoAfastamento.iniAfastamento.infoCessao.infOnus = (SByte)2;
                        }
                        else
                        {
                            ret.evtAfastTemp.infoAfastamento.iniAfastamento.infoCessao.infOnus = (SByte)1;
                        }
                    }
                }
            }
            // The end date is copied only when it is present and not DateTime.MinValue.
            if(evento.iniAfastamento.dtTermAfast != null && evento.iniAfastamento.dtTermAfast != DateTime.MinValue)
            {
                ret.evtAfastTemp.infoAfastamento.fimAfastamento.dtTermAfast = evento.iniAfastamento.dtTermAfast;
            }

            return ret;


        }
    }
}
