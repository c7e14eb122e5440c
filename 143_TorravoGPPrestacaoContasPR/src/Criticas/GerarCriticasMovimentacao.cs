/*
 * Movimentacao critica generator whose informative check returns an empty list for any input and
 * whose impeditive check is not available.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Criticas
{
    public class GerarCriticasMovimentacao : IGerarCriticas<MovimentacaoDominio>
    {
        public IList<CamposCritica> GerarCriticasImpeditivas(IEnumerable<MovimentacaoDominio> listaItensDominio)
        {
            // Any call throws NotSupportedException, so callers must not ask this generator for
            // impeditive criticas.
            throw new NotSupportedException();
        }

        public IList<CamposCritica> GerarCriticasInformativas(IEnumerable<MovimentacaoDominio> listaItensDominio)
        {
            var criticas = new List<CamposCritica>();

            return criticas;
        }
    }
}
