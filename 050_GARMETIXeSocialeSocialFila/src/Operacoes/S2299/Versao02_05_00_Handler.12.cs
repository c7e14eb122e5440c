/*
 * Merges the detVerbas entries of one ideEstabLot that share a codRubr into a single entry. A code
 * with only one entry passes through unchanged. For larger groups, the vrRubr values are summed
 * separately for inRetificacao B, C and D. The three sums are combined with signs that depend on
 * the first entry's tpcategoria, floored at zero and rounded to two places. The result is written
 * onto that first entry, which is the only one kept.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.eSocialFila;
using GARMETIX.eSocial.eSocialFila.Operacoes;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.DAL;
using GARMETIX.Extrator.DAL;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.Utils;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        protected List<dynamic> AgrupamentoVerbasDuplicadas(dynamic ideEstabLot)
        {
            List<dynamic> arrDetVerbas = new List<dynamic>();

            double somatorioBase = 0;
            double somatorioBase2 = 0;
            double somatorioBase3 = 0;
            double pendenteBase = 0;

            // The cast needs detVerbas to be a List<dynamic>. The output keeps codes in the order
            // they first appear.
            var teste = from v in (List<dynamic>)ideEstabLot.detVerbas
                        group v by v.codRubr into grupo
                        select new { grupo.Key, ObjetosDesteGrupo = grupo.ToList() };

            foreach (var x in teste)
            {
                // Resetting the totals for each code stops one code's sums from carrying into the
                // next.
                somatorioBase = 0;
                somatorioBase2 = 0;
                somatorioBase3 = 0;
                pendenteBase = 0;

                if (x.ObjetosDesteGrupo.Count > 1)
                {
                    // Entries whose inRetificacao is not B, C or D add nothing to any sum. Each
                    // filtered query forms at most one group, so First holds the whole total.
                    var arr = from v in x.ObjetosDesteGrupo.Where(v => v.inRetificacao == "B")
                              group v by v.inRetificacao into grupo
                              select new { grupo.Key, Somatorio = grupo.Sum(v => (double)v.vrRubr) };
                    
                    if (arr.Count() > 0)
                    {
                        somatorioBase = arr.First().Somatorio;
                    }

                    var arr2 = from v in x.ObjetosDesteGrupo.Where(v => v.inRetificacao == "C")
                               group v by v.inRetificacao into grupo
                               select new { grupo.Key, Somatorio = grupo.Sum(v => (double)v.vrRubr) };
                    
                    if (arr2.Count() > 0)
                    {
                        somatorioBase2 = arr2.First().Somatorio;
                    }

                    var arr3 = from v in x.ObjetosDesteGrupo.Where(v => v.inRetificacao == "D")
                               group v by v.inRetificacao into grupo
                               select new { grupo.Key, Somatorio = grupo.Sum(v => (double)v.vrRubr) };
                    
                    if (arr3.Count() > 0)
                    {
                        somatorioBase3 = arr3.First().Somatorio;
                    }

                    dynamic objAux = x.ObjetosDesteGrupo.FirstOrDefault();

                    // Example with B=100, C=30, D=50: for P or V, 100+30-50 gives 80; for any
                    // other category, 100+50-30 gives 120.
                    if (objAux.tpcategoria == "P" || objAux.tpcategoria == "V")
                    {
                        pendenteBase = somatorioBase + somatorioBase2 - somatorioBase3;
                    }
                    else
                    {
                        pendenteBase = somatorioBase + somatorioBase3 - somatorioBase2;
                    }


                    if (pendenteBase < 0)
                    {
                        pendenteBase = 0;
                    }

                    // Overwrites vrRubr on the group's first entry. The other entries of the group
                    // are left out of the result.
                    objAux.vrRubr = Convert.ToDecimal(Math.Round(pendenteBase,2));
                    arrDetVerbas.Add(objAux);

                }
                else
                {
                    arrDetVerbas.AddRange(x.ObjetosDesteGrupo);
                }
            }


            return arrDetVerbas;

        }
    }
}
