/*
 * Asks the database server for its current date and time with SELECT GETDATE() and returns it as
 * text, so callers get the server's clock instead of the local one.
 */
using System;
using System.Data.SqlClient;

namespace JALTENOR.AR.Aplicacao
{
    public static class DataHora
    {
        public static string RetornaDataHoraServidor()
        {
            string retorno = string.Empty;

            try
            {
                using (SqlConnection conn = new SqlConnection(JALTENOR.AR.Repositorio.SessionFactory.ObterStringConexao()))
                {
                    conn.Open();

                    SqlCommand cmd = conn.CreateCommand();
                    SqlTransaction trans = conn.BeginTransaction();

                    cmd.Connection = conn;
                    cmd.Transaction = trans;

                    cmd.CommandTimeout = 9000;

                    cmd.CommandText = "SELECT GETDATE() AS dtServidor";
                    // ToString formats the server datetime with the current thread's culture, so
                    // the text layout varies with machine settings.
                    retorno = cmd.ExecuteScalar().ToString();
                }
            }
            catch (Exception e)
            {
                // Any connection or query failure is rethrown as a plain Exception whose message
                // has the original message appended directly, with no separator.
                throw new Exception("Não foi possível conectar com o banco de dados." + e.Message);
            }

            return retorno;

        }
    }
}
