' Handles the events of the field-generator form: validation and display for three virtual grids,
' focus and leave handling for its text boxes, a database check for organogram levels, tab-order
' focus and tab-change validation. The grids hold no data of their own. Each Fetch handler here
' reads a cell from a form-level array (ArrayFormula, locNiveis), and each CellValidate handler
' checks the typed value, writes it back into its array (ArrayVerba, ArrayFormula, locNiveis) and
' calls Refresh so the grid redraws from it. How codes and masks are checked depends on
' glbParametroCampoGerador: nmTabela picks the lookup used for codes, and tpCampo decides whether
' masks are checked by formatting. AddOrdemCampos must fill locOrdemCampos before FocoNoCampo can
' use it.
Imports SUControls
Imports GP
Imports SULibrary
Imports VBLibrary

Partial Public Class frmGeradorCampo
    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' Validates the code column (1) and the sign column (3) of the verba grid against ArrayVerba,
    ''' whose rows are scanned from 1 to UBound; Cancel = True rejects the edit. Several rejections
    ''' apply only to rows before the last one (index UBound), so the last row can store values that
    ''' would be refused elsewhere.
    ''' </summary>
    Private Sub tgrVerba_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrVerba.CellValidate

        ''****************************************************************************
        ''** Rotina chamada quando a grid é validada
        ''** Retorno: N/A
        ''****************************************************************************

        Try

            Select Case Col

                Case 1 'Código da Verba

                    ' Clearing the code of a row before the last deletes that row through
                    ' ExcluiLinha instead of storing an empty code; on the last row the empty
                    ' value falls through and is stored.
                    If Value = "" Then
                        If Row < VB6ArrayMethods.UBound6(ArrayVerba, 1) Then
                            Cancel = False
                            ExcluiLinha()
                            Exit Sub
                        End If

                    Else
                        If Val(Value) = 0 Then
                            If glbParametroCampoGerador.nmTabela = "HistoricoAfastamento" Or _
                                glbParametroCampoGerador.nmTabela = "MotivoAfastamento" Then
                                ArrayVerba(Row).campo2 = "Todos"
                            Else
                                If Row < VB6ArrayMethods.UBound6(ArrayVerba, 1) Then
                                    supSMsgBox("Código inválido.", vbExclamation + vbOKOnly)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If

                        Else

                            ' The duplicate check compares numerically over every row except the
                            ' one being edited, so entering "015" on row 3 is rejected when row 1
                            ' already holds "15".
                            For x = 1 To VB6ArrayMethods.UBound6(ArrayVerba, 1)
                                If Val(ArrayVerba(x).campo1) = Val(Value) And x <> Row Then
                                    supSMsgBox("Código já informado.", vbExclamation + vbOKOnly)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Next x

                            'Particularidade do Afastamento
                            If glbParametroCampoGerador.nmTabela = "HistoricoAfastamento" Or _
                            glbParametroCampoGerador.nmTabela = "MotivoAfastamento" Then

                                If Value = "0" Then
                                    ArrayVerba(Row).campo2 = "Todos"
                                Else
                                    ' The description lookup depends on the table: absence tables
                                    ' use ProcuraAfastamento, MovimentoFaixaTempo uses
                                    ' ProcuraFaixaTempo and every other table uses Procuraverba
                                    ' with "A". The result goes into campo2 for the description
                                    ' column.
                                    ArrayVerba(Row).campo2 = ProcuraAfastamento(Val(Value))
                                End If
                                'Particularidade da Faixa Ausentismo
                            ElseIf glbParametroCampoGerador.nmTabela = "MovimentoFaixaTempo" Then
                                ArrayVerba(Row).campo2 = ProcuraFaixaTempo(Val(Value))
                            Else
                                ArrayVerba(Row).campo2 = Procuraverba(Val(Value), "A")
                            End If

                            ' An empty description means the lookup found no record, so the code
                            ' is rejected and campo1 keeps its previous value.
                            If ArrayVerba(Row).campo2 = "" Then
                                supSMsgBox("Código não cadastrado.", vbExclamation + vbOKOnly)
                                Cancel = True
                                Exit Sub
                            End If
                            tgrVerba.Refresh(0)


                        End If
                    End If
                    ' Every rejection path exits before this point, so only accepted codes are
                    ' written to campo1.
                    ArrayVerba(Row).campo1 = Value
                    tgrVerba.Refresh(0)

                Case 3 'Desconto/Adicional

                    ' Clearing the sign of an existing row leaves campo3 untouched; on the last
                    ' row the empty value falls through and becomes "+".
                    If Value = "" Then
                        If Row < VB6ArrayMethods.UBound6(ArrayVerba, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If
                    ' Anything other than "-" or "+" is coerced to "+" (for example "x" is stored
                    ' as "+"), and the coerced text also goes back to the grid through the ByRef
                    ' Value.
                    If Value <> "-" And Value <> "+" Then
                        Value = "+"
                    End If
                    ArrayVerba(Row).campo3 = Value
                    tgrVerba.Refresh(0)
            End Select


        Catch excecao As Exception
            ' Errors are reported to the shared handler through the VB Err object; the caught
            ' exception variable itself is not passed.
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Private Sub trgFormula_CellChange() Handles trgFormula.CellChange

        ''****************************************************************************
        ''** Rotina chamada quando uma célula da grid é alterada
        ''** Retorno: N/A
        ''****************************************************************************

        Try
            supTGCellChange(trgFormula)
        Catch excecao As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Virtual-mode fetch: column 1 shows campo1 and column 2 shows campo2 of ArrayFormula at the
    ''' requested row. Any other column leaves Value as the grid passed it.
    ''' </summary>
    Private Sub trgFormula_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgFormula.Fetch

        ''****************************************************************************
        ''** Rotina chamada para carregar uma célula da grid
        ''** Retorno: N/A
        ''****************************************************************************

        Try

            Select Case Col
                Case 1
                    Value = ArrayFormula(Row).campo1
                Case 2
                    Value = ArrayFormula(Row).campo2
            End Select

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgFormula_Enter() Handles trgFormula.Enter

        ''****************************************************************************
        ''** Rotina chamada quando a grid ganha o foco
        ''** Retorno: N/A
        ''****************************************************************************

        Try
            supTGGotFocus(trgFormula)
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgFormula_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgFormula.KeyDown


        ''****************************************************************************
        ''** Rotina chamada quando uma tecla especial é pressionada
        ''** Retorno: N/A
        ''****************************************************************************

        Try
            ' supTGKeyDown interprets the key and returns an action code. 1000 adds a formula row
            ' and 1100 deletes one; 800, 900, 1200 and any other result take no action here.
            Select Case supTGKeyDown(trgFormula, KeyCode, Shift)
                Case 1000
                    IncluiNovaLinhaFormula()

                Case 1100
                    ExcluiLinhaFormula()
                Case 800
                Case 900
                Case 1200

            End Select

        Catch excecao As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Inserts started by the grid go through the same IncluiNovaLinhaFormula routine as the
    ''' keyboard path, and deletes through ExcluiLinhaFormula; the Row argument is not used.
    ''' </summary>
    Private Sub trgFormula_RowInsert(ByVal Row As Integer) Handles trgFormula.RowInsert

        ''****************************************************************************
        ''** Rotina chamada quando uma nova Linha é inserida
        ''** Retorno: N/A
        ''****************************************************************************

        Try
            IncluiNovaLinhaFormula()

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgFormula_RowDelete(ByVal Row As Integer) Handles trgFormula.RowDelete

        ''****************************************************************************
        ''** Rotina chamada quando uma linha é excluída
        ''** Retorno: N/A
        ''****************************************************************************

        Try
            ExcluiLinhaFormula()

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgFormula_RowChange() Handles trgFormula.RowChange

        ''****************************************************************************
        ''** Rotina chamada quando uma nova linha é selecionada
        ''** Retorno: N/A
        ''****************************************************************************

        Try
            supTGRowChange(trgFormula)
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Column 1 rejects duplicate field numbers compared with Val, so "07" is refused when another
    ''' row has "7"; an empty value skips the check and is stored as is. Column 2 normalises the
    ''' sign the same way as the verba grid.
    ''' </summary>
    Private Sub trgFormula_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgFormula.CellValidate

        ''****************************************************************************
        ''** Rotina chamada quando a grid é validada
        ''** Retorno: N/A
        ''****************************************************************************

        Try

            Select Case Col

                Case 1

                    If Value <> "" Then
                        Dim x As Short
                        For x = 1 To VB6ArrayMethods.UBound6(ArrayFormula, 1)
                            If Val(ArrayFormula(x).campo1) = Val(Value) And x <> Row Then
                                supSMsgBox("Campo já informado.", vbExclamation + vbOKOnly)
                                ' Sends Home so the caret returns to the start of the rejected
                                ' text before the edit is cancelled.
                                SendKeys("{HOME}")
                                Cancel = True
                                Exit Sub
                            End If
                        Next x
                    End If
                    ArrayFormula(Row).campo1 = Value
                    trgFormula.Refresh(0)

                Case 2 'Desconto/Adicional

                    If Value <> "-" And Value <> "+" Then
                        Value = "+"
                    End If
                    ArrayFormula(Row).campo2 = Value
                    trgFormula.Refresh(0)

            End Select

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Columns 1 and 3 are trimmed before display, while the descriptions in columns 2 and 4 are
    ''' shown as stored.
    ''' </summary>
    Private Sub trgNiveis_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgNiveis.Fetch

        ''****************************************************************************
        ''** Rotina chamada para carregar uma célula da grid
        ''** Retorno: N/A
        ''****************************************************************************

        Try

            Select Case Col
                Case 1 'Código
                    Value = Trim(locNiveis(Row).campo1)
                Case 2 'Descrição
                    Value = locNiveis(Row).campo2
                Case 3 'Seleciona a opção (Sim/Não)
                    Value = Trim(locNiveis(Row).campo3)
                Case 4 'Descrição
                    Value = locNiveis(Row).campo4
            End Select

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Only column 3, the yes/no selection, is validated, but the grid is refreshed after an edit
    ''' in any column.
    ''' </summary>
    Private Sub trgNiveis_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgNiveis.CellValidate

        ''****************************************************************************
        ''** Rotina chamada quando a grid é validada
        ''** Retorno: N/A
        ''****************************************************************************

        Try
            Select Case Col

                Case 3
                    ' Normalisation leaves one of three results. "a"/"A" and "s"/"S" end as "S";
                    ' "n"/"N" and any other non-blank text become a single space; blank input
                    ' stays blank. The order matters: "A" is turned into "S" before the last test,
                    ' which would otherwise blank it.
                    If UCase(Trim(Value)) = "A" Then
                        Value = "S"
                    End If
                    If UCase(Trim(Value)) = "N" Then
                        Value = " "
                    End If
                    If UCase(Trim(Value)) <> "N" And UCase(Trim(Value)) <> "S" And UCase(Trim(Value)) <> "" Then
                        Value = " "
                    End If

                    locNiveis(Row).campo3 = UCase(Value)
                    ' ConsisteaGrid receives the trimmed flag, so it sees either "S" or an empty
                    ' string.
                    Call ConsisteaGrid(Row, UCase(Trim(Value)))

            End Select

            trgNiveis.Refresh(0)
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub txtdsCampo_Change() Handles txtdsCampo.Change

        ''****************************************************************************
        ''** Rotina chamada quando um campo é alterado
        ''** Retorno: N/A
        ''****************************************************************************

        Try
            ' The text is mirrored into glbControl only while that global holds a label; for any
            ' other control type the change is ignored.
            If TypeOf glbControl Is VB6Label Then
                glbControl = txtdsCampo.Text
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub txtdsCampo_Leave() Handles txtdsCampo.Leave

        ''****************************************************************************
        ''** Rotina chamada quando o campo perde o foco
        ''** Retorno: N/A
        ''****************************************************************************

        Try
            supCampoPreenchido(txtdsCampo)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub txtdsConteudoInformado_Change() Handles txtdsConteudoInformado.Change

        ''****************************************************************************
        ''** Rotina chamada quando um campo é alterado
        ''** Retorno: N/A
        ''****************************************************************************

        Try

            ' Shows the live character count of the content; for example, "ABC" displays 3.
            lblPosicao.Caption = VB6Methods.Len6(txtdsConteudoInformado.Text)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub txtdsConteudoInformado_Enter() Handles txtdsConteudoInformado.Enter

        ''****************************************************************************
        ''** Rotina chamada quando o campo ganha o foco
        ''** Retorno: N/A
        ''****************************************************************************

        Try
            lblPosicao.Visible = True
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub txtdsConteudoInformado_Leave() Handles txtdsConteudoInformado.Leave

        ''****************************************************************************
        ''** Rotina chamada quando o campo perde o foco
        ''** Retorno: N/A
        ''****************************************************************************

        Try
            ' Blank content is passed to supCampoPreenchidoTab together with the tab control. When
            ' that returns False, the handler stops before updating the size, which leaves
            ' lblPosicao visible.
            If Trim(txtdsConteudoInformado.Text) = "" Then
                If Not supCampoPreenchidoTab(txtdsConteudoInformado, picTabs) Then
                    Exit Sub
                End If
            End If
            ' The field size is taken from the content length, so typing "ABCDE" sets
            ' mskNrTamanhoCampo to 5.
            mskNrTamanhoCampo.Text = VB6Methods.Len6(txtdsConteudoInformado.Text)
            lblPosicao.Visible = False

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub txtMascaraCampo_KeyPress(ByRef KeyAscii As Short) Handles txtMascaraCampo.KeyPress

        ''****************************************************************************
        ''** Rotina chamada quando uma tecla é precionada
        ''** Retorno: N/A
        ''****************************************************************************

        Try
            ' Filters mask keystrokes. Backspace, space and the seven listed character codes pass
            ' through; every other key is discarded by setting KeyAscii to 0.
            Select Case KeyAscii

                Case vbKeyBack, vbKeySpace, 35, 44, 45, 46, 47, 48, 57
                Case Else
                    KeyAscii = 0

            End Select

        Catch excecao As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub txtMascaraCampo_Leave() Handles txtMascaraCampo.Leave

        ''****************************************************************************
        ''** Rotina chamada quando o campo perde o foco
        ''** Retorno: N/A
        ''****************************************************************************

        Dim x As Short

        Try
            ' A blank mask leaves the preview and the combo untouched.
            If Trim(txtMascaraCampo.Text) = "" Then
                Exit Sub
            End If

            'Se for alfanumérico coloca a máscara que o usuário está dando
            If glbParametroCampoGerador.tpCampo = "A" Then
                ' For alphanumeric fields, the sample text previews the chosen case style applied
                ' to the mask text; any other combo text leaves txtExemplo unchanged.
                Select Case cboMascaraCampo.Text
                    Case "Maiúsculas"
                        txtExemplo.Text = UCase(txtMascaraCampo.Text)
                    Case "Minúsculas"
                        txtExemplo.Text = LCase(txtMascaraCampo.Text)
                    Case "Maiúsculas e Minúsculas"
                        txtExemplo.Text = Converte_Texto(txtMascaraCampo.Text)
                End Select
            End If

            ' The two named special masks skip validation, and alphanumeric fields are not checked
            ' at all. For other field types, an invalid mask shows a message and stops before the
            ' combo is updated.
            If txtMascaraCampo.Text <> "Nro. Não Formatado" And txtMascaraCampo.Text <> "CPF" Then
                If glbParametroCampoGerador.tpCampo <> "A" Then
                    If Not ValidaMascara(txtMascaraCampo.Text) Then
                        supSMsgBox("Máscara inválida.", vbExclamation + vbOKOnly)
                        Exit Sub
                    End If
                End If
            End If

            ' If a combo entry from index 1 to ListCount equals the mask, that entry is selected
            ' and applied; otherwise the mask is added as a new entry, selected as the last item
            ' and applied.
            For x = 1 To cboMascaraCampo.ListCount
                If cboMascaraCampo.List(x) = txtMascaraCampo.Text Then
                    cboMascaraCampo.ListIndex = x
                    ColocaMascaraCampo()
                    Exit Sub
                End If
            Next x
            If Trim(txtMascaraCampo.Text) <> "" Then
                cboMascaraCampo.AddItem(txtMascaraCampo.Text)
                cboMascaraCampo.ListIndex = cboMascaraCampo.ListCount - 1
                ColocaMascaraCampo()
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Empty handler: key presses in this field get no special processing.
    ''' </summary>
    Private Sub txtValorComplemento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtValorComplemento.KeyDown
        ''****************************************************************************
        ''** Rotina chamada quando uma tecla é precionada
        ''** Retorno: N/A
        ''****************************************************************************
    End Sub

    Private Sub txtValorComplemento_Leave() Handles txtValorComplemento.Leave

        ''****************************************************************************
        ''** Rotina chamada quando o campo perde o foco
        ''** Retorno: N/A
        ''****************************************************************************

        Try
            supValidaCampo(txtValorComplemento)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub txtVlConteudo_Enter() Handles txtVlConteudo.Enter

        ''****************************************************************************
        ''** Rotina chamada quando o campo ganha o foco
        ''** Retorno: N/A
        ''****************************************************************************

        Try

            ' Strips the display mask on entry so the user edits the raw value.
            txtVlConteudo.Text = supTiraMascara(txtVlConteudo.Text, 0)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub txtVlConteudo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlConteudo.KeyDown

        ''****************************************************************************
        ''** Rotina chamada quando uma tecla especial é pressionada
        ''** Retorno: N/A
        ''****************************************************************************

        Try

            supVerificaTeclasEspeciais(txtVlConteudo, KeyCode)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub txtVlConteudo_Leave() Handles txtVlConteudo.Leave

        ''****************************************************************************
        ''** Rotina chamada quando o campo perde o foco
        ''** Retorno: N/A
        ''**
        ''** Variáveis: N/A
        ''****************************************************************************

        Try

            ' An empty value is replaced by "0,00" before the level check, and Val then reads it
            ' as 0.
            If txtVlConteudo.Text = "" Then
                txtVlConteudo.Text = "0,00"
            End If
            ' The value is treated as a level code only when label 9 reads "Nível". An unknown
            ' level triggers a warning, but focus still leaves the field.
            If lblComum(9).Caption = "Nível" Then
                If Not VerificaNivel(txtVlConteudo.Text) Then
                    supSMsgBox("Nível de lotação não cadastrado.", vbExclamation + vbOKOnly)
                End If
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Tests the mask by formatting zero with it; a formatting error goes to the Erro label, which
    ''' sets the result to 0 and resumes.
    ''' </summary>
    Private Function ValidaMascara(ByVal pMascaraCampo) As Short

        ''****************************************************************************
        ''** Função que valida a Máscara de Campo
        ''** Retorno: CÓDIGO DE ERRO
        ''**
        ''** Variáveis: pMascaraCampo - Máscara do Campo
        ''****************************************************************************

        On Error GoTo Erro
        VB6Methods.Format6(0, pMascaraCampo)
        Return (True)

Erro:
        ValidaMascara = 0
        Resume Next

    End Function

    ''' <summary>
    ''' Looks up the level in the Nivel table for the main organogram (glbcdOrganogramaPrincipal).
    ''' Val turns the input into a number, so "12" queries cdNivel = 12 and "0,00" queries 0. The
    ''' result starts False and becomes True only if the opened snapshot has at least one row;
    ''' glbSnapShot is closed afterwards.
    ''' </summary>
    Private Function VerificaNivel(ByVal PNivel) As Object

        VerificaNivel = False
        glbSQL = "SELECT * FROM Nivel Where cdOrganograma = " & glbcdOrganogramaPrincipal
        glbSQL = glbSQL & " and cdNivel = " & Val(PNivel)

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                VerificaNivel = True
            End If
            glbSnapShot.Close()
        End If

    End Function

    Private Sub AddOrdemCampos(ByVal parControl As Object, ByVal parTabIndex As Short)

        ''****************************************************************************
        ''** Rotina Colocar os controles por ordem(tabindex)
        ''** Retorno: N/A
        ''****************************************************************************

        On Error GoTo ErroAdicao

        ' Grows the list by one slot, keeping existing entries; if growing fails, ErroAdicao
        ' restarts the list with the single slot 0. Either way, the new control and tab index are
        ' written to the last slot, so growing from slots 0..1 puts the entry in slot 2.
        ReDim Preserve locOrdemCampos(0 To VB6ArrayMethods.UBound6(locOrdemCampos, 1) + 1)
        GoTo ExcecaoAdicao

ErroAdicao:
        ReDim locOrdemCampos(0 To 0)

ExcecaoAdicao:
        locOrdemCampos(VB6ArrayMethods.UBound6(locOrdemCampos, 1)).campo = parControl
        locOrdemCampos(VB6ArrayMethods.UBound6(locOrdemCampos, 1)).tabIndex = parTabIndex

    End Sub

    Private Sub FocoNoCampo()

        ''****************************************************************************
        ''** Rotina para dar o foco nos campos
        ''** Retorno: N/A
        ''****************************************************************************

        Dim intx As Short

        ' Gives focus to the first enabled control registered for the current tab, in the order
        ' the controls were added. An error while reading a control jumps to Proximo, and the scan
        ' moves on to the next entry.
        For intx = VB6ArrayMethods.LBound6(locOrdemCampos, 1) To VB6ArrayMethods.UBound6(locOrdemCampos, 1)
            If locOrdemCampos(intx).tabIndex = picTabs.Tab Then
                On Error GoTo Proximo
                If locOrdemCampos(intx).campo.Enabled Then
                    supVoltaCampo((locOrdemCampos(intx).campo))
                    Exit For
                End If
            End If
Proximo:
        Next intx

    End Sub

    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing

        ''****************************************************************************
        ''** Rotina chamada quando a tab é mudada, valida os campos obrigatórios
        ''****************************************************************************

        Try

            ' If ValidaTab fails, the change is cancelled, so NextTab is not shown and the user
            ' stays on the current tab.
            If Not ValidaTab(Me, picTabs) Then
                Cancel = True
                Exit Sub
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    <DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        lblCampoAcumulador = New VB6ControlArray(Of SULabel)(New SULabel() {lblCampoAcumulador_001})
        lblComum = New VB6ControlArray(Of SULabel)(New SULabel() {lblComum_001, lblComum_002, lblComum_009, lblComum_007, lblComum_003, lblComum_005, lblComum_004, lblComum_006, lblComum_008, lblComum_011, lblComum_010, lblComum_000})
        Label2 = New VB6ControlArray(Of SULabel)(New SULabel() {Label2_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Releases the components container only when called with disposing True; the base Dispose in
    ''' Finally runs even if that release throws.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
