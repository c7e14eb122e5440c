' Schema upgrade steps run against the company database through supCreateRecordset. Each step
' builds its statement in the shared glbSQL and branches on glbPlataforma where the SQL dialect
' differs. One routine sets inRetificacaoMovtoCompl on IncidenciaCalculo and Formula rows whose
' verba qualifies. Two routines create the link tables IncidenciaCalculoRetDesprezar and
' FormulaRetDesprezar with a composite primary key when AuditaBaseDados returns False for them.
' The last drops default constraints from a named table on platform 2. Each failed statement
' writes its SQL and error text to locFile and sets glbRelatorioCancelado, so callers learn of
' failure through that flag rather than a return value.
Imports SULibrary
Imports VBLibrary

Partial Module DatabaseSchemaUpgrades

	''' <summary>
	''' Makes two passes, each with the same three-part test per verba. The first flags
	''' IncidenciaCalculo rows by cdIncidencia, the second flags Formula rows by cdFormula. Inner
	''' lookups call supCreateRecordset without a recordset argument and read the result from
	''' glbSnapShot, which is closed before the next lookup. Meanwhile the outer snpWork stays open
	''' and is only advanced by MoveNext.
	''' </summary>
	Public Sub IncializacaoCamposDaSolic104134()
		' Holds the cdVerba field value, not SQL text; it is used only for the comparisons against
		' the fixed codes.
		Dim sSQL As Object
		' Short flag: assigning True stores -1, which is why the later tests check <> 0.
		Dim iRetificaVerba As Short
		
		' Only verbas that have an IncidenciaCalculo row are visited, and each row yields one
		' cdIncidencia that may be flagged.
		glbSQL = "Select Verba.cdVerba, cdIncidencia from IncidenciaCalculo,Verba"
		glbSQL = glbSQL & " where Verba.cdVerba = IncidenciaCalculo.cdVerba"
		' The outer recordset goes into snpWork so the lookups below, which reuse glbSQL and
		' glbSnapShot, do not disturb it.
		If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenDynaset, glbPlataforma, snpWork) Then
		    FilePrintLine6(locFile, glbSQL)
		    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
		    glbRelatorioCancelado = True
		    Exit Sub
		End If
        Do While Not snpWork.EOF
            ' Reset for each row so a match on an earlier verba does not carry over.
            iRetificaVerba = 0
            ' First test: any PersonalizacaoVerba row of type 6 for this verba qualifies it.
            glbSQL = "Select * from PersonalizacaoVerba"
            glbSQL = glbSQL & " where cdVerba = " & snpWork("cdverba").Value
            glbSQL = glbSQL & "   and tpPersonalizacao = 6"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenDynaset, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            ' EOF right after opening means no row matched.
            If Not (glbSnapShot.EOF) Then
                iRetificaVerba = True
            End If
            glbSnapShot.Close()
            sSQL = snpWork("cdverba").Value

            ' Second test: this fixed set of codes qualifies whatever the lookups found. Example:
            ' cdVerba 3243 with no rows in either lookup still ends with the flag at -1, so its
            ' incidence is updated.
            If (sSQL = 3242) OrElse (sSQL = 3243) OrElse (sSQL = 3244) OrElse (sSQL = 3074) Then
                iRetificaVerba = True
            End If

            ' Third test: a VerbaTipoProcesso link to process type 5 qualifies. The tests only
            ' ever set the flag, never clear it, so any one of them is enough.
            glbSQL = "Select * from VerbaTipoProcesso"
            glbSQL = glbSQL & " where cdVerba = " & snpWork("cdverba").Value
            glbSQL = glbSQL & "   and cdTipoProcesso = 5"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenDynaset, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If Not (glbSnapShot.EOF) Then
                iRetificaVerba = True
            End If
            glbSnapShot.Close()

            ' Rows that fail every test are left as they are, not set to false.
            If iRetificaVerba <> 0 Then
                glbSQL = "Update IncidenciaCalculo set inRetificacaoMovtoCompl = true"
                glbSQL = glbSQL & " where cdIncidencia = " & snpWork("cdIncidencia").Value
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecDirect, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
            End If

            ' Advance before the EOF check, otherwise the loop would repeat the same row.
            snpWork.MoveNext()
        Loop
        snpWork.Close()

        ' Second pass: verbas that have both a Formula and an IncidenciaCalculo row. A verba with
        ' several incidences comes back once per incidence, so the same cdFormula may be updated
        ' several times. The update only sets true, so the repeats change nothing.
        glbSQL = "Select Verba.cdVerba, Verba.cdFormula from Verba,Formula,IncidenciaCalculo"
		glbSQL = glbSQL & " where Verba.cdFormula = Formula.cdFormula"
        glbSQL = glbSQL & " and IncidenciaCalculo.cdVerba = Verba.cdVerba"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenDynaset, glbPlataforma, snpWork) Then
			FilePrintLine6(locFile, glbSQL)
			FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
			glbRelatorioCancelado = True
			Exit Sub
		End If
        Do While Not snpWork.EOF
            ' Same reset and the same three tests as the first pass. A change to the qualifying
            ' rules has to be made in both loops.
            iRetificaVerba = 0
            glbSQL = "Select * from PersonalizacaoVerba"
            glbSQL = glbSQL & " where cdVerba = " & snpWork("cdverba").Value
            glbSQL = glbSQL & "   and tpPersonalizacao = 6"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenDynaset, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If Not (glbSnapShot.EOF) Then
                iRetificaVerba = True
            End If
            glbSnapShot.Close()
            sSQL = snpWork("cdverba").Value

            If (sSQL = 3242) OrElse (sSQL = 3243) OrElse (sSQL = 3244) OrElse (sSQL = 3074) Then
                iRetificaVerba = True
            End If

            glbSQL = "Select * from VerbaTipoProcesso"
            glbSQL = glbSQL & " where cdVerba = " & snpWork("cdverba").Value
            glbSQL = glbSQL & "   and cdTipoProcesso = 5"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenDynaset, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If Not (glbSnapShot.EOF) Then
                iRetificaVerba = True
			End If
			glbSnapShot.Close()

			' Here the flag goes on the verba's formula rather than on the incidence.
			If iRetificaVerba <> 0 Then
				glbSQL = "Update Formula set inRetificacaoMovtoCompl = true"
				glbSQL = glbSQL & " where cdFormula = " & snpWork("cdFormula").Value
				If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecDirect, glbPlataforma) Then
					FilePrintLine6(locFile, glbSQL)
					FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
					glbRelatorioCancelado = True
					Exit Sub
				End If
			End If

			snpWork.MoveNext()
		Loop
		snpWork.Close()
	End Sub
    ''' <summary>
    ''' Creates IncidenciaCalculoRetDesprezar keyed on (CdIncidencia, cdVerba), only when
    ''' AuditaBaseDados returns False for that table name. The table is created first and the key is
    ''' added by a second statement whose syntax depends on the platform.
    ''' </summary>
    Private Sub criaTabelaIncidenciaCalculoRetDesprezar()

        If Not AuditaBaseDados("GP", "IncidenciaCalculoRetDesprezar", " ", " ", 0) Then

            Select Case glbPlataforma

                Case 2

                    ' Platform 2 declares the key columns NOT NULL, which its primary-key
                    ' constraint requires; the other branch uses plain INTEGER columns.
                    glbSQL = "CREATE TABLE IncidenciaCalculoRetDesprezar ("
                    glbSQL = glbSQL & "CdIncidencia" & " SMALLINT NOT NULL,"
                    glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL)"

                Case Else

                    glbSQL = "CREATE TABLE IncidenciaCalculoRetDesprezar ("
                    glbSQL = glbSQL & "CdIncidencia" & " INTEGER,"
                    glbSQL = glbSQL & "cdVerba INTEGER)"
            End Select

            ' A failed CREATE is logged and flagged but does not leave the method, so the key
            ' statement below is still attempted.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecDirect, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                ' On platform 1 the DAO TableDefs collection is refreshed so it reflects the table
                ' just created.
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            Select Case glbPlataforma

                Case 1

                    ' Platform 1 adds the key as a primary index named PrimaryKey. Platform 2 adds
                    ' a named clustered constraint with WITH NOCHECK. Other platforms use the
                    ' plain ALTER TABLE ADD PRIMARY KEY form.
                    glbSQL = "CREATE INDEX PrimaryKey ON IncidenciaCalculoRetDesprezar"
                    glbSQL = glbSQL & "(CdIncidencia, cdVerba) WITH PRIMARY"

                Case 2

                    glbSQL = "ALTER TABLE IncidenciaCalculoRetDesprezar WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_IncidenciaCalculoRetDesprezar PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & "(CdIncidencia, cdVerba)"
                    glbSQL = glbSQL & " ON [PRIMARY]"

                Case Else

                    glbSQL = "ALTER TABLE IncidenciaCalculoRetDesprezar ADD PRIMARY KEY (CdIncidencia, cdVerba)"

            End Select

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecDirect, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            ' Refreshed again so the DAO catalog also sees the new index.
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If

    End Sub
    ''' <summary>
    ''' Same steps as criaTabelaIncidenciaCalculoRetDesprezar, applied to FormulaRetDesprezar keyed
    ''' on (cdFormula, cdVerba). Keep the two routines in step when changing column types or key
    ''' syntax.
    ''' </summary>
    Private Sub criaTabelaFormulaRetDesprezar()
        If Not AuditaBaseDados("GP", "FormulaRetDesprezar", " ", " ", 0) Then

            Select Case glbPlataforma

                Case 2

                    glbSQL = "CREATE TABLE FormulaRetDesprezar ("
                    glbSQL = glbSQL & "cdFormula" & " SMALLINT NOT NULL,"
                    glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL)"

                Case Else

                    glbSQL = "CREATE TABLE FormulaRetDesprezar ("
                    glbSQL = glbSQL & "cdFormula" & " INTEGER,"
                    glbSQL = glbSQL & "cdVerba INTEGER)"
            End Select

            ' As in the sibling routine, a failed CREATE is logged and flagged, and the key
            ' statement is still attempted.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecDirect, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            Select Case glbPlataforma

                Case 1

                    glbSQL = "CREATE INDEX PrimaryKey ON FormulaRetDesprezar"
                    glbSQL = glbSQL & "(cdFormula, cdVerba) WITH PRIMARY"

                Case 2

                    glbSQL = "ALTER TABLE FormulaRetDesprezar WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_FormulaRetDesprezar PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & "(cdFormula, cdVerba)"
                    glbSQL = glbSQL & " ON [PRIMARY]"

                Case Else

                    glbSQL = "ALTER TABLE FormulaRetDesprezar ADD PRIMARY KEY (cdFormula, cdVerba)"

            End Select

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecDirect, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If
    End Sub
    ''' <summary>
    ''' Drops every default constraint attached to strNomeTabela; on any platform other than 2 it
    ''' does nothing. It queries SYSOBJECTS for objects of type D whose parent is the table, then
    ''' issues one ALTER TABLE DROP CONSTRAINT for each row returned.
    ''' </summary>
    Private Sub subTrataDependenciaDefault(ByVal strNomeTabela As String)

        Dim objSnp As DAORecordset

        If glbPlataforma = 2 Then

            glbSQL = " SELECT * "
            glbSQL = glbSQL & " FROM SYSOBJECTS "
            glbSQL = glbSQL & " WHERE SYSOBJECTS.XTYPE IN (""D"") "
            ' The name inside the OBJECT_ID argument goes through supDuplicaAspas, while the ALTER
            ' TABLE below uses strNomeTabela as given.
            glbSQL = glbSQL & " AND SYSOBJECTS.PARENT_OBJ = OBJECT_ID(""" & supDuplicaAspas(strNomeTabela) & """) "

            ' Unlike the other calls here, this one passes 0 as the second argument and fills the
            ' local objSnp instead of glbSnapShot.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenDynaset, glbPlataforma, objSnp) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            Do While Not (objSnp.EOF)
                glbSQL = " ALTER TABLE " & strNomeTabela & " DROP CONSTRAINT " & objSnp("Name").Value
                ' A failed drop is logged and flagged, but the loop goes on to the remaining
                ' constraints instead of exiting.
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecDirect, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
                objSnp.MoveNext()
            Loop

        End If

    End Sub
End Module
