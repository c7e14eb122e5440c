/*
 * Reads the employer identification, meaning inscription type and number, from the EMPRESA table
 * on the connection chosen for the company. The number depends on the legal nature code. Four
 * codes keep the full 14-digit number. Code 1333 borrows the first 8 digits of the grouping
 * company's number through DAOEmpresaAgrupadora. Any other code keeps only the first 8 digits of
 * the company's own number. Only inscription type 1 sets nrInsc; for other types this method
 * leaves it unset.
 */
using Dapper;
using GARMETIX.eSocial.DAL.DAOEventos.Comuns;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.GP.AcessoDados.ConnFactory;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace GARMETIX.GP.DAL.eSocial.Eventos.Comuns
{
    public class DAOIdeEmpregadorGP : IDAOIdeEmpregador
    {
        protected readonly IConexoesGP Conexoes;

        public DAOIdeEmpregadorGP(IConexoesGP conexoes)
        {
            this.Conexoes = conexoes;
        }
        public ITEmpregador ObterDadosIdeEmpregador(int cdEmpresa)
        {
            ITEmpregador itEmpregador = new TEmpregador();
            using (IDbConnection cn = Conexoes.ObterConexao(cdEmpresa).Connection)
            {
                cn.Open();
                // The query has no WHERE clause, so the company connection alone scopes it and
                // only the first row is used. On an empty table dada is null and reading
                // TpInscricao throws.
                IEnumerable<dynamic> empresa = cn.Query(" SELECT TpInscricao, NrInscricao, cdNaturezaJuridica, cdEmpresa FROM EMPRESA ");
                var dada = empresa.FirstOrDefault();
                itEmpregador.tpInsc = int.Parse(dada.TpInscricao.ToString());
                string cdNaturezaJuridica = dada.cdNaturezaJuridica.Trim();
                // Temporariamente estou usando a natureza jurídica, mas o ideal é usar o C-9999 ou C-0000
                if (itEmpregador.tpInsc == 1)
                {
                    // For these four codes the whole number is kept, zero-filled on the left to 14
                    // digits.
                    if (cdNaturezaJuridica == "1015" || cdNaturezaJuridica == "1004" || cdNaturezaJuridica == "1074" || cdNaturezaJuridica == "1163")
                        itEmpregador.nrInsc = string.Format("{0:00000000000000}", dada.NrInscricao);
                    else if (cdNaturezaJuridica == "1333")    // Pessoa jurídica estrangeira precisa usar o CNPJ da matriz, que estará na ideempregador matriz 
                        itEmpregador.nrInsc = AlterarIdeEmpresaNaturezaJuridicaEspecifica(cdEmpresa);
                    else
                    {
                        string nrInsc = string.Format("{0:00000000000000}", dada.NrInscricao);
                        // Keeps the 8-digit root. Example: 1234567000199 is formatted as
                        // 01234567000199, and the root is 01234567.
                        nrInsc = nrInsc.Substring(0, 8);
                        itEmpregador.nrInsc = nrInsc;
                    }
                }
            }

            return itEmpregador;
        }

        /// <summary>
        /// Reads the grouping company configured for the current company, then that grouping
        /// company's own NrInscricao, and returns its first 8 characters. Substring throws if the
        /// number is shorter than 8.
        /// </summary>
        private string AlterarIdeEmpresaNaturezaJuridicaEspecifica(int cdEmpresa)
        {
            // Para empresa com natureza jurídica estrangeira, precisa pegar os dados do grupo para poder pegar o CNPJ
            DAOEmpresaAgrupadora empAgr = new DAOEmpresaAgrupadora(Conexoes);
            int cdEmpresaAgrupadora = empAgr.ObterDadosEmpresaAgrupadoraAtravesEmpresaAtual(cdEmpresa).cdEmpresaAgrupadoraParametrizada;
            string nrInsc = empAgr.ObterDadosEmpresaAgrupadora(cdEmpresaAgrupadora).NrInscricao;
            nrInsc = nrInsc.Substring(0, 8);
            return nrInsc;
        }
    }
}
