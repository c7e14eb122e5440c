/*
 * Checks the installation parameters before a file is generated. An empty sequence yields a single
 * blocking critique. Otherwise only the first element goes through the chain from
 * ParametrosChainFactory, which writes into the returned list. No informational critiques are ever
 * produced.
 */
using Torravo.GP.PrestacaoContas.PR.Criticas.Impeditivas;
using Torravo.GP.PrestacaoContas.PR.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Torravo.GP.PrestacaoContas.PR.Criticas
{
    public class GerarCriticasParametrosInstalacao : IGerarCriticas<ParametrosInstalacaoDominio>
    {
        private const string _nomeArquivo = "ParametrosInstalacaoDominio";

        public IList<CamposCritica> GerarCriticasImpeditivas(IEnumerable<ParametrosInstalacaoDominio> listaParametrosInstalacaoDominio)
        {
            var retGlobal = new List<CamposCritica>();            

            // Count() walks the whole sequence, and First() below walks it again, so a lazy source
            // is enumerated twice.
            if (listaParametrosInstalacaoDominio.Count() == 0)
            {
                retGlobal.Add(new CamposCritica()
                {
                    Mensagem = "Não existem Parametros Configurados no TCE",
                    NomeArquivo = _nomeArquivo
                });
            }
            else
            {
                var flowValidator = ParametrosChainFactory.BuildChain(_nomeArquivo, retGlobal);

                // Any elements after the first are ignored. The chain adds its critiques to
                // retGlobal rather than returning them.
                flowValidator.Processar(listaParametrosInstalacaoDominio.First());
            }

            return retGlobal;
        }

        public IList<CamposCritica> GerarCriticasInformativas(IEnumerable<ParametrosInstalacaoDominio> listaItensDominio)
        {
            // Always an empty list, whatever the input.
            return new List<CamposCritica>();
        }

    }
}
