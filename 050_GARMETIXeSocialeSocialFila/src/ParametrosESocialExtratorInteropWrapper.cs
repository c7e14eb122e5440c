/*
 * Exposes ParametrosESocialExtrator's static parameter access through instance methods of an
 * ordinary class, each forwarding its arguments unchanged. No state is kept here. The shared DAO
 * lives in the static class, whose type initializer runs on the first forwarded call, not when
 * this wrapper is created.
 */
using GARMETIX.eSocial.Layouts;

namespace GARMETIX.eSocial.eSocialFila
{
    public class ParametrosESocialExtratorInteropWrapper
    {
        public string ObterValorPorChave(string paramChave)
        {
            return ParametrosESocialExtrator.ObterValorPorChave(paramChave);
        }
        public void AdicionarOuAlterar(string chave, string valor)
        {
            ParametrosESocialExtrator.AdicionarOuAlterar(chave, valor);
        }

        public System.DateTime ObterDataInicioTabelas(EnumAmbienteESocial ambienteESocial)
        {
            return ParametrosESocialExtrator.ObterDataInicioTabelas(ambienteESocial);
        }

        public System.DateTime ObterDataInicioNaoPeriodicos(EnumAmbienteESocial ambienteESocial)
        {
            return ParametrosESocialExtrator.ObterDataInicioNaoPeriodicos(ambienteESocial);
        }

        public System.DateTime ObterDataInicioPeriodicos(EnumAmbienteESocial ambienteESocial)
        {
            return ParametrosESocialExtrator.ObterDataInicioPeriodicos(ambienteESocial);
        }

        /// <summary>
        /// Reads the VersaoExtrator key directly, giving the same value as
        /// ParametrosESocialExtrator.ObterVersaoExtratorGravadaNoBanco.
        /// </summary>
        public string ObterVersaoExtratorGravadaNoBanco()
        {
            return ParametrosESocialExtrator.ObterValorPorChave(ParametrosESocialExtrator.ConstantesChavesParametros.VersaoExtrator);
        }
    }
}
