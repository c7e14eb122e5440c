/*
 * Merges the verbas in an ideEstabLot's detVerbas that share a codRubr into one entry each. Within
 * a repeated code, the vrRubr values are summed by inRetificacao B, C and D, combined by a rule
 * that depends on tpcategoria, and written into the group's first item, which alone is returned
 * for that code.
 */
using NLog;
using GARMETIX.Extrator.DAL;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Agrupando as verbas com os mesmos códigos 
        /// * parametro e retorno são do tipo object, mas sempre mantendo um padrão.
        /// EX: (Sr, Br). (Sr1, Br1). (Sr2, Br2), (Sr, Cr), (Sr1, Cr1), (Sr2, Cr2), (Sr3, Dr), (Sr4, Dr1), (Sr5, Dr2)...
        /// Para isso temos os tipos nomeados: 1. Sr=Somatorio, Br=bruto, 2. Sr1=Somatorio, Cr=complementar, 3. Somatório, Dr=Desconto.
        /// </summary>
        protected List<object> AgrupamentoVerbasDuplicadas(object ideEstabLot)
        {
            List<object> detVerbasSemDuplicados = new List<object>();
            double valorBruto = 0, valorComplementar = 0, valorDesconto = 0, valorTotal = 0;
            // The argument must expose a detVerbas list at runtime; groups come out in the order
            // their codes first appear.
            List<dynamic> lstDetVerba = ((dynamic)ideEstabLot).detVerbas;

            foreach (var grupo in lstDetVerba.GroupBy(v => (v.codRubr)).Select(grupo => new { Grupo = grupo.Key, ObjetosDesteGrupo = grupo.ToList() }))
            {
                // Reset per group so a type missing here does not carry over the previous code's
                // sum.
                valorBruto = 0;
                valorComplementar = 0;
                valorDesconto = 0;
                valorTotal = 0;

                if (grupo.ObjetosDesteGrupo.Count > 1) // Somente se for duplicados, ou seja >1
                {
                    // The filter leaves at most one group, so First holds the whole B sum; other
                    // inRetificacao values are ignored.
                    var verbaBruto = grupo.ObjetosDesteGrupo.Where(v => v.inRetificacao == "B").GroupBy(v => v.inRetificacao).Select(s => new { Codigo = s.Key, Somatorio = s.Sum(v => (double)v.vrRubr) });
                    if (verbaBruto.Count() > 0) { valorBruto = verbaBruto.First().Somatorio; }

                    var verbaComplementar = grupo.ObjetosDesteGrupo.Where(v => v.inRetificacao == "C").GroupBy(v => v.inRetificacao).Select(s => new { Codigo = s.Key, Somatorio = s.Sum(v => (double)v.vrRubr) });
                    if (verbaComplementar.Count() > 0) { valorComplementar = verbaComplementar.First().Somatorio; }

                    var verbaDesconto = grupo.ObjetosDesteGrupo.Where(v => v.inRetificacao == "D").GroupBy(v => v.inRetificacao).Select(s => new { Codigo = s.Key, Somatorio = s.Sum(v => (double)v.vrRubr) });
                    if (verbaDesconto.Count() > 0) { valorDesconto = verbaDesconto.First().Somatorio; }

                    // This first item is changed in place and keeps all its other fields.
                    var modeloVerbaBase = grupo.ObjetosDesteGrupo.FirstOrDefault();
                    // Example with B=100, C=20, D=30: P or V gives 90, any other category gives
                    // 110.
                    if (modeloVerbaBase.tpcategoria == "P" || modeloVerbaBase.tpcategoria == "V")
                    {
                        valorTotal = valorBruto + valorComplementar - valorDesconto;
                    }
                    else
                    {
                        valorTotal = valorBruto + valorDesconto - valorComplementar;
                    }
                    // Negative results become zero.
                    if (valorTotal < 0) { valorTotal = 0; }
                    modeloVerbaBase.vrRubr = Convert.ToDecimal(Math.Round(valorTotal, 2));

                    detVerbasSemDuplicados.Add(modeloVerbaBase);
                }
                else
                {
                    // Codes that appear once pass through with vrRubr untouched.
                    detVerbasSemDuplicados.AddRange(grupo.ObjetosDesteGrupo);
                }
            }

            return detVerbasSemDuplicados;
        }
    }
}
