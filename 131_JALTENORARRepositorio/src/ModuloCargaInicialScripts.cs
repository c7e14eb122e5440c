/*
 * Brings a SQL Server database up to the version held in VERSAO_BD, running every pending step
 * inside one transaction. ExecutarVersionamento reads the connection string and the name of a
 * second database from an INI file. It then reads the stored version number from PARAMETRO_SISTEMA
 * and runs each pending step in ascending order, writing the version reached after each step. The
 * steps share one SqlCommand bound to that transaction, so the statements sent through it commit
 * or roll back together. The version-3 step builds a work table, TBTODOS, that its last batch
 * reads, so its batches must keep their order.
 */
using Torravo.AdmDados.Common.Domain;
using System;
using System.Data.SqlClient;

namespace JALTENOR.AR.Repositorio
{
    /// <summary>
    /// Holds only static members and keeps no state between calls; everything a run needs travels
    /// in the shared SqlCommand and the database name.
    /// </summary>
    public class ModuloCargaInicialScripts
    {
        /// <summary>
        /// Target version. A database already at this value runs no step, so raising it only has an
        /// effect together with a new step block in ExecutarVersionamento.
        /// </summary>
        const Int64 VERSAO_BD = 3;

        #region Atualizar scripts de versões

        /// <summary>
        /// Atualizar scripts de versões
        /// </summary>
        public static void ExecutarVersionamento(string caminhoIniAR)
        {
            // Wraps connection and INI failures as well as step failures, rethrowing a plain
            // Exception whose message carries the inner exception's full ToString text, so callers
            // see Exception rather than the original type.
            try
            {
                string stringConexao = SessionFactory.ObterStringConexao();
                // Read before connecting. When the INI cannot be read this is empty, the version-3
                // step then returns without running its scripts, and the stored version is still
                // set to 3.
                string nomeBancoAR = ObterNomeBancoAR(caminhoIniAR);
                using (SqlConnection connection = new SqlConnection(stringConexao))
                {
                    connection.Open();
                    SqlCommand command = connection.CreateCommand();
                    // The transaction is opened before any statement runs, and the command is
                    // bound to it below; ADO.NET rejects commands on a connection with a pending
                    // local transaction unless their Transaction is set.
                    SqlTransaction transaction = connection.BeginTransaction();

                    command.Connection = connection;
                    command.Transaction = transaction;
                    // The timeout is in seconds, so each statement may run up to 150 minutes; it
                    // applies again to every reuse of this command.
                    command.CommandTimeout = 9000;

                    try
                    {
                        // A stored version of zero or less runs no step and just commits. Trace:
                        // stored 1 runs the version-2 step and writes 2, then 1 < 3 runs the
                        // version-3 step and writes 3. Stored 3 runs nothing.
                        Int64 versaoAtualBD = VerificaVersaoBanco(command);
                        if (versaoAtualBD > 0)
                        {
                            command.CommandText = string.Empty;

                            // Uses <= rather than <, so a database already at 2 runs this step
                            // again; its IF NOT EXISTS guard makes that second run insert nothing.
                            if (versaoAtualBD <= 2)
                            {
                                AlteracaoNaVersao2(command);
                                AtualizarVersaoBD(command, 2);
                            }
                            if (versaoAtualBD < VERSAO_BD)
                            {
                                AlteracaoNaVersao3(command, nomeBancoAR);
                                AtualizarVersaoBD(command, VERSAO_BD);
                            }
                        }

                        // Commit comes only after every step and version update, so a failure in
                        // any of them leaves the stored version unchanged after the rollback
                        // below.
                        transaction.Commit();
                    }
                    catch (Exception ex)
                    {
                        transaction.Rollback();
                        // The message carries the full inner ToString, which the outer catch wraps
                        // once more.
                        throw new Exception("Não foi possível realizar o versionamento do banco de dados. Descrição: " + ex.ToString());
                    }
                }
            }
            catch (Exception ex)
            {
                throw new Exception(ex.ToString());
            }
        }

