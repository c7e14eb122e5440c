/*
 * Builds an S2230 layout object with an evtAfastTemp section from a dynamically typed source
 * event. The Id, ideEvento and ideEmpregador parts come from separate filler methods. Worker
 * identity and leave-start fields are copied only when present and when the category and motive
 * codes call for them. Any failure is rethrown with the worker's registration and sequence
 * attached.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.Utils;
using System;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2230
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
       private GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230.S2230 ObterEventoDadosComuns(dynamic eventoProcessar, 
            EnumVersaoLayout versaoLayout)
        {
            // These are stored on the instance before the try so the catch message can report
            // them. Failures while reading them are not wrapped.
            this.cdMatricula = eventoProcessar.ideVinculo.cdMatricula;
            this.sqContrato = eventoProcessar.ideVinculo.sqContrato;

            try
            {
                var eventoAEnviar = new GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230.S2230();
                eventoAEnviar.evtAfastTemp.Id = PreencherId(eventoProcessar);
                eventoAEnviar.evtAfastTemp.ideEvento = PreencherIdeEvento(eventoProcessar, versaoLayout);
                eventoAEnviar.evtAfastTemp.ideEmpregador = PreencherIdeEmpregador(eventoProcessar);
                // The CPF is set only when it is non-null, non-blank and passes EhCPFValido.
                // Otherwise the field keeps the new object's default.
                if (eventoProcessar?.ideVinculo?.cpfTrab != null && !string.IsNullOrWhiteSpace(eventoProcessar.ideVinculo.cpfTrab.ToString()) 
                    && GPUtils.EhCPFValido(eventoProcessar.ideVinculo.cpfTrab.ToString()))
                {
                    eventoAEnviar.evtAfastTemp.ideVinculo.cpfTrab = FormatUtils.FormataCPF(eventoProcessar.ideVinculo.cpfTrab.ToString(), true);
                }
                // Once codCateg is present, EhParaInformaCodigoCategoria picks exactly one of the
                // two fields: matricula when it returns false, codCateg when it returns true.
                if (((int?)(int)eventoProcessar.ideVinculo.codCateg).IsNullOrMinValue() == false && !EhParaInformaCodigoCategoria((long)eventoProcessar.ideVinculo.codCateg))
                {
                    eventoAEnviar.evtAfastTemp.ideVinculo.matricula = eventoProcessar.ideVinculo.matricula;
                }
                if (((int?)(int)eventoProcessar.ideVinculo.codCateg).IsNullOrMinValue() == false && EhParaInformaCodigoCategoria((long)eventoProcessar.ideVinculo.codCateg))
                {
                    // codCateg is zero-padded to three digits. For example, 5 becomes "005" and
                    // 101 stays "101".
                    eventoAEnviar.evtAfastTemp.ideVinculo.codCateg = eventoProcessar.ideVinculo.codCateg.ToString().PadLeft(3, '0');
                }
                // Every leave-start field, including the vacation period, is filled only when
                // dtIniAfast is set and is not DateTime.MinValue.
                if (eventoProcessar.iniAfastamento.dtIniAfast != null && eventoProcessar.iniAfastamento.dtIniAfast != DateTime.MinValue)
                {
                    eventoAEnviar.evtAfastTemp.infoAfastamento.iniAfastamento.dtIniAfast = eventoProcessar.iniAfastamento.dtIniAfast;

                    if (((int?)(int)eventoProcessar.iniAfastamento.codMotAfast).IsNullOrMinValue() == false)
                    {
                        // The motive code is zero-padded to two digits. For example, 1 becomes
                        // "01" and 21 stays "21".
                        eventoAEnviar.evtAfastTemp.infoAfastamento.iniAfastamento.codMotAfast = eventoProcessar.iniAfastamento.codMotAfast.ToString().PadLeft(2, '0');
                    }

                    // infoMesmoMtv and tpAcidTransito are sent only for motive codes 1 and 3.
                    // tpAcidTransito is narrowed to sbyte.
                    if ((int)eventoProcessar.iniAfastamento.codMotAfast == 1 || (int)eventoProcessar.iniAfastamento.codMotAfast == 3)
                    {
                        eventoAEnviar.evtAfastTemp.infoAfastamento.iniAfastamento.infoMesmoMtv = eventoProcessar.iniAfastamento.infoMesmoMtv;

                        if (eventoProcessar.iniAfastamento.tpAcidTransito != null)
                        {
                            eventoAEnviar.evtAfastTemp.infoAfastamento.iniAfastamento.tpAcidTransito = (sbyte)eventoProcessar.iniAfastamento.tpAcidTransito;
                        }
                    }

                    // observacao is sent only for motive code 21, and only when it is not blank.
                    if ((int)eventoProcessar.iniAfastamento.codMotAfast == 21)
                    {
                        if (!string.IsNullOrWhiteSpace(eventoProcessar.iniAfastamento.observacao))
                        {
                            eventoAEnviar.evtAfastTemp.infoAfastamento.iniAfastamento.observacao = eventoProcessar.iniAfastamento.observacao;
                        }
                    }

                    // ObterPeriodoAquisitivoFerias writes directly into eventoAEnviar. It runs
                    // only for a qualifying category with tpRegimeContrato equal to 1.
                    if (EhParaInformaPeriodoAquisitivoFerias((long)eventoProcessar.ideVinculo.codCateg) && eventoProcessar.ideVinculo.tpRegimeContrato == 1)
                    {
                        this.ObterPeriodoAquisitivoFerias(eventoProcessar, eventoAEnviar);
                    }
                }

                return eventoAEnviar;
            }
            catch (Exception e)
            {
                // The original exception is kept as the inner exception.
                throw new Exception($"Não foi possível processar funcionário matrícula {cdMatricula} sequência{sqContrato} ", e);
            }
        }
    }
}
