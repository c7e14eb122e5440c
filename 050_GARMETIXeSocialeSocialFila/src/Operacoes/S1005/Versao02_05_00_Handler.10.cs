/*
 * Copies the establishment identification from a dynamic event object into a typed TIdeEstab,
 * returning an empty one when that data is absent.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1005;
using GARMETIX.eSocial.Utils;
using Newtonsoft.Json;
using GARMETIX.eSocial.eSocialFila;
using Dapper;
using Hangfire.Server;
using GARMETIX.GP.AcessoDados;

 

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1005
{
    public partial class Versao02_05_00_Handler : HandlerLayoutTabela
    {

        private static TIdeEstab PreencherIdeEstab(dynamic eventoProcessar)
        {
            var retorno = new TIdeEstab();

            // The null-conditional chain means a null event, infoEstab or ideEstab yields a
            // default TIdeEstab instead of throwing.
            if (eventoProcessar?.infoEstab?.ideEstab != null)
            {
                retorno.tpInsc = eventoProcessar.infoEstab.ideEstab.tpInsc;
                retorno.nrInsc = eventoProcessar.infoEstab.ideEstab.nrInsc;
                retorno.iniValid = eventoProcessar.infoEstab.ideEstab.iniValid;

                // fimValid is assigned only when present, so otherwise it keeps its default value.
                if (eventoProcessar.infoEstab.ideEstab.fimValid != null)
                {
                    retorno.fimValid = eventoProcessar.infoEstab.ideEstab.fimValid;
                }
            }

            return retorno;
        }



    }
}
