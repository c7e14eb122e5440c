/*
 * Keeps one static ConexoesCP and refills it with two fixed BancoCP entries, for 2018 and 2019,
 * whenever it is empty or the INI path or contents changed; the INI bytes are read and stored, but
 * no values are taken from them.
 */
using GARMETIX.GP.AcessoDados.Bancos;
using System;
using System.IO;
using System.Linq;

namespace GARMETIX.GP.AcessoDados.ConnFactory
{
    public class ConexoesCPFactory : ConexoesTorravoBaseFactory
    {
        private static ConexoesCP conexoes_CACHE { get; set; }

        public override ConexoesGARMETIX GetConexoesFromINI(string caminhoINI, bool limparCacheDeConexoes = false)
        {
            if (conexoes_CACHE == null)
            {
                conexoes_CACHE = new ConexoesCP(caminhoINI);
            }

            if (conexoes_CACHE.Conexoes.Count <= 0 || this.ArquivoINIFoiAlterado(caminhoINI ?? CaminhoINI))
            {
                conexoes_CACHE.Conexoes.Clear();
                CaminhoINI = caminhoINI;
                BytesArquivoINI_CACHE = File.ReadAllBytes(CaminhoINI);

                conexoes_CACHE.Conexoes.Add(new BancoCP("connStr1", 2018, EnumModulos.Modulo1));
                conexoes_CACHE.Conexoes.Add(new BancoCP("connStr1", 2019, EnumModulos.Modulo2));
            }

            return conexoes_CACHE;
        }

    }
}
