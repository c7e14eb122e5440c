/*
 * Creates criticas for Servidor records. The impeditive check returns an empty list for any input.
 * The informative check runs each record, numbered from 1, through a two-node chain built inline
 * rather than by a factory.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Servidor;
using Torravo.GP.PrestacaoContas.PR.Dominio.Servidor;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PR.Criticas
{
    public class GerarCriticasServidor : IGerarCriticas<ServidorDominio>
    {
        public IList<CamposCritica> GerarCriticasImpeditivas(IEnumerable<ServidorDominio> lstServidorDominio)
        {
            // No impeditive rule exists for Servidor, so even an empty input gives an empty list.
            var criticas = new List<CamposCritica>();

            return criticas;
        }

        public IList<CamposCritica> GerarCriticasInformativas(IEnumerable<ServidorDominio> listaItensDominio)
        {
            var criticas = new List<CamposCritica>();

            // Both nodes share the criticas list, so anything either one adds is returned below.
            CriticaNode<ServidorDominio> chain =
                new IdEntidadeOrigemNode(criticas)
                    .SetProximoNo(new FlRecebimentoChequeNode(criticas));

            var linha = 0;
            foreach (var item in listaItensDominio)
            {
                linha++;
                chain.Processar(item, linha);
            }

            return criticas;
        }
    }
}
