' Edits two lists of pay-item codes kept in SysaliaVerbas, saved with cdTipo 1 for the
' tgrBaseEmpresa grid and cdTipo 2 for the TrgContribuicao grid, plus the fund code held in
' SysaliaParametro. Form_Load fills the fund combo from TipoFundoPrevidencia and then LeituraTCE
' selects the saved fund and loads each list into a 1-based array. The grids hold no data of their
' own: the Fetch handlers read cell text from the arrays and the CellValidate handlers write edits
' back into them. The shared LocControle string tells IncluiNovaLinha and excluilinha which array
' and grid to act on, so every caller sets it first. Grava checks the rows, then deletes and
' reinserts every row and updates the fund code inside one transaction before closing the form.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary
Imports VBLibrary

Friend Class frmSysaliaVerbas
    Inherits frmBase

    Dim snpInstalacao As DAORecordset
    Dim snpEmpresa As DAORecordset

    ''' <summary>
    ''' Recordset that LeituraTCE reuses for its three reads in turn, closing it after each one.
    ''' </summary>
    Dim snpWk As DAORecordset
    ''' <summary>
    ''' Rows of the first grid, indexed from 1 with element 0 unused, so UBound equals the grid's
    ''' row count. The code uses campo1 for the verba code, campo2 for its description, campo3 for
    ''' "+" or "-" and campo4 for "M" or "I". The last element is usually a blank entry row that
    ''' Grava skips because campo1 is empty.
    ''' </summary>
    Dim LocBaseEmpresa() As typQualquer
    ''' <summary>
    ''' Rows of the contribution grid, laid out like LocBaseEmpresa and saved with cdTipo 2.
    ''' </summary>
    Dim LocContribuicao() As typQualquer
    ''' <summary>
    ''' Form-level loop counter shared by Grava, excluilinha and both CellValidate handlers. None of
    ''' them calls another of these from inside its loop. LeituraTCE declares its own local x.
    ''' </summary>
    Private x As Int16
    ''' <summary>
    ''' Either "BaseEmpresa" or "Contribuicao". It picks the array and grid that IncluiNovaLinha and
    ''' excluilinha change. The Fetch handlers reset it each time a grid draws, so it follows
    ''' whichever grid painted last.
    ''' </summary>
    Dim LocControle As String
    Private LoccdFundoPrevidencia As Int16
    ''' <summary>
    ''' Saves in two phases. First it validates both arrays and returns to the offending cell on the
    ''' first error. Then, after the authorization check, it replaces the stored rows and the fund
    ''' code in a transaction. An empty first array (UBound 0) jumps past both the fund check and
    ''' that array's row loop.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        On Error GoTo TrataErro

        ' Tab 0 is shown first so that a message about the first grid appears with that grid
        ' visible. zzzTrocaTab marks the change as code-driven so picTabs_Changing lets it
        ' through.
        zzzTrocaTab(Me.picTabs, 0)
        If UBound(LocBaseEmpresa) = 0 Then
            GoTo SegueTeste
        End If

        If cboTipoFundo.ListIndex = -1 Then
            Call supSMsgBox("Indique um Fundo Previdência!", vbExclamation)
            cboTipoFundo.SetFocus()
            Exit Sub
        End If


        LocControle = "BaseEmpresa"
        ' Rows with an empty campo1 are skipped. Any other row needs "+" or "-" and "M" or "I" in
        ' either case. For example, if row 2 has campo3 "", the message is shown and focus goes to
        ' row 2, column 3.
        For x = 1 To UBound(LocBaseEmpresa)
            If LocBaseEmpresa(x).campo1 <> "" Then
                If LocBaseEmpresa(x).campo3 = "+" Or LocBaseEmpresa(x).campo3 = "-" Then
                Else
                    supSMsgBox("Indique a operação(+/-).", vbExclamation)
                    ' The grid's row count is set back to UBound and refreshed before RowIndex is
                    ' set, so that row x exists in the grid when focus returns to it.
                    tgrBaseEmpresa.Rows = UBound(LocBaseEmpresa)
                    tgrBaseEmpresa.Refresh()
                    tgrBaseEmpresa.RowIndex = x
                    tgrBaseEmpresa.ColumnIndex = 3
                    zzzTrocaTab(Me.picTabs, 0)
                    Call supVoltaCampo(tgrBaseEmpresa)
                    Exit Sub
                End If

                If UCase(LocBaseEmpresa(x).campo4) = "M" Or UCase(LocBaseEmpresa(x).campo4) = "I" Then
                Else
                    supSMsgBox("Indique se valor integral ou mensal.", vbExclamation)
                    tgrBaseEmpresa.Rows = UBound(LocBaseEmpresa)
                    tgrBaseEmpresa.Refresh()
                    tgrBaseEmpresa.RowIndex = x
                    tgrBaseEmpresa.ColumnIndex = 4
                    zzzTrocaTab(Me.picTabs, 0)
                    Call supVoltaCampo(tgrBaseEmpresa)
                    Exit Sub
                End If

            End If
        Next

