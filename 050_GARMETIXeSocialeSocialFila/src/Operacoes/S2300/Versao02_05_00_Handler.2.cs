/*
 * Builds the worker block of a TSV start event from a dynamic input object. Scalar fields are
 * copied and normalized here, and each sub-block is filled by another method of this partial
 * handler.
 */
using GARMETIX.eSocial.Layouts.ver02_05_00.S2300;
using GARMETIX.GP.Utils;
using System;
using GARMETIX.GP.DAL;
using Hangfire;
using Newtonsoft.Json;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        /* TSV - INÍCIO DO TRABALHADOR */
        private eSocialEvtTSVInicioTrabalhador PreencherTrabalhador(dynamic eventoProcessar)
        {
            eSocialEvtTSVInicioTrabalhador TSVInicioTrabalhador = new eSocialEvtTSVInicioTrabalhador();
            
            // When the CPF is missing, blank or fails validation, cpfTrab keeps its default value.
            if (eventoProcessar?.trabalhador?.cpfTrab != null)
            {
                if (!String.IsNullOrWhiteSpace(eventoProcessar.trabalhador.cpfTrab.ToString()))
                {
                    //Retira o CPF caso o mesmo seje inválido, conforme regra V-S-2300-1
                    if (GPUtils.EhCPFValido(eventoProcessar.trabalhador.cpfTrab.ToString()))
                    {
                        TSVInicioTrabalhador.cpfTrab = FormatUtils.FormataCPF(eventoProcessar.trabalhador.cpfTrab.ToString(), true);
                    }
                }
            }

            if (eventoProcessar?.trabalhador?.nisTrab != null)
            {
                if (!String.IsNullOrWhiteSpace(eventoProcessar.trabalhador.nisTrab.ToString()) && eventoProcessar.trabalhador.nisTrab != "00000000000")
                {
                    // Right-aligns the value into width 11, then trims it and pads it with zeros.
                    // For example, "123456" becomes "     123456", then "123456", then
                    // "00000123456". A longer value is not cut.
                    TSVInicioTrabalhador.nisTrab = String.Format("{0,11}", eventoProcessar.trabalhador.nisTrab);
                    TSVInicioTrabalhador.nisTrab = TSVInicioTrabalhador.nisTrab.Trim().PadLeft(11, '0');
                }
            }

            // From here on, trabalhador is read without null checks, so it must be present.
            TSVInicioTrabalhador.nmTrab = eventoProcessar.trabalhador.nmTrab;
            TSVInicioTrabalhador.sexo = eventoProcessar.trabalhador.sexo;
            // The cast takes the first element of the converted race/colour result.
            TSVInicioTrabalhador.racaCor = (sbyte)GPUtils.RetornaRacaCoreSocial((string)eventoProcessar.trabalhador.racaCor)[0];

            // estCiv is left unset when it is null or the integer minimum.
            if (!GARMETIX.GP.Utils.IntExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.estCiv))
            {
                TSVInicioTrabalhador.estCiv = (sbyte)eventoProcessar.trabalhador.estCiv;
            }

            if (!String.IsNullOrWhiteSpace(eventoProcessar.trabalhador.grauInstr))
            {
                TSVInicioTrabalhador.grauInstr = eventoProcessar.trabalhador.grauInstr;
            }
            else
            {
                // A blank education level falls back to "00", so grauInstr is always filled.
                TSVInicioTrabalhador.grauInstr = "00";
            }

            if (!String.IsNullOrWhiteSpace(eventoProcessar.trabalhador.nmSoc))
            {
                TSVInicioTrabalhador.nmSoc = eventoProcessar.trabalhador.nmSoc;
            }

            // Each sub-block method receives the whole event object and returns its own part of
            // the worker block.
            TSVInicioTrabalhador.nascimento = PreencherTrabalhador_nascimento(eventoProcessar);
            TSVInicioTrabalhador.documentos = PreencherTrabalhador_documentos(eventoProcessar);
            TSVInicioTrabalhador.endereco = PreencherTrabalhador_endereco(eventoProcessar);
            TSVInicioTrabalhador.trabEstrangeiro = PreencherTrabEstrangeiro(eventoProcessar);
            TSVInicioTrabalhador.infoDeficiencia = PreencherTrabalhador_infoDeficiencia(eventoProcessar);
            TSVInicioTrabalhador.dependente = PreencherTrabalhador_dependente(eventoProcessar);
            TSVInicioTrabalhador.contato = PreencherTrabalhador_contato(eventoProcessar);


            return TSVInicioTrabalhador;
        }
    }
}
