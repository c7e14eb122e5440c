/*
 * Contract for processing one layout type T for baixa logica: checking whether a competence's file
 * may be generated, producing the list to write, and deriving each record's key and content
 * strings.
 */
using System;
using System.Collections.Generic;

using Torravo.GP.PrestacaoContas.Utils.BaixaLogica;
using Torravo.GP.PrestacaoContas.Utils.BaixaLogica.Modelo;

namespace Torravo.GP.PrestacaoContas.PE.BaixaLogica
{
    public interface IProcessarBaixaLogica<T>
    {
        BaixaLogicaDTO PodeGerarArquivo(DateTime dataCompetencia);
        List<T> GerarBaixaLogica(IEnumerable<T> lstLayout, DateTime dataCompetencia);
        string BuscarChave(T layout);
        string BuscarConteudo(T layout);
        BaixaLogicaModelo ObterBaixaLogicaPorCompetencia(DateTime dataCompetencia);
    }
}
