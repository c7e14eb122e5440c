/*
 * Fills the election-mandate part of an S2230 event on top of the common data: whenever mandate
 * info exists the CNPJ is copied, and the pay indicator only for category 301 with value S or N.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230;
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2230
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230.S2230 ObterEventoMandatoEleitoral(dynamic evento, EnumVersaoLayout versaoLayout)
        {
            GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230.S2230 obj = ObterEventoDadosComuns(evento, versaoLayout);
            if (evento.iniAfastamento.infoMandElet != null)
            {
                // The object built by ObterEventoDadosComuns must already hold an infoMandElet
                // instance here, otherwise the assignment below throws.
                eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoMandElet infoMandElet = obj.evtAfastTemp.infoAfastamento.iniAfastamento.infoMandElet;
                infoMandElet.cnpjMandElet = (string)evento.iniAfastamento.infoMandElet.cnpjMandElet;
                if ((int)evento.ideVinculo.codCateg == 301)
                {
                    if (evento?.iniAfastamento?.infoMandElet?.indRemunCargo != null)
                    {
                        // Any indicator other than S or N is skipped, leaving the field as the
                        // common-data step set it.
                        if (evento?.iniAfastamento?.infoMandElet?.indRemunCargo == EnumInfoAfastIniAfastInfoMandElet.S || evento?.iniAfastamento?.infoMandElet?.indRemunCargo == EnumInfoAfastIniAfastInfoMandElet.N)
                        {
                            infoMandElet.indRemunCargo = (char)evento.iniAfastamento.infoMandElet.indRemunCargo;
                        }
                    }
                }
            }
            return obj;
        }
    }
}
