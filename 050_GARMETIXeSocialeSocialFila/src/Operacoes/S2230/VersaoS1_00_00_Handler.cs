/*
 * Turns raw afastamento data into S2230 event objects for layout version S-1.00.00. Processar
 * accepts the call only when PodeProcessar matches the event and version, and otherwise hands it
 * to the base handler. For a match it expands the first input item through
 * TrataRegrasDeAfastamento. It then classifies each resulting item by its codMotAfast and builds
 * the event with the matching Obter* builder. The two private fields are read only to label the
 * wrapped error message.
 */
using GARMETIX.eSocial.eSocialFila.Critica;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.AcessoDados;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Linq;
namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2230
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        #region Privadas
        /// <summary>
        /// Contract identifiers used in the error text thrown by Processar; nothing in this class
        /// assigns them.
        /// </summary>
        int cdMatricula;
        int sqContrato;

        #endregion Privadas
        #region Construtores

        public VersaoS1_00_00_Handler() : base()
        { }

        #endregion Construtores

        /// <summary>
        /// True only for the S2230 event together with the v_S_01_00_00 layout version; every other
        /// pairing is refused.
        /// </summary>
        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            return evento == EnumEvento.S2230 && versaoLayout == EnumVersaoLayout.v_S_01_00_00;
        }

        public override List<IEventoEsocial> Processar(List<dynamic> eventosProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            try
            {
                if (PodeProcessar(evento, versaoLayout))
                {
                    List<IEventoEsocial> eventos = new List<IEventoEsocial>();
                    if (eventosProcessar.Any())
                    {
                        // Only the first element of eventosProcessar is expanded, so any further
                        // input items are ignored. The result must be a List<dynamic>, or the cast
                        // throws and is wrapped below.
                        foreach (var item in (List<dynamic>)TrataRegrasDeAfastamento(eventosProcessar.FirstOrDefault()))
                        {
                            // The motive code is cast to int and mapped to a generation type,
                            // which picks the builder: Ferias, Afastamento, or
                            // ObterEventoDadosComuns for any other type.
                            var tipoGeracao = EventoUtils.BuscarTipoAfastamentoTemporario((int)item.iniAfastamento.codMotAfast);

                            if (tipoGeracao == GARMETIX.GP.Utils.TipoGeracaoAfastTemporario.Ferias)
                            {
                                GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230.S2230 s2230 = ObterEventoFerias(item, versaoLayout);
                                eventos.Add(s2230);
                            }
                            else if (tipoGeracao == GARMETIX.GP.Utils.TipoGeracaoAfastTemporario.Afastamento)
                            {
                                GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230.S2230 s2230 = ObterEventoAfastamento(item, versaoLayout);
                                eventos.Add(s2230);
                            }
                            else
                            {

                                GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230.S2230 s2230 = ObterEventoDadosComuns(item, versaoLayout);

                                eventos.Add(s2230);
                            }
                        }
                    }
                    // An empty input list gives an empty event list, not a delegation to the base
                    // handler.
                    return eventos;
                }
                // Reached only when PodeProcessar is false; the base class decides what happens
                // with the unsupported pair.
                return base.Processar(eventosProcessar, operacao, evento, versaoLayout);
            }
            catch (ExtratorException ext)
            {
                throw ext;
            }
            catch (Exception ex)
            {
                // Any other failure is wrapped as an ExtratorException with the contract labels,
                // so callers see a single exception type.
                throw new ExtratorException($"Não foi possível processar funcionário matrícula {this.cdMatricula} sequência {this.sqContrato} ", ex);
            }
        }

        /// <summary>
        /// Wraps the single item in a new one-element list, unchanged.
        /// </summary>
        private static List<dynamic> ProcessarFerias(dynamic item)
        {
            List<dynamic> eventos = new List<dynamic>();

            eventos.Add(item);

            return eventos;
        }

        /// <summary>
        /// Membership test over a fixed set of category codes; any code not listed returns false.
        /// </summary>
        private static bool EhParaInformaCodigoCategoria(long codCateg)
        {
            return codCateg switch
            {
                201 => true,
                202 => true,
                308 => true,
                401 => true,
                410 => true,
                721 => true,
                722 => true,
                723 => true,
                731 => true,
                734 => true,
                738 => true,
                761 => true,
                771 => true,
                901 => true,
                902 => true,
                903 => true,
                _ => false,
            };
        }

        /// <summary>
        /// Same style of test over a different code set. Code 410 is in both lists, so it passes
        /// this check and the previous one.
        /// </summary>
        private static bool EhParaInformaPeriodoAquisitivoFerias(long codCateg)
        {
            return codCateg switch
            {
                101 => true,
                102 => true,
                103 => true,
                104 => true,
                105 => true,
                106 => true,
                107 => true,
                108 => true,
                111 => true,
                301 => true,
                302 => true,
                303 => true,
                304 => true,
                306 => true,
                307 => true,
                309 => true,
                310 => true,
                312 => true,
                410 => true,
                _ => false,
            };
        }
    }
}
