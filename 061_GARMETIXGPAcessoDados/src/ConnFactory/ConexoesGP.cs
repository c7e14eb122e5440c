/*
 * Holds the GP connections loaded by the factory and answers lookups on them: one central GPG
 * database plus one database per company code. NomeBancoWork is built from the GPG database name,
 * and ConfiguradoCorretamente checks each entry's credentials and connectivity.
 */
using GARMETIX.GP.AcessoDados.Bancos;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GARMETIX.GP.AcessoDados.ConnFactory
{
    public class ConexoesGP : ConexoesGARMETIX, IConexoesGP
    {
        public List<BancoGP> Conexoes { get; set; } = new List<BancoGP>();

        public ConexoesGP(string caminhoINI)
          : base(caminhoINI)
        {
        }

        /// <summary>
        /// Returns the first connection with the given company code, or an empty BancoGP with null
        /// fields when none matches; code 0 matches the GPG entry.
        /// </summary>
        public BancoGP ObterConexao(int cdEmpresa)
        {
            if(Conexoes.Where(c => c.CodigoEmpresa == cdEmpresa).Count() > 0)
            {
                return Conexoes.Where(c => c.CodigoEmpresa == cdEmpresa).FirstOrDefault();
            }
            else
            {
                return new BancoGP();
            }
        }



        private const string SulfixoNomeTabelaWork = "GPWORK";

        /// <summary>
        /// Returns the first connection flagged IsGPG, or null when the list is null or empty.
        /// </summary>
        public BancoGP ConexaoGPG
        {
            get
            {
                if (this.Conexoes == null) return null;
                if (this.Conexoes.Count <= 0) return null;
                if (this.Conexoes.Where(c => c.IsGPG) != null)
                    return this.Conexoes.Where(c => c.IsGPG).First();
                else
                    return new BancoGP();
            }
        }

        /// <summary>
        /// Nome da tabela do banco de dados Work.
        /// </summary>
        public string NomeBancoWork
        {
            // For a GPG database named 'BASE ', this yields 'BASE_GPWORK'.
            get { return string.Format("{0}_{1}", this.ConexaoGPG.NomeBanco.Trim(), SulfixoNomeTabelaWork.Trim()); }
        }

        /// <summary>
        /// Valida se as propriedades dos objetos estão sem valores vazios.
        /// </summary>
        public override bool ConfiguradoCorretamente()
        {
            // An empty list passes. Any blank server, database, user or password fails at once; a
            // database that does not exist is not connection-tested and does not fail.
            foreach (BancoGP bancoGP in this.Conexoes)
            {
                if (string.IsNullOrWhiteSpace(bancoGP.NomeServidor) ||
                   string.IsNullOrWhiteSpace(bancoGP.NomeBanco) ||
                   string.IsNullOrWhiteSpace(bancoGP.Usuario) ||
                   string.IsNullOrWhiteSpace(bancoGP.Senha))
                {
                    return false;
                }

                if (DatabaseUtils.DBUtils.DatabaseExiste(bancoGP.ConnectionString))
                {
                    bool testaBanco = bancoGP.TestarConexao();
                    if (!testaBanco)
                    {
                        return false;
                    }
                }
            }

            return true;
        }

    }
}
