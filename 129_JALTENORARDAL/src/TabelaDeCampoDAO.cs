/*
 * Runs read-only lookups on cadastro types, their tributes and boletim field tables through
 * Dapper, on the connection exposed by Database.Instancia(). Each method builds SQL whose column
 * aliases Dapper maps by name onto the DTO properties. Caller values are bound as named parameters
 * where a method takes any, and the rows come back as read.
 */
using System.Collections.Generic;
using JALTENOR.AR.DAL.DTOs;
using Dapper;

namespace JALTENOR.AR.DAL
{
    public class TabelaDeCampoDAO
    {
        public IEnumerable<TabelaDeCampo> ObterTabelaDeCampoBoletim(short pTipoCadastro, int pCodigo)
        {
            var Filtros = new DynamicParameters();
            Filtros.Add("@tipoCadastro", pTipoCadastro);
            Filtros.Add("@id", pCodigo);

            // Only boletim fields that have entries in TABELADECAMPO are returned, one row per
            // entry, ordered by field number, then table code, then description. CODIGO_TCE is a
            // constant 0.
            var sql = "select cb.nrCampoBoletim NUMERO_CAMPO_BOLETIM, tc.cdTabelaCampo CODIGO_TABELA_CAMPO,";
            sql = sql + " tc.dsTabelaCampo DESCRICAO_TABELA_CAMPO, 0 CODIGO_TCE";
            sql = sql + " from CAMPOBOLETIM CB inner join TABELADECAMPO TC on";
            sql = sql + " cb.cdTipoCadastro = tc.cdTipoCadastro";
            sql = sql + " and cb.nrCampoBoletim = tc.nrCampoBoletim";
            sql = sql + " where cb.cdTipoCadastro = @tipoCadastro and cb.nrCampoBoletim=@id";
            sql = sql + " ORDER BY 1,2,3";

            //Executa uma consulta parametrizada
            var listaTabelaDeCampo = Database.Instancia().Conexao.Query<TabelaDeCampo>(sql, Filtros, null,
            true, null, null);

            // With buffered set to true, Dapper has already read every row, so enumerating the
            // result later does not touch the connection.
            return listaTabelaDeCampo;
        }

        public IEnumerable<TipoCadastroTributo> ObterTipoCadastroTributo()
        {

            // Returns one row per tribute of each type; the inner join leaves out types that have
            // no tribute. Rows are ordered by type code, then tribute code.
            var sql = "SELECT tc.cdTipoCadastro CODIGO_TIPO_CADASTRO, tc.nmTipoCadastro DESCRICAO_TIPO_CADASTRO,";
            sql = sql + " t.cdTributo CODIGO_TRIBUTO, t.dsTributo DESCRICAO_TRIBUTO";
            sql = sql + " from TIPOSDECADASTRO TC INNER JOIN TRIBUTO T ON";
            sql = sql + " tc.cdTipoCadastro = t.cdTipoCadastro";
            sql = sql + " ORDER BY 1,3";


            var listaTipoCadastroTributo = Database.Instancia().Conexao.Query<TipoCadastroTributo>(sql, null, null,
                   true, null, null);

            return listaTipoCadastroTributo;
        }

        public IEnumerable<TipoCadastroTributo> ProcuraDescricaoTipoCadastro(int pTipoCad)
        {
            var Filtros = new DynamicParameters();
            Filtros.Add("@id", pTipoCad);

            // Only DESCRICAO_TIPO_CADASTRO is selected, so the other properties keep their default
            // values. An unknown code gives an empty sequence.
            var sql = "SELECT nmTipoCadastro DESCRICAO_TIPO_CADASTRO";
            sql = sql + " from TIPOSDECADASTRO ";
            sql = sql + " where cdTipoCadastro=@id";


            var listaTipoCadastroTributo = Database.Instancia().Conexao.Query<TipoCadastroTributo>(sql, Filtros, null,
                   true, null, null);

            return listaTipoCadastroTributo;
        }

        public IEnumerable<TipoCadastroTributo> ProcuraDescricaoTributo(int pTipoCad, int pTrib)
        {
            var Filtros = new DynamicParameters();
            Filtros.Add("@id", pTipoCad);
            Filtros.Add("@id2", pTrib);

            // Filters on both codes, so only descriptions of that tribute under that type come
            // back. The join also requires the type to exist in TIPOSDECADASTRO.
            var sql = "SELECT t.dsTributo DESCRICAO_TRIBUTO";
            sql = sql + " from TIPOSDECADASTRO TC INNER JOIN TRIBUTO T ON";
            sql = sql + " tc.cdTipoCadastro = t.cdTipoCadastro";
            sql = sql + " where t.cdTipoCadastro=@id and t.cdTributo=@id2";

            var listaTributo = Database.Instancia().Conexao.Query<TipoCadastroTributo>(sql, Filtros, null,
                   true, null, null);

            return listaTributo;
        }
    }
}
