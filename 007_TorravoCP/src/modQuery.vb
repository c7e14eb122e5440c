' Installs or refreshes SQL Server objects that other code in the program relies on, by building
' the DDL text in VB and sending it through the shared helpers supCreateRecordset and
' supExecutaSQL. One routine checks a version header stored with the SP_CalculaSaldoPagoLiquidacao
' procedure and recreates the procedure only when that header is missing or different. The other
' drops and recreates three scalar formatting functions on every call, two in the movement
' database and one in the database reached through glbDataBasePAODBC. Both routines put the query
' text in the shared glbSQL or a local string, and read results through the shared glbSnapShot
' recordset.
Imports SULibrary
Imports VBLibrary

Partial Public Module modQuery

  Private Const ATIVADO = 0
  Private Const DESATIVADO = 1

  ''' <summary>
  ''' Returns -1 once the procedure is known to be current or was recreated without error; if the
  ''' CREATE fails it leaves by Exit Function, so the Short keeps its default of 0.
  ''' </summary>
  Private Function funCriaStoredSaldoPagoLiquidacao() As Short

    ' Stays False only when the installed procedure already carries the expected version header;
    ' every other outcome sets it so the procedure is rebuilt.
    Dim novoPadrao As Boolean

    novoPadrao = False

    ' SYSCOMMENTS holds the stored text of the procedure, and the first chunk by NUMBER begins
    ' with the "--Versão 1.0" line written below, so its first 13 characters are enough to read
    ' that header.
    glbSQL = "SELECT TOP 1 SUBSTRING(TEXT,1,13) AS Versao From SYSCOMMENTS"
    glbSQL = glbSQL & " WHERE ID = OBJECT_ID('SP_CalculaSaldoPagoLiquidacao')"
    glbSQL = glbSQL & " ORDER BY NUMBER"

    ' Three cases force a rebuild: the lookup query fails, it returns no row because the procedure
    ' does not exist, or the header text does not match.
    If Not supCreateRecordset(glbSQL, 640, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TIPO_SNAPSHOT, glbPlataforma) Then
      novoPadrao = True
    ElseIf glbSnapShot.EOF Then
      novoPadrao = True
    ElseIf Trim(Mid(CStr(glbSnapShot("Versao").Value), 1, VB6Methods.Len6("--Versão 1.0"))) <> "--Versão 1.0" Then
      novoPadrao = True
    End If
    ' The snapshot is closed before glbSQL and the recordset helper are reused for the DROP and
    ' CREATE.
    glbSnapShot.Close()
    If novoPadrao Then
      ' The DROP is sent as its own command because CREATE PROCEDURE has to start its own batch in
      ' SQL Server; a leading comment line is still allowed before it.
      glbSQL = "IF EXISTS (SELECT name FROM sysobjects" & vbCrLf
      glbSQL = glbSQL & "       WHERE name = 'SP_CalculaSaldoPagoLiquidacao' AND type = 'P')" & vbCrLf
      glbSQL = glbSQL & "    DROP PROCEDURE SP_CalculaSaldoPagoLiquidacao" & vbCrLf

      Call supCreateRecordset(glbSQL, 640, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TIPO_EXECUTA, glbPlataforma)
      ' This comment line becomes the first line of the stored procedure text, and it is the
      ' header the SYSCOMMENTS check above reads, so the two strings must change together when the
      ' procedure body changes.
      glbSQL = "--Versão 1.0"
      ' @parTabela = 1 makes every query in the body read Movimento; any other value reads
      ' MovimentoRestos. @parInMovimentoRestos is used only by the first MOVTO_CURSOR branch.
      glbSQL = glbSQL & vbCrLf & "CREATE PROCEDURE sp_CalculaSaldoPagoLiquidacao @parcdUG As Int, @parDtAnoEmissao As Int, @parnrEmpenho as char(6), @parInMovimentoRestos As Int, @parSequenciaLiquidacao As int, @parTabela As Int"
      glbSQL = glbSQL & vbCrLf & "AS DECLARE"
      glbSQL = glbSQL & vbCrLf & " @SaldoPagoLiquidacao MONEY,"
      glbSQL = glbSQL & vbCrLf & " @locSaldoPagamento MONEY,"
      glbSQL = glbSQL & vbCrLf & " @nrSequencia int,"
      glbSQL = glbSQL & vbCrLf & " @vlMovimento Money,"
      glbSQL = glbSQL & vbCrLf & " @SomaEstorno money,"
      glbSQL = glbSQL & vbCrLf & " @locnrSequenciaRetencao int,"
      glbSQL = glbSQL & vbCrLf & " @vlMovimentoRetencao money,"
      glbSQL = glbSQL & vbCrLf & " @locSomaEstornoRetencao money,"
      glbSQL = glbSQL & vbCrLf & " @locnrSequenciaPrestacao int,"
      glbSQL = glbSQL & vbCrLf & " @vlMovimentoPrestacao money,"
      glbSQL = glbSQL & vbCrLf & " @locSomaEstornoPrestacao money"
      ' The running balance starts at zero, so an empty MOVTO_CURSOR makes the procedure return 0
      ' and not NULL.
      glbSQL = glbSQL & vbCrLf & " SET @locSaldoPagamento = 0"
      glbSQL = glbSQL & vbCrLf & " SET @SaldoPagoLiquidacao = 0"
      glbSQL = glbSQL & vbCrLf & "IF @parTabela = 1"
      glbSQL = glbSQL & vbCrLf & "   Begin"
      glbSQL = glbSQL & vbCrLf & "      DECLARE MOVTO_CURSOR CURSOR FOR"
      ' The outer cursor walks the main movements of one liquidation, identified by unit, year,
      ' commitment number and system sequence, with the listed movement types.
      glbSQL = glbSQL & vbCrLf & "      SELECT nrSequencia, vlMovimento FROM Movimento WHERE cdTipoMovimento IN (445,453,472)"
      glbSQL = glbSQL & vbCrLf & "      AND dtAnoEmissao = @parDtAnoEmissao"
      glbSQL = glbSQL & vbCrLf & "      AND nrEmpenho =  @parnrEmpenho"
      glbSQL = glbSQL & vbCrLf & "      AND nrSequenciaSubempenho = 0"
      glbSQL = glbSQL & vbCrLf & "      AND idEmpenho = 1"
      glbSQL = glbSQL & vbCrLf & "      AND inMovimentoRestos = @parInMovimentoRestos"
      glbSQL = glbSQL & vbCrLf & "      AND nrSequenciaSistema = @parSequenciaLiquidacao"
      glbSQL = glbSQL & vbCrLf & "      AND cdUnidadeGestora = @parcdUG"
      ' Rows whose history code is 455, 456, 512 or 513 are left out here because the inner
      ' cursors below handle them on their own.
      glbSQL = glbSQL & vbCrLf & "      AND NOT cdHistoricoSistema IN (455,456,512,513)"
      glbSQL = glbSQL & vbCrLf & "   End"
      glbSQL = glbSQL & vbCrLf & "Else"
      glbSQL = glbSQL & vbCrLf & "   Begin"
      glbSQL = glbSQL & vbCrLf & "      DECLARE MOVTO_CURSOR CURSOR FOR"
      glbSQL = glbSQL & vbCrLf & "      SELECT nrSequencia, vlMovimento FROM MovimentoRestos WHERE cdTipoMovimento IN (445,453,472)"
      glbSQL = glbSQL & vbCrLf & "      AND dtAnoEmissao = @parDtAnoEmissao"
      glbSQL = glbSQL & vbCrLf & "      AND nrEmpenho =  @parnrEmpenho"
      glbSQL = glbSQL & vbCrLf & "      AND nrSequenciaSubempenho = 0"
      glbSQL = glbSQL & vbCrLf & "      AND idEmpenho = 1"
      glbSQL = glbSQL & vbCrLf & "      AND nrSequenciaSistema = @parSequenciaLiquidacao"
      glbSQL = glbSQL & vbCrLf & "      AND cdUnidadeGestora = @parcdUG"
      glbSQL = glbSQL & vbCrLf & "      AND NOT cdHistoricoSistema IN (455,456,512,513)"
      glbSQL = glbSQL & vbCrLf & "   End"
      glbSQL = glbSQL & vbCrLf & " OPEN MOVTO_CURSOR"
      glbSQL = glbSQL & vbCrLf & " FETCH NEXT FROM MOVTO_CURSOR"
      glbSQL = glbSQL & vbCrLf & " INTO @nrSequencia, @vlMovimento"
      glbSQL = glbSQL & vbCrLf & " WHILE @@FETCH_STATUS = 0"
      glbSQL = glbSQL & vbCrLf & " Begin"
      glbSQL = glbSQL & vbCrLf & "    SET @locSaldoPagamento = @locSaldoPagamento + @vlMovimento"
      ' The variable is reset before each lookup so that a value from an earlier row cannot be
      ' subtracted again.
      glbSQL = glbSQL & vbCrLf & "    SET @SomaEstorno = Null"
      glbSQL = glbSQL & vbCrLf & "    IF @parTabela = 1"
      glbSQL = glbSQL & vbCrLf & "       Begin"
      ' Reversals are matched by nrSequenciaSistema equal to the current row's nrSequencia, which
      ' links each reversal to the movement it undoes.
      glbSQL = glbSQL & vbCrLf & "          SELECT @SomaEstorno = SUM(vlMovimento) FROM Movimento"
      glbSQL = glbSQL & vbCrLf & "          WHERE cdTipoMovimento IN (446,454)"
      glbSQL = glbSQL & vbCrLf & "          AND dtAnoEmissao = @parDtAnoEmissao"
      glbSQL = glbSQL & vbCrLf & "          AND nrEmpenho =  @parnrEmpenho"
      glbSQL = glbSQL & vbCrLf & "          AND nrSequenciaSubempenho = 0"
      glbSQL = glbSQL & vbCrLf & "          AND idEmpenho = 1"
      glbSQL = glbSQL & vbCrLf & "          AND nrSequenciaSistema = @nrSequencia"
      glbSQL = glbSQL & vbCrLf & "          AND cdUnidadeGestora = @parcdUG"
      glbSQL = glbSQL & vbCrLf & "          AND NOT cdHistoricoSistema IN (455,456,512,513)"
      glbSQL = glbSQL & vbCrLf & "       End"
      glbSQL = glbSQL & vbCrLf & "    Else"
      glbSQL = glbSQL & vbCrLf & "       Begin"
      glbSQL = glbSQL & vbCrLf & "          SELECT @SomaEstorno = SUM(vlMovimento) FROM MovimentoRestos"
      glbSQL = glbSQL & vbCrLf & "          WHERE cdTipoMovimento IN (446,454)"
      glbSQL = glbSQL & vbCrLf & "          AND dtAnoEmissao = @parDtAnoEmissao"
      glbSQL = glbSQL & vbCrLf & "          AND nrEmpenho =  @parnrEmpenho"
      glbSQL = glbSQL & vbCrLf & "          AND nrSequenciaSubempenho = 0"
      glbSQL = glbSQL & vbCrLf & "          AND idEmpenho = 1"
      glbSQL = glbSQL & vbCrLf & "          AND nrSequenciaSistema = @nrSequencia"
      glbSQL = glbSQL & vbCrLf & "          AND cdUnidadeGestora = @parcdUG"
      glbSQL = glbSQL & vbCrLf & "          AND NOT cdHistoricoSistema IN (455,456,512,513)"
      glbSQL = glbSQL & vbCrLf & "       End"
      glbSQL = glbSQL & vbCrLf & "    Begin"
      ' Subtracting a NULL would make the whole money total NULL, so the reversal sum is applied
      ' only when a value was found.
      glbSQL = glbSQL & vbCrLf & "       If Not @SomaEstorno Is Null"
      glbSQL = glbSQL & vbCrLf & "          SET @locSaldoPagamento = @locSaldoPagamento - @SomaEstorno"
      glbSQL = glbSQL & vbCrLf & "    End"
      ' For the current movement, its retention rows (history 455) are added to the balance, and
      ' their own reversals (history 456) are subtracted.
      glbSQL = glbSQL & vbCrLf & "  IF @parTabela = 1"
      glbSQL = glbSQL & vbCrLf & "     Begin"
      glbSQL = glbSQL & vbCrLf & "        DECLARE RETENCAO_CURSOR CURSOR FOR"
      glbSQL = glbSQL & vbCrLf & "        SELECT nrSequencia, vlMovimento FROM Movimento"
      glbSQL = glbSQL & vbCrLf & "        WHERE nrSequenciaSistema = @nrSequencia"
      glbSQL = glbSQL & vbCrLf & "        AND cdUnidadeGestora = @parcdUG"
      glbSQL = glbSQL & vbCrLf & "        AND dtAnoEmissao = @parDtAnoEmissao"
      glbSQL = glbSQL & vbCrLf & "        AND nrEmpenho =  @parnrEmpenho"
      glbSQL = glbSQL & vbCrLf & "        AND nrSequenciaSubempenho = 0"
      glbSQL = glbSQL & vbCrLf & "        AND idEmpenho = 1"
      glbSQL = glbSQL & vbCrLf & "        AND cdTipoMovimento IN (445,453,472) AND cdHistoricoSistema = 455"
      glbSQL = glbSQL & vbCrLf & "     End"
      glbSQL = glbSQL & vbCrLf & "  Else"
      glbSQL = glbSQL & vbCrLf & "     Begin"
      glbSQL = glbSQL & vbCrLf & "        DECLARE RETENCAO_CURSOR CURSOR FOR"
      glbSQL = glbSQL & vbCrLf & "        SELECT nrSequencia, vlMovimento FROM MovimentoRestos"
      glbSQL = glbSQL & vbCrLf & "        WHERE nrSequenciaSistema = @nrSequencia"
      glbSQL = glbSQL & vbCrLf & "        AND cdUnidadeGestora = @parcdUG"
      glbSQL = glbSQL & vbCrLf & "        AND dtAnoEmissao = @parDtAnoEmissao"
      glbSQL = glbSQL & vbCrLf & "        AND nrEmpenho =  @parnrEmpenho"
      glbSQL = glbSQL & vbCrLf & "        AND nrSequenciaSubempenho = 0"
      glbSQL = glbSQL & vbCrLf & "        AND idEmpenho = 1"
      glbSQL = glbSQL & vbCrLf & "        AND cdTipoMovimento IN (445,453,472) AND cdHistoricoSistema = 455"
      glbSQL = glbSQL & vbCrLf & "     End"
      glbSQL = glbSQL & vbCrLf & "  OPEN RETENCAO_CURSOR"
      glbSQL = glbSQL & vbCrLf & "  FETCH NEXT FROM RETENCAO_CURSOR"
      glbSQL = glbSQL & vbCrLf & "  INTO @locnrSequenciaRetencao, @vlMovimentoRetencao"
      glbSQL = glbSQL & vbCrLf & "  WHILE @@FETCH_STATUS = 0"
      glbSQL = glbSQL & vbCrLf & "  Begin"
      glbSQL = glbSQL & vbCrLf & "     SET @locSaldoPagamento = @locSaldoPagamento + @vlMovimentoRetencao"
      glbSQL = glbSQL & vbCrLf & "     SET @locSomaEstornoRetencao = Null"
      glbSQL = glbSQL & vbCrLf & "     IF @parTabela = 1"
      glbSQL = glbSQL & vbCrLf & "        Begin"
      glbSQL = glbSQL & vbCrLf & "           SELECT @locSomaEstornoRetencao = Sum(vlMovimento) FROM Movimento"
      glbSQL = glbSQL & vbCrLf & "           WHERE nrSequenciaSistema = @locnrSequenciaRetencao"
      glbSQL = glbSQL & vbCrLf & "           AND cdTipoMovimento IN (446,454,473)"
      glbSQL = glbSQL & vbCrLf & "           AND cdHistoricoSistema = 456"
      glbSQL = glbSQL & vbCrLf & "           AND cdUnidadeGestora = @parcdUG"
      glbSQL = glbSQL & vbCrLf & "           AND dtAnoEmissao = @parDtAnoEmissao"
      glbSQL = glbSQL & vbCrLf & "           AND nrEmpenho =  @parnrEmpenho"
      glbSQL = glbSQL & vbCrLf & "           AND nrSequenciaSubempenho = 0"
      glbSQL = glbSQL & vbCrLf & "           AND idEmpenho = 1"
      glbSQL = glbSQL & vbCrLf & "        End"
      glbSQL = glbSQL & vbCrLf & "     Else"
      glbSQL = glbSQL & vbCrLf & "        Begin"
      glbSQL = glbSQL & vbCrLf & "           SELECT @locSomaEstornoRetencao = Sum(vlMovimento) FROM MovimentoRestos"
      glbSQL = glbSQL & vbCrLf & "           WHERE nrSequenciaSistema = @locnrSequenciaRetencao"
      glbSQL = glbSQL & vbCrLf & "           AND cdTipoMovimento IN (446,454,473)"
      glbSQL = glbSQL & vbCrLf & "           AND cdHistoricoSistema = 456"
      glbSQL = glbSQL & vbCrLf & "           AND cdUnidadeGestora = @parcdUG"
      glbSQL = glbSQL & vbCrLf & "           AND dtAnoEmissao = @parDtAnoEmissao"
      glbSQL = glbSQL & vbCrLf & "           AND nrEmpenho =  @parnrEmpenho"
      glbSQL = glbSQL & vbCrLf & "           AND nrSequenciaSubempenho = 0"
      glbSQL = glbSQL & vbCrLf & "           AND idEmpenho = 1"
      glbSQL = glbSQL & vbCrLf & "        End"
      glbSQL = glbSQL & vbCrLf & "     Begin"
      glbSQL = glbSQL & vbCrLf & "        If Not @locSomaEstornoRetencao Is Null"
      glbSQL = glbSQL & vbCrLf & "           Set @locSaldoPagamento = @locSaldoPagamento - @locSomaEstornoRetencao"
      glbSQL = glbSQL & vbCrLf & "     End"
      glbSQL = glbSQL & vbCrLf & "     FETCH NEXT FROM RETENCAO_CURSOR"
      glbSQL = glbSQL & vbCrLf & "     INTO @locnrSequenciaRetencao, @vlMovimentoRetencao"
      glbSQL = glbSQL & vbCrLf & "  End"
      ' RETENCAO_CURSOR and PRESTACAO_CURSOR are declared again on every pass of the outer loop,
      ' so each has to be closed and deallocated before the next FETCH from MOVTO_CURSOR, or the
      ' next DECLARE would fail because the name is still in use.
      glbSQL = glbSQL & vbCrLf & "  Close RETENCAO_CURSOR"
      glbSQL = glbSQL & vbCrLf & "  DEALLOCATE RETENCAO_CURSOR"
      ' Rows with history 512 linked to the current movement work the other way round: their value
      ' lowers the balance, and their reversals with history 513 raise it again.
      glbSQL = glbSQL & vbCrLf & "  IF @parTabela = 1"
      glbSQL = glbSQL & vbCrLf & "     Begin"
      glbSQL = glbSQL & vbCrLf & "        DECLARE PRESTACAO_CURSOR CURSOR FOR"
      glbSQL = glbSQL & vbCrLf & "        SELECT nrSequencia, vlMovimento FROM Movimento"
      glbSQL = glbSQL & vbCrLf & "        WHERE nrSequenciaSistema = @nrSequencia"
      glbSQL = glbSQL & vbCrLf & "        AND cdUnidadeGestora = @parcdUG"
      glbSQL = glbSQL & vbCrLf & "        AND dtAnoEmissao = @parDtAnoEmissao"
      glbSQL = glbSQL & vbCrLf & "        AND nrEmpenho =  @parnrEmpenho"
      glbSQL = glbSQL & vbCrLf & "        AND nrSequenciaSubempenho = 0"
      glbSQL = glbSQL & vbCrLf & "        AND idEmpenho = 1"
      glbSQL = glbSQL & vbCrLf & "        AND cdTipoMovimento IN (446,454) AND cdHistoricoSistema = 512"
      glbSQL = glbSQL & vbCrLf & "     End"
      glbSQL = glbSQL & vbCrLf & "  Else"
      glbSQL = glbSQL & vbCrLf & "     Begin"
      glbSQL = glbSQL & vbCrLf & "        DECLARE PRESTACAO_CURSOR CURSOR FOR"
      glbSQL = glbSQL & vbCrLf & "        SELECT nrSequencia, vlMovimento FROM MovimentoRestos"
      glbSQL = glbSQL & vbCrLf & "        WHERE nrSequenciaSistema = @nrSequencia"
      glbSQL = glbSQL & vbCrLf & "        AND cdUnidadeGestora = @parcdUG"
      glbSQL = glbSQL & vbCrLf & "        AND dtAnoEmissao = @parDtAnoEmissao"
      glbSQL = glbSQL & vbCrLf & "        AND nrEmpenho =  @parnrEmpenho"
      glbSQL = glbSQL & vbCrLf & "        AND nrSequenciaSubempenho = 0"
      glbSQL = glbSQL & vbCrLf & "        AND idEmpenho = 1"
      glbSQL = glbSQL & vbCrLf & "        AND cdTipoMovimento IN (446,454) AND cdHistoricoSistema = 512"
      glbSQL = glbSQL & vbCrLf & "     End"
      glbSQL = glbSQL & vbCrLf & "  OPEN PRESTACAO_CURSOR"
      glbSQL = glbSQL & vbCrLf & "  FETCH NEXT FROM PRESTACAO_CURSOR"
      glbSQL = glbSQL & vbCrLf & "  INTO @locnrSequenciaPrestacao, @vlMovimentoPrestacao"
      glbSQL = glbSQL & vbCrLf & "  WHILE @@FETCH_STATUS = 0"
      glbSQL = glbSQL & vbCrLf & "  Begin"
      ' Worked example: a movement of 1000 with a reversal of 200, one retention of 100, and one
      ' 512 row of 50 with a reversal of 20 gives 1000 - 200 + 100 - 50 + 20 = 870.
      glbSQL = glbSQL & vbCrLf & "     SET @locSaldoPagamento = @locSaldoPagamento - @vlMovimentoPrestacao"
      glbSQL = glbSQL & vbCrLf & "     SET @locSomaEstornoPrestacao = Null"
      glbSQL = glbSQL & vbCrLf & "     IF @parTabela = 1"
      glbSQL = glbSQL & vbCrLf & "        Begin"
      glbSQL = glbSQL & vbCrLf & "           SELECT @locSomaEstornoPrestacao = Sum(vlMovimento) FROM Movimento"
      glbSQL = glbSQL & vbCrLf & "           WHERE nrSequenciaSistema = @locnrSequenciaPrestacao"
      glbSQL = glbSQL & vbCrLf & "           AND cdTipoMovimento IN (445,453)"
      glbSQL = glbSQL & vbCrLf & "           AND cdHistoricoSistema = 513"
      glbSQL = glbSQL & vbCrLf & "           AND cdUnidadeGestora = @parcdUG"
      glbSQL = glbSQL & vbCrLf & "           AND dtAnoEmissao = @parDtAnoEmissao"
      glbSQL = glbSQL & vbCrLf & "           AND nrEmpenho =  @parnrEmpenho"
      glbSQL = glbSQL & vbCrLf & "           AND nrSequenciaSubempenho = 0"
      glbSQL = glbSQL & vbCrLf & "           AND idEmpenho = 1"
      glbSQL = glbSQL & vbCrLf & "        End"
      glbSQL = glbSQL & vbCrLf & "     Else"
      glbSQL = glbSQL & vbCrLf & "        Begin"
      glbSQL = glbSQL & vbCrLf & "           SELECT @locSomaEstornoPrestacao = Sum(vlMovimento) FROM MovimentoRestos"
      glbSQL = glbSQL & vbCrLf & "           WHERE nrSequenciaSistema = @locnrSequenciaPrestacao"
      glbSQL = glbSQL & vbCrLf & "           AND cdTipoMovimento IN (445,453)"
      glbSQL = glbSQL & vbCrLf & "           AND cdHistoricoSistema = 513"
      glbSQL = glbSQL & vbCrLf & "           AND cdUnidadeGestora = @parcdUG"
      glbSQL = glbSQL & vbCrLf & "           AND dtAnoEmissao = @parDtAnoEmissao"
      glbSQL = glbSQL & vbCrLf & "           AND nrEmpenho =  @parnrEmpenho"
      glbSQL = glbSQL & vbCrLf & "           AND nrSequenciaSubempenho = 0"
      glbSQL = glbSQL & vbCrLf & "           AND idEmpenho = 1"
      glbSQL = glbSQL & vbCrLf & "        End"
      glbSQL = glbSQL & vbCrLf & "     Begin"
      glbSQL = glbSQL & vbCrLf & "        If Not @locSomaEstornoPrestacao Is Null"
      glbSQL = glbSQL & vbCrLf & "           Set @locSaldoPagamento = @locSaldoPagamento + @locSomaEstornoPrestacao"
      glbSQL = glbSQL & vbCrLf & "     End"
      glbSQL = glbSQL & vbCrLf & "     FETCH NEXT FROM PRESTACAO_CURSOR"
      glbSQL = glbSQL & vbCrLf & "     INTO @locnrSequenciaPrestacao, @vlMovimentoPrestacao"
      glbSQL = glbSQL & vbCrLf & "  End"
      glbSQL = glbSQL & vbCrLf & "  Close PRESTACAO_CURSOR"
      glbSQL = glbSQL & vbCrLf & "  DEALLOCATE PRESTACAO_CURSOR"
      ' The outer FETCH comes after both inner cursors are finished, so @nrSequencia stays fixed
      ' while they use it to filter.
      glbSQL = glbSQL & vbCrLf & "  FETCH NEXT FROM MOVTO_CURSOR"
      glbSQL = glbSQL & vbCrLf & "  INTO @nrSequencia, @vlMovimento"
      glbSQL = glbSQL & vbCrLf & " END --FIM DO LOOP do cursor"
      glbSQL = glbSQL & vbCrLf & " Close MOVTO_CURSOR"
      glbSQL = glbSQL & vbCrLf & " DEALLOCATE MOVTO_CURSOR"
      ' The balance comes back as a single-column result set from SELECT, not as an OUTPUT
      ' parameter, so callers read it as the first column of the first row.
      glbSQL = glbSQL & vbCrLf & " SET @SaldoPagoLiquidacao = @locSaldoPagamento"
      glbSQL = glbSQL & vbCrLf & " SELECT @SaldoPagoLiquidacao"

      ' The CREATE result is checked, unlike the DROP, because a failed CREATE leaves no procedure
      ' at all.
      If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TIPO_EXECUTA, glbPlataforma) Then
        Exit Function
      End If
    End If

    ' -1 is the numeric form of True in VB.
    funCriaStoredSaldoPagoLiquidacao = -1

  End Function

  ''' <summary>
  ''' Returns False as soon as one CREATE fails, and the functions after it are then not created.
  ''' The DROP results are ignored, so a function that does not exist yet does not stop
  ''' installation.
  ''' </summary>
  Private Function fun_FC_AcaoFormatado() As Boolean

    ' Every function is dropped before anything is created because FC_AcaoFormatado_Exercicio
    ' calls FC_AcaoFormatado. FC_AcaoCompletaFormatada is dropped in the database reached through
    ' glbDataBasePAODBC, which is where it is created later.
    supExecutaSQL("DROP FUNCTION FC_AcaoFormatado", 128, glbDatabaseMvtoODBC)
    supExecutaSQL("DROP FUNCTION FC_AcaoFormatado_Exercicio", 128, glbDatabaseMvtoODBC)

    supExecutaSQL("DROP FUNCTION FC_AcaoCompletaFormatada", 128, glbDataBasePAODBC)

    Dim Sql As String

    Sql = ""
    Sql = Sql & "CREATE FUNCTION FC_AcaoFormatado(@cdDestino INTEGER, @cdProjetoAtividade INTEGER) "
    Sql = Sql & " RETURNS CHAR(4) AS"
    Sql = Sql & " BEGIN"
    ' Example: destino 2 with project 7 gives '2' + '00' + '7' = '2007'. A project code of four or
    ' more digits makes the REPLICATE count negative, and REPLICATE then returns NULL, so the
    ' whole result is NULL.
    Sql = Sql & "      RETURN CAST(@cdDestino AS CHAR(1)) + REPLICATE('0',3-LEN(@cdProjetoAtividade)) + rtrim(@cdProjetoAtividade)"
    Sql = Sql & " END"

    If Not supExecutaSQL(Sql, 512, glbDatabaseMvtoODBC) Then
      Return False
    End If

    Sql = ""
    ' Example: 2, 7, 15 gives '2.007.015', and with a subproject of 0 or less the result is only
    ' '2.007'.
    Sql = Sql & "CREATE FUNCTION FC_AcaoCompletaFormatada(@cdDestino INTEGER, @cdProjetoAtividade INTEGER, @cdSubprojetoSubatividade INTEGER) "
    Sql = Sql & " RETURNS VARCHAR(10) AS"
    Sql = Sql & " BEGIN"
    Sql = Sql & "   DECLARE @resultado as VARCHAR(10)"
    Sql = Sql & " "
    Sql = Sql & "   SET @resultado = CAST(@cdDestino AS CHAR(1)) + '.' + REPLICATE('0',3-LEN(@cdProjetoAtividade)) + rtrim(@cdProjetoAtividade)"
    Sql = Sql & " "
    Sql = Sql & "   IF @cdSubprojetoSubatividade > 0"
    Sql = Sql & "      SET @resultado = @resultado + '.' + REPLICATE('0',3-LEN(@cdSubprojetoSubatividade)) + rtrim(@cdSubprojetoSubatividade)"
    Sql = Sql & " "
    Sql = Sql & "   RETURN @resultado"
    Sql = Sql & " END"

    ' This function is created in a different database from the other two, so a failure here is
    ' reported only after FC_AcaoFormatado already exists in the movement database.
    If Not supExecutaSQL(Sql, 512, glbDataBasePAODBC) Then
      Return False
    End If

    Sql = ""
    Sql = Sql & "CREATE FUNCTION FC_AcaoFormatado_Exercicio(@Exercicio INTEGER, @cdDestino INTEGER, @cdProjetoAtividade INTEGER) "
    Sql = Sql & " RETURNS VARCHAR(7) AS"
    Sql = Sql & " BEGIN"
    Sql = Sql & "  DECLARE @Retorno as VARCHAR(7)"
    ' The value of glbExercicio is written into the function body as a literal when the function
    ' is created, so the cut-off year changes only when this routine runs again.
    Sql = Sql & String.Format(" IF (@Exercicio < {0})", glbExercicio)
    ' Years before the cut-off return the raw project code cast to text, with no destino prefix.
    ' Later years use the four-character format of FC_AcaoFormatado.
    Sql = Sql & "     SET @Retorno = CAST(@cdProjetoAtividade AS CHAR(7))"
    Sql = Sql & "  ELSE "
    ' The call uses the dbo schema prefix because SQL Server requires a schema-qualified name when
    ' one scalar function calls another. It depends on FC_AcaoFormatado, which was created earlier
    ' in the same movement database.
    Sql = Sql & "     SET @Retorno = dbo.FC_AcaoFormatado(@cdDestino, @cdProjetoAtividade)"
    Sql = Sql & "  RETURN @Retorno"
    Sql = Sql & " END"

    If Not supExecutaSQL(Sql, 512, glbDatabaseMvtoODBC) Then
      Return False
    End If

    ' True is returned only when all three CREATE statements succeeded.
    Return True

  End Function

End Module
