/*
 * Builds the S1070 process-data layout object from a dynamic event, reading
 * infoProcesso.dadosProc. Blank strings are skipped, the indicator codes become bytes, and the
 * judicial court data and each suspension entry are copied. A missing dadosProc gives an unfilled
 * TDadosProc.
 */
using System;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S1070;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1070
{
    partial class VersaoS1_00_00_Handler : HandlerLayoutTabela
    {
        #region [PREENCHE OS DADOS PROC]
        private TDadosProc PreencherdadosProc(dynamic eventoProcessar)
        {
            TDadosProc dadosProc = new TDadosProc();
            // When dadosProc is absent, no fields are set, but a new TDadosProc is still returned
            // rather than null.
            if (eventoProcessar.infoProcesso.dadosProc != null)
            {
                // A field is converted only when it is non-blank, so an empty indicator stays
                // unset instead of making Convert.ToByte throw. For example, "1" becomes 1, while
                // a non-numeric value or one above 255 throws.
                if (!string.IsNullOrWhiteSpace(eventoProcessar.infoProcesso.dadosProc.indAutoria))
                    dadosProc.indAutoria = Convert.ToByte(eventoProcessar.infoProcesso.dadosProc.indAutoria);
                if (!string.IsNullOrWhiteSpace(eventoProcessar.infoProcesso.dadosProc.indMatProc))
                    dadosProc.indMatProc = Convert.ToByte(eventoProcessar.infoProcesso.dadosProc.indMatProc);
                if (!string.IsNullOrWhiteSpace(eventoProcessar.infoProcesso.dadosProc.observacao))
                    dadosProc.observacao = eventoProcessar.infoProcesso.dadosProc.observacao;

                if (eventoProcessar.infoProcesso.dadosProc.dadosProcJud != null)
                {
                    if (!string.IsNullOrWhiteSpace(eventoProcessar.infoProcesso.dadosProc.dadosProcJud.ufVara))
                        dadosProc.dadosProcJud.ufVara = eventoProcessar.infoProcesso.dadosProc.dadosProcJud.ufVara;
                    if (!string.IsNullOrWhiteSpace(eventoProcessar.infoProcesso.dadosProc.dadosProcJud.codMunic))
                        dadosProc.dadosProcJud.codMunic = eventoProcessar.infoProcesso.dadosProc.dadosProcJud.codMunic;
                    if (!string.IsNullOrWhiteSpace(eventoProcessar.infoProcesso.dadosProc.dadosProcJud.idVara))
                        dadosProc.dadosProcJud.idVara = eventoProcessar.infoProcesso.dadosProc.dadosProcJud.idVara;
                }

                if (eventoProcessar.infoProcesso.dadosProc.infoSusp != null)
                {
                    foreach (var item in eventoProcessar.infoProcesso.dadosProc.infoSusp) 
                    { 
                        TDadosProcInfoSusp infoSusp = new TDadosProcInfoSusp();
                        infoSusp.codSusp = Convert.ToString(item.codSusp);
                        infoSusp.indSusp = Convert.ToString(item.indSusp);

                        // DateTime.MinValue is treated as "no decision date", so dtDecisao is left
                        // as the new entry's default.
                        if(item.dtDecisao != DateTime.MinValue)
                            infoSusp.dtDecisao = item.dtDecisao;

                        infoSusp.indDeposito = item.indDeposito;

                        // Entries are appended in the source's order.
                        dadosProc.infoSusp.Add(infoSusp);
                    }
                }
            }

            return dadosProc;
        }
        #endregion
    }
}
