using GARMETIX.eSocial.Layouts;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2205
{
    /// <summary>
    /// Implementação para tratar o evento S2205
    /// </summary>
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Método que verifica se pode processar a versão do evento
        /// </summary>
        /// <param name="evento">Enum para identificar o evento</param>
        /// <param name="versaoLayout">Enum para identificar a versão do evento</param>
        /// <returns>Verdadeiro se o evento e a versão forem suportados</returns>
        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            // The event is matched by its numeric value 2205 rather than an enum member, so the
            // check depends on the enum keeping that number. Any other layout version is rejected.
            return (int)evento == 2205 && versaoLayout == EnumVersaoLayout.v_S_01_00_00;
        }
    }
}
