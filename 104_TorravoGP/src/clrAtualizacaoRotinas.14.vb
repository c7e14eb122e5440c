' Removes the DIRF and RAIS work tables from the company database when their checkboxes are
' ticked, using SQL Server system catalog queries run through supCreateRecordset. For each table,
' DeletaTabela first finds the objects whose parent is that table and drops each one as a
' constraint. When no such objects exist, it falls back to the table's sysindexes rows. It then
' counts the table in sysobjects and drops the table if it is found. Every query reuses the shared
' glbSQL text and the shared glbSnapShot recordset, so each result is read and closed before the
' next query replaces it.
Option Strict Off
Option Explicit On

Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports GP.modGPIO

Imports GP.Comum.modComum

Partial Public Class clrAtualizacaoRotinas
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Doubles each single quote so a value can sit inside a quoted SQL literal; for example d'agua
	''' becomes d''agua. Concatenating with an empty string first turns Nothing into an empty string
	''' before CStr sees it.
	''' </summary>
	Private Shared Function EscapaTextoSQL(ByVal valor As Object) As String
		Return Replace(CStr("" & valor), "'", "''")
	End Function
	
	''' <summary>
	''' Handles the DIRF pair and then the RAIS pair, one table after another. Each table goes
	''' through three steps: drop its constraints, count it in sysobjects, and drop it when the
	''' count is above zero.
	''' </summary>
	Private Sub DeletaTabela()
        ' Any runtime error moves on to the next statement, such as a DROP CONSTRAINT on a name
        ' that is not a constraint, or a Close on a recordset that is not open. One failed step
        ' therefore does not stop the steps after it.
        On Error Resume Next

        ' Value 1 means the checkbox is ticked; any other value skips both DIRF tables.
        If (chkDIRF.Value = 1) Then
            ' Lists the objects whose parent_obj is the table's id, which the subquery finds
            ' through the table's sysindexes rows. The id repeats once per index row, but IN
            ' matches it the same way.
            glbSQL = "SELECT *"
            glbSQL = glbSQL & " from sysobjects"
            glbSQL = glbSQL & " WHERE parent_obj in"

            glbSQL = glbSQL & " (Select sysindexes.id"
            glbSQL = glbSQL & " from sysindexes, sysobjects"
            glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
            glbSQL = glbSQL & " and sysobjects.name = '" & EscapaTextoSQL(locFichaFinanceiraDirf) & "')"

            If (supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynamic, glbPlataforma)) Then
                ' No child objects were found, so each of the table's sysindexes names is tried as
                ' a constraint instead. Names that are not constraints only raise an error, and On
                ' Error Resume Next skips it.
                If (glbSnapShot.EOF) Then

                    ' Closed before glbSnapShot is opened again for the index query.
                    glbSnapShot.Close()

                    glbSQL = "Select sysindexes.*"
                    glbSQL = glbSQL & " from sysindexes, sysobjects"
                    glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
                    glbSQL = glbSQL & " and sysobjects.name = '" & EscapaTextoSQL(locFichaFinanceiraDirf) & "'"

                    If (supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynamic, glbPlataforma)) Then
                        While (Not glbSnapShot.EOF)
                            ' The loop keeps reading glbSnapShot after each Write call, so it
                            ' depends on that call leaving the index listing open at its current
                            ' row.
                            glbSQL = "ALTER TABLE " & locFichaFinanceiraDirf & " "
                            glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot.Item("Name").Value

                            ' The result is discarded; a failed drop leaves that constraint in
                            ' place and the loop goes on to the next row.
                            If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Write, glbPlataforma)) Then
                            End If

                            glbSnapShot.MoveNext()
                        End While
                    End If

                Else
                    ' Child objects were found, and each one is dropped by its Name as a
                    ' constraint of the table.
                    While (Not glbSnapShot.EOF)
                        glbSQL = "ALTER TABLE " & locFichaFinanceiraDirf & " "
                        glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot.Item("Name").Value
                        If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Write, glbPlataforma)) Then
                        End If
                        glbSnapShot.MoveNext()
                    End While
                End If
                ' Closes whichever listing was left open by the branch above before the count
                ' query reuses glbSnapShot.
                glbSnapShot.Close()
            End If

            ' Checks whether the table still exists; for a missing table numero is 0 and no DROP
            ' TABLE is sent.
            glbSQL = "Select count(*) as numero from sysobjects "
            glbSQL = glbSQL & " Where Name = '" & EscapaTextoSQL(locFichaFinanceiraDirf) & "'"
            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynamic, glbPlataforma)) Then

                ' A failing count query ends the whole routine, so the second DIRF table and both
                ' RAIS tables are left untouched.
                Exit Sub

            Else
                If (glbSnapShot.Item("Numero").Value > 0) Then
                    ' Sent only after the constraint pass above has run.
                    glbSQL = "Drop Table " & locFichaFinanceiraDirf & ""
                    If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Write, glbPlataforma)) Then
                    End If
                End If
            End If

            ' Closes the count result before the second table reuses glbSnapShot.
            glbSnapShot.Close()


            ' Same three steps for the second DIRF table, locTabelaValidaDIRF.
            glbSQL = "SELECT *"
            glbSQL = glbSQL & " from sysobjects"
            glbSQL = glbSQL & " WHERE parent_obj in"
            glbSQL = glbSQL & " (Select sysindexes.id"
            glbSQL = glbSQL & " from sysindexes, sysobjects"
            glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
            glbSQL = glbSQL & " and sysobjects.name = '" & EscapaTextoSQL(locTabelaValidaDIRF) & "')"
            If (supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynamic, glbPlataforma)) Then
                ' Same fallback to sysindexes names when the table has no child objects.
                If (glbSnapShot.EOF) Then

                    glbSnapShot.Close()

                    glbSQL = "Select sysindexes.*"
                    glbSQL = glbSQL & " from sysindexes, sysobjects"
                    glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
                    glbSQL = glbSQL & " and sysobjects.name = '" & EscapaTextoSQL(locTabelaValidaDIRF) & "'"

                    If (supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynamic, glbPlataforma)) Then
                        While (Not glbSnapShot.EOF)
                            glbSQL = "ALTER TABLE " & locTabelaValidaDIRF & " "
                            glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot.Item("Name").Value
                            If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Write, glbPlataforma)) Then
                            End If

                            glbSnapShot.MoveNext()
                        End While
                    End If
                Else
                    While (Not glbSnapShot.EOF)
                        glbSQL = "ALTER TABLE " & locTabelaValidaDIRF & " "
                        glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot.Item("Name").Value

                        If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Write, glbPlataforma)) Then
                        End If

                        glbSnapShot.MoveNext()
                    End While
                End If
                glbSnapShot.Close()
            End If

            glbSQL = "Select count(*) as numero from sysobjects "
            glbSQL = glbSQL & " Where Name = '" & EscapaTextoSQL(locTabelaValidaDIRF) & "'"
            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynamic, glbPlataforma)) Then

                ' Exiting here skips both RAIS tables even when their checkbox is ticked.
                Exit Sub

            Else
                If (glbSnapShot.Item("Numero").Value > 0) Then
                    glbSQL = "Drop Table " & locTabelaValidaDIRF & ""
                    If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Write, glbPlataforma)) Then
                    End If
                End If
            End If

            glbSnapShot.Close()
        End If


        ' Checked on its own, so RAIS tables can be removed whether or not DIRF was selected,
        ' unless an earlier count query ended the routine.
        If (chkRAIS.Value = 1) Then
            glbSQL = "SELECT *"
            glbSQL = glbSQL & " from sysobjects"
            glbSQL = glbSQL & " WHERE parent_obj in"
            glbSQL = glbSQL & " (Select sysindexes.id"
            glbSQL = glbSQL & " from sysindexes, sysobjects"
            glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
            ' Catalog lookup of the child objects of locFichaFinanceiraRAIS, built the same way as
            ' for DIRF.
            glbSQL = glbSQL & " and sysobjects.name = '" & EscapaTextoSQL(locFichaFinanceiraRAIS) & "')"

            If (supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynamic, glbPlataforma)) Then
                If (glbSnapShot.EOF) Then

                    glbSnapShot.Close()

                    glbSQL = "Select sysindexes.*"
                    glbSQL = glbSQL & " from sysindexes, sysobjects"
                    glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
                    glbSQL = glbSQL & " and sysobjects.name = '" & EscapaTextoSQL(locFichaFinanceiraRAIS) & "'"

                    If (supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynamic, glbPlataforma)) Then
                        While (Not glbSnapShot.EOF)
                            glbSQL = "ALTER TABLE " & locFichaFinanceiraRAIS & " "
                            glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot.Item("Name").Value
                            ' The result is ignored here too, written as a plain call instead of
                            ' an empty If.
                            supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Write, glbPlataforma)
                            glbSnapShot.MoveNext()
                        End While
                    End If
                Else
                    While (Not glbSnapShot.EOF)
                        glbSQL = "ALTER TABLE " & locFichaFinanceiraRAIS & " "
                        glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot.Item("Name").Value
                        ' Child objects exist, so each one is dropped by name; failures are
                        ' ignored as above.
                        If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Write, glbPlataforma)) Then
                        End If
                        glbSnapShot.MoveNext()
                    End While
                End If
                glbSnapShot.Close()
            End If

            glbSQL = "Select count(*) as numero from sysobjects "
            glbSQL = glbSQL & " Where Name = '" & EscapaTextoSQL(locFichaFinanceiraRAIS) & "'"
            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynamic, glbPlataforma)) Then
                ' Ends the routine, leaving locTabelaValidaRAIS in place.
                Exit Sub
            Else
                ' numero is 0 when the table is already gone, which skips the DROP TABLE.
                If (glbSnapShot.Item("Numero").Value > 0) Then
                    glbSQL = "Drop Table " & locFichaFinanceiraRAIS & ""
                    If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Write, glbPlataforma)) Then
                    End If
                End If
            End If

            glbSnapShot.Close()

            ' Same three steps for the last table, locTabelaValidaRAIS.
            glbSQL = "SELECT *"
            glbSQL = glbSQL & " from sysobjects"
            glbSQL = glbSQL & " WHERE parent_obj in"
            glbSQL = glbSQL & " (Select sysindexes.id"
            glbSQL = glbSQL & " from sysindexes, sysobjects"
            glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
            glbSQL = glbSQL & " and sysobjects.name = '" & EscapaTextoSQL(locTabelaValidaRAIS) & "')"


            If (supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynamic, glbPlataforma)) Then
                If (glbSnapShot.EOF) Then

                    glbSnapShot.Close()

                    glbSQL = "Select sysindexes.*"
                    glbSQL = glbSQL & " from sysindexes, sysobjects"
                    glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
                    glbSQL = glbSQL & " and sysobjects.name = '" & EscapaTextoSQL(locTabelaValidaRAIS) & "'"

                    If (supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynamic, glbPlataforma)) Then

                        While (Not glbSnapShot.EOF)
                            glbSQL = "ALTER TABLE " & locTabelaValidaRAIS & " "
                            glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot.Item("Name").Value

                            ' Each index name is tried as a constraint; a name that is not a
                            ' constraint only raises an ignored error.
                            supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Write, glbPlataforma)

                            glbSnapShot.MoveNext()
                        End While

                    End If
                Else
                    While (Not glbSnapShot.EOF)
                        glbSQL = "ALTER TABLE " & locTabelaValidaRAIS & " "
                        glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot.Item("Name").Value

                        If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Write, glbPlataforma)) Then

                        End If

                        glbSnapShot.MoveNext()
                    End While
                End If
                glbSnapShot.Close()
            End If

            glbSQL = "Select count(*) as numero from sysobjects "
            glbSQL = glbSQL & " Where Name = '" & EscapaTextoSQL(locTabelaValidaRAIS) & "'"
            ' This is the last table, so an early exit here only skips its DROP TABLE and the
            ' final Close.
            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynamic, glbPlataforma)) Then
                Exit Sub
            Else
                If (glbSnapShot.Item("Numero").Value > 0) Then
                    glbSQL = "Drop Table " & locTabelaValidaRAIS & ""
                    If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Write, glbPlataforma)) Then

                    End If

                End If
            End If

            ' Closes the count result so glbSnapShot is not left open when the routine returns.
            glbSnapShot.Close()
        End If
    End Sub
End Class
