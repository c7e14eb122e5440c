/*
 * Builds correction records for employment links by comparing links read from each grouped
 * company's database with the stored TCEPEArquivoVinculo rows that have Idarquivo 2. Current rows
 * that the VinculoCorrecaoDominioDiferente comparer pairs with a stored row become change records
 * built with that stored counterpart. Stored rows that VinculoCorrecaoDominioComparer matches with
 * no current row become deletion records.
 */
using Dapper;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Parametros;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Odbc;
using System.Linq;
using System.Text;

namespace Torravo.GP.PrestacaoContas.PE.Repositorio
{
    public class VinculoCorrecaoRepositorio : IRepositorio<VinculoCorrecaoDominio>
    {
        private readonly IParametrosPernambuco _configuracao;

        public VinculoCorrecaoRepositorio(IParametrosPernambuco configuracao)
        {
            _configuracao = configuracao;
        }

        public List<VinculoCorrecaoDominio> BuscarDados()
        {
            var lstDominio = new List<VinculoCorrecaoDominioAux>();
            var lstVinculosCorrecao = new List<VinculoCorrecaoDominioAux>();
            var lstRetorno = new List<VinculoCorrecaoDominio>();
            StringBuilder sb = new StringBuilder();

            string PrimeiroDiaMes = _configuracao.DataReferencia.ToString("yyyy-MM-dd");
            string UltimoDiaMes = _configuracao.DataReferencia.AddMonths(1).AddDays(-1).ToString("yyyy-MM-dd");

            string strRetornarDados = "";

            foreach (EmpresasAgrupadasDominio item in _configuracao.EmpresasAgrupadas)
            {
                sb.Clear();
                // The stored list is read again on every pass, so it is emptied first so that its
                // rows are not duplicated.
                lstVinculosCorrecao.Clear();
                lstRetorno.Clear();

                sb.Append(" SELECT {0} AS cdEmpresa,");
                sb.Append("        P.cdPessoa AS cdPessoa,");
                sb.Append("        P.nrCPF,");
                sb.Append("        F.cdMatricula,");
                sb.Append("        F.sqContrato,");
                sb.Append("        FFH.cdCargo,");
                sb.Append("        COALESCE(TVGP.cdTipoVinculo, -1) AS cdTipoVinculo,");
                sb.Append("        F.dtAdmissao");
                sb.Append("   FROM {1}.dbo.FUNCIONARIO F");                
                sb.Append("  INNER JOIN {1}.dbo.PESSOA P ON P.cdPessoa = F.cdPessoa");
                sb.Append("  INNER JOIN {1}.dbo.FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = F.cdMatricula");
                sb.Append("                                              AND FFH.sqContrato = F.sqContrato");
                // Only headers of the range start's competence are joined, and among them only
                // those with the highest tpRegistro, which leaves one header per contract when
                // tpRegistro values are distinct.
                sb.Append("                                              AND FFH.dtCompetencia = '{2}'");
                sb.Append("                                              AND FFH.tpRegistro = (SELECT MAX(tpRegistro)");
                sb.Append("                                                                      FROM {1}.dbo.FICHAFINANCEIRAHEADER FFH1");
                sb.Append("                                                                     WHERE FFH1.cdMatricula = FFH.cdMatricula");
                sb.Append("                                                                       AND FFH1.sqContrato = FFH.sqContrato");
                sb.Append("                                                                       AND FFH1.dtCompetencia = FFH.dtCompetencia) ");
                sb.Append("   LEFT JOIN {1}.dbo.VINCULOEMPREGATICIO VE ON VE.CdvinculoEmpregaticio = FFH.CdvinculoEmpregaticio");
                sb.Append("   LEFT JOIN {1}.dbo.SOLLERIO_TipoVinculoGP TVGP ON TVGP.cdTipoCargoGP = VE.CdvinculoEmpregaticio");
                sb.Append("   LEFT JOIN {1}.dbo.FUNCIONARIO F1 ON F1.cdMatricula = F.cdMatriculaTitular "); 
                sb.Append("                                   AND F1.sqContrato = F.sqContratoTitular "); 
                sb.Append("   LEFT JOIN {1}.dbo.PESSOA P1 ON P1.cdPessoa = F1.cdPessoa");
                // For one hardcoded reference start, the filter takes every contract active during
                // the month: admitted by its end and not rescinded before its start. For any other
                // month only contracts admitted within the month are read.
                if (PrimeiroDiaMes.Equals("2016-01-01"))
                {
                    sb.Append("  WHERE F.dtAdmissao <= '{3}' AND (F.dtRescisao is null or F.dtRescisao >= '{2}')");
                }
                else
                {
                    sb.Append("  WHERE F.dtAdmissao BETWEEN '{2}' AND '{3}'");
                }
                sb.Append("  ORDER BY cdEmpresa, P.cdPessoa");

                // Arguments fill {0} company code, {1} physical database name, {2} range start and
                // {3} range end.
                strRetornarDados = String.Format(sb.ToString(), item.CdEmpresa, item.NomeFisicoDB, PrimeiroDiaMes, UltimoDiaMes);

                using (OdbcConnection connexao = new OdbcConnection(_configuracao.ConnectionString))
                {
                    lstDominio.AddRange(connexao.Query<VinculoCorrecaoDominioAux>(strRetornarDados, null, null, true, 1800).ToList());
                }

                // Stored rows are read without a company or database placeholder, so the same
                // query runs against the connection's default database on every pass.
                strRetornarDados = "SELECT cdEmpresa, cdPessoa, NrCpf, cdMatricula, sqContrato, cdCargo, cdTipoVinculo, DtAdmissao FROM TCEPEArquivoVinculo WHERE Idarquivo = 2 ORDER BY cdEmpresa, cdPessoa";

                using (OdbcConnection connexao = new OdbcConnection(_configuracao.ConnectionString))
                {
                    lstVinculosCorrecao.AddRange(connexao.Query<VinculoCorrecaoDominioAux>(strRetornarDados, null, null, true, 1800).ToList());
                }               

                // Faz compração dos registros e retorna os registros diferentes
                if(lstDominio.Any() || lstVinculosCorrecao.Any())
                {
                    // Intersect and Except are both deferred and yield distinct elements of their
                    // first list under the given comparer; they run only when AddRange enumerates
                    // them below, after both lists are loaded.
                    var lst = lstDominio.Intersect(lstVinculosCorrecao, new VinculoCorrecaoDominioDiferente());
                    var lst1 = lstVinculosCorrecao.Except(lstDominio, new VinculoCorrecaoDominioComparer());

                    // Each change record is built with the first stored row sharing the same
                    // company and person code, so a person with several stored contracts always
                    // pairs with the first of them in stored order.
                    lstRetorno.AddRange(lst.Select(x => x.criaDadosAlteracao(lstVinculosCorrecao.FirstOrDefault(a => a.cdEmpresa == x.cdEmpresa && a.cdPessoa == x.cdPessoa))));

                    // Registros que devem ser excluídos
                    lstRetorno.AddRange(lst1.Select(x => x.criaDadosExclusao()));
                }
            }

            return lstRetorno;
        }
    }
}
