/*
 * Checks the parameterised SIAP verbas for the period held in configuration. An empty input yields
 * a single critica built from the configured TipoFolha and DataInicio, and the method returns at
 * once. Otherwise each record, numbered from 1, goes through the chain from VerbaSIAPChainFactory.
 * Here the file name comes from the configuration's Arquivo instead of a constant.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Torravo.GP.PrestacaoContas.PR.Criticas.Impeditivas.Verbas;
using Torravo.GP.PrestacaoContas.PR.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PR.Criticas
{
    public class GerarCriticasVerbaSIAP : IGerarCriticas<VerbaSIAPDominio>
    {
        private readonly IParametrosParana _configuracao;

        public GerarCriticasVerbaSIAP(IParametrosParana configuracao)
        {
            _configuracao = configuracao;
        }

        /// <summary>
        /// Maps the calculation type code to text: 1 gives "Mensal", 2 and 3 give comma-separated
        /// lists of calculation names, and any other value, such as 0 or 4, leaves the empty
        /// string.
        /// </summary>
        private string BuscarDescricaoCalculoGP(int tpCalculoTCE)
        {
            var descricaoCalculo = string.Empty;
            switch (tpCalculoTCE)
            {
                case 1:
                    descricaoCalculo = "Mensal";
                    break;
                case 2:
                    descricaoCalculo = "Rescisão Complementar,Folha Complementar";
                    break;
                case 3:
                    descricaoCalculo = "Rescisão,Férias,13° Salário Adiantamento,13° Salário Final";
                    break;
            }
            return descricaoCalculo;
        }

        public IList<CamposCritica> GerarCriticasImpeditivas(IEnumerable<VerbaSIAPDominio> listaParametrosInstalacaoDominio)
        {
            var criticas = new List<CamposCritica>();

            if (listaParametrosInstalacaoDominio.Count() == 0)
            {
                var critica = "Não existem verbas parametrizadas para competência {1}.";

                // TipoFolha goes through Convert.ToInt32 before the lookup, so it must be
                // convertible to an int or the conversion throws.
                var descricaoCalculo = BuscarDescricaoCalculoGP(Convert.ToInt32(_configuracao.ObjetosParametros.FolhaParametros.TipoFolha));
                // The competência is rendered with the "d" standard format, so its shape follows
                // the current culture.
                var competenciaExercicio = _configuracao.ObjetosParametros.FolhaParametros.DataInicio.ToString("d");

                // Format arguments 0 and 1 are the calculation description and the date, in that
                // order.
                criticas.Add(new CamposCritica
                {
                    Mensagem = string.Format(critica, descricaoCalculo, competenciaExercicio),
                    NomeArquivo = _configuracao.Arquivo
                });
                return criticas;
            }
            else
            {
                // Reached only for a non-empty list; the chain's nodes write into criticas, which
                // is returned after the loop.
                CriticaNode<VerbaSIAPDominio> chain = VerbaSIAPChainFactory.BuildChain(_configuracao.Arquivo, criticas);

                var linha = 0;
                foreach (var item in listaParametrosInstalacaoDominio)
                {
                    linha++;
                    chain.Processar(item, linha);
                }
            }

            return criticas;
        }

        public IList<CamposCritica> GerarCriticasInformativas(IEnumerable<VerbaSIAPDominio> listaItensDominio)
        {
            throw new NotSupportedException();
        }
    }
}
