using System;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.Utils.BaixaLogica;

namespace Torravo.GP.PrestacaoContas.PR.BaixaLogica
{
    /// <summary>
    /// The logical write-off of one SIAP layout: whether the month may be generated, and which
    /// lines of the month go into the file.
    /// </summary>
    public interface IProcessarBaixaLogica<T>
    {
        BaixaLogicaDTO PodeGerarArquivo(DateTime dataCompetencia);
        List<T> GerarBaixaLogica(IEnumerable<T> lstLayout, DateTime dataCompetencia);
    }
}
