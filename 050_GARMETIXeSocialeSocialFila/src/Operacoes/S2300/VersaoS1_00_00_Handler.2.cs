/*
 * Builds the worker section of the event from the dynamic input `eventoProcessar.trabalhador`.
 * Simple fields are copied directly, and optional or absent values are filtered or defaulted. Each
 * nested group is filled by a helper that reads the same input object.
 */
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300;
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private eSocialEvtTSVInicioTrabalhador PreencherTrabalhador(dynamic eventoProcessar)
        {
            var trabalhador = new eSocialEvtTSVInicioTrabalhador();

            // The CPF is assigned only when it is present, non-blank and accepted by
            // `GPUtils.EhCPFValido`; otherwise `cpfTrab` is never set here.
            if (eventoProcessar?.trabalhador?.cpfTrab != null)
            {
                if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.cpfTrab.ToString()))
                {
                    if (GPUtils.EhCPFValido(eventoProcessar.trabalhador.cpfTrab.ToString()))
                    {
                        trabalhador.cpfTrab = FormatUtils.FormataCPF(eventoProcessar.trabalhador.cpfTrab.ToString(), true);
                    }
                }
            }

            trabalhador.nmTrab = eventoProcessar.trabalhador.nmTrab;
            trabalhador.sexo = eventoProcessar.trabalhador.sexo;
            trabalhador.racaCor = (sbyte)GPUtils.RetornaRacaCoreSocial((string)eventoProcessar.trabalhador.racaCor)[0];
            // Marital status is copied only when it is neither null nor the minimum-value
            // sentinel.
            if (!IntExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.estCiv))
                trabalhador.estCiv = (sbyte)eventoProcessar.trabalhador.estCiv;

            // A null or blank education level is replaced with "00", so `grauInstr` always gets a
            // value.
            if (!string.IsNullOrWhiteSpace((string)eventoProcessar.trabalhador.grauInstr))
                trabalhador.grauInstr = eventoProcessar.trabalhador.grauInstr;
            else
                trabalhador.grauInstr = "00";

            // The social name is optional and is copied only when it is non-blank.
            if (!string.IsNullOrWhiteSpace((string)eventoProcessar.trabalhador.nmSoc))
                trabalhador.nmSoc = eventoProcessar.trabalhador.nmSoc;
            trabalhador.nascimento = PreencherTrabalhador_nascimento(eventoProcessar);
            trabalhador.endereco = PreencherTrabalhador_endereco(eventoProcessar);
            trabalhador.trabEstrangeiro = PreencherTrabEstrangeiro(eventoProcessar);
            trabalhador.infoDeficiencia = PreencherTrabalhador_infoDeficiencia(eventoProcessar);
            trabalhador.dependente = PreencherTrabalhador_dependente(eventoProcessar);
            trabalhador.contato = PreencherTrabalhador_contato(eventoProcessar);

            return trabalhador;
        }
    }
}
