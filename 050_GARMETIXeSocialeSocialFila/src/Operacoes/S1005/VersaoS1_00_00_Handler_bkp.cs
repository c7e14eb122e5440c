/*
 * Builds the infoApr block of an S1005 establishment record from a dynamic event, copying only a
 * trimmed nrProcJud and returning an empty object when that path or value is absent.
 */
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1005
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutTabela
    {

        private static TDadosEstabInfoTrabInfoApr PreencherDadosInfoApr(dynamic eventoProcessar)
        {
            var resultado = new TDadosEstabInfoTrabInfoApr();


            if (eventoProcessar?.infoEstab?.infoTrab?.infoApr != null)
            {
                if (eventoProcessar?.infoEstab?.infoTrab?.infoApr?.nrProcJud != null)
                {

                    // Trim is resolved at runtime through dynamic binding on whatever value
                    // nrProcJud holds.
                    resultado.nrProcJud = eventoProcessar.infoEstab.infoTrab.infoApr.nrProcJud.Trim();

                }
            }



            return resultado;
        }
    }
}
