/*
 * Declares the operations for logical write-off records: storing a competence and its data rows,
 * checking whether a competence exists for a layout type, deciding whether a file may be
 * generated, and loading or carrying over a previous competence's data by data type.
 */
using Torravo.GP.PrestacaoContas.Utils.BaixaLogica.Enum;
using Torravo.GP.PrestacaoContas.Utils.BaixaLogica.Modelo;
using System;

namespace Torravo.GP.PrestacaoContas.Utils.BaixaLogica
{
    public interface IBaixaLogica
    {
        void InsertBaixaLogica(BaixaLogicaModelo baixaLogica);    
        bool ExisteCompetenciaAtual(DateTime competencia, int idTipoLayout);  
        void InsertBaixaLogicaDados(BaixaLogicaDadosModelo baixaLogicaDados);
        BaixaLogicaDTO PodeGerarArquivo(DateTime competencia, int idLayout);
        void DeletaBaixaLogicaDados();
        bool PodeEnviarDadoParaArquivo(BaixaLogicaDadosModelo baixaLogicaDados);
        void SetarDadosCompetenciaAnterior(BaixaLogicaModelo baixaLogica, TipoDadoBaixaLogicaDados tipoDadoBLDados);
        BaixaLogicaModelo ObterBaixaLogicaPorCompetencia(DateTime competencia, int IDTipoLayout, TipoDadoBaixaLogicaDados tipoDadoBL);
    }
}
