/*
 * Gathers six converters, one for each export record kind (inscritos, folha, folha por servidor,
 * verbas, movimentação and servidor), behind a single interface so callers need no direct
 * reference to each. Each Converter method passes its domain list straight to the matching
 * injected converter. It returns that converter's sequence unchanged, with no filtering, ordering
 * or caching. The class keeps no state besides the six references set once in the constructor, so
 * its methods can be called in any order and repeated.
 */
namespace Torravo.GP.PrestacaoContas.PR.Conversor
{
    using System.Collections.Generic;
    using Dominio.Folha;
    using Dominio.Inscritos;
    using Dominio.Movimentacao;
    using Dominio.Servidor;
    using Layout.FolhaPagamento;
    using Layout;
    using Layout.Movimentacao;
    using Layout.Servidor;

    public class ConversorParanaFacade : IConversorFacade
    {
        /// <summary>
        /// Assigned only in the constructor; each field serves exactly one of the public methods
        /// below.
        /// </summary>
        private IConversor<InscritosDominio, Layout.Inscritos> _conversorInscritos;
        private IConversor<FolhaDominio, Layout.FolhaPagamento.Folha> _conversorFolha;
        private IConversor<FolhaServidorDominio, FolhaServidor> _conversorFolhaServidor;
        private IConversor<FolhaVerbasDominio, FolhaVerbas> _conversorFolhaVerbas;
        private IConversor<MovimentacaoDominio, MovimentacaoHistorico> _conversorMovimentacao;
        private IConversor<ServidorDominio, Layout.Servidor.Servidor> _conversorServidor;

        /// <summary>
        /// Arguments are stored as given. A converter passed as null is accepted here and only
        /// fails, with a NullReferenceException, when its method is called.
        /// </summary>
        public ConversorParanaFacade(
            IConversor<InscritosDominio, Layout.Inscritos> conversorInscritos,
            IConversor<FolhaDominio, Layout.FolhaPagamento.Folha> conversorFolha,
            IConversor<FolhaServidorDominio, FolhaServidor> conversorFolhaServidor,
            IConversor<FolhaVerbasDominio, FolhaVerbas> conversorFolhaVerbas,
            IConversor<MovimentacaoDominio, MovimentacaoHistorico> conversorMovimentacao,
            IConversor<ServidorDominio, Layout.Servidor.Servidor> conversorServidor
            )
        {
            _conversorInscritos = conversorInscritos;
            _conversorFolha = conversorFolha;
            _conversorFolhaServidor = conversorFolhaServidor;
            _conversorFolhaVerbas = conversorFolhaVerbas;
            _conversorMovimentacao = conversorMovimentacao;
            _conversorServidor = conversorServidor;
        }

        public IEnumerable<Layout.Inscritos> ConverterInscritos(IEnumerable<InscritosDominio> lstDominio)
        {
            // The converters shown in the other files are iterator methods, so nothing is
            // converted at this call. Each domain item is converted when the caller enumerates the
            // result, and enumerating twice converts twice.
            return _conversorInscritos.Converter(lstDominio);
        }

        public IEnumerable<Layout.FolhaPagamento.Folha> ConverterFolha(IEnumerable<FolhaDominio> lstDominioFolha)
        {
            return _conversorFolha.Converter(lstDominioFolha);
        }

        public IEnumerable<FolhaServidor> ConverterFolhaServidor(IEnumerable<FolhaServidorDominio> lstDominioFolhaServidor)
        {
            return _conversorFolhaServidor.Converter(lstDominioFolhaServidor);
        }

        public IEnumerable<FolhaVerbas> ConverterFolhaVerbas(IEnumerable<FolhaVerbasDominio> lstDominioFolhaVerbas)
        {
            return _conversorFolhaVerbas.Converter(lstDominioFolhaVerbas);
        }

        public IEnumerable<MovimentacaoHistorico> ConverterMovimentacao(IEnumerable<MovimentacaoDominio> lstDominioMovimentacao)
        {
            return _conversorMovimentacao.Converter(lstDominioMovimentacao);
        }

        public IEnumerable<Layout.Servidor.Servidor> ConverterServidor(IEnumerable<ServidorDominio> lstDominioServidor)
        {
            return _conversorServidor.Converter(lstDominioServidor);
        }
    }
}
