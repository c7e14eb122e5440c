' Maintains the list of companies grouped under the current company for MANAD, kept in
' MANAD_EMPRESAAGRUPADA in the current company's database. On load it copies RolEmpresas into a
' work table in the main database, fills in each company's registration number there, and closes
' the form if the current company already appears in any company's grouping list. The grid is
' virtual: locTabelaCampos backs it, Fetch reads from it, RowInsert and RowDelete resize it, and
' CellValidate checks a typed code before storing it. Many steps switch the active company
' database with AbreDatabaseEmpresa, so each routine reopens the current company's database before
' it returns normally.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN

Friend Class frmEmpresasAgrupadasMANAD
    Inherits frmBase
    ''' <summary>
    ''' Name of the work table created in Form_Load and dropped in Form_Unload; also the table the
    ''' company lookup in ButtonClick searches.
    ''' </summary>
    Dim locTabelaRol As String
    ''' <summary>
    ''' Grid rows, one based: element 0 is never used, so grid row N is index N and the upper bound
    ''' equals the row count. campo1 holds the company code and campo2 its name.
    ''' </summary>
    Dim locTabelaCampos() As typQualquer
    Dim glfPrimeiraVez As Boolean
    ''' <summary>
    ''' Drops the work table named in locTabelaRol; runs on the main database (glbDatabase), where
    ''' Form_Load created it.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Try
            'Apaga tabela de trabalho
            glbSQL = "DROP TABLE " & locTabelaRol
            supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbExecuteSQL, glbPlataforma)
        Catch Excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Removes every grouped company of the current company (the DELETE has no WHERE), then
    ''' rebuilds the grid from the now empty table.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        sbbButtonBar.SetFocus()
        On Error GoTo L0
        ' 36 asks a Yes/No question and 6 is the Yes answer, so nothing happens unless the user
        ' confirms.
        If supFMsgBox("Confirma a exclusão?", 36, 0) = 6 Then
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            ' Authorization is checked only after confirmation; the pointer is reset before
            ' leaving.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            supBeginTrans()

            'Delete na Tabela
            glbSQL = "DELETE from MANAD_EMPRESAAGRUPADA"
            ' On failure the transaction is rolled back and the grid keeps its current rows.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecuteSQL, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
                subMontaGrid()
            End If

            ' Puts the cursor on the last grid row, which is the blank entry row, in the code
            ' column.
            tgrnrCampo.SetFocus()
            tgrnrCampo.RowIndex = tgrnrCampo.Rows
            tgrnrCampo.ColumnIndex = 1
        End If
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
L0:
        ' A result of 1 retries the failing statement through Resume; 2 clears the form.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select
    End Sub

    ''' <summary>
    ''' Saves by replacing the whole table: all rows are deleted, then each non-blank grid code
    ''' other than the current company's is inserted, all in one transaction. Example: rows "12", ""
    ''' and "7" with current company 7 insert only 12.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim lngContador As Short
        On Error GoTo L3
        Screen6.MousePointer = MousePointerConstants.vbHourglass
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

        supBeginTrans()

        'Apaga conteúdo da tabela de EmpresaAgrupadas
        glbSQL = "DELETE FROM MANAD_EMPRESAAGRUPADA"
        ' Any failing statement jumps to L2 and skips the commit.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecuteSQL, glbPlataforma, snpWork) Then GoTo L2
        ' Starts at 1 because element 0 is unused; the trailing blank entry row is skipped by the
        ' Trim test.
        For lngContador = 1 To UBound6(locTabelaCampos, 1)
            If Trim(locTabelaCampos(lngContador).campo1) <> "" And Trim(locTabelaCampos(lngContador).campo1) <> CStr(glbCdEmpresa) Then
                ' The code is placed unquoted in the SQL; the KeyPress handler limits typed codes
                ' to digits.
                glbSQL = "INSERT INTO MANAD_EMPRESAAGRUPADA (cdEmpresaAgrupada) VALUES (" & _
                         Trim(locTabelaCampos(lngContador).campo1) & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecuteSQL, glbPlataforma, snpWork) Then GoTo L2
            End If
        Next

        supCommitTrans()

        ' subLimpaForm reloads the grid from the table just written, so the grid shows what was
        ' saved.
        subLimpaForm()
        Call supLimpaForm(Me)
        Screen6.MousePointer = MousePointerConstants.vbDefault

        'Desabilita botão grava
        sbbButtonBar.ButtonEnabled("Grava") = False
        Exit Sub