SegueTeste:
        If UBound(LocContribuicao) = 0 Then
            GoTo SegueFixo1
        End If

        LocControle = "Contribuicao"
        ' Same checks for the contribution array, except that errors switch to tab 1, where
        ' TrgContribuicao lives.
        For x = 1 To UBound(LocContribuicao)
            If LocContribuicao(x).campo1 <> "" Then
                If LocContribuicao(x).campo3 = "+" Or LocContribuicao(x).campo3 = "-" Then
                Else
                    supSMsgBox("Indique a operação(+/-).", vbExclamation)
                    TrgContribuicao.Rows = UBound(LocContribuicao)
                    TrgContribuicao.Refresh()
                    TrgContribuicao.RowIndex = x
                    TrgContribuicao.ColumnIndex = 3
                    zzzTrocaTab(Me.picTabs, 1)
                    Call supVoltaCampo(TrgContribuicao)
                    Exit Sub
                End If

                If UCase(LocContribuicao(x).campo4) = "M" Or UCase(LocContribuicao(x).campo4) = "I" Then
                Else
                    supSMsgBox("Indique se valor integral ou mensal.", vbExclamation)
                    TrgContribuicao.Rows = UBound(LocContribuicao)
                    TrgContribuicao.Refresh()
                    TrgContribuicao.RowIndex = x
                    TrgContribuicao.ColumnIndex = 4
                    zzzTrocaTab(Me.picTabs, 1)
                    Call supVoltaCampo(TrgContribuicao)
                    Exit Sub
                End If
            End If
        Next
SegueFixo1:

        ' Authorization is checked only after validation passes and before any database write, so
        ' a refused user changes nothing.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The delete, the inserts and the parameter update share this transaction, so a failed
        ' step can be rolled back as a whole.
        Call supBeginTrans()

        ' This is a full replace: the table is emptied and every non-blank array row is inserted
        ' again. In this form a True result from supCreateRecordset means failure, and here it
        ' jumps to Trata_Erro.
        glbSQL = "DELETE from SysaliaVerbas"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTabela, glbPlataforma) Then
            GoTo Trata_Erro
        End If

        ' Each non-blank row is inserted with cdTipo 1 and InDecimo 0. CdVerba goes through Val,
        ' so the text "0123" is stored as 123. The operation and the indicator go in double quotes
        ' after supDuplicaAspas, and the indicator is uppercased.
        For x = 1 To UBound(LocBaseEmpresa)
            If LocBaseEmpresa(x).campo1 <> "" Then
                glbSQL = "INSERT INTO SysaliaVerbas ("
                glbSQL = glbSQL & "cdTipo, "
                glbSQL = glbSQL & "CdVerba, "
                glbSQL = glbSQL & "InOperacao, "
                glbSQL = glbSQL & "InDecimo, "
                glbSQL = glbSQL & "InValor) VALUES ("
                glbSQL = glbSQL & "1, "
                glbSQL = glbSQL & CStr(Val(LocBaseEmpresa(x).campo1)) & ", "
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocBaseEmpresa(x).campo3) & Chr(34) & ", "
                glbSQL = glbSQL & "0, "
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocBaseEmpresa(x).campo4)) & Chr(34) & ")"

                ' A failed insert rolls back and jumps to SegueFixo2, which still disables Grava
                ' and closes the form.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTabela, glbPlataforma) Then
                    Call supRollback()
                    GoTo SegueFixo2
                End If
            End If
        Next


        For x = 1 To UBound(LocContribuicao)
            If LocContribuicao(x).campo1 <> "" Then
                glbSQL = "INSERT INTO SysaliaVerbas ("
                glbSQL = glbSQL & "cdTipo, "
                glbSQL = glbSQL & "CdVerba, "
                glbSQL = glbSQL & "InOperacao, "
                glbSQL = glbSQL & "InDecimo, "
                glbSQL = glbSQL & "InValor) VALUES ("
                glbSQL = glbSQL & "2, "
                glbSQL = glbSQL & CStr(Val(LocContribuicao(x).campo1)) & ", "
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocContribuicao(x).campo3) & Chr(34) & ", "
                glbSQL = glbSQL & "0, "
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocContribuicao(x).campo4)) & Chr(34) & ")"

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTabela, glbPlataforma) Then
                    Call supRollback()
                    GoTo SegueFixo2
                End If
            End If
        Next

        ' The fund code is cut from the combo text "code - description" up to and including the
        ' first hyphen, trimmed, then passed through Val. For example, "12 - Fundo" gives "12 -",
        ' which becomes 12. Text with no hyphen gives "", which becomes 0. The statement has no
        ' WHERE clause, so every SysaliaParametro row gets the code.
        glbSQL = "UPDATE SysaliaParametro SET cdFundoPrevidencia = " & CStr(Val(Trim(Mid(cboTipoFundo.Text, 1, InStr(cboTipoFundo.Text, "-")))))


        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTabela, glbPlataforma) Then
            Call supRollback()
            GoTo SegueFixo2
        End If

        ' The change is logged before the commit, so the log entry is part of the same
        ' transaction.
        Call supLogAtualizacao(sbbButtonBar.Menu, "ALT INSTALACAOVERBASIPERGS")
        Call supCommitTrans()

