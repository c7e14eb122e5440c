/*
 * Builds one S-2206 contract-change event per input row, or hands the whole list to the base
 * handler when PodeProcessar rejects the event and layout version. Each row is read dynamically,
 * and the Preencher helpers fill the identification, link, regime and contract blocks in turn. The
 * worker's registration and contract sequence are kept outside the loop so that any failure can be
 * reported against the row being built.
 */
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.eSocialFila.Critica;
using Dapper;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts.Layouts.v_S_01_00_00.S2206;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.Utils;
using GARMETIX.GP.DAL;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2206
{
    public partial class VersaoS1_00_00_Handler: HandlerLayoutNaoPeriodico
    {   
        public override List<IEventoEsocial> Processar(List<object> eventosProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
        {   
            // These live outside the try so the catch can name the failing row. They stay 0 if the
            // failure happens before the first row is read.
            int matricula = 0;
            int sequencia = 0;
            try
            {
                // When this handler does not accept the event and version pair, the list goes to
                // the base handler unchanged.
                if (PodeProcessar(evento, versaoLayout))
                {
                    List<IEventoEsocial> eventosEsocial = new List<IEventoEsocial>();

                    // Members such as trabalhador.cdMatricula are bound at runtime. A missing
                    // member throws here, and the catch below wraps that exception.
                    foreach (dynamic dataReader in eventosProcessar)
                    {
                        // These are set first so that an error later in this iteration reports
                        // this row's identifiers.
                        matricula = dataReader.trabalhador.cdMatricula;
                        sequencia = dataReader.trabalhador.sqContrato;

                        GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206.S2206 evt2206 = new GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206.S2206();

                        evt2206.evtAltContratual.Id = dataReader.Id;

                        evt2206.evtAltContratual.ideEvento = PreencherIdeEvento(dataReader, versaoLayout);

                        evt2206.evtAltContratual.ideEmpregador = PreencherIdeEmpregador(dataReader);

                        evt2206.evtAltContratual.ideVinculo = PreencherIdeVinculo(dataReader);

                        // The alteration date is the moment of processing, not a value taken from
                        // the row.
                        evt2206.evtAltContratual.altContratual.dtAlteracao = DateTime.Now;

                        evt2206.evtAltContratual.altContratual.vinculo.tpRegPrev = PreencherValorTpRegPrev(dataReader);

                        dynamic TpRegTrab = EventoUtils.RetornaTipoRegimeTrabalho(dataReader.trabalhador.tpRegTrab);

                        // Regime 1 gets the infoCeletista block and its print flag.
                        if (TpRegTrab == (byte)1)
                        {

                            evt2206.evtAltContratual.altContratual.vinculo.infoRegimeTrab.PrintInfoCeletista = true;

                            evt2206.evtAltContratual.altContratual.vinculo.infoRegimeTrab.infoCeletista = PreencherObjetoInfoCeletista(dataReader);
                        }

                        // The statutory block needs both regime 2 and tpRegPrev 2. For example,
                        // regime 2 with tpRegPrev 1 leaves it unset.
                        if (TpRegTrab == (byte)2 && evt2206.evtAltContratual.altContratual.vinculo.tpRegPrev == 2)
                        {

                            evt2206.evtAltContratual.altContratual.vinculo.infoRegimeTrab.PrintInfoEstatutario = true;

                            evt2206.evtAltContratual.altContratual.vinculo.infoRegimeTrab.infoEstatutario  = PreencherObjetoInfoEstatutario(evt2206.evtAltContratual.altContratual.vinculo.tpRegPrev, dataReader);
                        }

                        evt2206.evtAltContratual.altContratual.vinculo.infoRegimeTrab.infoCeletista.aprend = PreencherObjetoAprend(dataReader); 

                        evt2206.evtAltContratual.altContratual.vinculo.infoContrato.codCateg = dataReader.trabalhador.codCateg.ToString();
                        
                        // The event is passed by ref so the helper can fill the contract fields of
                        // evt2206 directly.
                        PreencherInforContrato(dataReader, ref evt2206);
                        
                        // Remuneration and duration are filled only for regime 1. For any other
                        // regime the flag is set false and those blocks stay unset.
                        if (TpRegTrab == (byte)1)
                        {

                            evt2206.evtAltContratual.altContratual.vinculo.infoContrato.ImprimirDuracaoRemuneracao = true;
                            evt2206.evtAltContratual.altContratual.vinculo.infoContrato.remuneracao = PreencherObjetoRemuneracao(dataReader);
                            evt2206.evtAltContratual.altContratual.vinculo.infoContrato.duracao = PreencherObjetoDuracao(dataReader);

                        }
                        else
                        {
                            evt2206.evtAltContratual.altContratual.vinculo.infoContrato.ImprimirDuracaoRemuneracao = false;
                        }

                        evt2206.evtAltContratual.altContratual.vinculo.infoContrato.localTrabalho = PreencherObjetoLocalTrabalho(dataReader);

                        evt2206.evtAltContratual.altContratual.vinculo.infoContrato.horContratual = PreencherObjetoHorContratual(dataReader);

                        evt2206.evtAltContratual.altContratual.vinculo.infoContrato.alvaraJudicial = PreencherObjetoAlvaraJudicial(dataReader);

                        // Events are added in input order, one for each row.
                        eventosEsocial.Add(evt2206);
                    }
                    return eventosEsocial; 
                }
                else
                {
                    return base.Processar(eventosProcessar, operacao, evento, versaoLayout);
                }
            }
            catch (ExtratorException ee)
            {
                // An ExtratorException already carries context, so it is rethrown rather than
                // wrapped again.
                throw ee;
            }
            catch (Exception ex)
            {
                // Any other exception is wrapped with the identifiers of the last row started, and
                // the original is kept as the inner exception.
                throw new ExtratorException(string.Format("Não foi possível processar funcionário matrícula {0} sequência {1} ", matricula, sequencia), ex);
            }
        }

    }
}
