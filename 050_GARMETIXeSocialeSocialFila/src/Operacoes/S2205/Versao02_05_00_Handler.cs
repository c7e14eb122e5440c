/*
 * Lets this non-periodic layout handler accept work only for event S2205 at layout version
 * 02_05_00.
 */
using System.IO.Compression;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.Extrator.DAL;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2205
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            // Both tests must hold, so S2205 at another version, or another event at this version,
            // returns false.
            return evento == EnumEvento.S2205 && versaoLayout == EnumVersaoLayout.ver02_05_00;
        }
    }
}
