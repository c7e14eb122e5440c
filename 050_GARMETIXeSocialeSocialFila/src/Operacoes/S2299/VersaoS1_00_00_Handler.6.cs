using GARMETIX.eSocial.APIComunicacaoEletronica.Modelo.Eventos;
using GARMETIX.eSocial.eSocial.APIComunicacaoEletronica.Modelo.Eventos;
using GARMETIX.eSocial.eSocial.Model.Modelo.Entidades.Eventos;
using GARMETIX.eSocial.eSocial.Model.Modelo.Entidades.Eventos.NaoPeriodicos.EventosNaopeódicosTabelasdeEmpregador.S2299;
using GARMETIX.Utils.Repositorio;
using GARMETIX.eSocial.eSocialFila.Utils;
using GARMETIX.eSocial.UtilsApiECommerce;
using GARMETIX.eSocial.Utils;
using GARMETIX.eSocial.eSocialFila.Utils.SUtils;
using GARMETIX.eSocial.Utils.Logs;
using GARMETIX.eSocial.eSocialFila.Validacao;
using GARMETIX.eSocial;
using GARMETIX.Utils.Utilitarios;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.Utils.SUtils;
using GARMETIX.eSocial.Utils.Atributos;
using GARMETIX.eSocial.eSocialFila.Xml;
using Dapper;
using Newtonsoft.Json;
using GARMETIX.eSocial.Trabalhador.Data;
using GARMETIX.eSocial.Utils.ModeloCLS;
using GARMETIX.Extrator.DAL;
using GARMETIX.Extrator.Migrador.DAL;
using GARMETIX.eSocial.Model.Modelo.Entidades;
using GARMETIX.eSocial.DAL.Modelo.Entidades;
using GARMETIX.eSocial.ModeloCLS.Requests;
using GARMETIX.eSocial.eSocialFila.Eventos.Erro;
using GARMETIX.eSocial.Model.Modelo.Entidades.ESocial;
using GARMETIX.eSocial.eSocialFila.Eventos.Parcial;
using GARMETIX.eSocial.Eventos.Hangfire;
using GARMETIX.eSocial.eSocialFila.Util.EscError.ErroPadrao.dto;
using GARMETIX.eSocial.Utils.Comum;
using GARMETIX.eSocial.Model.Modelo.Entidades.Eventos.NaoPeriodicos.EventosNaopeódicosTabelasdeEmpregador.S2299.Repositorio;
using GARMETIX.eSocial.ModeloCLS;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    /// <summary>
    /// Handler para Versao S2299_v1_00_00 do Layout do Evento
    /// </summary>
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Método responsável por estabelecer o indMV13S do evento 2299
        /// <para>Para Todas as Versões do Layout</para>
        /// </summary>
        /// <param name="eventoProcessar">Evento a ser processado</param>
        /// <returns>Código que será armazenado em indMV13S</returns>
        private sbyte PreencherindMV13S(
            dynamic eventoProcessar
        )
        {
            // Everything the indicator compares is collected in one pass over the severance items.
            decimal vlrRescRend = 0;
            decimal vlrRescFGTS = 0;
            decimal totalFGTS = 0;

            foreach (var verba in eventoProcessar?.infoDeslig?.verbasResc?.infoMV?.valoresBaseInnsFolha)
            {
                // If code 1042 or 1210 appears more than once, only the last occurrence is kept.
                if (verba.cdVerba == 1042)
                {
                    vlrRescRend = verba.vlIntegral;
                }
                else if (verba.cdVerba == 1210)
                {
                    vlrRescFGTS = verba.vlIntegral;
                }

                // Every item except 1210 is summed, including 1042 itself, so the total is never
                // below the 1042 amount.
                if (verba.cdVerba != 1210)
                {
                    totalFGTS += verba.vlIntegral;
                }
            }

            // With no items, or neither code present, both values are zero and the result is 3.
            // Example: 1042=500, 1210=800, another item 400 gives a total of 900, which is at
            // least 800, so the result is 2. With the other item at 200, the total is 700 and the
            // result is 1.
            if (vlrRescRend >= vlrRescFGTS)
            {
                return 3;
            }
            else if (totalFGTS >= vlrRescFGTS)
            {
                return 2;
            }
            else if (totalFGTS < vlrRescFGTS)
            {
                return 1;
            }

            return 0;
        }
    }
}
