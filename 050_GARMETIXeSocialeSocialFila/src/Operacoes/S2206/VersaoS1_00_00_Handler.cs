using GARMETIX.eSocial.Layouts;
using GARMETIX.GP.Dominio.Extrator.HeaderFooter;
using GARMETIX.GP.Dominio.Repositorios;
using GARMETIX.GP.Dominio.Repositorios.Extrator;
using GARMETIX.GP.Dominio.Repositorios.Extrator.Destino.S2206;
using GARMETIX.GP.Dominio.Repositorios.Extrator.Destino.S2299;
using GARMETIX.GP.Dominio.Unidades;
using GARMETIX.GP.Infraestrutura.Extrator.Destino.Repositorios.CT.S2206;
using GARMETIX.GP.Infraestrutura.Extrator.Destino.Repositorios.CT.S2299;
using GARMETIX.GP.Infraestrutura.Extrator.Tabelas.Repositorios.CT;
using GARMETIX.GP.Infraestrutura.Repositorios;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2206
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Claims an event only for the pair of event 2206 and layout S_1_00_00; any other event,
        /// or 2206 in another layout version, returns false and is left for other handlers.
        /// </summary>
        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            // The enum is cast to int so the event is matched by its numeric code 2206.
            if ((int)evento == 2206 && versaoLayout == EnumVersaoLayout.S_1_00_00)
            {
                return true;
            }

            return false;
        }
    }
}
