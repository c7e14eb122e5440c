/*
 * Builds beneficiary event payloads for the S-2400 layout from the GP payroll database.
 * ObterDadosEvento loads the company. ObterDadosBeneficiario then runs one query, either for every
 * matching employee or for a single matricula/contract pair. It adds career fields, a clamped
 * start date, dependents from ObterDependentes, and the cadIni/indPriEmpr flags from EhCadIni and
 * ObterIndPriEmpr to each row. Each enriched row is then wrapped with event id, ideEvento and
 * ideEmpregador data from inherited helpers. The start date for non-periodic events, read through
 * the extractor parameters, drives the row filter, the date clamping and the initial-registration
 * test.
 */
using Dapper;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.Extrator.DAL;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
using System;
using System.Collections.Generic;
using System.Data;
using System.Dynamic;
using System.Linq;
using System.Text;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    /// <summary>
    /// Company-scoped queries go through the inherited Conexoes. The extractor connections are used
    /// only to build the parameter DAO.
    /// </summary>
    public class DAOS2400 : DAOEventosNaoPeriodicosGP
    {

        /// <summary>
        /// Supplies the start date for non-periodic events per eSocial environment. It is queried
        /// once per ObterDadosBeneficiario call and again on every EhCadIni call.
        /// </summary>
        private readonly DAOESocialParametrosExtrator daoESocialParametrosExtrator;
        private readonly IConexoesExtrator conexoesExtrator;
        /// <summary>
        /// Holds the same instance that was passed to the base constructor, so queries through this
        /// field and through Conexoes use the same connection factory object.
        /// </summary>
        private readonly IConexoesGP conexoesGP;

        public DAOS2400(IConexoesGP conexoes, IConexoesExtrator conexoesExtrator) : base(conexoes)
        {
            // Built from the constructor argument, because the field conexoesExtrator is only
            // assigned on the next line.
            daoESocialParametrosExtrator = new DAOESocialParametrosExtrator(conexoesExtrator.BancoExtrator);
            this.conexoesExtrator = conexoesExtrator;
            this.conexoesGP = conexoes;
        }

        public List<object> ObterDadosEvento(ChaveFuncionario chave, IndicacaoRetificacao indRetif = IndicacaoRetificacao.Original)
        {
            List<object> lstRetorno = new List<object>();
            var daoEmpresa = new DAOEmpresa(Conexoes);

            var empresa = daoEmpresa.ObterDadosEmpresa(chave.CdEmpresa);

            var lstDadosBenef = new List<object>();
            // Both keys zero or negative selects every employee of the company. If only one key is
            // positive, the single-employee path runs and the SQL filters on both values.
            if (chave.CdMatricula <= 0 && chave.SqContrato <= 0)
            {
                lstDadosBenef = ObterDadosBeneficiario(empresa);
            }
            else
            {
                lstDadosBenef = ObterDadosBeneficiario(empresa, chave.CdMatricula, chave.SqContrato);
            }

            foreach (var benef in lstDadosBenef)
            {
                // One event is built per beneficiary row. ideEvento is fetched for each row before
                // indRetif is written onto it, so the flag lands on that row's own object.
                dynamic dadosEvento = new ExpandoCustom();
                dadosEvento.Id = ObterIdEvento(chave.CdEmpresa);
                dadosEvento.ideEvento = ObterIdeEvento(chave.CdEmpresa);
                dadosEvento.ideEvento.indRetif = (int)indRetif;
                // Only rectifications carry nrRecibo; original events leave the member unset.
                if (indRetif == IndicacaoRetificacao.Retificacao)
                    dadosEvento.ideEvento.nrRecibo = "00000000000000000000";
                dadosEvento.ideEmpregador = ObterIdeEmpregador(chave.CdEmpresa);
                // The whole enriched row, including Dependentes, cadIni and indPriEmpr, becomes
                // the beneficiario node.
                dadosEvento.beneficiario = benef;


                lstRetorno.Add(dadosEvento);
            }

            return lstRetorno;
        }

        public DateTime buscarDataDesligamento(ChaveS2400 chave)
        {

            DateTime dataDesligamento = new DateTime();
            var sql = new StringBuilder();

            // MAX returns the latest rescission date across the reintegration history of the
            // matricula/contract pair.
            sql.AppendLine(" select max(dtRescisao) as dtRescisao from HISTORICO_REINTEGRACAO where cdMatricula = @cdMatricula and sqContrato = @sqContrato");

            // The connection is chosen by company code, opened explicitly and disposed by the
            // using block.
            using (IDbConnection conn = this.Conexoes.ObterConexao(chave.CdEmpresa).Connection)
            {
                conn.Open();
                dataDesligamento = conn.Query<DateTime>(sql.ToString(), new { cdMatricula = chave.CdMatricula, sqContrato = chave.SqContrato }).SingleOrDefault();
            }

            return dataDesligamento;
        }

        public List<object> ObterDependentes(Empresa empresa, double CdPessoa)
        {
            List<object> dependentes = new List<object>();
            DateTime dtFim;
            string sql;
            // Gives one day before the same day next month. A DtFolha on the first of a month
            // yields that month's last day; one on the 15th yields the 14th of the next month.
            dtFim = empresa.DtFolha.AddMonths(1).AddDays(-1);

            // A dependent qualifies if the relation started on or before dtFim (or has no start),
            // has not ended before dtIni (a missing end counts as the far future), and the
            // dependent was born by dtFim. depIRRF is non-null only when a DependenteVerba row for
            // verba 1158 exists whose suspension is missing or not before dtIni.
            sql = @"SELECT 
		        CItD.CD_ITEM tpDep,
		        P.nmPessoa nmDep,
		        P.dtNascimento dtNascto,
		        P.nrCPF cpfDep,
		        (SELECT DEP.cdPessoa cdPessoa
	        FROM DependenteVerba DV
	        WHERE DV.cdPessoa = DEP.cdPessoa
		        AND DV.cdDependente = DEP.cdDependente
		        AND COALESCE(DV.dtSuspensao, '12/31/2999') >= @dtIni
		        AND DV.cdVerba = 1158) depIRRF
	        FROM DEPENDENTE DEP
		        INNER JOIN PESSOA P ON P.cdPessoa = DEP.cdPessoaDependente
		        INNER JOIN GrauDependencia GD ON GD.cdGrauDependencia = DEP.cdGrauDependencia
		        LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + @".dbo.eSocial_CampoItem CItD ON CItD.ID = GD.cdGrauDependencia_eSocial
            WHERE P.nrCPF = @cdPessoal
                AND((DEP.dtInicioRelacao <= @dtFim) OR (DEP.dtInicioRelacao IS NULL))
                AND COALESCE(DEP.dtFimRelacao, '12/31/2999') >= @dtIni
                AND P.DtNascimento <= @dtFim";

            using (IDbConnection conn = this.Conexoes.ObterConexao(empresa.CdEmpresa).Connection)
            {
                conn.Open();
                // dtIni is DtFolha itself, so together with dtFim the window spans from the
                // payroll date to the day before the same date next month.
                dependentes = conn.Query(sql, new { dtIni = empresa.DtFolha, dtFim = dtFim, cdPessoal = CdPessoa }).ToList();
            }

            return dependentes;
        }

        private string ObterSQLBuscaBeneficiario(EnumAmbienteESocial inAmbiente, int cdMatricula, int sqContrato)
        {
            // Uses the same "both keys not positive" rule as the callers, which decides whether
            // the matricula/contract filter is appended.
            bool buscaTodosVinculos = (cdMatricula <= 0 && sqContrato <= 0);
            // In ProducaoRestrita the result is capped at 1000 rows. With no ORDER BY, SQL Server
            // does not define which rows are kept.
            string _topWhere = (inAmbiente == EnumAmbienteESocial.ProducaoRestrita) ? "TOP(1000)" : "";

            // @cdEmpresa and @dtRef are echoed into every row. FORMAT pads the CPF to 11 digits
            // and the CEP to 8, so a CPF of 1234567 becomes 00001234567. Address parts fall back
            // from LOGRADOURO/POSICAOLOGRADOURO to ENDERECOPESSOA. Lookup tables are read
            // cross-database through ConexaoGPG.NomeCompletoBanco. A missing dtRescisao counts as
            // the far future, so employees without rescission pass the date filter.
            string _sql = "SELECT " + _topWhere + @"
                    @cdEmpresa                      AS cdEmpresa,
                    @dtRef                          AS dtRef,
                    F.cdMatricula                   AS cdMatricula,
                    F.CdPessoa                      AS CdPessoa,
	                F.sqContrato                    AS sqContrato,
                    FORMAT(P.nrCPF, '00000000000')  AS cpfBenef,
	                P.nmPessoa                      AS nmBenefic,

	                P.dtNascimento                  AS dtNascto,
                    F.DtAdmissao                    AS dtInicio,
	                P.tpSexo                        AS sexo,
	                P.cdRacaCor                     AS racaCor,
	                CAST((SELECT CD_ITEM FROM " + Conexoes.ConexaoGPG.NomeCompletoBanco + @".dbo.eSocial_CampoItem WHERE ID = EC.cdEstadoCivil_eSocial) AS INT) AS estCiv,
	                CASE WHEN F.incFisMen = 1 THEN 'S' ELSE 'N' END incFisMen,
	                F.dtincFisMen                   AS dtIncFisMen,
                    TL.naTipoLogradouro tpLogradEnd,
	                ISNULL(L.nmLogradouro,EP.DsEndereco) dscLogradEnd,
	                P.nrEndereco nrLograd,
	                P.dsComplLogradouro complemento,
	                ISNULL(B.nmBairro,BEP.nmBairro) bairro,
	                ISNULL(FORMAT(PL.cdCEP, '00000000'),FORMAT(EP.cdCEP, '00000000')) cep,
	                M.cdMunicipio codMunic,
	                UF.sgUF uf,
                    M.cdUF codUFEnd,
                    ISNULL(L.cdPais,P.cdPais) as paisResid
                FROM FUNCIONARIO F
                    INNER JOIN Filial FI 
                        ON FI.cdFilial = F.cdFilial
                    INNER JOIN PESSOA P 
                        ON P.cdPessoa = F.cdPessoa
                    INNER JOIN VinculoEmpregaticio VE 
                        ON VE.cdvinculoempregaticio = F.cdvinculoempregaticio
                    LEFT JOIN LOCAL LC 
                        ON LC.cdLocal = F.cdLocal
                    LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + @".dbo.TipoAdmissao TA 
                        ON TA.CdAdmissao = F.cdAdmissao
                    LEFT JOIN EstadoCivil EC 
                        ON EC.cdEstadoCivil = P.cdEstadoCivil
                    LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + @".dbo.UnidadeFederacao UF 
                        ON UF.cdPais = P.cdPais
	                        AND UF.cdUF = P.cdUF
                    LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + @".dbo.MUNICIPIO M 
                        ON M.cdPais = P.cdPais
	                        AND M.cdUF = P.cdUF
	                        AND M.cdMunicipio = P.cdMunicipio
                    LEFT JOIN POSICAOLOGRADOURO PL 
                        ON PL.cdPais = P.cdPais
	                        AND PL.cdUF = P.cdUF
	                        AND PL.cdMunicipio = P.cdMunicipio
	                        AND PL.cdLogradouro = P.cdLogradouro
	                        AND PL.nrSegmento = P.nrSegmento
                    LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + @".dbo.TIPOLOGRADOURO TL 
                        ON TL.cdTipoLogradouro = PL.cdTipoLogradouro
                    LEFT JOIN LOGRADOURO L 
                        ON L.cdPais = P.cdPais
	                        AND L.cdUF = P.cdUF
	                        AND L.cdMunicipio = P.cdMunicipio
	                        AND L.cdLogradouro = P.cdLogradouro
                    LEFT JOIN BAIRRO B 
                        ON B.cdPais = P.cdPais
	                        AND B.cdUF = P.cdUF
	                        AND B.cdMunicipio = P.cdMunicipio
	                        AND B.cdBairro = PL.cdBairro
                    LEFT JOIN ENDERECOPESSOA EP ON EP.cdPessoa = P.cdPessoa
                    LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + @".dbo.TIPOLOGRADOURO TLEP ON TLEP.cdTipoLogradouro = EP.cdTipoLogradouro
                    LEFT JOIN BAIRRO BEP ON BEP.cdPais = P.cdPais
                                                     AND BEP.cdUF = P.cdUF
                                                     AND BEP.cdMunicipio = P.cdMunicipio
                                                     AND BEP.cdBairro = EP.cdBairro
                WHERE F.inSituacaoFuncional IN (2,3)
	                AND COALESCE(F.dtRescisao, '12/31/2999') > @dataInicioNaoPeriodicos";

            if (!buscaTodosVinculos)
            {
                // Appended after the WHERE clause, so it narrows the result further with AND.
                _sql += " AND (F.cdMatricula = @cdMatricula and F.sqContrato = @sqContrato)";
            }
            return _sql;
        }

        public List<object> ObterDadosBeneficiario(Empresa empresa)
        {
            return ObterDadosBeneficiario(empresa, 0, 0);
        }

        public List<object> ObterDadosBeneficiario(Empresa empresa, int cdMatricula, int sqContrato)
        {
            bool obterTodosVinculos = (cdMatricula <= 0 && sqContrato <= 0);
            List<object> lstRetorno = new List<object>();
            string _sql = ObterSQLBuscaBeneficiario(empresa.AmbienteESocial, cdMatricula, sqContrato);

            DateTime dtFim = DateTime.MinValue;
            // Read once here and reused for the SQL filter and the start-date clamp below.
            DateTime dataInicioNaoPeriodicos = daoESocialParametrosExtrator.ObterDataInicioNaoPeriodicos(empresa.AmbienteESocial);

            if (obterTodosVinculos)
            {
                dtFim = dataInicioNaoPeriodicos;
            }
            else
            {
                dtFim = empresa.DtFolha.AddMonths(1).AddDays(-1);
            }

            using (IDbConnection conn = this.conexoesGP.ObterConexao(empresa.CdEmpresa).Connection)
            {
                conn.Open();
                // The anonymous object supplies every named parameter of the generated SQL,
                // including the filter keys even when the all-employees SQL omits them.
                lstRetorno = conn.Query(_sql, new { cdEmpresa = empresa.CdEmpresa, dtRef = empresa.DtFolha, dtFim = dtFim, cdMatricula = cdMatricula, sqContrato = sqContrato, dataInicioNaoPeriodicos = dataInicioNaoPeriodicos }).ToList();
            }

            foreach (dynamic reg in lstRetorno)
            {
                // For public administration, codCarreira is taken from the row's cdCargo. For
                // other companies both career fields are nulled.
                if (empresa.EhAdministracaoPublica())
                {
                    reg.codCarreira = reg.cdCargo;
                    reg.dtIngrCarr = reg.dtIngrCarr;
                }
                else
                {
                    reg.codCarreira = null;
                    reg.dtIngrCarr = null;
                }

                // Admissions before the non-periodic start are reported from the start date
                // instead. A clamped dtInicio becomes a string, while unclamped rows keep the
                // queried value.
                if (reg.dtInicio < dataInicioNaoPeriodicos)
                    reg.dtInicio = Convert.ToString(dataInicioNaoPeriodicos);
                //obter dependentes
                reg.Dependentes = ObterDependentes(empresa, reg.CdPessoa);
                //obter se eh cadastro inicial
                bool ehCadIni = EhCadIni(reg, empresa.AmbienteESocial);
                // Stored as "S"/"N" text rather than a bool.
                reg.cadIni = ehCadIni ? "S" : "N";
                // Runs after EhCadIni because the first-job flag depends on the cadIni outcome.
                reg.indPriEmpr = ObterIndPriEmpr(ehCadIni, reg);
            }

            return lstRetorno;
        }

        public object ObterSucessaoVinculo(Empresa empresa, int cdMatricula, int sqContrato)
        {
            // An empty ExpandoCustom is returned when no row matches or the last row has no
            // positive origin company.
            dynamic retorno = new ExpandoCustom();
            StringBuilder sql = new StringBuilder();
            sql.AppendLine(" SELECT ");
            sql.AppendLine("      F.cdEmpresaOrigem ");
            sql.AppendLine("     ,F.cdMatriculaOrigem ");
            sql.AppendLine("     ,F.sqContratoOrigem ");
            sql.AppendLine("     ,F.cd_Matricula_esocial as matricAnt");
            sql.AppendLine("     ,F.cdMatricula as cdMatriculaDestino ");
            sql.AppendLine("     ,F.SqContrato as sqContratoDestino ");
            sql.AppendLine("     ,F.dtTransfOrigem as dtTransf ");
            sql.AppendLine(" FROM FUNCIONARIO F ");
            sql.AppendLine("     INNER JOIN PESSOA P ON P.cdPessoa = F.cdPessoa ");
            sql.AppendLine("     LEFT JOIN EMPRESA EMP ON F.cdEmpresaOrigem = EMP.cdEmpresa ");
            sql.AppendLine(" WHERE F.cdMatricula = @cdMatricula ");
            sql.AppendLine("     AND F.SqContrato = @sqContrato ");

            using (IDbConnection conn = this.Conexoes.ObterConexao(empresa.CdEmpresa).Connection)
            {
                conn.Open();
                // Matricula and contract are the only filters, so several rows can come back if
                // the joins multiply them.
                List<dynamic> lstRetorno = conn.Query(sql.ToString(), new { cdMatricula = cdMatricula, sqContrato = sqContrato }).ToList();

                if (lstRetorno.Count > 0)
                {
                    //retorna o ultimo
                    dynamic ultimo = lstRetorno.LastOrDefault();
                    // Only a positive origin company makes the last row the result. The row is
                    // first enriched with that company's NrInsc as cnpjEmpregAnt, loaded through a
                    // new DAOEmpresa.
                    if (ultimo.cdEmpresaOrigem > 0)
                    {
                        var daoEmpresa = new DAOEmpresa(Conexoes);
                        Empresa empresaAuxSistOrigem = daoEmpresa.ObterDadosEmpresa(ultimo.cdEmpresaOrigem);
                        ultimo.cnpjEmpregAnt = empresaAuxSistOrigem.NrInsc;
                        retorno = ultimo;
                    }
                }

                return retorno;
            }
        }

        public bool EhCadIni(dynamic item, EnumAmbienteESocial ambienteESocial)
        {
            bool ehCadIni = false;
            var dataInicioNaoPeriodicos = daoESocialParametrosExtrator.ObterDataInicioNaoPeriodicos(ambienteESocial);
            // Admission before the non-periodic start date marks the bond as part of the initial
            // registration.
            if (item.dtAdm < dataInicioNaoPeriodicos)
            {
                ehCadIni = true;
            }
            else
            {
                ehCadIni = false;
            }

            // A succession transfer date, when present, overrides the admission result: the bond
            // is initial only if the transfer happened before the start date.
            if (item?.sucessaoVinc?.dtTransf != null)
            {
                if (item.sucessaoVinc.dtTransf < dataInicioNaoPeriodicos)
                {
                    ehCadIni = true;
                }
                else
                {
                    ehCadIni = false;
                }

            }

            return ehCadIni;
        }

        private dynamic ObterIndPriEmpr(bool ehCadIni, dynamic item)
        {
            if (ehCadIni)
                return null;

            // For non-initial records, "S" requires both cdAdmissaoCAGED equal to 10 and
            // tpAdmissao equal to 1; any other combination yields "N".
            var indPriEmpr = item.cdAdmissaoCAGED == 10 && item.tpAdmissao == 1 ? "S" : "N";

            return indPriEmpr;
        }

        private StringBuilder ObterSQLSalarioFuncionarioDesligado()
        {
            var sql = new StringBuilder();

            // Prefers vlSalarioFixo and falls back to vlSalarioFaixa when the fixed value is null
            // or zero. For example, fixed 0 and range 2500 gives 2500, and a final ISNULL yields 0
            // if both are null.
            sql.AppendLine("SELECT TOP(1) ISNULL (case isnull(FFH.vlSalarioFixo,0) when 0 then FFH.vlSalarioFaixa else FFH.vlSalarioFixo end, 0) AS vrSalFx");
            sql.AppendLine("   FROM FichaFinanceiraHeader FFH");
            sql.AppendLine("  WHERE FFH.cdMatricula = @cdMatricula");
            sql.AppendLine("    AND FFH.sqContrato = @sqContrato");
            sql.AppendLine("    AND FFH.dtCompetencia = @dtRef");
            // Rows where neither salary is positive are excluded, so the fallback above only
            // chooses between positive values.
            sql.AppendLine("    AND ((FFH.vlSalarioFixo IS NOT NULL AND FFH.vlSalarioFixo > 0) OR (FFH.vlSalarioFaixa IS NOT NULL AND FFH.vlSalarioFaixa > 0))");
            // With TOP(1), the row with the highest tpRegistro for the competence wins. The caller
            // must bind @cdMatricula, @sqContrato and @dtRef.
            sql.AppendLine("  ORDER BY FFH.tpRegistro DESC");

            return sql;
        }
    }
}
