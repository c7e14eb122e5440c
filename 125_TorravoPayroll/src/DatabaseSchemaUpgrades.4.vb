' Converts MovimentoAtoLegal.nrDocumentoLegal into a 20-character text column while keeping each
' row's value. When the audit check on that column returns False, it adds a temporary
' nrDocumentoLegalChar column and copies every row into it. It then drops nrDocumentoLegal,
' re-adds it as text, copies the values back and drops the temporary column. All SQL runs through
' supCreateRecordset on the shared glbDataBaseEmpresa and glbDatabaseEmpresaODBC handles, and
' glbPlataforma picks the column type and whether DAO table definitions are refreshed. Each failed
' statement writes its SQL and error to locFile and sets glbRelatorioCancelado.
Imports VBLibrary
Imports SULibrary

Partial Module DatabaseSchemaUpgrades

    Private Sub AlterTabMovimentoAtoLegal()
        Dim rsA As DAORecordset
        ' Sized to match the 20-character width of both new columns; every copied value passes
        ' through this buffer before it is trimmed and quoted.
        Dim vlDocLegal As New VB6FixedString(20)

        ' The whole conversion runs only when AuditaBaseDados returns False for this table and
        ' column; otherwise the sub does nothing.
        If Not AuditaBaseDados("GP", "MovimentoAtoLegal", "nrDocumentoLegal", "A", 0) Then
            ' Platform 2 gets VARCHAR(20) and any other platform gets TEXT(20), so both end with a
            ' 20-character text column.
            If glbPlataforma = 2 Then
                glbSQL = " ALTER TABLE MovimentoAtoLegal ADD COLUMN nrDocumentoLegalChar VARCHAR(20) "
            Else
                glbSQL = " ALTER TABLE MovimentoAtoLegal ADD COLUMN nrDocumentoLegalChar TEXT(20) "
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    ' On platform 1 the DAO TableDefs collection is refreshed after a successful
                    ' ALTER so later DAO access sees the changed columns.
                    CType(glbDataBaseEmpresa.TableDefs, DAOCollection(Of DAOTableDef)).Refresh()
                End If
            End If

            glbSQL = "SELECT * " & _
                     "FROM MovimentoAtoLegal  "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsA) Then GoTo proximo

