/*
 * Validates FolhaVerbas records. The impeditive check reports only a completely empty input and
 * names the configured sheet type. The informative check pushes each record, numbered from 1,
 * through the chain from FolhaVerbasChainFactory, which writes into the returned list.
 */
using System.Collections.Generic;
using System.Linq;
using Torravo.GP.PrestacaoContas.PR.Criticas.Normal.FolhaVerbas;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.PR.Repositorio.Folha;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using Torravo.GP.PrestacaoContas.Utils;

namespace Torravo.GP.PrestacaoContas.PR.Criticas
{
    public class GerarCriticasFolhaVerbas : IGerarCriticas<FolhaVerbasDominio>
    {
        private const string _nomeArquivo = "FolhaVerbas";
        private readonly IParametrosParana _configuracao;

        public GerarCriticasFolhaVerbas(IParametrosParana configuracao)
        {
            _configuracao = configuracao;
        }

        public IList<CamposCritica> GerarCriticasImpeditivas(IEnumerable<FolhaVerbasDominio> lstIstalacaoDomino)
        {
            var criticas = new List<CamposCritica>();

            // A non-empty input gives an empty list. An empty input gives one impeditive critica
            // whose NomeArquivo is the literal "Folha Verba".
            if (lstIstalacaoDomino.Count() == 0)
            {
                var tipoFolha = FolhaRepositorioUtils.BuscarDescricaoFolhaTCE(_configuracao.ObjetosParametros.FolhaParametros.TipoFolha);

                var critica = new CamposCritica();
                critica.EhImpeditiva = true;
                critica.Mensagem = string.Format("Não possui dados para arquivo Folha Verbas para tipo de folha {0}", tipoFolha);
                critica.NomeArquivo = "Folha Verba";
                criticas.Add(critica);
            }

            return criticas;
        }

        public IList<CamposCritica> GerarCriticasInformativas(IEnumerable<FolhaVerbasDominio> listaItensDominio)
        {
            var criticas = new List<CamposCritica>();

            // The chain and this method share the criticas list, and nothing is added here after
            // the loop.
            CriticaNode<FolhaVerbasDominio> chain = FolhaVerbasChainFactory.BuildChain(_nomeArquivo, criticas);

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
