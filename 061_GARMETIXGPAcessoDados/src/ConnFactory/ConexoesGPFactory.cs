/*
 * Builds and caches the GP connection list from an INI file: the ODBC section gives a DSN, user,
 * password and central database name, the DSN resolves to a server, and the central (GPG)
 * database's ROLEMPRESAS table lists each company's physical database. The list lives in one
 * static ConexoesGP, so every factory instance returns the same object, and it is rebuilt only
 * when empty, when the caller asks to clear it, or when the INI path or bytes differ from those
 * held in the static base properties shared with the CP factory.
 */
using System;
using System.Collections.Generic;
using System.Data.Odbc;
using System.IO;
using System.Linq;
using Dapper;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.AcessoDados.DatabaseUtils;
using GARMETIX.GP.Utils;
using Torravo.AdmDados.Common.Domain;

namespace GARMETIX.GP.AcessoDados.ConnFactory
{
    public class ConexoesGPFactory : ConexoesTorravoBaseFactory
    {
        private static ConexoesGP conexoes_CACHE { get; set; }

        public override ConexoesGARMETIX GetConexoesFromINI(string caminhoINI, bool limparCacheDeConexoes = false)
        {
            // Emptying the list here makes the Count check below true and forces a full reload
            // from the INI.
            if (limparCacheDeConexoes && conexoes_CACHE != null)
            {
                conexoes_CACHE.Conexoes.Clear();
            }

            if (conexoes_CACHE == null)
            {
                conexoes_CACHE = new ConexoesGP(caminhoINI);
            }

            // Count is tested first, so an empty list reloads without comparing files.
            if (conexoes_CACHE.Conexoes.Count <= 0 || this.ArquivoINIFoiAlterado(caminhoINI ?? CaminhoINI))
            {
                conexoes_CACHE.Conexoes.Clear();
                CaminhoINI = caminhoINI;
                // Path and bytes are stored before loading so the next call can detect an edited
                // or different INI file.
                BytesArquivoINI_CACHE = File.ReadAllBytes(CaminhoINI);
                IniFile sulControl = new IniFile(CaminhoINI);
                string dsnOrigemComInformacoesParaConectarOBancoGPG = sulControl.IniReadValue("ODBC", "DSN");
                string usuario = sulControl.IniReadValue("ODBC", "UID");
                string senha = sulControl.IniReadValue("ODBC", "PWD");
                string nomeBancoGPG = sulControl.IniReadValue("ODBC", "DATABASE");
                string servidorEInstanciaGPG = DBUtils.GetServerNameFromDSN(dsnOrigemComInformacoesParaConectarOBancoGPG);
                if (string.IsNullOrWhiteSpace(servidorEInstanciaGPG))
                {
                    throw new Exception($"Não foi encontrada a configuração de DSN com o nome '{dsnOrigemComInformacoesParaConectarOBancoGPG}'. Verifique se existe um registro ODBC cadastrado com este nome.");
                }
                // The central database gets company code 0 and IsGPG true, so ConexaoGPG finds it
                // and ObterConexao(0) returns it.
                BancoGP conexaodoBancoGPG = CriarBancoGP(servidorEInstanciaGPG, nomeBancoGPG, 0, usuario, senha, isGPG: true);
                conexoes_CACHE.Conexoes.Add(conexaodoBancoGPG);
                if (conexoes_CACHE.ConexaoGPG != null)
                {
                    IEnumerable<dynamic> listNomeDeTodosOsBancosDoGPG = DBUtils.ExecutarSQL.Query<dynamic>(sql: $"SELECT * from ROLEMPRESAS", banco: conexoes_CACHE.ConexaoGPG);
                    foreach (var itemRoleEmpresa in listNomeDeTodosOsBancosDoGPG)
                    {
                        string nmBancoDeEmpresa = DBUtils.MontarConnectionString(servidorEInstanciaGPG, itemRoleEmpresa.nmFisicoDB, usuario, senha, true);
                        // Companies whose database does not exist on the server are left out of
                        // the list.
                        if (DBUtils.DatabaseExiste(nmBancoDeEmpresa))
                        {
                            conexoes_CACHE.Conexoes.Add(CriarBancoGP(servidorEInstanciaGPG, itemRoleEmpresa.nmFisicoDB, itemRoleEmpresa.CdEmpresa, usuario, senha, isGPG: false));
                        }
                    }
                }
                // Sets Dapper's global command timeout to 600 seconds for every later query in the
                // process, not just these.
                Dapper.SqlMapper.Settings.CommandTimeout = 600;
            }


            return conexoes_CACHE;
        }

        /// <summary>
        /// Criar uma instancia de um Banco destino, no formato de client do tipo nativo .NET, caso a conexão seja OLEDB ou ODBC.
        /// </summary>
        /// <param name="servidorEInstancia"></param>
        /// <param name="nomeBanco"></param>
        /// <param name="codigoEmpresa"></param>
        private BancoGP CriarBancoGP(string servidorEInstancia, string nomeBanco, int codigoEmpresa, string usuario, string senha, bool isGPG)
        {
            return new BancoGP(
                DBUtils.MontarConnectionString(
                    servidorEInstancia,
                    nomeBanco,
                    usuario,
                    senha,
                    true
                ),
                cdEmpresa: codigoEmpresa, isGPG: isGPG);
        }
    }
}
