' Upgrades the company database schema in place. It sends DDL and UPDATE statements through
' supCreateRecordset over the shared glbDataBaseEmpresa / glbDatabaseEmpresaODBC connection and
' picks the SQL syntax by glbPlataforma. One routine changes an existing column to a nullable
' FLOAT. The other two rebuild nrDocumentoLegal in Cargo and HistoricoQuadroVagas as a
' 20-character text column, copying the data through a temporary nrDocumentoLegalChar column. A
' failing statement is written with its error to locFile and sets glbRelatorioCancelado, and the
' next steps still run; only a failed dependency step rolls back and leaves early.
Imports SULibrary
Imports VBLibrary

Partial Module DatabaseSchemaUpgrades

    '*****************************************************************************
    Private Sub AlteraTabelaInstalacaoCreditoBancario()

        ' The type and nullability of cdEmpresaConveniada are changed in one statement, with no
        ' temporary column like the one the nrDocumentoLegal rebuilds use below.
        glbSQL = "ALTER TABLE InstalacaoCreditoBancario " & _
                "ALTER COLUMN cdEmpresaConveniada FLOAT NULL"

        ' A False result means the statement failed, and nothing is raised to the caller; the
        ' failure is only logged and flagged, so the caller has to check glbRelatorioCancelado.
        If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma)) Then

            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            ' Err and ErrorToString are read right after the call, so the log line shows whatever
            ' error is current when supCreateRecordset returns.
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            ' Setting this flag does not stop this routine or the ones that follow; it only
            ' records that the upgrade run hit an error.
            glbRelatorioCancelado = True
        Else

            ' Only platform 1 refreshes TableDefs after a successful change, so that later code in
            ' the same run sees the altered column in the cached table definitions.
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

    End Sub
    '*****************************************************************************
    Private Sub AlterTabCargo()

        ' The whole rebuild runs only when AuditaBaseDados returns False for nrDocumentoLegal in
        ' Cargo; when it returns True the table is left untouched.
        If (Not AuditaBaseDados("GP", "Cargo", "nrDocumentoLegal", "A", 0)) Then


            ' Platform 2 gets VARCHAR(20), and any other platform value gets the TEXT(20) syntax;
            ' both give a 20-character text column.
            If (glbPlataforma = 2) Then
                glbSQL = " ALTER TABLE Cargo ADD COLUMN nrDocumentoLegalChar VARCHAR(20) "
            Else
                glbSQL = " ALTER TABLE Cargo ADD COLUMN nrDocumentoLegalChar TEXT(20) "
            End If

            ' A failure here is logged but does not end the sub, so the copy and drop steps below
            ' are still attempted.
            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma)) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else

                If (glbPlataforma = 1) Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If


            '=====================================================================================

            glbSQL = " UPDATE Cargo" & _
                     " SET nrDocumentoLegalChar = nrDocumentoLegal "


            ' There is no WHERE clause, so every row's value is saved into the temporary column
            ' before the original is dropped; an empty table simply copies nothing.
            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma)) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            '==================================================================================

            If (Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "Cargo", "nrDocumentoLegal", 2)) Then
                ' The dependency step must succeed before the original column can be dropped; at
                ' this point glbSQL still holds the UPDATE text, so that is the statement written
                ' to the log.
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                ' This is the only step that calls supRollback and exits early; every other
                ' failure falls through to the next statement.
                supRollback()
                Exit Sub
            End If

            '==================================================================================

            If (glbPlataforma = 2) Then
                ' Dropping the original column frees the name nrDocumentoLegal so it can be added
                ' back with the text type.
                glbSQL = " ALTER TABLE Cargo DROP COLUMN nrDocumentoLegal"
            Else
                glbSQL = " ALTER TABLE Cargo DROP COLUMN nrDocumentoLegal"
            End If

            ' Even if this drop fails, the ADD below still runs under the same name.
            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma)) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else

                If (glbPlataforma = 1) Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            '=====================================================================================

            If (glbPlataforma = 2) Then
                ' The column is recreated under its original name, so code that reads
                ' nrDocumentoLegal finds it again, now as a 20-character text column.
                glbSQL = " ALTER TABLE Cargo ADD COLUMN nrDocumentoLegal VARCHAR(20) "
            Else
                glbSQL = " ALTER TABLE Cargo ADD COLUMN nrDocumentoLegal TEXT(20) "
            End If

            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma)) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else

                If (glbPlataforma = 1) Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If


            '=====================================================================================

            glbSQL = " UPDATE Cargo" & _
                     " SET nrDocumentoLegal = nrDocumentoLegalChar "


            ' Copies the saved values back; for example, a row holding 4512 in
            ' nrDocumentoLegalChar ends up with 4512 stored as text in the new nrDocumentoLegal.
            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma)) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            '=================================================================================


            If (glbPlataforma = 2) Then
                ' The temporary column is removed last, only after its values have been copied
                ' back; dropping it any earlier would lose the data.
                glbSQL = " ALTER TABLE Cargo DROP COLUMN nrDocumentoLegalChar"
            Else
                glbSQL = " ALTER TABLE Cargo DROP COLUMN nrDocumentoLegalChar"
            End If

            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma)) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else

                ' This refresh makes the cached definitions stop listing nrDocumentoLegalChar once
                ' it is gone.
                If (glbPlataforma = 1) Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

        End If

    End Sub
    '*****************************************************************************

    Private Sub AlterTabHistoricoQuadroVagas()


        ' Runs the same seven steps as AlterTabCargo on HistoricoQuadroVagas, gated by its own
        ' AuditaBaseDados check on that table's nrDocumentoLegal.
        If (Not AuditaBaseDados("GP", "HistoricoQuadroVagas", "nrDocumentoLegal", "A", 0)) Then


            If (glbPlataforma = 2) Then
                ' The temporary column has the same 20-character size as the final column, so each
                ' value copied into it can be copied back unchanged.
                glbSQL = " ALTER TABLE HistoricoQuadroVagas ADD COLUMN nrDocumentoLegalChar VARCHAR(20) "
            Else
                glbSQL = " ALTER TABLE HistoricoQuadroVagas ADD COLUMN nrDocumentoLegalChar TEXT(20) "
            End If

            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma)) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else

                If (glbPlataforma = 1) Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If


            '=====================================================================================

            glbSQL = " UPDATE HistoricoQuadroVagas" & _
                     " SET nrDocumentoLegalChar = nrDocumentoLegal "


            ' Saves every row's value before the original column is touched; an empty table copies
            ' nothing, and the remaining steps still reshape the column.
            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma)) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            '==================================================================================

            If (Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "HistoricoQuadroVagas", "nrDocumentoLegal", 2)) Then
                ' If this fails, glbSQL still holds the preceding UPDATE, and that is what goes to
                ' the log.
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                ' The rollback and early exit leave the drop, re-add and copy-back steps below
                ' unrun for this table.
                supRollback()
                Exit Sub
            End If

            '==================================================================================

            If (glbPlataforma = 2) Then
                ' The drop has to come after both the copy and the dependency step, so that no
                ' saved data or dependent object stands in the way.
                glbSQL = " ALTER TABLE HistoricoQuadroVagas DROP COLUMN nrDocumentoLegal"
            Else
                glbSQL = " ALTER TABLE HistoricoQuadroVagas DROP COLUMN nrDocumentoLegal"
            End If

            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma)) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else

                If (glbPlataforma = 1) Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            '=====================================================================================

            If (glbPlataforma = 2) Then
                ' The column is added back with the same per-platform syntax choice used for the
                ' temporary column above.
                glbSQL = " ALTER TABLE HistoricoQuadroVagas ADD COLUMN nrDocumentoLegal VARCHAR(20) "
            Else
                glbSQL = " ALTER TABLE HistoricoQuadroVagas ADD COLUMN nrDocumentoLegal TEXT(20) "
            End If

            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma)) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else

                If (glbPlataforma = 1) Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If


            '=====================================================================================

            glbSQL = " UPDATE HistoricoQuadroVagas" & _
                     " SET nrDocumentoLegal = nrDocumentoLegalChar "


            ' Fills the recreated column from the temporary copy for all rows; if the ADD above
            ' failed, this statement fails as well and is logged the same way.
            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma)) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            '=================================================================================


            If (glbPlataforma = 2) Then
                glbSQL = " ALTER TABLE HistoricoQuadroVagas DROP COLUMN nrDocumentoLegalChar"
            Else
                glbSQL = " ALTER TABLE HistoricoQuadroVagas DROP COLUMN nrDocumentoLegalChar"
            End If

            ' The final drop leaves the table with only nrDocumentoLegal, and platform 1 refreshes
            ' TableDefs once more so the removal is visible.
            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma)) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else

                If (glbPlataforma = 1) Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

        End If

    End Sub



End Module
