using System.Collections.Generic;
using JALTENOR.AR.DAL.DTOs;

using Torravo.AdmDados;
using Dapper;
namespace JALTENOR.AR.DAL
{
    /// <summary>
    /// Acesso aos dados de Tipos de Cadastro
    /// </summary>
    public class TipoCadastroDAO
    {
        /// <summary>
        /// Obtém a lista de tipos de cadastro
        /// </summary>
        /// <returns>Coleção de objetos de tipo de cadastro</returns>
        public IEnumerable<TipoCadastroTributo> ObterTipoCadastro()
        {
            // The tax columns are filled with 0 and an empty string so the rows fit the same DTO
            // as the type and tax lookups.
            string sFiltro = "SELECT cdTipoCadastro as CODIGO_TIPO_CADASTRO, dsTipoCadastro as DESCRICAO_TIPO_CADASTRO," +
                            "0 CODIGO_TRIBUTO, '' DESCRICAO_TRIBUTO FROM TIPOSDECADASTRO";

            return Database.Instancia().SelecionarDados<TipoCadastroTributo>(sFiltro);

        }

        /// <summary>
        /// Obtém o tipo de cadastro pela codigo
        /// </summary>
        /// <returns>Tipo de Cadastro</returns>
        public CampoBoletim ObterDescricaoTipoCadastro(short pTipoCadastro)
        {
            // The type code goes in as a parameter and not as text in the query.
            var Filtros = new DynamicParameters();
            Filtros.Add("@tipoCadastro", pTipoCadastro);

            // Returns null when the code does not exist, and only the description is filled.
            return Database.Instancia().Conexao.QueryFirstOrDefault<CampoBoletim>("SELECT dsTipoCadastro as Descricao FROM TiposDeCadastro " +
                "WHERE cdTipoCadastro = @tipoCadastro", Filtros, null, null, null);
        }
    }
}
