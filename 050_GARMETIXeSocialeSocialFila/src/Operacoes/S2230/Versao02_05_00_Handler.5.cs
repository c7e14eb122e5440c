/*
 * Builds the S2230 layout event for a temporary leave involving a cession. It starts from the
 * common fields filled by ObterEventoDadosComuns, then adds the ceding company's CNPJ, the onus
 * indicator and the leave end date from the dynamic source event.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2230;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.Utils;
using System;
namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2230
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        private global::GARMETIX.eSocial.Layouts.ver02_05_00.S2230.S2230 ObterEventoCessao(dynamic evento, EnumVersaoLayout versaoLayout)
        {
            global::GARMETIX.eSocial.Layouts.ver02_05_00.S2230.S2230 eventoLayout = ObterEventoDadosComuns(evento, versaoLayout);
            double cnpjCess;
            // With no cession data, both the CNPJ and infOnus keep whatever ObterEventoDadosComuns
            // set.
            if (evento.iniAfastamento.infoCessao != null)
            {
                string cnpj;
                // The source keeps the CNPJ as a double, where the minimum value means it is
                // absent.
                if (!DoubleExtensions.IsNullOrMinValue((double)evento.iniAfastamento.infoCessao.cnpjCess))
                {
                    cnpjCess = (double)evento.iniAfastamento.infoCessao.cnpjCess;
                    // Restores the leading zeros that a numeric value drops. For example,
                    // 1234567000189 becomes "01234567000189".
                    cnpj = cnpjCess.ToString().PadLeft(14, '0');
                    eventoLayout.evtAfastTemp.infoAfastamento.iniAfastamento.infoCessao.cnpjCess = cnpj;
                }
                // TpMovimentacao 1 maps FormaPagamento 1 to infOnus 1 and anything else to 2.
                // TpMovimentacao 0 inverts this, and any other value leaves infOnus unset.
                if (evento.iniAfastamento.infoCessao.TpMovimentacao == 1)
                {
                    if (evento.iniAfastamento.infoCessao.FormaPagamento == 1)
                    {
                        eventoLayout.evtAfastTemp.infoAfastamento.iniAfastamento.infoCessao.infOnus = 1;
                    }
                    else
                    {
                        eventoLayout.evtAfastTemp.infoAfastamento.iniAfastamento.infoCessao.infOnus = 2;
                    }
                }
                else if (evento.iniAfastamento.infoCessao.TpMovimentacao == 0)
                {
                    if (evento.iniAfastamento.infoCessao.FormaPagamento == 1)
                    {
                        eventoLayout.evtAfastTemp.infoAfastamento.iniAfastamento.infoCessao.infOnus = 2;
                    }
                    else
                    {
                        eventoLayout.evtAfastTemp.infoAfastamento.iniAfastamento.infoCessao.infOnus = 1;
                    }
                }
            }
            // The end date is copied only when it is neither null nor DateTime.MinValue.
            if (evento.iniAfastamento.dtTermAfast != null && evento.iniAfastamento.dtTermAfast != DateTime.MinValue)
            {
                eventoLayout.evtAfastTemp.infoAfastamento.fimAfastamento.dtTermAfast = evento.iniAfastamento.dtTermAfast;

            }
            return eventoLayout;
        }
    }
}
