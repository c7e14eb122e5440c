/*
 * Produces validation findings (CamposCritica) for Folha records: an impeditive check that only
 * asks whether any record exists, and informative checks run item by item through the chain from
 * FolhaChainFactory. The configured sheet type from IParametrosParana is read only to label the
 * empty-input message.
 */
using System.Collections.Generic;
using System.Linq;
using Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Folha.Folha;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.PR.Repositorio.Folha;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PR.Criticas
{
    public class GerarCriticasFolha : IGerarCriticas<FolhaDominio>
    {
        private readonly IParametrosParana _configuracao;
        private const string _nomeArquivo = "Folha";

        public GerarCriticasFolha(IParametrosParana configuracao)
        {
            _configuracao = configuracao;
        }

        public IList<CamposCritica> GerarCriticasImpeditivas(IEnumerable<FolhaDominio> lstIstalacaoDomino)
        {
            var criticas = new List<CamposCritica>();

            // An empty input yields exactly one impeditive critica, and any non-empty input yields
            // an empty list, whatever the items contain.
            if (lstIstalacaoDomino.Count() == 0)
            {
                // BuscarDescricaoFolhaTCE turns the configured TipoFolha into the text that tells
                // which sheet type had no data.
                var tipoFolha = FolhaRepositorioUtils.BuscarDescricaoFolhaTCE(_configuracao.ObjetosParametros.FolhaParametros.TipoFolha);

                var critica = new CamposCritica();
                critica.EhImpeditiva = true;
                critica.Mensagem = string.Format("Não possui dados para arquivo Folha tipo de folha {0}", tipoFolha);
                critica.NomeArquivo = _nomeArquivo;
                criticas.Add(critica);
            }
            return criticas;
        }

        public IList<CamposCritica> GerarCriticasInformativas(IEnumerable<FolhaDominio> listaItensDominio)
        {
            var criticas = new List<CamposCritica>();

            // The chain is given the same list this method returns, so whatever its nodes record
            // ends up in the result.
            CriticaNode<FolhaDominio> chain = FolhaChainFactory.BuildChain(_nomeArquivo, criticas);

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
