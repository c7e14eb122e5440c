using Torravo.GP.PrestacaoContas.PR.ParametroJson;

namespace Torravo.GP.PrestacaoContas.PR
{
    /// <summary>
    /// Settings of one Paraná generation run, as the calling program puts them in the
    /// configuration container: connection, state, file kind ("Inscritos", "Folha" or
    /// "HistoricoFuncional"), output folder and the JSON with the run's own parameters.
    /// </summary>
    public interface IParametrosParana
    {
        string ConnectionString { get; set; }
        string Estado { get; set; }
        string Arquivo { get; set; }
        string Diretorio { get; set; }
        string ParametrosJson { get; set; }
        ParametrosJson ObjetosParametros { get; }
    }
}
