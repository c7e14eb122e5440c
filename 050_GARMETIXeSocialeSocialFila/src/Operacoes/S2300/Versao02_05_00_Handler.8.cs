/*
 * Maps a dynamic S-2300 event into the infoTSVInicio layout object, copying worker fields directly
 * and delegating the complementary, leave and termination groups to sibling fill methods.
 */
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.DAL;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.Utils;
using GARMETIX.Extrator.DAL;


using NLog;
using System.Security.Cryptography.X509Certificates;
using Newtonsoft.Json;
using Newtonsoft.Json.Bson;
using Newtonsoft.Json.Converters;
using System.Data.SqlClient;
using Newtonsoft.Json.Serialization;
using AutoMapper;
using Dapper;



namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    /// <summary>  
    /// -  OPERAÇÃO UTILIZADA NO -> ENVIAR EVENTO PARA O S-2300.
    /// </summary>
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        #region TSVINICIO
        private Layouts.ver02_05_00.S2300.eSocialEvtTSVInicioInfoTSVInicio PreencherInfoTSVInicio(dynamic eventoProcessar)
        {
            var infotsvinicio = new Layouts.ver02_05_00.S2300.eSocialEvtTSVInicioInfoTSVInicio();

            infotsvinicio.cadIni = eventoProcessar.trabalhador.cadIni;
            // The layout's start date comes from the worker's admission date dtAdm.
            infotsvinicio.dtInicio = eventoProcessar.trabalhador.dtAdm;
            // Padding turns a category such as 7 into "007" and leaves 101 as "101", so the string
            // comparisons below match three-digit codes.
            infotsvinicio.codCateg = eventoProcessar.trabalhador.codCateg.ToString().PadLeft(3, '0');
            // natAtividade is set only when present, above zero and the category is not 901, 902
            // or 903; otherwise the field keeps its default.
            if (
                    eventoProcessar?.trabalhador?.natAtividade != null
                    && eventoProcessar?.trabalhador?.natAtividade > 0
                    && !(infotsvinicio.codCateg == "901")
                    && !(infotsvinicio.codCateg == "902")
                    && !(infotsvinicio.codCateg == "903")
               )
                infotsvinicio.natAtividade = (sbyte)eventoProcessar.trabalhador.natAtividade;

            infotsvinicio.infoComplementares = this.PreencherInfoComplementares(eventoProcessar);
            infotsvinicio.afastamento = this.PreencherAfastastamento(eventoProcessar);
            // Unlike the two calls above, termination receives only the infoTSVInicio branch of
            // the event.
            infotsvinicio.termino = this.PreencherTermino(eventoProcessar.infoTSVInicio);

            return infotsvinicio;
        }
        #endregion
    }
}
