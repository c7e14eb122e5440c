/*
 * Builds eSocial S2300 events for layout version v_S_01_00_00 from dynamic source items, one event
 * per item, in input order. Each event's Id, ideEvento, ideEmpregador, trabalhador and
 * infoTSVInicio sections are filled by the Preencher helpers. Unexpected errors are rethrown as
 * ExtratorException, naming the matricula and contract sequence being processed.
 */
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.eSocialFila.Critica;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300;
using GARMETIX.eSocial.Utils;
using SULibrary;

using Comuns = GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.APIComunicacaoEletronica;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Maps 'S' to 1 and 'N' to 2. Any other character, including lowercase, keeps the initial
        /// 1, so 'X' returns 1.
        /// </summary>
        protected byte RetornaOpcaoFGTS(char popcFGTS)
        {
            byte retorno = 1;
            switch (popcFGTS)
            {
                case 'S':
                    retorno = 1;
                    break;
                case 'N':
                    retorno = 2;
                    break;
            }

            return retorno;
        }

        /// <summary>
        /// Returns true only for 1, 2, 3, 4, 6, 7, 9 and 99. For example, 5, 8 and 0 return false.
        /// </summary>
        private static bool EhValorValidotpProv(byte tpProv)
        {
            switch (tpProv)
            {
                case 1:
                case 2:
                case 3:
                case 4:
                case 6:
                case 7:
                case 9:
                case 99:
                    return true;
                default:
                    return false;
            }
        }

        #region HandlerLayoutNaoPeriodico Members 

        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            return evento == EnumEvento.S2300 && versaoLayout == EnumVersaoLayout.v_S_01_00_00;
        }

        public override List<IEventoEsocial> Processar(List<dynamic> eventosProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            // These are declared before the try so the catch can report them. They stay 0 if a
            // failure happens before the first item is read.
            int cdMatricula = 0;
            int sqContrato = 0;

            try
            {

                if (PodeProcessar(evento, versaoLayout))
                {
                    List<IEventoEsocial> retorno = new List<IEventoEsocial>();

                    foreach (dynamic item in eventosProcessar)
                    {
                        // Both values are read from the item before its event is built, so an
                        // error message names the item that failed.
                        cdMatricula = item.trabalhador.cdMatricula;
                        sqContrato = item.trabalhador.sqContrato;

                        // The type shares the name of its namespace S2300, so it is written with
                        // its full global path.
                        global::GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300.S2300 s2300 = new global::GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300.S2300();

                        s2300.evtTSVInicio.Id = PreencherId(item);

                        s2300.evtTSVInicio.ideEvento = PreencherIdeEvento(item, versaoLayout);

                        s2300.evtTSVInicio.ideEmpregador = PreencherIdeEmpregador(item);
                        s2300.evtTSVInicio.trabalhador = PreencherTrabalhador(item);
                        s2300.evtTSVInicio.infoTSVInicio = PreencherInfoTSVInicio(item);

                        retorno.Add(s2300);
                    }

                    return retorno;
                }

                // Any other event and version pair is handed to the base handler.
                return base.Processar(eventosProcessar, operacao, evento, versaoLayout);
            }
            catch (ExtratorException ex)
            {
                // An ExtratorException passes through without another wrapping layer.
                throw ex;
            }
            catch (Exception ex)
            {
                throw new ExtratorException(string.Format("Não foi possível processar funcionário matrícula {0} sequência {1} ", cdMatricula, sqContrato), ex);
            }
        }

        #endregion
    }
}
