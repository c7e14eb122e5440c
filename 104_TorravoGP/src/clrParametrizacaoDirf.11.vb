' Keeps an in-memory table, locTabelaEmpresa, whose rows pair a company code (Campo1) with its
' name (Campo2), and shows it in the unbound grid tgrEmpresas. The grid reads cells through Fetch.
' Codes reach the table through two paths: typing them, which CellValidate checks, or picking them
' from a lookup, which the button handler opens. The lookup runs through shared glb* globals: the
' handler sets them, calls supConsultaTabela, and reads the choice back from glbItemSelect. The
' private routines write fixed rows into report tables: a field list for type 7 in the main
' database, and a label layout for type 2 in the company database.
Imports SUCONTROLS
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports GP.Comum

Partial Public Class clrParametrizacaoDirf
    Inherits SULibrary.SUControlador

    Public Sub tgrEmpresas_ButtonClick()
        Try
            ' The hourglass stays up while the lookup runs and the row is filled, and is put back
            ' to default once the table has been updated.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' supConsultaTabela takes all of its setup from these globals: the title, the table, a
            ' bracketed field list with matching bracketed column headings, and glbRetorno, which
            ' names the column whose value comes back in glbItemSelect.
            glbTituloConsulta = "Rol de Empresas"

            glbNomeTabela = "RolEmpresas"
            glbCampo = "[cdEmpresa][naEmpresa]"

            glbNomeColunas = "[Código] [Nome]"
            glbRetorno = "cdEmpresa"

            ' The current company is filtered out in the query itself, so it is left out of the
            ' choices; glbCdEmpresa is concatenated into the SQL text as a bare number.
            glbSQL = "Select * from RolEmpresas where cdEmpresa <> " & glbCdEmpresa

            ' The database name is cleared and the shared connection is pointed at the company
            ' ODBC connection, so this lookup reads RolEmpresas from the company database.
            glbNomeDatabase = ""

            SULibrary.modSUSQL.glbConnect = glbDatabaseEmpresaODBC.Connect

            ' The code after this treats an empty glbItemSelect as meaning nothing was chosen.
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                ' Rejects a chosen code equal to locCdEmpresaAgrupa. For example, picking 5 when
                ' locCdEmpresaAgrupa is 5 shows the warning and leaves the row unchanged. CShort
                ' of the trimmed text means a code outside the Short range raises an error and
                ' lands in the Catch.
                For x = 1 To VB6ArrayMethods.UBound6(locTabelaEmpresa, 1)
                    If CShort(Trim(glbItemSelect)) = locCdEmpresaAgrupa Then
                        supSMsgBox("Empresa informada está como Agrupadora!", 48)
                        Exit Sub
                    End If
                Next

                ' The code and its looked-up name go straight into the row under the grid cursor.
                ' Note that LeituraEmpresas gets the selection string here, but Val(Value) in
                ' CellValidate.
                locTabelaEmpresa(tgrEmpresas.RowIndex).Campo1 = glbItemSelect
                locTabelaEmpresa(tgrEmpresas.RowIndex).Campo2 = LeituraEmpresas(glbItemSelect)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' The selection is also placed in the cell text and a Tab key is sent to move focus
            ' off the cell. glbItemSelect is then reset to Null6, so a later lookup never sees
            ' this stale choice.
            If glbItemSelect <> "" Then
                tgrEmpresas.Text = glbItemSelect
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As Exception
            ' Each handler here reports failures through supTrataErro, passing the Err object
            ' rather than ex.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub tgrEmpresas_ColumnChange()
        Try
            ' Column 2 shows the name derived from the code. Sending the cursor back to column 1
            ' whenever it lands there keeps the name out of direct editing.
            If tgrEmpresas.ColumnIndex = 2 Then tgrEmpresas.ColumnIndex = 1
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid asks for every cell it draws. Row is used directly as the index into
    ''' locTabelaEmpresa, so grid rows and table rows must stay in step. Column 1 returns the code
    ''' and column 2 the name; any other column leaves Value as it came in.
    ''' </summary>
    Public Sub tgrEmpresas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrEmpresas.Fetch
        Try
            Select Case Col
                Case 1
                    Value = locTabelaEmpresa(Row).Campo1
                Case 2
                    Value = locTabelaEmpresa(Row).Campo2
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Keeping locTabelaEmpresa in step with a new grid row is left to IncluiNovaLinha, which
    ''' receives no row number from here.
    ''' </summary>
    Public Sub tgrEmpresas_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removing the matching table entry is left to excluilinha, which, like the insert path, is
    ''' not given the Row argument.
    ''' </summary>
    Public Sub tgrEmpresas_RowDelete(ByVal Row As Integer)
        Try
            excluilinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only column 1 is checked. Setting Cancel refuses the edit, and each failed check exits at
    ''' once, which skips the store at the end. Traced for "12" typed in row 3, the checks run in
    ''' order: non-zero, not in another row, not the grouping company, registered, not the current
    ''' company, then VerificaOutrasEmpresas.
    ''' </summary>
    Public Sub tgrEmpresas_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrEmpresas.CellValidate
        Try
            Select Case Col
                Case 1
                    ' An empty value skips every check and falls through to the store below, which
                    ' also blanks the name.
                    If Value <> "" Then
                        ' Val reads leading digits only. So "abc" or "0" gives 0 and is refused
                        ' without any message, while "12x" passes as 12.
                        If Val(Value) = 0 Then
                            Cancel = True
                            Exit Sub
                        Else
                            ' The comparison is numeric across every other row, so "012" in row 3
                            ' clashes with "12" in row 1. The row being edited is skipped, so
                            ' re-entering its own code passes.
                            For x = 1 To VB6ArrayMethods.UBound6(locTabelaEmpresa, 1)
                                If Val(locTabelaEmpresa(x).Campo1) = Val(Value) And x <> Row Then
                                    supSMsgBox("Empresa já informada!", 48)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Next

                            ' The code held in locCdEmpresaAgrupa cannot also be listed here; the
                            ' lookup button applies the same rule to its selection.
                            If Val(Value) = locCdEmpresaAgrupa Then
                                supSMsgBox("Empresa está como Agrupadora!", 48)
                                Cancel = True
                                Exit Sub
                            End If

                            ' The name lookup doubles as an existence test: an empty name is read
                            ' as an unregistered code.
                            locTabelaEmpresa(Row).Campo2 = LeituraEmpresas(Val(Value))

                            If locTabelaEmpresa(Row).Campo2 = "" Then
                                supSMsgBox("Empresa não cadastrada!", 48)
                                Cancel = True
                                Exit Sub
                            End If

                            ' The current company cannot be added to its own list; the lookup path
                            ' keeps it out through its SQL filter instead.
                            If Val(Value) = glbCdEmpresa Then
                                supSMsgBox("Empresa não pode ser usada como agrupada!", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    End If
                    ' LoccdEmpresa is assigned just before VerificaOutrasEmpresas runs, and
                    ' locErroAcesso is read just after it. Any non-zero value in locErroAcesso
                    ' refuses the edit.
                    If Value <> "" Then
                        LoccdEmpresa = Val(Value)

                        VerificaOutrasEmpresas()

                        If locErroAcesso <> 0 Then
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    ' Reached only after every check passes, or for an empty value. The code is
                    ' stored as typed rather than as the Val number. Refresh makes the grid fetch
                    ' the row again, so the new name shows in column 2.
                    locTabelaEmpresa(Row).Campo1 = Value
                    If locTabelaEmpresa(Row).Campo1 = "" Then locTabelaEmpresa(Row).Campo2 = ""
                    tgrEmpresas.Refresh(0)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Links report type 7 to a fixed list of field codes in the main database (glbDatabase and
    ''' glbDataBaseODBC, not the company pair). Each result is tested, but every If body is empty,
    ''' so a failed insert stops nothing after it and is not reported. Adding a code means adding
    ''' one more identical call with a new second value.
    ''' </summary>
    Private Sub subInsertTipoRelatorioXCampo()
        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,2)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,13)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,169)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,170)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        ' Codes 207 and 214 in this list are also the field numbers placed on the type 2 layout by
        ' subInsertPosicaoCampoRelatorio2002.
        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,207)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,212)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,213)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,214)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,215)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,223)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,224)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,225)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,226)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,227)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,228)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,229)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,230)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,231)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,232)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,233)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,234)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,235)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,236)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,237)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,238)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,239)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,240)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,242)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,243)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,244)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,245)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,246)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,257)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        ' Code 0 sits between 257 and 273 in an otherwise ascending list; the order of calls has
        ' no effect beyond the order in which the rows are written.
        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,0)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                 " VALUES(7,273)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,284)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,285)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,286)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,287)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                  " VALUES(7,288)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                 " VALUES(7,289)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) " & _
                                 " VALUES(7,290)", 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If
    End Sub

    ''' <summary>
    ''' Adds one ParametroRelatorio row in the company database for report type 2, under the code
    ''' prelatorio and named 'Etiqueta DIRF2002'. The fixed numbers follow the column list in order,
    ''' and idTipoContracheque gets a single space. prelatorio is an Int16 joined in as digits. As
    ''' above, a failed insert is ignored.
    ''' </summary>
    Private Sub subInsertParametroRelatorio2002(ByVal prelatorio As Int16)
        If Not supCreateRecordset("INSERT INTO ParametroRelatorio(" & _
                                  "[cdTipoRelatorio]," & _
                                  "[cdRelatorio]," & _
                                  "[nmRelatorio]," & _
                                  "[nrLinhaRelatorio]," & _
                                  "[nrColunaRelatorio]," & _
                                  "[nrOcorrenciaRelatorio]," & _
                                  "[nrLinhaEntreRelatorio]," & _
                                  "[nrColunaEntreRelatorio]," & _
                                  "[nrVias]," & _
                                  "[cdTipoImpressao]," & _
                                  "[cdMensagemGeral]," & _
                                  "[cdMensagemAniversario]," & _
                                  "[idTipoContracheque]) " & _
                                  " VALUES(2," & _
                                  prelatorio & _
                                  ",'Etiqueta DIRF2002',6,65,1,1,1,1,8,0,0,' ')", 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, _
                                  glbPlataforma) Then
        End If
    End Sub

    Private Sub subInsertPosicaoCampoRelatorio2002(ByVal prelatorio As Int16)
        If Not supCreateRecordset("INSERT INTO PosicaoCampoRelatorio( " & _
                                  "cdTipoRelatorio, " & _
                                  "cdRelatorio, " & _
                                  "nrCampoBoletim, " & _
                                  "nrLinha, " & _
                                  "nrColuna, " & _
                                  "inTotal, " & _
                                  "dsLabelCabecalho, " & _
                                  "vlTamanhoCampo, " & _
                                  "vlDecimaisCampo, " & _
                                  "inImprimeDescricao, " & _
                                  "inMascaraCampo, " & _
                                  "dsConteudoInformado, " & _
                                  "nrRepeticoes, " & _
                                  "cdVerba, " & _
                                  "cdTipoVerba, " & _
                                  "nmTabela, " & _
                                  "idImpressao, " & _
                                  "dsCaracterInutilizacao) " & _
                                  " VALUES(2," & _
                                  prelatorio & _
                                  ",9999,0,0,' ',' ',10,0,0,'#','DIRF:2002',0,0,0,' ',' ',' ')", 0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, _
                              glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO PosicaoCampoRelatorio( " & _
                                  "cdTipoRelatorio, " & _
                                  "cdRelatorio, " & _
                                  "nrCampoBoletim, " & _
                                  "nrLinha, " & _
                                  "nrColuna, " & _
                                  "inTotal, " & _
                                  "dsLabelCabecalho, " & _
                                  "vlTamanhoCampo, " & _
                                  "vlDecimaisCampo, " & _
                                  "inImprimeDescricao, " & _
                                  "inMascaraCampo, " & _
                                  "dsConteudoInformado, " & _
                                  "nrRepeticoes, " & _
                                  "cdVerba, " & _
                                  "cdTipoVerba, " & _
                                  "nmTabela, " & _
                                  "idImpressao, " & _
                                  "dsCaracterInutilizacao) " & _
                                  " VALUES(2," & _
                                  prelatorio & _
                                  ",9999,450,30,' ',' ',5,0,0,'#','CNPJ:',0,0,0,' ',' ',' ')",
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO PosicaoCampoRelatorio( " & _
                                  "cdTipoRelatorio, " & _
                                  "cdRelatorio, " & _
                                  "nrCampoBoletim, " & _
                                  "nrLinha, " & _
                                  "nrColuna, " & _
                                  "inTotal, " & _
                                  "dsLabelCabecalho, " & _
                                  "vlTamanhoCampo, " & _
                                  "vlDecimaisCampo, " & _
                                  "inImprimeDescricao, " & _
                                  "inMascaraCampo, " & _
                                  "dsConteudoInformado, " & _
                                  "nrRepeticoes, " & _
                                  "cdVerba, " & _
                                  "cdTipoVerba, " & _
                                  "nmTabela, " & _
                                  "idImpressao, " & _
                                  "dsCaracterInutilizacao) " & _
                                  " VALUES(2," & _
                                  prelatorio & _
                                  ",214,450,825,' ',' ',20,0,0,'#0',' ',0,0,0,' ',' ',' ')",
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO PosicaoCampoRelatorio( " & _
                                  "cdTipoRelatorio, " & _
                                  "cdRelatorio, " & _
                                  "nrCampoBoletim, " & _
                                  "nrLinha, " & _
                                  "nrColuna, " & _
                                  "inTotal, " & _
                                  "dsLabelCabecalho, " & _
                                  "vlTamanhoCampo, " & _
                                  "vlDecimaisCampo, " & _
                                  "inImprimeDescricao, " & _
                                  "inMascaraCampo, " & _
                                  "dsConteudoInformado, " & _
                                  "nrRepeticoes, " & _
                                  "cdVerba, " & _
                                  "cdTipoVerba, " & _
                                  "nmTabela, " & _
                                  "idImpressao, " & _
                                  "dsCaracterInutilizacao) " & _
                                  " VALUES(2," & _
                                  prelatorio & _
                                  ",207,900,15,' ',' ',45,0,0,'#',' ',0,0,0,' ',' ',' ')",
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        If Not supCreateRecordset("INSERT INTO PosicaoCampoRelatorio( " & _
                                  "cdTipoRelatorio, " & _
                                  "cdRelatorio, " & _
                                  "nrCampoBoletim, " & _
                                  "nrLinha, " & _
                                  "nrColuna, " & _
                                  "inTotal, " & _
                                  "dsLabelCabecalho, " & _
                                  "vlTamanhoCampo, " & _
                                  "vlDecimaisCampo, " & _
                                  "inImprimeDescricao, " & _
                                  "inMascaraCampo, " & _
                                  "dsConteudoInformado, " & _
                                  "nrRepeticoes, " & _
                                  "cdVerba, " & _
                                  "cdTipoVerba, " & _
                                  "nmTabela, " & _
                                  "idImpressao, " & _
                                  "dsCaracterInutilizacao) " & _
                                  " VALUES(2," & _
                                  prelatorio & _
                                  ",9999,0,1530,' ',' ',20,0,0,'#','ANO CALENDARIO: 2002',0,0,0,' ',' ',' ')",
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
    End Sub
End Class
