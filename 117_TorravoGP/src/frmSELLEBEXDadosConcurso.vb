' Maintains, for each cdConcurso code, two lists of legal documents: one saved with inAbertura 0
' (LocTabelaHom, grid tgrEditalHom) and one saved with inAbertura -1 (LocTabelaAbertura, grid
' tgrEditalAbertura). Each grid is a virtual grid that reads its cells from a 1-based array of
' typQualquer rows. A code reaches the form through the lookup button, the
' first/previous/next/last buttons or by leaving the code field, and every path that finds a code
' ends in TestaLido, which rebuilds both arrays from SELLEBEXDadosConcurso and appends a blank
' entry row to each. Cell validation checks type, year and number against TipoDocumentoLegal and
' DocumentoLegal and rejects duplicates across both lists before a value is stored. Saving first
' refuses any document already linked to another code, then deletes and reinserts the rows inside
' one transaction; most queries share the global glbSQL text and glbSnapShot recordset, so each
' result is read and closed before the next query is built.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID

Partial Public Class frmSELLEBEXDadosConcurso

    ''' <summary>
    ''' Set True in Form_Load and cleared on the first paint, so supLimpaForm runs once after the
    ''' form is first shown rather than on every repaint.
    ''' </summary>
    Private locPrimeiraVez As Short
    Private locExisteVerba As Short
    ''' <summary>
    ''' Year taken from glbDtRef in Form_Load.
    ''' </summary>
    Private LocAnoBase As Short
    ''' <summary>
    ''' Loop counter shared by every method here that walks the arrays; a method looping with it
    ''' must not call another method that also loops with it, or the outer count is overwritten.
    ''' </summary>
    Private x As Short
    Private loccopia As Short

    ''' <summary>
    ''' Holds the two-character sgUF value read in Form_Load from UnidadeFederacao for the branch
    ''' linked to the company record.
    ''' </summary>
    Private locsgUF As VB6FixedString = New VB6FixedString(2)

    ''' <summary>
    ''' Separate recordset for TestaLido's outer loop, kept apart from glbSnapShot because that loop
    ''' runs a DocumentoLegal query on glbSnapShot for every record it reads.
    ''' </summary>
    Private snpDadosConcurso As DAORecordset
    ''' <summary>
    ''' Recordset for the save handler's scan of documents stored under other codes.
    ''' </summary>
    Private snpWk As DAORecordset

    Private locTabItens() As String
    ''' <summary>
    ''' Rows of the list saved with inAbertura 0. Index 0 is never shown; grid row n reads element
    ''' n, with campo1 = cdTipo, campo2 = Ano, campo3 = cdNumero and campo4 = emission date text.
    ''' The grid's Rows is kept equal to UBound so Fetch never reads past the array.
    ''' </summary>
    Private LocTabelaHom() As typQualquer
    ''' <summary>
    ''' Same layout and rules as LocTabelaHom, for the list saved with inAbertura -1.
    ''' </summary>
    Private LocTabelaAbertura() As typQualquer

    Private LocModulo As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Fills the global lookup parameters and opens the shared lookup; a chosen code is written
    ''' into the field, TAB moves focus on and TestaLido loads that code's lists.
    ''' </summary>
    Private Sub mskcdConcurso_ButtonClick() Handles mskcdConcurso.ButtonClick
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbTituloConsulta = "Concurso Público"
            glbNomeTabela = "SELLEBEXConcurso"
            glbCampo = "[cdConcurso][dsConcurso]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdConcurso"
            glbSQL = "Select distinct cdConcurso, dsConcurso from SELLEBEXConcurso order by cdConcurso"
            ' glbPlataforma 1 gives the lookup the company database name and no connect string;
            ' any other value gives it the ODBC connect string instead. The grid lookups below
            ' follow the same pattern.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            supConsultaTabela("", Nothing)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' glbItemSelect holds the lookup's choice; empty means the lookup was cancelled, so
            ' focus returns to the field and nothing is loaded.
            If glbItemSelect <> "" Then
                mskcdConcurso.Text = glbItemSelect
                supVoltaCampo(mskcdConcurso)
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdConcurso)
                Exit Sub
            End If
            TestaLido()

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Loads the largest code below the one in the field. Example: codes 10, 12 and 20 with 15
    ''' typed: the subquery's max gives 12 and that row is loaded. Val turns an empty field into 0,
    ''' so the search then looks for codes below 0.
    ''' </summary>
    Private Sub cmdConsultaConcursoAnterior_Click() Handles cmdConsultaConcursoAnterior.Click
        Try
            ' Disabled while the query runs so a second click can't start another search; it is
            ' enabled again once a row is loaded or none exists.
            cmdConsultaConcursoAnterior.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbSQL = "SELECT * FROM SELLEBEXConcurso WHERE cdConcurso in"
            glbSQL = glbSQL & " (SELECT max(cdConcurso) FROM SELLEBEXConcurso WHERE cdConcurso < " & Val(mskcdConcurso.Text) & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ENUM_SNAPSHOT, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' EOF means there is no earlier code; the field keeps its value and the lists are not
            ' reloaded.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdConsultaConcursoAnterior.Enabled = True
                Exit Sub
            End If
            ' Description and code are filled before TestaLido, because TestaLido builds its query
            ' from the field text.
            lbldsConcurso.Caption = glbSnapShot![DsConcurso].Value
            mskcdConcurso.Text = glbSnapShot![cdConcurso].Value
            glbSnapShot.Close()
            TestaLido()
            cmdConsultaConcursoAnterior.Enabled = True
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads whatever single row the TOP 1 query returns, regardless of the value currently in the
    ''' field.
    ''' </summary>
    Private Sub cmdConsultaPrimeiroConcurso_Click() Handles cmdConsultaPrimeiroConcurso.Click
        Try
            cmdConsultaPrimeiroConcurso.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbSQL = "SELECT TOP 1 * FROM SELLEBEXConcurso "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ENUM_SNAPSHOT, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdConsultaPrimeiroConcurso.Enabled = True
                Exit Sub
            End If
            lbldsConcurso.Caption = glbSnapShot![DsConcurso].Value
            mskcdConcurso.Text = glbSnapShot![cdConcurso].Value
            glbSnapShot.Close()
            TestaLido()
            cmdConsultaPrimeiroConcurso.Enabled = True
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the first code above Val of the field in ascending order. With codes 10, 12 and 20 and
    ''' 15 typed, 20 is loaded; with an empty field Val gives 0 and the lowest code above 0 is
    ''' loaded.
    ''' </summary>
    Private Sub cmdConsultaProximoConcurso_Click() Handles cmdConsultaProximoConcurso.Click
        Try
            cmdConsultaProximoConcurso.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbSQL = "SELECT TOP 1 * FROM SELLEBEXConcurso WHERE cdConcurso > " & Val(mskcdConcurso.Text) & " ORDER BY cdConcurso "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ENUM_SNAPSHOT, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdConsultaProximoConcurso.Enabled = True
                Exit Sub
            End If
            lbldsConcurso.Caption = glbSnapShot![DsConcurso].Value
            mskcdConcurso.Text = glbSnapShot![cdConcurso].Value
            glbSnapShot.Close()
            TestaLido()
            cmdConsultaProximoConcurso.Enabled = True
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Descending order with TOP 1 yields the highest cdConcurso stored.
    ''' </summary>
    Private Sub cmdConsultaUltimoConcurso_Click() Handles cmdConsultaUltimoConcurso.Click
        Try
            cmdConsultaUltimoConcurso.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbSQL = "SELECT TOP 1 * FROM SELLEBEXConcurso ORDER BY cdConcurso DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ENUM_SNAPSHOT, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdConsultaUltimoConcurso.Enabled = True
                Exit Sub
            End If
            lbldsConcurso.Caption = glbSnapShot![DsConcurso].Value
            mskcdConcurso.Text = glbSnapShot![cdConcurso].Value
            glbSnapShot.Close()
            TestaLido()
            cmdConsultaUltimoConcurso.Enabled = True
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation before checking authorization, then deletes every
    ''' SELLEBEXDadosConcurso row of the current code in one transaction and clears the form; the
    ''' SELLEBEXConcurso row itself is not touched.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Dim answer As Short
        Dim Mens As String
        'Questiona se deseja excluir o Registro
        Mens = "Confirma a exclusão?"
        answer = supFMsgBox(Mens, vbYesNo + vbQuestion, 0)
        If answer <> vbYes Then Exit Sub
        On Error GoTo trata_erro
        If supVerificaAutorizacao(sbbButtonBar.Menu, Me.sbbButtonBar.ActiveButton.Name) = False Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        supBeginTrans()

        ' The delete runs only when either array has an element above index 0; TestaLido always
        ' leaves at least the blank entry row in each, so this holds once a code has been loaded,
        ' and fails after Limpa.
        If UBound6(LocTabelaHom, 1) > 0 Or UBound6(LocTabelaAbertura, 1) > 0 Then
            glbSQL = "DELETE FROM  SELLEBEXDadosConcurso"
            glbSQL = glbSQL & " where cdConcurso =" & Val(mskcdConcurso.Text)
            ' ENUM_EXECUTESQL runs the statement without returning rows; on failure the
            ' transaction is rolled back and control jumps to the error block.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ENUM_EXECUTESQL, glbPlataforma) Then
                supRollback()
                GoTo trata_erro
            End If
        End If

        supCommitTrans()
        supLimpaForm(Me)
        Exit Sub

trata_erro:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2
        ' falls out of the Select and clears the form, any other result leaves the form as it was.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select
        supLimpaForm(Me)

    End Sub

    ''' <summary>
    ''' Saves in three stages: a check against documents stored under other codes, the permission
    ''' checks, then delete-and-reinsert inside one transaction. Nothing is written unless the first
    ''' two stages pass.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        ' Every stored document of other codes is compared with every row of both lists on
        ' cdNumero, Ano and cdTipo; the first match shows a message naming number/year and ends
        ' the save. Example: if code 7 already holds type 3 number 15 of a given year and this
        ' code's list has the same triple, the save stops.
        glbSQL = "Select * from SELLEBEXDadosConcurso where cdConcurso <> " & Val(mskcdConcurso.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ENUM_SNAPSHOT, glbPlataforma, snpWk) Then
            Exit Sub
        End If
        Do While Not snpWk.EOF
            For x = 1 To UBound6(LocTabelaHom, 1)
                If snpWk![cdNumero].Value = LocTabelaHom(x).campo3 And snpWk![Ano].Value = LocTabelaHom(x).campo2 And snpWk![cdTipo].Value = LocTabelaHom(x).campo1 Then
                    supSMsgBox("Edital " & snpWk![cdNumero].Value & "/" & snpWk![Ano].Value & " já informado em um outro Concurso!", vbExclamation)
                    Exit Sub
                End If
            Next x

            For x = 1 To UBound6(LocTabelaAbertura, 1)
                If snpWk![cdNumero].Value = LocTabelaAbertura(x).campo3 And snpWk![Ano].Value = LocTabelaAbertura(x).campo2 And snpWk![cdTipo].Value = LocTabelaAbertura(x).campo1 Then
                    supSMsgBox("Edital " & snpWk![cdNumero].Value & "/" & snpWk![Ano].Value & " já informado em um outro Concurso!", vbExclamation)
                    Exit Sub
                End If
            Next x
            snpWk.MoveNext()
        Loop
        snpWk.Close()

        ' supPermiteGravacao and supVerificaAutorizacao must both pass; a refusal returns before
        ' any write.
        If supPermiteGravacao(Me, False, True) = False Then
            Exit Sub
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' From here on, runtime errors go to trata_erro_APS rather than the GoTo target used after
        ' a failed statement.
        On Error GoTo trata_erro_APS

        If supVerificaAutorizacao(sbbButtonBar.Menu, Me.sbbButtonBar.ActiveButton.Name) = False Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        supBeginTrans()
        ' Deleting then reinserting replaces the stored lists as a whole, so rows removed in the
        ' grids disappear and edited rows are stored with their new values. The block, including
        ' the second list's inserts, sits under the size check on LocTabelaHom.
        If UBound6(LocTabelaHom, 1) > 0 Then
            glbSQL = "DELETE FROM  TCRSdadosConcurso"
            glbSQL = glbSQL & " where cdConcurso =" & Val(mskcdConcurso.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ENUM_EXECUTESQL, glbPlataforma) Then
                supRollback()
                GoTo trata_erro
            End If

            For x = 1 To UBound6(LocTabelaHom, 1)
                ' Rows with a blank campo1 are skipped, which drops the blank entry row appended
                ' by IncluiNovaLinha and any row whose type was never filled.
                If Trim(LocTabelaHom(x).campo1) <> "" Then
                    glbSQL = "INSERT INTO TCRSdadosConcurso ("
                    glbSQL &= "CdNumero, "
                    glbSQL &= "Ano, "
                    glbSQL &= "cdTipo, "
                    glbSQL &= "dtEmissao, "
                    glbSQL &= "cdConcurso, "
                    glbSQL &= "inAbertura) VALUES ("
                    ' Values are concatenated without quotes, in the order of the column list
                    ' (number, year, type), so campo3, campo2 and campo1 must hold numeric text
                    ' for the statement to parse.
                    glbSQL = glbSQL & LocTabelaHom(x).campo3 & ","
                    glbSQL = glbSQL & LocTabelaHom(x).campo2 & ","
                    glbSQL = glbSQL & LocTabelaHom(x).campo1 & ","
                    ' The date is written as a #mm/dd/yyyy# literal, the month-first date form
                    ' read by Access/Jet SQL, while TestaLido fills campo4 as dd/mm/yyyy text.
                    glbSQL = glbSQL & "#" & Format6(LocTabelaHom(x).campo4, "mm/dd/yyyy", 0, 0) & "#,"
                    glbSQL = glbSQL & Val(mskcdConcurso.Text) & ", "
                    ' inAbertura 0 marks this list; on reload TestaLido sends rows whose flag is
                    ' false to LocTabelaHom.
                    glbSQL = glbSQL & "0)"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ENUM_EXECUTESQL, glbPlataforma) Then
                        supRollback()
                        GoTo trata_erro
                    End If
                End If
            Next x

            ' Second list, built exactly like the first apart from the flag value.
            For x = 1 To UBound6(LocTabelaAbertura, 1)
                If Trim(LocTabelaAbertura(x).campo1) <> "" Then
                    glbSQL = "INSERT INTO TCRSdadosConcurso ("
                    glbSQL &= "CdNumero,"
                    glbSQL &= "Ano,"
                    glbSQL &= "cdTipo,"
                    glbSQL &= "dtEmissao, "
                    glbSQL &= "cdConcurso, "
                    glbSQL &= "inAbertura) VALUES ("
                    glbSQL = glbSQL & LocTabelaAbertura(x).campo3 & ","
                    glbSQL = glbSQL & LocTabelaAbertura(x).campo2 & ","
                    glbSQL = glbSQL & LocTabelaAbertura(x).campo1 & ","
                    glbSQL = glbSQL & "#" & Format6(LocTabelaAbertura(x).campo4, "mm/dd/yyyy", 0, 0) & "#,"
                    glbSQL = glbSQL & Val(mskcdConcurso.Text) & ", "
                    ' -1 is the true value for this flag; on reload Not -1 gives 0 (False), so
                    ' these rows return to LocTabelaAbertura.
                    glbSQL = glbSQL & "-1)"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ENUM_EXECUTESQL, glbPlataforma) Then
                        supRollback()
                        GoTo trata_erro
                    End If
                End If
            Next x
        End If

        ' After the commit, execution falls into trata_erro, so the form is cleared both after a
        ' successful save and after a failed statement that was rolled back.
        supCommitTrans()

trata_erro:
        supLimpaForm(Me)
        Exit Sub

' Runtime errors after the permission checks land here: result 1 retries the statement, 2 clears
' the form, anything else leaves the form and its data on screen.
trata_erro_APS:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select
    End Sub

    ''' <summary>
    ''' Returns the form to its waiting state: both arrays shrink to the unused index 0, both grids
    ''' show no rows, navigation and the code field are enabled, and Grava and Exclui stay off until
    ''' TestaLido loads a code.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            ReDim LocTabelaHom(0)
            ReDim LocTabelaAbertura(0)
            tgrEditalHom.Rows = 0
            tgrEditalAbertura.Rows = 0
            loccopia = 0
            mskcdConcurso.Text = ""
            lbldsConcurso.Caption = ""
            cmdConsultaPrimeiroConcurso.Enabled = True
            cmdConsultaConcursoAnterior.Enabled = True
            cmdConsultaProximoConcurso.Enabled = True
            cmdConsultaUltimoConcurso.Enabled = True
            mskcdConcurso.Enabled = True
            supVoltaCampo(mskcdConcurso)
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the grid's current row (RowIndex, not any row number the caller holds) by shifting
    ''' later elements down one and shrinking the array. Example: four rows with row 2 current:
    ''' element 3 is copied to 2, 4 to 3, and the array ends at index 3. PAbertura is evaluated as a
    ''' boolean to pick the list.
    ''' </summary>
    Private Sub excluilinha(ByVal PAbertura As Object)
        If PAbertura Then
            ' RowIndex 0 means no row is current, so nothing is removed.
            If tgrEditalAbertura.RowIndex > 0 Then
                For x = tgrEditalAbertura.RowIndex + 1 To tgrEditalAbertura.Rows
                    LocTabelaAbertura(x - 1).campo1 = LocTabelaAbertura(x).campo1
                    LocTabelaAbertura(x - 1).campo2 = LocTabelaAbertura(x).campo2
                    LocTabelaAbertura(x - 1).campo3 = LocTabelaAbertura(x).campo3
                    LocTabelaAbertura(x - 1).campo4 = LocTabelaAbertura(x).campo4

                Next x
                ReDim Preserve LocTabelaAbertura(UBound6(LocTabelaAbertura, 1) - 1)
                ' When the last row goes, a blank one is added in its place so the grid always
                ' keeps a line to type into; IncluiNovaLinha also sets Rows and refreshes.
                If UBound6(LocTabelaAbertura, 1) = 0 Then
                    Call IncluiNovaLinha(PAbertura:=True)
                    Exit Sub
                End If
                ' Rows must match UBound, because Fetch reads the element whose index equals the
                ' grid row.
                tgrEditalAbertura.Rows = UBound6(LocTabelaAbertura, 1)
                tgrEditalAbertura.Refresh(0)
            End If
        Else
            If tgrEditalHom.RowIndex > 0 Then
                For x = tgrEditalHom.RowIndex + 1 To tgrEditalHom.Rows
                    LocTabelaHom(x - 1).campo1 = LocTabelaHom(x).campo1
                    LocTabelaHom(x - 1).campo2 = LocTabelaHom(x).campo2
                    LocTabelaHom(x - 1).campo3 = LocTabelaHom(x).campo3
                    LocTabelaHom(x - 1).campo4 = LocTabelaHom(x).campo4

                Next x
                ' Same shift-and-shrink for LocTabelaHom.
                ReDim Preserve LocTabelaHom(UBound6(LocTabelaHom, 1) - 1)
                If UBound6(LocTabelaHom, 1) = 0 Then
                    Call IncluiNovaLinha(PAbertura:=False)
                    Exit Sub
                End If
                tgrEditalHom.Rows = UBound6(LocTabelaHom, 1)
                tgrEditalHom.Refresh(0)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Checks preconditions and reads the sgUF for the branch linked to the company record; a
    ''' missing reference date, branch or branch address shows a message and sends Ctrl+F4 to close
    ''' the window.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Try
            Call ajustaPropriedadesPadrao(Me)
            locPrimeiraVez = True

            If Not IsDate6(glbDtRef) Then
                supSMsgBox("Falta Data da Folha!", vbCritical)
                SendKeys("^{F4}", False)
            End If

            ' Columns 1 (type) and 3 (number) get cell buttons, handled by each grid's ButtonClick
            ' handler.
            tgrEditalHom.ColumnButton(1) = True
            tgrEditalHom.ColumnButton(3) = True

            tgrEditalAbertura.ColumnButton(1) = True
            tgrEditalAbertura.ColumnButton(3) = True

            LocAnoBase = Year(glbDtRef)

            DoEvents6()
            ' Company joined to its branch on cdFilial; the first row's cdPais and cdUF select the
            ' UnidadeFederacao record.
            glbSQL = "Select * from Empresa,Filial "
            glbSQL = glbSQL & " where Filial.cdFilial = Empresa.cdFilial"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ENUM_SNAPSHOT, glbPlataforma, snpWork) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                glbSnapShot.Close()
                Exit Sub
            End If
            If snpWork.EOF = False Then
                glbSQL = "Select * from UnidadeFederacao"
                glbSQL = glbSQL & " where cdPais = " & snpWork![cdPais].Value
                glbSQL = glbSQL & " and   cdUF =" & snpWork![cdUF].Value

                ' This lookup runs against glbDatabase/glbDataBaseODBC, while every other query in
                ' the form uses the company database.
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, ENUM_SNAPSHOT, glbPlataforma) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    glbSnapShot.Close()
                    snpWork.Close()
                    Exit Sub
                End If
                If glbSnapShot.EOF = False Then
                    locsgUF.Value = glbSnapShot![sgUF].Value
                Else
                    supSMsgBox("Falta Cadastrar Endereço da Filial Matriz!", vbCritical)
                    snpWork.Close()
                    glbSnapShot.Close()
                    SendKeys("^{F4}", False)

                End If
                glbSnapShot.Close()
            Else
                supSMsgBox("Falta Cadastrar a Filial Matriz!", vbCritical)
                snpWork.Close()
                SendKeys("^{F4}", False)
            End If
            snpWork.Close()
            ' Screen cursor is reset once loading finishes.
            loccopia = 0
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' supLimpaForm is deferred to the first paint, after Form_Load has finished; the flag stops it
    ''' from running again on later repaints.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        Try
            If locPrimeiraVez = True Then
                locPrimeiraVez = False
                supLimpaForm(Me)
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Installs an error handler and returns at once; an error would resume at the next statement.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        On Error GoTo trata_erro
    
        Exit Sub
    
