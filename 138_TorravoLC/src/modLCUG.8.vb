' Builds the SQL and runs the schema and permission steps that decide which management units (UG)
' a user may work with on a licitation process. MontaSQLVerificaUG picks one of three counting
' queries: expense-linked, extra-budgetary, or organ-based. It delegates the first two to
' MontaSQLProcessoPossuiDespesa, which uses MontaFiltroExisteViradaAnualProcesso to choose the
' expense year. The remaining routines reshape UNIDADEGESTORA into tables or views spanning this
' database and the CM database, check that a requisition's organs or expenses belong to one UG,
' and grant admin users every UG. They share the module globals glbSQL and locSQL and the
' connection globals. The CM routines act only after funAbreBancoCMcetil succeeds.
Imports [AS].Comum
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports SULibrary

Partial Public Module modLCUG

    ''' <summary>
    ''' Returns a query yielding one row with column QtRegistros, the number of matching rows. All
    ''' values are concatenated into the text as numbers, and every branch filters on glbCdUsuario
    ''' having InPossuiPermissao = -1.
    ''' </summary>
    Private Function MontaSQLVerificaUG(ByVal pardtAnoProcesso As Short, ByVal parNrProcesso As Integer, ByVal parcdTipoProcesso As Short, ByVal parcdUG As Integer, ByVal parCdTipoModalidade As Short, ByVal parinRegistroPreco As Boolean, ByVal parAnoContrato As Short) As String

        Dim SQL As String

        ' Processes that have expenses count through their expenses or their extra-budgetary
        ' record. The others fall through to the organ-based query below.
        If funProcessoPossuiDespesa(pardtAnoProcesso, parNrProcesso, parcdTipoProcesso, parCdTipoModalidade, parinRegistroPreco) = True Then

            SQL = MontaSQLProcessoPossuiDespesa(pardtAnoProcesso, parNrProcesso, parcdTipoProcesso, parcdUG, parAnoContrato)

        Else

            SQL = "SELECT COUNT(*) As QtRegistros"
            SQL = SQL & "  FROM PROCESSOLICITATORIO P"
            SQL = SQL & " INNER JOIN INSCON_ORGAO ON INSCON_ORGAO.Id_ProcessoLicitatorio = P.PkId"
            SQL = SQL & " INNER JOIN ORGAO O ON O.Id = INSCON_ORGAO.Id_Orgao"
            ' Expenses are matched to the process's organs by year and reduced organ code, so one
            ' process can yield several rows, one per expense of each organ.
            SQL = SQL & " INNER JOIN DESPESA D ON D.dtAno = O.dtAno"
            SQL = SQL & "        And D.cdOrgaoReduzido = O.cdOrgaoReduzido"
            ' The user's permission is checked on the expense's UG, not on the process's own UG.
            SQL = SQL & " INNER JOIN PermissaoUsuarioXUG PUG ON D.cdUnidadeGestora = PUG.cdUnidadeGestora"
            SQL = SQL & " WHERE P.dtAnoProcesso = " & CStr(pardtAnoProcesso)
            SQL = SQL & "   And P.nrProcesso = " & parNrProcesso
            SQL = SQL & "   And P.cdTipoProcesso = " & CStr(parcdTipoProcesso)
            SQL = SQL & "   And PUG.cdUsuario = " & CStr(glbCdUsuario)
            SQL = SQL & " And PUG.inPossuiPermissao = -1"
            ' The subquery takes the UG row with the latest year not after the process year. With
            ' rows for 2018 and 2021 and process year 2020, the 2018 row is used. Only when that
            ' row's idTipoInstituicao is 1 may the expense UG stand in for the process UG.
            SQL = SQL & " And CASE WHEN (SELECT UG.idTipoInstituicao FROM UNIDADEGESTORA UG"
            SQL = SQL & "                 WHERE UG.cdUnidadeGestora = P.cdUnidadeGestora"
            SQL = SQL & "                   And UG.DTANO = (SELECT Max(UG2.dtano) FROM UNIDADEGESTORA UG2"
            SQL = SQL & "                                    WHERE UG.cdUnidadeGestora = UG2.cdUnidadeGestora"
            SQL = SQL & "                                      And UG2.dtano <= " & CStr(pardtAnoProcesso) & ")) = 1 THEN"
            ' Example with parcdUG 7, process UG 5 and expense UG 7: for institution type 1 the
            ' CASE yields 7 and the row counts. For any other type it yields 5 and the row is
            ' dropped.
            SQL = SQL & "          CASE WHEN P.cdUnidadeGestora = " & CStr(parcdUG) & " THEN"
            SQL = SQL & "               P.cdUnidadeGestora"
            SQL = SQL & "          ELSE "
            SQL = SQL & "               D.cdUnidadeGestora"
            SQL = SQL & "          END"
            SQL = SQL & "      ELSE"
            SQL = SQL & "          P.cdUnidadeGestora"
            SQL = SQL & "      END = " & CStr(parcdUG)
        End If

        Return SQL

    End Function

    ''' <summary>
    ''' A process absent from ProcessoExtraOrcamentario is counted through its linked expenses.
    ''' Otherwise it is counted through its extra-budgetary record's UG. Either way a row passes
    ''' when the process UG or the linked UG equals parcdUG.
    ''' </summary>
    Private Function MontaSQLProcessoPossuiDespesa(ByVal pardtAnoProcesso As Short, ByVal parNrProcesso As Integer, ByVal parcdTipoProcesso As Short, ByVal parcdUG As Integer, ByVal parAnoContrato As Integer) As String

        ' This pre-check runs at once against the database to choose which query text to return.
        If clsSQL.RetornaValorSqlInteiro("SELECT COUNT(*) As QtRegistros" &
                                         "  FROM ProcessoExtraOrcamentario " &
                                         " WHERE DtAnoProcesso = " & pardtAnoProcesso &
                                         "   AND NrProcesso = " & parNrProcesso &
                                         "   AND CdTipoProcesso = " & CStr(parcdTipoProcesso), "QtRegistros") = 0 Then


            ' The year filter from MontaFiltroExisteViradaAnualProcesso begins with " And" and is
            ' placed right after the Despesa join. It therefore becomes part of that ON condition
            ' rather than the WHERE clause.
            Return "SELECT COUNT(*) As QtRegistros " &
                   " FROM ProcessoLicitatorio " &
                   " INNER JOIN INSCON_DESPESA ON INSCON_DESPESA.Id_ProcessoLicitatorio = ProcessoLicitatorio.PkId " &
                   " INNER JOIN Despesa ON Despesa.Id = INSCON_DESPESA.Id_Despesa" &
                         MontaFiltroExisteViradaAnualProcesso(pardtAnoProcesso, parNrProcesso, parcdTipoProcesso, parAnoContrato) &
                   " INNER JOIN PermissaoUsuarioXUG ON despesa.cdunidadegestora = permissaousuarioxug .cdunidadegestora" &
                   " WHERE ProcessoLicitatorio.dtAnoProcesso = " & pardtAnoProcesso &
                   " And ProcessoLicitatorio.cdTipoProcesso = " & parcdTipoProcesso &
                   " And ProcessoLicitatorio.nrProcesso = " & parNrProcesso &
                   " And permissaousuarioxug.cdusuario = " & glbCdUsuario &
                   " And permissaousuarioxug.inpossuipermissao = -1" &
                   " And (ProcessoLicitatorio.cdUnidadeGestora = " & parcdUG &
                   " Or Despesa.cdUnidadeGestora = " & parcdUG & ")"

        Else

            ' The extra-budgetary record is matched on year, number and type. Permission is
            ' checked on its CdUG instead of on any expense.
            Return "SELECT COUNT(*) As QtRegistros" &
                   " FROM ProcessoLicitatorio " &
                   " INNER JOIN ProcessoExtraOrcamentario ON ProcessoExtraOrcamentario.dtAnoProcesso = ProcessoLicitatorio.dtAnoProcesso And " &
                   " ProcessoExtraOrcamentario.NrProcesso = ProcessoLicitatorio.nrProcesso And " &
                   " ProcessoExtraOrcamentario.CdTipoProcesso = ProcessoLicitatorio.CdTipoProcesso " &
                   " INNER JOIN PermissaoUsuarioxUG ON ProcessoExtraOrcamentario.CdUG = PermissaoUsuarioxUG.CdUnidadeGestora " &
                   " WHERE ProcessoLicitatorio.dtAnoProcesso = " & pardtAnoProcesso &
                   " And ProcessoLicitatorio.CdTipoProcesso = " & parcdTipoProcesso &
                   " And ProcessoLicitatorio.NrProcesso = " & parNrProcesso &
                   " And PermissaoUsuarioxUG.CdUsuario = " & glbCdUsuario &
                   " And PermissaoUsuarioxUG.InPossuiPermissao = -1" &
                   " And (ProcessoLicitatorio.cdUnidadeGestora = " & parcdUG &
                   " Or ProcessoExtraOrcamentario.CdUG = " & parcdUG & ")"
        End If
    End Function
    ''' <summary>
    ''' Returns a join fragment restricting Despesa.DtAno. It uses the contract year for a process
    ''' with an annual rollover, else the process year. For example, process year 2020 with rollover
    ''' and contract year 2021 gives " And Despesa.DtAno = 2021".
    ''' </summary>
    Private Function MontaFiltroExisteViradaAnualProcesso(ByVal pardtAnoProcesso As Short, ByVal parNrProcesso As Integer, ByVal parcdTipoProcesso As Short, ByVal parAnoContrato As Short) As String

        If modLCXREF.XRefExisteProcessoViradaAnual(pardtAnoProcesso, parNrProcesso, parcdTipoProcesso) Then

            Return (" And Despesa.DtAno = " & parAnoContrato)

        Else

            Return (" And Despesa.DtAno = " & pardtAnoProcesso)

        End If
    End Function
    ''' <summary>
    ''' Runs only when the CM database opens and has no UNIDADEGESTORALC. It then copies the
    ''' pre-2013 UG rows of this database into that new table and rebuilds the CM's UNIDADEGESTORA
    ''' as a view over both sources. Returns False only when a step fails or raises; both a skipped
    ''' run and a finished one return True.
    ''' </summary>
    Public Function funVerificaUG_CMxLC() As Boolean

        Dim objRecordsetCM As DAORecordset
        Dim objRecordsetLC As DAORecordset

        Dim IDBanco As String

        Dim locDatabaseODBCCM As String
        Dim locDatabaseODBC As String

        locDatabaseODBCCM = ""
        locDatabaseODBC = ""


        Try
            ' The result stays False unless the end of the Try is reached, so every Exit Function
            ' below reports failure.
            funVerificaUG_CMxLC = False
            IDBanco = ""
            If funAbreBancoCMcetil(IDBanco) <> 0 Then


                ' Extracts the database name from the ODBC connect string: the text after
                ' "DATABASE=" (9 characters) up to the next ";". For example
                ' "DSN=x;DATABASE=Foo;UID=y" gives "Foo".
                locDatabaseODBCCM = Mid(glbDatabaseODBCCM.Connect, InStr(UCase(glbDatabaseODBCCM.Connect), "DATABASE=") + 9)
                If InStr(locDatabaseODBCCM, ";") > 0 Then
                    locDatabaseODBCCM = Mid(locDatabaseODBCCM, 1, InStr(locDatabaseODBCCM, ";") - 1)
                End If

                locDatabaseODBC = Mid(glbDataBaseODBC.Connect, InStr(UCase(glbDataBaseODBC.Connect), "DATABASE=") + 9)
                If InStr(locDatabaseODBC, ";") > 0 Then
                    locDatabaseODBC = Mid(locDatabaseODBC, 1, InStr(locDatabaseODBC, ";") - 1)
                End If


                ' When the CM already has UNIDADEGESTORALC the whole migration is skipped, so it
                ' runs at most once per CM database.
                locSQL = "SELECT * FROM SYSOBJECTS WHERE name = 'UNIDADEGESTORALC'"

                If Not supCreateRecordset(locSQL, 0, glbDatabaseCM, glbDatabaseODBCCM, TipoRecordset.tpSnapshot, glbPlataforma, objRecordsetCM) Then Exit Function

                If objRecordsetCM.EOF Then

                    ' SELECT INTO creates UNIDADEGESTORALC in the CM database from this database's
                    ' UnidadeGestora, reached by the three-part name built above. idSituacao is
                    ' fixed to 0 for every copied row.
                    glbSQL = "SELECT "
                    glbSQL = glbSQL & "     cdUnidadeGestora  "
                    glbSQL = glbSQL & "    ,dsUnidadeGestora  "
                    glbSQL = glbSQL & "    ,cdugtce           "
                    glbSQL = glbSQL & "    ,dtano             "
                    glbSQL = glbSQL & "    ,0  as idSituacao  "
                    glbSQL = glbSQL & "    ,idTipoInstituicao "
                    glbSQL = glbSQL & "    ,nrCNPJ "
                    glbSQL = glbSQL & " INTO UNIDADEGESTORALC "
                    glbSQL = glbSQL & " FROM " & locDatabaseODBC & ".DBO.UnidadeGestora"
                    glbSQL = glbSQL & " WHERE DTANO < 2013"

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseCM, glbDatabaseODBCCM, TipoRecordset.tpDBO, glbPlataforma) Then Exit Function

                    ' The existing UNIDADEGESTORA must be dropped before a view of that name can
                    ' be created. xtype "V" picks DROP VIEW; any other type is dropped as a table.
                    glbSQL = "SELECT xtype FROM SYSOBJECTS WHERE name = 'UNIDADEGESTORA'"

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseCM, glbDatabaseODBCCM, TipoRecordset.tpSnapshot, glbPlataforma, objRecordsetLC) Then Exit Function

                    If Not objRecordsetLC.EOF Then
                        If Trim(objRecordsetLC("xtype").Value) = "V" Then
                            glbSQL = "DROP VIEW UNIDADEGESTORA"
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCM, glbDatabaseODBCCM, TipoRecordset.tpDBO, glbPlataforma) Then Exit Function
                        Else
                            glbSQL = "DROP TABLE UNIDADEGESTORA"
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCM, glbDatabaseODBCCM, TipoRecordset.tpDBO, glbPlataforma) Then Exit Function

                        End If



                        ' The view merges the CM rows with the copied rows up to 2012. CM rows
                        ' whose code and vigency year already appear in the copy are left out. A
                        ' copied dtano such as 2010 becomes the date 2010-01-01, and UNION removes
                        ' identical rows.
                        glbSQL = "CREATE VIEW UnidadeGestora AS " &
                        " SELECT " &
                        "           cdUnidadeGestora, " &
                        "           dsUnidadeGestora COLLATE Latin1_General_CI_AS as dsUnidadeGestora , " &
                        "           CAST(cdUnidadeGestoraTCE AS VARCHAR(11)) AS cdUnidadeGestoraTCE, " &
                        "           dtVigencia, " &
                        "           idSituacao, " &
                        "           idTipoInstituicao, " &
                        "           nrCNPJ " &
                        " FROM UnidadeGestoraCM " &
                        " WHERE cdUnidadeGestora NOT IN " &
                        "    (     " &
                        "      SELECT UnidadeGestoraLC.cdUnidadeGestora " &
                        "      FROM UnidadeGestoraLC  " &
                        "      WHERE UnidadeGestoraLC.cdUnidadeGestora = UnidadeGestoraCM.cdUnidadeGestora  " &
                        "        AND UnidadeGestoraLC.dtAno = Year(UnidadeGestoraCM.dtVigencia)  " &
                        "    ) " &
                        " " &
                        " UNION " &
                        " SELECT " &
                        "         cdUnidadeGestora, " &
                        "         CAST(dsUnidadeGestora AS VARCHAR(40))                 AS dsUnidadeGestora,    " &
                        "         cdugtce                                               AS cdUnidadeGestoraTCE, " &
                        "         Cast (Cast (dtano AS VARCHAR) + '-01-01' AS DATETIME) AS dtVigencia,          " &
                        "         idSituacao,                                                                     " &
                        "         idTipoInstituicao,                                                             " &
                        "         nrCNPJ                                                                        " &
                        " FROM UnidadeGestoraLC " &
                        " WHERE  dtano <= 2012 "


                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCM, glbDatabaseODBCCM, TipoRecordset.tpDBO, glbPlataforma) Then Exit Function
                    End If
                    objRecordsetLC.Close()
                End If


                objRecordsetCM.Close()
            End If


            ' Also reached when funAbreBancoCMcetil returns 0 and nothing was done.
            funVerificaUG_CMxLC = True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Widens CDUGTCE of this database's UNIDADEGESTORA from int to VARCHAR(11), the type the CM
    ''' view casts cdUnidadeGestoraTCE to. Returns True when the object is missing, is not a user
    ''' table, or the column is not int. Returns False only when a query fails or raises.
    ''' </summary>
    Public Function funVerificaEstruturaTabUNIDADEGESTORA() As Boolean

        Dim objRecordset As DAORecordset
        Dim objRecordset_CDUGTCE As DAORecordset

        Try

            funVerificaEstruturaTabUNIDADEGESTORA = False

            ' XTYPE = 'U' limits the check to a real table, so a UNIDADEGESTORA view is left
            ' alone.
            locSQL = "SELECT NAME FROM SYSOBJECTS WHERE NAME = 'UNIDADEGESTORA' AND XTYPE = 'U'"

            If Not supCreateRecordset(locSQL, 0,
                                       glbDatabase, glbDataBaseODBC,
                                       TipoRecordset.tpSnapshot, glbPlataforma, objRecordset) Then Exit Function

            If Not objRecordset.EOF Then

                locSQL = "SELECT DATA_TYPE FROM INFORMATION_SCHEMA.COLUMNS"
                locSQL = locSQL & " WHERE TABLE_NAME = 'UNIDADEGESTORA'"
                locSQL = locSQL & " AND COLUMN_NAME = 'CDUGTCE'"

                If Not supCreateRecordset(locSQL, 0,
                                           glbDatabase, glbDataBaseODBC,
                                           TipoRecordset.tpSnapshot, glbPlataforma, objRecordset_CDUGTCE) Then Exit Function

                If Not objRecordset_CDUGTCE.EOF Then
                    ' Only the int type is converted; any other column type is kept as it is.
                    If objRecordset_CDUGTCE("data_type").Value = "int" Then

                        locSQL = "ALTER TABLE UNIDADEGESTORA ALTER COLUMN CDUGTCE VARCHAR(11)"

                        If Not supCreateRecordset(locSQL, 0,
                                                   glbDatabase, glbDataBaseODBC,
                                                   TipoRecordset.tpDBO, glbPlataforma) Then Exit Function

                    End If
                End If
                objRecordset_CDUGTCE.Close()
            End If
            objRecordset.Close()

            funVerificaEstruturaTabUNIDADEGESTORA = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function
    ''' <summary>
    ''' Replaces this database's UNIDADEGESTORA table with views over the CM database's
    ''' UNIDADEGESTORA and UNIDADEGESTORALC. It does so only when integration is on, the CM database
    ''' opens and UNIDADEGESTORALC exists there. On error it rolls back, shows the translated
    ''' message and resumes.
    ''' </summary>
    Public Sub subCriaUnidadeGestora()
        Dim objRecordset As DAORecordset

        On Error GoTo Err_Renamed

        ' This local locSQL hides the module-level one, so the other routines' SQL text is not
        ' touched here.
        Dim locSQL As String
        Dim locDatabase As String

        locSQL = ""
        locDatabase = ""


        If glbInIntegradoCM = False Then Exit Sub

        Dim IDBanco As String
        IDBanco = ""
        If funAbreBancoCMcetil(IDBanco) = 0 Then Exit Sub

        locSQL = "SELECT NAME FROM SYSOBJECTS WHERE NAME = 'UNIDADEGESTORALC'"
        If Not supCreateRecordset(locSQL, 0, glbDatabaseCM, glbDatabaseODBCCM, TipoRecordset.tpSnapshot, glbPlataforma, objRecordset) Then GoTo Err_Renamed

        ' UNIDADEGESTORALC exists only after funVerificaUG_CMxLC has run, so that routine must
        ' come first for the views created here to have a source.
        If Not objRecordset.EOF Then

            ' The table must go before the view with the same name can be created in the next
            ' step.
            locSQL = " DROP TABLE UNIDADEGESTORA "
            If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpDBO, glbPlataforma) Then GoTo Err_Renamed


            locDatabase = Mid(glbDatabaseODBCCM.Connect, InStr(UCase(glbDatabaseODBCCM.Connect), "DATABASE=") + 9)

            If InStr(locDatabase, ";") > 0 Then
                locDatabase = Mid(locDatabase, 1, InStr(locDatabase, ";") - 1)
            End If

            ' The view keeps the local column names DTANO and cdUGTCE that the counting queries in
            ' this module read. It derives DTANO as YEAR(dtVigencia) and renames
            ' cdUnidadeGestoraTCE to cdUGTCE.
            locSQL = " CREATE VIEW UNIDADEGESTORA AS "
            locSQL = locSQL & " SELECT "
            locSQL = locSQL & "        YEAR(dtVigencia) as DTANO,"
            locSQL = locSQL & "        cdUnidadeGestora,"
            locSQL = locSQL & "        dsUnidadeGestora,"
            locSQL = locSQL & "        idTipoInstituicao,"
            locSQL = locSQL & "        cdUnidadeGestoraTCE As cdUGTCE"
            locSQL = locSQL & " FROM " & locDatabase & " .dbo.UNIDADEGESTORA"
            If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpDBO, glbPlataforma) Then GoTo Err_Renamed


            ' Exposes the CM copy under the same name here, so both databases read one set of
            ' rows.
            locSQL = " CREATE VIEW UNIDADEGESTORALC AS "
            locSQL = locSQL & " SELECT "
            locSQL = locSQL & "        DTANO,"
            locSQL = locSQL & "        cdUnidadeGestora,"
            locSQL = locSQL & "        dsUnidadeGestora,"
            locSQL = locSQL & "        idTipoInstituicao,"
            locSQL = locSQL & "        cdUGTCE, "
            locSQL = locSQL & "        idSituacao "

            locSQL = locSQL & " FROM " & locDatabase & " .dbo.UNIDADEGESTORALC"

            If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpDBO, glbPlataforma) Then GoTo Err_Renamed

        End If

        Exit Sub


