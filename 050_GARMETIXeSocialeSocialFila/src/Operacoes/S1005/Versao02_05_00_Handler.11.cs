/*
 * Builds an S1005 TDadosEstab from a dynamic event, copying only infoEstab.cnaePrep when it is
 * present.
 */
using GARMETIX.eSocial.Layouts.ver02_05_00.S1005;
using GARMETIX.eSocial.eSocialFila.Operacoes.S1010;
using GARMETIX.eSocial.eSocialFila.Operacoes.S1020;
using GARMETIX.eSocial.eSocialFila.Operacoes.S1070;
using GARMETIX.eSocial.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1005
{
    public partial class Versao02_05_00_Handler : HandlerLayoutTabela
    {
        private static TDadosEstab PreencherDadosEstab(dynamic eventoProcessar)
        {
            var dadosEstab = new TDadosEstab();
            // A null event, infoEstab or cnaePrep skips the copy, so the returned object keeps its
            // default cnaePrep.
            if(eventoProcessar?.infoEstab?.cnaePrep != null)
                dadosEstab.cnaePrep = (int)eventoProcessar.infoEstab.cnaePrep;
           
            return dadosEstab;
        }
    }
}