trata_erro: 
        Resume Next
    End Sub

    ''' <summary>
    ''' Appends one element and sets the grid's Rows to the new upper bound, so the fresh row is the
    ''' last visible line. Used when lists are loaded, when a key or grid event asks for a row, and
    ''' when a deletion empties a list.
    ''' </summary>
    Private Sub IncluiNovaLinha(ByVal PAbertura As Object)
        If PAbertura Then
            ReDim Preserve LocTabelaAbertura(UBound6(LocTabelaAbertura, 1) + 1)
            tgrEditalAbertura.Rows = UBound6(LocTabelaAbertura, 1)
            tgrEditalAbertura.Refresh(0)
        Else
            ReDim Preserve LocTabelaHom(UBound6(LocTabelaHom, 1) + 1)
            tgrEditalHom.Rows = UBound6(LocTabelaHom, 1)
            tgrEditalHom.Refresh(0)
        End If
    End Sub


    ''' <summary>
    ''' The Select has no cases, so keys in the code field get no special handling here.
    ''' </summary>
    Private Sub mskcdConcurso_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdConcurso.KeyDown
        Try
            Select Case KeyCode
            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Validates the typed code when focus leaves the field and loads its lists.
    ''' </summary>
    Private Sub mskcdConcurso_Leave() Handles mskcdConcurso.Leave
        Try
            ' GetFocus returns the window now holding focus; leaving toward one of the four
            ' navigation buttons skips validation so those buttons load their own code without a
            ' "not registered" message in between.
            If GetFocus = cmdConsultaPrimeiroConcurso.hwnd Then Exit Sub
            If GetFocus = cmdConsultaConcursoAnterior.hwnd Then Exit Sub
            If GetFocus = cmdConsultaProximoConcurso.hwnd Then Exit Sub
            If GetFocus = cmdConsultaUltimoConcurso.hwnd Then Exit Sub

            lbldsConcurso.Caption = ""
            ' Invalid or empty input ends here with the description already cleared.
            If supValidaCampo(mskcdConcurso) = False Then Exit Sub
            If supCampoPreenchido(mskcdConcurso) = False Then Exit Sub
            glbSQL = "Select * from SELLEBEXConcurso "
            glbSQL = glbSQL & " where cdConcurso =" & Val(mskcdConcurso.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ENUM_SNAPSHOT, glbPlataforma) Then
                Exit Sub
            End If
            ' Unknown code: message, focus back to the field, and the lists stay as they were.
            If glbSnapShot.EOF = True Then
                supSMsgBox("Concurso não Cadastrado!", vbExclamation)
                supVoltaCampo(mskcdConcurso)
                Exit Sub
            End If

            lbldsConcurso.Caption = glbSnapShot![DsConcurso].Value

            ' The field is locked once a code is loaded, so afterwards the code changes only
            ' through the navigation buttons or after Limpa enables it again.
            mskcdConcurso.Enabled = False

            glbSnapShot.Close()
            TestaLido()

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads both lists from SELLEBEXDadosConcurso for the current code and discards any unsaved
    ''' rows. The date column is re-read from DocumentoLegal rather than taken from the stored
    ''' dtEmissao.
    ''' </summary>
    Private Sub TestaLido()
        ' Starting from index 0 empties both lists; every record read below is appended with ReDim
        ' Preserve.
        ReDim LocTabelaHom(0)
        ReDim LocTabelaAbertura(0)
        tgrEditalHom.Rows = 0
        tgrEditalAbertura.Rows = 0

        glbSQL = "SELECT * FROM SELLEBEXDadosConcurso"
        glbSQL = glbSQL & " where cdConcurso =" & Val(mskcdConcurso.Text)
        ' Ordering by inAbertura puts all rows of one flag before the other; within each list rows
        ' come by Ano then cdNumero.
        glbSQL = glbSQL & " ORDER BY inAbertura, Ano, cdNumero "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ENUM_SNAPSHOT, glbPlataforma, snpDadosConcurso) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not snpDadosConcurso.EOF Then
            Do While Not snpDadosConcurso.EOF
                ' A false flag (0) sends the record to LocTabelaHom and a true one (-1) to
                ' LocTabelaAbertura, matching the values Grava writes.
                If Not snpDadosConcurso![inAbertura].Value Then
                    ReDim Preserve LocTabelaHom(UBound6(LocTabelaHom, 1) + 1)
                    LocTabelaHom(UBound6(LocTabelaHom, 1)).campo1 = snpDadosConcurso![cdTipo].Value
                    LocTabelaHom(UBound6(LocTabelaHom, 1)).campo2 = snpDadosConcurso![Ano].Value
                    LocTabelaHom(UBound6(LocTabelaHom, 1)).campo3 = snpDadosConcurso![cdNumero].Value
                    glbSQL = "Select dtEmissao from DocumentoLegal"
                    glbSQL = glbSQL & " where CdTipoDocumentoLegal = " & snpDadosConcurso![cdTipo].Value
                    glbSQL = glbSQL & " and DtAnoDocumentoLegal = " & snpDadosConcurso![Ano].Value
                    ' LIKE with a number that holds no wildcard characters compares for equality.
                    glbSQL = glbSQL & " AND NrDocumentoLegal LIKE """ & supDuplicaAspas(snpDadosConcurso![cdNumero].Value) & """"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ENUM_SNAPSHOT, glbPlataforma) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                    ' When DocumentoLegal has no matching document, campo4 stays empty and the row
                    ' is still loaded.
                    If Not glbSnapShot.EOF Then
                        LocTabelaHom(UBound6(LocTabelaHom, 1)).campo4 = Format6(glbSnapShot![dtEmissao].Value, "dd/mm/yyyy", 0, 0)
                    End If
                    glbSnapShot.Close()

                    ' Rows and RowIndex follow the growing array so the grid's last row is the one
                    ' just read.
                    tgrEditalHom.Rows = UBound6(LocTabelaHom, 1)
                    tgrEditalHom.RowIndex = UBound6(LocTabelaHom, 1)
                    snpDadosConcurso.MoveNext()
                Else
                    ReDim Preserve LocTabelaAbertura(UBound6(LocTabelaAbertura, 1) + 1)
                    LocTabelaAbertura(UBound6(LocTabelaAbertura, 1)).campo1 = snpDadosConcurso![cdTipo].Value
                    LocTabelaAbertura(UBound6(LocTabelaAbertura, 1)).campo2 = snpDadosConcurso![Ano].Value
                    LocTabelaAbertura(UBound6(LocTabelaAbertura, 1)).campo3 = snpDadosConcurso![cdNumero].Value
                    glbSQL = "Select dtEmissao from DocumentoLegal"
                    glbSQL = glbSQL & " where CdTipoDocumentoLegal = " & snpDadosConcurso![cdTipo].Value
                    glbSQL = glbSQL & " and DtAnoDocumentoLegal = " & snpDadosConcurso![Ano].Value
                    glbSQL = glbSQL & " AND NrDocumentoLegal LIKE """ & supDuplicaAspas(snpDadosConcurso![cdNumero].Value) & """"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ENUM_SNAPSHOT, glbPlataforma) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                    If Not glbSnapShot.EOF Then
                        LocTabelaAbertura(UBound6(LocTabelaAbertura, 1)).campo4 = Format6(glbSnapShot![dtEmissao].Value, "dd/mm/yyyy", 0, 0)
                    End If
                    glbSnapShot.Close()

                    tgrEditalAbertura.Rows = UBound6(LocTabelaAbertura, 1)
                    tgrEditalAbertura.RowIndex = UBound6(LocTabelaAbertura, 1)
                    snpDadosConcurso.MoveNext()
                End If
            Loop
            ' After the records, each grid gets a blank entry row at its end and the Hom grid is
            ' positioned on its last line.
            tgrEditalHom.Refresh(0)
            Call IncluiNovaLinha(PAbertura:=False)
            supTGPosicionaUltimaLinha(Me.tgrEditalHom)
            tgrEditalAbertura.Refresh(0)
            Call IncluiNovaLinha(PAbertura:=True)

            ' Exclui is offered only when the code already has stored rows and the form permits
            ' writing.
            sbbButtonBar.ButtonEnabled("Exclui") = (supPermiteGravacao(Me, False, False))
        Else
            ' A code with no stored rows still gets one blank entry row in each grid, each
            ' positioned on that row.
            Call IncluiNovaLinha(PAbertura:=False)
            supTGPosicionaUltimaLinha(Me.tgrEditalHom)

            Call IncluiNovaLinha(PAbertura:=True)
            supTGPosicionaUltimaLinha(Me.tgrEditalAbertura)
        End If
        snpDadosConcurso.Close()
        sbbButtonBar.ButtonEnabled("Limpa") = True
        ' Grava follows supPermiteGravacao whether or not stored rows existed.
        sbbButtonBar.ButtonEnabled("Grava") = (supPermiteGravacao(Me, False, False))
        DoEvents6()
        ' Focus ends in the Abertura grid.
        supVoltaCampo(Me.tgrEditalAbertura)
    End Sub
    ''' <summary>
    ''' Lookups for the current Abertura row: column 1 lists document types flagged inTipoEdital =
    ''' -1; column 3 lists documents of the row's type, narrowed to its year when one is set, newest
    ''' year and number first.
    ''' </summary>
    Private Sub tgrEditalAbertura_ButtonClick() Handles tgrEditalAbertura.ButtonClick
        Try
            If Me.tgrEditalAbertura.ColumnIndex = 1 Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                End If
                glbTituloConsulta = "Tipo de Documento Legal "
                glbNomeTabela = "TipoDocumentoLegal"
                glbCampo = "[CdTipoDocumentoLegal][DsTipoDocumentoLegal]"
                glbNomeColunas = "[Tipo] [Descrição]"
                glbRetorno = "CdTipoDocumentoLegal"
                glbTamanhoColunas = "5 20"
                glbSQL = "Select CdTipoDocumentoLegal,DsTipoDocumentoLegal  "
                glbSQL = glbSQL & " from TipoDocumentoLegal "
                glbSQL = glbSQL & " where inTipoEdital = -1"
                glbSQL = glbSQL & " order by DsTipoDocumentoLegal"
                supConsultaTabela("", Nothing)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                ' A chosen value is passed to supTGItemSelect for this grid, then glbItemSelect is
                ' reset to Null6 so a later lookup can't read a stale choice.
                If glbItemSelect <> "" Then
                    supTGItemSelect(tgrEditalAbertura)
                    glbItemSelect = VB6VariantMethods.Null6
                End If
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ElseIf tgrEditalAbertura.ColumnIndex = 3 Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                End If
                glbTituloConsulta = "Documento Legal "
                glbNomeTabela = "DocumentoLegal"
                glbCampo = "[CdTipoDocumentoLegal][DsTipoDocumentoLegal]@[NrDocumentoLegal][DtAnoDocumentoLegal][DsDocumentoLegal]"
                glbNomeColunas = "[Tipo] [Descrição] [Número] [Ano] [Fundamentação]"
                glbRetorno = "NrDocumentoLegal"
                glbTamanhoColunas = "5 20 15 10 50"
                glbSQL = "Select DocumentoLegal.CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal, DsDocumentoLegal,DsTipoDocumentoLegal  "
                glbSQL = glbSQL & " from DocumentoLegal,TipoDocumentoLegal "
                glbSQL = glbSQL & " where DocumentoLegal.CdTipoDocumentoLegal = TipoDocumentoLegal.CdTipoDocumentoLegal"
                ' Val of an empty type gives 0, so a row without a type lists documents of type
                ' code 0.
                glbSQL = glbSQL & " and DocumentoLegal.CdTipoDocumentoLegal = " & Val(LocTabelaAbertura(Me.tgrEditalAbertura.RowIndex).campo1)
                If Val(LocTabelaAbertura(Me.tgrEditalAbertura.RowIndex).campo2) > 0 Then
                    glbSQL = glbSQL & " and DtAnoDocumentoLegal = " & Val(LocTabelaAbertura(Me.tgrEditalAbertura.RowIndex).campo2)
                End If
                glbSQL = glbSQL & " order by DtAnoDocumentoLegal DESC, NrDocumentoLegal DESC"

                supConsultaTabela("", Nothing)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                If glbItemSelect <> "" Then
                    supTGItemSelect(tgrEditalAbertura)
                    glbItemSelect = VB6VariantMethods.Null6
                End If
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Help context follows the column: columns 1 and 2 each set their own ID, other columns keep
    ''' the last one set.
    ''' </summary>
    Private Sub tgrEditalAbertura_ColumnChange() Handles tgrEditalAbertura.ColumnChange
        Try
            Select Case tgrEditalAbertura.ColumnIndex
                Case 1
                    tgrEditalAbertura.HelpContextID = 243005
                Case 2
                    tgrEditalAbertura.HelpContextID = 243006
            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid pulls each cell's text here; Row indexes the array directly and columns 1 to 4 map
    ''' to campo1 to campo4.
    ''' </summary>
    Private Sub tgrEditalAbertura_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrEditalAbertura.Fetch
        Try
            Select Case Col
                Case 1

                    Value = LocTabelaAbertura(Row).campo1

                Case 2

                    Value = LocTabelaAbertura(Row).campo2

                Case 3

                    Value = LocTabelaAbertura(Row).campo3

                Case 4

                    Value = LocTabelaAbertura(Row).campo4

            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' supTGKeyDown turns the key into an action code: 1000 appends a row, 1100 deletes the current
    ''' one, 1200 opens the lookup as if the cell button were pressed; 800 and 900 do nothing in
    ''' this grid.
    ''' </summary>
    Private Sub tgrEditalAbertura_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrEditalAbertura.KeyDown
        Try
            Dim lKey = supTGKeyDown(tgrEditalAbertura, KeyCode, Shift)
            Select Case lKey
                Case 1000
                    Call IncluiNovaLinha(PAbertura:=True)
                Case 1100
                    Call excluilinha(PAbertura:=True)
                Case 1200
                    Call tgrEditalAbertura_ButtonClick()
                Case 800
                Case 900
            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Grid insert and delete events go through the same helpers as the keys, so the array and Rows
    ''' stay in step.
    ''' </summary>
    Private Sub tgrEditalAbertura_RowInsert(ByVal Row As Integer) Handles tgrEditalAbertura.RowInsert
        Try
            Call IncluiNovaLinha(PAbertura:=True)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub tgrEditalAbertura_RowDelete(ByVal Row As Integer) Handles tgrEditalAbertura.RowDelete
        Try
            Call excluilinha(PAbertura:=True)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrEditalAbertura_Leave() Handles tgrEditalAbertura.Leave
        Try
            ' Result 1 from supTGLostFocus sends focus back to the grid.
            If supTGLostFocus(tgrEditalAbertura) = 1 Then
                supVoltaCampo(Me.tgrEditalAbertura)
            End If
            If supValidaCampo(Me.tgrEditalAbertura) = False Then Exit Sub
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates a cell and copies it into LocTabelaAbertura only when it passes; setting Cancel
    ''' keeps the edit open in the cell.
    ''' </summary>
    Private Sub tgrEditalAbertura_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrEditalAbertura.CellValidate
        Try
            Select Case Col
                Case 1
                    ' An empty or zero type on any row but the last deletes the grid's current
                    ' row; the last row is the blank entry line and is left as it is.
                    If Value = "" Or Val(Value) = 0 Then
                        If Row < UBound6(LocTabelaAbertura, 1) Then
                            Cancel = False
                            Call excluilinha(True)
                        End If
                        Exit Sub
                    Else
                        ' The type must exist in TipoDocumentoLegal with inTipoEdital = -1, the
                        ' same filter the column-1 lookup uses.
                        glbSQL = "Select CdTipoDocumentoLegal"
                        glbSQL = glbSQL & " from TipoDocumentoLegal "
                        glbSQL = glbSQL & " where CdTipoDocumentoLegal = " & Val(Value)
                        glbSQL = glbSQL & " and inTipoEdital = -1"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ENUM_SNAPSHOT, glbPlataforma) Then
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                        If glbSnapShot.EOF Then
                            glbSnapShot.Close()
                            supSMsgBox("Tipo de Docomento Legal Inválido!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            glbSnapShot.Close()
                            LocTabelaAbertura(Row).campo1 = Value
                            tgrEditalAbertura.Refresh(0)
                        End If
                    End If
                Case 2
                    ' A year of 0 or empty text skips the check and is stored as typed.
                    If Val(Value) > 0 Then
                        ' Changing the year clears number and date, which were chosen for the old
                        ' year.
                        If Value <> LocTabelaAbertura(Row).campo2 Then
                            LocTabelaAbertura(Row).campo3 = ""
                            LocTabelaAbertura(Row).campo4 = ""
                        End If
                        ' Verifica se existe Documento Legal
                        glbSQL = "Select DocumentoLegal.CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal, DsDocumentoLegal,DsTipoDocumentoLegal  "
                        glbSQL = glbSQL & " from DocumentoLegal,TipoDocumentoLegal "
                        glbSQL = glbSQL & " where DocumentoLegal.CdTipoDocumentoLegal = TipoDocumentoLegal.CdTipoDocumentoLegal"
                        glbSQL = glbSQL & " and DocumentoLegal.CdTipoDocumentoLegal = " & Val(LocTabelaAbertura(Row).campo1)
                        ' After the clear above, campo3 still holds a number only when the year
                        ' was unchanged, so the number narrows the check only then.
                        If Val(LocTabelaAbertura(Row).campo3) > 0 Then
                            glbSQL = glbSQL & " AND NrDocumentoLegal LIKE """ & supDuplicaAspas(LocTabelaAbertura(Row).campo3) & """"
                        End If
                        glbSQL = glbSQL & " and DtAnoDocumentoLegal = " & Val(Value)
                        glbSQL = glbSQL & " order by DtAnoDocumentoLegal DESC, NrDocumentoLegal DESC"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ENUM_SNAPSHOT, glbPlataforma) Then
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                        ' No document of this type in that year rejects the value.
                        If glbSnapShot.EOF Then
                            glbSnapShot.Close()
                            supSMsgBox("Não existe Docomento Legal para o Ano Informado!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            glbSnapShot.Close()
                        End If
                    End If
                    LocTabelaAbertura(Row).campo2 = Value
                    tgrEditalAbertura.Refresh(0)

                Case 3
                    ' The number must be above 0 by Val, so non-numeric text is rejected too; the
                    ' document must also have a non-null dtEmissao.
                    If Val(Value) > 0 Then
                        ' Verifica se existe Documento Legal
                        glbSQL = "Select DocumentoLegal.CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal, DsDocumentoLegal,DsTipoDocumentoLegal, dtEmissao  "
                        glbSQL = glbSQL & " from DocumentoLegal,TipoDocumentoLegal "
                        glbSQL = glbSQL & " where DocumentoLegal.CdTipoDocumentoLegal = TipoDocumentoLegal.CdTipoDocumentoLegal"
                        glbSQL = glbSQL & " and DocumentoLegal.CdTipoDocumentoLegal = " & Val(LocTabelaAbertura(Row).campo1)
                        ' With no year set the search spans all years; the DESC ordering makes the
                        ' first row the latest year, and that year is written into campo2 below.
                        ' Example: number 15 of type 3 exists in two years and the year cell is
                        ' blank, so the later year is taken.
                        If Val(LocTabelaAbertura(Row).campo2) > 0 Then
                            glbSQL = glbSQL & " and DtAnoDocumentoLegal = " & Val(LocTabelaAbertura(Row).campo2)
                        End If
                        glbSQL = glbSQL & " AND NrDocumentoLegal LIKE """ & supDuplicaAspas(Value) & """"
                        glbSQL = glbSQL & " and not isnull(dtEmissao) "
                        glbSQL = glbSQL & " order by DtAnoDocumentoLegal DESC, NrDocumentoLegal DESC"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ENUM_SNAPSHOT, glbPlataforma) Then
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                        If glbSnapShot.EOF Then
                            glbSnapShot.Close()
                            supSMsgBox("Número de documento Legal, Inválido!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    Else
                        supSMsgBox("Número de documento Legal, Inválido!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    ' Same type, year and number on another row of this list is rejected; Row <> x
                    ' lets the row keep its own value.
                    For x = 1 To UBound6(LocTabelaAbertura, 1)
                        If LocTabelaAbertura(Row).campo1 = LocTabelaAbertura(x).campo1 And LocTabelaAbertura(Row).campo2 = LocTabelaAbertura(x).campo2 And Value = LocTabelaAbertura(x).campo3 And Row <> x Then
                            supSMsgBox("Número de documento Legal já Cadastrado!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    Next x

                    ' The other list is checked without excluding any row, so a document can
                    ' appear in only one of a code's two lists.
                    For x = 1 To UBound6(LocTabelaHom, 1)
                        If LocTabelaAbertura(Row).campo1 = LocTabelaHom(x).campo1 And LocTabelaAbertura(Row).campo2 = LocTabelaHom(x).campo2 And Value = LocTabelaHom(x).campo3 Then
                            supSMsgBox("Número de documento Legal já Cadastrado!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    Next x

                    ' Year and emission date come from the matched document; glbSnapShot has
                    ' stayed open since the query so these fields can be read, and is closed
                    ' afterwards.
                    LocTabelaAbertura(Row).campo2 = glbSnapShot![DtAnoDocumentoLegal].Value
                    LocTabelaAbertura(Row).campo3 = Value
                    LocTabelaAbertura(Row).campo4 = glbSnapShot![dtEmissao].Value
                    glbSnapShot.Close()
                    tgrEditalAbertura.Refresh(0)
            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same lookups as the Abertura grid; after a choice, TAB moves on from the filled cell.
    ''' </summary>
    Private Sub tgrEditalHom_ButtonClick() Handles tgrEditalHom.ButtonClick
        Try
            If Me.tgrEditalHom.ColumnIndex = 1 Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                End If
                glbTituloConsulta = "Tipo de Documento Legal "
                glbNomeTabela = "TipoDocumentoLegal"
                glbCampo = "[CdTipoDocumentoLegal][DsTipoDocumentoLegal]"
                glbNomeColunas = "[Tipo] [Descrição]"
                glbRetorno = "CdTipoDocumentoLegal"
                glbTamanhoColunas = "5 20"
                glbSQL = "Select CdTipoDocumentoLegal,DsTipoDocumentoLegal  "
                glbSQL = glbSQL & " from TipoDocumentoLegal "
                glbSQL = glbSQL & " where inTipoEdital = -1"
                glbSQL = glbSQL & " order by DsTipoDocumentoLegal"
                supConsultaTabela("", Nothing)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                If glbItemSelect <> "" Then
                    supTGItemSelect(tgrEditalHom)
                    SendKeys("{TAB}", False)
                    glbItemSelect = VB6VariantMethods.Null6
                End If
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ElseIf tgrEditalHom.ColumnIndex = 3 Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                End If
                glbTituloConsulta = "Documento Legal "
                glbNomeTabela = "DocumentoLegal"
                glbCampo = "[CdTipoDocumentoLegal][DsTipoDocumentoLegal]@[NrDocumentoLegal][DtAnoDocumentoLegal][DsDocumentoLegal]"
                glbNomeColunas = "[Tipo] [Descrição] [Número] [Ano] [Fundamentação]"
                glbRetorno = "NrDocumentoLegal"
                glbTamanhoColunas = "5 20 15 10 50"
                glbSQL = "Select DocumentoLegal.CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal, DsDocumentoLegal,DsTipoDocumentoLegal  "
                glbSQL = glbSQL & " from DocumentoLegal,TipoDocumentoLegal "
                glbSQL = glbSQL & " where DocumentoLegal.CdTipoDocumentoLegal = TipoDocumentoLegal.CdTipoDocumentoLegal"
                glbSQL = glbSQL & " and DocumentoLegal.CdTipoDocumentoLegal = " & Val(LocTabelaHom(tgrEditalHom.RowIndex).campo1)
                If Val(LocTabelaHom(tgrEditalHom.RowIndex).campo2) > 0 Then
                    glbSQL = glbSQL & " and DtAnoDocumentoLegal = " & Val(LocTabelaHom(tgrEditalHom.RowIndex).campo2)
                End If
                glbSQL = glbSQL & " order by DtAnoDocumentoLegal DESC, NrDocumentoLegal DESC"

                supConsultaTabela("", Nothing)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                If glbItemSelect <> "" Then
                    supTGItemSelect(tgrEditalHom)
                    SendKeys("{TAB}", False)
                    glbItemSelect = VB6VariantMethods.Null6
                End If
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same help context mapping as the Abertura grid.
    ''' </summary>
    Private Sub tgrEditalHom_ColumnChange() Handles tgrEditalHom.ColumnChange
        Try
            Dim anoVer As String
            anoVer = CStr(tgrEditalHom.ColumnIndex)
            Select Case tgrEditalHom.ColumnIndex
                Case 1
                    tgrEditalHom.HelpContextID = 243005
                Case 2
                    tgrEditalHom.HelpContextID = 243006
            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Like the Abertura Fetch, but returns no text while no row is current (RowIndex 0).
    ''' </summary>
    Private Sub tgrEditalHom_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrEditalHom.Fetch
        Try

            If tgrEditalHom.RowIndex = 0 Then Exit Sub
            Select Case Col
                Case 1

                    Value = LocTabelaHom(Row).campo1

                Case 2

                    Value = LocTabelaHom(Row).campo2

                Case 3

                    Value = LocTabelaHom(Row).campo3

                Case 4

                    Value = LocTabelaHom(Row).campo4

            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Enter, KeyPress and RowChange only forward to the shared grid helpers.
    ''' </summary>
    Private Sub tgrEditalHom_Enter() Handles tgrEditalHom.Enter
        Try
            Call supTGGotFocus(Me.tgrEditalHom)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Action codes as in the Abertura grid, plus 800, which moves focus to the code field, and
    ''' 900, which moves it to the Abertura grid.
    ''' </summary>
    Private Sub tgrEditalHom_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrEditalHom.KeyDown
        Try
            Dim lKey = supTGKeyDown(tgrEditalHom, KeyCode, Shift)
            Select Case lKey
                Case 800
                    supVoltaCampo(Me.mskcdConcurso)
                Case 900
                    supVoltaCampo(Me.tgrEditalAbertura)
                Case 1000
                    Call IncluiNovaLinha(PAbertura:=False)
                Case 1100
                    Call excluilinha(PAbertura:=False)
                Case 1200
                    Call tgrEditalHom_ButtonClick()
            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrEditalHom_RowInsert(ByVal Row As Integer) Handles tgrEditalHom.RowInsert
        Try
            Call IncluiNovaLinha(PAbertura:=False)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrEditalHom_RowDelete(ByVal Row As Integer) Handles tgrEditalHom.RowDelete
        Try
            Call excluilinha(PAbertura:=False)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrEditalHom_KeyPress(ByRef keyascii As Short) Handles tgrEditalHom.KeyPress
        Try
            Call supTGKeyPress(Me.tgrEditalHom, keyascii)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrEditalHom_Leave() Handles tgrEditalHom.Leave
        Try
            ' Result 1 from supTGLostFocus keeps focus in the grid.
            If supTGLostFocus(tgrEditalHom) = 1 Then
                supVoltaCampo(Me.tgrEditalHom)
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrEditalHom_RowChange() Handles tgrEditalHom.RowChange
        Try
            Call supTGRowChange(Me.tgrEditalHom)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same rules as the Abertura grid's validation, checked against LocTabelaHom first and
    ''' LocTabelaAbertura second; when supValidaCampo fails for the grid, no rule runs and the array
    ''' is not updated.
    ''' </summary>
    Private Sub tgrEditalHom_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrEditalHom.CellValidate
        Try
            If supValidaCampo(Me.tgrEditalHom) = False Then
                Exit Sub
            End If
            Select Case Col
                Case 1
                    ' An empty or zero type on any row but the last deletes the current row; the
                    ' last row stays as the blank entry line.
                    If Value = "" Or Val(Value) = 0 Then
                        If Row < UBound6(LocTabelaHom, 1) Then
                            Cancel = False
                            Call excluilinha(False)
                        End If
                        Exit Sub
                    Else
                        glbSQL = "Select CdTipoDocumentoLegal"
                        glbSQL = glbSQL & " from TipoDocumentoLegal "
                        glbSQL = glbSQL & " where CdTipoDocumentoLegal = " & Val(Value)
                        glbSQL = glbSQL & " and inTipoEdital = -1"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ENUM_SNAPSHOT, glbPlataforma) Then
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                        If glbSnapShot.EOF Then
                            glbSnapShot.Close()
                            supSMsgBox("Tipo de Docomento Legal Inválido!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            glbSnapShot.Close()
                            LocTabelaHom(Row).campo1 = Value
                            tgrEditalHom.Refresh(0)
                        End If
                    End If
                Case 2
                    ' A year of 0 or empty text is stored unchecked; a changed year clears number
                    ' and date chosen for the old year.
                    If Val(Value) > 0 Then
                        If Value <> LocTabelaHom(Row).campo2 Then
                            LocTabelaHom(Row).campo3 = ""
                            LocTabelaHom(Row).campo4 = ""
                        End If
                        ' Verifica se existe Documento Legal
                        glbSQL = "Select DocumentoLegal.CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal, DsDocumentoLegal,DsTipoDocumentoLegal  "
                        glbSQL = glbSQL & " from DocumentoLegal,TipoDocumentoLegal "
                        glbSQL = glbSQL & " where DocumentoLegal.CdTipoDocumentoLegal = TipoDocumentoLegal.CdTipoDocumentoLegal"
                        glbSQL = glbSQL & " and DocumentoLegal.CdTipoDocumentoLegal = " & Val(LocTabelaHom(Row).campo1)
                        If Val(LocTabelaHom(Row).campo3) > 0 Then
                            glbSQL = glbSQL & " AND NrDocumentoLegal LIKE """ & supDuplicaAspas(LocTabelaHom(Row).campo3) & """"
                        End If
                        glbSQL = glbSQL & " and DtAnoDocumentoLegal = " & Val(Value)
                        glbSQL = glbSQL & " order by DtAnoDocumentoLegal DESC, NrDocumentoLegal DESC"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ENUM_SNAPSHOT, glbPlataforma) Then
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                        If glbSnapShot.EOF Then
                            glbSnapShot.Close()
                            supSMsgBox("Não existe Docomento Legal para o Ano Informado!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            glbSnapShot.Close()
                        End If
                    End If
                    LocTabelaHom(Row).campo2 = Value
                    tgrEditalHom.Refresh(0)

                Case 3
                    ' Number must be above 0 by Val and match a document of the row's type, and
                    ' year when set, with a non-null dtEmissao.
                    If Val(Value) > 0 Then
                        ' Verifica se existe Documento Legal
                        glbSQL = "Select DocumentoLegal.CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal, DsDocumentoLegal,DsTipoDocumentoLegal, dtEmissao  "
                        glbSQL = glbSQL & " from DocumentoLegal,TipoDocumentoLegal "
                        glbSQL = glbSQL & " where DocumentoLegal.CdTipoDocumentoLegal = TipoDocumentoLegal.CdTipoDocumentoLegal"
                        glbSQL = glbSQL & " and DocumentoLegal.CdTipoDocumentoLegal = " & Val(LocTabelaHom(Row).campo1)
                        If Val(LocTabelaHom(Row).campo2) > 0 Then
                            glbSQL = glbSQL & " and DtAnoDocumentoLegal = " & Val(LocTabelaHom(Row).campo2)
                        End If
                        glbSQL = glbSQL & " AND NrDocumentoLegal LIKE """ & supDuplicaAspas(Value) & """"
                        glbSQL = glbSQL & " and not isnull(dtEmissao) "
                        glbSQL = glbSQL & " order by DtAnoDocumentoLegal DESC, NrDocumentoLegal DESC"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ENUM_SNAPSHOT, glbPlataforma) Then
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                        If glbSnapShot.EOF Then
                            glbSnapShot.Close()
                            supSMsgBox("Número de documento Legal, Inválido!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    Else
                        supSMsgBox("Número de documento Legal, Inválido!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    ' Duplicates in this list are rejected except for the row itself, then the
                    ' Abertura list is checked with no exclusion.
                    For x = 1 To UBound6(LocTabelaHom, 1)
                        If LocTabelaHom(Row).campo1 = LocTabelaHom(x).campo1 And LocTabelaHom(Row).campo2 = LocTabelaHom(x).campo2 And Value = LocTabelaHom(x).campo3 And Row <> x Then
                            supSMsgBox("Número de documento Legal já Cadastrado!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    Next x

                    For x = 1 To UBound6(LocTabelaAbertura, 1)
                        If LocTabelaHom(Row).campo1 = LocTabelaAbertura(x).campo1 And LocTabelaHom(Row).campo2 = LocTabelaAbertura(x).campo2 And Value = LocTabelaAbertura(x).campo3 Then
                            supSMsgBox("Número de documento Legal já Cadastrado!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    Next x
                    ' Year and emission date are copied from the matched document before
                    ' glbSnapShot is closed; with no year set this is the latest year found.
                    LocTabelaHom(Row).campo2 = glbSnapShot![DtAnoDocumentoLegal].Value
                    LocTabelaHom(Row).campo3 = Value
                    LocTabelaHom(Row).campo4 = glbSnapShot![dtEmissao].Value
                    tgrEditalHom.Refresh(0)
                    glbSnapShot.Close()

            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
