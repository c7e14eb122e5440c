' Prepares data for an accounting integration run tied to a reference date. It creates a movement
' table when an audit check does not return True, and loads the month's ICTipo rows into
' locContainerICTipo. It also deletes ICMovimentoArquivo rows for one launch date, gathers the
' month's event codes into locVerbas while setting locVerbaFGTS, turns a dotted mask into a
' pattern, and replaces a table's primary key. Most routines build SQL in the shared glbSQL and
' run it through supCreateRecordset against the company database, while the key rebuild runs
' through glbDataBaseODBC.
Imports SULibrary
Imports VBLibrary

Partial Public Class clsTriggerTCEES_GPCP
    Implements clsTriggerTCE_GPCP


    ''' <summary>
    ''' PTabela is concatenated into the statement unquoted, so it must already be a valid table
    ''' identifier; every column is created nullable and no key is defined.
    ''' </summary>
    Private Sub zzzCriaTabelaTempMovimento(PTabela)
        ' The table is built and created only when AuditaBaseDados does not return True for this
        ' table name.
        If AuditaBaseDados("GP", PTabela, "", "", 0) <> True Then
            glbSQL = "CREATE TABLE " & PTabela & " ("

            glbSQL = glbSQL & " [dtLancamento] [datetime] NULL ,"

            glbSQL = glbSQL & " [tpCalculo] [smallint] NULL ,"

            glbSQL = glbSQL & " [sqHabilitacao] [smallint] NULL ,"

            glbSQL = glbSQL & " [cdLocalContabil] [smallint] NULL ,"

            glbSQL = glbSQL & " [cdVerba] [smallint] NULL ,"

            glbSQL = glbSQL & " [cdVerbaRetencao] [smallint] NULL ,"

            glbSQL = glbSQL & " [cdTipoDespesa] [varchar] (50) NULL ,"

            glbSQL = glbSQL & " [dsDespesaLotacao] [varchar] (50) NULL ,"

            glbSQL = glbSQL & " [dsConta] [varchar] (200) NULL,"

            glbSQL = glbSQL & " [cdCategoriaEconomica] [varchar] (100) NULL,"

            glbSQL = glbSQL & " [cdCategoriaRetencao] [varchar] (100) NULL,"

            glbSQL = glbSQL & " [idLancamento] [varchar] (1) NULL ,"

            glbSQL = glbSQL & " [tpNatureza] [varchar] (1) NULL ,"

            glbSQL = glbSQL & " [inRetificacao] [varchar] (1)  NULL ,"

            glbSQL = glbSQL & " [cdLotacao] [varchar] (100) NULL,"

            glbSQL = glbSQL & " [cdTipoDespesaRetencao] [smallint] NULL, "

            glbSQL = glbSQL & " [inDeduzirRetificacao] [smallint] NULL,"

            glbSQL = glbSQL & " [vlLotacao] [float] NULL) "

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) <> True Then
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selects integration type 1 for the month and year of pardataDe; for a date in March 2024 the
    ''' filter becomes nrMesExercicio =03 and nrAnoExercicio =2024, and the rows are loaded into
    ''' locContainerICTipo by CarregaSQL_GPEmpresa.
    ''' </summary>
    Private Sub zzzAbreICTipo(ByVal pardataDe As String)
        glbSQL = "Select * from ICTipo"
        glbSQL = glbSQL & " where cdTipoIntegracao = 1"
        glbSQL = glbSQL & "   and nrMesExercicio =" & VB6Methods.Format6(pardataDe, "MM", 0, 0)
        glbSQL = glbSQL & "   and nrAnoExercicio =" & VB6Methods.Format6(pardataDe, "YYYY", 0, 0)

        CarregaSQL_GPEmpresa(glbSQL, locContainerICTipo)

    End Sub


    ''' <summary>
    ''' Keeps the first PNivel dot-separated segments of the mask, joins them without dots and turns
    ''' every '#' into '?'. For example, mask "##.###.##" with level 2 takes "##", then "###",
    ''' giving "#####" and finally "?????". A PNivel of zero or less skips the loop and returns an
    ''' empty string.
    ''' </summary>
    Private Function zzzMontaLotacaoOrg(PMascara, PNivel) As String
        Dim lorLotacao As String
        Dim lorMascara As String
        Dim lorNivel As Short
        lorLotacao = ""
        lorMascara = PMascara

        For lorNivel = 1 To PNivel
            If InStr(1, lorMascara, ".", vbBinaryCompare) = 0 Then
                lorLotacao = lorLotacao & lorMascara
            Else
                If lorNivel = PNivel Then

                    lorLotacao = lorLotacao & Mid(lorMascara, 1, InStr(1, lorMascara, ".", vbBinaryCompare) - 1)
                Else
                    lorLotacao = lorLotacao & Mid(lorMascara, 1, InStr(1, lorMascara, ".", vbBinaryCompare) - 1)
                End If
                ' Drops the consumed segment and its dot, so the next pass reads the following
                ' segment.
                lorMascara = Mid(lorMascara, InStr(1, lorMascara, ".", vbBinaryCompare) + 1)
            End If
        Next lorNivel

        ' Each pass replaces one '#', so the loop ends once none remain; '?' matches a single
        ' character in Jet LIKE patterns.
        While InStr(1, lorLotacao, "#", vbBinaryCompare) <> 0
            Mid(lorLotacao, InStr(1, lorLotacao, "#", vbBinaryCompare), 1) = "?"
        End While


        zzzMontaLotacaoOrg = lorLotacao
    End Function

    ''' <summary>
    ''' The date is written as MM/DD/YYYY between # signs, the Jet date literal form, so only rows
    ''' whose dtLancamento equals that date value are removed.
    ''' </summary>
    Private Sub zzzDeletaRegistrosICMovimentoArquivo(ByVal pardataDe As String)

        If supCreateRecordset("DELETE FROM ICMovimentoArquivo  " & _
                              " WHERE      " & _
                              "  dtLancamento = #" & VB6Methods.Format6(pardataDe, "MM/DD/YYYY", 0, 0) & "# ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) <> True Then
        End If

    End Sub

    ''' <summary>
    ''' Lists each distinct event code in ICEvento for the year and month of pardataDe and appends
    ''' it to locVerbas with a trailing comma, for example "10,25,". locVerbas is not cleared here,
    ''' so repeated calls keep adding to it. After the loop, locVerbaFGTS holds the flag of the last
    ''' code read.
    ''' </summary>
    Private Sub zzzSelecionaVerbas(ByVal pardataDe As String)

        glbSQL = "select cdEvento as cdVerba from ICEvento"
        glbSQL = glbSQL & " where cdEvento > 0"
        glbSQL = glbSQL & " and nrAnoExercicio = " & VB6Methods.Format6(pardataDe, "YYYY", 0, 0)
        glbSQL = glbSQL & " and nrMesExercicio = " & VB6Methods.Format6(pardataDe, "MM", 0, 0)
        glbSQL = glbSQL & " group by cdEvento "

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) = True Then

            Dim laryTemp() As Object
            ReDim laryTemp(0)

            While snpWork.EOF = False
                locVerbas &= snpWork("cdverba").Value & ","

                ' laryTemp grows by one slot per code, and that slot is filled only when the code
                ' is flagged.
                ReDim Preserve laryTemp(VB6ArrayMethods.UBound6(laryTemp, 1) + 1)

                ' Reset per code so a flag set for the previous code does not carry over.
                locVerbaFGTS = False

                Select Case snpWork("cdverba").Value
                    Case 1285, 1147, 1148, 1237, 1118, 1240, 1117, 1383, 1387, 1382, 1386, 1389, 1388, 1238, 1130, 1129, 1385, 1384, 1175
                        locVerbaFGTS = True
                    Case Else
                        ' For codes outside the fixed list, the code's formula is joined to
                        ' BaseFormula rows of type VM or VI. These rows are read through
                        ' glbSnapShot, so the outer cursor snpWork is left in place.
                        glbSQL = "Select * from BaseFormula,Verba"
                        glbSQL &= " where Verba.cdVerba = " & snpWork("cdverba").Value
                        glbSQL = glbSQL & "   and BaseFormula.cdFormula = Verba.cdFormula"
                        glbSQL = glbSQL & "   and (TpLancamento = 'VM' or TpLancamento = 'VI')"

                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = True Then

                            While glbSnapShot.EOF = False

                                Select Case glbSnapShot("CDCONTEUDO").Value
                                    ' Same code list as the direct check; a single matching
                                    ' CDCONTEUDO is enough to flag the event, and nothing in the
                                    ' inner loop clears the flag again.
                                    Case 1285, 1147, 1148, 1237, 1118, 1240, 1117, 1383, 1387, 1382, 1386, 1389, 1388, 1238, 1130, 1129, 1385, 1384, 1175
                                        locVerbaFGTS = True
                                End Select
                                glbSnapShot.MoveNext()
                            End While
                            glbSnapShot.Close()
                        End If
                End Select

                If locVerbaFGTS Then
                    laryTemp(VB6ArrayMethods.UBound6(laryTemp, 1)) = snpWork("cdverba").Value
                End If

                snpWork.MoveNext()
            End While
            snpWork.Close()
        End If

    End Sub

    ''' <summary>
    ''' Replaces a table's primary key in database parnmBanco by dropping the old key, with its
    ''' index and statistics, and every foreign key constraint of the table, then adding parnmPKNova
    ''' over parnmCamposNovaPK. The result stays False if the catalog query fails, a constraint drop
    ''' fails, the new key cannot be added or any exception is thrown.
    ''' </summary>
    Private Function zzzfunRemoveAlteraPKTabela(ByVal parnmBanco As String, ByVal parnmTabela As String, _
                                                ByVal parnmPKAnterior As String, ByVal parnmPKNova As String, _
                                                ByVal parnmCamposNovaPK As String) As Boolean
        Dim lorSQL As String
        Dim lorsnpTemp As DAORecordset
        Dim lorDados As DAOField
        Dim lorDataBasePrincipal As String
        lorSQL = ""
        Try
            ' Extracts the current database name from the connection string, for example
            ' "DSN=x;DATABASE=Folha;UID=y" gives "Folha", so the context can be switched back
            ' after the USE statements.
            lorDataBasePrincipal = glbDataBaseODBC.Connect
            lorDataBasePrincipal = Mid(lorDataBasePrincipal, InStr(lorDataBasePrincipal, "DATABASE=") + 9)
            If InStr(lorDataBasePrincipal, ";") > 0 Then
                lorDataBasePrincipal = Mid(lorDataBasePrincipal, 1, InStr(lorDataBasePrincipal, ";") - 1)
            End If
            ' Each catalog row is typed as CONSTRAINT when a PK, FK or U object shares the index
            ' name, as STATISTICS when the status mask bits are set, and as INDEX otherwise. Only
            ' the index named parnmPKAnterior is considered.
            lorSQL = "SELECT"
            lorSQL = lorSQL & "   CASE"
            lorSQL = lorSQL & "     WHEN EXISTS (SELECT"
            lorSQL = lorSQL & "                    '*'"
            lorSQL = lorSQL & "                  FROM"
            lorSQL = lorSQL & "                     " & parnmBanco & ".dbo.Sysobjects AS Sysobjects "
            lorSQL = lorSQL & "                  WHERE  Sysobjects.Name = Sysindexes.Name"
            lorSQL = lorSQL & "                     AND Sysobjects.Parent_obj =  Object_Id('" & Replace(parnmBanco, "'", "''") & ".dbo." & Replace(parnmTabela, "'", "''") & " ')"
            lorSQL = lorSQL & "                     AND Sysobjects.Xtype IN ('PK', 'FK', 'U'))"
            lorSQL = lorSQL & "       THEN 'CONSTRAINT'"
            lorSQL = lorSQL & "     WHEN Sysindexes.Status & (64 | 8388608) > 0"
            lorSQL = lorSQL & "       THEN 'STATISTICS'"
            lorSQL = lorSQL & "     ELSE 'INDEX'"
            lorSQL = lorSQL & "   END             AS TYPE,"
            lorSQL = lorSQL & "   Sysindexes.Name AS Name"
            lorSQL = lorSQL & " FROM"
            lorSQL = lorSQL & "   " & parnmBanco & ".dbo.Sysindexes AS Sysindexes,"
            lorSQL = lorSQL & "   " & parnmBanco & ".dbo.Sysindexkeys AS Sysindexkeys"
            lorSQL = lorSQL & " WHERE  Sysindexes.Id = Object_Id('" & Replace(parnmBanco, "'", "''") & ".dbo." & Replace(parnmTabela, "'", "''") & " ')"
            lorSQL = lorSQL & "    AND Sysindexes.Indid > 0"
            lorSQL = lorSQL & "    AND Sysindexes.Indid < 255"
            lorSQL = lorSQL & "    AND Sysindexes.Id = Sysindexkeys.Id"
            lorSQL = lorSQL & "    AND Sysindexes.Indid = Sysindexkeys.Indid"
            lorSQL = lorSQL & "    and Sysindexes.NAME = '" & Replace(parnmPKAnterior, "'", "''") & "'"
            lorSQL = lorSQL & " GROUP  BY"
            lorSQL = lorSQL & "   Sysindexes.Id,"
            lorSQL = lorSQL & "   Sysindexes.Name,"
            lorSQL = lorSQL & "   Sysindexes.Status"
            ' The second half lists every foreign key constraint on the table whatever its name,
            ' so all of them are dropped along with the old key.
            lorSQL = lorSQL & " UNION"
            lorSQL = lorSQL & " SELECT"
            lorSQL = lorSQL & "   'CONSTRAINT',"
            lorSQL = lorSQL & "   Object_Name(Sysconstraints.Constid)"
            lorSQL = lorSQL & " FROM"
            lorSQL = lorSQL & "   " & parnmBanco & ".dbo.Sysconstraints AS Sysconstraints,"
            lorSQL = lorSQL & "   " & parnmBanco & ".dbo.Sysforeignkeys AS Sysforeignkeys"
            lorSQL = lorSQL & " WHERE  Sysconstraints.Id = Object_Id('" & Replace(parnmBanco, "'", "''") & ".dbo." & Replace(parnmTabela, "'", "''") & " ')"
            lorSQL = lorSQL & "    AND Sysconstraints.Constid = Sysforeignkeys.Constid"
            lorSQL = lorSQL & " GROUP  BY Sysconstraints.Constid "
            If supCreateRecordset(lorSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lorsnpTemp) = True Then
                If lorsnpTemp.EOF = False Then
                    lorsnpTemp.MoveFirst()
                    While lorsnpTemp.EOF = False
                        lorSQL = ""
                        Select Case lorsnpTemp("Type").Value
                            Case "CONSTRAINT"
                                lorDados = lorsnpTemp("Name")
                                lorSQL = "ALTER TABLE " & parnmBanco & ".dbo." & UCase(parnmTabela) & " DROP CONSTRAINT " & UCase(lorDados.Value)

                                If lorSQL <> "" Then
                                    ' A failed constraint drop stops at once, leaving later rows
                                    ' untried, the new key not added and the result False.
                                    If supCreateRecordset(lorSQL, 512, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) <> True Then
                                        lorsnpTemp.Close()
                                        Exit Function
                                    End If
                                End If
                            Case "INDEX", "STATISTICS"
                                lorDados = lorsnpTemp("Name")
                                ' Both DROP INDEX and DROP STATISTICS are tried for the name and
                                ' their results are ignored. USE then switches back to the main
                                ' database so later statements on this connection run where they
                                ' did before.
                                lorSQL = "USE " & parnmBanco & " DROP INDEX dbo." & UCase(parnmTabela) & "." & UCase(lorDados.Value)
                                If supCreateRecordset(lorSQL, 640, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                End If
                                lorSQL = "USE " & parnmBanco & " DROP STATISTICS dbo." & UCase(parnmTabela) & "." & UCase(lorDados.Value)
                                If supCreateRecordset(lorSQL, 640, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                End If
                                lorSQL = "USE " & lorDataBasePrincipal
                                If supCreateRecordset(lorSQL, 640, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                End If
                        End Select
                        lorsnpTemp.MoveNext()
                    End While
                    lorsnpTemp.Close()
                    ' parnmCamposNovaPK is inserted as given, so it must be a comma-separated
                    ' column list such as "cdEmpresa, cdVerba".
                    lorSQL = "ALTER TABLE " & parnmBanco & ".dbo." & parnmTabela & " ADD CONSTRAINT " & parnmPKNova & " PRIMARY KEY (" & parnmCamposNovaPK & ")"
                    If supCreateRecordset(lorSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = True Then
                    Else
                        Exit Function
                    End If
                End If
            Else
                Exit Function
            End If
            ' Also reached when the catalog query returns no rows; in that case True is returned
            ' with nothing dropped and no key added.
            zzzfunRemoveAlteraPKTabela = True

        Catch erro As Exception
        End Try
    End Function

End Class
