' Lets the user edit one field of a DIRF file layout, using the shared glbParametroCampo record
' for both the values shown and the values returned. The form closes in one of three ways, and
' each leaves a different inOperacao value: cmdCancela_Click leaves it empty, sbbButtonBar_Exclui
' sets CN_EXCLUI, and cmdOK_Click sets CN_ATUALIZA after it validates and copies the field values.
' Size, start column and mask are kept in step by the Leave handlers, while subColocaMascaraCampo
' redraws a formatted sample whenever the mask combo changes. The arrow key last pressed is held
' in locKeyCode so the sample can use the item the combo is about to select.
Imports SULibrary

Public Class frmParametroCampoDirf
   Inherits Torravo.GP.frmBase

    Private locSalvaCursor As Short
    Private locIndex As Short
    Private locnmForm As String
    Const CN_EXCLUI = "EXCLUI"
    Const CN_ATUALIZA = "ATUALIZA"
    Private locinImprimeDescricao As Short
    Private loccdCampo As Short
    ''' <summary>
    ''' Type of the field; cmdOK_Click compares it with "N" to apply the 18-position numeric limit.
    ''' </summary>
    Private loctpCampo As VBLibrary.VB6FixedString
    Private locNrDecimaisCampo As Short
    ''' <summary>
    ''' Up or Down arrow recorded by cboMascaraCampo_KeyDown, or 0 when the sample should use the
    ''' combo's current ListIndex unchanged.
    ''' </summary>
    Private locKeyCode As Short
    Private LocdsMascaraCampo As String

    Private Declare Function SetWindowPos Lib "User" (ByVal hwnd As Integer, ByVal hWndInsertAfter As Short, ByVal x As Short, ByVal Y As Short, ByVal cx As Short, ByVal cy As Short, ByVal wFlags As Short) As Short
    Private Const WM_USER As Short = &H400
    ''' <summary>
    ''' Combo box message that searches the list for the first item starting with the given text;
    ''' subProcuraMascara uses it.
    ''' </summary>
    Private Const CB_FINDSTRING As Short = 12 + WM_USER
    Private Const CB_FINDSTRINGEXACT As Short = 24 + WM_USER

   Private Sub cboCampoAcumulador_Leave() Handles cboCampoAcumulador.Leave

        On Error GoTo Trata_Erro

        ' The content fields appear only for accumulator code 56; cmdOK_Click requires
        ' mskcdConteudo only when glbParametroCampo.nrCampoAcumulador is 56.
        If glbCampoAcumulador(cboCampoAcumulador.ListIndex).nrCampoAcumulador = 56 Then
            lblConteudoCampo.Visible = True
            mskcdConteudo.Visible = True
            lbldsConteudo.Visible = True
        Else
            lblConteudoCampo.Visible = False
            mskcdConteudo.Visible = False
            lbldsConteudo.Visible = False
            ' Clearing the accumulator and the content here keeps cmdOK_Click from requiring a
            ' content value that is now hidden.
            glbParametroCampo.nrCampoAcumulador = 0
            mskcdConteudo.Text = ""
        End If
        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub


   Private Sub cboMascaraCampo_Change() Handles cboMascaraCampo.Change
    On Error GoTo Trata_Erro

    Call subColocaMascaraCampo()
    Exit Sub

Trata_Erro:
    Call supTrataErro(Err, Nothing)
   End Sub


   Private Sub cboMascaraCampo_Click() Handles cboMascaraCampo.Click

        On Error GoTo Trata_Erro

        ' A click settles the selection itself, so any stale arrow key is dropped before the
        ' sample is rebuilt.
        locKeyCode = 0

        Call subColocaMascaraCampo()
        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub


   Private Sub cboMascaraCampo_Enter() Handles cboMascaraCampo.Enter

        On Error GoTo Trata_Erro

        Call subColocaMascaraCampo()
        Exit Sub

Trata_Erro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub


   Private Sub cboMascaraCampo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboMascaraCampo.KeyDown

        On Error GoTo Trata_Erro

        ' Only Up (38) and Down (40) are handled; every other key leaves the sample unchanged.
        If (KeyCode <> 38) And (KeyCode <> 40) Then
            Exit Sub
        End If

        ' KeyDown fires before the combo moves its selection, so the key is stored and
        ' subColocaMascaraCampo shifts the index itself.
        locKeyCode = KeyCode

        Call cboMascaraCampo_Change()
        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub


   Private Sub cboMascaraCampo_Leave() Handles cboMascaraCampo.Leave

        On Error GoTo Trata_Erro

        locKeyCode = 0

        Call subColocaMascaraCampo()
        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub


   Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        On Error GoTo Trata_Erro

        ' Button-bar events other than "Cancela" and "OK" are ignored.
        Select Case parEvento
            Case "Cancela"
                Call cmdCancela_Click()

            Case "OK"
                Call cmdOK_Click()
        End Select
        Exit Sub

Trata_Erro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub


    Private Sub cmdCancela_Click()

        On Error GoTo Trata_Erro

        ' An empty inOperacao marks the edit as cancelled, so no change or deletion is requested.
        glbParametroCampo.inOperacao = ""

        VBLibrary.VB6Methods.Unload6(Me)
        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub


   Private Sub mskcdConteudo_ButtonClick() Handles mskcdConteudo.ButtonClick

        On Error GoTo Trata_Error

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' For the listed field codes the picker opens the "Verba" table; glbItemSelect comes back
        ' empty when nothing was chosen, and focus then returns to the field.
        Select Case glbParametroCampo.nrCampoBoletim

            'verbas
            Case 118,
                 120,
                 121,
                 122,
                 123,
                 124,
                 127
                Call ConsultaTabela("Verba", "")
                If glbItemSelect <> "" Then
                    mskcdConteudo.Text = glbItemSelect
                    lbldsConteudo.Caption = Procuraverba(mskcdConteudo.Text, "A")
                Else
                    Call supVoltaCampo(mskcdConteudo)
                End If

        End Select

        ' This check is separate from the Select above, so when both apply the second lookup runs
        ' after the first.
        If glbParametroCampo.nrCampoAcumulador = 56 Then
            Call ConsultaTabela("Tipo de Conta Corrente", "")
            If glbItemSelect <> "" Then
                mskcdConteudo.Text = glbItemSelect
                lbldsConteudo.Caption = LeituraTipoContaCorrente(mskcdConteudo.Text)
            Else
                Call supVoltaCampo(mskcdConteudo)
            End If
        End If

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Error:
        Call supTrataErro(Err, Nothing)
    End Sub


    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo Trata_Erro

        ' Only the operation flag is set; the field values are not copied back.
        glbParametroCampo.inOperacao = CN_EXCLUI

        VBLibrary.VB6Methods.Unload6(Me)
        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub


    Private Sub cmdOK_Click()

        On Error GoTo Trata_Erro

        ' Each validation failure exits while the form is still open, so inOperacao stays unset
        ' and the user can correct the value.
        If supCampoPreenchido(txtdsCampo) = False Then
            Exit Sub
        End If
        If supCampoPreenchido(mskNrTamanhoCampo) = False Then
            Exit Sub
        End If

        If glbParametroCampo.nrCampoAcumulador = 56 Then
            If supCampoPreenchido(mskcdConteudo) = False Then
                Exit Sub
            End If
        End If

        If glbParametroCampo.nrCampoBoletim = 9005 Then
            If supCampoPreenchido(cboCampoAcumulador) = False Then
                Exit Sub
            End If
        End If

        ' Gives the same 18-position numeric limit that subColocaMascaraCampo enforces for the
        ' sample.
        If (Val(mskNrTamanhoCampo.Text) > 18) And (loctpCampo.Value = "N") Then

            Call supSMsgBox("Tamanho máximo para um campo numérico é 18 posições!", vbExclamation)
            Call supVoltaCampo(mskNrTamanhoCampo)
            Exit Sub
        End If

        ' The field must end on or before the last column of the record. Example: with a record of
        ' 100, start 95 and size 6 give 101, which is accepted (columns 95 to 100), but size 7
        ' gives 102, which is rejected.
        If (Val(mskColunaInicial.Text) + Val(mskNrTamanhoCampo.Text) > Val(RotinasAForms.frmFormatacaoArquivoDirf.txtNrTamanhoRegistro.Text) + 1) Then
            Call supSMsgBox("Coluna Inicial Maior que Tamanho do Registro", vbExclamation)
            Call supVoltaCampo(mskNrTamanhoCampo)
            Exit Sub
        End If

        glbParametroCampo.inOperacao = CN_ATUALIZA
        ' For code 9999 the stored size is the trimmed length of the informed content, whatever
        ' the size box holds.
        If loccdCampo = 9999 Then
            glbParametroCampo.vlTamanhoCampo = VBLibrary.VB6Methods.Len6(Trim(txtdsConteudoInformado.Text))
        Else
            glbParametroCampo.vlTamanhoCampo = mskNrTamanhoCampo.Text
        End If
        If glbParametroCampo.nrCampoBoletim = 9999 Or glbParametroCampo.nrCampoBoletim = 9008 Then
            glbParametroCampo.dsCampo = Trim(txtdsConteudoInformado.Text)
        End If
        ' An empty mask combo keeps the mask already in the record.
        glbParametroCampo.inMascaraCampo = IIf(Trim(cboMascaraCampo.Text) = "", glbParametroCampo.inMascaraCampo, cboMascaraCampo.Text)
        ' Empty repetition and column boxes are stored as 0.
        glbParametroCampo.nrRepeticoes = IIf(mskNumeroRepeticoes.Text <> "", mskNumeroRepeticoes.Text, 0)
        glbParametroCampo.nrColuna = IIf(mskColunaInicial.Text <> "", mskColunaInicial.Text, 0)
        If cboCampoAcumulador.Visible = True Then
            ' The accumulator is taken from the combo only while the combo is visible; otherwise
            ' the record keeps its value.
            glbParametroCampo.nrCampoAcumulador = glbCampoAcumulador(cboCampoAcumulador.ListIndex).nrCampoAcumulador
        End If
        ' Val returns 0 for an empty content box.
        glbParametroCampo.vlConteudo = Val(mskcdConteudo.Text)

        VBLibrary.VB6Methods.Unload6(Me)
        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

   Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        On Error GoTo Trata_Erro

        If KeyCode = Keys.Escape Then
            Call supFechaForm()
        End If

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

   Private Sub Form_Unload(ByRef Cancel As Short)

        On Error GoTo Trata_Erro

        ' Restores the mouse pointer saved in locSalvaCursor.
        VBLibrary.VB6Methods.Screen6.MousePointer = locSalvaCursor
        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

   Private Sub mskcdConteudo_Leave() Handles mskcdConteudo.Leave

        On Error GoTo Trata_Erro

        ' An empty or zero code is accepted with a blank description, so the lookup below runs
        ' only for real codes.
        If mskcdConteudo.Text = "" Or Val(mskcdConteudo.Text) = 0 Then
            lbldsConteudo.Caption = ""
            Exit Sub
        End If

        Select Case glbParametroCampo.nrCampoBoletim
            Case 118,
                     120,
                     121,
                     122,
                     123,
                     124,
                     127
                lbldsConteudo.Caption = Procuraverba(mskcdConteudo.Text, "A")
            Case Else
                lbldsConteudo.Caption = LeituraTipoContaCorrente(mskcdConteudo.Text)
        End Select

        ' A blank description means the lookup found nothing, so focus goes back to the field.
        If lbldsConteudo.Caption = "" Then
            Call supSMsgBox("Tipo Conta Corrente Inválido", vbExclamation)
            Call supVoltaCampo(mskcdConteudo)
        End If

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

   Private Sub mskColunaInicial_Leave() Handles mskColunaInicial.Leave

        On Error GoTo Trata_Erro

        ' The last column includes the first. For example, start 10 and size 5 give final column
        ' 14.
        mskColunaFinal.Text = Val(mskColunaInicial.Text) + Val(mskNrTamanhoCampo.Text) - 1
        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub


   Private Sub mskNrTamanhoCampo_Leave() Handles mskNrTamanhoCampo.Leave

        On Error GoTo Trata_Erro

        If Not supCampoPreenchido(mskNrTamanhoCampo) Then
            Exit Sub
        End If

        ' Limits the informed content to the new size and cuts off any text already longer than
        ' that size.
        txtdsConteudoInformado.MaxLength = mskNrTamanhoCampo.Text
        txtdsConteudoInformado.Text = Strings.Left(txtdsConteudoInformado.Text, mskNrTamanhoCampo.Text)
        ' For codes 8005 and 8006 the repetition count follows the size.
        If loccdCampo = 8005 Or loccdCampo = 8006 Then
            mskNumeroRepeticoes.Text = mskNrTamanhoCampo.Text
        End If

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Private Sub subColocaMascaraCampo()

        ' Stops before building the sample when the size is over 18, returning focus to the size
        ' box.
        If Val(mskNrTamanhoCampo.Text) > 18 Then
            Call supSMsgBox("Tamanho máximo para um campo numérico é 18 posições!", vbExclamation)
            Call supVoltaCampo(mskNrTamanhoCampo)
            Exit Sub
        End If

        Dim inMascaraCampo As Short
        Dim locinMascaraCampo As String
        Dim locTamanhoDecimalCampo As Short
        locinMascaraCampo = ""
        ' The decimal part takes the decimal digits plus one position for the comma. Example: size
        ' 8 with 2 decimals gives 8 - 3 = 5 nines, so the sample value is "99999,99".
        locTamanhoDecimalCampo = IIf(locNrDecimaisCampo > 0, locNrDecimaisCampo + 1, 0)
        locinMascaraCampo = VBLibrary.VB6Methods.String6(mskNrTamanhoCampo.Text - locTamanhoDecimalCampo, "9")
        If locNrDecimaisCampo > 0 Then
            locinMascaraCampo = locinMascaraCampo & "," & VBLibrary.VB6Methods.String6(locNrDecimaisCampo, "9")
        End If
        inMascaraCampo = cboMascaraCampo.ListIndex
        ' Applies the pending arrow key to the index, stopping at the first and last items, so the
        ' sample matches the item the combo moves to.
        If locKeyCode = Keys.Up Then
            If inMascaraCampo <> 0 Then
                inMascaraCampo = inMascaraCampo - 1
            End If
        ElseIf locKeyCode = Keys.Down Then
            If inMascaraCampo <> cboMascaraCampo.ListCount - 1 Then
                inMascaraCampo = inMascaraCampo + 1
            End If
        End If
        If Val(mskNrTamanhoCampo.Text) > 15 Then
            txtExemplo.Text = VBLibrary.VB6Methods.Format6(Val(locinMascaraCampo) - 10, cboMascaraCampo.List(inMascaraCampo), 0, 0)
        Else
            txtExemplo.Text = VBLibrary.VB6Methods.Format6(locinMascaraCampo, cboMascaraCampo.List(inMascaraCampo), 0, 0)
        End If
        ' Saves the mask text that was used to format the sample.
        LocdsMascaraCampo = cboMascaraCampo.List(inMascaraCampo)
    End Sub

    Private Sub subProcuraMascara(pinMascaraCampo As String)
        Dim searchString As String
        Dim locSuSearchString As Integer
        searchString = pinMascaraCampo
        ' SendMessage returns the index of the first matching item, or a negative value when no
        ' item matches.
        locSuSearchString = SendMessage(cboMascaraCampo.hWnd, CB_FINDSTRING, 0, searchString)
        If locSuSearchString >= 0 Then
            Me.cboMascaraCampo.ListIndex = locSuSearchString
        Else
            ' A mask typed but not found is added to the end of the list and then selected.
            Me.cboMascaraCampo.AddItem(searchString, -1)
            Me.cboMascaraCampo.ListIndex = Me.cboMascaraCampo.ListCount - 1
        End If
        locKeyCode = 0

        Call subColocaMascaraCampo()
        ' The typed mask now sits in the combo, so the entry box is cleared.
        txtMascaraCampo.Text = ""
    End Sub

   Private Sub txtdsCampo_Change() Handles txtdsCampo.Change

        On Error GoTo Trata_Erro

        ' While glbControl holds a label, the description is copied into it as the user types.
        If TypeOf glbControl Is VBLibrary.VB6Label Then
            glbControl = txtdsCampo.Text
        End If
        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

   Private Sub txtdsCampo_Leave() Handles txtdsCampo.Leave

        On Error GoTo Trata_Erro

        Call supCampoPreenchido(txtdsCampo)

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

   Private Sub txtdsConteudoInformado_Leave() Handles txtdsConteudoInformado.Leave

        On Error GoTo Trata_Erro

        If (Trim(txtdsConteudoInformado.Text) = "") Then
            If Not supCampoPreenchido(txtdsConteudoInformado) Then
                Exit Sub
            End If
        End If

        ' Content is stored in upper case, and the size becomes its trimmed length, so the field's
        ' size follows the fixed text.
        txtdsConteudoInformado.Text = UCase(txtdsConteudoInformado.Text)
        mskNrTamanhoCampo.Text = VBLibrary.VB6Methods.Len6(Trim(txtdsConteudoInformado.Text))

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

   Private Sub txtMascaraCampo_Leave() Handles txtMascaraCampo.Leave

        On Error GoTo Trata_Erro

        ' A blank entry leaves the combo's selection as it is.
        If Trim(txtMascaraCampo.Text) = "" Then
            Exit Sub
        End If

        subProcuraMascara(txtMascaraCampo.Text)
        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
