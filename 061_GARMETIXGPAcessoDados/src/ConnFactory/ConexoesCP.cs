/*
 * Holds the database connections keyed by competence year (AnoCompetencia), looks one up by year,
 * and checks that every connection is configured and reachable. Lookups never return null, because
 * a new empty BancoCP is returned when no year matches. The INI path is only passed on to
 * ConexoesGARMETIX.
 */
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.Utils.Constantes;
using System.Collections.Generic;
using System.Linq;

namespace GARMETIX.GP.AcessoDados.ConnFactory
{
    public class ConexoesCP : ConexoesGARMETIX, IConexoesCP
    {
        public List<BancoCP> Conexoes { get; set; } = new List<BancoCP>();

        public ConexoesCP(string pCaminhoINI) : base(pCaminhoINI) { }

        /// <summary>
        /// Returns the first entry whose AnoCompetencia equals the year, so if two entries share a
        /// year, the earlier one wins. For example, with entries for 2022 and 2023, asking for 2021
        /// yields a new BancoCP.
        /// </summary>
        public BancoCP ObterConexao(int anoCompetencia)
        {
            if (Conexoes.Where(c => c.AnoCompetencia == anoCompetencia).Count() > 0)
                return Conexoes.Where(c => c.AnoCompetencia == anoCompetencia).FirstOrDefault();
            else
                return new BancoCP();
        }

        public BancoCP ObterPorAlgumaOutraRegra()
        {
            return new BancoCP();
        }

        /// <summary>
        /// Verifica se todos as propriedades da Connection String do Torravo Estão configurados corretamente
        /// </summary>
        /// <returns>true caso estejam configurados corretamente</returns>
        public override bool ConfiguradoCorretamente()
        {
            // Stops at the first failing entry. An empty list skips the loop and returns true.
            // Blank fields are checked before TestarConexao, so no connection is tried with
            // missing data.
            foreach (BancoCP connectionEntrada in Conexoes)
            {
                if (string.IsNullOrWhiteSpace(connectionEntrada.NomeServidor))
                    return false;
                else if (string.IsNullOrWhiteSpace(connectionEntrada.NomeBanco))
                    return false;
                else if (string.IsNullOrWhiteSpace(connectionEntrada.Usuario))
                    return false;
                else if (string.IsNullOrWhiteSpace(connectionEntrada.Senha))
                    return false;
                else if (!connectionEntrada.TestarConexao())
                    return false;
            }

            return true;
        }
    }

}
