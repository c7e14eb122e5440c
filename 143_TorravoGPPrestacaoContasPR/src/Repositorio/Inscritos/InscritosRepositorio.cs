/*
 * Lists the registrants of the public selection contests chosen in the configuration, with the
 * offered position and S/N flags for disability, Afro-descendant and indigenous status. It reads
 * them over ODBC with Dapper. BuscarDados asks BuscarStrWhere for a WHERE clause built from the
 * configured pairs of contest type and number-year. It then appends that clause to a fixed SELECT.
 */
using System.Collections.Generic;
using System.Data.Odbc;
using System.Linq;
using Dapper;
using Torravo.GP.PrestacaoContas.PR.Dominio.Inscritos;
using Torravo.GP.PrestacaoContas.PR.ParametroJson;

namespace Torravo.GP.PrestacaoContas.PR.Repositorio.Inscritos
{
    public class InscritosRepositorio : IRepositorio<PrestacaoContas.PR.Dominio.Inscritos.InscritosDominio>
    {
        private readonly IParametrosParana _configuracao;

        public InscritosRepositorio(IParametrosParana configuracao)
        {
            _configuracao = configuracao;
        }

        /// <summary>
        /// Método responsável por criar a sql de busca para o Inscritos .
        /// </summary>
        /// <returns></returns>
        public List<PrestacaoContas.PR.Dominio.Inscritos.InscritosDominio> BuscarDados()
        {
            var buscarStrWhere = BuscarStrWhere();
            var dominioInscritos = new List<PrestacaoContas.PR.Dominio.Inscritos.InscritosDominio>();
            // Left joins keep contests without positions and positions without classified
            // candidates; those rows have NULL candidate columns and CargoNaoPossuiInscritos S.
            // TipoSelecao maps contest type 0 to 1 and 1 to 2, and position 12 at level 3 becomes
            // 12-3. A NULL ethnicity flag counts as 0, while values other than 0 and 1 yield NULL.
            // The entity subquery has no TOP 1, so TCPR2Instalacao is expected to hold one row.
            string sqlWhere = $@"SELECT concurso.cdNroAno AS CodigoNumeroAno
	                       ,CASE concurso.CdTipoConcurso
                                   WHEN 0 THEN 1
                                   WHEN 1 THEN 2       
	                       END AS TipoSelecao    
	                       , CAST(cargo.cdCargo AS VarChar(10)) + '-'+ CAST(cargo.CdNivelCargo AS VarChar(10)) as CodigoOpcaoCargoOferecido
	                       ,classificao.nrCPF as CPFInscrito
	                       ,RTRIM(LTRIM(classificao.dsNome)) as NomeInscrito 
	                       ,CASE 
                                   WHEN classificao.cdTipoDeficiencia = 0 or classificao.cdTipoDeficiencia is null THEN 'N'
                                   WHEN classificao.cdTipoDeficiencia <> 0 THEN 'S'       
	                       END AS EhPortadorDeficiencia  

					      ,CASE ISNULL(inAfrodescendente,0)
                                   WHEN 0 THEN 'N'
                                   WHEN 1 THEN 'S'     
	                       END AS EhAfrodescedente  

					      ,CASE ISNULL(inIndio,0)
                                   WHEN 0 THEN 'N'
                                   WHEN 1 THEN 'S'     
	                       END AS EhIndio  
                           ,CASE 
                                 WHEN (select count(*) tot from CONC_Classificacao classificao
		                              where classificao.cdTipoConcurso = concurso.cdTipoConcurso
	                                     and classificao.cdNroAno = concurso.cdNroAno
		                                 and classificao.cdCargo = cargo.cdCargo ) = 0 THEN 'S'
                                   ELSE 'N'
	                       END AS CargoNaoPossuiInscritos 
	                       ,(select idPessoa from TCPR2Instalacao) as CodigoEntidadeOrigem 
                        FROM CONC_Concurso concurso
                          left join CONC_Cargo cargo on cargo.cdTipoConcurso = concurso.cdTipoConcurso
	                                                  and cargo.cdNroAno = concurso.cdNroAno
                          left join CONC_Classificacao classificao on classificao.cdTipoConcurso = concurso.cdTipoConcurso
	                                                              and classificao.cdNroAno = concurso.cdNroAno
									                              and classificao.cdCargo = cargo.cdCargo 									                          
        

                    WHERE {buscarStrWhere}";

            using (var conn = new OdbcConnection(_configuracao.ConnectionString))
            {
                // Runs with no parameters and Dapper's default command timeout; the connection is
                // disposed when the block ends.
                dominioInscritos = conn.Query<PrestacaoContas.PR.Dominio.Inscritos.InscritosDominio>(sqlWhere).ToList();
            }

            return dominioInscritos;
        }

         /// <summary>
         /// Joins one condition per configured pair with OR and omits OR after the last one. Pairs
         /// (0, 12) and (1, 7) give ( ... = 0 AND ... = 12 ) OR ( ... = 1 AND ... = 7 ). An empty
         /// list returns an empty string, which leaves a bare WHERE that the database rejects.
         /// </summary>
         private string BuscarStrWhere()
        {
            var sql = string.Empty;
            var listaDeGroups = BuscarListaParametros();
            int i = 0;
            foreach (var itemGroup in listaDeGroups)
            {
                var str = string.Empty;
                // Count minus the index equals 1 only on the last element.
                if (listaDeGroups.Count - i == 1)
                {
                    str =
                        " ( concurso.cdTipoConcurso = {0} AND concurso.cdNroAno = {1} ) ";
                }
                else
                {
                    str = " ( concurso.cdTipoConcurso = {0} AND concurso.cdNroAno = {1} )  OR ";
                }

                sql += string.Format(str, itemGroup.CdTipoConcurso, itemGroup.CdNroAno);
                i++;
            }

            return sql;
        }

        private List<CamposFiltroSql> BuscarListaParametros()
        {
            List<CamposFiltroSql> lista = new List<CamposFiltroSql>();
            // Returns the list held by the configuration itself, so changes a caller makes to it
            // reach the configuration.
            return _configuracao.ObjetosParametros.InscritosParametros.CamposFiltroSql;
        }

    }
}
