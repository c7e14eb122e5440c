/*
 * Looks up and discards the bimonthly periods (ano, bimestre) recorded in the LOTE table.
 * ValidaSeBimestreAptoDescarte reports the latest period later than the one given,
 * BimestrePossuiEnvio tells whether the given period has any lot, and DescarteBimestre deletes
 * that period's rows from the IA_ detail tables, the MENSAGEM_RETORNO_ tables and LOTE. Each
 * method opens its own SqlConnection from SessionFactory.ObterStringConexao and runs its SQL in a
 * transaction. It commits on success and rolls back and rethrows a wrapped Exception on failure.
 * The methods share no state, and DescarteBimestre does not call the other two before deleting.
 */
using System;
using System.Data.SqlClient;
using JALTENOR.AR.Dominio;
using JALTENOR.AR.Repositorio;
using System.Data.Common;

namespace JALTENOR.AR.Aplicacao
{
    /// <summary>
    /// Stateless, so each call is independent and can run on any thread with its own connection.
    /// </summary>
    public static class DescarteServico
    {
        /// <summary>
        /// Consulta na Base de Dados se pode ser executado o Descarte para o Ano e Bimestre informados
        /// </summary>
        public static string ValidaSeBimestreAptoDescarte(short ano, short bimestre)
        {
            // The outer catch turns every failure into a new Exception whose message is the
            // previous exception's full ToString, so the rolled-back inner error arrives nested
            // twice.
            try
            {
                using (var conexao = new SqlConnection(SessionFactory.ObterStringConexao()))
                {
                    conexao.Open();

                    SqlCommand comando = conexao.CreateCommand();
                    SqlTransaction transacao = conexao.BeginTransaction();

                    comando.Connection = conexao;
                    comando.Transaction = transacao;
                    // CommandTimeout is in seconds, so 9000 allows a command up to two and a half
                    // hours.
                    comando.CommandTimeout = 9000;

                    try
                    {
                        // Finds the most recent lot after the given period. With ano 2020 and
                        // bimestre 3 it matches any ANO from 2021 on, or ANO 2020 with BIMESTRE
                        // above 3, and ORDER BY DESC with TOP 1 picks the latest of these.
                        comando.CommandText = string.Format("SELECT TOP 1 ANO, BIMESTRE FROM LOTE WHERE (ANO > {0} OR (ANO = {1} AND BIMESTRE > {2})) ORDER BY ANO DESC, BIMESTRE DESC",
                                                            ano,
                                                            ano,
                                                            bimestre);

                        // Stays empty when no later lot exists, and an empty string is what the
                        // caller receives in that case.
                        string textoRetorno = string.Empty;
                        using (DbDataReader reader = comando.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                // Builds text as bimestre/ano, for example 5/2021. TOP 1 means the
                                // loop runs at most once.
                                textoRetorno = reader["BIMESTRE"].ToString() + "/" + reader["ANO"].ToString();
                            }
                        }

                        // The transaction only wraps a SELECT, so committing it changes no data.
                        transacao.Commit();

                        return textoRetorno;
                    }
                    catch (Exception ex)
                    {
                        // Rolls back before wrapping, so the connection is not left with an open
                        // transaction when the using block disposes it.
                        transacao.Rollback();

                        throw new Exception("Não foi possível realizar a consulta no banco de dados. Descrição: " + ex.ToString());
                    }
                }

            }
            catch (Exception ex)
            {
                throw new Exception(ex.ToString());
            }
        }

