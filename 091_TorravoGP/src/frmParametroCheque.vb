' Lets the user lay out a check printing template (report type 4): general print parameters on one
' tab and, on a second tab, a picture of the check where catalog fields are dropped, moved and
' edited as labels. Leaving the code field loads the field catalog into TabBoletim, then the
' ParametroRelatorio row, then its PosicaoCampoRelatorio rows, rebuilding one label per saved
' position. TabPosicaoCampo is the shared state: entry i holds the data of label lbldsCampo(i),
' whose Tag carries the same index, and slot 0 holds no field. Saving writes the parent row and
' rewrites every live position between supBeginTrans and supCommitTrans. Clearing unloads the
' labels and empties both tables.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls

Public Class frmParametroCheque
    ''' <summary>
    ''' Set to the column count when a saved record is loaded and reset to 0 when the form is
    ''' cleared.
    ''' </summary>
    Private LocnrTamanhoRegistro As Short
    ''' <summary>
    ''' Mouse X of the last press on a placed label, recorded in lbldsCampo_MouseDown.
    ''' </summary>
    Private locXAnterior As Short
    'Variável local com o último campo selecionado
    Private locIndexAnterior As Short
    ''' <summary>
    ''' Catalog of fields read from CampoBaseDados; it stays open at form level and is closed in
    ''' Form_Unload.
    ''' </summary>
    Dim snpCampoCheque As DAORecordset
    ''' <summary>
    ''' Saved positions of the current check; opened in mskcdRelatorio_Leave and closed there once
    ''' all rows are read.
    ''' </summary>
    Dim snpPosicaoCampo As DAORecordset
    ''' <summary>
    ''' Working copy of the layout: entry i describes label lbldsCampo(i), and the label's Tag
    ''' stores i so drag and key handlers can find it. Entries removed by ExcluirLabel stay in place
    ''' with nrCampoBoletim 0, so the indexes of the other labels never shift.
    ''' </summary>
    Dim TabPosicaoCampo() As glbPosicaoCampo
    ''' <summary>
    ''' True until the first Paint, which does the one-time setup.
    ''' </summary>
    Dim locPrimeiraVez As Boolean
    ''' <summary>
    ''' Set when any catalog row is rejected for missing data in subMoveCampoCheque.
    ''' </summary>
    Dim locParametrosBoletimInvalidos As Boolean
    Private toggle As Short
    Private locMostraLabel As Boolean
    ''' <summary>
    ''' Parameter row of the current check; kept open and closed in Form_Unload.
    ''' </summary>
    Dim snpParametroCheque As DAORecordset
    Const CN_NAO As String = "Não"
    Const CN_SIM As String = "Sim"
    Const CN_EXCLUI As String = "EXCLUI"
    Private locNovoForm As Object
    ''' <summary>
    ''' True when the check code already has a ParametroRelatorio row; it decides UPDATE versus
    ''' INSERT on save and whether Exclui is offered.
    ''' </summary>
    Private locRegistroExiste As Boolean

    ''' <summary>
    ''' Added to the picture's width and height to size its border box in AjustaPictureBox.
    ''' </summary>
    Private DistanciaDoPapelParaABordaDireita As Integer
    Private DistanciaDoPapelParaABordaInferior As Integer
    ''' <summary>
    ''' Added to the picture's width and height beyond the columns and lines; MoverLabel subtracts
    ''' them again so no label can be placed in that strip.
    ''' </summary>
    Private EspacoAdicionalImpressaoDireita As Integer
    Private EspacoAdicionalImpressaoInferior As Integer
    Private DistanciaDoPapelParaABorda As Integer
    Private NrMaxColunasVisiveis As Integer
    Private NrMaxLinhasVisiveis As Integer

    ''' <summary>
    ''' Pointer position at the last press on a label, compared with later moves to tell a click
    ''' from a drag.
    ''' </summary>
    Private UltimoMouseDown As PointF
    ''' <summary>
    ''' Side panel listing the catalog fields to drag onto the check; created on the first Paint and
    ''' shown only on the second page.
    ''' </summary>
    Private barraCampos As PainelFormBarraCampos

    '------------------------------------------

    Public ReadOnly Property AlturaDaLinha As Short
        Get
            ' Fixed height of one printed line in picture units; picture height, horizontal ruler
            ' height, name-label placement and Ctrl-arrow moves all use it. Example: 4 lines give
            ' a printable area 900 high before any extra space.
            Return 225
        End Get
    End Property

    Public ReadOnly Property LarguraDaColuna As Single
        Get
            ' Width of one character in picCheque's font; AjustaPictureBox sets that font to
            ' Courier New, which is fixed-width, so a field of N characters takes N times this
            ' width.
            Return picCheque.TextWidth("A")
        End Get
    End Property

    ''' <summary>
    ''' Sets up the form: button permissions, maximized window, empty layout tables, an initial
    ''' printable area and the two print-type choices. Report type 4 set here is the same value used
    ''' as cdTipoRelatorio in every query of this form.
    ''' </summary>
    Private Sub Form_Load()

        On Error GoTo TrataErro

        Call supAtribuiPermissaoBotoes(Me)
        MaximizaForm(Me)

        locPrimeiraVez = True
        locMostraLabel = False

        ' Both tables restart with only slot 0, so appends always begin at index 1.
        ReDim TabBoletim(0)
        ReDim TabPosicaoCampo(0)

        AjustaPicCheque(NrMaxLinhasVisiveis, NrMaxColunasVisiveis)
        ' List position 0 is stored as cdTipoImpressao 6 and position 1 as 8 when saving.
        cboTipoImpressao.AddItem("Um Sexto", -1)
        cboTipoImpressao.AddItem("Um Oitavo", -1)
        cboTipoImpressao.ListIndex = 0

        glbTipoRelatorio = 4

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Moving over bare form area hides the floating field-name label; the other MouseMove handlers
    ''' below do the same, so the name only shows while a placed field is hovered.
    ''' </summary>
    Private Sub Form_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

        On Error GoTo TrataErro

        lblnmCampo.Visible = False

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Private Sub Form_Paint()

        On Error GoTo TrataErro

        ' One-time setup on the first paint: clear the form, create the field side panel at the
        ' right below the button bar (343 by 500) and put focus on the code field.
        If locPrimeiraVez Then
            Call supLimpaForm(Me)
            locPrimeiraVez = False
            'Trabalhar com botões para incluir os campos no boletim' 
            barraCampos = New PainelFormBarraCampos(Me, True, Enums.PosicaoPainelForm.LadoDireitoAbaixoButtonBar, 343, 500)
            Call supVoltaCampo(mskcdRelatorio)
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' While Grava is still enabled the user must confirm leaving; answering No cancels the close
    ''' and returns focus to the name field when it is enabled.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        On Error GoTo TrataErro

        Me.SetFocus()
        If sbbButtonBar.ButtonEnabled("Grava") Then
            If supFMsgBox("Informações podem não ter sido gravadas. Deseja realmente abandonar o formulário?", vbQuestion + vbYesNo, 0) = vbNo Then
                Cancel = True
                If txtnmRelatorio.Enabled Then
                    Call supVoltaCampo(txtnmRelatorio)
                End If
                Exit Sub
            End If
        End If

        Me.Close()

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Closes the form-level recordsets left open by the load code.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        If snpParametroCheque IsNot Nothing Then snpParametroCheque.Close()
        If snpCampoCheque IsNot Nothing Then snpCampoCheque.Close()

    End Sub

    ''' <summary>
    ''' Saves the parent row and then the field positions between supBeginTrans and supCommitTrans.
    ''' Empty numeric fields get defaults on save: 4 lines, 30 columns, 4 occurrences, 0 spacing and
    ''' 1 copy. A statement returning 0, or a runtime error, leads to L1.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        On Error GoTo L1

        Dim Inclusao As Boolean

        If Not supVerificaAutorizacao(sbbButtonBar.Menu(), sbbButtonBar.ActiveButton.Name) Then Exit Sub

        'Grava a janela Pai' 
        Call supBeginTrans()
        ' Inclusao is True on the UPDATE path, so the log line below reads ALT for an update and
        ' INC for a new check.
        If locRegistroExiste Then
            Inclusao = True
            glbSQL = "UPDATE ParametroRelatorio SET "
            glbSQL = glbSQL & "nmRelatorio = " & Chr(34) & supDuplicaAspas(txtnmRelatorio.Text) & Chr(34)
            glbSQL = glbSQL & ", nrLinhaRelatorio = " & If(msknrLinhaCheque.Text = "", 4, CInt(msknrLinhaCheque.Text))
            glbSQL = glbSQL & ", nrColunaRelatorio = " & If(msknrColunaCheque.Text = "", 30, CInt(msknrColunaCheque.Text))
            glbSQL = glbSQL & ", nrOcorrenciaRelatorio = " & If(msknrOcorrenciaCheque.Text = "", 4, CInt(msknrOcorrenciaCheque.Text))
            glbSQL = glbSQL & ", nrLinhaEntreRelatorio = " & If(msknrLinhaEntreCheque.Text = "", 0, CInt(msknrLinhaEntreCheque.Text))
            glbSQL = glbSQL & ", nrColunaEntreRelatorio = " & If(msknrColunaEntreCheque.Text = "", 0, CInt(msknrColunaEntreCheque.Text))
            glbSQL = glbSQL & ", nrVias = " & If(mskNumeroVias.Text = "", 1, CInt(mskNumeroVias.Text))
            ' Combo position 0 (Um Sexto) is stored as 6 and any other as 8; mskcdRelatorio_Leave
            ' maps these back.
            If cboTipoImpressao.ListIndex = 0 Then
                glbSQL = glbSQL & ", cdTipoImpressao = " & 6
            Else
                glbSQL = glbSQL & ", cdTipoImpressao = " & 8
            End If
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & "cdTipoRelatorio = 4"
            glbSQL = glbSQL & " AND cdRelatorio = " & mskcdRelatorio.Text
        Else
            Inclusao = False
            glbSQL = "INSERT INTO ParametroRelatorio ("
            glbSQL = glbSQL & "cdTipoRelatorio, "
            glbSQL = glbSQL & "cdRelatorio, "
            glbSQL = glbSQL & "nmRelatorio, "
            glbSQL = glbSQL & "nrLinhaRelatorio, "
            glbSQL = glbSQL & "nrColunaRelatorio, "
            glbSQL = glbSQL & "nrOcorrenciaRelatorio, "
            glbSQL = glbSQL & "nrLinhaEntreRelatorio, "
            glbSQL = glbSQL & "nrColunaEntreRelatorio, "
            glbSQL = glbSQL & "nrVias, "
            glbSQL = glbSQL & "cdTipoImpressao) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & 4
            glbSQL = glbSQL & ", " & mskcdRelatorio.Text
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtnmRelatorio.Text) & Chr(34)
            glbSQL = glbSQL & ", " & If(msknrLinhaCheque.Text = "", 4, CInt(msknrLinhaCheque.Text))
            glbSQL = glbSQL & ", " & If(msknrColunaCheque.Text = "", 30, CInt(msknrColunaCheque.Text))
            glbSQL = glbSQL & ", " & If(msknrOcorrenciaCheque.Text = "", 4, CInt(msknrOcorrenciaCheque.Text))
            glbSQL = glbSQL & ", " & If(msknrLinhaEntreCheque.Text = "", 0, CInt(msknrLinhaEntreCheque.Text))
            glbSQL = glbSQL & ", " & If(msknrColunaEntreCheque.Text = "", 0, CInt(msknrColunaEntreCheque.Text))
            glbSQL = glbSQL & ", " & If(mskNumeroVias.Text = "", 1, CInt(mskNumeroVias.Text))
            If cboTipoImpressao.ListIndex = 0 Then
                glbSQL = glbSQL & ", " & 6
            Else
                glbSQL = glbSQL & ", " & 8
            End If
            glbSQL = glbSQL & ")"
        End If

        ' A zero return means the parent statement failed; the block is skipped and execution
        ' falls into L1 without a commit.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.fAPPEND, glbPlataforma) <> 0 Then

            Call supLogAtualizacao(sbbButtonBar.Menu(), If(Inclusao, "ALT", "INC") & " PARAMETROCHEQUE - cdCheque:" & mskcdRelatorio.Text)
            'Grava a primeira divisão (Caso seja uma alteração apaga os registros que existirão)' 
            If locRegistroExiste Then
                ' For an existing check all old positions are deleted and the whole layout is
                ' inserted again, so moved, edited and removed labels are all saved by one
                ' rewrite.
                glbSQL = "DELETE FROM PosicaoCampoRelatorio "
                glbSQL = glbSQL & "Where (PosicaoCampoRelatorio.cdTiporelatorio = 4 "
                glbSQL = glbSQL & "and PosicaoCampoRelatorio.cdRelatorio=" & mskcdRelatorio.Text & ") "
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.fAPPEND, glbPlataforma) = 0 Then GoTo L1
            End If

            ' Entries with nrCampoBoletim 0 were removed by ExcluirLabel and are not written. An
            ' empty dsConteudoInformado is saved as a single space. nrLinha and nrColuna carry the
            ' label's Top and Left as set by MoverLabel.
            For Index As Integer = 1 To UBound6(TabPosicaoCampo, 1)
                If TabPosicaoCampo(Index).nrCampoBoletim > 0 Then
                    glbSQL = "INSERT INTO PosicaoCampoRelatorio ("
                    glbSQL = glbSQL & "cdTipoRelatorio, "
                    glbSQL = glbSQL & "cdRelatorio, "
                    glbSQL = glbSQL & "nrCampoBoletim, "
                    glbSQL = glbSQL & "nrLinha, "
                    glbSQL = glbSQL & "nrColuna, "
                    glbSQL = glbSQL & "dsConteudoInformado, "
                    glbSQL = glbSQL & "vlTamanhoCampo, "
                    glbSQL = glbSQL & "vlDecimaisCampo, "
                    glbSQL = glbSQL & "inImprimeDescricao, "
                    glbSQL = glbSQL & "inMascaraCampo) "
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & 4
                    glbSQL = glbSQL & ", " & mskcdRelatorio.Text
                    glbSQL = glbSQL & ", " & CInt(TabPosicaoCampo(Index).nrCampoBoletim)
                    glbSQL = glbSQL & ", " & TabPosicaoCampo(Index).nrLinha
                    glbSQL = glbSQL & ", " & TabPosicaoCampo(Index).nrColuna
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(TabPosicaoCampo(Index).dsConteudoInformado = "", " ", TabPosicaoCampo(Index).dsConteudoInformado)) & Chr(34)
                    glbSQL = glbSQL & ", " & CInt(TabPosicaoCampo(Index).vlTamanhoCampo)
                    glbSQL = glbSQL & ", " & CInt(TabPosicaoCampo(Index).vlDecimaisCampo)
                    glbSQL = glbSQL & ", " & CInt(TabPosicaoCampo(Index).inImprimeDescricao)
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TabPosicaoCampo(Index).inMascaraCampo) & Chr(34)
                    glbSQL = glbSQL & ")"
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.fAPPEND, glbPlataforma) = 0 Then GoTo L1
                End If
            Next Index

            ' Commit and clear happen only after the parent and every position returned nonzero.
            Call supCommitTrans()
            Call supLimpaForm(Me)
            Exit Sub

        End If

