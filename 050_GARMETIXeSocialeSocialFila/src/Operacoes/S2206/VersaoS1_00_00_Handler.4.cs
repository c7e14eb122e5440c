/*
 * Copies the worker's cargo name, CBO code, accumulation flag and category from the dynamic event
 * payload into the infoContrato block of an S2206 event, writing through the ref parameter into
 * the caller's object. The provision type and work regime decide whether name and CBO go into the
 * funcao fields or the cargo fields.
 */
using AutoMapper;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206;
using GARMETIX.eSocial.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2206
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private void PreencherInforContrato(dynamic eventoProcessar, ref GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206.S2206 s2206)
        {
            var tpProv = EventoUtils.RetornarTipoProvimento(eventoProcessar.trabalhador.tpProv);
            var tpRegTrab = EventoUtils.RetornaTipoRegimeTrabalho((string)eventoProcessar.trabalhador.tpRegTrab);

            // Only when both converted codes equal 2 do name and CBO go to nmFuncao and CBOFuncao.
            // Any other combination, such as tpProv 1 with tpRegTrab 2, uses nmCargo and CBOCargo,
            // so each call sets exactly one pair.
            if (tpProv == 2 && tpRegTrab == 2)
            {
                s2206.evtAltContratual.altContratual.vinculo.infoContrato.nmFuncao =
                    eventoProcessar.trabalhador.nmCargo.ToString();

                s2206.evtAltContratual.altContratual.vinculo.infoContrato.CBOFuncao =
                    eventoProcessar.trabalhador.cboCargo.ToString();
            }
            else
            {
                s2206.evtAltContratual.altContratual.vinculo.infoContrato.nmCargo =
                    eventoProcessar.trabalhador.nmCargo.ToString();

                s2206.evtAltContratual.altContratual.vinculo.infoContrato.CBOCargo =
                    eventoProcessar.trabalhador.cboCargo.ToString();
            }

            // acumCargo and codCateg are set on both paths, whichever pair was filled above.
            s2206.evtAltContratual.altContratual.vinculo.infoContrato.acumCargo =
                EventoUtils.ValidaCargoAcumulavel(eventoProcessar.trabalhador.acumCargo);

            s2206.evtAltContratual.altContratual.vinculo.infoContrato.codCateg =
                eventoProcessar.trabalhador.codCateg.ToString();
        }
    }
}