        /// <summary>
        /// Consulta na Base de Dados se foi realizado algum envio para o Ano e Bimestre informados
        /// </summary>
        public static bool BimestrePossuiEnvio(short ano, short bimestre)
        {
            try
            {
                using (var conexao = new SqlConnection(SessionFactory.ObterStringConexao()))
                {
                    conexao.Open();

                    SqlCommand comando = conexao.CreateCommand();
                    SqlTransaction transacao = conexao.BeginTransaction();

                    comando.Connection = conexao;
                    comando.Transaction = transacao;
                    comando.CommandTimeout = 9000;

                    try
                    {
                        // TOP 1 1 returns one constant row when any LOTE row has this ANO and
                        // BIMESTRE, so the method only tests for existence and never counts.
                        comando.CommandText = string.Format("SELECT TOP 1 1 FROM LOTE WHERE ANO = {0} AND BIMESTRE = {1}", ano, bimestre);

                        bool retorno = false;

                        using (DbDataReader reader = comando.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                // Any row read means the period has at least one lot. An empty
                                // result leaves retorno false.
                                retorno = true;
                            }
                        }

                        transacao.Commit();

                        return retorno;
                    }
                    catch (Exception ex)
                    {
                        transacao.Rollback();

                        throw new Exception("Não foi possível realizar a consulta no banco de dados. Descrição: " + ex.ToString());
                    }
                }

            }
            catch (Exception ex)
            {
                throw new Exception(ex.ToString());
            }

        }

        /// <summary>
        /// Realiza o Descarte para o ano e Bimestre informados
        /// </summary>
        public static void DescarteBimestre(short ano, short bimestre)
        {
            try
            {
                using (var conexao = new SqlConnection(SessionFactory.ObterStringConexao()))
                {
                    conexao.Open();

                    SqlCommand comando = conexao.CreateCommand();
                    SqlTransaction transacao = conexao.BeginTransaction();

                    comando.Connection = conexao;
                    comando.Transaction = transacao;
                    comando.CommandTimeout = 9000;

                    try
                    {
                        comando.CommandText = string.Empty;
                        // The IA_ tables are cleared first because each finds its rows through a
                        // subquery on LOTE by year, bimonth and TIPO_ARQUIVO. LOTE is deleted
                        // last, because removing it earlier would make those subqueries return
                        // nothing and leave the detail rows behind. The subquery uses "=", so SQL
                        // Server raises an error if two lots share a year, bimonth and type, and
                        // the catch then rolls back the whole batch. The placeholders run from {0}
                        // to {33} in seventeen ano/bimestre pairs, so any added statement needs
                        // another pair appended to the argument list.
                        comando.CommandText = string.Format(@"
                        DELETE FROM IA_ESTORNO_DIARIO_ARRECADACAO WHERE ID_LOTE = (SELECT ID FROM LOTE WHERE ANO = {0} AND BIMESTRE = {1} AND TIPO_ARQUIVO = 'EstornoDiarioArrecadacao')
                        DELETE FROM IA_DIARIO_ARRECADACAO WHERE ID_LOTE = (SELECT ID FROM LOTE WHERE ANO = {2} AND BIMESTRE = {3} AND TIPO_ARQUIVO = 'DiarioArrecadacao')
                        DELETE FROM IA_BAIXA_CREDITO_TRIBUTARIO WHERE ID_LOTE = (SELECT ID FROM LOTE WHERE ANO = {4} AND BIMESTRE = {5} AND TIPO_ARQUIVO = 'BaixaCreditoTributario')
                        DELETE FROM IA_REVISAO_LANCAMENTO_CREDITO_TRIBUTARIO WHERE ID_LOTE = (SELECT ID FROM LOTE WHERE ANO = {6} AND BIMESTRE = {7} AND TIPO_ARQUIVO = 'RevisaoLancamentoCreditoTributario')
                        DELETE FROM IA_LANCAMENTO_CREDITO_TRIBUTARIO WHERE ID_LOTE = (SELECT ID FROM LOTE WHERE ANO = {8} AND BIMESTRE = {9} AND TIPO_ARQUIVO = 'LancamentoCreditotributario')                        
                        DELETE FROM IA_PROPRIEDADE_IMOBILIARIA WHERE ID_LOTE = (SELECT ID FROM LOTE WHERE ANO = {10} AND BIMESTRE = {11} AND TIPO_ARQUIVO='PropriedadeImobiliaria')
                        DELETE FROM IA_CADASTRO WHERE ID_LOTE = (SELECT ID FROM LOTE WHERE ANO = {12} AND BIMESTRE = {13} AND TIPO_ARQUIVO = 'Imobiliario')
                        DELETE FROM IA_CONTRIBUINTE WHERE ID_LOTE = (SELECT ID FROM LOTE WHERE ANO = {14} AND BIMESTRE = {15} AND TIPO_ARQUIVO = 'Contribuinte')
                        
                        DELETE FROM MENSAGEM_RETORNO_ESTORNO_DIARIO_ARRECADACAO WHERE ANO = {16} AND BIMESTRE = {17}
                        DELETE FROM MENSAGEM_RETORNO_DIARIO_ARRECADACAO WHERE ANO = {18} AND BIMESTRE = {19}
                        DELETE FROM MENSAGEM_RETORNO_BAIXA_CREDITO_TRIBUTARIO WHERE ANO = {20} AND BIMESTRE = {21}
                        DELETE FROM MENSAGEM_RETORNO_REVISAO_LANCAMENTO_CREDITO_TRIBUTARIO WHERE ANO = {22} AND BIMESTRE = {23}
                        DELETE FROM MENSAGEM_RETORNO_LANCAMENTO_CREDITO_TRIBUTARIO WHERE ANO = {24} AND BIMESTRE = {25}
                        DELETE FROM MENSAGEM_RETORNO_PROPRIEDADE_IMOBILIARIA WHERE ANO = {26} AND BIMESTRE = {27}
                        DELETE FROM MENSAGEM_RETORNO_CADASTRO_IMOBILIARIO WHERE ANO = {28} AND BIMESTRE = {29}
                        DELETE FROM MENSAGEM_RETORNO_CONTRIBUINTE WHERE ANO = {30} AND BIMESTRE = {31}

                        DELETE FROM LOTE WHERE ANO = {32} AND BIMESTRE = {33}",

                        ano, bimestre,
                        ano, bimestre,
                        ano, bimestre,
                        ano, bimestre,
                        ano, bimestre,
                        ano, bimestre,
                        ano, bimestre,
                        ano, bimestre,
                        ano, bimestre,
                        ano, bimestre,
                        ano, bimestre,
                        ano, bimestre,
                        ano, bimestre,
                        ano, bimestre,
                        ano, bimestre,
                        ano, bimestre,
                        ano, bimestre);

                        // The whole batch runs as one command inside the transaction, so either
                        // all deletions are kept or none are.
                        comando.ExecuteNonQuery();

                        transacao.Commit();

                    }
                    catch (Exception ex)
                    {
                        transacao.Rollback();

                        // Wraps the original error with its stack trace after the rollback. The
                        // outer catch then wraps this message again.
                        throw new Exception("Não foi possível executar o comando DELETE no banco de dados. Descrição: " + ex.ToString());
                    }
                }
            }
            catch (Exception ex)
            {
                throw new Exception(ex.ToString());
            }
        }
    }
}