L2:
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
        End Select
        Exit Sub
' Errors raised anywhere in the method arrive here through On Error, while L2 is reached only by
' the explicit GoTo after a failed statement.
L3:     supTrataErro(Err, Nothing)
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            subLimpaForm()

            tgrnrCampo.SetFocus()
            tgrnrCampo.RowIndex = tgrnrCampo.Rows
            tgrnrCampo.ColumnIndex = 1
        Catch Excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub Form_Load()
        Dim snp2 As DAORecordset

        Try
            ajustaPropriedadesPadrao(CType(Me, VB6Form))

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            'ABRE DATABASE TEMPORÁRIO
            AbreDatabaseEmpresa(glbCdEmpresa)

            ' The work table name is the Timer6 value formatted as six digits, so forms opened at
            ' different moments get separate tables.
            locTabelaRol = "RolEmpresas" & Format6(Timer6(), "000000", 0, 0)

            'Cria tabela de trabalho para o rol
            glbSQL = "SELECT *, CONVERT(FLOAT,0) As NrInscricao INTO " & locTabelaRol & " FROM RolEmpresas"
            ' SELECT INTO copies every RolEmpresas row and adds a NrInscricao column set to 0 as a
            ' float, to be filled in below.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbExecuteSQL, glbPlataforma) Then Exit Sub

            glbSQL = "SELECT * FROM " & locTabelaRol
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, snp2) Then Exit Sub

            ' For each company, opens that company's own database, reads its registration number
            ' from its EMPRESA table and writes it into the work table in the main database; a
            ' company without an EMPRESA row keeps 0.
            While Not snp2.EOF

                'abre banco
                AbreDatabaseEmpresa(snp2("cdEmpresa").Value)

                'Carrega Nrinscricao
                glbSQL = "SELECT NrInscricao FROM EMPRESA WHERE cdEmpresa = " & snp2("cdEmpresa").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snpWork) Then Exit Sub

                If Not snpWork.EOF Then
                    glbSQL = "UPDATE " & locTabelaRol & " SET NrInscricao = " & snpWork("nrInscricao").Value
                    glbSQL = glbSQL & " Where CdEmpresa = " & snp2("cdEmpresa").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbExecuteSQL, glbPlataforma) Then Exit Sub
                End If
                snp2.MoveNext()
            End While
            ' snpWork is reopened on every pass, so it is closed once after the loop.
            snpWork.Close()

            snp2.Close()

            ' After the loop the last company's database is still open; funVerificaAgrupada and
            ' subMontaGrid both reopen the current company's database.
            If funVerificaAgrupada() Then
                Unload6(Me)
            Else
                subLimpaForm()
                Screen6.MousePointer = MousePointerConstants.vbDefault
            End If

        Catch Excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True, after warning, when the MANAD_EmpresaAgrupada table of any company, the
    ''' current one included, lists the current company. With exactly one company in RolEmpresas it
    ''' returns False without scanning.
    ''' </summary>
    Function funVerificaAgrupada() As Boolean
        Dim snp As DAORecordset

        funVerificaAgrupada = False

        glbSQL = "Select * from RolEmpresas "
        ' A failed query returns False.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, snp) Then Exit Function

        'Caso so tenha uma empresa no sistema, sai
        If snp.RecordCount = 1 Then Exit Function

        'percorre todas empresas do sistema
        While Not snp.EOF
            'abre banco
            AbreDatabaseEmpresa(snp("cdEmpresa").Value)

            glbSQL = "SELECT * FROM MANAD_EmpresaAgrupada WHERE cdEmpresaAgrupada = " & glbCdEmpresa
            ' Runs against the database just opened for the company in snp, so each company's own
            ' grouping list is searched.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snpWork) Then Exit Function

            'Verifica se esta na tabela de agrupadas das empresas do sistema
            If Not snpWork.EOF Then
                'Se estiver, monta mensagem alertando
                supSMsgBox("A empresa atual já está agrupada.", 48)
                snp.Close()
                funVerificaAgrupada = True
                ' Restores the current company's database before returning True, as the end of the
                ' function does after a full scan.
                AbreDatabaseEmpresa(glbCdEmpresa)
                Exit Function
            End If

            snp.MoveNext()
        End While

        'Reabre Banco da Empresa Atual
        AbreDatabaseEmpresa(glbCdEmpresa)

    End Function

    ''' <summary>
    ''' Appends one element and marks the previous last element with campo6 "I"; this only happens
    ''' when at least two elements exist after growing, so element 0 is never marked.
    ''' </summary>
    Private Sub subIncluiNovaLinha()
        ReDim Preserve locTabelaCampos(UBound6(locTabelaCampos, 1) + 1)

        If UBound6(locTabelaCampos, 1) > 1 Then
            locTabelaCampos(UBound6(locTabelaCampos, 1) - 1).campo6 = "I"
        End If

        tgrnrCampo.Rows = UBound6(locTabelaCampos, 1)
        tgrnrCampo.Refresh(0)

    End Sub

    ''' <summary>
    ''' Empties the array and the grid, then refills both from the database through subMontaGrid.
    ''' </summary>
    Private Sub subLimpaForm()
        ReDim locTabelaCampos(0)
        tgrnrCampo.Rows = 0
        tgrnrCampo.Clear()
        tgrnrCampo.Refresh(0)

        subMontaGrid()
    End Sub

    ''' <summary>
    ''' Loads the saved grouped companies with their names into the array, then adds a blank entry
    ''' row. The join runs on the company database, so RolEmpresas is read there as well.
    ''' </summary>
    Private Sub subMontaGrid()
        Dim snp2 As DAORecordset
        AbreDatabaseEmpresa(glbCdEmpresa)
        glbSQL = "SELECT ME.cdEmpresaAgrupada, RE.nmEmpresa FROM MANAD_EMPRESAAGRUPADA ME, RolEmpresas RE WHERE RE.CdEmpresa = ME.cdEmpresaAgrupada"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snp2) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Each record is appended at the upper bound plus one, so the first one lands at index 1.
        ReDim locTabelaCampos(0)
        tgrnrCampo.Rows = 0
        tgrnrCampo.Refresh(0)

        While Not snp2.EOF
            ReDim Preserve locTabelaCampos(UBound6(locTabelaCampos, 1) + 1)
            locTabelaCampos(UBound6(locTabelaCampos, 1)).campo1 = snp2("cdEmpresaAgrupada").Value
            locTabelaCampos(UBound6(locTabelaCampos, 1)).campo2 = snp2("nmEmpresa").Value
            snp2.MoveNext()
        End While

        snp2.Close()

        ' Exclui is enabled only when at least one saved row was loaded; Grava follows
        ' supPermiteGravacao.
        sbbButtonBar.ButtonEnabled("Exclui") = True
        If UBound6(locTabelaCampos, 1) = 0 Then
            sbbButtonBar.ButtonEnabled("Exclui") = False
        End If
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        ' Adds the blank entry row, so with 2 saved companies the upper bound becomes 3 and the
        ' grid shows 3 rows.
        Call InserirLinha()

    End Sub

    ''' <summary>
    ''' Opens the company lookup over the work table. For the code column it offers only other
    ''' companies whose NrInscricao equals the current company's, using the numbers Form_Load
    ''' stored.
    ''' </summary>
    Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick
        Try
            Dim douCNPJAux As Double

            douCNPJAux = 0

            If tgrnrCampo.ColumnIndex = 1 Then
                Screen6.MousePointer = MousePointerConstants.vbHourglass
                ' These globals configure supConsultaTabela: the table, the code and name fields,
                ' their headings, widths 8 and 40, and cdEmpresa as the value returned.
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Empresa"
                glbNomeTabela = locTabelaRol
                glbCampo = "cdEmpresa @nmEmpresa"
                glbNomeColunas = "[Empresa] [Razão Social]"
                glbRetorno = "cdEmpresa"
                glbTamanhoColunas = "8 40"

                'carrega CNPJ da Empresa atual
                glbSQL = "Select NrInscricao FROM EMPRESA WHERE cdEmpresa = " & Val(glbCdEmpresa)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snpWork) Then Exit Sub

                If Not snpWork.EOF Then
                    douCNPJAux = snpWork("nrInscricao").Value
                    glbSQL = "SELECT cdEmpresa, nmEmpresa FROM " & locTabelaRol & " WHERE cdEmpresa <> " & glbCdEmpresa
                    glbSQL = glbSQL & " AND NrInscricao = " & douCNPJAux
                End If
                snpWork.Close()
                Screen6.MousePointer = MousePointerConstants.vbDefault
            End If

            supConsultaTabela("", Nothing)

            ' A chosen value is written into the current cell, TAB moves focus out of it, and
            ' glbItemSelect is reset to Null so the next lookup starts empty.
            If glbItemSelect <> "" Then
                supTGItemSelect(Me.tgrnrCampo)
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch Excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub tgrnrCampo_RowDelete(ByVal Row As Integer) Handles tgrnrCampo.RowDelete
        Try
            ExcluiLinha()
        Catch Excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the current row by shifting later elements down one and shrinking the array.
    ''' Example: upper bound 4 and row 2 deleted copies 3 into 2 and 4 into 3, leaving bound 3. If
    ''' nothing is left a blank row is added, so the grid is never empty.
    ''' </summary>
    Private Sub ExcluiLinha()
        Dim contador As Short
        For contador = tgrnrCampo.RowIndex To UBound6(locTabelaCampos, 1) - 1
            locTabelaCampos(contador) = locTabelaCampos(contador + 1)
        Next

        ReDim Preserve locTabelaCampos(UBound6(locTabelaCampos, 1) - 1)
        tgrnrCampo.Rows = UBound6(locTabelaCampos, 1)

        ' Every row is refreshed because the contents of each row after the deleted one moved.
        For contador = 1 To tgrnrCampo.Rows
            tgrnrCampo.RefreshRow = contador
        Next

        If UBound6(locTabelaCampos, 1) = 0 Then
            InserirLinha()
        Else
            tgrnrCampo.Rows = UBound6(locTabelaCampos, 1)
            tgrnrCampo.Refresh(0)
        End If
        tgrnrCampo.RowIndex = tgrnrCampo.Rows
        tgrnrCampo.ColumnIndex = 1
        tgrnrCampo.Refresh(0)
    End Sub

    ''' <summary>
    ''' The grid calls this for each visible cell; Row indexes the array directly, which works
    ''' because element 0 is unused.
    ''' </summary>
    Private Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch
        Try
            Select Case col
                Case 1
                    Value = Trim(locTabelaCampos(Row).campo1)
                Case 2
                    Value = Trim(locTabelaCampos(Row).campo2)
            End Select
        Catch Excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub tgrnrCampo_RowInsert(ByVal Row As Integer) Handles tgrnrCampo.RowInsert
        Try
            Call InserirLinha()
        Catch Excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Grows the array by one blank element and matches the grid row count to it.
    ''' </summary>
    Private Sub InserirLinha()
        ReDim Preserve locTabelaCampos(UBound6(locTabelaCampos, 1) + 1)
        tgrnrCampo.Rows = UBound6(locTabelaCampos, 1)
        tgrnrCampo.Refresh(0)
    End Sub
    ''' <summary>
    ''' Backspace, Tab and digits pass through unchanged; setting KeyAscii to 0 discards any other
    ''' key.
    ''' </summary>
    Private Sub tgrnrCampo_keyPress(ByRef KeyAscii As Short) Handles tgrnrCampo.KeyPress
        'só deixa digitar números
        Try
            Select Case KeyAscii
                Case vbKeyBack, vbKeyTab

                Case Asc("0") To Asc("9")

                Case Else
                    KeyAscii = 0
            End Select
        Catch Excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True, after warning with the grouping company's code, when parValue appears in the
    ''' MANAD_EMPRESAAGRUPADA table of any company other than the current one. Each company's
    ''' database is opened in turn and the current one reopened afterwards.
    ''' </summary>
    Private Function funVerificaBancosAgrupamentos(ByVal parValue As Object) As Boolean
        Dim snp5 As DAORecordset

        funVerificaBancosAgrupamentos = False

        'percorre todas empresas do sistema
        glbSQL = "Select * from RolEmpresas WHERE cdEmpresa <> " & glbCdEmpresa
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, snp5) Then Exit Function

        While Not snp5.EOF

            'abre banco
            AbreDatabaseEmpresa(snp5("cdEmpresa").Value)

            'Executa Select
            glbSQL = "SELECT * FROM MANAD_EMPRESAAGRUPADA WHERE cdEmpresaAgrupada = " & parValue
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snpWork) Then Exit Function

            'Se achou, sai fora
            If Not snpWork.EOF Then
                supSMsgBox("Empresa já informada para a Empresa Agrupadora " & snp5("cdEmpresa").Value, 48)
                funVerificaBancosAgrupamentos = True
                snp5.Close()
                'reabre database da empresa atual
                AbreDatabaseEmpresa(glbCdEmpresa)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Function
            End If

            snp5.MoveNext()
        End While
        snp5.Close()

        'reabre database da empresa atual
        AbreDatabaseEmpresa(glbCdEmpresa)
    End Function
    ''' <summary>
    ''' Returns True, after warning, when the registration number of company parValue differs from
    ''' the current company's. If the current company has no EMPRESA row the comparison is against
    ''' 0; if parValue has none, the result is False.
    ''' </summary>
    Private Function funVerificaCNPJ(ByVal parValue As Object) As Boolean
        Dim douCNPJAux As Double

        funVerificaCNPJ = False
        'carrega CNPJ da Empresa atual
        glbSQL = "Select NrInscricao FROM EMPRESA WHERE cdEmpresa = " & Val(glbCdEmpresa)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snpWork) Then Exit Function

        If Not snpWork.EOF Then
            douCNPJAux = snpWork("nrInscricao").Value
            snpWork.Close()
        End If
        'Busca cnpj da agrupada
        AbreDatabaseEmpresa(parValue)
        glbSQL = "SELECT NrInscricao FROM EMPRESA WHERE cdEmpresa = " & parValue
        ' Called without a recordset argument, so the result is read from glbSnapShot on the next
        ' line.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then Exit Function

        If Not glbSnapShot.EOF Then
            If glbSnapShot("nrInscricao").Value <> douCNPJAux Then
                supSMsgBox("Empresa agrupada deve possuir o CNPJ igual ao da empresa agrupadora.", 48)
                funVerificaCNPJ = True
                'reabre banco
                AbreDatabaseEmpresa(glbCdEmpresa)
                Exit Function
            End If
        End If

        'reabre banco
        AbreDatabaseEmpresa(glbCdEmpresa)
    End Function

    ''' <summary>
    ''' Validates a typed company code in column 1, in this order: already in another row, same as
    ''' the current company, already grouped elsewhere, different registration number, not in
    ''' RolEmpresas. Setting Cancel rejects the edit; campo1 is stored before the name lookup.
    ''' </summary>
    Private Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate
        Try
            If Not supValidaCampo(Me.tgrnrCampo) Then Exit Sub

            Select Case col
                Case 1 'Coluna 1 da tgrnrCampo
                    If Value <> "" Then
                        For lngContador As Short = 1 To UBound6(locTabelaCampos, 1)
                            ' Example: row 1 holds "12" and "12" is typed in row 2; the match at
                            ' index 1 is not the edited row, so it is rejected.
                            If locTabelaCampos(lngContador).campo1 = Value And lngContador <> Row Then
                                supSMsgBox("Empresa já informada.", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                        If Value = glbCdEmpresa Then
                            ' The message depends only on whether the array holds any element.
                            If UBound6(locTabelaCampos, 1) > 0 Then
                                supSMsgBox("Empresa está como Agrupadora.", 48)
                            Else
                                supSMsgBox("Empresa não pode ser usada como agrupada.", 48)
                            End If
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    If funVerificaBancosAgrupamentos(Value) Then
                        Cancel = True
                        Exit Sub
                    End If
                    If funVerificaCNPJ(Value) Then
                        Cancel = True
                        Exit Sub
                    End If

                    locTabelaCampos(Row).campo1 = Value
                    'preenche coluna 2 do grid com o nome da Empresa
                    glbSQL = "Select nmEmpresa FROM RolEmpresas WHERE cdEmpresa = " & Value
                    ' The name lookup runs on the current company's database, which
                    ' funVerificaCNPJ reopened.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then Exit Sub

                    If glbSnapShot.EOF Then
                        glbSnapShot.Close()
                        supSMsgBox("Empresa não cadastrada.", 48)
                        Cancel = True
                        Exit Sub
                    Else
                        locTabelaCampos(Row).campo2 = glbSnapShot("nmEmpresa").Value
                        glbSnapShot.Close()
                        tgrnrCampo.Refresh(0)
                    End If
            End Select
            tgrnrCampo.Refresh(0)
        Catch Excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Any click on the grid enables Grava, even when subMontaGrid had disabled it through
    ''' supPermiteGravacao.
    ''' </summary>
    Private Sub tgrnrCampo_Click() Handles tgrnrCampo.Click
        sbbButtonBar.ButtonEnabled("Grava") = True
    End Sub

End Class
