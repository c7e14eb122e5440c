' Edits which person-record fields are mandatory on each tab, and whether partial information is
' allowed. The partial-information setting is a single flag in INSTALACAOCAMPOSCADASTROPESSOA; the
' per-field flags live in INSTALACAOCAMPOSOBRIGATORIOSPESSOA, keyed by cdGuia and cdCampoID.
' Form_Load fills the tab combo and reads the flag into the two option buttons. Choosing the
' permit option enables the combo, and leaving the combo loads that tab's rows into locArray,
' which the grid reads through Fetch and writes through CellValidate. sbbButtonBar_Grava checks
' the CPF rule, saves the flag and the edited rows in one transaction, and then calls
' sbbButtonBar_Limpa to restore the starting state.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports Torravo.GP.modGPLIB

Public Class clrCamposObrigatoriosPessoa
    Inherits SUControlador


    '** Corrotinas
    Private LoccdMatricula As String = "" '  vCorotina para matricula
    Private locLen As Short
    ''' <summary>
    ''' Grid backing store: slot 0 stays empty and rows start at 1, so UBound6 equals the row count
    ''' and the grid's Row maps straight to an index. campo1 is the "code - description" label, and
    ''' campo2 to campo4 hold the three flags.
    ''' </summary>
    Private locArray() As typQualquer

    ''' <summary>
    ''' Set True by trgParametros_RowDelete and reset to False after saving or clearing;
    ''' Form_QueryUnload disables Grava only while it is False.
    ''' </summary>
    Private locControleAbandona As Short
    ''' <summary>
    ''' Holds the grid row last left, or the marker 100 set after loading; trgParametros_Enter
    ''' compares it with UBound6 and 0 to decide where focus lands.
    ''' </summary>
    Private locVolta As Short

    ''' <summary>
    ''' Shared recordset used by leituraInformacoesParciais, LeituraPermissoes and Limpa_form2, each
    ''' of which opens and closes it.
    ''' </summary>
    Dim snpWork As DAORecordset
    Private snpwk1 As DAORecordset
    Private i As Short

    Public WithEvents optNaoPermiteInformacoesParciais As SUControls.ISUOptionButton
    Public WithEvents optPermiteInformacoesParciais As SUControls.ISUOptionButton
    Public WithEvents cboGuia As SUControls.ISUComboBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents trgParametros As SUControls.ISUGrid
    Public WithEvents lblPermitirInformacoes As SUControls.ISULabel
    Public WithEvents lblGuia As SUControls.ISULabel

    ''' <summary>
    ''' Reads the single flag row into the option buttons, defaulting to the not-permit option when
    ''' the table is empty or the query fails.
    ''' </summary>
    Private Sub leituraInformacoesParciais()

        optNaoPermiteInformacoesParciais.Value = True

        If SupCreateRecordset("SELECT inPermiteInformacoesParciaisPessoa FROM INSTALACAOCAMPOSCADASTROPESSOA ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpWork) = RetOK Then
            If Not snpWork.EOF Then
                ' Grava stores -1 for permit, which reads as True here, and 0 for not permit.
                If snpWork.Item("inPermiteInformacoesParciaisPessoa").Value = True Then
                    optPermiteInformacoesParciais.Value = True
                End If
                If snpWork.Item("inPermiteInformacoesParciaisPessoa").Value = 0 Then
                    optNaoPermiteInformacoesParciais.Value = True
                End If
            End If
            snpWork.Close()
        End If

    End Sub


    ''' <summary>
    ''' Loads the chosen tab's rows, then locks the combo so that Grava's WHERE on cboGuia.ListIndex
    ''' still matches the loaded rows; sbbButtonBar_Limpa unlocks it again.
    ''' </summary>
    Public Sub cboGuia_Leave()

        Try

            If Not supValidaCampo(cboGuia) Then Exit Sub

            LeituraPermissoes()

            cboGuia.Enabled = False

        Catch ex As System.Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' When no grid deletion is pending, Grava is disabled while the form unloads.
    ''' </summary>
    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)


        Try

            If locControleAbandona = False Then
                sbbButtonBar.Buttons.Item("Grava").Enabled = False
            End If
        Catch ex As System.Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub


    ''' <summary>
    ''' Not permitting partial information discards any loaded rows and locks both the tab combo and
    ''' the grid.
    ''' </summary>
    Public Sub optNaoPermiteInformacoesParciais_Click()

        Try

            trgParametros.Clear()
            cboGuia.Enabled = False
            trgParametros.Enabled = False

        Catch ex As System.Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub optPermiteInformacoesParciais_Click()

        Try

            cboGuia.Enabled = True

        Catch ex As System.Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' The grid is enabled only once focus leaves the permit option, not on click, so it is
    ''' editable after the user moves on.
    ''' </summary>
    Public Sub optPermiteInformacoesParciais_Leave()

        Try

            trgParametros.Enabled = True

        Catch ex As System.Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Saves both settings. Validation runs before the hourglass and the error handler are set, so
    ''' a rejection leaves the transaction unopened.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim locSQL As String
        Dim locAux As Short
        Dim loci As Short

        locSQL = ""

        ' When funHabilitaeSocial returns RetOK for "Empregado", CPF must stay mandatory for
        ' contract registration. That requires partial information to be permitted, and any loaded
        ' "100 - CPF" row must have campo3 = "S".
        If funHabilitaeSocial("Empregado", False) = RetOK Then
            If optPermiteInformacoesParciais.Value = False Then
                supSMsgBox("O Número do CPF deve ser obrigatório para pessoa com Registro de Contrato.", vbExclamation)
                Exit Sub
            Else
                ' Only rows currently in locArray are checked, so the CPF row is inspected only
                ' when its tab is loaded.
                For loci = 0 To UBound(locArray)
                    If locArray(loci).campo1 = "100 - CPF" And locArray(loci).campo3 <> "S" Then
                        supSMsgBox("O Número do CPF deve ser obrigatório para pessoa com Registro de Contrato.", vbExclamation)
                        Exit Sub
                    End If
                Next loci
            End If
        End If


        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass ' Ampulheta

        ' From here on, every failure jumps to LocalErr; a RetryErr verdict resumes at the failing
        ' statement.
        On Error GoTo LocalErr


        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Call supBeginTrans()
        ' After the user confirms, the UPDATE has no WHERE, so every field on every tab is reset
        ' to 'N' inside the open transaction.
        If optNaoPermiteInformacoesParciais.Value = True Then
            If MsgBox6("Esta alteração retorna todas as alterações para 'Não' obrigatório, deseja continuar?", vbQuestion + vbYesNo, "Mensagem") = vbYes Then
                locSQL = "UPDATE INSTALACAOCAMPOSOBRIGATORIOSPESSOA SET "
                locSQL = locSQL & " inCampoObrigatorio = 'N'"
                locSQL = locSQL & " , inCampoObrigatorioRegistroContrato = 'N'"
                locSQL = locSQL & " , inCampoObrigatorioDependenteVerba = 'N'"
                If SupCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteDirect, glbPlataforma) <> RetOK Then GoTo LocalErr

            End If
        End If

        ' The flag table is treated as a single row: it is updated when any row exists, otherwise
        ' one is inserted. -1 and 0 mirror the values that leituraInformacoesParciais reads.
        If supExisteSQL("SELECT * FROM INSTALACAOCAMPOSCADASTROPESSOA", 0, glbDatabaseEmpresaODBC) Then
            locSQL = "UPDATE INSTALACAOCAMPOSCADASTROPESSOA SET "
            If optNaoPermiteInformacoesParciais.Value = True Then
                locSQL = locSQL & " inPermiteInformacoesParciaisPessoa = 0 "
            End If
            If optPermiteInformacoesParciais.Value = True Then
                locSQL = locSQL & " inPermiteInformacoesParciaisPessoa = -1 "
            End If
        Else
            locSQL = "INSERT INTO INSTALACAOCAMPOSCADASTROPESSOA(inPermiteInformacoesParciaisPessoa) "
            locSQL = locSQL & "VALUES(" & IIf(optNaoPermiteInformacoesParciais.Value = True, "0", "-1") & ")"
        End If

        If SupCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteDirect, glbPlataforma) <> RetOK Then GoTo LocalErr


        ' With nothing loaded, only the flag is saved before committing.
        If trgParametros.Rows = 0 Then
            GoTo Grava_Final_Old
        End If

        ' Index 0 is the empty placeholder. Its blank campo2 fails the Trim test, so it is
        ' skipped, and so are rows blanked by trgParametros_RowDelete.
        For locAux = 0 To UBound6(locArray, 1)

            If Trim(locArray(locAux).campo2) <> "" Then

                locSQL = "UPDATE INSTALACAOCAMPOSOBRIGATORIOSPESSOA SET "
                locSQL = locSQL & " inCampoObrigatorio = " & Chr(34) & supDuplicaAspas(locArray(locAux).campo2) & Chr(34)
                locSQL = locSQL & " , inCampoObrigatorioRegistroContrato = " & Chr(34) & supDuplicaAspas(locArray(locAux).campo3) & Chr(34)
                locSQL = locSQL & " , inCampoObrigatorioDependenteVerba = " & Chr(34) & supDuplicaAspas(locArray(locAux).campo4) & Chr(34)
                locSQL = locSQL & " Where "
                ' The tab's list index is cdGuia. The field ID is taken from the start of campo1:
                ' for "100 - CPF", Mid(…,1,3) gives "100", while index 0 takes only 2 characters,
                ' for example "05" from "05 - …".
                locSQL = locSQL & " cdGuia = " & cboGuia.ListIndex
                If cboGuia.ListIndex = 0 Then
                    locSQL = locSQL & " AND cdCampoID = " & Mid(locArray(locAux).campo1, 1, 2)
                Else
                    locSQL = locSQL & " AND cdCampoID = " & Mid(locArray(locAux).campo1, 1, 3)
                End If


                If SupCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteDirect, glbPlataforma) <> RetOK Then GoTo LocalErr

            End If
        Next

' Reached either directly from an empty grid or after the row loop, so both paths commit.
Grava_Final_Old:

        Call supCommitTrans()

        DoEvents6()

        ' Steps the grid row back one before sbbButtonBar_Limpa clears and reloads the form, then
        ' re-enables Grava.
        If trgParametros.RowIndex > 1 Then
            trgParametros.RowIndex -= 1
        End If
        locControleAbandona = False

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        sbbButtonBar_Limpa()
        sbbButtonBar.Buttons.Item("Grava").Enabled = True
        Exit Sub

' Only a retry verdict re-runs the failed statement; any other error just restores the cursor and
' leaves the method.
LocalErr:

        Select Case supVerificaErro(Err)
            Case RetryErr
                Resume
            Case Else
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Returns the form to its loaded state: the grid is emptied and locked, the flag is reread,
    ''' and the tab is reset to index 0. When partial information is permitted, the combo is
    ''' reopened and focus returns to the permit option.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            trgParametros.Clear()
            trgParametros.Enabled = False

            leituraInformacoesParciais()
            cboGuia.ListIndex = 0
            If optPermiteInformacoesParciais.Value = True Then
                cboGuia.Enabled = True
                cboGuia.ListIndex = 0
                Call supVoltaCampo(optPermiteInformacoesParciais)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As System.Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub Form_Load()

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass ' Ampulheta

            Call ajustaPropriedadesPadrao(Me.Form)

            trgParametros.Refresh(0)

            ' Item positions are the cdGuia values used in queries: 0 is blank, 1 is Pessoal, and
            ' so on up to 6, Estrangeiro.
            cboGuia.AddItem("", -1)
            cboGuia.AddItem("Pessoal", -1)
            cboGuia.AddItem("Documento", -1)
            cboGuia.AddItem("Complementar", -1)
            cboGuia.AddItem("Endereço", -1)
            cboGuia.AddItem("Formação", -1)
            cboGuia.AddItem("Estrangeiro", -1)
            cboGuia.ListIndex = 0
            cboGuia.Enabled = False
            trgParametros.Enabled = False

            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

            leituraInformacoesParciais()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        Catch ex As System.Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub


    ''' <summary>
    ''' Rebuilds locArray from the rows whose cdGuia matches the selected tab, ordered by cdCampoID,
    ''' then sizes the grid to them and moves focus to the first editable cell of row 1.
    ''' </summary>
    Private Sub LeituraPermissoes()

        ReDim locArray(0)
        trgParametros.Clear()
        trgParametros.Enabled = True
        ReDim locArray(0)

        If SupCreateRecordset("SELECT * FROM INSTALACAOCAMPOSOBRIGATORIOSPESSOA " & _
                              " WHERE " & _
                              " cdGuia = " & cboGuia.ListIndex & _
                              " ORDER BY cdCampoID", _
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpWork) <> RetOK Then Exit Sub

        Do While Not snpWork.EOF

            ReDim Preserve locArray(UBound6(locArray, 1) + 1)
            ' Format6 pads the ID to at least two digits, so ID 5 gives "05 - …" and ID 100 gives
            ' "100 - …"; Grava later reads the ID back from these leading characters.
            locArray(UBound6(locArray, 1)).campo1 = Format6(snpWork.Item("cdCampoID").Value, "00", 0, 0) & " - " & snpWork.Item("dsCampo").Value
            locArray(UBound6(locArray, 1)).campo2 = snpWork.Item("inCampoObrigatorio").Value
            locArray(UBound6(locArray, 1)).campo3 = snpWork.Item("inCampoObrigatorioRegistroContrato").Value
            locArray(UBound6(locArray, 1)).campo4 = snpWork.Item("inCampoObrigatorioDependenteVerba").Value
            snpWork.MoveNext()

        Loop

        snpWork.Close()

        DoEvents6()

        ' Because slot 0 is a placeholder, UBound6 equals the number of records: 3 records give
        ' UBound 3 and 3 rows.
        trgParametros.Rows = UBound6(locArray, 1)

        trgParametros.Tag = Trim(Str6(trgParametros.RowIndex))
        trgParametros.RowIndex = 1 ' primeira linha
        trgParametros.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(trgParametros)
        trgParametros.Refresh(0)

        ' 100 matches neither branch in trgParametros_Enter unless the tab has exactly 100 rows,
        ' so entering the grid right after loading keeps the row chosen here.
        locVolta = 100

        DoEvents6()

        If trgParametros.Enabled Then
            Call supVoltaCampo(trgParametros) ' Foco da chamada
        End If
    End Sub

    ' Limpa completamente o formulario
    Private Sub Limpa_form()

        Try

            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            ReDim locArray(0)
            trgParametros.Clear()
            trgParametros.Refresh(0)
            locControleAbandona = False

        Catch ex As System.Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Disables Grava and Exclui, then fills the grid's first column with NaturezaDocumentoLegal
    ''' entries formatted as "code- description".
    ''' </summary>
    Private Sub Limpa_form2()

        Try

            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            locControleAbandona = False
            ReDim locArray(0)
            trgParametros.Clear()
            If SupCreateRecordset("Select * from NaturezaDocumentoLegal order by cdNaturezaDocumentoLegal", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpWork) <> RetOK Then Exit Sub
            Do While Not snpWork.EOF
                ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                locArray(UBound6(locArray, 1)).campo1 = CStr(snpWork.Item("cdNaturezaDocumentoLegal").Value) & "- " & snpWork.Item("dsNaturezaDocumentoLegal").Value
                snpWork.MoveNext()
            Loop

            snpWork.Close()
            trgParametros.Rows = UBound6(locArray, 1)
            trgParametros.Tag = Trim(Str6(trgParametros.RowIndex))
            trgParametros.RowIndex = 0
            trgParametros.Refresh(0)
            locVolta = 100

        Catch ex As System.Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Deletion only blanks campo2 of the current grid row (RowIndex, not the Row argument), which
    ''' makes Grava skip that row when saving.
    ''' </summary>
    Public Sub trgParametros_RowDelete(ByVal Row As Integer)

        Try

            locArray(trgParametros.RowIndex).campo2 = ""

            Call trgParametros.Refresh(0)

            locControleAbandona = True

        Catch ex As System.Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Maps grid columns 1 to 4 onto campo1 to campo4; any other column leaves Value unchanged.
    ''' </summary>
    Public Sub trgParametros_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgParametros.Fetch

        Try

            Select Case col
                Case Is = 1 : Value = Trim(locArray(Row).campo1)
                Case Is = 2 : Value = Trim(locArray(Row).campo2)
                Case Is = 3 : Value = Trim(locArray(Row).campo3)
                Case Is = 4 : Value = Trim(locArray(Row).campo4)
            End Select

        Catch ex As System.Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub trgParametros_Enter()

        Try

            ' When locVolta equals the row count, focus goes to the first editable cell of row 1.
            ' When it is 0, focus goes to the last row's last editable cell, and locVolta becomes
            ' -1 if there is one row or 0 otherwise.
            If locVolta = UBound6(locArray, 1) Then ' chegou ao topo
                trgParametros.RowIndex = 1 ' primeira linha
                locVolta = 1
                trgParametros.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(trgParametros)
            ElseIf Val(locVolta) = 0 Then ' chegou ao final
                trgParametros.RowIndex = UBound6(locArray, 1)
                locVolta = (UBound6(locArray, 1) = 1)
                trgParametros.ColumnIndex = supTGRetornaUltimaColunaEditavel(trgParametros)
            End If

        Catch ex As System.Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub trgParametros_Leave()

        Try

            If Not supValidaCampo(trgParametros) Then Exit Sub

            ' Remembers the row being left so the next trgParametros_Enter can compare it against
            ' the row count.
            locVolta = trgParametros.RowIndex

        Catch ex As System.Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Copies edited flag cells into locArray; column 1, the label, is never written back.
    ''' </summary>
    Public Sub trgParametros_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgParametros.CellValidate

        Try

            Select Case col

                Case Is = 2
                    locArray(Row).campo2 = Value
                Case Is = 3
                    locArray(Row).campo3 = Value
                Case Is = 4
                    locArray(Row).campo4 = Value

            End Select

            Call trgParametros.Refresh(0)

        Catch ex As System.Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
