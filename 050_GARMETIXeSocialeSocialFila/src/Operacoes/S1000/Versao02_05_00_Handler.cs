/*
 * Part of a handler built on HandlerLayoutTabela that accepts only the S1000 event at layout
 * version ver02_05_00.
 */
using System.Data.Common;
using GARMETIX.GP.AcessoDados;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using Hangfire;
using GARMETIX.GP.Utils;
using Newtonsoft.Json;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1000
{
    partial class Versao02_05_00_Handler : HandlerLayoutTabela
    {
        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            // Both conditions must hold, so S1000 under any other layout version, or any other
            // event at ver02_05_00, returns false.
            return evento == EnumEvento.S1000 && versaoLayout == EnumVersaoLayout.ver02_05_00;
        }
    }
}
