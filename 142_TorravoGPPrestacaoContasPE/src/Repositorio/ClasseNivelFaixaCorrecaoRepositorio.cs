/*
 * Finds what changed between each company's current salary class/level/band data and the snapshot
 * stored in TCEPEArquivoClasseNivelFaixa under Idarquivo 1, which ClasseNivelFaixaRepositorio
 * rewrites on each run. Both sides are read into the same auxiliary type with a ten-character
 * cdClasseNivelFaixa, so they can be compared. Matched GP rows become alteration records and
 * stored rows missing from the GP data become exclusion records. The snapshot must therefore be
 * read before ClasseNivelFaixaRepositorio replaces it.
 */
namespace Torravo.GP.PrestacaoContas.PE.Repositorio
{
    using Dapper;
    using Dominio;
    using Parametros;
    using System.Collections.Generic;
    using System.Data.Odbc;
    using System.Linq;

    public class ClasseNivelFaixaCorrecaoRepositorio : IRepositorio<ClasseNivelFaixaCorrecaoDominio>
    {
        private readonly IParametrosPernambuco _configuracao;

        public ClasseNivelFaixaCorrecaoRepositorio(IParametrosPernambuco configuracao)
        {
            _configuracao = configuracao;
        }
        public List<ClasseNivelFaixaCorrecaoDominio> BuscarDados()
        {
            List<ClasseNivelFaixaCorrecaoDominioAux> lstDadosGP = new List<ClasseNivelFaixaCorrecaoDominioAux>();
            List<ClasseNivelFaixaCorrecaoDominioAux> lstClasseNivelFaixaCorrecao = new List<ClasseNivelFaixaCorrecaoDominioAux>();
            List<ClasseNivelFaixaCorrecaoDominio> lstRetorno = new List<ClasseNivelFaixaCorrecaoDominio>();
            
            string strData = _configuracao.DataReferencia.ToString("yyyy-MM-dd");

            // The code joins four zero-padded parts of 2, 4, 2 and 2 digits: structure 1, group
            // 25, sequence 3 and level 2 give "0100250302".
            string queryBase = "SELECT DISTINCT {0} AS cdEmpresa,CSF.cdCargo,CSF.nrId,FORMAT(CSF.cdEstruturaSalarial, '00') + FORMAT(CSF.cdGrupoFaixaSalarial, '0000') + FORMAT(CSF.nrSequenciaFaixa, '00') + FORMAT(CSF.nrNivelCargo, '00') AS cdClasseNivelFaixa FROM {1}.dbo.CARGO C INNER JOIN {1}.dbo.CargoSalarioFaixa CSF ON CSF.cdCargo = C.cdCargo INNER JOIN {1}.dbo.SalarioFaixa SF ON SF.cdEstruturaSalarial = CSF.cdEstruturaSalarial AND SF.cdGrupoFaixaSalarial = CSF.cdGrupoFaixaSalarial AND SF.nrSequenciaFaixa = CSF.nrSequenciaFaixa WHERE COALESCE(C.dtDesativacao, '12/31/2999') > '{2}' ORDER BY cdEmpresa, CSF.cdCargo, CSF.nrId";

            foreach (var empresa in _configuracao.EmpresasAgrupadas)
            {
                string query = string.Format(queryBase, empresa.CdEmpresa, empresa.NomeFisicoDB, strData);

                using (var conexao = new OdbcConnection(_configuracao.ConnectionString))
                {
                    lstDadosGP.AddRange(conexao.Query<ClasseNivelFaixaCorrecaoDominioAux>(query, commandTimeout: 1800).ToList());
                }

                // The stored code is read back padded to ten digits, so a stored 100250302 also
                // becomes "0100250302" and matches the GP form.
                query = "SELECT cdEmpresa, cdCargo, nrId, FORMAT(cdClasseNivelFaixa, '0000000000') AS cdClasseNivelFaixa FROM TCEPEArquivoClasseNivelFaixa WHERE Idarquivo = 1 ORDER BY cdEmpresa, cdCargo, nrId";

                using (var conexao = new OdbcConnection(_configuracao.ConnectionString))
                {
                    lstClasseNivelFaixaCorrecao.AddRange(conexao.Query<ClasseNivelFaixaCorrecaoDominioAux>(query, commandTimeout: 1800).ToList());
                }

                // Nothing is compared when both lists are empty.
                if (lstDadosGP.Any() || lstClasseNivelFaixaCorrecao.Any())
                {
                    // Intersect keeps the GP rows that the comparer pairs with a stored row. Each
                    // one is handed the first stored row with the same company and nrId, or the
                    // default when there is none.
                    var lstDadosDiferentes = lstDadosGP
                        .Intersect(lstClasseNivelFaixaCorrecao, new ClasseNivelFaixaCorrecaoDominioDiferente())
                        .Select(x => x.criaDadosAlteracao(lstClasseNivelFaixaCorrecao.FirstOrDefault(a => a.cdEmpresa == x.cdEmpresa && a.nrId == x.nrId)));

                    // Except yields the stored rows that, by the other comparer, have no
                    // counterpart in the GP data.
                    var lstDadosRetirados = lstClasseNivelFaixaCorrecao
                        .Except(lstDadosGP, new ClasseNivelFaixaCorrecaoDominioComparer())
                        .Select(x => x.criaDadosExclusao());

                    lstRetorno.AddRange(lstDadosDiferentes);
                    lstRetorno.AddRange(lstDadosRetirados);
                }
            }

            return lstRetorno;
        }
    }
}
