/*
 * Builds the obra and CAEPF establishment sections from a dynamic event, copying each integer code
 * only when every step of its path exists; otherwise the new section object keeps its defaults.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1005;
using GARMETIX.eSocial.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1005
{
    public partial class Versao02_05_00_Handler : HandlerLayoutTabela
    {

        private static TDadosEstabInfoObra PreencherDadosInfoObra(dynamic eventoProcessar)
        {
            TDadosEstabInfoObra retorno = new TDadosEstabInfoObra();
            // A missing infoEstab or infoObra makes the chain null, so the assignment is skipped.
            if (eventoProcessar?.infoEstab?.infoObra?.indSubstPatrObra != null)
            {
                retorno.indSubstPatrObra = (int)eventoProcessar?.infoEstab?.infoObra?.indSubstPatrObra;
            }
            return retorno;
        }

        private static TDadosEstabInfoCaepf PreencherDadosInfoCaepf(dynamic eventoProcessar)
        {
            TDadosEstabInfoCaepf retorno = new TDadosEstabInfoCaepf();
            // As above, an absent infoCaepf leaves tpCaepf unset, yet the object is still
            // returned.
            if (eventoProcessar?.infoEstab?.infoCaepf?.tpCaepf != null)
            {
                retorno.tpCaepf = (int)eventoProcessar?.infoEstab?.infoCaepf?.tpCaepf;
            }
            return retorno;
        }

    }
}
