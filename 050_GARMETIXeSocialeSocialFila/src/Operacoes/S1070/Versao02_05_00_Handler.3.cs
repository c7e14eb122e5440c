/*
 * Builds the version 02_05_00 S1070 dadosProc structure from a dynamic input event by copying
 * fields from its dadosProc.infoProcesso branch. Missing sub-objects and blank strings are
 * skipped, so the matching target fields keep their defaults. Each suspension item in the input is
 * turned into its own TDadosProcInfoSusp entry.
 */
using GARMETIX.GP.Utils;
using System;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1070
{
    internal partial class Versao02_05_00_Handler : HandlerLayoutTabela
    {
        /// <summary>
        /// Versao02_05_00 do evento S1070
        /// </summary>
        private GARMETIX.eSocial.Layouts.ver02_05_00.S1070.TDadosProc PreencherdadosProc(dynamic eventoProcessar)
        {
            // Starts from a fresh object, so any field not filled below keeps its default value.
            GARMETIX.eSocial.Layouts.ver02_05_00.S1070.TDadosProc retorno = new GARMETIX.eSocial.Layouts.ver02_05_00.S1070.TDadosProc();

            #region infoProcesso
            // When infoProcesso is null, this whole block is skipped and the result carries no
            // data from the input.
            if (eventoProcessar.dadosProc.infoProcesso != null)
            {
                // Convert.ToByte parses the text, so "1" becomes 1. Non-numeric text throws
                // FormatException, and values above 255 throw OverflowException.
                if (!string.IsNullOrWhiteSpace(eventoProcessar.dadosProc.infoProcesso.indAutoria))
                    retorno.indAutoria = Convert.ToByte(eventoProcessar.dadosProc.infoProcesso.indAutoria);
                if (!string.IsNullOrWhiteSpace(eventoProcessar.dadosProc.infoProcesso.indMatProc))
                    retorno.indMatProc = Convert.ToByte(eventoProcessar.dadosProc.infoProcesso.indMatProc);
                if (!string.IsNullOrWhiteSpace(eventoProcessar.dadosProc.infoProcesso.observacao))
                    retorno.observacao = (string)(eventoProcessar.dadosProc.infoProcesso.observacao);

                // The judicial-process fields are copied only when this sub-object exists, and
                // then only the ones that are not blank.
                if (eventoProcessar.dadosProc.infoProcesso.dadosProcJud != null)
                {
                    if (!string.IsNullOrWhiteSpace(eventoProcessar.dadosProc.infoProcesso.dadosProcJud.ufVara))
                        retorno.dadosProcJud.ufVara = (string)(eventoProcessar.dadosProc.infoProcesso.dadosProcJud.ufVara);
                    if (!string.IsNullOrWhiteSpace(eventoProcessar.dadosProc.infoProcesso.dadosProcJud.codMunic))
                        retorno.dadosProcJud.codMunic = (string)(eventoProcessar.dadosProc.infoProcesso.dadosProcJud.codMunic);
                    if (!string.IsNullOrWhiteSpace(eventoProcessar.dadosProc.infoProcesso.dadosProcJud.idVara))
                        retorno.dadosProcJud.idVara = (string)(eventoProcessar.dadosProc.infoProcesso.dadosProcJud.idVara);
                }

                #region infoSusp
                if (eventoProcessar.dadosProc.infoProcesso.infoSusp != null)
                {
                    // Adds one target entry per input item, in input order.
                    foreach (var item in eventoProcessar.dadosProc.infoProcesso.infoSusp)
                    {
                        GARMETIX.eSocial.Layouts.ver02_05_00.S1070.TDadosProcInfoSusp tdadosProcInfoSusp = new GARMETIX.eSocial.Layouts.ver02_05_00.S1070.TDadosProcInfoSusp();
                        // Unlike the infoProcesso strings above, these two codes are copied
                        // without a blank check.
                        tdadosProcInfoSusp.codSusp = Convert.ToString(item.codSusp);
                        tdadosProcInfoSusp.indSusp = Convert.ToString(item.indSusp);
                        // DateTime.MinValue is taken to mean no decision date, so dtDecisao keeps
                        // its default.
                        if (item.dtDecisao != DateTime.MinValue)
                            tdadosProcInfoSusp.dtDecisao = item.dtDecisao;
                        tdadosProcInfoSusp.indDeposito = item.indDeposito;
                        retorno.infoSusp.Add(tdadosProcInfoSusp);
                    }
                }
                #endregion
            }
            #endregion


            return retorno;
        }

    }
}