proximo:
            ' Issues one UPDATE per row, copying that row's value into the temporary text column
            ' before the original column is dropped further down.
            Do While Not rsA.EOF
                vlDocLegal.Value = rsA("nrDocumentoLegal").Value
                glbSQL = " UPDATE MovimentoAtoLegal SET  "
                ' Trim$ removes surrounding spaces, and the text is passed through supDuplicaAspas
                ' before it is placed inside double quotes in the statement.
                glbSQL = glbSQL & " nrDocumentoLegalChar = """ & supDuplicaAspas(Trim$(vlDocLegal.Value)) & """"
                ' The row is matched on all these columns together, including the old document
                ' number, so each UPDATE touches only the row just read.
                glbSQL = glbSQL & " where cdMatricula =" & rsA("cdMatricula").Value
                glbSQL = glbSQL & " and   sqContrato =" & rsA("sqContrato").Value
                ' The date is written as a # literal, month first, so the fifth of March becomes
                ' #03/05/ followed by the four-digit year.
                glbSQL = glbSQL & " and   dtInicioValidade =#" & VB6Methods.Format6(rsA("dtInicioValidade").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and   cdTipoMovimentoAto =" & rsA("cdTipoMovimentoAto").Value
                glbSQL = glbSQL & " and   CdTipoDocumentoLegal =" & rsA("CdTipoDocumentoLegal").Value
                glbSQL = glbSQL & " and   sqMovimento =" & rsA("sqMovimento").Value
                ' The original column is still numeric at this point, so its value is compared
                ' unquoted, formatted by supConverteNumeroFormatoAmericano.
                glbSQL = glbSQL & " and   nrDocumentoLegal = " & supConverteNumeroFormatoAmericano(rsA("nrDocumentoLegal").Value)
                glbSQL = glbSQL & " and   DtAnoDocumentoLegal = " & rsA("DtAnoDocumentoLegal").Value
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

                rsA.MoveNext()
            Loop
            rsA.Close()

            ' Runs before the DROP below. On failure it logs, rolls back through supRollback and
            ' leaves the sub, and nrDocumentoLegalChar stays in the table.
            If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "MovimentoAtoLegal", _
                                             "nrDocumentoLegal", _
                                             2) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            If glbPlataforma = 2 Then
                glbSQL = " ALTER TABLE MovimentoAtoLegal DROP COLUMN nrDocumentoLegal"
            Else
                glbSQL = " ALTER TABLE MovimentoAtoLegal DROP COLUMN nrDocumentoLegal"
            End If
            ' A failed DROP only logs and flags glbRelatorioCancelado; the code still goes on to
            ' re-add the column.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    CType(glbDataBaseEmpresa.TableDefs, DAOCollection(Of DAOTableDef)).Refresh()
                End If
            End If

            ' Re-creates nrDocumentoLegal as text with the same per-platform type choice used for
            ' the temporary column.
            If glbPlataforma = 2 Then
                glbSQL = " ALTER TABLE MovimentoAtoLegal ADD COLUMN nrDocumentoLegal VARCHAR(20) "
            Else
                glbSQL = " ALTER TABLE MovimentoAtoLegal ADD COLUMN nrDocumentoLegal TEXT(20) "
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    CType(glbDataBaseEmpresa.TableDefs, DAOCollection(Of DAOTableDef)).Refresh()
                End If
            End If

            ' The table is read again after the column was re-created so each row now carries the
            ' new nrDocumentoLegal column.
            glbSQL = "SELECT * " & _
                     "FROM MovimentoAtoLegal  "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsA) Then GoTo outro

outro:
            Do While Not rsA.EOF
                ' Now the source is the temporary column, because the re-created nrDocumentoLegal
                ' has not been filled yet.
                vlDocLegal.Value = rsA("nrDocumentoLegalChar").Value
                glbSQL = " UPDATE MovimentoAtoLegal SET  "
                glbSQL = glbSQL & " nrDocumentoLegal = """ & supDuplicaAspas(Trim$(vlDocLegal.Value)) & """"
                glbSQL = glbSQL & " where cdMatricula =" & rsA("cdMatricula").Value
                glbSQL = glbSQL & " and   sqContrato =" & rsA("sqContrato").Value
                glbSQL = glbSQL & " and   dtInicioValidade =#" & VB6Methods.Format6(rsA("dtInicioValidade").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and   cdTipoMovimentoAto =" & rsA("cdTipoMovimentoAto").Value
                glbSQL = glbSQL & " and   CdTipoDocumentoLegal =" & rsA("CdTipoDocumentoLegal").Value
                glbSQL = glbSQL & " and   sqMovimento =" & rsA("sqMovimento").Value
                ' The row is matched on the temporary text value instead of nrDocumentoLegal,
                ' since the new column has no copied data yet.
                glbSQL = glbSQL & " and   nrDocumentoLegalChar = """ & supDuplicaAspas(Trim$(vlDocLegal.Value)) & """"
                glbSQL = glbSQL & " and   DtAnoDocumentoLegal = " & rsA("DtAnoDocumentoLegal").Value
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

                rsA.MoveNext()
            Loop
            rsA.Close()

            ' The temporary column is dropped only after every row has been copied back.
            If glbPlataforma = 2 Then
                glbSQL = " ALTER TABLE MovimentoAtoLegal DROP COLUMN nrDocumentoLegalChar"
            Else
                glbSQL = " ALTER TABLE MovimentoAtoLegal DROP COLUMN nrDocumentoLegalChar"
            End If
            ' A failure here logs, flags the run and leaves the sub, and nrDocumentoLegalChar
            ' stays in the table.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    CType(glbDataBaseEmpresa.TableDefs, DAOCollection(Of DAOTableDef)).Refresh()
                End If
            End If
        End If
    End Sub
End Module
