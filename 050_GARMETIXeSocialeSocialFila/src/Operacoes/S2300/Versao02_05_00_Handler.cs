/*
 * Turns a list of dynamic source records into S2300 events for layout version 02_05_00. For each
 * record, Processar fills Id, ideEvento, ideEmpregador, trabalhador and infoTSVInicio through the
 * Preencher methods and collects the results. Other event/version pairs go to the base handler,
 * and failures are reported with the record's matricula and sequencia.
 */
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2300;
using GARMETIX.eSocial.eSocialFila.Critica;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Layouts;


namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Only an uppercase 'N' gives 2; any other character, including 'n' or 'S', gives 1.
        /// </summary>
        protected byte RetornaOpcaoFGTS(char popcFGTS)
        {
            if (popcFGTS == 'N')
            {
                return 2;
            }
            else
            {
                return 1;
            }
        }

        /// <summary>
        /// Returns true only for 1, 2, 3, 4, 6, 7, 9 and 99, so values such as 0, 5 and 8 are
        /// rejected.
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
                case 99: return true;
            }
            return false;
        }


        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            bool pode = (
                evento == EnumEvento.S2300 &&
                versaoLayout == EnumVersaoLayout.ver02_05_00
                );
            return pode;
        }

        public override List<IEventoEsocial> Processar(List<object> eventosProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            // Declared outside the try so the catch can name the record that failed; both stay 0
            // if the failure comes before the first record is read.
            int matricula = 0;
            int sequencia = 0;
            try
            {
                if (this.PodeProcessar(evento, versaoLayout))
                {
                    List<IEventoEsocial> eventos = new List<IEventoEsocial>();
                    foreach (dynamic item in eventosProcessar)
                    {
                        // Read first, so a later Preencher failure is reported against this
                        // record; a record without these members throws at runtime and is wrapped
                        // below.
                        matricula = item.trabalhador.cdMatricula;
                        sequencia = item.trabalhador.sqContrato;

                        GARMETIX.eSocial.Layouts.ver02_05_00.S2300.S2300 eventoEsocial = new GARMETIX.eSocial.Layouts.ver02_05_00.S2300.S2300();
                        eventoEsocial.evtTSVInicio.Id = this.PreencherId(item);
                        eventoEsocial.evtTSVInicio.ideEvento = this.PreencherIdeEvento(item, versaoLayout);
                        eventoEsocial.evtTSVInicio.ideEmpregador = this.PreencherIdeEmpregador(item);
                        eventoEsocial.evtTSVInicio.trabalhador = this.PreencherTrabalhador(item);
                        eventoEsocial.evtTSVInicio.infoTSVInicio = this.PreencherInfoTSVInicio(item);
                        eventos.Add(eventoEsocial);
                    }



                    return eventos;
                }

                return base.Processar(eventosProcessar, operacao, evento, versaoLayout);


            }
            catch (GARMETIX.eSocial.eSocialFila.Critica.ExtratorException ex)
            {
                // ExtratorException passes through as is, so the general catch does not wrap it a
                // second time.
                throw ex;
            }
            catch (Exception ex)
            {
                // Keeps the original exception as the inner exception.
                throw new ExtratorException(string.Format("Não foi possível processar funcionário matrícula {0} sequência {1} ", matricula, sequencia), ex);
            }
        }
    }
}
