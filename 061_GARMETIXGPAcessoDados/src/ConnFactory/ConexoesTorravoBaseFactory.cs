using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.Utils;
using Torravo.AdmDados.Common.Domain;
using System;
using System.Data.SqlClient;
using System.IO;

namespace GARMETIX.GP.AcessoDados.ConnFactory
{
    /// <summary>
    /// The path and byte cache are static and therefore shared by the GP and CP factories. Loading
    /// one family changes the change-detection state of the other.
    /// </summary>
    public abstract class ConexoesTorravoBaseFactory
    {
        protected static string CaminhoINI { get; set; }

        protected static byte[] BytesArquivoINI_CACHE { get; set; }

        public abstract ConexoesGARMETIX GetConexoesFromINI(string caminhoINI, bool limparCacheDeConexoes = false);

        /// <summary>
        /// Reports a change when the path differs, ignoring case and surrounding spaces, or when
        /// the file bytes differ. It throws if either path is null or the file cannot be read.
        /// </summary>
        protected bool ArquivoINIFoiAlterado(string pCaminhoINI)
        {
            //O caminho passado por parâmetro é diferente do caminho utilizado na CACHE?
            if (pCaminhoINI.ToUpper().Trim() != CaminhoINI.ToUpper().Trim())
            {
                return true;
            }
            //os bytes do arquivo CACHE são diferentes do arquivo Física?
            if (!GPUtils.ArrayEquals(File.ReadAllBytes(pCaminhoINI), BytesArquivoINI_CACHE))
            {
                return true;
            }

            return false;
        }


    }
}