        /// <summary>
        /// Reads the version row as a scalar and converts its text to Int64. Any failure here,
        /// including a missing row (a null scalar, so ToString throws) or non-numeric text, is
        /// rethrown with the same fixed message plus the inner message.
        /// </summary>
        private static Int64 VerificaVersaoBanco(SqlCommand command)
        {
            Int64 versaoAtualBD = 0;
            try
            {
                command.CommandText = "select Valor from PARAMETRO_SISTEMA WHERE Grupo = 99 and Chave = 'NumeroVersao'";

                versaoAtualBD = Convert.ToInt64(command.ExecuteScalar().ToString());
            }
            catch (Exception ex)
            {
                throw new Exception("Não foi possível conectar com o banco de dados." + ex.Message);
            }

            return versaoAtualBD;
        }

        /// <summary>
        /// Reads the Database key from the ODBC32 section of the given INI file. Any exception from
        /// opening or reading it yields an empty string instead of propagating.
        /// </summary>
        private static string ObterNomeBancoAR(string caminhoIniAR)
        {
            try
            {
                IniFile iniAR = new IniFile(caminhoIniAR);
                return iniAR.IniReadValue("ODBC32", "Database");
            }
            catch (Exception)
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Writes the version into the same row VerificaVersaoBanco reads. The value is an Int64
        /// formatted into the SQL text, so it can only contribute digits and a minus sign.
        /// </summary>
        private static void AtualizarVersaoBD(SqlCommand command, Int64 versaoBD)
        {
            command.CommandText = string.Empty;
            command.CommandText = string.Format("UPDATE PARAMETRO_SISTEMA SET Valor = {0} WHERE Grupo = 99 and Chave = 'NumeroVersao'", versaoBD);
            command.ExecuteNonQuery();
        }

        /// <summary>
        /// Adds group 3 key ValorVenalITBI with value '0' only when the key is absent, so running
        /// it again on a database that already has the row changes nothing.
        /// </summary>
        private static void AlteracaoNaVersao2(SqlCommand command)
        {
            command.CommandText = string.Empty;
            command.CommandText =
                       @"IF NOT EXISTS (SELECT TOP 1 1 FROM PARAMETRO_SISTEMA WHERE GRUPO = 3 AND CHAVE = 'ValorVenalITBI')
										INSERT INTO PARAMETRO_SISTEMA (GRUPO, CHAVE, VALOR) VALUES (3,'ValorVenalITBI','0')";
            command.ExecuteNonQuery();
        }

        /// <summary>
        /// Returns at once without a database name. Otherwise it runs four batches in order:
        /// re-sends property records, regenerates the cota única procedure, builds TBTODOS, and
        /// inserts baixa reversals that join TBTODOS.
        /// </summary>
        private static void AlteracaoNaVersao3(SqlCommand command, string nomeBancoAR)
        {
            if (string.IsNullOrEmpty(nomeBancoAR))
            {
                return;
            }

            // Brackets the name and doubles any closing bracket so it stays a single identifier;
            // for example AR]X becomes [AR]]X].
            string bancoAR = "[" + nomeBancoAR.Replace("]", "]]") + "]";

            command.CommandText = string.Empty;
            // {0} is the bracketed name used directly in the cursor query; {1} is the same name
            // with single quotes doubled, because it lands inside the T-SQL string literal @query
            // that EXEC runs. The batch acts only when TIPO_CONDICAO_CONTRIBUINTE has more than
            // one distinct TIPO_CADASTRO. It takes the latest PropriedadeImobiliaria lot and
            // advances one bimester, wrapping after 6: year Y bimester 6 becomes Y+1 bimester 1,
            // bimester 3 becomes 4. It inserts that lot and reads back its ID.
            command.CommandText = string.Format(
                  @"  
									DECLARE @totalTiposCadastro AS SMALLINT
									DECLARE @lote AS INTEGER
									DECLARE @Ano AS SMALLINT
									DECLARE @Bimestre AS SMALLINT
									DECLARE @nomeBancoAR VARCHAR(100)
									DECLARE @TIPO_CADASTRO        INT,
											@NUMERO_CAMPO_BOLETIM INT,
											@NMTABELA             VARCHAR(50),
											@DSIDENTIFICACAOCAMPO VARCHAR(50)
									DECLARE @query AS NVARCHAR(max)

									SELECT @totalTiposCadastro = Count(DISTINCT TIPO_CADASTRO)
									FROM   TIPO_CONDICAO_CONTRIBUINTE

									PRINT @totalTiposCadastro

									IF @totalTiposCadastro > 1
									  BEGIN
										  SELECT @Ano = Max(ano)
										  FROM   LOTE
										  WHERE  TIPO_ARQUIVO = 'PropriedadeImobiliaria'

										  SELECT @Bimestre = Max(bimestre)
										  FROM   LOTE
										  WHERE  ANO = @Ano
												 AND TIPO_ARQUIVO = 'PropriedadeImobiliaria'

										  SET @ano= CASE
													  WHEN @bimestre = 6 THEN @ano + 1
													  ELSE @ano
													END
										  SET @bimestre=CASE
														  WHEN @bimestre = 6 THEN 1
														  ELSE @bimestre + 1
														END

										  INSERT lote
												 (ano,
												  bimestre,
												  TIPO_ARQUIVO)
										  VALUES (@ano,
												  @bimestre,
												  'PropriedadeImobiliaria')

										  SELECT @lote = ID
										  FROM   lote
										  WHERE  ano = @ano
												 AND BIMESTRE = @bimestre
												 AND TIPO_ARQUIVO = 'PropriedadeImobiliaria'

										  DECLARE TCC_CURSOR CURSOR FOR
											SELECT DISTINCT TIPO_CADASTRO,
															NUMERO_CAMPO_BOLETIM,
															ARCB.nmTabela,
															ARCB.dsIdentificacaoCampo
											FROM   TIPO_CONDICAO_CONTRIBUINTE TCC
												   INNER JOIN {0}.DBO.CAMPOBOLETIM ARCB
														   ON ARCB.cdTipoCadastro = TCC.TIPO_CADASTRO
															  AND ARCB.nrCampoBoletim = TCC.NUMERO_CAMPO_BOLETIM

										  OPEN TCC_CURSOR

										  FETCH NEXT FROM TCC_CURSOR INTO @TIPO_CADASTRO, @NUMERO_CAMPO_BOLETIM, @NMTABELA, @DSIDENTIFICACAOCAMPO

										  WHILE @@FETCH_STATUS = 0
											BEGIN
												SET @query=' INSERT INTO IA_PROPRIEDADE_IMOBILIARIA (ID_CADASTRO, ID_CONTRIBUINTE,DATA_ALTERACAO_TITULARIDADE,CONDICAO_IMOVEL_PROPRIETARIO,SITUACAO_ENVIO, ID_LOTE)
									 SELECT DISTINCT ID_CADASTRO, ID_CONTRIBUINTE, DATA_ALTERACAO_TITULARIDADE,
									(SELECT CODIGO_TCE FROM TIPO_CONDICAO_CONTRIBUINTE TCC 
									WHERE TCC.TIPO_CADASTRO=CA.COD_TIPO_CADASTRO AND TCC.NUMERO_CAMPO_BOLETIM='
									   + CONVERT(VARCHAR, @NUMERO_CAMPO_BOLETIM)
									   + ' AND TCC.CODIGO_TABELA_CAMPO=
						(SELECT ' + @dsIdentificacaoCampo
									   + ' FROM {1}.DBO.'
									   + @nmTabela
									   + ' WHERE cdTipoCadastro=CA.COD_TIPO_CADASTRO '
									   + ' AND nrCadastro= CA.NUM_INSCRICAO_IMOBILIARIA )) CONDICAO_IMOVEL_PROPRIETARIO
									, 1 SITUACAO_ENVIO
									, ' + CONVERT(VARCHAR, @LOTE)
									   + ' ID_LOTE
								FROM [dbo].[IA_CADASTRO] ca INNER JOIN IA_PROPRIEDADE_IMOBILIARIA im on
								CA.ID=IM.ID_CADASTRO
								WHERE CA.COD_TIPO_CADASTRO='
									   + CONVERT(VARCHAR, @TIPO_CADASTRO)
									   + ' AND IM.CONDICAO_IMOVEL_PROPRIETARIO<> (SELECT CODIGO_TCE FROM TIPO_CONDICAO_CONTRIBUINTE TCC 
								WHERE TCC.TIPO_CADASTRO=CA.COD_TIPO_CADASTRO AND TCC.NUMERO_CAMPO_BOLETIM='
									   + CONVERT(VARCHAR, @NUMERO_CAMPO_BOLETIM)
									   + ' AND TCC.CODIGO_TABELA_CAMPO=
						(SELECT ' + @dsIdentificacaoCampo
									   + ' FROM {1}.DBO.'
									   + @nmTabela
									   + ' WHERE cdTipoCadastro=CA.COD_TIPO_CADASTRO '
									   + ' AND nrCadastro= CA.NUM_INSCRICAO_IMOBILIARIA ))'

												EXEC (@QUERY)

												FETCH NEXT FROM TCC_CURSOR INTO @TIPO_CADASTRO, @NUMERO_CAMPO_BOLETIM, @NMTABELA, @DSIDENTIFICACAOCAMPO
											END

										  CLOSE TCC_CURSOR

										  DEALLOCATE TCC_CURSOR

										  SET NOCOUNT OFF
									  END ", bancoAR, bancoAR.Replace("'", "''"));
            // Each cursor row names a table and column in the second database; the dynamic insert
            // recomputes the owner condition through them and copies, under the new lot with
            // SITUACAO_ENVIO 1, each IA_PROPRIEDADE_IMOBILIARIA row whose stored condition differs
            // from the recomputed one.
            command.ExecuteNonQuery();

            #region Geração Procedure Cota Única

            // Regenerates the cota única procedure for a fixed start date up to the last day of
            // bimester 6 of a fixed year, as Bimestre.DataFinal gives it. This call does not
            // receive the shared command.
            new DAL.CotaUnicaDAO().GerarProcedureCotaUnica(new DateTime(2013, 1, 01), new Bimestre(6, 2020).DataFinal);

            #endregion Geração Procedure Cota Única

            #region Migração das baixas e cancelamentos relacionados à cota única

            // SELECT INTO fails when its target exists, so any earlier TBTODOS user table is
            // dropped first and the work table is always rebuilt from scratch.
            command.CommandText = string.Empty;
            command.CommandText = string.Format(@"
					IF EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[TBTODOS]') AND type in (N'U')) 
								DROP TABLE TBTODOS");

            command.ExecuteNonQuery();

            command.CommandText = string.Empty;
            // Builds TBTODOS with one row per nosso número and cota única posting date, as the
            // UNION of two sets of debts covered by a cota única posted within a fixed year. The
            // first set comes from opening-balance rows of movement type 3. The second comes from
            // ordinary movement rows of type 1 in that year that have no opening-balance row. Both
            // require every parcel of the cota única range to be present: for parcels 2 to 5 the
            // distinct count must equal 5 - 2 + 1 = 4. UNION also drops rows found in both sets.
            command.CommandText = string.Format(@"
								DECLARE @dataInicial as datetime = '2020-01-01'
								DECLARE @dataFinal as datetime = '2020-12-31'

								SELECT * INTO TBTODOS
								FROM (
								SELECT D.nrNossoNumero, dcu.dtContabil as dtContabilCU
									FROM {0}.DBO.TBCOTAUNICA TC
									INNER JOIN {0}.DBO.DATAVIEW_MOVIMENTOCONTABIL DCU ON TC.IDMOVIMENTOCONTABILPRINCIPAL = DCU.idMovimentoContabilPrincipal
									INNER JOIN {0}.DBO.CotaUnica ON CotaUnica.cdTipoCadastro = TC.cdTipoCadastro
										AND CotaUnica.cdDivida = TC.cdDivida
										AND CotaUnica.dtAnoDebito = TC.dtAnoDebito
										AND CotaUnica.nrSetor = TC.nrSetor
										AND CotaUnica.nrParcelaCotaUnica = TC.nrParcela
									INNER JOIN {0}.DBO.DATAVIEW_MOVIMENTOCONTABIL_IMPLANTACAO_SALDO vmc ON vmc.cdTipoCadastro = DCU.cdTipoCadastro
										AND vmc.nrCadastro = DCU.nrCadastro
										AND vmc.dtAnoDebito = DCU.dtAnoDebito
										AND vmc.cdDivida = DCU.cdDivida
										AND vmc.cdSubDivida = DCU.cdSubDivida
										AND vmc.nrParcela BETWEEN CotaUnica.nrParcelaInicial AND CotaUnica.nrParcelaFinal
										AND vmc.cdTributo = DCU.cdTributo
										AND vmc.nrRateio = DCU.nrRateio
										AND vmc.cdTipoMovimento = 3
									INNER JOIN {0}.DBO.DEBITO D ON D.cdTipoCadastro = vmc.cdTipoCadastro
										AND D.nrCadastro = vmc.nrCadastro
										AND D.dtAnoDebito = vmc.dtAnoDebito
										AND D.cdDivida = vmc.cdDivida
										AND D.cdSubDivida = vmc.cdSubDivida
										AND D.nrParcela = vmc.nrParcela
									WHERE 1=1
										AND DCU.dtContabil BETWEEN @dataInicial AND @dataFinal
										AND vmc.dtContabil = '01/01/2020 00:00:00'
										AND vmc.cdTipoValor = 1
										AND vmc.cdTipoHistorico = CASE WHEN vmc.STPARCELA = 1 THEN 31 ELSE 29 END
										AND (
											SELECT COUNT(DISTINCT nrParcela)
											FROM {0}.DBO.DATAVIEW_MOVIMENTOCONTABIL_IMPLANTACAO_SALDO vmc2
											WHERE vmc2.cdTipoCadastro = DCU.cdTipoCadastro
												AND vmc2.nrCadastro = DCU.nrCadastro
												AND vmc2.dtAnoDebito = DCU.dtAnoDebito
												AND vmc2.cdDivida = DCU.cdDivida
												AND vmc2.cdSubDivida = DCU.cdSubDivida
												AND vmc2.nrParcela BETWEEN CotaUnica.nrParcelaInicial AND CotaUnica.nrParcelaFinal
												AND vmc2.cdTipoValor = 1
												AND vmc2.nrRateio = 1
												AND vmc2.dtContabil = '01/01/2020 00:00:00'
											) = (CotaUnica.nrParcelaFinal - CotaUnica.nrParcelaInicial) + 1
	
									UNION
	
									SELECT D.nrNossoNumero,dcu.dtContabil as dtContabilCU
									FROM {0}.DBO.TBCOTAUNICA TC
									INNER JOIN {0}.DBO.DATAVIEW_MOVIMENTOCONTABIL DCU ON TC.IDMOVIMENTOCONTABILPRINCIPAL = DCU.idMovimentoContabilPrincipal
									INNER JOIN {0}.DBO.CotaUnica ON CotaUnica.cdTipoCadastro = TC.cdTipoCadastro
										AND CotaUnica.cdDivida = TC.cdDivida
										AND CotaUnica.dtAnoDebito = TC.dtAnoDebito
										AND CotaUnica.nrSetor = TC.nrSetor
										AND CotaUnica.nrParcelaCotaUnica = TC.nrParcela
									INNER JOIN {0}.DBO.DATAVIEW_MOVIMENTOCONTABIL vmc ON vmc.cdTipoCadastro = DCU.cdTipoCadastro
										AND vmc.nrCadastro = DCU.nrCadastro
										AND vmc.dtAnoDebito = DCU.dtAnoDebito
										AND vmc.cdDivida = DCU.cdDivida
										AND vmc.cdSubDivida = DCU.cdSubDivida
										AND vmc.nrParcela BETWEEN CotaUnica.nrParcelaInicial AND CotaUnica.nrParcelaFinal
										AND vmc.cdTributo = DCU.cdTributo
										AND vmc.nrRateio = DCU.nrRateio
										AND vmc.cdTipoMovimento = 1
									INNER JOIN {0}.DBO.DEBITO D ON D.cdTipoCadastro = vmc.cdTipoCadastro
										AND D.nrCadastro = vmc.nrCadastro
										AND D.dtAnoDebito = vmc.dtAnoDebito
										AND D.cdDivida = vmc.cdDivida
										AND D.cdSubDivida = vmc.cdSubDivida
										AND D.nrParcela = vmc.nrParcela
									WHERE 1=1
										AND DCU.dtContabil BETWEEN @dataInicial AND @dataFinal
										AND vmc.dtContabil BETWEEN '2020-01-01' AND '2020-12-31'
										AND vmc.cdTipoValor = 1
										AND vmc.cdTipoHistorico = 31
										AND (
											DCU.cdTipoOperacao = 22
											OR (
												DCU.cdTipoOperacao = 12
												AND DCU.cdTipoHistorico <> 22
												)
											)
										AND NOT EXISTS (
											SELECT TOP 1 1
											FROM {0}.DBO.DATAVIEW_MOVIMENTOCONTABIL_IMPLANTACAO_SALDO vmcIS
											WHERE vmcIS.cdTipoCadastro = vmc.cdTipoCadastro
												AND vmcIS.nrCadastro = vmc.nrCadastro
												AND vmcIS.dtAnoDebito = vmc.dtAnoDebito
												AND vmcIS.cdDivida = vmc.cdDivida
												AND vmcIS.cdSubDivida = vmc.cdSubDivida
												AND vmcIS.nrParcela = vmc.nrParcela
												AND vmcIS.dtContabil = '01/01/2020 00:00:00'
												AND vmcIS.cdTipoMovimento = 3
											)
										AND (
											SELECT COUNT(DISTINCT nrParcela)
											FROM {0}.DBO.DATAVIEW_MOVIMENTOCONTABIL vmc2
											WHERE vmc2.cdTipoCadastro = vmc.cdTipoCadastro
												AND vmc2.nrCadastro = vmc.nrCadastro
												AND vmc2.dtAnoDebito = vmc.dtAnoDebito
												AND vmc2.cdDivida = vmc.cdDivida
												AND vmc2.cdSubDivida = vmc.cdSubDivida
												AND vmc2.nrParcela BETWEEN CotaUnica.nrParcelaInicial AND CotaUnica.nrParcelaFinal
												AND vmc2.cdTipoValor = vmc.cdTipoValor
												AND vmc2.nrRateio = vmc.nrRateio
												AND vmc2.cdTipoMovimento = vmc.cdTipoMovimento
												AND vmc2.dtContabil BETWEEN '2020-01-01' AND '2020-12-31'
											) = (CotaUnica.nrParcelaFinal - CotaUnica.nrParcelaInicial) + 1

								) TAB", bancoAR);

            // TBTODOS is a permanent table, so it outlives this batch and is still there when the
            // next batch joins it.
            command.ExecuteNonQuery();

            #endregion Migração das baixas e cancelamentos relacionados à cota única

            #region Baixas de débito

            command.CommandText = string.Empty;
            // Computes the next BaixaCreditoTributario lot with the same wrap-after-6 rule. New
            // codes are ROW_NUMBER plus MAX + 1, so with a current maximum of 100 the first
            // inserted row gets 102. The two indexes are created only when no index on the table
            // has a name ending in the given text. The insert copies non-reversed baixas ('N',
            // SITUACAO_ENVIO 3) whose nosso número is in TBTODOS as reversals ('S', status 1,
            // today's date as yyyy-mm-dd, new lot). It keeps only lots in the posting's year with
            // a bimester after the posting's; a May posting falls in bimester 3, so only lots 4 to
            // 6 qualify.
            command.CommandText = string.Format(
                @"
					DECLARE @lote as integer
					DECLARE @Ano as smallint
					DECLARE @Bimestre as smallint
					DECLARE @cod_sequencia_baixa as bigint

					SELECT @Ano = Max(ano) FROM LOTE WHERE TIPO_ARQUIVO = 'BaixaCreditoTributario'
					SELECT @Bimestre = Max(bimestre) FROM LOTE WHERE ANO = @Ano AND TIPO_ARQUIVO = 'BaixaCreditoTributario'
					set @ano= case when @bimestre=6 then @ano+1 else @ano end
					set @bimestre=case when @bimestre=6 then 1 else @bimestre+1 end

					insert lote (ano,bimestre,TIPO_ARQUIVO) values (@ano,@bimestre,'BaixaCreditoTributario')
					select @lote=ID from lote where ano=@ano and BIMESTRE=@bimestre and TIPO_ARQUIVO='BaixaCreditoTributario'

					SET @cod_sequencia_baixa = (SELECT MAX(cod_sequencia_baixa)+1 AS proximaSequencia FROM IA_BAIXA_CREDITO_TRIBUTARIO)
					
					IF NOT EXISTS (Select 1 from sysindexes 
									inner join sysobjects on sysobjects.id=sysindexes.id
										where UPPER(sysobjects.name)='IA_BAIXA_CREDITO_TRIBUTARIO' 
										and UPPER(sysindexes.name) LIKE '%IDX_IA_BAIXA_CREDITO_TRIBUTARIO')
								CREATE INDEX IDX_IA_BAIXA_CREDITO_TRIBUTARIO ON IA_BAIXA_CREDITO_TRIBUTARIO (NOSSO_NUMERO)

					IF NOT EXISTS (Select 1 from sysindexes inner join sysobjects on sysobjects.id=sysindexes.id
										where UPPER(sysobjects.name)='TBTODOS' 
										and UPPER(sysindexes.name) LIKE '%IDX_TBTODOS')
								CREATE INDEX IDX_TBTODOS ON TBTODOS (nrNossoNumero)

					INSERT INTO IA_BAIXA_CREDITO_TRIBUTARIO
					(COD_SEQUENCIA_BAIXA,DATA_BAIXA,TP_BAIXA,VL_OPERACAO_BAIXA,INDICATIVO_ESTORNO_BAIXA
					,MOTIVO_BAIXA,DATA_MOVIMENTO,TIPO_HISTORICO,NR_SEQUENCIA,NOSSO_NUMERO,SITUACAO_ENVIO
					,ID_LANCAMENTO_CREDITO_TRIBUTARIO,ID_LOTE)
					select (ROW_NUMBER() OVER (ORDER BY TAB.id DESC) + @cod_sequencia_baixa) AS COD_SEQUENCIA_BAIXA
					, DATA_BAIXA, TP_BAIXA, VL_OPERACAO_BAIXA, INDICATIVO_ESTORNO_BAIXA, MOTIVO_BAIXA, DATA_MOVIMENTO, TIPO_HISTORICO
					, NR_SEQUENCIA, NOSSO_NUMERO, SITUACAO_ENVIO, ID_LANCAMENTO_CREDITO_TRIBUTARIO, ID_LOTE				
					FROM 
					(SELECT DISTINCT B.id, CONVERT(VARCHAR(10), getdate(), 20) AS DATA_BAIXA, TP_BAIXA, VL_OPERACAO_BAIXA
					,'S' AS INDICATIVO_ESTORNO_BAIXA, B.MOTIVO_BAIXA
					, CONVERT(VARCHAR(10), getdate(), 20) AS DATA_MOVIMENTO 
					, B.TIPO_HISTORICO, B.NR_SEQUENCIA, B.NOSSO_NUMERO
					, 1 AS SITUACAO_ENVIO, B.ID_LANCAMENTO_CREDITO_TRIBUTARIO
					, @lote ID_LOTE 
					from IA_BAIXA_CREDITO_TRIBUTARIO B
					INNER JOIN LOTE ON
					LOTE.ID = B.ID_LOTE
					INNER JOIN IA_LANCAMENTO_CREDITO_TRIBUTARIO L ON 
					B.ID_LANCAMENTO_CREDITO_TRIBUTARIO = L.ID
					INNER JOIN {0}.DBO.DEBITO D ON
					D.nrNossoNumero = L.NOSSO_NUMERO
					INNER JOIN {0}.DBO.HISTORICO H ON
					D.cdTipoCadastro = H.cdTipoCadastro
					AND D.nrCadastro = H.nrCadastro
					AND D.dtAnoDebito = H.dtAnoDebito
					AND D.cdDivida = H.cdDivida
					AND D.cdSubDivida = H.cdSubDivida
					AND D.nrParcela = H.nrParcela
					AND H.cdTipoHistorico = L.TIPO_HISTORICO
					AND H.nrSequencia = L.NR_SEQUENCIA
					AND H.dtMovimento = L.DATA_MOVIMENTO
					INNER JOIN TBTODOS T ON D.nrNossoNumero = T.nrNossoNumero
					where 1=1
					AND B.INDICATIVO_ESTORNO_BAIXA = 'N'
					AND B.SITUACAO_ENVIO = 3
					AND LOTE.TIPO_ARQUIVO='BaixaCreditoTributario'
					AND LOTE.ANO = YEAR(T.dtContabilCU)
					AND LOTE.BIMESTRE > (CASE WHEN MONTH(T.dtContabilCU) in (1,2) THEN 1 ELSE
											CASE WHEN MONTH(T.dtContabilCU) in (3,4) THEN 2 ELSE
											CASE WHEN MONTH(T.dtContabilCU) in (5,6) THEN 3 ELSE
											CASE WHEN MONTH(T.dtContabilCU) in (7,8) THEN 4 ELSE
											CASE WHEN MONTH(T.dtContabilCU) in (9,10) THEN 5 ELSE
											6 END END END END END)	
					AND NOT EXISTS (SELECT 1 FROM IA_BAIXA_CREDITO_TRIBUTARIO BA
									WHERE BA.NOSSO_NUMERO = B.NOSSO_NUMERO 
									AND BA.ID_LANCAMENTO_CREDITO_TRIBUTARIO = B.ID_LANCAMENTO_CREDITO_TRIBUTARIO
									AND BA.INDICATIVO_ESTORNO_BAIXA = 'S'
									AND BA.SITUACAO_ENVIO = 3
									)					
					)TAB", bancoAR);

            // The NOT EXISTS clause skips baixas that already have an 'S' reversal with status 3.
            // DISTINCT over B.id keeps one row per source baixa even when the joins repeat it.
            command.ExecuteNonQuery();

            #endregion Baixas de débito
        }

        #endregion Atualizar scripts de versões
    }
}
