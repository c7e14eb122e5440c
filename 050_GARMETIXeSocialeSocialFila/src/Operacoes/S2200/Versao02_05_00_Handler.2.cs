/*
 * Fills an eSocialEvtAdmissaoTrabalhador from a dynamic event record. Scalar fields are copied
 * with checks or defaults, and each nested group comes from its own PreencherTrabalhador_* helper.
 * Each helper gets the same record and its result is attached to the returned object.
 */
using System;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2200;
using GARMETIX.eSocial.Layouts.Comuns;
using NLog;
using Dapper;


namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        //Preenche os dados do trabalhador para envio ao eSocial
        private eSocialEvtAdmissaoTrabalhador PreencherTrabalhador(dynamic eventoProcessar)
        {
            eSocialEvtAdmissaoTrabalhador trabalhador = new eSocialEvtAdmissaoTrabalhador();
            // cpfTrab is set only when it is present, not blank and accepted by
            // GPUtils.EhCPFValido; otherwise it keeps its default value.
            if (eventoProcessar?.trabalhador?.cpfTrab != null)
                if (!String.IsNullOrWhiteSpace(eventoProcessar.trabalhador.cpfTrab.ToString()))
                    if (GPUtils.EhCPFValido(eventoProcessar.trabalhador.cpfTrab.ToString()))
                        trabalhador.cpfTrab = FormatUtils.FormataCPF(eventoProcessar.trabalhador.cpfTrab.ToString(), true);
            // A NIS of eleven zeros is treated as absent.
            if (eventoProcessar?.trabalhador?.nisTrab != null)
                if (!String.IsNullOrWhiteSpace(eventoProcessar.trabalhador.nisTrab.ToString()) && eventoProcessar.trabalhador.nisTrab != "00000000000")
                {
                    // The value is right-aligned to width 11, then trimmed and left-padded with
                    // zeros, e.g. "1234567" becomes "00001234567". Longer values are not cut.
                    trabalhador.nisTrab = String.Format(@"{0,11}", eventoProcessar.trabalhador.nisTrab);
                    trabalhador.nisTrab = trabalhador.nisTrab.Trim().PadLeft(11, '0');
                }
            // These reads are not null-conditional, so a null trabalhador throws from this point
            // on.
            trabalhador.nmTrab = eventoProcessar.trabalhador.nmTrab;
            trabalhador.sexo = eventoProcessar.trabalhador.sexo;
            // Takes the first element of what RetornaRacaCoreSocial returns; an empty result would
            // throw.
            trabalhador.racaCor = GPUtils.RetornaRacaCoreSocial((string)eventoProcessar.trabalhador.racaCor)[0];
            // estCiv is left unset when IntExtensions.IsNullOrMinValue reports null or the minimum
            // value.
            if (!IntExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.estCiv))
            {
                trabalhador.estCiv = eventoProcessar.trabalhador.estCiv;
            }            
            if (!String.IsNullOrWhiteSpace(eventoProcessar.trabalhador.grauInstr))
            {
                trabalhador.grauInstr = eventoProcessar.trabalhador.grauInstr;
            }
            else
            {
                // A blank education level falls back to "00".
                trabalhador.grauInstr = "00";
            }
            if (eventoProcessar?.trabalhador?.indPriEmpr != null) trabalhador.indPriEmpr = eventoProcessar.trabalhador.indPriEmpr;
            if (!String.IsNullOrWhiteSpace(eventoProcessar.trabalhador.nmSoc)) trabalhador.nmSoc = eventoProcessar.trabalhador.nmSoc;
            // Each helper reads the whole event record, not only trabalhador.
            trabalhador.nascimento = PreencherTrabalhador_nascimento(eventoProcessar);
            trabalhador.documentos = PreencherTrabalhador_documentos(eventoProcessar);
            trabalhador.endereco = PreencherTrabalhador_endereco(eventoProcessar);
            trabalhador.trabEstrangeiro = PreencherTrabalhador_trabEstrangeiro(eventoProcessar);
            trabalhador.infoDeficiencia = PreencherTrabalhador_infoDeficiencia(eventoProcessar);            
            trabalhador.dependente = PreencherTrabalhador_dependente(eventoProcessar);
            trabalhador.contato = PreencherTrabalhador_contato(eventoProcessar);

            return trabalhador;
        }

    }
}
