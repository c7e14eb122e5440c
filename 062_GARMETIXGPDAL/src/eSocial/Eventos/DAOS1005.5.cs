/*
 * Builds the dynamic GILRAT-rate and infoTrab objects from a dynamic company record, filling the
 * process fields and infoApr through other helpers.
 */
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.GP.Utils;
using System;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS1005 : DAOEventosTabelaGP
    {
        private dynamic ObterAliqGilrat(dynamic dadosEmpresa)
        {
            dynamic aliqGilrat = new ExpandoCustom();

            // The stored rate is divided by ten, so 20 gives 2; a stored rate of zero or below
            // yields 0.
            aliqGilrat.aliqRat = dadosEmpresa.aliqRat > 0 ? Convert.ToInt32(dadosEmpresa.aliqRat / 10) : 0;
            // FAP and the adjusted rate also fall back to 0 when not positive.
            aliqGilrat.fap = dadosEmpresa.vlFAP > 0 ? dadosEmpresa.vlFAP : 0;
            aliqGilrat.aliqRatAjust = dadosEmpresa.aliqRatAjust > 0 ? dadosEmpresa.aliqRatAjust : 0;
            aliqGilrat.procAdmJudRat = ObtemProcAdmJudRat(dadosEmpresa);
            aliqGilrat.procAdmJudFap = ObtemprocAdmJudFap(dadosEmpresa);

            return aliqGilrat;
        }

        private dynamic ObtemDadosInfoTrab(dynamic dadosEmpresa)
        {
            dynamic infoTrab = new ExpandoCustom();

            infoTrab.infoApr = ObtemDadosInfoApr(dadosEmpresa);

            return infoTrab;
        }
    }
}
