/*
 * Produces criticas for Inscritos records. The impeditive check never reports anything, and the
 * informative check runs each record through the chain from InscritosChainFactory.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Inscritos;
using Torravo.GP.PrestacaoContas.PR.Dominio.Inscritos;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PR.Criticas
{
    public class GerarCriticasInscritos : IGerarCriticas<InscritosDominio>
    {
        private const string _nomeArquivo = "Inscritos";

        public IList<CamposCritica> GerarCriticasImpeditivas(IEnumerable<InscritosDominio> lstIstalacaoDomino)
        {
            // Returns a new empty list for any input, including an empty one.
            var criticas = new List<CamposCritica>();

            return criticas;
        }

        public IList<CamposCritica> GerarCriticasInformativas(IEnumerable<InscritosDominio> listaItensDominio)
        {
            var criticas = new List<CamposCritica>();

            // The nodes get the shared list, and records are numbered from 1 in enumeration order.
            CriticaNode<InscritosDominio> chain = InscritosChainFactory.BuildChain(_nomeArquivo, criticas);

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
