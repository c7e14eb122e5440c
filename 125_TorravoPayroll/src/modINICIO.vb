' Prepares a company database for the payroll program: it drops and recreates three scalar SQL
' functions, builds views, user groups and the eSocial and portal views, and creates stored
' procedures when no other machine is connected. The work runs through shared globals. glbSQL
' holds each statement. supCreateRecordset runs it, and the results of calls without an output
' recordset are read from glbSnapShot. glbCdEmpresa names the company database in use. The
' "TodasEmpresas" entry points open each company listed in RolEmpresas in turn and run the
' per-company checks on it. They then reopen the company that was active before the loop.
Imports SULibrary

Public Module modINICIO

    Dim locDb As VBLibrary.DAODatabase

    Dim locTD As VBLibrary.DAOTableDef

    ''' <summary>
    ''' Builds the scalar function FC_GP_PERIODO_AP_FALTAS_ESCALA. For a given registration and
    ''' contract, it returns either the start or the end of the absence-counting period for the
    ''' current payroll month. The period comes from the employee's work schedule (ESCALA). If an
    ''' exception is raised, the error message is shown and the method ends, so the CREATE is not
    ''' attempted.
    ''' </summary>
    Private Sub subCria_FC_GP_PERIODO_AP_FALTAS_ESCALA()

        Try

            'Apaga a antiga
            glbSQL = "DROP FUNCTION dbo.FC_GP_PERIODO_AP_FALTAS_ESCALA "

            ' CREATE FUNCTION fails when the name already exists, so the old definition has to be
            ' removed first. This DROP runs with a different option value (128) than the CREATE
            ' below.
            Call supCreateRecordset(glbSQL, _
                         128, _
                         Nothing, _
                         glbDatabaseEmpresaODBC, _
                         SULibrary.TipoRecordset.ADODB_Static, _
                         glbPlataforma)

            glbSQL = "CREATE FUNCTION dbo.FC_GP_PERIODO_AP_FALTAS_ESCALA"
            glbSQL += " ("
            glbSQL += "  @parCdMatricula           INTEGER,"
            glbSQL += "  @parsqContrato            SMALLINT,"
            glbSQL += "  @parTipoRetorno           TINYINT"
            glbSQL += " )"
            glbSQL += " RETURNS DATETIME"
            glbSQL += " AS"
            glbSQL += " BEGIN"
            glbSQL += "  DECLARE @LocdtInicio AS DATETIME"
            glbSQL += "  DECLARE @LocdtFim AS DATETIME"
            glbSQL += "  DECLARE @LocdtCompetenciaAtual AS DATETIME"
            glbSQL += "  DECLARE @NrDiaInicioFalta AS SMALLINT"
            glbSQL += "  DECLARE @InMesAntFalta AS SMALLINT"
            glbSQL += "  DECLARE @LocDataTeste AS VARCHAR ( 10 )"
            glbSQL += "  DECLARE @LocRetorno   AS DATETIME"
            glbSQL += "   "
            ' The current payroll month comes from the first row of EMPRESA. The default period is
            ' that whole month: start is the competence date and end is the day before the same
            ' date one month later. This default is returned unchanged when the cursor finds no
            ' schedule row.
            glbSQL += "  SELECT @LocdtCompetenciaAtual = (SELECT TOP 1 DTFOLHA FROM EMPRESA)"
            glbSQL += "  SELECT @LocdtInicio = @LocdtCompetenciaAtual"
            glbSQL += "  SELECT @LocdtFim = DATEADD ( DD, -1, DATEADD ( MM, 1, @LocdtInicio ) )"
            glbSQL += " "
            ' The cursor reads a single row holding the day on which absence counting starts and
            ' the previous-month flag. The schedule code is taken from
            ' FUNCIONARIO.CDESCALATRABALHO for the registration and contract passed in.
            glbSQL += "  DECLARE CURESCALA CURSOR FOR"
            glbSQL += "   SELECT TOP 1"
            glbSQL += "    NRDIAINICIOFALTA,"
            glbSQL += "    INMESANTFALTA"
            glbSQL += "   FROM"
            glbSQL += "    ( SELECT"
            glbSQL += "       0 AS IDESCALAPERIODO,"
            glbSQL += "       CDESCALA,"
            glbSQL += "       NRDIAINICIOFALTA,"
            glbSQL += "       INMESANTFALTA"
            glbSQL += "      FROM"
            glbSQL += "       ESCALA"
            glbSQL += "      WHERE  ESCALA.CDESCALA = ( SELECT TOP 1"
            glbSQL += "                                  CDESCALATRABALHO"
            glbSQL += "                                 FROM"
            glbSQL += "                                  FUNCIONARIO"
            glbSQL += "                                 WHERE  CDMATRICULA = @parCdMatricula"
            glbSQL += "                                    AND SQCONTRATO = @parsqContrato )"
            glbSQL += "         AND ESCALA.DTESCALA = @LocdtCompetenciaAtual"
            ' The UNION combines the schedule row dated at the current competence (tagged 0) with
            ' the row dated at the fixed default date (tagged 1). Ordering by the tag and taking
            ' TOP 1 prefers the month-specific row. It falls back to the default-dated row only
            ' when no month-specific row exists.
            glbSQL += "      UNION"
            glbSQL += "      SELECT"
            glbSQL += "       1 AS IDESCALAPERIODO,"
            glbSQL += "       CDESCALA,"
            glbSQL += "       NRDIAINICIOFALTA,"
            glbSQL += "       INMESANTFALTA"
            glbSQL += "      FROM"
            glbSQL += "       ESCALA"
            glbSQL += "      WHERE  ESCALA.CDESCALA = ( SELECT TOP 1"
            glbSQL += "                                  CDESCALATRABALHO"
            glbSQL += "                                 FROM"
            glbSQL += "                                  FUNCIONARIO"
            glbSQL += "                                 WHERE  CDMATRICULA = @parCdMatricula"
            glbSQL += "                                    AND SQCONTRATO = @parsqContrato )"
            glbSQL += "         AND ESCALA.DTESCALA = '01/01/1900' "
            glbSQL += "     ) AS PERIODOAPURACAOFUNCIONARIO"
            glbSQL += "   ORDER  BY"
            glbSQL += "    IDESCALAPERIODO"
            glbSQL += " "
            glbSQL += "  OPEN CURESCALA"
            glbSQL += "  FETCH NEXT FROM CURESCALA INTO @NrDiaInicioFalta, @InMesAntFalta"
            glbSQL += " "
            glbSQL += "  IF @@FETCH_STATUS = 0"
            glbSQL += "  BEGIN"
            ' A start day of 1 means the period follows calendar months. With the flag at -1, the
            ' whole previous month is used; for a competence of March that is February 1 to the
            ' last day of February. Otherwise the period is the whole competence month.
            glbSQL += "   IF @NrDiaInicioFalta = 1"
            glbSQL += "   BEGIN"
            glbSQL += "    IF @InMesAntFalta = -1"
            glbSQL += "    BEGIN"
            glbSQL += "     SELECT @LocdtInicio = DATEADD ( MM, -1, @LocdtCompetenciaAtual )"
            glbSQL += "     SELECT @Locdtfim = DATEADD ( DD, -1, @LocdtCompetenciaAtual )"
            glbSQL += "    END"
            glbSQL += "    ELSE"
            glbSQL += "    BEGIN"
            glbSQL += "     SELECT @LocdtInicio = @LocdtCompetenciaAtual"
            glbSQL += "     SELECT @Locdtfim = DATEADD ( DD, -1, DATEADD ( MM, 1, @LocdtInicio ) )"
            glbSQL += "    END"
            glbSQL += "   END"
            glbSQL += "   ELSE"
            glbSQL += "   BEGIN"
            ' For any other start day, the period begins on that day of the previous month and
            ' ends the day before it in the competence month. For example, with a competence of
            ' March and a day of 21, the start is February 21 and the end is March 20. The string
            ' is built month/day/year, so the CAST depends on a session date format that reads
            ' month first.
            glbSQL += "    SELECT @LocDataTeste = CAST( MONTH ( DATEADD ( MM, -1, @LocdtCompetenciaAtual ) )  AS VARCHAR(2)) + '/' + CAST ( @NrDiaInicioFalta AS VARCHAR ( 2 )) + '/' + CAST( YEAR ( DATEADD ( MM, -1, @LocdtCompetenciaAtual ) ) AS VARCHAR(4))"
            ' When the day does not exist in the previous month, it is lowered by one and the
            ' string is rebuilt. For a competence of May and a day of 31, April 31 is rejected, so
            ' the period becomes April 30 to May 29. The day is lowered only once, so a gap of two
            ' or more days is not covered by this step.
            glbSQL += "    IF ISDATE ( @LocDataTeste ) <> 1"
            glbSQL += "    BEGIN"
            glbSQL += "     SELECT @NrDiaInicioFalta = @NrDiaInicioFalta - 1"
            glbSQL += "     SELECT @LocDataTeste = CAST ( MONTH ( DATEADD ( MM, -1, @LocdtCompetenciaAtual ) )  as varchar(2)) + '/' + CAST ( @NrDiaInicioFalta AS VARCHAR ( 2 )) + '/' + CAST(YEAR ( DATEADD ( MM, -1, @LocdtCompetenciaAtual ) ) AS VARCHAR(4)) "
            glbSQL += "    END"
            glbSQL += " "
            glbSQL += "    SELECT @LocdtInicio = CAST ( @LocDataTeste AS DATETIME )"
            ' The end date reuses the possibly lowered day minus one, placed in the competence
            ' month and year.
            glbSQL += "    SELECT @LocdtFim = CAST ( ( CAST( MONTH ( @LocdtCompetenciaAtual ) AS VARCHAR(2)) + '/' + CAST ( ( @NrDiaInicioFalta - 1 ) AS VARCHAR ( 2 )) + '/' + CAST( YEAR ( @LocdtCompetenciaAtual ) AS VARCHAR(4)) ) AS DATETIME )"
            glbSQL += "   END"
            glbSQL += "  END"
            glbSQL += " "
            glbSQL += "  CLOSE CURESCALA"
            glbSQL += "  DEALLOCATE CURESCALA"
            glbSQL += " "
            ' A return type of 1 gives the period start; any other value, including NULL, gives
            ' the period end.
            glbSQL += "  IF @parTipoRetorno  = 1"
            glbSQL += "     SELECT @LocRetorno = @LOCDTINICIO"
            glbSQL += "  else"
            glbSQL += "     SELECT @LocRetorno = @LocdtFim"
            glbSQL += "  "
            glbSQL += "  RETURN @LocRetorno"
            glbSQL += "  "
            glbSQL += " END "

            ' Runs the CREATE against the company database connection, with option value 0.
            Call supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_Static, glbPlataforma)

        Catch ex As Exception

            ' Any failure in the DROP or the CREATE ends up here. The translated error is shown as
            ' a critical message, and the sub returns normally, so the caller goes on to the next
            ' function.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Builds FC_CONVERTE_MMAAAA_DATA, which turns a month number and a year number into the first
    ''' day of that month. FC_SLD_RESTITUICAO_PGTO calls this function, so it has to exist before
    ''' that one is created.
    ''' </summary>
    Private Sub subCria_FC_CONVERTE_MMAAAA_DATA()

        Try

            'Apaga a antiga
            glbSQL = "DROP FUNCTION dbo.FC_CONVERTE_MMAAAA_DATA "

            Call supCreateRecordset(glbSQL, _
                         128, _
                         Nothing, _
                         glbDatabaseEmpresaODBC, _
                         SULibrary.TipoRecordset.ADODB_Static, _
                         glbPlataforma)

            glbSQL = ""
            glbSQL += " CREATE FUNCTION dbo.FC_CONVERTE_MMAAAA_DATA (@parNrMes as SMALLINT, @parnrAno AS SMALLINT) " & vbNewLine
            glbSQL += " RETURNS DATETIME" & vbNewLine
            glbSQL += " AS    " & vbNewLine
            glbSQL += " BEGIN       " & vbNewLine
            ' The month and year are joined as text, month first, and cast to DATETIME. Month 3
            ' and year Y become '3/01/Y', which is read as the first of March only under a
            ' month-first date format.
            glbSQL += "   RETURN CAST(CAST(@parNrMes as VARCHAR(2)) + '/01/' + CAST(@parNrAno as VARCHAR(4)) AS DATETIME)" & vbNewLine
            glbSQL += " END   "


            Call supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_Static, glbPlataforma)

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Builds FC_SLD_RESTITUICAO_PGTO. It returns the balance of improper payments still to be
    ''' returned for one registration, contract and restitution type, as of a given month and year.
    ''' The balance is the last recorded balance adjustment plus the payments since then, minus the
    ''' restitutions up to the month before.
    ''' </summary>
    Private Sub subCria_FC_SLD_RESTITUICAO_PGTO()

        Try

            'Apaga a antiga
            glbSQL = "DROP FUNCTION DBO.FC_SLD_RESTITUICAO_PGTO "

            Call supCreateRecordset(glbSQL, _
                         128, _
                         Nothing, _
                         glbDatabaseEmpresaODBC, _
                         SULibrary.TipoRecordset.ADODB_Static, _
                         glbPlataforma)

            glbSQL = " CREATE FUNCTION dbo.FC_SLD_RESTITUICAO_PGTO (  "
            glbSQL += "     @PARCDMATRICULA AS INTEGER  "
            glbSQL += "     ,@PARSQCONTRATO AS SMALLINT  "
            glbSQL += "     ,@PARNRANO AS SMALLINT  "
            glbSQL += "     ,@PARNRMES AS SMALLINT  "
            glbSQL += "     ,@FK_TIPO_RESTITUICAO_PGTO_IND AS BIGINT  "
            glbSQL += "     )  "
            glbSQL += " RETURNS MONEY  "
            glbSQL += " AS  "
            glbSQL += " BEGIN  "
            glbSQL += "     DECLARE @LOCDTCOMPETENCIAATUAL AS DATETIME  "
            glbSQL += "     DECLARE @LOCVLSALDOATUAL AS MONEY  "
            glbSQL += "   "
            ' Converts the month and year parameters into the first day of that competence month,
            ' in the same way FC_CONVERTE_MMAAAA_DATA does.
            glbSQL += "     SELECT @LOCDTCOMPETENCIAATUAL = CAST(CAST(@PARNRMES AS VARCHAR(2)) + '/01/' + CAST(@PARNRANO AS VARCHAR(4)) AS DATETIME)  "
            glbSQL += "   "
            ' The outer COALESCE returns 0 when no PAGAMENTO_INDEVIDO_FUNCIONARIO row matches the
            ' registration, contract and type.
            glbSQL += "     SELECT @LOCVLSALDOATUAL = COALESCE((  "
            glbSQL += "                 SELECT VL_SALDO_ATUAL = (VL_SALDO_ANTERIOR + VL_MOVIMENTO)  "
            glbSQL += "                 FROM (  "
            ' The previous balance is VL_AJUSTE_SALDO_ANTERIOR from the latest movement flagged as
            ' a balance adjustment (flag -1) whose competence is on or before the requested month.
            ' It is 0 when there is no such movement.
            glbSQL += "                     SELECT COALESCE((  "
            glbSQL += "                                 SELECT TOP 1 VL_AJUSTE_SALDO_ANTERIOR  "
            glbSQL += "                                 FROM (  "
            glbSQL += "                                     SELECT *  "
            glbSQL += "                                     FROM PAGAMENTO_INDEVIDO_MOVIMENTO  "
            glbSQL += "                                     WHERE FL_AJUSTE_SALDO_ANTERIOR = - 1  "
            glbSQL += "                                     ) AS SALDOANTERIORTEMP  "
            glbSQL += "                                 WHERE SALDOANTERIORTEMP.FK_PGTO_IND_FUNCIONARIO = PAGAMENTO_INDEVIDO_FUNCIONARIO.PKID  "
            glbSQL += "                                 AND PAGAMENTO_INDEVIDO_FUNCIONARIO.FK_TIPO_RESTITUICAO_PGTO_IND = @FK_TIPO_RESTITUICAO_PGTO_IND "
            glbSQL += "                                     AND DBO.FC_CONVERTE_MMAAAA_DATA(SALDOANTERIORTEMP.NR_MES_COMPETENCIA, SALDOANTERIORTEMP.NR_ANO_COMPETENCIA) <= @LOCDTCOMPETENCIAATUAL  "
            glbSQL += "                                 ORDER BY DBO.FC_CONVERTE_MMAAAA_DATA(SALDOANTERIORTEMP.NR_MES_COMPETENCIA, SALDOANTERIORTEMP.NR_ANO_COMPETENCIA) DESC  "
            glbSQL += "                                 ), 0) AS VL_SALDO_ANTERIOR  "
            ' The movement is the improper payments summed over the window, minus the restitutions
            ' summed over a window that stops one month earlier. The start of both windows is the
            ' latest adjustment month strictly before the requested month, or the fixed default
            ' date when there is none.
            glbSQL += "                         ,(  "
            glbSQL += "                             SELECT (  "
            glbSQL += "                                     (  "
            glbSQL += "                                         SELECT coalesce(sum(VL_PAGAMENTO_INDEVIDO), 0) AS VL_PAGAMENTO_INDEVIDO  "
            glbSQL += "                                         FROM PAGAMENTO_INDEVIDO_MOVIMENTO PIM  "
            glbSQL += "                                             ,PAGAMENTO_INDEVIDO_FUNCIONARIO PIF  "
            glbSQL += "                                         WHERE PIM.FK_PGTO_IND_FUNCIONARIO = pif.PKID  "
            glbSQL += "                                             AND PIF.pkid = PAGAMENTO_INDEVIDO_FUNCIONARIO.pkid  "
            glbSQL += "                                             AND PIF.FK_TIPO_RESTITUICAO_PGTO_IND = @FK_TIPO_RESTITUICAO_PGTO_IND "
            glbSQL += "                                             AND PIM.FK_TIPO_RESTITUICAO_PGTO_IND = @FK_TIPO_RESTITUICAO_PGTO_IND "
            ' BETWEEN includes both ends, so movements in the adjustment month itself and in the
            ' requested month are counted.
            glbSQL += "                                             AND DBO.Fc_converte_mmaaaa_data(PIM.NR_MES_COMPETENCIA, PIM.NR_ANO_COMPETENCIA) BETWEEN COALESCE((  "
            glbSQL += "                                                             SELECT Max(DBO.Fc_converte_mmaaaa_data(MOVIMENTO_AJUSTE_SALDO.NR_MES_COMPETENCIA, MOVIMENTO_AJUSTE_SALDO.NR_ANO_COMPETENCIA))  "
            glbSQL += "                                                             FROM PAGAMENTO_INDEVIDO_MOVIMENTO AS MOVIMENTO_AJUSTE_SALDO  "
            glbSQL += "                                                             WHERE MOVIMENTO_AJUSTE_SALDO.FK_PGTO_IND_FUNCIONARIO = pif.PKID  "
            glbSQL += "                                                                 AND MOVIMENTO_AJUSTE_SALDO.FK_TIPO_RESTITUICAO_PGTO_IND = @FK_TIPO_RESTITUICAO_PGTO_IND "
            glbSQL += "                                                                 AND MOVIMENTO_AJUSTE_SALDO.FL_AJUSTE_SALDO_ANTERIOR = - 1  "
            glbSQL += "                                                                 AND DBO.Fc_converte_mmaaaa_data(MOVIMENTO_AJUSTE_SALDO.NR_MES_COMPETENCIA, MOVIMENTO_AJUSTE_SALDO.NR_ANO_COMPETENCIA) < @LOCDTCOMPETENCIAATUAL  "
            glbSQL += "                                                             ), Cast('01/01/1900' AS DATETIME))  "
            glbSQL += "                                                 AND @LOCDTCOMPETENCIAATUAL  "
            ' Example: an adjustment in month 1 sets the balance to 100. There are payments of 50
            ' in month 2 and 30 in month 3, and restitutions of 20 in month 2 and 10 in month 3.
            ' Asked for month 3, the window starts at month 1. Payments sum to 80 and restitutions
            ' through month 2 sum to 20, so the function returns 100 + 80 - 20 = 160.
            glbSQL += "                                         ) - (  "
            glbSQL += "                                         SELECT coalesce(sum(VL_RESTITUICAO), 0) AS vl_restituicao  "
            glbSQL += "                                         FROM PAGAMENTO_INDEVIDO_MOVIMENTO PIM  "
            glbSQL += "                                             ,PAGAMENTO_INDEVIDO_FUNCIONARIO pif  "
            glbSQL += "                                         WHERE PIM.FK_PGTO_IND_FUNCIONARIO = pif.PKID  "
            glbSQL += "                                             AND PIF.pkid = PAGAMENTO_INDEVIDO_FUNCIONARIO.pkid  "
            glbSQL += "                                             AND PIF.FK_TIPO_RESTITUICAO_PGTO_IND = @FK_TIPO_RESTITUICAO_PGTO_IND "
            glbSQL += "                                             AND PIM.FK_TIPO_RESTITUICAO_PGTO_IND = @FK_TIPO_RESTITUICAO_PGTO_IND "
            glbSQL += "                                             AND DBO.Fc_converte_mmaaaa_data(PIM.NR_MES_COMPETENCIA, PIM.NR_ANO_COMPETENCIA) BETWEEN COALESCE((  "
            glbSQL += "                                                             SELECT Max(DBO.Fc_converte_mmaaaa_data(MOVIMENTO_AJUSTE_SALDO.NR_MES_COMPETENCIA, MOVIMENTO_AJUSTE_SALDO.NR_ANO_COMPETENCIA))  "
            glbSQL += "                                                             FROM PAGAMENTO_INDEVIDO_MOVIMENTO AS MOVIMENTO_AJUSTE_SALDO  "
            glbSQL += "                                                             WHERE MOVIMENTO_AJUSTE_SALDO.FK_PGTO_IND_FUNCIONARIO = pif.PKID  "
            glbSQL += "                                                                 AND MOVIMENTO_AJUSTE_SALDO.FL_AJUSTE_SALDO_ANTERIOR = - 1  "
            glbSQL += "                                                                 AND DBO.Fc_converte_mmaaaa_data(MOVIMENTO_AJUSTE_SALDO.NR_MES_COMPETENCIA, MOVIMENTO_AJUSTE_SALDO.NR_ANO_COMPETENCIA) < @LOCDTCOMPETENCIAATUAL  "
            glbSQL += "                                                             ), Cast('01/01/1900' AS DATETIME))  "
            ' Restitutions in the requested month itself are left out, because this window ends at
            ' the month before the competence date.
            glbSQL += "                                                 AND dateadd(month, - 1, @LOCDTCOMPETENCIAATUAL)  "
            glbSQL += "                                         )  "
            glbSQL += "                                     )  "
            glbSQL += "                             ) AS VL_MOVIMENTO  "
            glbSQL += "                     FROM PAGAMENTO_INDEVIDO_FUNCIONARIO  "
            ' The outer row supplies the key PAGAMENTO_INDEVIDO_FUNCIONARIO.PKID, which every
            ' correlated subquery above joins on.
            glbSQL += "                     WHERE PAGAMENTO_INDEVIDO_FUNCIONARIO.CD_MATRICULA = @PARCDMATRICULA  "
            glbSQL += "                         AND PAGAMENTO_INDEVIDO_FUNCIONARIO.SQ_CONTRATO = @PARSQCONTRATO  "
            glbSQL += "                         AND PAGAMENTO_INDEVIDO_FUNCIONARIO.FK_TIPO_RESTITUICAO_PGTO_IND = @FK_TIPO_RESTITUICAO_PGTO_IND "
            glbSQL += "                                              "
            glbSQL += "                     ) MOVIMENTO_TEMP  "
            glbSQL += "                 ), CAST(0 AS MONEY))  "
            glbSQL += "   "
            glbSQL += "     RETURN @LOCVLSALDOATUAL  "
            glbSQL += " END  "

            ' Runs the CREATE. If FC_CONVERTE_MMAAAA_DATA is missing at this point, the function
            ' body cannot resolve its calls.
            Call supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_Static, glbPlataforma)

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Decides whether the three functions need creating, and shows progress messages only when
    ''' asked to. FC_GP_PERIODO_AP_FALTAS_ESCALA acts as the marker. If it already exists, nothing
    ''' is created, even if one of the other two functions is absent.
    ''' </summary>
    Private Sub subCriaFuncoes(ByVal parFrmWait As clsJanelaProgresso, Optional ByVal parAlterarSubProcesso As Boolean = True)

        If parAlterarSubProcesso Then
            parFrmWait.SetSubProcessMessage("Verificando funções")
        End If

        ' Looks for any view owned by a user other than dbo. If one is found, subDropFuncoes
        ' removes the helper functions under every owner before the marker check below runs.
        glbSQL = "SELECT SYSUSERS.NAME as Usuario " & _
                 " FROM SYSOBJECTS WITH(NOLOCK) INNER JOIN SYSUSERS WITH(NOLOCK)" & _
                 " ON SYSOBJECTS.UID = SYSUSERS.UID" & _
                 " WHERE XTYPE = 'V'"

        glbSQL += "and SYSUSERS.NAME <> 'dbo'"
        Call supCreateRecordset(glbSQL, _
                                0, _
                                glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, _
                                TipoRecordset.ADODB_KeySet, _
                                glbPlataforma)

        ' The recordset is closed on both branches, so glbSnapShot is free before subDropFuncoes
        ' reuses it.
        If Not glbSnapShot.EOF Then

            glbSnapShot.Close()

            Call subDropFuncoes()

        Else

            glbSnapShot.Close()

        End If

        'Criar a função SQL.
        'Countar a quantidade de funções. Se não existir, então criar. 
        glbSQL = "SELECT TOP 1 * FROM sysObjects WITH(NOLOCK) WHERE xTYPE IN ('FN','TF') and name  = " & _
                funSQLAjustaString("FC_GP_PERIODO_AP_FALTAS_ESCALA")


        ' The function counts as present when an object of scalar (FN) or table-valued (TF) type
        ' has that name. When the query call returns False, execution falls through to creating
        ' the functions.
        If supCreateRecordset(glbSQL, _
                             128, _
                             glbDataBaseEmpresa, _
                             glbDatabaseEmpresaODBC, _
                             TipoRecordset.ADODB_KeySet, _
                             glbPlataforma) Then

            ' The marker function exists, so the method returns here. On this path glbSnapShot is
            ' left open.
            If Not glbSnapShot.EOF Then

                Exit Sub

            Else

                glbSnapShot.Close()

            End If

        End If

        If parAlterarSubProcesso Then
            parFrmWait.SetSubProcessMessage("Criando funções")
        End If

        ' The order is required: the conversion function is created first because the balance
        ' function calls it. The period function is created last, so the marker appears only after
        ' the other two have been attempted.
        Call subCria_FC_CONVERTE_MMAAAA_DATA()
        Call subCria_FC_SLD_RESTITUICAO_PGTO()
        Call subCria_FC_GP_PERIODO_AP_FALTAS_ESCALA()

    End Sub

    ''' <summary>
    ''' Drops the conversion and balance functions for every owner that has a scalar function by
    ''' those names. The DROP text itself, owner.name, is built by the query.
    ''' FC_GP_PERIODO_AP_FALTAS_ESCALA is never dropped here.
    ''' </summary>
    Private Sub subDropFuncoes()

        glbSQL = "SELECT SYSUSERS.NAME as Usuario, SYSOBJECTS.NAME as nmFuncao, 'DROP FUNCTION ' + SYSUSERS.NAME + '.' + SYSOBJECTS.NAME" & _
                    " as ComandoDropFUNCTION FROM SYSOBJECTS WITH(NOLOCK) INNER JOIN SYSUSERS WITH(NOLOCK)" & _
                    " ON SYSOBJECTS.UID = SYSUSERS.UID" & _
                    " WHERE XTYPE = 'FN'"

        Call supCreateRecordset(glbSQL, _
                                0, _
                                glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, _
                                TipoRecordset.ADODB_KeySet, _
                                glbPlataforma)

        Do While Not glbSnapShot.EOF

            Dim bolExecuta As Boolean = True

            ' Only the two listed names are executed. Every other scalar function in the database
            ' is skipped.
            Select Case glbSnapShot("nmFuncao").Value
                Case "FC_CONVERTE_MMAAAA_DATA",
                     "FC_SLD_RESTITUICAO_PGTO"

                Case Else
                    bolExecuta = False
            End Select

            If bolExecuta Then
                ' Each generated DROP FUNCTION statement is run as it stands, once per matching
                ' owner and name pair.
                Call supCreateRecordset(CStr(glbSnapShot("ComandoDropFUNCTION").Value), _
                                        0, _
                                        glbDataBaseEmpresa, _
                                        glbDatabaseEmpresaODBC, _
                                        TipoRecordset.ADODB_Static, _
                                        glbPlataforma)
            End If

            glbSnapShot.MoveNext()

        Loop

        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Runs Verifica_Tabelas_Anexadas on every company listed in RolEmpresas, in ascending code
    ''' order, sharing one progress window. Companies whose database cannot be opened are skipped.
    ''' </summary>
    Public Sub Verifica_Tabelas_Anexadas_TodasEmpresas(ByVal parMostraProcessamento As clsJanelaProgresso,
                                           Optional ByVal parMdiPrincipal As IWin32Window = Nothing)


        Dim locCdEmpresa As Short
        Dim locRsRolEmpresa As VBLibrary.DAORecordset

        Try

            ' Saves the current company code so the Finally block can reopen that company even if
            ' one of the companies fails.
            locCdEmpresa = glbCdEmpresa

            funCreateRecordsetEx("Select * from RolEmpresas order by cdEmpresa", _
                               dbOpenDynaset, _
                               glbDATABASE, _
                               glbDataBaseODBC, _
                               TipoRecordset.ADODB_Static, _
                               glbPlataforma, _
                               locRsRolEmpresa)

            While Not locRsRolEmpresa.EOF

                ' Opening a company database changes glbCdEmpresa. The later per-company steps use
                ' it to name the target database, for example 'GP0007' for company 7.
                If (Not AbreDatabaseEmpresaSimplificado(locRsRolEmpresa("CdEmpresa").Value)) Then
                    locRsRolEmpresa.MoveNext()
                    Continue While
                End If

                'GLBCdEmpresa foi usado aqui para ver o código da empresa que está no loop. 
                Call Verifica_Tabelas_Anexadas(parMostraProcessamento, parMdiPrincipal, True)

                locRsRolEmpresa.MoveNext()

            End While

        Finally
            ' Runs on both normal and exceptional exit, so the program always ends up connected to
            ' the company it started with.
            AbreDatabaseEmpresaSimplificado(locCdEmpresa)
        End Try


    End Sub

    ''' <summary>
    ''' Runs the full setup on the current company database. When no progress window is passed in,
    ''' it creates and shows its own. Each step is followed by a progress increment only when
    ''' parIncrementarSubProcesso is True. Stored procedures are created only when no other host has
    ''' a session open on this company's database.
    ''' </summary>
    Public Sub Verifica_Tabelas_Anexadas(ByVal parMostraProcessamento As clsJanelaProgresso,
                              Optional ByVal parMdiPrincipal As IWin32Window = Nothing,
                              Optional ByVal parIncrementarSubProcesso As Boolean = True)

        Dim locCriarJanelaProgresso As Boolean = False

        ' A window created here is marked with locCriarJanelaProgresso, so this method also closes
        ' and disposes it at the end.
        If parMostraProcessamento Is Nothing Then

            'Instancia a barra de processamento
            parMostraProcessamento = New clsJanelaProgresso

            'Exibe a janela
            parMostraProcessamento.Show(parMdiPrincipal, "Tabelas anexadas", "Verificando...", False, frmWaitProgressType.Principal, "Tabelas anexadas", , ,,, False)
            locCriarJanelaProgresso = True

        End If

        'sempre cria a visão SQL
        Call Cria_Visao_SQL(parMostraProcessamento, parIncrementarSubProcesso)

        If parIncrementarSubProcesso Then
            parMostraProcessamento.IncrementSubProcess()
        End If

        ' Runs after the views are created, because subCriaFuncoes inspects view owners to decide
        ' whether to drop the existing functions.
        Call subCriaFuncoes(parMostraProcessamento, parIncrementarSubProcesso)

        If parIncrementarSubProcesso Then
            parMostraProcessamento.IncrementSubProcess()
        End If

        If parIncrementarSubProcesso Then
            parMostraProcessamento.SetSubProcessMessage("Contra Cheque Intranet")
        End If

        Call Cria_Visao_Contra_Cheque_Intranet_Sql(False)

        If parIncrementarSubProcesso Then
            parMostraProcessamento.IncrementSubProcess()
        End If

        If parIncrementarSubProcesso Then
            parMostraProcessamento.SetSubProcessMessage("Cadastro de usuários nos sistemas TORRAVO")
        End If

        Call TORRAVO_GP_GrupoUsuarios(False)

        If parIncrementarSubProcesso Then
            parMostraProcessamento.IncrementSubProcess()
        End If

        If parIncrementarSubProcesso Then
            parMostraProcessamento.SetSubProcessMessage("Visões do eSocial")
        End If

        ' The flag is passed to Cria_Visao_eSocial and reset to False before the portal step. Any
        ' change the first call makes to it therefore does not carry over to the second.
        Dim locMostrarMensagemDataBaseInvalido As Boolean = False

        Call Cria_Visao_eSocial(locMostrarMensagemDataBaseInvalido)

        If parIncrementarSubProcesso Then
            parMostraProcessamento.IncrementSubProcess()
        End If


        If parIncrementarSubProcesso Then
            parMostraProcessamento.SetSubProcessMessage("Visões do portal do servidor")
        End If

        locMostrarMensagemDataBaseInvalido = False
        Call Cria_Visao_PortalServidor(locMostrarMensagemDataBaseInvalido)

        If parIncrementarSubProcesso Then
            parMostraProcessamento.IncrementSubProcess()
        End If

        If parIncrementarSubProcesso Then
            parMostraProcessamento.SetSubProcessMessage("Procedures de banco de dados")
        End If

        Dim locProcessName As VBLibrary.DAORecordset
        Dim locDatabase As VBLibrary.DAORecordset

        ' Reads this connection's own host name by matching the session id to @@spid. The name is
        ' used to tell this machine apart from other clients.
        glbSQL = "SELECT spid, hostname FROM master.dbo.sysprocesses WHERE hostname <> '' and spid = (select @@spid)"

        If supCreateRecordset(glbSQL, _
                         dbOpenDynaset, _
                         glbDATABASE, _
                         glbDataBaseODBC, _
                         TipoRecordset.ADODB_KeySet, _
                         glbPlataforma, _
                         locProcessName) Then

            glbSQL = "SELECT spid, hostname, master.dbo.sysdatabases.name FROM master.dbo.sysprocesses, master.dbo.sysdatabases WHERE hostname <> ''"

            ' Lists sessions from other hosts on the company database, named 'GP' plus the company
            ' code padded to four digits. Apostrophes in the host name are doubled so they stay
            ' inside the SQL literal.
            glbSQL = glbSQL & " and master.dbo.sysdatabases.dbid = master.dbo.sysprocesses.dbid and master.dbo.sysdatabases.name = 'GP" & Format(glbCdEmpresa, "0000") & "' and hostname <> '" & Replace(Convert.ToString(locProcessName("HostName").Value), "'", "''") & "'"

            If supCreateRecordset(glbSQL, _
                                 dbOpenDynaset, _
                                 glbDATABASE, _
                                 glbDataBaseODBC, _
                                 TipoRecordset.ADODB_KeySet, _
                                 glbPlataforma, _
                                 locDatabase) Then

                ' Any row means another machine is connected, so creating the stored procedures is
                ' skipped. Both recordsets are closed on either branch.
                If Not locDatabase.EOF Then

                    locDatabase.Close()
                    locProcessName.Close()

                Else

                    locDatabase.Close()
                    locProcessName.Close()

                    ' Reached only when no other host is using the company database.
                    Call Cria_Stored_Procedure_SQLserver()

                End If

                If parIncrementarSubProcesso Then
                    parMostraProcessamento.IncrementSubProcess()
                End If

                ' The final increment and the closing of the window happen only here, inside the
                ' branch where both session queries succeeded.
                If locCriarJanelaProgresso Then

                    parMostraProcessamento.IncrementProcess()

                    'Fecha a janela de processamento
                    parMostraProcessamento.Close()
                    parMostraProcessamento.Dispose()

                End If

            Else

                locProcessName.Close()

            End If

        End If


    End Sub

    ''' <summary>
    ''' Runs only the eSocial and portal view steps, plus the stored procedure check, for every
    ''' company in RolEmpresas. It skips companies that fail to open and restores the original
    ''' company in Finally.
    ''' </summary>
    Public Sub Verifica_Tabelas_Anexadas_eSocial_PortaServidor_TodasEmpresas()

        Dim locCdEmpresa As Short
        Dim locRsRolEmpresa As VBLibrary.DAORecordset

        Try

            locCdEmpresa = glbCdEmpresa

            funCreateRecordsetEx("Select * from RolEmpresas order by cdEmpresa", _
                               dbOpenDynaset, _
                               glbDATABASE, _
                               glbDataBaseODBC, _
                               TipoRecordset.ADODB_Static, _
                               glbPlataforma, _
                               locRsRolEmpresa)

            While Not locRsRolEmpresa.EOF

                If (Not AbreDatabaseEmpresaSimplificado(locRsRolEmpresa("CdEmpresa").Value)) Then
                    locRsRolEmpresa.MoveNext()
                    Continue While
                End If

                'GLBCdEmpresa foi usado aqui para ver o código da empresa que está no loop. 
                Call Verifica_Tabelas_Anexadas_eSocial_PortaServidor()

                locRsRolEmpresa.MoveNext()

            End While

        Finally
            AbreDatabaseEmpresaSimplificado(locCdEmpresa)
        End Try


    End Sub

    ''' <summary>
    ''' A reduced form of Verifica_Tabelas_Anexadas with no progress window. It rebuilds the eSocial
    ''' and portal views, then creates stored procedures when no other host is connected to this
    ''' company's database.
    ''' </summary>
    Public Sub Verifica_Tabelas_Anexadas_eSocial_PortaServidor()

        Dim locMostrarMensagemDataBaseInvalido As Boolean = False
        Dim locProcessName As VBLibrary.DAORecordset
        Dim locDatabase As VBLibrary.DAORecordset

        Call Cria_Visao_eSocial(locMostrarMensagemDataBaseInvalido)

        locMostrarMensagemDataBaseInvalido = False
        Call Cria_Visao_PortalServidor(locMostrarMensagemDataBaseInvalido)

        glbSQL = "SELECT spid, hostname FROM master.dbo.sysprocesses WHERE hostname <> '' and spid = (select @@spid)"

        If supCreateRecordset(glbSQL,
                         dbOpenDynaset,
                         glbDATABASE,
                         glbDataBaseODBC,
                         TipoRecordset.ADODB_KeySet,
                         glbPlataforma,
                         locProcessName) Then

            glbSQL = "SELECT spid, hostname, master.dbo.sysdatabases.name FROM master.dbo.sysprocesses, master.dbo.sysdatabases WHERE hostname <> ''"

            ' The same other-host session query as in Verifica_Tabelas_Anexadas, built from
            ' glbCdEmpresa and the host name of this connection.
            glbSQL = glbSQL & " and master.dbo.sysdatabases.dbid = master.dbo.sysprocesses.dbid and master.dbo.sysdatabases.name = 'GP" & Format(glbCdEmpresa, "0000") & "' and hostname <> '" & Replace(Convert.ToString(locProcessName("HostName").Value), "'", "''") & "'"

            If supCreateRecordset(glbSQL,
                                 dbOpenDynaset,
                                 glbDATABASE,
                                 glbDataBaseODBC,
                                 TipoRecordset.ADODB_KeySet,
                                 glbPlataforma,
                                 locDatabase) Then

                If Not locDatabase.EOF Then

                    locDatabase.Close()
                    locProcessName.Close()

                Else

                    locDatabase.Close()
                    locProcessName.Close()

                    ' Reached only when the session list for the company database is empty for
                    ' every host except this one.
                    Call Cria_Stored_Procedure_SQLserver()
                End If

            Else

                locProcessName.Close()

            End If
        End If

    End Sub

End Module
