using GARMETIX.eSocial.Layouts;
using GARMETIX.GP.Utils;

using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    /// <summary>Implementa os métodos para trabalho com o evento de versão do leiaute: S1.0.0</summary>
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Builds the birth block of the admission event from the dynamic source's trabalhador
        /// data. Country fields stay unset when IsNullOrZero reports null or zero, so they are left
        /// out rather than sent as zero.
        /// </summary>
        private eSocialEvtAdmissaoTrabalhadorNascimento PreencherTrabalhador_nascimento(dynamic eventoProcessar)
        {
            eSocialEvtAdmissaoTrabalhadorNascimento nascimento = new eSocialEvtAdmissaoTrabalhadorNascimento();
            // Copied as is, with no check or conversion; whatever type the source holds must match
            // dtNascto.
            nascimento.dtNascto = eventoProcessar.trabalhador.dtNascto;

            //obriga a ser numerico e tem 3 digitos
            if (!IntExtensions.IsNullOrZero(eventoProcessar.trabalhador.paisNascto))
                nascimento.paisNascto = eventoProcessar.trabalhador.paisNascto.ToString().PadLeft(3, '0');

            //obriga a ser numerico e tem 3 digitos
            if (!IntExtensions.IsNullOrZero(eventoProcessar.trabalhador.paisNac))
                nascimento.paisNac = eventoProcessar.trabalhador.paisNac.ToString().PadLeft(3, '0');

            // PadLeft only pads short values, for example 76 becomes "076"; values of three or
            // more digits pass unchanged.
            return nascimento;
        }
    }
}
