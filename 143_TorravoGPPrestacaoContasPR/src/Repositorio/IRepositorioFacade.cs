// Parana
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.PR.Dominio.Inscritos;
using Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao;
using Torravo.GP.PrestacaoContas.PR.Dominio.Servidor;

namespace Torravo.GP.PrestacaoContas.PR.Repositorio
{
    /// <summary>
    /// Gives one fetch method per domain set, each returning an IEnumerable that may be deferred. A
    /// caller enumerating a result more than once should copy it to a list first. BuscarFolhaVerbas
    /// takes no configuration, unlike IFolhaVerbaRepositorio.BuscarDados.
    /// </summary>
    public interface IRepositorioFacade
    {
        IEnumerable<ParametrosInstalacaoDominio> BuscarParametrosInstalacao();
        IEnumerable<InscritosDominio> BuscarInscritos();
        IEnumerable<FolhaDominio> BuscarFolha();
        IEnumerable<FolhaServidorDominio> BuscarFolhaServidor();
        IEnumerable<FolhaVerbasDominio> BuscarFolhaVerbas();
        IEnumerable<VerbaSIAPDominio> BuscarVerbasSIAP();

        IEnumerable<ServidorDominio> BuscarServidores();
        IEnumerable<MovimentacaoDominio> BuscarMovimentacao();
    }
}
