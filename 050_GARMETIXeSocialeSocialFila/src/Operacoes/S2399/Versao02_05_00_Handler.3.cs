/*
 * Builds the termination-info part of an S-2399 version 2.5.0 event from a dynamic source object:
 * a base object comes from PreenchereSocialDesligamento, then dmDev, procJudTrab, remunOutrEmpr
 * and the quarantine end date are written into it only when the source holds them.
 */
using GARMETIX.eSocial.eSocialFila.Operacoes.S2299;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2399;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2399
{
    public partial class Versao02_05_00_Handler : S2299.Versao02_05_00_Handler
    {
        /// <summary>
        /// Preenche objeto com todos os dados do XML do evento S-2399 versão 2.5.0
        /// </summary>
        /// <param name="eventoProcessar">Objeto 'trabalhador' onde serão pesquisados os dados a serem preenchidos</param>
        /// <returns>Preenche a classe modelo do XML do evento TSVTermino</returns>
        private eSocialEvtTSVTerminoInfoTSVTermino PreencherInfoTSVTermino(dynamic eventoProcessar)
        {
            eSocialEvtTSVTerminoInfoTSVTermino info = new eSocialEvtTSVTerminoInfoTSVTermino();

            // Later steps write into this result's verbasResc, infoMV and quarentena objects, so
            // these must already exist whenever the matching source data is present.
            info = PreenchereSocialDesligamento(eventoProcessar);

            if (eventoProcessar?.infoTSVTermino?.verbasResc?.dmDev != null)
            {
                eSocialEvtTSVTerminoInfoTSVTerminoVerbasResc dadosTSVTer = info.verbasResc;

                dadosTSVTer.dmDev = PreencherDmDev(eventoProcessar, info);
            }

            // A present but empty procJudTrab list is skipped, so the field keeps the value
            // returned above.
            if (eventoProcessar?.infoTSVTermino?.verbasResc?.procJudTrab != null &&
                eventoProcessar?.infoTSVTermino?.verbasResc?.procJudTrab.Count > 0)
            {
                eSocialEvtTSVTerminoInfoTSVTerminoVerbasResc dadosTSVTer = info.verbasResc;

                dadosTSVTer.procJudTrab = PreencherProcJudTrab(eventoProcessar, info);
            }

            if (eventoProcessar?.infoTSVTermino?.verbasResc?.infoMV?.remunOutrEmpr != null &&
                eventoProcessar?.infoTSVTermino?.verbasResc?.infoMV?.remunOutrEmpr.Count > 0)
            {
                eSocialEvtTSVTerminoInfoTSVTerminoVerbasResc dadosTSVTer = info.verbasResc;

                // indMV is set to 1 only when at least one remunOutrEmpr entry exists; otherwise
                // it keeps its earlier value.
                dadosTSVTer.infoMV.indMV = 1;
                dadosTSVTer.infoMV.remunOutrEmpr = PreencherRemunOutrEmpr(eventoProcessar, info);
            }

            if (eventoProcessar?.infoTSVTermino?.quarentena?.dtFimQuar != null)
            {
                eSocialEvtTSVTerminoInfoTSVTerminoQuarentena dadosTSVTer = info.quarentena;

                // The date is copied unchanged from the dynamic source.
                dadosTSVTer.dtFimQuar = eventoProcessar.infoTSVTermino.quarentena.dtFimQuar;
            }

            return info;
        }
    }
}
