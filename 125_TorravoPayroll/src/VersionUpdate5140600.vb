' Upgrades the company database for release 5.14.06.00. AtualizaVersao5140600 first creates three
' payment tables and their indexes, then drops and recreates three SQL Server scalar functions,
' then adds a column to MotivoAfastamento, and finally stamps the version through
' supAtualizaVersao and AtualizaVersaoEmpresa. The table and function steps do not return a
' result. On a failed statement they write the SQL and the error text to locFile, set
' glbRelatorioCancelado and leave early. FC_SLD_RESTITUICAO_PGTO reads the new PAGAMENTO_INDEVIDO
' tables and calls FC_CONVERTE_MMAAAA_DATA, so it is created after both.
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Module VersionUpdate5140600
  '----------------------------------------------------------------------------
  '  AtualizaVersao5140600
  '
  '  Executa as alterações ocorridas na versão 5.14.06.00
  '
  '----------------------------------------------------------------------------
  Public Sub AtualizaVersao5140600()

    ' A runtime error here, or one raised in a called sub that has no handler of its own, jumps to
    ' the label below and skips the version stamps.
    On Error GoTo Erro_AtualizaVersao5140600

    '---------------------
    ' COMANDO SQL
    '---------------------
    ' aqui que vão os passos necessários para atualizar
    ' - a base da empresa
    ' - a base de funcionários
    subCriaTabelas()
    ' Runs after subCriaTabelas because the balance function it creates queries
    ' PAGAMENTO_INDEVIDO_FUNCIONARIO and PAGAMENTO_INDEVIDO_MOVIMENTO.
    subCriaFuncoes()

    ' Runs whatever the two previous subs logged, since neither returns a result; it does its own
    ' check on the table and the column.
    Call VI_subMotivoAfastamento

    ' These stamps are reached even when a schema step set glbRelatorioCancelado, because that
    ' flag is not read here; either call returning False ends the sub without stamping the company
    ' base.
    If Not supAtualizaVersao(5140600, 5140600) Then Exit Sub
    If Not AtualizaVersaoEmpresa(5140600, 5140600) Then Exit Sub

    Exit Sub

