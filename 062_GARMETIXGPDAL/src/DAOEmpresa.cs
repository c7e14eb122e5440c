/*
 * Looks up a company's eSocial data and maps it to an Empresa. One overload turns a registration
 * type and number into a company code through a view on the GPG connection, then hands that code
 * to the other overload. The second overload joins the company table with the eSocial parameters
 * on the company's own connection and maps the single dynamic row. Along the way it casts the
 * environment to an enum and reduces the legal-nature text to its digits.
 */
using System;
using Dapper;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Layouts;
using GARMETIX.GP.AcessoDados.Bancos;
using System.Data;
using System.Linq;

namespace GARMETIX.GP.DAL
{
    public class DAOEmpresa
    {
        /// <summary>
        /// Supplies both connections used here: ConexaoGPG for the lookup view and the eSocial
        /// tables, and ObterConexao(cdEmpresa) for the company table.
        /// </summary>
        readonly IConexoesGP Conexoes;

        public DAOEmpresa(IConexoesGP conexoes)
        {
            Conexoes = conexoes;
        }

        /// <summary>
        /// Obtém os dados de uma empresa
        /// </summary>
        /// <param name="tpInsc">Tipo de Inscrição</param>
        /// <param name="nrInsc">Número da Inscrição</param>
        /// <returns>Dados da Empresa</returns>
        public Empresa ObterDadosEmpresa(int tpInsc, string nrInsc)
        {
            var ret = new Empresa();
            int cdEmpresa = 0;

            var fSqlBuilder = new System.Text.StringBuilder();

            fSqlBuilder.AppendLine(" SELECT cdEmpresa FROM GPview_eSocial_Empresa WHERE TpInscricao = @tpInsc and NrInscricao = @nrInsc ");

            using (var fCon = Conexoes.ConexaoGPG.Connection)
            {
                fCon.Open();
                // With Dapper, ExecuteScalar<int> gives 0 when no row matches, so the lookup below
                // then runs with company code 0.
                cdEmpresa = fCon.ExecuteScalar<int>(fSqlBuilder.ToString(), new { tpInsc, nrInsc });
                // The second query opens its own connection while this one is still open.
                ret = ObterDadosEmpresa(cdEmpresa);
                return ret;
            }
        }

        /// <summary>
        /// Obtém os dados de uma empresa
        /// </summary>
        /// <param name="cdEmpresa">Código da Empresa</param>
        /// <returns>Dados da Empresa</returns>
        public Empresa ObterDadosEmpresa(int cdEmpresa)
        {
            var fSqlBuilder = new System.Text.StringBuilder();

            fSqlBuilder.AppendLine(" SELECT ");
            fSqlBuilder.AppendLine("          EMP.cdEmpresa                             AS CdEmpresa ");
            // Left-pads the registration number to 14 digits, so 123 becomes 00000000000123.
            fSqlBuilder.AppendLine("        , Format(EMP.NrInscricao, '00000000000000') AS NrInsc ");
            fSqlBuilder.AppendLine("        , EMP.TpInscricao                           AS TpInsc ");
            fSqlBuilder.AppendLine("        , EMP.Dtfolha                               AS DtFolha  ");
            fSqlBuilder.AppendLine("        , EPAR.inAmbiente                           AS AmbienteESocial ");
            // The subquery is qualified with the GPG database name because the company query runs
            // on a different connection; COALESCE gives 0 when no classification row matches.
            fSqlBuilder.AppendLine("        , COALESCE(CAST((SELECT CD_CLASSIFICACAO FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_CLASSIFICACAO_TRIBUTARIA WHERE PKID = EMP.cdClassificacaoTributaria) AS INT),0) as classTrib ");
            fSqlBuilder.AppendLine("        , CdNaturezaJuridica                        AS StrNaturezaJuridica ");
            fSqlBuilder.AppendLine("  FROM empresa EMP ");
            // Because this is an inner join, a company without a matching eSocial parameters row
            // returns no row, and the method returns null.
            fSqlBuilder.AppendLine("  INNER JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.esocial_parametros EPAR On((EPAR.tpInscricao = EMP.TpInscricao) ");
            fSqlBuilder.AppendLine("                                                                    AND(EPAR.nrInscricao = EMP.nrInscricao)) ");
            fSqlBuilder.AppendLine("  WHERE cdEmpresa = @cdEmpresa ");

            using (var fCon = Conexoes.ObterConexao(cdEmpresa).Connection)
            {
                fCon.Open();

                // SingleOrDefault gives null when there is no row and throws when the company code
                // matches more than one.
                var empresa = fCon.Query<dynamic>(fSqlBuilder.ToString(), new { cdEmpresa }).SingleOrDefault();

                if (empresa != null)
                {
                    var ret = new Empresa();

                    ret.CdEmpresa = empresa.CdEmpresa;

                    ret.NrInsc = empresa.NrInsc;
                    ret.TpInsc = empresa.TpInsc;
                    ret.DtFolha = empresa.DtFolha;

                    ret.AmbienteESocial = (EnumAmbienteESocial)empresa.AmbienteESocial;

                    ret.ClassificacaoTributaria = empresa.classTrib;

                    string naturezastr = empresa.StrNaturezaJuridica.ToString();

                    string naturezanum = "0";
                    if (naturezastr.Trim() != "")
                    {
                        // Keeps only the digits, so "206-2" becomes "2062" before parsing.
                        naturezanum = new string(naturezastr.Where(c => char.IsDigit(c)).ToArray());
                    }
                    int natur = int.Parse(naturezanum);
                    // Any parsed code that is not a member of EnumNaturezaJuridica falls back to
                    // value 0.
                    if (Enum.IsDefined(typeof(GARMETIX.GP.Utils.EnumNaturezaJuridica), natur))
                    {
                        ret.NaturezaJuridica = (GARMETIX.GP.Utils.EnumNaturezaJuridica)natur;
                    }
                    else
                    {
                        ret.NaturezaJuridica = (GARMETIX.GP.Utils.EnumNaturezaJuridica)0;
                    }

                    return ret;
                }
                else
                {
                    return null;
                }
            }
        }
    }
}
