/*
 * Implements the repository for Versao records in the APP_VERSAO table, building its SQL by string
 * concatenation. String values go through EscapeSql, which doubles single quotes, while Id and
 * CodigoVersao are inserted as plain numbers. Insert reads back the generated key in the same
 * batch. Update, Delete and Exists match rows on PKID. Open builds a filter from whichever fields
 * of a Versao argument are set.
 */
using System;
using System.Collections.Generic;
using System.Text;

using Torravo.AdmDados.Common.Domain;
using Torravo.AdmDados.Common.DAO;

namespace Torravo.AdmDados.Common.DAO
{
    public class VersaoRepositoryDAO : AbstractRepositoryDAO<Versao>
    {
        /// <summary>
        /// Example: it's becomes it''s, which SQL Server reads back as a single quote. Null stays
        /// null and concatenates as empty text, giving ''.
        /// </summary>
        private static string EscapeSql(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }

        public override void Insert(Versao obj)
        {
            // Sets obj.Id to the identity value generated for the new row, read by SELECT
            // @@IDENTITY in the same batch and converted to Int32 by ExecuteScalar<T>.
            obj.Id = ExecuteScalar<Int32>(@"INSERT INTO [DBO].[APP_VERSAO]
                                        (CD_VERSAO_DATABASE, NM_ARQUIVO_SQL, ID_VERSAO_BIBLIOTECA) 
                                        VALUES
                                        ( " + obj.CodigoVersao + @"
                                        ,'" + EscapeSql(obj.FileNameSQL) + @"'
                                        ,'" + EscapeSql(obj.VersaoBiblioteca) + @"'
                                        ) SELECT @@IDENTITY ");
        }

        public override void Update(Versao obj)
        {
            Execute(@"UPDATE [DBO].[APP_VERSAO]
                         SET CD_VERSAO_DATABASE = " + obj.CodigoVersao + @"
                           , NM_ARQUIVO_SQL = '" + EscapeSql(obj.FileNameSQL) + @"'
                           , ID_VERSAO_BIBLIOTECA = '" + EscapeSql(obj.VersaoBiblioteca) + @"'
                       WHERE PKID = " + obj.Id);
        }

        public override void Delete(Versao obj)
        {
            Execute(@"DELETE FROM [DBO].[APP_VERSAO] WHERE [PKID] = " + obj.Id);
        }

        public override bool Exists(Versao obj)
        {
            // The using block closes the reader. The reader also stays in the base class's tracked
            // list, and Dispose skips it there because it is already closed.
            using (var reader = Find("SELECT * FROM [DBO].[APP_VERSAO] WHERE [PKID] = " + obj.Id))
            {
                return reader.HasRows;    
            }
        }

        public override List<Versao> Open(object parameters = null)
        {
            List<Versao> lst = new List<Versao>();

            // WHERE 1 = 1 lets each optional filter be appended the same way with AND; when no
            // filter applies, every row is returned.
            String sql = " SELECT * FROM [DBO].[APP_VERSAO] WHERE 1 = 1 ";

            // Fields left at 0 or empty are ignored. For example, Id 0, CodigoVersao 3 and an
            // empty FileNameSQL add only AND [CD_VERSAO_DATABASE] = 3. A parameters value that is
            // not a Versao adds no filter.
            if (parameters != null && parameters is Versao)
            {
                var objLoad = parameters as Versao;

                if (objLoad.Id > 0)
                {
                    sql += " AND [PKID] = " + objLoad.Id;
                }

                if (objLoad.CodigoVersao > 0)
                {
                    sql += " AND [CD_VERSAO_DATABASE] = " + objLoad.CodigoVersao;
                }

                if (objLoad.FileNameSQL != null && objLoad.FileNameSQL != string.Empty)
                {
                    sql += " AND [NM_ARQUIVO_SQL] = '" + EscapeSql(objLoad.FileNameSQL) + "'";
                }
            }

            // This reader is not closed here; it stays open until this DAO's Dispose closes the
            // tracked readers.
            var reader = Find(sql);

            while (reader.Read())
            {
                // NULL columns become 0, null or the default DateTime through the name-based
                // extension getters.
                lst.Add(new Versao()
                {
                    Id = reader.GetInt("PKID"),
                    CodigoVersao = reader.GetInt("CD_VERSAO_DATABASE"),
                    DataVersao = reader.GetDateTime("DT_ATUALIZACAO_VERSAO"),
                    FileNameSQL = reader.GetString("NM_ARQUIVO_SQL"),
                    VersaoBiblioteca = reader.GetString("ID_VERSAO_BIBLIOTECA")
                });
            }

            return lst;
        }
    }
}