' Reached both after a commit and after a rollback. Either way Grava is disabled and the form
' closes.
SegueFixo2:
        sbbButtonBar.ButtonEnabled("Grava") = False

        supFechaForm()

        Exit Sub

' supVerificaErro picks one of three paths: Resume re-runs the failing statement, SegueAdiante
' clears the form, and Termina just leaves.
Trata_Erro:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case TrataErro.Retry
                Resume
            Case TrataErro.SegueAdiante
                supLimpaForm(Me)
            Case TrataErro.Termina
        End Select
        Exit Sub
' Target of On Error for runtime errors raised anywhere in the routine.
TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Empties both arrays and grids, disables Grava and returns to the first tab without touching
    ''' the database.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            Call Inicializacao_de_Campos()
            sbbButtonBar.ButtonEnabled("Grava") = False

            Call zzzTrocaTab(picTabs, 0)
        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the current row of the grid that LocControle names. Each later element is shifted
    ''' down one place and the last element is dropped. For example, with 4 rows, deleting row 2
    ''' copies rows 3 and 4 into 2 and 3, then ReDim leaves UBound 3. If nothing remains, a blank
    ''' row is added so the grid always has an entry row. A RowIndex of 0 does nothing.
    ''' </summary>
    Private Sub excluilinha()

        If LocControle = "BaseEmpresa" Then
            If tgrBaseEmpresa.RowIndex > 0 Then
                sbbButtonBar.ButtonEnabled("Grava") = True
                ' The loop ends at the grid's Rows, which the code keeps equal to the array's
                ' UBound.
                For x = tgrBaseEmpresa.RowIndex + 1 To tgrBaseEmpresa.Rows
                    LocBaseEmpresa(x - 1).campo1 = LocBaseEmpresa(x).campo1
                    LocBaseEmpresa(x - 1).campo2 = LocBaseEmpresa(x).campo2
                    LocBaseEmpresa(x - 1).campo3 = LocBaseEmpresa(x).campo3
                    LocBaseEmpresa(x - 1).campo4 = LocBaseEmpresa(x).campo4
                Next x
                ' ReDim Preserve drops the last element, which the shift has already copied one
                ' place down.
                ReDim Preserve LocBaseEmpresa(UBound(LocBaseEmpresa) - 1)
                If UBound(LocBaseEmpresa) = 0 Then
                    ' IncluiNovaLinha relies on LocControle still being "BaseEmpresa" to add the
                    ' blank row to this array.
                    Call IncluiNovaLinha()
                Else
                    tgrBaseEmpresa.Rows = UBound(LocBaseEmpresa)
                    tgrBaseEmpresa.Refresh()
                End If
            End If
            Exit Sub
        End If


        ' Same removal for the contribution array and grid.
        If LocControle = "Contribuicao" Then
            If TrgContribuicao.RowIndex > 0 Then
                sbbButtonBar.ButtonEnabled("Grava") = True
                For x = TrgContribuicao.RowIndex + 1 To TrgContribuicao.Rows
                    LocContribuicao(x - 1).campo1 = LocContribuicao(x).campo1
                    LocContribuicao(x - 1).campo2 = LocContribuicao(x).campo2
                    LocContribuicao(x - 1).campo3 = LocContribuicao(x).campo3
                    LocContribuicao(x - 1).campo4 = LocContribuicao(x).campo4
                Next x
                ReDim Preserve LocContribuicao(UBound(LocContribuicao) - 1)
                If UBound(LocContribuicao) = 0 Then
                    Call IncluiNovaLinha()
                Else
                    TrgContribuicao.Rows = UBound(LocContribuicao)
                    TrgContribuicao.Refresh()
                End If
            End If

        End If

    End Sub
    ''' <summary>
    ''' Sets up layout and grids, resets the arrays, fills the fund combo and then calls LeituraTCE.
    ''' The combo must be filled first because LeituraTCE selects the saved fund by scanning its
    ''' items.
    ''' </summary>
    Private Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Me)

            Call LimpaFormNovo(Me)
            Call Inicializacao_de_Campos()

            picPensao.BorderStyle = VB6BorderStyleConstants.vbBSNone
            picRemuneracao.BorderStyle = VB6BorderStyleConstants.vbBSNone
            picTabs.Top = 1240.0#
            picTabs.Left = 50.0#
            picPensao.BackColor = SystemColors.Control
            picRemuneracao.BackColor = SystemColors.Control


            Call zzzTrocaTab(picTabs, 0)

            ' Column 1 of each grid shows a button, and the ButtonClick handlers use it to open
            ' the verba lookup.
            tgrBaseEmpresa.ColumnButton(1) = True
            TrgContribuicao.ColumnButton(1) = True

            glbSQL = "Select cdFundoPrevidencia,dsFundoPrevidencia from TipoFundoPrevidencia"

            ' With no recordset argument, the results are read afterwards through glbSnapShot.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberto, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' When no fund exists, a message is shown, the recordset is closed and Ctrl+F4 is sent
            ' to close the form.
            If glbSnapShot.EOF = True Then
                Call supSMsgBox("Fundo Previdência nao cadastrado!", vbExclamation)
                glbSnapShot.Close()
                Call SendKeys("^{F4}")
            End If

            While Not glbSnapShot.EOF
                ' Each item is "code - description". Grava and LeituraTCE split on the first
                ' hyphen to get the code back.
                cboTipoFundo.AddItem(glbSnapShot("cdFundoPrevidencia").Value & " - " & glbSnapShot("dsFundoPrevidencia").Value)
                glbSnapShot.MoveNext()
            End While
            glbSnapShot.Close()

            Call LeituraTCE()


            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' On Error Resume Next lets the unload finish even if closing either recordset raises an
    ''' error, for example when it was already closed in Form_Load.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        On Error Resume Next

        If Not snpInstalacao Is Nothing Then
            snpInstalacao.Close()
        End If

        If Not glbSnapShot Is Nothing Then
            glbSnapShot.Close()
        End If


    End Sub

    ''' <summary>
    ''' Appends one blank element to the array that LocControle names and sets the grid's Rows to
    ''' the new UBound. For example, UBound 3 becomes 4 and the grid shows 4 rows with the last one
    ''' empty.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        If LocControle = "BaseEmpresa" Then
            ReDim Preserve LocBaseEmpresa(UBound(LocBaseEmpresa) + 1)
            tgrBaseEmpresa.Rows = UBound(LocBaseEmpresa)
            tgrBaseEmpresa.Refresh()
            Exit Sub
        End If

        If LocControle = "Contribuicao" Then
            ReDim Preserve LocContribuicao(UBound(LocContribuicao) + 1)
            TrgContribuicao.Rows = UBound(LocContribuicao)
            TrgContribuicao.Refresh()
        End If

    End Sub


    ''' <summary>
    ''' Shrinks both arrays to element 0 only and both grids to 0 rows. LocControle is left as
    ''' "Contribuicao".
    ''' </summary>
    Private Sub Inicializacao_de_Campos()
        ReDim LocBaseEmpresa(0)
        LocControle = "BaseEmpresa"
        tgrBaseEmpresa.Rows = 0
        tgrBaseEmpresa.Refresh()
        LocControle = "Contribuicao"
        ReDim LocContribuicao(0)
        TrgContribuicao.Rows = 0
        TrgContribuicao.Refresh()

    End Sub
    ''' <summary>
    ''' Reads the saved fund, then the cdTipo 1 rows, then the cdTipo 2 rows. Each read runs only if
    ''' the one before it succeeded. Rows are appended to the arrays, so the arrays must already be
    ''' reset, as Form_Load does before calling this.
    ''' </summary>
    Private Sub LeituraTCE()
        glbSQL = "SELECT * FROM SysaliaParametro ORDER BY cdfundoPrevidencia"
        ' snpWk is passed to receive the recordset instead of glbSnapShot.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberto, glbPlataforma, snpWk) Then
            If Not snpWk.EOF Then
                Dim x As Int16
                ' Only the first SysaliaParametro row, the lowest cdFundoPrevidencia, is matched.
                ' Each item is selected in turn and its code is compared. With no match the combo
                ' ends with no selection, and Grava then asks for a fund.
                For x = 0 To cboTipoFundo.ListCount - 1
                    cboTipoFundo.ListIndex = x
                    If Val(Trim(Mid(cboTipoFundo.Text, 1, InStr(cboTipoFundo.Text, "-")))) = snpWk("cdFundoPrevidencia").Value Then
                        Exit For
                    Else
                        cboTipoFundo.ListIndex = -1
                    End If
                Next

            Else
                ' An empty parameter table leaves the combo unselected.
                cboTipoFundo.ListIndex = -1
            End If

            snpWk.Close()

            ' Ordering by cdVerba loads the array, and so the grid, in ascending code order.
            glbSQL = "SELECT * FROM SysaliaVerbas"
            glbSQL = glbSQL & " where cdTipo = 1 "
            glbSQL = glbSQL & " ORDER BY cdVerba "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberto, glbPlataforma, snpWk) Then
                LocControle = "BaseEmpresa"
                If Not snpWk.EOF Then
                    Do While Not snpWk.EOF
                        ' A null inOperacao defaults to "+". A null InValor becomes a single
                        ' space, which is neither "M" nor "I", so Grava asks for it before saving.
                        ReDim Preserve LocBaseEmpresa(UBound(LocBaseEmpresa) + 1)
                        LocBaseEmpresa(UBound(LocBaseEmpresa)).campo1 = snpWk("cdverba").Value
                        ' The description is not stored in SysaliaVerbas; it is looked up through
                        ' Procuraverba for each code.
                        LocBaseEmpresa(UBound(LocBaseEmpresa)).campo2 = Procuraverba(snpWk("cdverba").Value)
                        LocBaseEmpresa(UBound(LocBaseEmpresa)).campo3 = If(IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
                        LocBaseEmpresa(UBound(LocBaseEmpresa)).campo4 = If(IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)
                        snpWk.MoveNext()
                    Loop
                    ' One blank element is added after the loaded rows as the entry row. For
                    ' example, 3 records give UBound 4 and a 4-row grid whose last row is empty.
                    ReDim Preserve LocBaseEmpresa(UBound(LocBaseEmpresa) + 1)
                    tgrBaseEmpresa.Rows = UBound(LocBaseEmpresa)
                    tgrBaseEmpresa.Refresh()
                    supTGPosicionaUltimaLinha(Me.tgrBaseEmpresa)
                Else
                    ' With no stored rows, IncluiNovaLinha creates a single blank row. LocControle
                    ' is set just before so the row goes into this array.
                    LocControle = "BaseEmpresa"
                    Call IncluiNovaLinha()
                    supTGPosicionaUltimaLinha(Me.tgrBaseEmpresa)
                End If
                snpWk.Close()

                glbSQL = "SELECT * FROM SysaliaVerbas"
                glbSQL = glbSQL & " where cdTipo = 2 "
                glbSQL = glbSQL & " ORDER BY cdVerba "
                ' Same load for cdTipo 2 into LocContribuicao, with the same defaults and trailing
                ' blank row.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberto, glbPlataforma, snpWk) Then
                    LocControle = "Contribuicao"
                    If Not snpWk.EOF Then
                        Do While Not snpWk.EOF
                            ReDim Preserve LocContribuicao(UBound(LocContribuicao) + 1)
                            LocContribuicao(UBound(LocContribuicao)).campo1 = snpWk("cdverba").Value
                            LocContribuicao(UBound(LocContribuicao)).campo2 = Procuraverba(snpWk("cdverba").Value)
                            LocContribuicao(UBound(LocContribuicao)).campo3 = If(IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
                            LocContribuicao(UBound(LocContribuicao)).campo4 = If(IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)
                            snpWk.MoveNext()
                        Loop

                        ReDim Preserve LocContribuicao(UBound(LocContribuicao) + 1)
                        TrgContribuicao.Rows = UBound(LocContribuicao)
                        TrgContribuicao.Refresh()
                        supTGPosicionaUltimaLinha(Me.TrgContribuicao)
                    Else
                        LocControle = "Contribuicao"
                        Call IncluiNovaLinha()
                        supTGPosicionaUltimaLinha(Me.TrgContribuicao)
                    End If
                    snpWk.Close()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Insists on a fund each time focus leaves the combo, and sends focus back to it while no item
    ''' is selected.
    ''' </summary>
    Public Sub cboTipoFundo_Leave() Handles cboTipoFundo.Leave
        Try

            If cboTipoFundo.ListIndex = -1 Then
                Call supSMsgBox("Indique um Fundo Previdência!", vbExclamation)
                cboTipoFundo.SetFocus()
            End If

        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Cancels the tab switch whenever zzzValidaTab refuses it.
    ''' </summary>
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        Try
            If Not zzzValidaTab(Me, picTabs) Then
                Cancel = True
            End If

        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Tab is 0-based, so adding 1 gives 1 for the first grid and 2 for the second. The grid's row
    ''' count is brought back to its array's UBound. An empty array first gets a blank row, so the
    ''' grid is never shown with no entry row.
    ''' </summary>
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
        Try


            Select Case picTabs.Tab + 1

                Case 1
                    tgrBaseEmpresa.Rows = 1
                    If UBound(LocBaseEmpresa) > 0 Then
                        tgrBaseEmpresa.Rows = UBound(LocBaseEmpresa)
                    Else
                        LocControle = "BaseEmpresa"
                        Call IncluiNovaLinha()
                    End If
                    tgrBaseEmpresa.Refresh()
                    supTGPosicionaUltimaLinha(Me.tgrBaseEmpresa)



                Case 2
                    TrgContribuicao.Rows = 1
                    If UBound(LocContribuicao) > 0 Then
                        TrgContribuicao.Rows = UBound(LocContribuicao)
                        ' Only the contribution grid is placed on its last row and given focus
                        ' through supVoltaCampo here.
                        TrgContribuicao.RowIndex = UBound(LocContribuicao)
                    Else
                        LocControle = "Contribuicao"
                        Call IncluiNovaLinha()
                    End If
                    TrgContribuicao.Refresh()
                    supVoltaCampo(TrgContribuicao)
                    supTGPosicionaUltimaLinha(Me.TrgContribuicao)

            End Select

        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Cell edit tracking is left to the shared grid helper.
    ''' </summary>
    Private Sub tgrBaseEmpresa_CellChange() Handles tgrBaseEmpresa.CellChange

        Try

            Call supTGCellChange(Me.tgrBaseEmpresa)

        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Clicking column 2, 3 or 4 on a row with no verba code moves to column 1, so the code is
    ''' entered first. RowIndex is used directly as the array index. Any click enables Grava.
    ''' </summary>
    Private Sub tgrBaseEmpresa_Click() Handles tgrBaseEmpresa.Click
        Try

            Select Case tgrBaseEmpresa.ColumnIndex
                Case 2, 3, 4
                    If LocBaseEmpresa(tgrBaseEmpresa.RowIndex).campo1 = "" Then
                        tgrBaseEmpresa.ColumnIndex = 1
                    End If
            End Select

            sbbButtonBar.ButtonEnabled("Grava") = True
        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the verba lookup. A non-empty glbItemSelect means an item was chosen; supTGItemSelect
    ''' puts it into the grid and TAB moves out of the cell. glbItemSelect is then reset so a later
    ''' lookup does not reuse the old choice.
    ''' </summary>
    Private Sub tgrBaseEmpresa_ButtonClick() Handles tgrBaseEmpresa.ButtonClick

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ConsultaTabela("Verba")

            sbbButtonBar.ButtonEnabled("Grava") = True

            If glbItemSelect <> "" Then
                Call supTGItemSelect(Me.tgrBaseEmpresa)
                Call SendKeys("{TAB}")
                glbItemSelect = Null6
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Supplies the text of cell (Row, col) from LocBaseEmpresa each time the grid draws. When the
    ''' grid's RowIndex is 0, Value is left as it came.
    ''' </summary>
    Private Sub tgrBaseEmpresa_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrBaseEmpresa.Fetch

        Try


            LocControle = "BaseEmpresa"

            If tgrBaseEmpresa.RowIndex = 0 Then
                Exit Sub
            End If
            Select Case col
                Case 1
                    Value = LocBaseEmpresa(Row).campo1
                Case 2
                    Value = LocBaseEmpresa(Row).campo2
                Case 3
                    Value = LocBaseEmpresa(Row).campo3
                Case 4
                    Value = LocBaseEmpresa(Row).campo4

            End Select

        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub tgrBaseEmpresa_Enter() Handles tgrBaseEmpresa.Enter
        Try


            Call supTGGotFocus(Me.tgrBaseEmpresa)

        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The new blank row is always appended at the end of the array, whatever Row the grid reports.
    ''' </summary>
    Private Sub tgrBaseEmpresa_RowInsert(ByVal Row As Integer) Handles tgrBaseEmpresa.RowInsert
        Try


            LocControle = "BaseEmpresa"
            Call IncluiNovaLinha()

        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' excluilinha removes the grid's current RowIndex, not the Row argument.
    ''' </summary>
    Private Sub tgrBaseEmpresa_RowDelete(ByVal Row As Integer) Handles tgrBaseEmpresa.RowDelete
        Try


            LocControle = "BaseEmpresa"
            Call excluilinha()

        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' When supTGLostFocus returns 1, focus is sent back into the grid.
    ''' </summary>
    Private Sub tgrBaseEmpresa_Leave() Handles tgrBaseEmpresa.Leave

        Try

            If supTGLostFocus(tgrBaseEmpresa) = 1 Then
                Call supVoltaCampo(Me.tgrBaseEmpresa)
            End If

        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try


    End Sub

    Private Sub tgrBaseEmpresa_RowChange() Handles tgrBaseEmpresa.RowChange
        Try


            Call supTGRowChange(tgrBaseEmpresa)


        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Runs only when supValidaCampo passes. Setting Cancel to True keeps the user in the cell, and
    ''' sending Home puts the cursor at the start of the text.
    ''' </summary>
    Private Sub tgrBaseEmpresa_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrBaseEmpresa.CellValidate

        Try

            If Not supValidaCampo(Me.tgrBaseEmpresa) Then
                Exit Sub
            End If

            LocControle = "BaseEmpresa"

            Select Case col

                Case 1
                    ' An empty code on any row above the last deletes that row. On the last, blank
                    ' entry row it is accepted and the row stays blank.
                    If Value = "" Then
                        If Row < UBound(LocBaseEmpresa) Then
                            Cancel = False
                            Call excluilinha()
                            Exit Sub
                        End If
                    Else
                        ' Duplicates are compared numerically, so "010" matches an existing "10".
                        ' The row being edited is excluded from the check.
                        For x = 1 To UBound(LocBaseEmpresa)
                            If Val(LocBaseEmpresa(x).campo1) = Val(Value) And x <> Row Then
                                supSMsgBox("Verba já informada!", vbExclamation)
                                SendKeys("{HOME}")
                                Cancel = True
                                Exit Sub
                            End If
                        Next

                        LocBaseEmpresa(Row).campo2 = Procuraverba(Val(Value))

                        ' An empty description from Procuraverba is treated as an unknown code and
                        ' rejected.
                        If LocBaseEmpresa(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            SendKeys("{HOME}")
                            Cancel = True
                            Exit Sub

                        End If

                        LocBaseEmpresa(Row).campo1 = Value
                        ' A row with no operation yet gets the defaults "+" and "M".
                        If LocBaseEmpresa(Row).campo3 = "" Then
                            LocBaseEmpresa(Row).campo3 = "+"
                            LocBaseEmpresa(Row).campo4 = "M"
                        End If
                        tgrBaseEmpresa.Refresh()

                    End If

                ' An empty operation on a row above the last is accepted and leaves the stored
                ' value unchanged. On the last row it falls through and fails the check below.
                Case 3
                    If Value = "" Then
                        If Row < UBound(LocBaseEmpresa) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If

                    If Value <> "-" And Value <> "+" Then
                        supSMsgBox("Operação inválida!", vbExclamation)
                        SendKeys("{HOME}")
                        Cancel = True
                        Exit Sub

                    End If
                    LocBaseEmpresa(Row).campo3 = Value
                    tgrBaseEmpresa.Refresh()


                ' The indicator is uppercased both in the array and in the ByRef Value, so "m" is
                ' stored and shown as "M".
                Case 4
                    If Value = "" Then
                        If Row < UBound(LocBaseEmpresa) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If

                    Value = UCase(Value)

                    If UCase(Value) <> "M" And UCase(Value) <> "I" Then
                        supSMsgBox("Indicador Valor inválido!", vbExclamation)
                        SendKeys("{HOME}")
                        Cancel = True
                        Exit Sub

                    End If
                    LocBaseEmpresa(Row).campo4 = Value
                    tgrBaseEmpresa.Refresh()
            End Select

        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The contribution grid handlers below mirror the first grid's handlers.
    ''' </summary>
    Private Sub TrgContribuicao_CellChange() Handles TrgContribuicao.CellChange
        Try

            Call supTGCellChange(Me.TrgContribuicao)

        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Only column 2 is redirected to column 1, whether or not the row has a code, and this click
    ''' does not enable Grava.
    ''' </summary>
    Private Sub TrgContribuicao_Click() Handles TrgContribuicao.Click
        Try

            If TrgContribuicao.ColumnIndex = 2 Then
                TrgContribuicao.ColumnIndex = 1
            End If

        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Grava is enabled before the lookup opens, even if nothing is then selected.
    ''' </summary>
    Private Sub TrgContribuicao_ButtonClick() Handles TrgContribuicao.ButtonClick
        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            sbbButtonBar.ButtonEnabled("Grava") = True

            Call ConsultaTabela("Verba")

            If glbItemSelect <> "" Then
                Call supTGItemSelect(Me.TrgContribuicao)
                Call SendKeys("{TAB}")
                glbItemSelect = Null6
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills contribution grid cells from LocContribuicao and marks this grid as the current one.
    ''' </summary>
    Private Sub TrgContribuicao_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles TrgContribuicao.Fetch

        Try

            LocControle = "Contribuicao"

            If TrgContribuicao.RowIndex = 0 Then
                Exit Sub
            End If

            Select Case col
                Case 1
                    Value = LocContribuicao(Row).campo1
                Case 2
                    Value = LocContribuicao(Row).campo2
                Case 3
                    Value = LocContribuicao(Row).campo3
                Case 4
                    Value = LocContribuicao(Row).campo4
            End Select

        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub TrgContribuicao_Enter() Handles TrgContribuicao.Enter
        Try


            Call supTGGotFocus(Me.TrgContribuicao)

        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub TrgContribuicao_RowInsert(ByVal Row As Integer) Handles TrgContribuicao.RowInsert
        Try

            LocControle = "Contribuicao"
            Call IncluiNovaLinha()

        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub TrgContribuicao_RowDelete(ByVal Row As Integer) Handles TrgContribuicao.RowDelete
        Try


            LocControle = "Contribuicao"
            Call excluilinha()
        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub TrgContribuicao_Leave() Handles TrgContribuicao.Leave
        Try

            If supTGLostFocus(TrgContribuicao) = 1 Then
                Call supVoltaCampo(Me.TrgContribuicao)
            End If

        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub TrgContribuicao_RowChange() Handles TrgContribuicao.RowChange
        Try


            Call supTGRowChange(TrgContribuicao)

        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same rules as tgrBaseEmpresa_CellValidate, applied to LocContribuicao. Here the grid is
    ''' refreshed after the description is stored but before the code is stored.
    ''' </summary>
    Private Sub TrgContribuicao_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TrgContribuicao.CellValidate
        Try

            If Not supValidaCampo(Me.TrgContribuicao) Then
                Exit Sub
            End If

            LocControle = "Contribuicao"

            Select Case col
                Case 1
                    If Value = "" Then
                        If Row < UBound(LocContribuicao) Then
                            Cancel = False
                            Call excluilinha()
                            Exit Sub
                        End If
                    Else
                        For x = 1 To UBound(LocContribuicao)
                            If Val(LocContribuicao(x).campo1) = Val(Value) And x <> Row Then
                                supSMsgBox("Verba já informada!", vbExclamation)
                                SendKeys("{HOME}")
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                        LocContribuicao(Row).campo2 = Procuraverba(Val(Value))

                        If LocContribuicao(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            SendKeys("{HOME}")
                            Cancel = True
                            Exit Sub
                        End If
                        TrgContribuicao.Refresh()
                        LocContribuicao(Row).campo1 = Value

                        If LocContribuicao(Row).campo3 = "" Then
                            LocContribuicao(Row).campo3 = "+"
                            LocContribuicao(Row).campo4 = "M"
                        End If
                        TrgContribuicao.Refresh()
                    End If
                Case 3
                    If Value = "" Then
                        If Row < UBound(LocContribuicao) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If

                    If Value <> "-" And Value <> "+" Then
                        supSMsgBox("Operação inválida!", vbExclamation)
                        SendKeys("{HOME}")
                        Cancel = True
                        Exit Sub

                    End If
                    LocContribuicao(Row).campo3 = Value
                    TrgContribuicao.Refresh()
                Case 4
                    If Value = "" Then
                        If Row < UBound(LocContribuicao) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If

                    Value = UCase(Value)

                    If UCase(Value) <> "M" And UCase(Value) <> "I" Then
                        supSMsgBox("Indicador Valor inválido!", vbExclamation)
                        SendKeys("{HOME}")
                        Cancel = True
                        Exit Sub

                    End If
                    LocContribuicao(Row).campo4 = Value
                    TrgContribuicao.Refresh()
            End Select

        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Puts "#TROCA#" in the Tag before changing the tab. The Changing event then sees a non-empty
    ''' Tag and lets the code-driven switch through.
    ''' </summary>
    Private Sub zzzTrocaTab(ByVal parTab As SUTab, ByVal parIndice As Short)

        parTab.Tag = "#TROCA#"
        parTab.Tab = parIndice

    End Sub

    ''' <summary>
    ''' DoEvents6 lets pending events run first. A non-empty Tag marks a code-driven switch: it is
    ''' cleared and the switch is allowed. Otherwise the switch is allowed only while the form's
    ''' active control is picTabs itself, so it is refused while focus stays on another control.
    ''' </summary>
    Private Function zzzValidaTab(ByVal parForm As VB6Form, ByVal parTab As SUTab) As Boolean

        DoEvents6()

        If parTab.Tag <> "" Then
            parTab.Tag = ""
        Else
            If parForm.ActiveControl6 IsNot picTabs Then
                Return False
            End If
        End If

        Return True

    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