' supVerificaErro picks the recovery: 1 retries the failing statement with Resume, 2 clears the
' form, any other value leaves the form as it is.
L1:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
        End Select

    End Sub

    ''' <summary>
    ''' After the user confirms, deletes the parent row and then all its positions for report type 4
    ''' inside one transaction; the EXC log line is written before the statements run.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        If supConfirmaExclusao() Then
            On Error GoTo L1
            If Not supVerificaAutorizacao(sbbButtonBar.Menu(), sbbButtonBar.ActiveButton.Name) Then Exit Sub
            Call supBeginTrans()

            Call supLogAtualizacao(sbbButtonBar.Menu(), "EXC PARAMETROCHEQUE - cdCheque:" & mskcdRelatorio.Text)

            'Grava a tabela/arquivo pai' 
            glbSQL = "DELETE FROM ParametroRelatorio WHERE "
            glbSQL = glbSQL & "cdTipoRelatorio = 4 and "
            glbSQL = glbSQL & "cdRelatorio = " & mskcdRelatorio.Text

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.fAPPEND, glbPlataforma) = 0 Then GoTo L1

            glbSQL = "DELETE from "
            glbSQL = glbSQL & "PosicaoCampoRelatorio WHERE "
            glbSQL = glbSQL & " PosicaoCampoRelatorio.cdTipoRelatorio = 4 and "
            glbSQL = glbSQL & " PosicaoCampoRelatorio.cdRelatorio = " & mskcdRelatorio.Text

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.fAPPEND, glbPlataforma) = 0 Then GoTo L1

            Call supCommitTrans()
            Call supLimpaForm(Me)
            Exit Sub

L1:
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' Case 2 has no statements, so it leaves the Select and reaches supLimpaForm below; 1
            ' retries the failing statement and every other value exits without clearing.
            Select Case supVerificaErro(Err)
                Case 1
                    Resume
                Case 2
                Case Else
                    Exit Sub
            End Select

            Call supLimpaForm(Me)
        End If

    End Sub

    ''' <summary>
    ''' Resets the form for a new entry: unloads the placed labels, empties both tables, blanks the
    ''' fields, disables Grava and Exclui, hides the side panel and returns to the first tab.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        On Error GoTo TrataErro

        Dim i As Integer

        ' Entries with nrCampoBoletim 0 had their label unloaded already by ExcluirLabel, so only
        ' live entries are unloaded here.
        For i = 1 To UBound6(TabPosicaoCampo, 1)
            If TabPosicaoCampo(i).nrCampoBoletim > 0 Then
                lbldsCampo.Unload(i)
            End If
        Next i
        ReDim TabBoletim(0)
        ReDim TabPosicaoCampo(0)

        LocnrTamanhoRegistro = 0
        mskcdRelatorio.Text = ""
        txtnmRelatorio.Text = ""
        msknrLinhaCheque.Text = ""
        msknrColunaCheque.Text = ""
        msknrOcorrenciaCheque.Text = ""
        msknrLinhaEntreCheque.Text = ""
        msknrColunaEntreCheque.Text = ""
        mskNumeroVias.Text = ""
        cboTipoImpressao.ListIndex = 0

        mskcdRelatorio.Enabled = True
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        lblnmCampo.Visible = False

        EscondeBarraDeCampos()

        picPrincipal.Tab = 0

        Call supVoltaCampo(mskcdRelatorio)

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Opens the check lookup; when a code comes back in glbItemSelect it goes into the field, the
    ''' global is reset and a TAB is sent so the Leave handler loads that record.
    ''' </summary>
    Private Sub mskcdRelatorio_ButtonClick() Handles mskcdRelatorio.ButtonClick

        On Error GoTo TrataErro

        DoEvents6()

        Call ConsultaTabela("Cheque", "")

        Call supVoltaCampo(mskcdRelatorio)
        If glbItemSelect <> "" Then
            mskcdRelatorio.Text = glbItemSelect
            glbItemSelect = Null6
            SendKeys("{TAB}", False)
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Proposes the next code when the field is empty: one more than cdRelatorio in the last row
    ''' read, or 1 when there are no rows or the query fails. Example: the last row read holds 7, so
    ''' the field gets 8.
    ''' </summary>
    Private Sub mskcdRelatorio_Enter() Handles mskcdRelatorio.Enter
        Dim snpRel As DAORecordset


        On Error GoTo TrataErro

        If mskcdRelatorio.Text = "" Then

            glbSQL = "Select * from ParametroRelatorio where cdTipoRelatorio = 4"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.fSNAPSHOT, glbPlataforma, snpRel) = 0 Then
                mskcdRelatorio.Text = "1"
                Exit Sub
            End If
            If snpRel.EOF Then
                mskcdRelatorio.Text = "1"
            Else
                snpRel.MoveLast(0)
                mskcdRelatorio.Text = CStr(CInt(snpRel("cdRelatorio").Value) + 1)
            End If

            snpRel.Close()

        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Loads the chosen check: first the field catalog, then the parameter row, then each saved
    ''' position in line and column order, rebuilding one label per entry. Afterwards the code field
    ''' is locked so the key used by save and delete cannot change while the layout is edited.
    ''' </summary>
    Private Sub mskcdRelatorio_Leave() Handles mskcdRelatorio.Leave

        On Error GoTo TrataErro

        If supValidaCampo(mskcdRelatorio) = False Then Exit Sub

        If supCampoPreenchido(mskcdRelatorio) = False Then Exit Sub

        'Antes de tudo carrega os campos do boletim' 
        Call subMoveCampoCheque()

        glbSQL = "SELECT * FROM ParametroRelatorio WHERE "
        glbSQL = glbSQL & "cdTipoRelatorio = 4 and "
        glbSQL = glbSQL & "cdRelatorio = " & mskcdRelatorio.Text

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.fSNAPSHOT, glbPlataforma, snpParametroCheque) = 0 Then Exit Sub

        ' Reset before reading, so a code with no row is treated as a new check on save.
        locRegistroExiste = False
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        If Not snpParametroCheque.EOF Then
            txtnmRelatorio.Text = snpParametroCheque("nmRelatorio").Value
            msknrLinhaCheque.Text = snpParametroCheque("nrLinhaRelatorio").Value
            msknrColunaCheque.Text = snpParametroCheque("nrColunaRelatorio").Value
            LocnrTamanhoRegistro = msknrColunaCheque.Text
            msknrOcorrenciaCheque.Text = snpParametroCheque("nrOcorrenciaRelatorio").Value
            msknrLinhaEntreCheque.Text = snpParametroCheque("nrLinhaEntreRelatorio").Value
            msknrColunaEntreCheque.Text = snpParametroCheque("nrColunaEntreRelatorio").Value
            mskNumeroVias.Text = If(IsNull(snpParametroCheque("nrVias").Value), "", CStr(snpParametroCheque("nrVias").Value))
            ' A stored 0 or 6 selects Um Sexto; any other value selects Um Oitavo.
            If Val(snpParametroCheque("cdTipoImpressao").Value) = 0 Then
                cboTipoImpressao.ListIndex = 0
            Else
                If Val(snpParametroCheque("cdTipoImpressao").Value) = 6 Then
                    cboTipoImpressao.ListIndex = 0
                Else
                    cboTipoImpressao.ListIndex = 1
                End If
            End If

            locRegistroExiste = True

            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        End If

        glbSQL = "SELECT * FROM PosicaoCampoRelatorio "
        glbSQL = glbSQL & "where (PosicaoCampoRelatorio.cdTipoRelatorio = 4 "
        glbSQL = glbSQL & "and PosicaoCampoRelatorio.cdRelatorio=" & mskcdRelatorio.Text & ") "
        glbSQL = glbSQL & "ORDER BY PosicaoCampoRelatorio.nrLinha, PosicaoCampoRelatorio.nrColuna"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.fSNAPSHOT, glbPlataforma, snpPosicaoCampo) = 0 Then Exit Sub

        ' Each row is appended to TabPosicaoCampo and subMontaLayOut at once builds the label for
        ' that last entry, which keeps label index and table index equal.
        If Not snpPosicaoCampo.EOF Then
            While Not snpPosicaoCampo.EOF
                ReDim Preserve TabPosicaoCampo(0 To UBound6(TabPosicaoCampo, 1) + 1)
                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoBoletim = snpPosicaoCampo("nrCampoBoletim").Value
                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrLinha = snpPosicaoCampo("nrLinha").Value
                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrColuna = snpPosicaoCampo("nrColuna").Value
                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).dsConteudoInformado = snpPosicaoCampo("dsConteudoInformado").Value
                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).vlTamanhoCampo = snpPosicaoCampo("vlTamanhoCampo").Value
                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).vlDecimaisCampo = snpPosicaoCampo("vlDecimaisCampo").Value
                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).inImprimeDescricao = snpPosicaoCampo("inImprimeDescricao").Value
                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).inMascaraCampo = snpPosicaoCampo("inMascaraCampo").Value
                Call subMontaLayOut()
                'Faz o Move do próximo registro' 
                snpPosicaoCampo.MoveNext()
            End While
        End If
        snpPosicaoCampo.Close()

        mskcdRelatorio.Enabled = False
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        Call supVoltaCampo(txtnmRelatorio)

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Private Sub txtnmRelatorio_Leave() Handles txtnmRelatorio.Leave

        On Error GoTo TrataErro

        If supValidaCampo(txtnmRelatorio) = False Then Exit Sub

        Call supCampoPreenchido(txtnmRelatorio)

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Tab 0 hides the field panel and focuses the first parameter. Tab 1 fills empty size fields
    ''' with defaults (2 occurrences, 4 lines, 30 columns), resizes the printable picture and both
    ''' rulers to those sizes, resets the scroll bars to 0 and shows the field panel.
    ''' </summary>
    Private Sub picPrincipal_Click(ByRef PreviousTab As Short) Handles picPrincipal.Click

        On Error GoTo TrataErro

        glbControl = sbbButtonBar.Buttons("Grava")
        glbhWnd = Me.hWnd

        Select Case picPrincipal.Tab
            Case 0 'Aba 'Parametrização'
                EscondeBarraDeCampos()
                Call supVoltaCampoComSSTab(picPrincipal, msknrLinhaCheque, 0)

            Case 1 'Aba 'Definição'
                msknrOcorrenciaCheque.Text = If(msknrOcorrenciaCheque.Text = "", CStr(2), msknrOcorrenciaCheque.Text)
                msknrLinhaCheque.Text = If(msknrLinhaCheque.Text = "", CStr(4), msknrLinhaCheque.Text)
                msknrColunaCheque.Text = If(msknrColunaCheque.Text = "", CStr(30), msknrColunaCheque.Text)

                AjustaPicCheque(msknrLinhaCheque.Text, msknrColunaCheque.Text)

                subEscalaVertical(0, picBordaCheque.Top, picBordaCheque.Height, picBordaEscalaV, picEscalaV, CShort(msknrLinhaCheque.Text))
                subEscalaHorizontal(picBordaCheque.Left, 0, picBordaCheque.Width, picBordaEscalaH, picEscalaH, CShort(msknrColunaCheque.Text))


                'Ajuste barras de rolagem
                AjustaBarrasRolagem()

                MostraBarraDeCampos()
                picCheque.SetFocus()
        End Select

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' A line count above 70 is capped at 70 with a warning, and focus returns to the field.
    ''' </summary>
    Private Sub msknrLinhaCheque_Leave() Handles msknrLinhaCheque.Leave

        On Error GoTo TrataErro

        If supValidaCampo(msknrLinhaCheque) = False Then Exit Sub

        If supCampoPreenchidoTab(msknrLinhaCheque, picPrincipal, 0) = False Then Exit Sub

        If Val(msknrLinhaCheque.Text) > 70 Then
            supSMsgBox("O número máximo permitido de linhas é 70.", vbExclamation)
            msknrLinhaCheque.Text = 70
            Call supVoltaCampo(msknrLinhaCheque)
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Private Sub msknrColunaCheque_Leave() Handles msknrColunaCheque.Leave

        On Error GoTo TrataErro

        If supValidaCampo(msknrColunaCheque) = False Then Exit Sub

        If supCampoPreenchidoTab(msknrColunaCheque, picPrincipal, 0) = False Then Exit Sub

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Private Sub msknrOcorrenciaCheque_Leave() Handles msknrOcorrenciaCheque.Leave

        On Error GoTo TrataErro

        If supValidaCampo(msknrOcorrenciaCheque) = False Then Exit Sub

        If supCampoPreenchidoTab(msknrOcorrenciaCheque, picPrincipal, 0) = False Then Exit Sub

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' An empty or 0 copy count becomes 1, the same default used on save.
    ''' </summary>
    Private Sub mskNumeroVias_Leave() Handles mskNumeroVias.Leave

        On Error GoTo TrataErro

        If supValidaCampo(mskNumeroVias) = False Then Exit Sub

        If mskNumeroVias.Text = "" Or mskNumeroVias.Text = "0" Then
            mskNumeroVias.Text = "1"
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Leaving the print-type combo moves to the second page, where the fields are placed.
    ''' </summary>
    Private Sub cboTipoImpressao_Leave() Handles cboTipoImpressao.Leave
        On Error GoTo TrataErro

        picPrincipal.Tab = 1

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Picture and vertical ruler move by the same negative offset so the ruler stays aligned with
    ''' the lines; a scroll value of 450 puts both Tops at -450.
    ''' </summary>
    Private Sub vsbScroll_Scroll(sender As Object, e As ScrollEventArgs) Handles vsbScroll.Scroll
        picCheque.Top = 0 - e.NewValue
        picEscalaV.Top = 0 - e.NewValue
    End Sub

    ''' <summary>
    ''' Picture and top ruler move together in the same way, so column numbers stay over their
    ''' columns.
    ''' </summary>
    Private Sub hsbScroll_Scroll(sender As Object, e As ScrollEventArgs) Handles hsbScroll.Scroll
        picCheque.Left = 0 - e.NewValue
        picEscalaH.Left = 0 - e.NewValue
    End Sub

    ''' <summary>
    ''' Double-clicking a placed label opens its parameter dialog through subParametroCampo.
    ''' </summary>
    Private Sub lbldsCampo_DblClick(ByRef Index As Short)

        On Error GoTo TrataErro

        'Subrotina que abre o formulario de Parametros campo' 
        Call subParametroCampo(Index)

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Marks the pressed label as the selected one: every label goes back to the color of
    ''' lbldsCampo_000, the pressed one turns red, and its index is kept in locIndexAnterior for the
    ''' Delete and arrow keys in picCheque_KeyUp. The press position is stored to detect a drag
    ''' later.
    ''' </summary>
    Private Sub lbldsCampo_MouseDown(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        On Error GoTo TrataErro


        UltimoMouseDown = New PointF(x, Y)
        'Cores default dos campos' 
        For Each centroDeCusto In lbldsCampo
            centroDeCusto.BackColor = lbldsCampo_000.BackColor
        Next
        lbldsCampo(Index).BackColor = Color.Red

        lblnmCampo.Visible = False
        locXAnterior = x
        locIndexAnterior = Index

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Starts a drag once EstaArrastando reports movement with the button down; otherwise shows the
    ''' field's catalog name near the label and paints the label yellow, unless it is the red
    ''' selected one.
    ''' </summary>
    Private Sub lbldsCampo_MouseMove(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        On Error GoTo TrataErro

        'Caso o usuário tenha movido o mouse para arrastar o controle
        If EstaArrastando(lbldsCampo(Index), Button, UltimoMouseDown, New PointF(x, Y)) Then
            DesenharSilhuetaAoArrastar(lbldsCampo(Index))
            lbldsCampo(Index).Drag(VBRUN.DragConstants.vbBeginDrag)
            Exit Sub
        End If

        ' Skips the update while the name label already shows this field's text.
        If lblnmCampo.Caption = TabPosicaoCampo(Index).dsLabelRelatorio And lblnmCampo.Visible = True Then
            'Quando movimento o mouse no mesmo rótulo não atualiza labels.' 
            Exit Sub
        End If

        lblnmCampo.Caption = TabPosicaoCampo(Index).dsLabelRelatorio
        lblnmCampo.AutoSize = True
        ' The name goes to the left of the field when it would cross the picture's right edge, and
        ' above the field when the field sits on the last line or lower. Example: with 4 lines the
        ' threshold Top is 225 * 3 = 675.
        lblnmCampo.Visible = True

        'Move lblnmCampo' 
        lblnmCampo.Left = If((lbldsCampo(Index).Left + lblnmCampo.Width > picCheque.Width), lbldsCampo(Index).Left - lblnmCampo.Width, lbldsCampo(Index).Left)
        lblnmCampo.Top = If((lbldsCampo(Index).Top >= AlturaDaLinha * (CInt(msknrLinhaCheque.Text) - 1)), lbldsCampo(Index).Top - lbldsCampo(Index).Height, lbldsCampo(Index).Top + lbldsCampo(Index).Height)

        If lbldsCampo(Index).BackColor <> Color.Red Then
            lbldsCampo(Index).BackColor = Color.Yellow
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Private Sub lbldsCampo_MouseUp(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

        On Error GoTo TrataErro

        'Código colocado para tratar o evento depois que o usuário solta o click' 
        'do mouse no evento DragDrop' 
        lbldsCampo(Index).Drag(VBRUN.DragConstants.vbEndDrag)
        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Private Sub lblnmCampo_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lblnmCampo.MouseMove

        On Error GoTo TrataErro

        lblnmCampo.Visible = False

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Private Sub panPagina2_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles panPagina2.MouseMove
        On Error GoTo TrataErro

        lblnmCampo.Visible = False


        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Private Sub picBordaCheque_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaCheque.MouseMove
        On Error GoTo TrataErro

        lblnmCampo.Visible = False

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Private Sub picBordaEscalaH_Click() Handles picBordaEscalaH.Click
        On Error GoTo TrataErro

        lblnmCampo.Visible = False

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Private Sub picBordaEscalaV_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaEscalaV.MouseMove

        On Error GoTo TrataErro

        lblnmCampo.Visible = False

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Private Sub picBordaGeral_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaGeral.MouseMove
        On Error GoTo TrataErro

        lblnmCampo.Visible = False


        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Index starts as the last entry; a new field takes the next index, and the label, the table
    ''' slot and the Tag all share it.
    ''' </summary>
    Private Sub picCheque_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single) Handles picCheque.DragDrop

        'Contém a rotina de dragdrop tanto do Label de origem da barra direita' 
        'do formulário para dostino na figura do cheque quanto a movimentação de ' 
        'labels já colocados no cheque. '

        Dim Index As Integer

        ' Any failing statement in this handler is skipped and the next one runs.
        On Error Resume Next

        Index = UBound6(TabPosicaoCampo, 1)
        'Verificar se o campo foi trazido do Cadastro de campos todos(quando estar' 
        'vazio), ou de outro retângulo(possui o nome do campo) 
        If Trim(Source.Text) = "" Then
            ' Row 0 of the side grid carries no field; RowIndex is used directly as the index into
            ' TabBoletim.
            If barraCampos.trgCampoBoletim.RowIndex = 0 Then
                Exit Sub
            End If
            Index = UBound6(TabPosicaoCampo, 1) + 1
            lbldsCampo.Load(Index)
            ReDim Preserve TabPosicaoCampo(0 To UBound6(TabPosicaoCampo, 1) + 1)
            TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoBoletim = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).nrCampoBoletim

            ' Dates get mask DD/MM/YYYY; fields 183 and 193 get a fixed 23-character caption and
            ' size 23; all others start with mask #.
            If TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo = "D" Then
                TabPosicaoCampo(Index).inMascaraCampo = "DD/MM/YYYY"
            Else
                If TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoBoletim = 183 Or TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoBoletim = 193 Then
                    lbldsCampo(Index).Caption = "99:99 99:99 99:99 99:99"
                    TabPosicaoCampo(Index).vlTamanhoCampo = 23
                    TabPosicaoCampo(Index).inMascaraCampo = "#"
                Else
                    TabPosicaoCampo(Index).inMascaraCampo = "#"
                End If
            End If


            ' Only fields with consistency S ask the user; printing the description uses a
            ' 30-character placeholder and size 30. Otherwise size and decimals come from the
            ' catalog and the caption previews the value: a numeric mask is #0 plus one zero per
            ' decimal, so 2 decimals give #0.00, and free content 9999 shows asterisks. Fields 183
            ' and 193 keep the caption set above.
            If funImprimeDescricao() Then
                lbldsCampo(Index).Caption = String6(30, "X")
                TabPosicaoCampo(Index).inImprimeDescricao = True
                TabPosicaoCampo(Index).vlTamanhoCampo = 30
            Else
                If Not TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoBoletim = 183 And Not TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoBoletim = 193 Then
                    TabPosicaoCampo(Index).vlTamanhoCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
                    TabPosicaoCampo(Index).vlDecimaisCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlDecimaisCampo

                    Select Case TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo
                        Case "N" 'Numérico'
                            TabPosicaoCampo(Index).inMascaraCampo = "#0"
                            If TabPosicaoCampo(Index).vlDecimaisCampo > 0 Then
                                TabPosicaoCampo(Index).inMascaraCampo = TabPosicaoCampo(Index).inMascaraCampo & "." & String6(TabPosicaoCampo(Index).vlDecimaisCampo, "0")
                            End If
                            lbldsCampo(Index).Caption = funFormataCampo(TabPosicaoCampo(Index).vlTamanhoCampo, TabPosicaoCampo(Index).vlDecimaisCampo, TabPosicaoCampo(Index).inMascaraCampo)
                        Case "D" 'Data'
                            lbldsCampo(Index).Caption = "DD/MM/AAAA"
                        Case Else
                            If TabPosicaoCampo(Index).nrCampoBoletim = 9999 Then
                                lbldsCampo(Index).Caption = String6(TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "*")
                            Else
                                lbldsCampo(Index).Caption = String6(TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "X")
                            End If
                    End Select
                    TabPosicaoCampo(Index).inImprimeDescricao = False
                    TabPosicaoCampo(Index).vlTamanhoCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
                End If
            End If
            lbldsCampo(Index).Visible = True
            ' The Tag links the label back to its table entry for later drags, MoverLabel and key
            ' moves.
            lbldsCampo(Index).Tag = Index
            TabPosicaoCampo(Index).dsLabelRelatorio = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).dsLabelTela
            ' Free content field 9999 stores its asterisk caption as the informed content; other
            ' fields store a single space.
            TabPosicaoCampo(Index).dsConteudoInformado = If(TabPosicaoCampo(Index).nrCampoBoletim = 9999, lbldsCampo(Index).Caption, " ")
            TabPosicaoCampo(Index).tpCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo
            TabPosicaoCampo(Index).dsIdentificacaoCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).dsIdentificacaoCampo
            TabPosicaoCampo(Index).idConsistencia = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).idConsistencia
            TabPosicaoCampo(Index).nmTabela = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).nmTabela
            ' MoverLabel clamps the drop point and records it as the entry's position.
            MoverLabel(Index, x, Y)
        Else
            ' A label already on the check is moved using the index held in its Tag.
            If Source.Tag IsNot Nothing Then
                Dim id = CType(Source.Tag, Integer)
                MoverLabel(id, x, Y)
            End If
        End If

        ' Focus returns to the side panel's search box after every drop.
        supVoltaCampo(barraCampos.nmPesquisaCampo)

        Exit Sub
    End Sub

    ''' <summary>
    ''' Over bare picture area the hover yellow is cleared from every label except the red selected
    ''' one, and anything drawn on picCheque is erased.
    ''' </summary>
    Private Sub picCheque_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picCheque.MouseMove
        On Error GoTo TrataErro

        lblnmCampo.Visible = False

        For Each lbldsCampoComp In lbldsCampo
            If lbldsCampoComp.BackColor <> Color.Red Then
                lbldsCampoComp.BackColor = lbldsCampo_000.BackColor
            End If
        Next lbldsCampoComp

        ApagarDesenhos(picCheque)

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    '------------------------------------------

    Private Sub subAlteraParametrosPic(ByVal pPicture As VB6PictureBox, _
                                   ByVal pBorderStyle As VB6BorderStyleConstants, _
                                   ByVal pAutoRedraw As Boolean, _
                                   ByVal pAutoSize As Boolean, _
                                   ByVal pEnabled As Boolean, _
                                   ByVal pFontBold As Boolean, _
                                   ByVal pFontName As String, _
                                   ByVal pFontSize As Single, _
                                   ByVal pTabStop As Boolean, _
                                   ByVal pForeColor As System.Drawing.Color, _
                                   ByVal pBackColor As System.Drawing.Color)

        ' Applies one bundle of display settings to a picture box; the ruler, border and
        ' print-area setups each call it with their own values.
        pPicture.AutoRedraw = pAutoRedraw
        pPicture.AutoSize = pAutoSize
        pPicture.BorderStyle = pBorderStyle
        pPicture.Enabled = pEnabled
        pPicture.FontBold = pFontBold
        pPicture.FontName = pFontName
        pPicture.FontSize = pFontSize
        pPicture.TabStop = pTabStop
        pPicture.ForeColor = pForeColor
        pPicture.BackColor = pBackColor

    End Sub

    ''' <summary>
    ''' Draws the top ruler with one step per column, one character wide. Every 5th column gets a
    ''' long tick and its number, and those not a multiple of 10 also get the top half of the
    ''' following column painted in the background color. Other columns get a 30-unit tick rising
    ''' from the bottom.
    ''' </summary>
    Private Sub subEscalaHorizontal(ByVal pLeftBorda As Short, _
                                ByVal pTopBorda As Short, _
                                ByVal pWidthBorda As Short, _
                                ByVal pBorda As VB6PictureBox, _
                                ByVal pEscala As VB6PictureBox, _
                                ByVal pnrColuna As Integer)

        Dim ValorFontesLinhasMedio As Short
        Dim ValorPontosColuna As Single
        Dim Posicao As Single
        Dim Convercao As Single


        'Subrotina que faz a régua superior do retângulo de impressão.' 
        ValorFontesLinhasMedio = AlturaDaLinha
        ValorPontosColuna = LarguraDaColuna
        ' Convercao is the line height over 7, about 32.1 for 225; the numbers are printed with
        ' their top at Convercao - 35, about -2.9.
        Convercao = ValorFontesLinhasMedio / 7
        Posicao = ValorPontosColuna

        Call subAlteraParametrosPic(pEscala, vbTransparent, True, False, False, False, "Arial", 7, False, Color.Black, SystemColors.Control)

        Call subAlteraParametrosPic(pBorda, vbTransparent, True, False, False, False, "Courier", 9.75, False, Color.Black, SystemColors.Control)

        pBorda.Move(pLeftBorda, pTopBorda, pWidthBorda, ValorFontesLinhasMedio)
        ' The ruler is one line high and as wide as the columns plus 1.5 (30 / 20); 30 columns of
        ' width w give 30w + 1.5.
        pEscala.Move(0, 0, CInt(ValorPontosColuna * pnrColuna + 30 / 20), ValorFontesLinhasMedio)
        pEscala.Line(VBRUN.GraphicsOptions.BF, 0, 0, pEscala.Width, pEscala.Height, pEscala.BackColor)

        pEscala.Line(VBRUN.GraphicsOptions.None, 0, 15, 0, pEscala.Height, vbBlack)

        For i = 1 To pnrColuna
            If i Mod 5 = 0 Then
                pEscala.Line(VBRUN.GraphicsOptions.None, Posicao, 15, Posicao, pEscala.Height, Color.Black)
                If i Mod 10 <> 0 Then
                    pEscala.Line(VBRUN.GraphicsOptions.BF, Posicao, 0, Posicao + ValorPontosColuna, pEscala.Height / 2, pEscala.BackColor)
                End If
            Else
                If i Mod 10 = 0 Then
                    pEscala.Line(VBRUN.GraphicsOptions.None, Posicao, Convercao, Posicao, pEscala.Height, Color.Black)
                Else
                    pEscala.Line(VBRUN.GraphicsOptions.None, Posicao, pEscala.Height, Posicao, pEscala.Height - (5 * 6), Color.Black)
                End If
            End If

            If i Mod 5 = 0 Then
                ' The number is shifted left of its tick by one character width per digit plus one
                ' more, plus 10 per digit; for 15 that is three digit widths plus 20.
                Dim qtdDigito As Single = Len6(CStr(i)) * (pEscala.TextWidth("0")) + pEscala.TextWidth("0")
                qtdDigito += (Len6(CStr(i)) * 10)
                pEscala.CurrentX = Posicao - qtdDigito
                pEscala.CurrentY = Convercao - (5 * 7)
                pEscala.PrintLine(i)
            End If
            ' The tick for column i therefore lands at i character widths.
            Posicao = Posicao + (ValorPontosColuna)
        Next


    End Sub

    ''' <summary>
    ''' Draws the side ruler the same way, with one step per line equal to the border box's text
    ''' height: every row gets a 30-unit tick at the right edge, every 5th row a full-width line and
    ''' a two-character right-aligned number such as " 5".
    ''' </summary>
    Private Sub subEscalaVertical(ByVal pLeftBorda As Short, _
                            ByVal pTopBorda As Short, _
                            ByVal pHeightBorda As Short, _
                            ByVal pBorda As VB6PictureBox, _
                            ByVal pEscala As VB6PictureBox, _
                            ByVal pnrLinha As Integer)

        Dim ValorFontesLinhasMedio As Single
        Dim ValorPontosColuna As Single
        Dim Convercao As Single
        Dim Posicao As Single


        'Subrotina que faz a régua lateral do retângulo de impressão.' 
        ValorFontesLinhasMedio = pBorda.TextHeight("A")
        ValorPontosColuna = pBorda.TextWidth("A")
        Convercao = ValorPontosColuna / 2
        Posicao = ValorFontesLinhasMedio

        Call subAlteraParametrosPic(pEscala, vbTransparent, True, False, False, False, "Arial", 7, False, Color.Black, SystemColors.Control)

        Call subAlteraParametrosPic(pBorda, vbTransparent, True, False, False, False, "Courier", 9.75, False, Color.Black, SystemColors.Control)

        pBorda.Move(pLeftBorda, pTopBorda, ValorFontesLinhasMedio, pHeightBorda)
        ' Height is the lines times the step plus 1.5, matching the top ruler's extra width.
        pEscala.Move(0, 0, ValorFontesLinhasMedio, ValorFontesLinhasMedio * pnrLinha + 30 / 20)
        pEscala.Line(VBRUN.GraphicsOptions.BF, 0, 0, pEscala.Width, pEscala.Height, pEscala.BackColor)

        pEscala.Line(VBRUN.GraphicsOptions.None, 15, 0, pEscala.Width, 0, vbBlack)

        For i = 1 To pnrLinha
            If i Mod 5 = 0 Then
                pEscala.Line(VBRUN.GraphicsOptions.None, 15, Posicao, pEscala.Width, Posicao, Color.Black)
                If i Mod 10 <> 0 Then
                    pEscala.Line(VBRUN.GraphicsOptions.BF, 0, Posicao + ValorFontesLinhasMedio / 2, ValorPontosColuna / 2, Posicao - ValorFontesLinhasMedio / 2, pEscala.BackColor)
                End If
            Else
                If i Mod 10 = 0 Then
                    pEscala.Line(VBRUN.GraphicsOptions.None, 15, Posicao, pEscala.Width, Posicao, Color.Black)
                Else
                    pEscala.Line(VBRUN.GraphicsOptions.None, pEscala.Width - 30, Posicao, pEscala.Width, Posicao, Color.Black)
                End If
            End If

            If i Mod 5 = 0 Then
                pEscala.CurrentX = 5
                ' CurrentY moves up by the step over 1.55 so the number sits around its line.
                pEscala.CurrentY = (Posicao) - ((ValorFontesLinhasMedio) / 1.55)
                pEscala.PrintLine(Format6(i, "@@", 0, 0))
            End If
            Posicao = Posicao + (ValorFontesLinhasMedio)
        Next


    End Sub

    ''' <summary>
    ''' Builds the label for the last entry of TabPosicaoCampo, just appended by
    ''' mskcdRelatorio_Leave. The catalog entry with the same field number supplies name, type,
    ''' consistency and identification, and the caption follows the same rules as the drop and
    ''' dialog code. When no catalog entry matches, no label is loaded and the entry keeps only its
    ''' stored data.
    ''' </summary>
    Private Sub subMontaLayOut()

        Dim intI As Integer

        intI = UBound6(TabPosicaoCampo, 1)

        'Monta o layout que foi salvo em TabPosicaoCampo' 
        For l = 1 To UBound6(TabBoletim, 1)
            If TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoBoletim = TabBoletim(l).nrCampoBoletim Then
                intI = UBound6(TabPosicaoCampo, 1)

                'Atualiza os dados do TabPosicaoCampo' 
                TabPosicaoCampo(intI).dsLabelRelatorio = TabBoletim(l).dsLabelTela
                TabPosicaoCampo(intI).idConsistencia = TabBoletim(l).idConsistencia
                TabPosicaoCampo(intI).dsIdentificacaoCampo = TabBoletim(l).dsIdentificacaoCampo
                TabPosicaoCampo(intI).tpCampo = TabBoletim(l).tpCampo
                lbldsCampo.Load(intI)

                Select Case TabBoletim(l).tpCampo
                    Case "N"
                        ' A numeric field saved without a mask gets #0 plus one zero per decimal;
                        ' 3 decimals give #0.000.
                        If IsNull(TabPosicaoCampo(intI).inMascaraCampo) Or Trim(TabPosicaoCampo(intI).inMascaraCampo) = "" Then
                            TabPosicaoCampo(intI).inMascaraCampo = "#0"
                            If TabPosicaoCampo(intI).vlDecimaisCampo > 0 Then
                                TabPosicaoCampo(intI).inMascaraCampo = TabPosicaoCampo(intI).inMascaraCampo & "." & String6(TabPosicaoCampo(intI).vlDecimaisCampo, "0")
                            End If
                        End If
                        If TabPosicaoCampo(intI).inImprimeDescricao = 0 Then
                            If TabPosicaoCampo(intI).nrCampoBoletim = 183 Or TabPosicaoCampo(intI).nrCampoBoletim = 193 Then

                                lbldsCampo(intI).Caption = "99:99 99:99 99:99 99:99"
                            Else
                                lbldsCampo(intI).Caption = funFormataCampo(TabPosicaoCampo(intI).vlTamanhoCampo, TabPosicaoCampo(intI).vlDecimaisCampo, TabPosicaoCampo(intI).inMascaraCampo)
                            End If
                        Else
                            lbldsCampo(intI).Caption = String6(TabPosicaoCampo(intI).vlTamanhoCampo, "X")
                        End If
                    Case "D"
                        lbldsCampo(intI).Caption = "DD/MM/AAAA"
                    ' Free content 9999 shows its stored text; other fields show X repeated to
                    ' their size.
                    Case Else
                        If TabPosicaoCampo(intI).nrCampoBoletim = 9999 Then
                            lbldsCampo(intI).Caption = TabPosicaoCampo(intI).dsConteudoInformado
                        Else
                            lbldsCampo(intI).Caption = String6(TabPosicaoCampo(intI).vlTamanhoCampo, "X")
                        End If
                End Select

                lbldsCampo(intI).Tag = intI
                ' The stored column and line are the label's Left and Top, so they are passed back
                ' as X and Y.
                MoverLabel(intI, TabPosicaoCampo(intI).nrColuna, TabPosicaoCampo(intI).nrLinha)
                ' Stops at the first matching catalog entry.
                Exit Sub
            End If
        Next l

    End Sub

    ''' <summary>
    ''' Reads every row of CampoBaseDados from the main database and appends it to TabBoletim after
    ''' whatever is already there. Rows lacking any of name, type, size, decimals, foreign key or
    ''' field name are reported and left out. A fixed entry 9999 for free content is then appended
    ''' at the end.
    ''' </summary>
    Private Sub subMoveCampoCheque()

        Dim dsMensagemCampo As String


        glbSQL = "SELECT CampoBaseDados.* "
        glbSQL = glbSQL & "FROM CampoBaseDados  "
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.fSNAPSHOT, glbPlataforma, snpCampoCheque) = 0 Then Exit Sub
        dsMensagemCampo = ""
        If Not snpCampoCheque.EOF Then
            While Not snpCampoCheque.EOF
                dsMensagemCampo = ""
                If IsNull(snpCampoCheque("dsCampo").Value) Then
                    ' Each missing value adds its name after a comma; missing type and size give
                    ' ", Tipo de campo, Tamanho do campo".
                    dsMensagemCampo = dsMensagemCampo & ", Label tela"
                End If
                If IsNull(snpCampoCheque("tpCampo").Value) Then
                    dsMensagemCampo = dsMensagemCampo & ", Tipo de campo"
                End If
                If IsNull(snpCampoCheque("nrTamanho").Value) Then
                    dsMensagemCampo = dsMensagemCampo & ", Tamanho do campo"
                End If
                If IsNull(snpCampoCheque("nrDecimais").Value) Then
                    dsMensagemCampo = dsMensagemCampo & ", Quantidade de decimais"
                End If
                If IsNull(snpCampoCheque("cdChaveEstrangeira").Value) Then
                    dsMensagemCampo = dsMensagemCampo & ", Consistência de campo"
                End If
                If IsNull(snpCampoCheque("nmCampo").Value) Then
                    dsMensagemCampo = dsMensagemCampo & ", Identificação do campo inexistente"
                End If
                If dsMensagemCampo <> "" Then
                    locParametrosBoletimInvalidos = True
                    supSMsgBox("Parâmetro(s) do campo " & CStr(snpCampoCheque("cdCampo").Value) & " com valores inválidos em: " & dsMensagemCampo, vbExclamation)
                Else
                    ReDim Preserve TabBoletim(0 To UBound6(TabBoletim, 1) + 1)
                    TabBoletim(UBound6(TabBoletim, 1)).nmTabela = snpCampoCheque("nmTabela").Value
                    TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = snpCampoCheque("cdCampo").Value
                    TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = snpCampoCheque("dsCampo").Value
                    TabBoletim(UBound6(TabBoletim, 1)).tpCampo = snpCampoCheque("tpCampo").Value
                    TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = snpCampoCheque("nrTamanho").Value
                    TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = snpCampoCheque("nrDecimais").Value
                    ' A nonzero foreign key marks the field with consistency S;
                    ' funImprimeDescricao asks about printing a description only for these.
                    If Val(snpCampoCheque("cdChaveEstrangeira").Value) <> 0 Then
                        TabBoletim(UBound6(TabBoletim, 1)).idConsistencia = "S"
                    Else
                        TabBoletim(UBound6(TabBoletim, 1)).idConsistencia = "N"
                    End If
                    TabBoletim(UBound6(TabBoletim, 1)).nrChaveEstrangeira = snpCampoCheque("cdChaveEstrangeira").Value
                    TabBoletim(UBound6(TabBoletim, 1)).dsIdentificacaoCampo = snpCampoCheque("nmCampo").Value
                End If
                snpCampoCheque.MoveNext()
            End While
        End If

        'Cria um campo especifico para a mensagem da instrução' 
        ReDim Preserve TabBoletim(0 To UBound6(TabBoletim, 1) + 1)
        ' Field 9999 is text type A, 30 characters, without consistency; its text is kept in
        ' dsConteudoInformado rather than taken from the catalog.
        TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9999
        TabBoletim(UBound6(TabBoletim, 1)).nrChaveEstrangeira = 0
        TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Conteúdo Informado"
        TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "A"
        TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 30
        TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
        TabBoletim(UBound6(TabBoletim, 1)).idConsistencia = "N"
        TabBoletim(UBound6(TabBoletim, 1)).dsIdentificacaoCampo = "CampoCheque.dsConteudoInformado"

    End Sub

    ''' <summary>
    ''' Opens frmParametroCampo modally with the label's data passed through glbParametroCampo, then
    ''' applies the result: EXCLUI removes the label, anything else copies back size, content and
    ''' mask, rebuilds the caption by type and resizes the label.
    ''' </summary>
    Private Sub subParametroCampo(ByVal Index As Integer)

        Dim corTexto As Object = Nothing
        Dim corBackground As Object = Nothing

        glbControl = sbbButtonBar.Buttons("Grava")

        glbParametroCampo.inOperacao = ""
        glbParametroCampo.nrCampoBoletim = TabPosicaoCampo(Index).nrCampoBoletim
        glbParametroCampo.dsCabecalho = TabPosicaoCampo(Index).dsLabelRelatorio
        glbParametroCampo.dsCampo = lbldsCampo(Index).Caption
        glbParametroCampo.vlTamanhoCampo = TabPosicaoCampo(Index).vlTamanhoCampo
        glbParametroCampo.idConsistencia = TabPosicaoCampo(Index).idConsistencia
        glbParametroCampo.vlDecimaisCampo = TabPosicaoCampo(Index).vlDecimaisCampo
        glbParametroCampo.inImprimeDescricao = TabPosicaoCampo(Index).inImprimeDescricao
        glbParametroCampo.inMascaraCampo = TabPosicaoCampo(Index).inMascaraCampo
        glbParametroCampo.tpCampo = TabPosicaoCampo(Index).tpCampo

        'Para que o freeze do label feito na rotina MouseDown não seja visível mudamos o seu backcolor para o ' 
        '... original antes de mostrar o formulário modal enquanto estiver com o foco dentro do modal (não pode ser no Lost Focus do modal)' 
        corTexto = ToOleColor6(lbldsCampo(Index).ForeColor)
        corBackground = ToOleColor6(lbldsCampo(Index).BackColor)
        lbldsCampo(Index).BackColor = FromOleColor6(QBColor(1))

        ' The dialog receives the name label height and the picture height as captions.
        GPForms.frmParametroCampo.lblnrAlturaCampo.Caption = lblnmCampo.Height
        GPForms.frmParametroCampo.lblnrAlturaRel.Caption = picCheque.Height

        GPForms.frmParametroCampo.Show(1, Nothing)

        lbldsCampo(Index).ForeColor = FromOleColor6(corTexto)
        lbldsCampo(Index).BackColor = FromOleColor6(corBackground)

        If glbParametroCampo.inOperacao = CN_EXCLUI Then
            'Exclui o label e seu respectivo array da coleção TabPosicaoCampo
            ExcluirLabel(Index)
            Exit Sub
        End If
        TabPosicaoCampo(Index).vlTamanhoCampo = glbParametroCampo.vlTamanhoCampo
        ' Content comes back in dsCampo, which held the current caption before the dialog opened.
        TabPosicaoCampo(Index).dsConteudoInformado = glbParametroCampo.dsCampo
        TabPosicaoCampo(Index).inMascaraCampo = glbParametroCampo.inMascaraCampo
        Select Case TabPosicaoCampo(Index).tpCampo
            Case "N" 'Numérico'
                If TabPosicaoCampo(Index).inImprimeDescricao = 0 Then
                    If TabPosicaoCampo(Index).nrCampoBoletim = 183 Or TabPosicaoCampo(Index).nrCampoBoletim = 193 Then

                        lbldsCampo(Index).Caption = "99:99 99:99 99:99 99:99"
                    Else
                        lbldsCampo(Index).Caption = funFormataCampo(TabPosicaoCampo(Index).vlTamanhoCampo, TabPosicaoCampo(Index).vlDecimaisCampo, TabPosicaoCampo(Index).inMascaraCampo)
                    End If
                Else
                    lbldsCampo(Index).Caption = String6(TabPosicaoCampo(Index).vlTamanhoCampo, "X")
                End If
            Case "D" 'Data'
                lbldsCampo(Index).Caption = "DD/MM/AAAA"
            Case Else
                If TabPosicaoCampo(Index).nrCampoBoletim = 9999 Then
                    lbldsCampo(Index).Caption = TabPosicaoCampo(Index).dsConteudoInformado
                Else
                    lbldsCampo(Index).Caption = String6(TabPosicaoCampo(Index).vlTamanhoCampo, "X")
                End If
        End Select

        AutoRedimensionarLabel(Index)
    End Sub

    ''' <summary>
    ''' Returns True only when the field selected in the side panel has consistency S and the user
    ''' answers Yes.
    ''' </summary>
    Private Function funImprimeDescricao() As Boolean

        funImprimeDescricao = False

        'Verifica se o campo tem consistência e se deve - se ' 
        'imprimir a descrição de um campo com consistência de tabela' 
        If Not TabBoletim(barraCampos.trgCampoBoletim.RowIndex).idConsistencia = "S" Then Exit Function

        If supFMsgBox("Deseja imprimir a descrição do campo " & TabBoletim(barraCampos.trgCampoBoletim.RowIndex).dsLabelTela & "?", vbQuestion + vbYesNo, 0) = vbYes Then
            funImprimeDescricao = True
        End If

    End Function


    Private Sub AjustaBarrasRolagem()
        AjustaBarraRolagemVertical()
        AjustaBarraRolagemHorizontal()
    End Sub

    ''' <summary>
    ''' The range is the full picture width; a small step moves one character, a large step five,
    ''' and the bar is enabled only while the picture is wider than picBordaGeral.
    ''' </summary>
    Private Sub AjustaBarraRolagemHorizontal()
        hsbScroll.Minimum = 0
        hsbScroll.Maximum = Me.picCheque.Width
        hsbScroll.SmallChange = picCheque.TextWidth("A")
        hsbScroll.LargeChange = picCheque.TextWidth("A") * 5
        hsbScroll.Value = 0
        hsbScroll.Enabled = Me.picCheque.Width > Me.picBordaGeral.Width
    End Sub

    ''' <summary>
    ''' Same as the horizontal bar, using picture height and one text line per small step.
    ''' </summary>
    Private Sub AjustaBarraRolagemVertical()
        vsbScroll.Minimum = 0
        vsbScroll.Maximum = Me.picCheque.Height
        vsbScroll.SmallChange = picCheque.TextHeight("A")
        vsbScroll.LargeChange = picCheque.TextHeight("A") * 5
        vsbScroll.Value = 0
        vsbScroll.Enabled = Me.picCheque.Height > Me.picBordaGeral.Height
    End Sub

    ''' <summary>
    ''' Sizes the printable picture and its border for the given lines and columns, redraws both
    ''' rulers and resets the scroll bars.
    ''' </summary>
    Private Sub AjustaPicCheque(ByVal qtdLinhas As Integer, ByVal qtdColunas As Integer)


        AjustaPictureBox(picCheque, picBordaCheque, picBordaGeral, qtdLinhas, qtdColunas)
        subEscalaVertical(0, picBordaCheque.Top, picBordaCheque.Height, picBordaEscalaV, picEscalaV, qtdLinhas)
        subEscalaHorizontal(picBordaCheque.Left, 0, picBordaCheque.Width, picBordaEscalaH, picEscalaH, qtdColunas)

        AjustaBarrasRolagem()

    End Sub

    ''' <summary>
    ''' Width is columns times character width plus the extra right space; height is lines times 225
    ''' plus the extra bottom space, so 4 lines by 30 columns give 900 high and 30 character widths
    ''' wide before extras. The border box sits one text height in from the top and left of
    ''' picBordaGeral.
    ''' </summary>
    Private Sub AjustaPictureBox(ByVal picAjustar As SUPictureBox, ByVal picBordaAjustar As SUPictureBox, ByVal picBordaGeralAjustar As SUPictureBox, ByVal qtdLinhas As Integer, ByVal qtdColunas As Integer)

        subAlteraParametrosPic(picAjustar, vbTransparent, True, False, True, False, "Courier New", 9.75, False, Color.Black, Color.White)
        subAlteraParametrosPic(picBordaGeralAjustar, VB6BorderStyleConstants.vbFixedSingle, True, False, True, False, "Courier New", 9.75, False, Color.Black, SystemColors.Control)

        picAjustar.Top = 0
        picAjustar.Left = 0
        picAjustar.BorderStyle = vbTransparent
        picAjustar.Width = qtdColunas * LarguraDaColuna + EspacoAdicionalImpressaoDireita
        picAjustar.Height = qtdLinhas * AlturaDaLinha + EspacoAdicionalImpressaoInferior

        picBordaAjustar.Top = picBordaGeralAjustar.TextHeight("A")
        picBordaAjustar.Left = picBordaGeralAjustar.TextHeight("A")
        picBordaAjustar.Width = picAjustar.Width + DistanciaDoPapelParaABordaDireita
        picBordaAjustar.Height = picAjustar.Height + DistanciaDoPapelParaABordaInferior

    End Sub

    ''' <summary>
    ''' Reloads and shows the field panel only while the second page is selected.
    ''' </summary>
    Private Sub MostraBarraDeCampos()
        Dim paginaEspecifica = picPrincipal.SelectedIndex = 1
        If paginaEspecifica Then
            barraCampos.RecarregaDados()
            barraCampos.Show()
        End If
    End Sub

    ''' <summary>
    ''' barraCampos is Nothing until the first Paint creates it.
    ''' </summary>
    Private Sub EscondeBarraDeCampos()
        If barraCampos IsNot Nothing Then
            barraCampos.Hide()
        End If
    End Sub


    ''' <summary>
    ''' Places a label and records its position. Field 9007 may only sit at 0,0; any other target is
    ''' replaced by 0,0 with a warning. The target is clamped so the whole label stays inside the
    ''' picture minus the extra right and bottom space. Example: picture 6000 wide, no extra space,
    ''' label 1500 wide: X 5000 becomes 4500 and X -200 becomes 0.
    ''' </summary>
    Private Sub MoverLabel(indexLabel As Integer, posDestinoX As Integer, posDestinoY As Integer)

        Dim sslabel = lbldsCampo(indexLabel)
        If sslabel Is Nothing Then
            Exit Sub
        End If

        Dim indice As Integer = 0
        ' The 9007 check reads the entry named by the Tag, while the position is stored under
        ' indexLabel; labels built in this form get a Tag equal to their index.
        Integer.TryParse(sslabel.Tag, indice)

        If TabPosicaoCampo(indice).nrCampoBoletim = 9007 AndAlso Not (posDestinoY = 0 And posDestinoX = 0) Then
            MsgBox6("Este campo deve ser informado no início da linha e coluna.", MsgBoxStyle.Exclamation, Nothing)
            posDestinoX = 0
            posDestinoY = 0
        End If

        Dim posAtualX = sslabel.Left
        Dim posAtualY = sslabel.Top

        Dim maxRight As Integer = picCheque.Width - EspacoAdicionalImpressaoDireita - sslabel.Width
        Dim maxLeft As Integer = 0
        Dim maxTop As Integer = 0
        Dim maxBottom As Integer = picCheque.Height - EspacoAdicionalImpressaoInferior - sslabel.Height

        If posDestinoX < maxLeft Then posDestinoX = maxLeft
        If posDestinoX > maxRight Then posDestinoX = maxRight
        If posDestinoY < maxTop Then posDestinoY = 0
        If posDestinoY > maxBottom Then posDestinoY = maxBottom

        AutoRedimensionarLabel(indexLabel)
        sslabel.Move(posDestinoX, posDestinoY, Single.MinValue, Single.MinValue)
        ' nrLinha and nrColuna hold Top and Left in picture units, not line and column counts.
        TabPosicaoCampo(indexLabel).nrLinha = posDestinoY
        TabPosicaoCampo(indexLabel).nrColuna = posDestinoX

    End Sub

    ''' <summary>
    ''' Width is the field size in characters times the character width and height is one line; size
    ''' 10 gives 10 character widths.
    ''' </summary>
    Private Sub AutoRedimensionarLabel(index As Integer)
        Dim ssLabel = lbldsCampo(index)
        Dim vlTamanhoCampo = TabPosicaoCampo(index).vlTamanhoCampo
        Dim larguraTamanho As Integer = LarguraDaColuna * vlTamanhoCampo
        RedimensionarLabel(ssLabel, TabPosicaoCampo, larguraTamanho, AlturaDaLinha, Nothing)
    End Sub

    ''' <summary>
    ''' Removes a field without shrinking the table: the entry is zeroed so save and clear skip it,
    ''' the label's Tag becomes -999 and the label is unloaded. An index above the array bound is
    ''' ignored.
    ''' </summary>
    Private Sub ExcluirLabel(indice As Integer)
        If indice <= UBound(TabPosicaoCampo) Then

            TabPosicaoCampo(indice).nrCampoBoletim = 0
            TabPosicaoCampo(indice).nrLinha = 0
            TabPosicaoCampo(indice).nrColuna = 0
            TabPosicaoCampo(indice).nrRepeticoes = 0
            lbldsCampo(indice).Tag = -999
            lbldsCampo.Unload(indice)

        End If


    End Sub


    ''' <summary>
    ''' Keyboard editing of the selected label (locIndexAnterior). Delete (46) removes it after
    ''' confirmation, but only while the name label is visible. Arrow keys 37 to 40 move it left,
    ''' up, right and down by 10 units, or 235 with Ctrl held. Example: Ctrl+Left from Left 1000
    ''' asks for 765, which MoverLabel then clamps.
    ''' </summary>
    Private Sub picCheque_KeyUp(ByRef keyCode As Short, ByRef shift As Short) Handles picCheque.KeyUp


        Dim ssLabel As SUSSPanel = Nothing
        Dim qtdModForaPY As Integer = 0
        Dim qtdModForaPX As Integer = 0
        Dim qtdMovimentoY As Integer = 10
        Dim qtdMovimentoX As Integer = 10

        ' Se pressionar delete e a a seleção estiver estiver sendo mostrada
        If keyCode = 46 AndAlso lblnmCampo.Visible AndAlso supFMsgBox($"Confirma exclusão do campo '{Trim(lblnmCampo.Caption)}' ?", vbQuestion + vbYesNo, 0) = vbYes Then
            ExcluirLabel(locIndexAnterior)
            Exit Sub
        End If

        If Control.ModifierKeys.HasFlag(Keys.Control) Then
            qtdModForaPY = Me.AlturaDaLinha
            qtdModForaPX = Me.AlturaDaLinha
        End If


        ssLabel = lbldsCampo(locIndexAnterior)
        qtdMovimentoX += qtdModForaPX
        qtdMovimentoY += qtdModForaPY

        If ssLabel Is Nothing Then
            Exit Sub
        End If

        Dim posAtualX As Single = ssLabel.Left
        Dim posAtualY As Single = ssLabel.Top

        If keyCode = 37 Then
            MoverLabel(locIndexAnterior, posAtualX + (0 - qtdMovimentoX), posAtualY)
        End If
        If keyCode = 39 Then
            MoverLabel(locIndexAnterior, posAtualX + (qtdMovimentoX), posAtualY)
        End If
        If keyCode = 38 Then
            MoverLabel(locIndexAnterior, posAtualX, posAtualY - qtdMovimentoY)
        End If
        If keyCode = 40 Then
            MoverLabel(locIndexAnterior, posAtualX, posAtualY + qtdMovimentoY)
        End If

    End Sub

End Class
