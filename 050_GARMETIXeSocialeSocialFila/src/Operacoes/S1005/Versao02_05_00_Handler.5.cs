/*
 * Builds the InfoPCD block of the S1005 layout from a dynamic event, copying only the fields that
 * the event actually supplies.
 */
using Dapper;
using GARMETIX.eSocial.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1005
{
    public partial class Versao02_05_00_Handler : HandlerLayoutTabela
    {
        #region S1005
        /// <summary>
        /// Carrega os dados de InfoPCD do Estabelecimento
        /// </summary>
        /// <param name="eventoProcessar">Evento enviado pelo BD</param>
        private GARMETIX.eSocial.Layouts.ver02_05_00.S1005.TDadosEstabInfoTrabInfoPCD PreencherDadosInfoPCD(dynamic eventoProcessar)
        {
            GARMETIX.eSocial.Layouts.ver02_05_00.S1005.TDadosEstabInfoTrabInfoPCD eb = new GARMETIX.eSocial.Layouts.ver02_05_00.S1005.TDadosEstabInfoTrabInfoPCD();
            // The null-conditional chain stops at the first missing level, so an event lacking
            // infoEstab, infoTrab, infoApr or infoPCD yields the empty object instead of throwing.
            if (eventoProcessar?.infoEstab?.infoTrab?.infoApr?.infoPCD != null)
            {
                // Each field is assigned only when present, so an absent value leaves the object's
                // default untouched.
                if (eventoProcessar.infoEstab.infoTrab.infoApr.infoPCD.contPCD != null)
                    eb.contPCD = eventoProcessar.infoEstab.infoTrab.infoApr.infoPCD.contPCD;
                if (eventoProcessar.infoEstab.infoTrab.infoApr.infoPCD.nrProcJud != null)
                    eb.nrProcJud = eventoProcessar.infoEstab.infoTrab.infoApr.infoPCD.nrProcJud;
            }
            // Never returns null; callers get an object even when the event carried no InfoPCD
            // data.
            return eb;
        }
        #endregion
    }
}
