/*
 * Builds S1005 establishment sub-objects for works and CAEPF data from a dynamically typed event.
 * Each helper returns a new object even when the source data is absent.
 */
using GARMETIX.Extrator.DAL;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.DAL;
using GARMETIX.GP.Utils;
using NLog;
using AutoMapper;
using GARMETIX.eSocial.Layouts;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1005
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutTabela
    {

        /// <summary>
        /// Returns a fresh TDadosEstabInfoObra, never null.
        /// </summary>
        private static TDadosEstabInfoObra PreencherDadosInfoObra(dynamic eventoProcessar)
        {
            var tEvento = new TDadosEstabInfoObra();
            // The null-conditional chain stops at the first null node, so a missing event,
            // infoEstab or infoObra leaves indSubstPatrObra at its default.
            if (eventoProcessar?.infoEstab?.infoObra?.indSubstPatrObra != null)
                tEvento.indSubstPatrObra = eventoProcessar.infoEstab.infoObra.indSubstPatrObra;
            return tEvento;
        }

        private static TDadosEstabInfoCaepf PreencherDadosInfoCaepf(dynamic eventoProcessar)
        {
            var tEvento = new TDadosEstabInfoCaepf();
            if (eventoProcessar?.infoEstab?.infoCaepf != null)
                tEvento.tpCaepf = eventoProcessar.infoEstab.infoCaepf;
            return tEvento;
        }

    }
}