' Shows the translated error text in a critical message box and ends the sub.
Erro_AtualizaVersao5140600:

    MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)

  End Sub

  ''' <summary>
  ''' Recreates each function by dropping it and then creating it, so reruns replace an existing
  ''' definition. A failed CREATE logs the statement and the error and leaves the sub, so any
  ''' function after it is not created.
  ''' </summary>
  Private Sub subCriaFuncoes()

    Dim LocSQL As String

    ' The DROP's return value is ignored, so the CREATE below is attempted whether or not the
    ' function already existed.
    LocSQL = "DROP FUNCTION DBO.FC_CONVERTE_MMAAAA_DATA "
    supCreateRecordset(LocSQL, 128, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

    LocSQL = ""
    LocSQL = LocSQL & " CREATE FUNCTION dbo.FC_CONVERTE_MMAAAA_DATA (@parNrMes as SMALLINT, @parnrAno AS SMALLINT) "
    LocSQL = LocSQL & " RETURNS DATETIME"
    LocSQL = LocSQL & " AS    "
    LocSQL = LocSQL & " BEGIN       "
    ' Builds a 'month/01/year' string and casts it, so month 3 of year N becomes '3/01/N'. It
    ' reads as the first day of March only when the session parses dates month first.
    LocSQL = LocSQL & "   RETURN CAST(CAST(@parNrMes as VARCHAR(2)) + '/01/' + CAST(@parNrAno as VARCHAR(4)) AS DATETIME)"
    LocSQL = LocSQL & " END   "

    ' On failure this writes the failing SQL and the error number and text to locFile, sets
    ' glbRelatorioCancelado and stops before the remaining functions.
    If Not supCreateRecordset(LocSQL, 128, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
      FilePrintLine6(locFile, LocSQL)
      FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
      glbRelatorioCancelado = True

      Exit Sub
    End If

    LocSQL = "DROP FUNCTION DBO.FC_SLD_RESTITUICAO_PGTO "
    supCreateRecordset(LocSQL, 128, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

    LocSQL = ""
    ' Returns the outstanding balance for one registration and contract as of the given month.
    ' This balance is the latest adjustment amount plus the sum of unduly paid minus restitution
    ' for each month from that adjustment through the given month, inclusive. Example: an
    ' adjustment of 100 in month 2, month 2 with 50 paid and 10 restituted, and month 3 with 0
    ' paid and 30 restituted give 100 + (40 − 30) = 110 at month 3.
    LocSQL = LocSQL & "CREATE FUNCTION dbo.FC_SLD_RESTITUICAO_PGTO(@PARCDMATRICULA AS INT,"
    LocSQL = LocSQL & "                                           @PARSQCONTRATO  AS SMALLINT,"
    LocSQL = LocSQL & "                                           @PARNRANO       AS SMALLINT,"
    LocSQL = LocSQL & "                                           @PARNRMES       AS SMALLINT)"
    LocSQL = LocSQL & " RETURNS MONEY"
    LocSQL = LocSQL & " AS"
    LocSQL = LocSQL & " BEGIN"
    LocSQL = LocSQL & "  DECLARE @LOCDTCOMPETENCIAATUAL AS DATE"
    LocSQL = LocSQL & "  DECLARE @LOCVLSALDOATUAL       AS MONEY"
    LocSQL = LocSQL & " "
    LocSQL = LocSQL & "  SELECT"
    ' Same month-first string cast as FC_CONVERTE_MMAAAA_DATA, done inline for the requested
    ' month.
    LocSQL = LocSQL & "   @LOCDTCOMPETENCIAATUAL = CAST(CAST(@PARNRMES AS VARCHAR(2)) + '/01/' + CAST(@PARNRANO AS VARCHAR(4)) AS DATETIME)"
    LocSQL = LocSQL & " "
    LocSQL = LocSQL & "  SELECT"
    ' The outer COALESCE turns a missing PAGAMENTO_INDEVIDO_FUNCIONARIO row, which makes the
    ' subquery NULL, into a balance of 0.
    LocSQL = LocSQL & "   @LOCVLSALDOATUAL = COALESCE((SELECT"
    LocSQL = LocSQL & "                                 VL_SALDO_ATUAL = (VL_SALDO_ANTERIOR + VL_MOVIMENTO)"
    LocSQL = LocSQL & "                                FROM"
    LocSQL = LocSQL & "                                 (SELECT"
    ' TOP 1 ordered by competence descending takes the most recent row flagged -1 at or before the
    ' requested month; no such row gives 0.
    LocSQL = LocSQL & "                                   COALESCE((SELECT TOP 1"
    LocSQL = LocSQL & "                                               VL_AJUSTE_SALDO_ANTERIOR"
    LocSQL = LocSQL & "                                             FROM (SELECT * FROM PAGAMENTO_INDEVIDO_MOVIMENTO WHERE  FL_AJUSTE_SALDO_ANTERIOR = -1) AS SALDOANTERIORTEMP"
    LocSQL = LocSQL & "                                             WHERE SALDOANTERIORTEMP.FK_PGTO_IND_FUNCIONARIO = PAGAMENTO_INDEVIDO_FUNCIONARIO.PKID"
    LocSQL = LocSQL & "                                               AND DBO.FC_CONVERTE_MMAAAA_DATA(SALDOANTERIORTEMP.NR_MES_COMPETENCIA, SALDOANTERIORTEMP.NR_ANO_COMPETENCIA) <= @LOCDTCOMPETENCIAATUAL"
    LocSQL = LocSQL & "                                             ORDER  BY"
    LocSQL = LocSQL & "                                               DBO.FC_CONVERTE_MMAAAA_DATA(SALDOANTERIORTEMP.NR_MES_COMPETENCIA, SALDOANTERIORTEMP.NR_ANO_COMPETENCIA) DESC"
    LocSQL = LocSQL & "               ), 0)  "
    LocSQL = LocSQL & "               AS VL_SALDO_ANTERIOR,"
    LocSQL = LocSQL & "                                   "
    LocSQL = LocSQL & "                                   COALESCE((SELECT"
    ' Each movement month adds what was unduly paid and subtracts what was restituted; a sum over
    ' no rows is NULL and becomes 0.
    LocSQL = LocSQL & "                                               SUM(VL_PAGAMENTO_INDEVIDO - VL_RESTITUICAO) AS VL_MOVIMENTO_TEMP"
    LocSQL = LocSQL & "                                             FROM"
    LocSQL = LocSQL & "                                               PAGAMENTO_INDEVIDO_MOVIMENTO"
    LocSQL = LocSQL & "                                             WHERE  PAGAMENTO_INDEVIDO_MOVIMENTO.FK_PGTO_IND_FUNCIONARIO = PAGAMENTO_INDEVIDO_FUNCIONARIO.PKID"
    LocSQL = LocSQL & "                                                AND DBO.FC_CONVERTE_MMAAAA_DATA(PAGAMENTO_INDEVIDO_MOVIMENTO.NR_MES_COMPETENCIA, PAGAMENTO_INDEVIDO_MOVIMENTO.NR_ANO_COMPETENCIA) "
    LocSQL = LocSQL & "                   BETWEEN "
    '---------------------------------------------------------------
    LocSQL = LocSQL & "                   COALESCE ((SELECT"
    ' The lower bound is the latest adjustment month, so movements before the adjustment are left
    ' out. BETWEEN is inclusive, so the adjustment month's own movement still counts.
    LocSQL = LocSQL & "                            MAX(DBO.FC_CONVERTE_MMAAAA_DATA(MOVIMENTO_AJUSTE_SALDO.NR_MES_COMPETENCIA, MOVIMENTO_AJUSTE_SALDO.NR_ANO_COMPETENCIA))                                                                        "
    LocSQL = LocSQL & "                  FROM"
    LocSQL = LocSQL & "                                                                   PAGAMENTO_INDEVIDO_MOVIMENTO AS MOVIMENTO_AJUSTE_SALDO"
    LocSQL = LocSQL & "                                                                  WHERE MOVIMENTO_AJUSTE_SALDO.FK_PGTO_IND_FUNCIONARIO = PAGAMENTO_INDEVIDO_FUNCIONARIO.PKID"
    LocSQL = LocSQL & "                                                                    AND MOVIMENTO_AJUSTE_SALDO.FL_AJUSTE_SALDO_ANTERIOR = -1"
    LocSQL = LocSQL & "                                                                    AND DBO.FC_CONVERTE_MMAAAA_DATA(MOVIMENTO_AJUSTE_SALDO.NR_MES_COMPETENCIA, MOVIMENTO_AJUSTE_SALDO.NR_ANO_COMPETENCIA) <=  @LOCDTCOMPETENCIAATUAL"
    LocSQL = LocSQL & "                     ), "
    ' With no adjustment row the lower bound falls back to this fixed early date, so every
    ' movement up to the requested month is summed.
    LocSQL = LocSQL & "                  CAST('01/01/1900' AS DATE)"
    LocSQL = LocSQL & "                 ) "
    LocSQL = LocSQL & "                AND @LOCDTCOMPETENCIAATUAL"
    '---------------------------------------------------------------
    LocSQL = LocSQL & "            ), 0) "
    LocSQL = LocSQL & "           AS VL_MOVIMENTO"
    LocSQL = LocSQL & "                                  FROM"
    LocSQL = LocSQL & "                                   PAGAMENTO_INDEVIDO_FUNCIONARIO"
    ' UX_PAGAMENTO_INDEVIDO_FUNCIONARIO_001 allows at most one row per registration and contract,
    ' which keeps the enclosing scalar subquery from returning several rows.
    LocSQL = LocSQL & "                                  WHERE  PAGAMENTO_INDEVIDO_FUNCIONARIO.CD_MATRICULA = @PARCDMATRICULA"
    LocSQL = LocSQL & "                                     AND PAGAMENTO_INDEVIDO_FUNCIONARIO.SQ_CONTRATO = @PARSQCONTRATO"
    LocSQL = LocSQL & "         ) MOVIMENTO_TEMP"
    LocSQL = LocSQL & "         ), "
    LocSQL = LocSQL & "         CAST(0 AS MONEY)"
    LocSQL = LocSQL & "        )"
    LocSQL = LocSQL & " "
    LocSQL = LocSQL & "  RETURN @LOCVLSALDOATUAL"
    LocSQL = LocSQL & " END "

    If Not supCreateRecordset(LocSQL, 128, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
      FilePrintLine6(locFile, LocSQL)
      FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
      glbRelatorioCancelado = True

      Exit Sub
    End If

    LocSQL = "DROP FUNCTION DBO.FC_GP_PERIODO_AP_FALTAS_ESCALA "
    supCreateRecordset(LocSQL, 128, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

    ' Returns the start (@parTipoRetorno = 1) or, for any other value, the end of the counting
    ' period derived from the employee's ESCALA row and the company's DTFOLHA.
    LocSQL = "CREATE FUNCTION dbo.FC_GP_PERIODO_AP_FALTAS_ESCALA"
    LocSQL = LocSQL & " ("
    LocSQL = LocSQL & "  @parCdMatricula           INTEGER,"
    LocSQL = LocSQL & "  @parsqContrato            SMALLINT,"
    LocSQL = LocSQL & "  @parTipoRetorno           TINYINT"
    LocSQL = LocSQL & " )"
    LocSQL = LocSQL & " RETURNS DATETIME"
    LocSQL = LocSQL & " AS"
    LocSQL = LocSQL & " BEGIN"
    LocSQL = LocSQL & "  DECLARE @LocdtInicio AS DATETIME"
    LocSQL = LocSQL & "  DECLARE @LocdtFim AS DATETIME"
    LocSQL = LocSQL & "  DECLARE @LocdtCompetenciaAtual AS DATETIME"
    LocSQL = LocSQL & "  DECLARE @NrDiaInicioFalta AS SMALLINT"
    LocSQL = LocSQL & "  DECLARE @InMesAntFalta AS SMALLINT"
    LocSQL = LocSQL & "  DECLARE @LocDataTeste AS VARCHAR ( 10 )"
    LocSQL = LocSQL & "  DECLARE @LocRetorno   AS DATETIME"
    LocSQL = LocSQL & "   "
    ' Takes DTFOLHA from the first EMPRESA row returned as the current competence; the default
    ' period is that date through the day before the same date one month later.
    LocSQL = LocSQL & "  SELECT @LocdtCompetenciaAtual = (SELECT TOP 1 DTFOLHA FROM EMPRESA)"
    LocSQL = LocSQL & "  SELECT @LocdtInicio = @LocdtCompetenciaAtual"
    ' Adding one month and subtracting one day gives the last day of the month when DTFOLHA is a
    ' first day. For example, the 1st of April gives May 1 − 1 day = April 30.
    LocSQL = LocSQL & "  SELECT @LocdtFim = DATEADD ( DD, -1, DATEADD ( MM, 1, @LocdtInicio ) )"
    LocSQL = LocSQL & " "
    ' Picks the employee's work schedule row dated at the current competence (IDESCALAPERIODO 0).
    ' If none exists, it picks the row dated '01/01/1900' (IDESCALAPERIODO 1). TOP 1 ordered by
    ' IDESCALAPERIODO makes the dated row win when both exist.
    LocSQL = LocSQL & "  DECLARE CURESCALA CURSOR FOR"
    LocSQL = LocSQL & "   SELECT TOP 1"
    LocSQL = LocSQL & "    NRDIAINICIOFALTA,"
    LocSQL = LocSQL & "    INMESANTFALTA"
    LocSQL = LocSQL & "   FROM"
    LocSQL = LocSQL & "    ( SELECT"
    LocSQL = LocSQL & "       0 AS IDESCALAPERIODO,"
    LocSQL = LocSQL & "       CDESCALA,"
    LocSQL = LocSQL & "       NRDIAINICIOFALTA,"
    LocSQL = LocSQL & "       INMESANTFALTA"
    LocSQL = LocSQL & "      FROM"
    LocSQL = LocSQL & "       ESCALA"
    LocSQL = LocSQL & "      WHERE  ESCALA.CDESCALA = ( SELECT TOP 1"
    LocSQL = LocSQL & "                                  CDESCALATRABALHO"
    LocSQL = LocSQL & "                                 FROM"
    LocSQL = LocSQL & "                                  FUNCIONARIO"
    LocSQL = LocSQL & "                                 WHERE  CDMATRICULA = @parCdMatricula"
    LocSQL = LocSQL & "                                    AND SQCONTRATO = @parsqContrato )"
    LocSQL = LocSQL & "         AND ESCALA.DTESCALA = @LocdtCompetenciaAtual"
    LocSQL = LocSQL & "      UNION"
    LocSQL = LocSQL & "      SELECT"
    LocSQL = LocSQL & "       1 AS IDESCALAPERIODO,"
    LocSQL = LocSQL & "       CDESCALA,"
    LocSQL = LocSQL & "       NRDIAINICIOFALTA,"
    LocSQL = LocSQL & "       INMESANTFALTA"
    LocSQL = LocSQL & "      FROM"
    LocSQL = LocSQL & "       ESCALA"
    LocSQL = LocSQL & "      WHERE  ESCALA.CDESCALA = ( SELECT TOP 1"
    LocSQL = LocSQL & "                                  CDESCALATRABALHO"
    LocSQL = LocSQL & "                                 FROM"
    LocSQL = LocSQL & "                                  FUNCIONARIO"
    LocSQL = LocSQL & "                                 WHERE  CDMATRICULA = @parCdMatricula"
    LocSQL = LocSQL & "                                    AND SQCONTRATO = @parsqContrato )"
    LocSQL = LocSQL & "         AND ESCALA.DTESCALA = '01/01/1900' "
    LocSQL = LocSQL & "     ) AS PERIODOAPURACAOFUNCIONARIO"
    LocSQL = LocSQL & "   ORDER  BY"
    LocSQL = LocSQL & "    IDESCALAPERIODO"
    LocSQL = LocSQL & " "
    LocSQL = LocSQL & "  OPEN CURESCALA"
    LocSQL = LocSQL & "  FETCH NEXT FROM CURESCALA INTO @NrDiaInicioFalta, @InMesAntFalta"
    LocSQL = LocSQL & " "
    ' If no schedule row is found, the default calendar-month period set above is returned
    ' unchanged.
    LocSQL = LocSQL & "  IF @@FETCH_STATUS = 0"
    LocSQL = LocSQL & "  BEGIN"
    ' A start day of 1 keeps whole calendar months: INMESANTFALTA = -1 shifts the period to the
    ' previous month (its first day through the day before the competence); any other value keeps
    ' the competence month.
    LocSQL = LocSQL & "   IF @NrDiaInicioFalta = 1"
    LocSQL = LocSQL & "   BEGIN"
    LocSQL = LocSQL & "    IF @InMesAntFalta = -1"
    LocSQL = LocSQL & "    BEGIN"
    LocSQL = LocSQL & "     SELECT @LocdtInicio = DATEADD ( MM, -1, @LocdtCompetenciaAtual )"
    LocSQL = LocSQL & "     SELECT @Locdtfim = DATEADD ( DD, -1, @LocdtCompetenciaAtual )"
    LocSQL = LocSQL & "    END"
    LocSQL = LocSQL & "    ELSE"
    LocSQL = LocSQL & "    BEGIN"
    LocSQL = LocSQL & "     SELECT @LocdtInicio = @LocdtCompetenciaAtual"
    LocSQL = LocSQL & "     SELECT @Locdtfim = DATEADD ( DD, -1, DATEADD ( MM, 1, @LocdtInicio ) )"
    LocSQL = LocSQL & "    END"
    LocSQL = LocSQL & "   END"
    LocSQL = LocSQL & "   ELSE"
    LocSQL = LocSQL & "   BEGIN"
    ' Any other start day D gives D of the previous month through D − 1 of the competence month.
    ' With a competence of April 1st and D = 16, the period is March 16 to April 15.
    LocSQL = LocSQL & "    SELECT @LocDataTeste = CAST ( MONTH ( DATEADD ( MM, -1, @LocdtCompetenciaAtual ) ) AS VARCHAR ( 2 )) + '/' + CAST ( @NrDiaInicioFalta AS VARCHAR ( 2 )) + '/' + CAST ( YEAR ( DATEADD ( MM, -1, @LocdtCompetenciaAtual ) ) AS VARCHAR ( 4 ))"
    ' When D does not exist in the previous month, D is lowered by one and the string rebuilt. For
    ' D = 31 before a 30-day month, this gives a start on day 30 and an end on day 29 of the
    ' competence month. The lowered D also moves the end day.
    LocSQL = LocSQL & "    IF ISDATE ( @LocDataTeste ) <> 1"
    LocSQL = LocSQL & "    BEGIN"
    LocSQL = LocSQL & "     SELECT @NrDiaInicioFalta = @NrDiaInicioFalta - 1"
    LocSQL = LocSQL & "     SELECT @LocDataTeste = CAST ( MONTH ( DATEADD ( MM, -1, @LocdtCompetenciaAtual ) ) AS VARCHAR ( 2 )) + '/' + CAST ( @NrDiaInicioFalta AS VARCHAR ( 2 )) + '/' + CAST ( YEAR ( DATEADD ( MM, -1, @LocdtCompetenciaAtual ) ) AS VARCHAR ( 4 ))"
    LocSQL = LocSQL & "    END"
    LocSQL = LocSQL & " "
    LocSQL = LocSQL & "    SELECT @LocdtInicio = CAST ( @LocDataTeste AS DATETIME )"
    LocSQL = LocSQL & "    SELECT @LocdtFim = CAST ( ( CAST ( MONTH ( @LocdtCompetenciaAtual ) AS VARCHAR ( 2 )) + '/' + CAST ( ( @NrDiaInicioFalta - 1 ) AS VARCHAR ( 2 )) + '/' + CAST ( YEAR ( @LocdtCompetenciaAtual ) AS VARCHAR ( 4 )) ) AS DATETIME )"
    LocSQL = LocSQL & "   END"
    LocSQL = LocSQL & "  END"
    LocSQL = LocSQL & " "
    ' The cursor is closed and deallocated before returning so the function leaves no cursor open.
    LocSQL = LocSQL & "  CLOSE CURESCALA"
    LocSQL = LocSQL & "  DEALLOCATE CURESCALA"
    LocSQL = LocSQL & " "
    ' A @parTipoRetorno of 1 selects the start date; any other value selects the end date.
    LocSQL = LocSQL & "  IF @parTipoRetorno  = 1"
    LocSQL = LocSQL & "     SELECT @LocRetorno = @LOCDTINICIO"
    LocSQL = LocSQL & "  else"
    LocSQL = LocSQL & "     SELECT @LocRetorno = @LocdtFim"
    LocSQL = LocSQL & "  "
    LocSQL = LocSQL & "  RETURN @LocRetorno"
    LocSQL = LocSQL & "  "
    LocSQL = LocSQL & " END "

    If Not supCreateRecordset(LocSQL, 128, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
      FilePrintLine6(locFile, LocSQL)
      FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
      glbRelatorioCancelado = True

      Exit Sub
    End If

  End Sub

  ''' <summary>
  ''' Builds each of the three tables and its indexes only when AuditaBaseDados returns False for
  ''' that table name, so reruns skip tables it reports. A failed statement logs the SQL and the
  ''' error to locFile, sets glbRelatorioCancelado and leaves the sub, which also skips the tables
  ''' after it.
  ''' </summary>
  Private Sub subCriaTabelas()


    Dim LocSQL As String

    LocSQL = ""

    '-------------------------------------------------------------------------------------
    '  TIPO DE RESTITUICAO REFERENTE A PAGAMENTOS INDEVIDOS
    '-------------------------------------------------------------------------------------
    If Not AuditaBaseDados("GP",
                           "TIPO_RESTITUICAO_PGTO_IND", "", "", 0) Then

      ' Restitution types, one row per CD_TP_RESTITUICAO, each naming a pay item (verba) and an
      ' absence group.
      LocSQL = "CREATE TABLE TIPO_RESTITUICAO_PGTO_IND"
      LocSQL = LocSQL & "  ("
      LocSQL = LocSQL & "    PKID                         BIGINT IDENTITY (1, 1) NOT NULL,"
      LocSQL = LocSQL & "       CONSTRAINT PK_TIPO_RESTITUICAO_PGTO_IND PRIMARY KEY (PKID),"
      LocSQL = LocSQL & "    CD_TP_RESTITUICAO            INT NOT NULL,"
      LocSQL = LocSQL & "    DS_TP_RESTITUICAO            VARCHAR(100) NOT NULL,"
      LocSQL = LocSQL & "    CD_VERBA_RESTITUICAO         SMALLINT NOT NULL,"
      LocSQL = LocSQL & "    CD_GRUPO_FALTAS_AFASTAMENTOS SMALLINT NOT NULL"
      LocSQL = LocSQL & "  ) "

      If Not supCreateRecordset(LocSQL,
                                512,
                                glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC,
                                TipoRecordset.dbOpenSnapshot,
                                glbPlataforma) Then
        FilePrintLine6(locFile,
                       LocSQL)
        FilePrintLine6(locFile,
                       "Erro: " &
                       Err.Number &
                       " - " &
                       ErrorToString())

        glbRelatorioCancelado = True

        Exit Sub

      End If


      ' The unique index makes CD_TP_RESTITUICAO a second key alongside the PKID identity.
      LocSQL = "CREATE UNIQUE INDEX UX_TIPO_RESTITUICAO_PGTO_IND_001 ON TIPO_RESTITUICAO_PGTO_IND (CD_TP_RESTITUICAO)"

      If Not supCreateRecordset(LocSQL,
                                512,
                                glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC,
                                TipoRecordset.dbOpenSnapshot,
                                glbPlataforma) Then
        FilePrintLine6(locFile,
                       LocSQL)
        FilePrintLine6(locFile,
                       "Erro: " &
                       Err.Number &
                       " - " &
                       ErrorToString())

        glbRelatorioCancelado = True

        Exit Sub

      End If


      ' A plain, non-unique index, so several types may share the same CD_VERBA_RESTITUICAO.
      LocSQL = "CREATE INDEX IX_TIPO_RESTITUICAO_PGTO_IND_001 ON TIPO_RESTITUICAO_PGTO_IND (CD_VERBA_RESTITUICAO)"

      If Not supCreateRecordset(LocSQL,
                                512,
                                glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC,
                                TipoRecordset.dbOpenSnapshot,
                                glbPlataforma) Then
        FilePrintLine6(locFile,
                       LocSQL)
        FilePrintLine6(locFile,
                       "Erro: " &
                       Err.Number &
                       " - " &
                       ErrorToString())

        glbRelatorioCancelado = True

        Exit Sub

      End If

    End If

    '---------------------------------------------------------------------------------------
    ' PAGAMENTO INDEVIDO FUNCIONÁRIO - VÍNCULO ENTRE OS FUNCIONÁRIOS QUE PODEM TER PAGAMEN-
    ' TOS INDEVIDOS LANÇADOS (BANCO DE DADOS DA EMPRESA)
    '---------------------------------------------------------------------------------------
    If Not AuditaBaseDados("GP",
                           "PAGAMENTO_INDEVIDO_FUNCIONARIO", "", "", 0) Then

      ' Links a registration and contract to a restitution type; FK_TIPO_RESTITUICAO_PGTO_IND
      ' holds a PKID value from TIPO_RESTITUICAO_PGTO_IND.
      LocSQL = "CREATE TABLE PAGAMENTO_INDEVIDO_FUNCIONARIO"
      LocSQL = LocSQL & " ("
      LocSQL = LocSQL & "   PKID                             BIGINT IDENTITY (1, 1) NOT NULL,"
      LocSQL = LocSQL & "   CONSTRAINT PK_PAGAMENTO_INDEVIDO_FUNCIONARIO PRIMARY KEY (PKID),"
      LocSQL = LocSQL & "   "
      LocSQL = LocSQL & "   CD_MATRICULA                     INT NOT NULL,"
      LocSQL = LocSQL & "   SQ_CONTRATO                      SMALLINT NOT NULL,"
      LocSQL = LocSQL & "   FK_TIPO_RESTITUICAO_PGTO_IND     BIGINT NOT NULL"
      LocSQL = LocSQL & " )     "

      If Not supCreateRecordset(LocSQL,
                                512,
                                glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC,
                                TipoRecordset.dbOpenSnapshot,
                                glbPlataforma) Then
        FilePrintLine6(locFile,
                       LocSQL)
        FilePrintLine6(locFile,
                       "Erro: " &
                       Err.Number &
                       " - " &
                       ErrorToString())

        glbRelatorioCancelado = True

        Exit Sub

      End If


      ' One row per registration and contract, which FC_SLD_RESTITUICAO_PGTO depends on when it
      ' reads this table as a single value.
      LocSQL = "CREATE UNIQUE INDEX UX_PAGAMENTO_INDEVIDO_FUNCIONARIO_001 ON PAGAMENTO_INDEVIDO_FUNCIONARIO (CD_MATRICULA, SQ_CONTRATO)"

      If Not supCreateRecordset(LocSQL,
                                512,
                                glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC,
                                TipoRecordset.dbOpenSnapshot,
                                glbPlataforma) Then
        FilePrintLine6(locFile,
                       LocSQL)
        FilePrintLine6(locFile,
                       "Erro: " &
                       Err.Number &
                       " - " &
                       ErrorToString())

        glbRelatorioCancelado = True

        Exit Sub

      End If


      ' Indexes the type link for lookups by restitution type.
      LocSQL = "CREATE INDEX IX_PAGAMENTO_INDEVIDO_FUNCIONARIO_001 ON PAGAMENTO_INDEVIDO_FUNCIONARIO (FK_TIPO_RESTITUICAO_PGTO_IND)"

      If Not supCreateRecordset(LocSQL,
                                512,
                                glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC,
                                TipoRecordset.dbOpenSnapshot,
                                glbPlataforma) Then
        FilePrintLine6(locFile,
                       LocSQL)
        FilePrintLine6(locFile,
                       "Erro: " &
                       Err.Number &
                       " - " &
                       ErrorToString())

        glbRelatorioCancelado = True

        Exit Sub

      End If

    End If


    '-------------------------------
    ' PAGAMENTO_INDEVIDO_MOVIMENTO
    '-------------------------------    

    If Not AuditaBaseDados("GP", "PAGAMENTO_INDEVIDO_MOVIMENTO", "", "", 0) Then

      ' Monthly movements per linked employee. Rows with FL_AJUSTE_SALDO_ANTERIOR = -1 carry a
      ' balance adjustment in VL_AJUSTE_SALDO_ANTERIOR, and every row adds VL_PAGAMENTO_INDEVIDO −
      ' VL_RESTITUICAO in FC_SLD_RESTITUICAO_PGTO.
      LocSQL = "CREATE TABLE PAGAMENTO_INDEVIDO_MOVIMENTO"
      LocSQL = LocSQL & "  ("
      LocSQL = LocSQL & "    PKID                             BIGINT IDENTITY (1, 1) NOT NULL,"
      LocSQL = LocSQL & "    CONSTRAINT PK_PAGAMENTO_INDEVIDO_MOVIMENTO PRIMARY KEY (PKID),  "
      LocSQL = LocSQL & "    FK_PGTO_IND_FUNCIONARIO          BIGINT NOT NULL,"
      LocSQL = LocSQL & "    NR_ANO_COMPETENCIA               SMALLINT NOT NULL,"
      LocSQL = LocSQL & "    NR_MES_COMPETENCIA               SMALLINT NOT NULL,"
      LocSQL = LocSQL & "    FL_AJUSTE_SALDO_ANTERIOR         SMALLINT NOT NULL,"
      LocSQL = LocSQL & "    VL_AJUSTE_SALDO_ANTERIOR         MONEY NOT NULL,"
      LocSQL = LocSQL & "    VL_PAGAMENTO_INDEVIDO            MONEY NOT NULL,"
      LocSQL = LocSQL & "    NR_ANO_ORIGEM_PGTO               SMALLINT NOT NULL,"
      LocSQL = LocSQL & "    NR_MES_ORIGEM_PGTO               SMALLINT NOT NULL,"
      LocSQL = LocSQL & "    FL_INFORMADO                     SMALLINT NOT NULL,"
      LocSQL = LocSQL & "    VL_RESTITUICAO                   MONEY NOT NULL "
      LocSQL = LocSQL & "  )"

      If Not supCreateRecordset(LocSQL,
                                512,
                                glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC,
                                TipoRecordset.dbOpenSnapshot,
                                glbPlataforma) Then
        FilePrintLine6(locFile,
                       LocSQL)
        FilePrintLine6(locFile,
                       "Erro: " &
                       Err.Number &
                       " - " &
                       ErrorToString())

        glbRelatorioCancelado = True

        Exit Sub

      End If

      ' Allows only one movement row per employee link and competence year and month, so the
      ' balance function's TOP 1 by month is never a tie.
      LocSQL = "CREATE UNIQUE INDEX UX_PAGAMENTO_INDEVIDO_MOVIMENTO_001 ON PAGAMENTO_INDEVIDO_MOVIMENTO (FK_PGTO_IND_FUNCIONARIO, NR_ANO_COMPETENCIA, NR_MES_COMPETENCIA)"

      If Not supCreateRecordset(LocSQL,
                                512,
                                glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC,
                                TipoRecordset.dbOpenSnapshot,
                                glbPlataforma) Then
        FilePrintLine6(locFile,
                       LocSQL)
        FilePrintLine6(locFile,
                       "Erro: " &
                       Err.Number &
                       " - " &
                       ErrorToString())

        ' No early exit follows because this is the last statement of the sub.
        glbRelatorioCancelado = True

      End If

    End If

  End Sub

  ''' <summary>
  ''' Adds inConsideraCIDAfastamento only when MotivoAfastamento is reported present and the column
  ''' absent. It then sets -1 on every existing row, so the UPDATE runs once, together with the
  ''' column's creation.
  ''' </summary>
  Public Sub VI_subMotivoAfastamento()

    ' *************************
    '   MotivoAfastamento
    '  inConsideraCIDAfastamento SMALLINT
    ' *************************

    If AuditaBaseDados_AuditaDB("GP", "MotivoAfastamento", "", "", 0) AndAlso Not AuditaBaseDados_AuditaDB("GP", "MotivoAfastamento", "inConsideraCIDAfastamento", "", 0) Then

      ' The empty Then block ignores the ALTER's result, so the UPDATE below is still attempted if
      ' it fails.
      If Not supCreateRecordset("ALTER TABLE MotivoAfastamento ADD inConsideraCIDAfastamento SMALLINT ", 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
      End If

      ' There is no WHERE clause, so every existing row gets -1. The statement goes through the
      ' shared glbSQL variable.
      glbSQL = "UPDATE MotivoAfastamento SET inConsideraCIDAfastamento = -1"

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
      End If

    End If
  End Sub


End Module