Err_Renamed:
        supRollback()

        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Resume

    End Sub

    ''' <summary>
    ''' Returns True when, for every organ of the research parNrProcesso in that year, Despesa holds
    ''' at least one expense of that organ in the given UG. A research with no organs also returns
    ''' True, while a failed query returns the default False.
    ''' </summary>
    Public Function fugValidaUGOrgaosRequisicao(ByVal pardtAnoProcesso As Short,
                                                ByVal parcdUnidadeGestora As Short,
                                                ByVal parNrProcesso As Double) As Boolean

        Dim uObjRs_Orgao As DAORecordset
        Dim uObjRs_Despesa As DAORecordset

        glbSQL = "SELECT cdOrgaoReduzido FROM ORGAOPESQUISA"
        glbSQL = glbSQL & " WHERE nrPesquisa = " & parNrProcesso
        glbSQL = glbSQL & " AND dtAnoPesquisa = " & pardtAnoProcesso

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapshot, glbPlataforma, uObjRs_Orgao) Then Exit Function

        ' The first organ without a matching expense ends the loop with False. For example, organs
        ' 10 and 20 where only 10 has an expense in the UG give False.
        While Not uObjRs_Orgao.EOF

            glbSQL = "SELECT cdDespesa, cdUnidadeGestora"
            glbSQL = glbSQL & " FROM Despesa"
            glbSQL = glbSQL & " WHERE cdOrgaoReduzido = " & uObjRs_Orgao("cdOrgaoReduzido").Value
            glbSQL = glbSQL & " AND dtAno = " & pardtAnoProcesso
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & parcdUnidadeGestora

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapshot, glbPlataforma, uObjRs_Despesa) Then Exit Function
            If uObjRs_Despesa.EOF Then
                fugValidaUGOrgaosRequisicao = False
                Exit Function

            End If
            uObjRs_Orgao.MoveNext()
        End While
        fugValidaUGOrgaosRequisicao = True
    End Function

    ''' <summary>
    ''' Runs the same expense query twice, first for all expenses of the research and then
    ''' restricted to the UG. It returns True when both counts match, meaning every linked expense
    ''' belongs to the UG.
    ''' </summary>
    Public Function fugValidaTodasUGsDepesaRequisicao(ByVal parcdUnidadeGestora As Short,
                                                      ByVal pardtAnoProcesso As Short,
                                                      ByVal parNrProcesso As Integer,
                                                      ByVal parcdTipoProcesso As Short) As Boolean

        Dim uObjRs_Despesa As VBLibrary.DAORecordset
        Dim uObjRs_DespesaxUG As VBLibrary.DAORecordset

        fugValidaTodasUGsDepesaRequisicao = False

        glbSQL = "SELECT PROCESSODESPESAPESQUISA.cdDespesa, Despesa.cdUnidadeGestora "
        glbSQL = glbSQL & " FROM PROCESSODESPESAPESQUISA "
        glbSQL = glbSQL & " INNER JOIN Despesa "
        glbSQL = glbSQL & "         ON Despesa.dtAno     = PROCESSODESPESAPESQUISA.dtAnoExercicio"
        glbSQL = glbSQL & "        AND Despesa.cdDespesa = PROCESSODESPESAPESQUISA.cdDespesa"
        glbSQL = glbSQL & " WHERE PROCESSODESPESAPESQUISA.dtAnoExercicio = " & pardtAnoProcesso
        glbSQL = glbSQL & "   AND PROCESSODESPESAPESQUISA.NrPesquisa = " & parNrProcesso

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapshot, glbPlataforma, uObjRs_Despesa) Then Exit Function

        ' The UG filter is appended to the previous glbSQL text, so the second query is the first
        ' plus this condition.
        glbSQL = glbSQL & "  AND Despesa.cdUnidadeGestora = " & parcdUnidadeGestora

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapshot, glbPlataforma, uObjRs_DespesaxUG) Then Exit Function

        ' For example, 3 linked expenses of which 2 are in the UG give 3 against 2 and so False.
        ' With no linked expenses the result is 0 = 0, so True.
        fugValidaTodasUGsDepesaRequisicao = uObjRs_Despesa.RecordCount = uObjRs_DespesaxUG.RecordCount

    End Function

    ''' <summary>
    ''' Grants every UG to users of administrator groups. Each admin user with any permission row at
    ''' 0 has all of their 0 rows set to -1, the value the counting queries treat as permitted.
    ''' </summary>
    Public Sub subAtualizaPermissaoUGUsuarioAdministrador()

        Dim objRecordset01 As DAORecordset


        On Error GoTo Err_subAtualizaPermissaoUGUsuarioAdministrador

        ' DISTINCT yields each admin user once even when they have several denied UGs or belong to
        ' several admin groups.
        If Not supCreateRecordset("SELECT DISTINCT GU.cdUsuario FROM GrupoUsuarios_Usuario GU" &
                                " INNER JOIN GRUPOUSUARIOS G ON GU.cdGrupoUsuarios = G.cdGrupoUsuarios" &
                                " INNER JOIN PERMISSAOUSUARIOxUG P ON P.cdUsuario = GU.cdUsuario" &
                                " WHERE G.inAdministrador = -1" &
                                "   AND P.InPossuiPermissao = 0",
                               0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapshot, glbPlataforma,
                               objRecordset01) Then GoTo Err_subAtualizaPermissaoUGUsuarioAdministrador

        If Not objRecordset01.EOF Then


            Do While Not objRecordset01.EOF
                ' One UPDATE per user sets all of that user's denied rows at once. A failure jumps
                ' to the handler, which rolls back and reports the error.
                If Not supCreateRecordset("UPDATE PERMISSAOUSUARIOxUG SET InPossuiPermissao = -1" &
                                      " WHERE cdUsuario = " & objRecordset01("cdUsuario").Value &
                                      "   AND InPossuiPermissao = 0", 0, glbDatabase, glbDataBaseODBC,
                                     TipoRecordset.tpDBO, glbPlataforma) Then GoTo Err_subAtualizaPermissaoUGUsuarioAdministrador
                objRecordset01.MoveNext()
            Loop
        End If

        objRecordset01.Close()

        Exit Sub

Err_subAtualizaPermissaoUGUsuarioAdministrador:

        supRollback()
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Sub

End Module
