/*
 * Builds a TIdePeriodo from a dynamic event's employer period, writing each bound that is present
 * as year-month text.
 */
using GARMETIX.eSocial.Layouts.v_S_01_00_00;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S1000;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1000
{
    internal partial class VersaoS1_00_00_Handler : HandlerLayoutTabela
    {
        /// <summary>
        /// Never returns null: with no period, an empty TIdePeriodo comes back with both bounds
        /// unset.
        /// </summary>
        private static TIdePeriodo PreencherIdePeriodo(dynamic eventoProcessar)
        {
            TIdePeriodo idePeriodo = new TIdePeriodo();

            if (eventoProcessar.infoEmpregador?.idePeriodo != null)
            {
                if (eventoProcessar.infoEmpregador?.idePeriodo?.iniValid != null)
                {
                    // Resolved at run time on the dynamic value; day and time are dropped.
                    idePeriodo.iniValid = eventoProcessar.infoEmpregador.idePeriodo.iniValid.ToString("yyyy-MM");
                }

                if (eventoProcessar.infoEmpregador?.idePeriodo?.fimValid != null)
                {
                    idePeriodo.fimValid = eventoProcessar.infoEmpregador.idePeriodo.fimValid.ToString("yyyy-MM");
                }
            }

            return idePeriodo;
        }
    }
}
