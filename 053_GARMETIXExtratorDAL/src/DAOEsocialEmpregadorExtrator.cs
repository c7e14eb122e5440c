/*
 * Reads the company registration number from the Empresa table through Dapper and returns it as a
 * list of ESocialEmpregadorExtrator holding at most one item.
 */
namespace GARMETIX.Extrator.DAL
{
    using GARMETIX.GP.AcessoDados;
    using GARMETIX.GP.AcessoDados.Bancos;
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Linq;

    /// <summary>
    /// DAO para ESocialEmpregadorExtrator, uma extensão de Empresa
    /// </summary>
    public class DAOEsocialEmpregadorExtrator : RepositorioGenerico<ESocialEmpregadorExtrator>
    {
        /// <summary>
        /// Construtor da Classe
        /// </summary>
        /// <param name="banco"></param>
        public DAOEsocialEmpregadorExtrator(BancoBase banco) : base(banco)
        {
        }

        /// <summary>
        /// The list is empty when Empresa has no rows, so callers must check its count before
        /// taking the first element.
        /// </summary>
        public List<ESocialEmpregadorExtrator> BuscaEmpregador() 
        {
            try
            {
                using (IDbConnection conn = this.Banco.Connection)
                {
                    // Dapper maps columns by name, so the alias CNPJ is the name the result type
                    // must expose to receive NrInscricao.
                    string txtQuery = " SELECT TOP 1 NrInscricao CNPJ FROM  Empresa";
                    conn.Open();
                    var res = Dapper.SqlMapper.Query<ESocialEmpregadorExtrator>(conn, txtQuery).ToList();

                    return res;
                }
            }
            catch (Exception)
            {
                throw;
            }
        }
    }
}
