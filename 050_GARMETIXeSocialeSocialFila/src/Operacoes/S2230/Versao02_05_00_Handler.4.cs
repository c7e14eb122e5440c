/*
 * Builds the S2230 temporary-leave event object for layout version 02.05.00 from a dynamically
 * typed source record. The event id, event identification and employer block come from shared
 * helpers, which get the source record and, for the event identification, the layout version. The
 * worker link and leave-start blocks are filled field by field, and a field is set only when its
 * source value passes its check. Any failure inside the method is rethrown with the worker's
 * registration number and contract sequence.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2230;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.DAL;
using GARMETIX.GP.Utils;
using Hangfire;
using Hangfire.Server;
using Newtonsoft.Json;
using NLog;
using System;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2230
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        #region "Processos específicos do layout S2230"

        /// <summary>
        /// Altera os dados comuns para realizar a montagem do evento baseado no layout
        /// </summary>
        /// <param name="eventoProcessar"></param>
        /// <param name="versaoLayout"></param>
        /// <returns></returns>
        private GARMETIX.eSocial.Layouts.ver02_05_00.S2230.S2230 ObterEventoDadosComuns(
                                                  dynamic eventoProcessar,
                                                  EnumVersaoLayout versaoLayout)
        {
            int matricula = 0;
            int sequencia = 0;

            // These values are read before the try block so the catch message can report them; a
            // failure in these two reads is not wrapped.
            matricula = eventoProcessar.ideVinculo.cdMatricula;
            sequencia = eventoProcessar.ideVinculo.sqContrato;
            try
            {
                //Classe de Layouts
                GARMETIX.eSocial.Layouts.ver02_05_00.S2230.S2230 s2230 = new GARMETIX.eSocial.Layouts.ver02_05_00.S2230.S2230();

                //Id do evento
                s2230.evtAfastTemp.Id = PreencherId(eventoProcessar);

                //Identificação do evento
                s2230.evtAfastTemp.ideEvento = PreencherIdeEvento(eventoProcessar, versaoLayout);

                // The shared helpers fill the header blocks, and the worker and leave blocks of
                // the same instance are filled below.
                s2230.evtAfastTemp.ideEmpregador = PreencherIdeEmpregador(eventoProcessar);

                    if (eventoProcessar?.ideVinculo?.cpfTrab != null)
                    {
                        if (!String.IsNullOrWhiteSpace(eventoProcessar.ideVinculo.cpfTrab.ToString()))
                        {
                            // The CPF is written only when it is valid and is then formatted by
                            // FormataCPF; an invalid CPF leaves the field unset without raising an
                            // error.
                            if (GPUtils.EhCPFValido(eventoProcessar.ideVinculo.cpfTrab.ToString()))
                                s2230.evtAfastTemp.ideVinculo.cpfTrab = FormatUtils.FormataCPF(eventoProcessar.ideVinculo.cpfTrab.ToString(), true);
                        }
                    }

                    if (eventoProcessar?.ideVinculo?.nisTrab != null)
                    {
                        // Blank values and the eleven-zero value are skipped.
                        if ((!String.IsNullOrWhiteSpace(eventoProcessar.ideVinculo.nisTrab.ToString())) &&
                            (eventoProcessar.ideVinculo.nisTrab != "00000000000"))
                        {
                            // Right-aligns the value in an 11-character field, then trims and
                            // zero-pads it, so "1234567" becomes "00001234567"; longer values are
                            // not cut.
                            s2230.evtAfastTemp.ideVinculo.nisTrab = String.Format("{0,11}", eventoProcessar.ideVinculo.nisTrab);
                            s2230.evtAfastTemp.ideVinculo.nisTrab = s2230.evtAfastTemp.ideVinculo.nisTrab.Trim().PadLeft(11, '0');  //Exclui os espaços vazios e alinha a direita
                        }
                    }

                    // This check and the next are exclusive: EhParaInformaCodigoCategoria decides
                    // whether the category code is sent, and the registration number is sent only
                    // when it is not.
                    if (!IntExtensions.IsNullOrMinValue((int)eventoProcessar.ideVinculo.codCateg))
                    {
                        if (!EhParaInformaCodigoCategoria((long)eventoProcessar.ideVinculo.codCateg))
                        {
                            s2230.evtAfastTemp.ideVinculo.matricula = eventoProcessar.ideVinculo.matricula;
                        }
                    }

                    if (!IntExtensions.IsNullOrMinValue((int)eventoProcessar.ideVinculo.codCateg))
                    {
                        if (EhParaInformaCodigoCategoria((long)eventoProcessar.ideVinculo.codCateg))
                        {
                            // The category is zero-padded to three digits, so 1 becomes "001".
                            s2230.evtAfastTemp.ideVinculo.codCateg = eventoProcessar.ideVinculo.codCateg.ToString().PadLeft(3, '0');
                        }
                    }

                    // The whole leave-start block depends on a start date that is present and not
                    // DateTime.MinValue.
                    if ((eventoProcessar.iniAfastamento.dtIniAfast != null) && (eventoProcessar.iniAfastamento.dtIniAfast != DateTime.MinValue))
                    {
                        s2230.evtAfastTemp.infoAfastamento.iniAfastamento.dtIniAfast = eventoProcessar.iniAfastamento.dtIniAfast;

                        if (!IntExtensions.IsNullOrMinValue((int)eventoProcessar.iniAfastamento.codMotAfast))
                        {
                            // The reason code is zero-padded to two digits, so 1 becomes "01".
                            s2230.evtAfastTemp.infoAfastamento.iniAfastamento.codMotAfast = eventoProcessar.iniAfastamento.codMotAfast.ToString().PadLeft(2, '0');
                        }

                        // Only reason codes 1 and 3 carry the same-reason flag and the
                        // traffic-accident type.
                        if (((int)eventoProcessar.iniAfastamento.codMotAfast == 1) || ((int)eventoProcessar.iniAfastamento.codMotAfast == 3))
                        {
                            s2230.evtAfastTemp.infoAfastamento.iniAfastamento.infoMesmoMtv = eventoProcessar.iniAfastamento.infoMesmoMtv;

                            if (eventoProcessar.iniAfastamento.tpAcidTransito != null)
                            {
                                s2230.evtAfastTemp.infoAfastamento.iniAfastamento.tpAcidTransito = (sbyte)eventoProcessar.iniAfastamento.tpAcidTransito;
                            }
                        }

                        if ((int)eventoProcessar.iniAfastamento.codMotAfast == 21)
                        {
                            // The observation is copied only for reason code 21 and only when it
                            // is not blank.
                            if (!String.IsNullOrWhiteSpace(eventoProcessar.iniAfastamento.observacao))
                            {
                                s2230.evtAfastTemp.infoAfastamento.iniAfastamento.observacao = eventoProcessar.iniAfastamento.observacao;
                            }
                        }
                    }

                return s2230;
            }
            catch (Exception ex)
            {
                // The original exception is kept as the inner exception.
                throw new Exception($"Não foi possível processar funcionário matrícula {matricula} sequência{sequencia} ", ex);
            }
        }

        #endregion
    }
}
