// Parana
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;

namespace Torravo.GP.PrestacaoContas.PR.Repositorio.Folha
{
    /// <summary>
    /// Internal by default. Unlike IRepositorio&lt;T&gt;, its BuscarDados receives an
    /// IParametrosParana configuration.
    /// </summary>
    interface IFolhaVerbaRepositorio
    {
        List<FolhaVerbasDominio> BuscarDados(IParametrosParana configuracao);
    }
}
