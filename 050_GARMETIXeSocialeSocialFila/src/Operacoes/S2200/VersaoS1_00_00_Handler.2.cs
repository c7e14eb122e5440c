/*
 * Maps a dynamic source object onto the worker section of the S-2200 layout for version S-1.00.00.
 * Top-level worker fields are copied with checks or defaults, and each nested section is filled by
 * a sibling PreencherTrabalhador_* method of this partial class that receives the same source
 * object.
 */
using System;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.Extrator.DAL;
using GARMETIX.GP.Utils;



namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {


        #region PreencherTrabalhador
        /// <summary>
        /// Creates a new layout object on each call and fills it from eventoProcessar.trabalhador.
        /// </summary>
        private Layouts.v_S_01_00_00.S2200.eSocialEvtAdmissaoTrabalhador PreencherTrabalhador(dynamic eventoProcessar)
        {
            #region Trabalhador
            var trabalhador = new Layouts.v_S_01_00_00.S2200.eSocialEvtAdmissaoTrabalhador();

            // cpfTrab is set only when the value is non-blank and GPUtils.EhCPFValido accepts it;
            // otherwise it keeps its default.
            if (eventoProcessar != null && eventoProcessar.trabalhador != null)
            {
                if (eventoProcessar.trabalhador.cpfTrab != null)
                {
                    if (!String.IsNullOrWhiteSpace(eventoProcessar.trabalhador.cpfTrab.ToString()))
                    {
                        if (GPUtils.EhCPFValido(eventoProcessar.trabalhador.cpfTrab.ToString()))
                        {
                            trabalhador.cpfTrab = FormatUtils.FormataCPF(eventoProcessar.trabalhador.cpfTrab.ToString(), true);
                        }
                    }
                }
            }

            trabalhador.nmTrab = eventoProcessar.trabalhador.nmTrab;

            trabalhador.sexo = eventoProcessar.trabalhador.sexo;

            // Only the first element of the value returned by RetornaRacaCoreSocial is kept.
            trabalhador.racaCor = GPUtils.RetornaRacaCoreSocial((string)eventoProcessar.trabalhador.racaCor)[0];

            // estCiv is copied only when IsNullOrMinValue returns false; otherwise it keeps its
            // default.
            if (!GARMETIX.GP.Utils.IntExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.estCiv))
            {
                trabalhador.estCiv = eventoProcessar.trabalhador.estCiv;
            }

            // A blank or whitespace grauInstr is replaced by the literal "00", so this field is
            // always set.
            if (!String.IsNullOrWhiteSpace(eventoProcessar.trabalhador.grauInstr))
            {
                trabalhador.grauInstr = eventoProcessar.trabalhador.grauInstr;
            }
            else
            {
                trabalhador.grauInstr = "00";
            }

            // nmSoc stays unset unless the source value is non-blank.
            if (!String.IsNullOrWhiteSpace(eventoProcessar.trabalhador.nmSoc))
            {
                trabalhador.nmSoc = eventoProcessar.trabalhador.nmSoc;
            }


            #endregion


            #region Nascimento
            // Each nested section is built from the whole eventoProcessar object, not only its
            // trabalhador member.
            trabalhador.nascimento = PreencherTrabalhador_nascimento(eventoProcessar);
            #endregion

            #region Endereco
            trabalhador.endereco = PreencherTrabalhador_endereco(eventoProcessar);
            #endregion

            #region InfoDeficiencia
            trabalhador.infoDeficiencia = PreencherTrabalhador_infoDeficiencia(eventoProcessar);
            #endregion

            #region dependente
            trabalhador.dependente = PreencherTrabalhador_dependente(eventoProcessar);
            #endregion

            #region Contato
            trabalhador.contato = PreencherTrabalhador_contato(eventoProcessar);
            #endregion

            return trabalhador;
        }
        #endregion

    }
}
