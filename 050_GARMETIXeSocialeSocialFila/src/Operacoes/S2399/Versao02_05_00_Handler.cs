/*
 * Converts extracted records into S2399 termination events for layout version 02_05_00, reusing
 * the S2299 handler it extends. Processar takes the batch only when PodeProcessar matches both
 * event and version, and otherwise hands it to the base handler. Each dynamic record becomes one
 * event, built by the Preencher helpers. Failures surface as ExtratorException naming the record
 * being read.
 */
using AutoMapper;
using Dapper;
using GARMETIX.eSocial.eSocialFila.Critica;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1060;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2299;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2399;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.Utils;
using NLog;
using System;
using System.Collections.Generic;
using System.Data.SqlClient;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2399
{
    public partial class Versao02_05_00_Handler : GARMETIX.eSocial.eSocialFila.Operacoes.S2299.Versao02_05_00_Handler
    {
        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            return evento == EnumEvento.S2399 && versaoLayout == EnumVersaoLayout.ver02_05_00;
        }
        public override List<IEventoEsocial> Processar(List<object> eventosProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            // Declared outside the try so the catch can name the record that failed; they hold the
            // last values read, or 0 if the failure comes before the first record.
            int cpfTrab = 0; int codCateg = 0;
            try
            {
                if (PodeProcessar(evento, versaoLayout))
                {
                    List<IEventoEsocial> eventosRetorno = new List<IEventoEsocial>();

                    // Records are dynamic, so members such as ideTrabSemVinculo are resolved at
                    // run time; a missing or unconvertible member throws and is wrapped below with
                    // the current matricula and sequence.
                    foreach (dynamic ret in eventosProcessar)
                    {
                        cpfTrab = ret.ideTrabSemVinculo.cdmatricula;
                        codCateg = ret.ideTrabSemVinculo.sqContrato;

                        GARMETIX.eSocial.Layouts.ver02_05_00.S2399.S2399 retorno = new GARMETIX.eSocial.Layouts.ver02_05_00.S2399.S2399();

                        //ID
                        retorno.evtTSVTermino.Id = PreencherId(ret);

                        //IdeEvento
                        retorno.evtTSVTermino.ideEvento = PreencherIdeEvento(ret, versaoLayout);

                        //IdeEmpregador
                        retorno.evtTSVTermino.ideEmpregador = PreencherIdeEmpregador(ret);

                        //ideTrabSemVinculo
                        retorno.evtTSVTermino.ideTrabSemVinculo = PreencherIdeTrabSemVinculo(ret);

                        //infoTSVTermino
                        if (operacao == EnumOperacaoEvento.Inclusao)
                        {
                            // infoTSVTermino is filled only for Inclusao; other operations produce
                            // an event carrying just the identification groups.
                            retorno.evtTSVTermino.infoTSVTermino = PreencherInfoTSVTermino(ret);
                        }

                        eventosRetorno.Add(retorno);

                    }
                    return eventosRetorno;

                }
                // Any other event or version falls through to the S2299 handler's Processar.
                return base.Processar(eventosProcessar, operacao, evento, versaoLayout);
            }
            catch (ExtratorException e)
            {
                // An ExtratorException already has its own message, so it is passed on unwrapped
                // instead of being nested inside a second one.
                throw e;
            }
            catch (Exception e)
            {
                throw new ExtratorException($"Não foi possível processar funcionário matrícula {cpfTrab} sequência {codCateg} ", e);
            }
        }
    }
}
