/*
 * Checks FolhaServidor records in two stages. The impeditive check only reports a completely empty
 * input, labelled with the configured sheet type. The informative check first adds one critica per
 * group of records that share entity, CPF, matrícula and server situation. It then runs each
 * record in order through the chain from FolhaServidorChainFactory, which writes into the same
 * list.
 */
using System.Collections.Generic;
using System.Linq;
using Torravo.GP.PrestacaoContas.PR.Criticas.Normal;
using Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Folha.FolhaServidor;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSFolhaPgto;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.PR.Repositorio.Folha;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PR.Criticas
{
    public class GerarCriticasFolhaServidor : IGerarCriticas<FolhaServidorDominio>
    {
        private const string _nomeArquivo = "FolhaServidor";
        private readonly IParametrosParana _configuracao;

        public GerarCriticasFolhaServidor(IParametrosParana configuracao)
        {
            _configuracao = configuracao;
        }

        public IList<CamposCritica> GerarCriticasImpeditivas(IEnumerable<FolhaServidorDominio> lstIstalacaoDomino)
        {
            var criticas = new List<CamposCritica>();

            // Only an empty sequence produces a critica here, and the NomeArquivo set on it is the
            // literal "Folha Servidor".
            if (lstIstalacaoDomino.Count() == 0)
            {
                var tipoFolha = FolhaRepositorioUtils.BuscarDescricaoFolhaTCE(_configuracao.ObjetosParametros.FolhaParametros.TipoFolha);

                var critica = new CamposCritica();
                critica.EhImpeditiva = true;
                critica.Mensagem = string.Format("Não possui dados para arquivo Folha Servidor tipo de folha {0}", tipoFolha);
                critica.NomeArquivo = "Folha Servidor";
                criticas.Add(critica);
            }

            return criticas;
        }

        public IList<CamposCritica> GerarCriticasInformativas(IEnumerable<FolhaServidorDominio> listaItensDominio)
        {
            var criticas = new List<CamposCritica>();
            // The duplicate-key criticas are added first, so they come before every per-line
            // finding in the returned list.
            criticas.AddRange(ObterCriticasRegistrosDuplicados(listaItensDominio));
            CriticaNode<FolhaServidorDominio> chain = FolhaServidorChainFactory.BuildChain(_nomeArquivo, criticas);

            var linha = 0;
            foreach (var item in listaItensDominio)
            {
                // Line numbers count from 1 in enumeration order.
                linha++;
                chain.Processar(item, linha);
            }

            return criticas;
        }

        /// <summary>
        /// Returns one critica marked impeditive per duplicated key, even though
        /// GerarCriticasInformativas merges the result into its own list.
        /// </summary>
        private IEnumerable<CamposCritica> ObterCriticasRegistrosDuplicados(IEnumerable<FolhaServidorDominio> listaItensDominio)
        {
            var criticas = new List<CamposCritica>();
            // Anonymous types compare by value, so records fall into one group only when
            // IdEntidadeOrigem, NrCpf, NrMatricula and IdTipoSituacaoServidor are all equal. For
            // example, three records with the same four values give one critica, not three, while
            // two records with the same CPF but different matrículas give none.
            var duplicados = listaItensDominio.GroupBy(c => new {c.IdEntidadeOrigem, c.NrCpf, c.NrMatricula, c.IdTipoSituacaoServidor}, (key, group) =>
                                                                new {
                                                                Key_IdEntidadeOrigem = key.IdEntidadeOrigem,
                                                                Key_CPF = key.NrCpf,
                                                                Key_Matricula = key.NrMatricula,
                                                                Key_TipoSituacaoServidor = key.IdTipoSituacaoServidor,
                                                                Result = group.ToList()
                                                            })
                                .Where(g => g.Result.Count() > 1);

            if (duplicados.Count() > 0)
            {
                foreach (var item in duplicados)
                {
                    // The message identifies the group only by its CPF, masked through
                    // Formatar.AplicaMascaraCPF, after the fixed text "Linha = 0".
                    criticas.Add(new CamposCritica
                    {
                        EhImpeditiva = true,
                        NomeArquivo = _nomeArquivo,
                        Mensagem = string.Format("Linha = 0 O conjunto Entidade, CPF, Matrícula, Tipo de Situação do Servidor deve ser único. Existem duplicações para o Servidor de CPF: {0}",
                                                    Formatar.AplicaMascaraCPF(item.Key_CPF.ToString()))
                    });
                }
            }
            return criticas;
        }
    }
}
