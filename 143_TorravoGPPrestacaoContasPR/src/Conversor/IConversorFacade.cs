/*
 * Groups the layout converters for the Inscritos, Folha, Folha Servidor, Folha Verbas,
 * Movimentação and Servidor files behind one interface, each taking domain records and returning
 * the matching layout lines.
 */
namespace Torravo.GP.PrestacaoContas.PR.Conversor
{
    using System.Collections.Generic;
    using Dominio.Folha;
    using Dominio.Inscritos;
    using Dominio.Movimentacao;
    using Dominio.Servidor;
    using Layout.FolhaPagamento;
    using Layout.Movimentacao;

    /// <summary>
    /// One converter per SIAP file, behind a single injected type.
    /// </summary>
    public interface IConversorFacade
    {
        /// <summary>
        /// Each method follows IConversor's shape: an enumerable of domain records in, an
        /// enumerable of layout lines out.
        /// </summary>
        IEnumerable<Layout.Inscritos> ConverterInscritos(IEnumerable<InscritosDominio> lstDominio);
        IEnumerable<Layout.FolhaPagamento.Folha> ConverterFolha(IEnumerable<FolhaDominio> lstDominioFolha);
        IEnumerable<FolhaServidor> ConverterFolhaServidor(IEnumerable<FolhaServidorDominio> lstDominioFolhaServidor);
        IEnumerable<FolhaVerbas> ConverterFolhaVerbas(IEnumerable<FolhaVerbasDominio> lstDominioFolhaVerbas);
        IEnumerable<MovimentacaoHistorico> ConverterMovimentacao(IEnumerable<MovimentacaoDominio> lstDominioMovimentacao);
        IEnumerable<Layout.Servidor.Servidor> ConverterServidor(IEnumerable<ServidorDominio> lstDominioServidor);
    }
}
