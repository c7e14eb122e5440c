' Changes the MovimentoAtoLegalTabela column nrDocumentoLegal into a 20-character text column
' while keeping its data. Values are staged in a temporary column, nrDocumentoLegalChar. The order
' is: add the staging column, copy each row into it, clear dependencies, drop and re-create
' nrDocumentoLegal as text, copy the values back, then drop the staging column. Every step builds
' its statement in the shared glbSQL and branches on glbPlataforma. A failure writes the statement
' and error to locFile and sets glbRelatorioCancelado.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB

Partial Module DatabaseSchemaUpgrades

	''' <summary>
	''' Runs its steps only when AuditaBaseDados returns False for this table and column. The second
	''' copy loop must follow the re-creation of nrDocumentoLegal, and the final drop must follow
	''' that loop, or the staged values would be lost.
	''' </summary>
	Private Sub AlterTabMovimentoAtoLegalTabela()
        Dim rs As DAORecordset
        ' Holds each value at the 20-character width of the new column, which is why every use
        ' below passes it through Trim.
        Dim sNrDocumentoLegal As New VB6FixedString(20)

        If Not AuditaBaseDados("GP", "MovimentoAtoLegalTabela", "nrDocumentoLegal", "A", 0) Then

            ' Platform 2 gets VARCHAR(20). Every other platform gets TEXT(20).
            If glbPlataforma = 2 Then
                glbSQL = " ALTER TABLE MovimentoAtoLegalTabela ADD COLUMN nrDocumentoLegalChar VARCHAR(20) "
            Else
                glbSQL = " ALTER TABLE MovimentoAtoLegalTabela ADD COLUMN nrDocumentoLegalChar TEXT(20) "
            End If

            ' A failed ALTER is logged and flagged, but execution goes on to the copy loop.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_EXEC, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString)
                glbRelatorioCancelado = True
            Else
                ' On platform 1 the TableDefs are refreshed so the new column is visible to the
                ' recordset opened next.
                If glbPlataforma = 1 Then
                    Call glbDataBaseEmpresa.TableDefs.Refresh() ' Atualiza campos
                End If
            End If

            glbSQL = "SELECT * FROM MovimentoAtoLegalTabela  "
            ' The result of this call is not checked. The loop below relies on rs having been
            ' opened.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_REC, glbPlataforma, rs) Then
            End If

            Do While Not rs.EOF
                sNrDocumentoLegal.Value = rs("nrDocumentoLegal").value

                glbSQL = " UPDATE MovimentoAtoLegalTabela SET  "

                ' Example: a stored 123 becomes "123" padded with spaces; Trim gives "123", so the
                ' statement sets nrDocumentoLegalChar = "123". The trimmed text goes through
                ' supDuplicaAspas before being wrapped in Chr(34) double quotes.
                glbSQL = glbSQL & " nrDocumentoLegalChar = " & Chr(34) & supDuplicaAspas(VB.Trim(sNrDocumentoLegal.Value)) & Chr(34)
                ' The WHERE clause matches on every identifying column of the current row, so only
                ' that row is updated.
                glbSQL = glbSQL & " where cdChave = " & rs("cdChave").value
                glbSQL = glbSQL & " and   cdTabela = " & rs("cdTabela").value
                ' The date is written as a #mm/dd/yyyy# literal, so a row dated 5 March 2020 is
                ' matched with #03/05/2020#.
                glbSQL = glbSQL & " and   dtInicioValidade =#" & VB6Methods.Format6(rs("dtInicioValidade").value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and   cdTipoMovimentoAto =" & rs("cdTipoMovimentoAto").value
                glbSQL = glbSQL & " and   CdTipoDocumentoLegal =" & rs("CdTipoDocumentoLegal").value
                glbSQL = glbSQL & " and   sqMovimento =" & rs("sqMovimento").value
                ' The old value is matched unquoted, after supConverteNumeroFormatoAmericano
                ' formats it.
                glbSQL = glbSQL & " and   nrDocumentoLegal = " & supConverteNumeroFormatoAmericano(rs("nrDocumentoLegal").value)
                glbSQL = glbSQL & " and   DtAnoDocumentoLegal = " & rs("DtAnoDocumentoLegal").value

                ' A failed row update is logged and flagged, and the loop goes on to the next row.
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_EXEC, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString)
                    glbRelatorioCancelado = True
                Else

                End If

                rs.MoveNext()
            Loop
            rs.Close()

            ' Dependencies on nrDocumentoLegal are handled before the column is dropped. This is
            ' the one step whose failure calls supRollback and leaves the procedure.
            If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "MovimentoAtoLegalTabela", "nrDocumentoLegal", 2) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Call supRollback()
                Exit Sub
            End If

            ' Both platforms use the same DROP statement.
            If glbPlataforma = 2 Then
                glbSQL = " ALTER TABLE MovimentoAtoLegalTabela DROP COLUMN nrDocumentoLegal"
            Else
                glbSQL = " ALTER TABLE MovimentoAtoLegalTabela DROP COLUMN nrDocumentoLegal"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_EXEC, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString)
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    Call glbDataBaseEmpresa.TableDefs.Refresh() ' Atualiza campos
                End If
            End If

            ' Re-creates nrDocumentoLegal under its old name, now as a text column, using the same
            ' platform rule as the staging column.
            If glbPlataforma = 2 Then
                glbSQL = " ALTER TABLE MovimentoAtoLegalTabela ADD COLUMN nrDocumentoLegal VARCHAR(20) "
            Else
                glbSQL = " ALTER TABLE MovimentoAtoLegalTabela ADD COLUMN nrDocumentoLegal TEXT(20) "
            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_EXEC, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString)
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    Call glbDataBaseEmpresa.TableDefs.Refresh() ' Atualiza campos
                End If
            End If

            glbSQL = "SELECT * FROM MovimentoAtoLegalTabela  "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_REC, glbPlataforma, rs) Then
            End If

            Do While Not rs.EOF

                ' The values now come from the staging column, because the original values were
                ' removed with the dropped column.
                sNrDocumentoLegal.Value = rs("nrDocumentoLegalChar").value

                glbSQL = " UPDATE MovimentoAtoLegalTabela SET  "

                glbSQL = glbSQL & " nrDocumentoLegal = " & Chr(34) & supDuplicaAspas(VB.Trim(sNrDocumentoLegal.Value)) & Chr(34)

                glbSQL = glbSQL & " where cdChave = " & rs("cdChave").value
                glbSQL = glbSQL & " and   cdTabela = " & rs("cdTabela").value
                glbSQL = glbSQL & " and   dtInicioValidade =#" & VB6Methods.Format6(rs("dtInicioValidade").value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and   cdTipoMovimentoAto =" & rs("cdTipoMovimentoAto").value
                glbSQL = glbSQL & " and   CdTipoDocumentoLegal =" & rs("CdTipoDocumentoLegal").value
                glbSQL = glbSQL & " and   sqMovimento =" & rs("sqMovimento").value

                ' The row is matched on the staging column's text rather than on nrDocumentoLegal,
                ' which is still empty for this row at this point.
                glbSQL = glbSQL & " and   nrDocumentoLegalChar = " & Chr(34) & supDuplicaAspas(VB.Trim(sNrDocumentoLegal.Value)) & Chr(34)
                glbSQL = glbSQL & " and   DtAnoDocumentoLegal = " & rs("DtAnoDocumentoLegal").value

                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_EXEC, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString)
                    glbRelatorioCancelado = True
                Else

                End If

                rs.MoveNext()
            Loop
            rs.Close()

            ' Once the values are back in nrDocumentoLegal, the staging column is no longer
            ' needed.
            If glbPlataforma = 2 Then
                glbSQL = " ALTER TABLE MovimentoAtoLegalTabela DROP COLUMN nrDocumentoLegalChar"
            Else
                glbSQL = " ALTER TABLE MovimentoAtoLegalTabela DROP COLUMN nrDocumentoLegalChar"
            End If
            ' A failure here exits early. That skips only the TableDefs refresh, since this is the
            ' last step.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_EXEC, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    Call glbDataBaseEmpresa.TableDefs.Refresh() ' Atualiza campos
                End If
            End If

        End If

    End Sub

End Module
