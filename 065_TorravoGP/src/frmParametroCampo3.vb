' Edits one field of a fixed-column file layout. The field's settings sit in the shared
' glbParametroCampo, and the outcome is left in its inOperacao. Save checks the required boxes,
' the numeric size limit and the column range against the record length on the accounting or
' general layout form, then copies the boxes back and unloads. Cancel blanks inOperacao, and
' delete marks it EXCLUI. The mask combo, the size box and the decimal count together drive a
' formatted preview in txtExemplo. The content box looks up a verba, a current-account type or a
' variable, depending on the field and accumulator codes.
Imports SULibrary

Friend Class frmParametroCampo3
    Inherits frmBase

    Dim locSalvaCursor As Short = Nothing
    Dim locIndex As Short = Nothing
    Dim locnmForm As String = ""

    Private Const CN_EXCLUI As String = "EXCLUI"
    Private Const CN_ATUALIZA As String = "ATUALIZA"

    ''' <summary>
    ''' locKeyCode keeps the arrow key (38 up, 40 down) being handled by the mask combo; zero means
    ''' the preview uses the current selection as is.
    ''' </summary>
    Dim locinImprimeDescricao As Short = Nothing
    Dim locCdCampo As Short = Nothing
    ''' <summary>
    ''' One-character field type; "N" turns on the 18-position limit when saving.
    ''' </summary>
    Dim loctpCampo As New VBLibrary.VB6FixedString(1)
    Dim locNrDecimaisCampo As Short = Nothing
    Dim locKeyCode As Short = Nothing
    'Variável para controlar a mascara do Campo 
    Dim LocdsMascaraCampo As String = ""
    ''' <summary>
    ''' Combo box messages are offsets from WM_USER, so CB_FINDSTRING is &amp;H40C.
    ''' </summary>
    Private Const WM_USER As Short = &H400S
    Private Const CB_FINDSTRING As Short = WM_USER + 12
    Private Const CB_FINDSTRINGEXACT As Short = WM_USER + 24

    Private Declare Function SetWindowPos Lib "User" (ByVal hwnd As Integer, ByVal hWndInsertAfter As Short, ByVal x As Short, ByVal y As Short, ByVal cx As Short, ByVal cy As Short, ByVal wFlags As Short) As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' Components are built before the Load handler is attached, so Form_Load finds the control
        ' arrays already in place.
        MyBase.New()
        InitializeComponents()
        AddHandler MyBase.Load, AddressOf Form_Load
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        lblComum = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblComum_004, lblComum_005, lblComum_003, lblComum_002, lblComum_001, lblComum_000})
        lblConteudoCampo = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblConteudoCampo_000})
        lblCampoAcumulador = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblCampoAcumulador_001})
        Label2 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label2_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    Private Sub cboCampoAcumulador_Enter() Handles cboCampoAcumulador.Enter

    End Sub
    Private Sub cboCampoAcumulador_Leave() Handles cboCampoAcumulador.Leave
        Try
            ' glbCampoAcumulador is indexed by the combo's ListIndex, so that array must keep the
            ' same order as the combo items. Only accumulator 56 uses the content box; for any
            ' other choice the box is hidden and both the stored accumulator and the typed content
            ' are cleared.
            If glbCampoAcumulador(cboCampoAcumulador.ListIndex).nrCampoAcumulador = 56 Then
                lblConteudoCampo(0).Visible = True
                mskcdConteudo.Visible = True
                lbldsConteudo.Visible = True
            Else
                lblConteudoCampo(0).Visible = False
                mskcdConteudo.Visible = False
                lbldsConteudo.Visible = False
                glbParametroCampo.nrCampoAcumulador = 0
                mskcdConteudo.Text = ""
            End If

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub cboMascaraCampo_Change() Handles cboMascaraCampo.Change
        Try
            Call subColocaMascaraCampo()

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub
    Private Sub cboMascaraCampo_Click() Handles cboMascaraCampo.Click
        Try
            locKeyCode = 0
            Call subColocaMascaraCampo()

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub cboMascaraCampo_Enter() Handles cboMascaraCampo.Enter
        Try
            Call subColocaMascaraCampo()

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    Private Sub cboMascaraCampo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboMascaraCampo.KeyDown
        Try
            ' Only Up and Down are handled here. locKeyCode is set before the preview is refreshed
            ' because ListIndex still points at the old item when the key arrives, so the preview
            ' shows the item the arrow is moving to.
            If KeyCode <> 38 And KeyCode <> 40 Then Exit Sub
            locKeyCode = KeyCode
            Call cboMascaraCampo_Change()

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub cboMascaraCampo_Leave() Handles cboMascaraCampo.Leave
        Try
            ' Focus leaving or a click means the selection is final, so the arrow offset is
            ' dropped.
            locKeyCode = 0
            Call subColocaMascaraCampo()

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Try
            ' Each check exits before inOperacao is set, so a failed check leaves the form open
            ' and the global unchanged.
            If Not supCampoPreenchido(txtdsCampo) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskNrTamanhoCampo) Then
                Exit Sub
            End If

            If (glbParametroCampo.nrCampoAcumulador = 56) AndAlso Not supCampoPreenchido(mskcdConteudo) Then
                Exit Sub

            End If

            '***** Se existir campo totalizador, ele é obrigatório *****
            If glbParametroCampo.nrCampoBoletim = 9005 AndAlso Not supCampoPreenchido(cboCampoAcumulador) Then
                Exit Sub
            End If

            '***** Apresenta mensagem se for numérico e a coluna com mais de 18 *****
            If Val(mskNrTamanhoCampo.Text) > 18 And loctpCampo.Value = "N" Then
                Call supSMsgBox("Tamanho máximo para um campo numérico é 18 posições!", 48)
                Call supVoltaCampo(mskNrTamanhoCampo)
                Exit Sub
            End If

            '***** Verifica se o tamanho do campo é maior que a coluna *****
            If glbTipoRelatorio = 5 Then
                ' A field may end exactly at the record's last position. For example, column 5
                ' with size 10 covers positions 5 to 14: with a record length of 14, 15 > 15 is
                ' false and it passes, but with 13 it is rejected.
                If Val(mskColunaInicial.Text) + Val(mskNrTamanhoCampo.Text) > Val(GPForms.frmFormatacaoArquivoContabil.txtNrTamanhoRegistro.Text) + 1 Then
                    Call supSMsgBox("Coluna Inicial Maior que Tamanho do Registro!", 48)
                    Call supVoltaCampo(mskNrTamanhoCampo)
                    Exit Sub
                End If
            Else
                If Val(mskColunaInicial.Text) + Val(mskNrTamanhoCampo.Text) > Val(GPForms.frmFormatacaoArquivo.txtNrTamanhoRegistro.Text) + 1 Then
                    Call supSMsgBox("Coluna Inicial Maior que Tamanho do Registro!", 48)
                    Call supVoltaCampo(mskNrTamanhoCampo)
                    Exit Sub
                End If
            End If
            glbParametroCampo.inOperacao = CN_ATUALIZA

            ' Field 9999 stores literal content, so its size is the trimmed length of that text
            ' rather than the size box.
            If locCdCampo = 9999 Then
                glbParametroCampo.vlTamanhoCampo = VBLibrary.VB6Methods.Len6(Trim(txtdsConteudoInformado.Text))
            Else
                glbParametroCampo.vlTamanhoCampo = mskNrTamanhoCampo.Text
            End If

            If glbParametroCampo.nrCampoBoletim = 9999 Or glbParametroCampo.nrCampoBoletim = 9008 Or glbParametroCampo.nrCampoBoletim = 1011 Then
                glbParametroCampo.dsCampo = Trim(txtdsConteudoInformado.Text)
            End If

            ' A blank mask combo keeps the mask already stored, and a blank start column is stored
            ' as 0.
            glbParametroCampo.inMascaraCampo = If(Trim(cboMascaraCampo.Text) = "", glbParametroCampo.inMascaraCampo, cboMascaraCampo.Text)
            glbParametroCampo.sqQuebra = Val(mskSeqQuebra.Text)
            glbParametroCampo.nrColuna = If(mskColunaInicial.Text <> "", mskColunaInicial.Text, 0)

            ' The accumulator is read only while its combo is shown; otherwise the value set in
            ' cboCampoAcumulador_Leave stays.
            If cboCampoAcumulador.Visible Then
                glbParametroCampo.nrCampoAcumulador = glbCampoAcumulador(cboCampoAcumulador.ListIndex).nrCampoAcumulador
            End If

            glbParametroCampo.vlConteudo = Val(mskcdConteudo.Text)

            VBLibrary.VB6Methods.Unload6(Me)

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Cancela"
                    Call cmdCancela_Click()

            End Select

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    ''' <summary>
    ''' A blank inOperacao marks neither an update nor a delete.
    ''' </summary>
    Private Sub cmdCancela_Click()
        Try
            glbParametroCampo.inOperacao = ""

            VBLibrary.VB6Methods.Unload6(Me)

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub mskcdConteudo_ButtonClick() Handles mskcdConteudo.ButtonClick
        Try
            ' The hourglass is shown around the lookup dialogs and is set back to default at the
            ' end.
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            Select Case glbParametroCampo.nrCampoBoletim
                ' These field codes pick a verba from the lookup table, and the description is
                ' filled in from Procuraverba.
                Case 118, 120, 121, 122, 123, 124, 127
                    Call ConsultaTabela("Verba", "")
                    If glbItemSelect <> "" Then
                        mskcdConteudo.Text = glbItemSelect
                        lbldsConteudo.Caption = Procuraverba(mskcdConteudo.Text, "A")
                    Else
                        Call supVoltaCampo(mskcdConteudo)
                    End If
            End Select

            ' This check is separate from the Select above, so a field can run both lookups; the
            ' second result then overwrites the first.
            If glbParametroCampo.nrCampoAcumulador = 56 Then
                Call ConsultaTabela("Tipo de Conta Corrente", "")
                If glbItemSelect <> "" Then
                    mskcdConteudo.Text = glbItemSelect
                    lbldsConteudo.Caption = LeituraTipoContaCorrente(mskcdConteudo.Text)
                Else
                    Call supVoltaCampo(mskcdConteudo)
                End If
            End If

            If glbParametroCampo.nrCampoBoletim = 1016 Then
                ' The integration type from the accounting layout form is put in glbParametro
                ' before the lookup, and the same code filters the query below.
                glbParametro = GPForms.frmFormatacaoArquivoContabil.mskcdtipointegracao.Text
                Call ConsultaTabela("VariavelCampo", "")
                If glbItemSelect <> "" Then
                    mskcdConteudo.Text = glbItemSelect
                    glbSQL = "Select * from VariavelCampo where"
                    ' Val turns both codes into numbers before they are joined into the SQL text.
                    glbSQL = glbSQL & " cdVariavelTipo = " & Val(GPForms.frmFormatacaoArquivoContabil.mskcdtipointegracao.Text)
                    glbSQL = glbSQL & " and nrVariavelCampo =" & Val(mskcdConteudo.Text)
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma) Then
                        Exit Sub
                    End If
                    If Not glbSnapShot.EOF Then
                        ' The label text is shown only when a matching row exists; the snapshot is
                        ' closed either way.
                        lbldsConteudo.Caption = glbSnapShot("dsLabelTela").Value
                    End If
                    glbSnapShot.Close()
                Else
                    Call supVoltaCampo(mskcdConteudo)
                End If
            End If
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Try
            ' Delete skips every check of the save path.
            glbParametroCampo.inOperacao = CN_EXCLUI
            VBLibrary.VB6Methods.Unload6(Me)

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles MyBase.KeyDown
        Try
            ' Escape (key code 27) closes the form.
            If KeyCode = 27 Then
                Call supFechaForm()
            End If

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Try
            ' Puts the mouse pointer back to the value held in locSalvaCursor.
            VBLibrary.VB6Methods.Screen6.MousePointer = CType(locSalvaCursor, VBLibrary.VBRUN.MousePointerConstants)

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub


    Private Sub mskcdConteudo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdConteudo.KeyDown
        Try
            Select Case KeyCode
                Case System.Windows.Forms.Keys.F1
            End Select

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub
    Private Sub mskcdConteudo_Leave() Handles mskcdConteudo.Leave
        Try
            ' An empty or zero code is accepted, and the description is simply cleared.
            If mskcdConteudo.Text = "" Or Val(mskcdConteudo.Text) = 0 Then
                lbldsConteudo.Caption = ""
                Exit Sub
            End If

            ' Verba fields look up a verba, and every other code is looked up as a current-account
            ' type. A blank result returns focus to the box.
            Select Case glbParametroCampo.nrCampoBoletim
                Case 118, 120, 121, 122, 123, 124, 127
                    lbldsConteudo.Caption = Procuraverba(mskcdConteudo.Text, "A")
                Case Else
                    lbldsConteudo.Caption = LeituraTipoContaCorrente(mskcdConteudo.Text)
            End Select

            If lbldsConteudo.Caption = "" Then
                Call supSMsgBox("Tipo Conta Corrente Inválido!", 48)
                Call supVoltaCampo(mskcdConteudo)
            End If

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub
    Private Sub mskColunaInicial_Leave() Handles mskColunaInicial.Leave
        Try
            ' End column is start plus size minus one; for example, start 5 with size 10 gives 14.
            mskColunaFinal.Text = Val(mskColunaInicial.Text) + Val(mskNrTamanhoCampo.Text) - 1

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub mskNrTamanhoCampo_Leave() Handles mskNrTamanhoCampo.Leave
        Try
            If Not supCampoPreenchido(mskNrTamanhoCampo) Then
                Exit Sub
            End If

            'Se o tamanho é menor que o tamanho do conteúdo, deve atualizar o tamanho maximo do conteudo
            txtdsConteudoInformado.MaxLength = mskNrTamanhoCampo.Text
            ' Shrinking the size trims the content already typed; for example, size 3 turns
            ' "ABCDE" into "ABC".
            txtdsConteudoInformado.Text = Strings.Left(txtdsConteudoInformado.Text, mskNrTamanhoCampo.Text)
            'atualizar a seq de quebra de etiquetas para contratos
            If locCdCampo = 8005 Or locCdCampo = 8006 Then
                mskSeqQuebra.Text = mskNrTamanhoCampo.Text
            End If

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Builds a sample of nines that fits the size and decimal count, then formats it with the
    ''' chosen mask into txtExemplo.
    ''' </summary>
    Private Sub subColocaMascaraCampo()
        '***** Apresenta mensagem se for numérico e a coluna com mais de 18 *****
        If Val(mskNrTamanhoCampo.Text) > 18 Then
            Call supSMsgBox("Tamanho máximo para um campo numérico é 18 posições!", 48)
            Call supVoltaCampo(mskNrTamanhoCampo)
            Exit Sub
        End If

        Dim wkcomando As Short = Nothing
        Dim wkando As String = ""
        Dim wknrdecimais As Short = Nothing

        ' The decimals take one extra place for the comma. For example, size 10 with 2 decimals
        ' gives 7 nines, a comma and 2 nines, "9999999,99".
        wknrdecimais = If(locNrDecimaisCampo > 0, locNrDecimaisCampo + 1, 0)
        wkando = VBLibrary.VB6Methods.String6(Val(mskNrTamanhoCampo.Text) - wknrdecimais, "9")
        If locNrDecimaisCampo > 0 Then
            wkando = wkando & "," & VBLibrary.VB6Methods.String6(locNrDecimaisCampo, "9")
        End If

        wkcomando = cboMascaraCampo.ListIndex
        ' The arrow offset is clamped, so Up on the first item and Down on the last stay where
        ' they are.
        If locKeyCode = 38 Then
            If wkcomando <> 0 Then
                wkcomando = wkcomando - 1
            End If
        ElseIf locKeyCode = 40 Then
            If wkcomando <> cboMascaraCampo.ListCount - 1 Then
                wkcomando = wkcomando + 1
            End If
        End If

        ' Above 15 positions the sample is formatted from its numeric value minus 10 instead of
        ' from the string.
        If Val(mskNrTamanhoCampo.Text) > 15 Then
            txtExemplo.Text = VBLibrary.VB6Methods.Format6(Val(wkando) - 10, cboMascaraCampo.List(wkcomando))
        Else
            txtExemplo.Text = VBLibrary.VB6Methods.Format6(wkando, cboMascaraCampo.List(wkcomando))
        End If
        ' Keeps the mask that was actually previewed, including the arrow offset.
        LocdsMascaraCampo = cboMascaraCampo.List(wkcomando)
    End Sub
    Private Sub subProcuraMascara(ByVal pinMascaraCampo As Object)
        Dim wkindex As Integer = Nothing
        Dim wkMascara As String = CType(pinMascaraCampo, String)
        ' CB_FINDSTRING looks for the first list item that begins with the text. If none matches,
        ' the typed mask is added as a new item and selected.
        wkindex = SendMessage(cboMascaraCampo.hWnd, CB_FINDSTRING, 0, CInt(wkMascara))
        If wkindex >= 0 Then
            cboMascaraCampo.ListIndex = wkindex
        Else
            cboMascaraCampo.AddItem(wkMascara)
            cboMascaraCampo.ListIndex = cboMascaraCampo.ListCount - 1
        End If
        ' locKeyCode is reset so the preview uses the selection just made; the text box is then
        ' cleared for the next entry.
        locKeyCode = 0
        subColocaMascaraCampo()
        txtMascaraCampo.Text = ""
    End Sub
    Private Sub txtdsCampo_Change() Handles txtdsCampo.Change
        Try
            ' While glbControl holds a label, the typed description is copied into it as it
            ' changes.
            If TypeOf glbControl Is VBLibrary.VB6Label Then
                glbControl = txtdsCampo.Text
            End If

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub txtdsCampo_Leave() Handles txtdsCampo.Leave
        Try
            Call supCampoPreenchido(txtdsCampo)

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub


    Private Sub txtdsConteudoInformado_Leave() Handles txtdsConteudoInformado.Leave
        Try
            ' Blank content goes through the required-field check, which can stop here.
            If Trim(txtdsConteudoInformado.Text) = "" Then
                If Not supCampoPreenchido(txtdsConteudoInformado) Then
                    Exit Sub
                End If
            End If

            ' Content is stored in upper case, and the size box is set to its trimmed length; for
            ' example, " abc " becomes size 3.
            txtdsConteudoInformado.Text = UCase(txtdsConteudoInformado.Text)
            mskNrTamanhoCampo.Text = VBLibrary.VB6Methods.Len6(Trim(txtdsConteudoInformado.Text))

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub
    Private Sub txtMascaraCampo_Leave() Handles txtMascaraCampo.Leave
        Try
            ' A blank mask box is ignored; otherwise the text is searched for in the mask combo,
            ' or added to it.
            If Trim(txtMascaraCampo.Text) = "" Then
                Exit Sub
            End If

            Call subProcuraMascara(txtMascaraCampo.Text)

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

End Class
