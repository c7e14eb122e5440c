using GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005;
using System;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1005
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutTabela
    {
        /// <summary>
        /// The FAP's administrative or judicial process, as the RAT's in PreencherDadosProcAdmJudRat;
        /// an empty group when the data has none.
        /// </summary>
        private TDadosEstabAliqGilratProcAdmJudFap PreencherDadosProcAdmJudFap(dynamic eventoProcessar)
        {
            var procAdmJudFap = new TDadosEstabAliqGilratProcAdmJudFap();
            dynamic origem = eventoProcessar.infoEstab?.aliqGilrat?.procAdmJudFap;
            if (origem != null)
            {
                if (origem.tpProc != null)
                    procAdmJudFap.tpProc = Convert.ToInt32(origem.tpProc);
                if (origem.nrProc != null)
                    procAdmJudFap.nrProc = Convert.ToString(origem.nrProc);
                if (origem.codSusp != null)
                    procAdmJudFap.codSusp = Convert.ToString(origem.codSusp);
            }
            return procAdmJudFap;
        }
    }
}
