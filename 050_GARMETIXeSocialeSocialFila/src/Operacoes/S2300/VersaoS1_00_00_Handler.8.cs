/*
 * Builds the worker start-of-work block of an S-2300 event from a dynamic event object. It copies
 * registration, start date and category from its trabalhador member, then fills the complementary
 * info, leave and ending parts through other methods of this partial handler.
 */
using System.Data.SqlClient;
using AutoMapper;
using Dapper;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.eSocialFila.Operacoes;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300;
using GARMETIX.eSocial.Utils;
using GARMETIX.Extrator.DAL;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private eSocialEvtTSVInicioInfoTSVInicio PreencherInfoTSVInicio(dynamic eventoProcessar)
        {
            // The category code is turned to text and left-padded with zeros to three characters,
            // so 1 becomes "001" while 701 stays "701".
            var info = new eSocialEvtTSVInicioInfoTSVInicio()
            {
                matricula = eventoProcessar.trabalhador.cdMatriculaESocial,
                cadIni = eventoProcessar.trabalhador.cadIni,
                dtInicio = eventoProcessar.trabalhador.dtAdm,
                codCateg = eventoProcessar.trabalhador.codCateg.ToString().PadLeft(3, '0')
            };

            if (eventoProcessar?.trabalhador?.natAtividade != null && eventoProcessar?.trabalhador?.natAtividade > 0 && info.codCateg == "901" && info.codCateg == "902" && info.codCateg == "903")
                info.natAtividade = (sbyte)eventoProcessar.trabalhador.natAtividade;

            info.infoComplementares =  PreencherInfoComplementares(eventoProcessar);

            info.afastamento = PreencherAfastastamento(eventoProcessar);

            // The ending part reads from infoTSVInicio, not from trabalhador like the rest.
            info.termino = PreencherTermino(eventoProcessar.infoTSVInicio);

            return info;
        }
    }
}
