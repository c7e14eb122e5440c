/*
 * Copies the electoral-mandate data from a dynamic complementary-information object into the
 * S-1.00.00 S-2300 layout object; when that data is absent, an empty instance is returned.
 */
using GARMETIX.eSocial.Utils;
using System;
using GARMETIX.Extrator.DAL;
using GARMETIX.GP.Utils;
using NLog;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300;


namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    /// <summary>
    /// Evento S-2300 – Trabalhador Sem Vínculo de Emprego/Estatutário - Início
    /// Classe responsável pela geração do evento da versão S-1.00.00
    /// </summary>
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        #region Métodos para o layout S-2300
        private eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoMandElet PreencherInfoMandElet(dynamic infoComplementares)
        {
            eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoMandElet g2300info_Compl_Mand_Elet = new eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoMandElet();

            // If infoComplementares is null, the ?. operator yields null, so the block is skipped
            // and the fields keep their defaults.
            if (infoComplementares?.infoMandElet != null)
            {
                g2300info_Compl_Mand_Elet.indRemunCargo = infoComplementares.infoMandElet.indRemunCargo;

                // Convert.ToSByte turns a value such as "1" into 1, and throws if the value is
                // outside -128..127 or is not numeric.
                g2300info_Compl_Mand_Elet.tpRegTrab = Convert.ToSByte(infoComplementares.infoMandElet.tpRegTrab);
                g2300info_Compl_Mand_Elet.tpRegPrev = Convert.ToSByte(infoComplementares.infoMandElet.tpRegPrev);
            }
           
            // A new instance is returned even when nothing was filled, so callers never get null.
            return g2300info_Compl_Mand_Elet;
        }
        #endregion
    }
}
