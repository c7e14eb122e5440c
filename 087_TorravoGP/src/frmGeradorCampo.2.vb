' Edits one field of a fixed-width record layout, using the shared glbParametroCampoGerador
' structure as the channel back to the caller. The save and OK handlers check the tab controls,
' copy their values into that structure and unload the form. The cancel and delete handlers only
' set its inOperacao flag before unloading. The caller can then read inOperacao (CN_ATUALIZA,
' CN_EXCLUI or empty) to decide what to do. Saving ends by serialising the field's formula or list
' through a routine chosen by nrCampoBoletim, while helper routines preview the chosen mask and
' keep one marked row per group in the locNiveis array.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Partial Public Class frmGeradorCampo
    Inherits frmBase

    ''' <summary>
    ''' Opens the shared table lookup on IndicadorFuncional. supConsultaTabela reads its title,
    ''' table, columns, return fields and SQL from the glb* globals assigned below, so each of them
    ''' must be set before the call.
    ''' </summary>
    Private Sub mskIndicadorFuncional_ButtonClick() Handles mskIndicadorFuncional.ButtonClick
        Try
            DoEvents6()

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Indicador Funcional"
            glbNomeTabela = "Gerador"
            glbCampo = "[cdIndicador][DsIndicador]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdIndicador dsIndicador"

            glbSQL = "select * from IndicadorFuncional"

            glbSQL = glbSQL + " order by cdIndicador"

            supConsultaTabela("", Nothing)

            'volta o foco para o campo da tab se teve zoom
            supVoltaCampoComSSTab(picTabs, mskIndicadorFuncional, 3)

            ' A non-empty glbItemSelect means a row was picked. supRetiraRetorno supplies the
            ' code, and glbItemSelect itself is used as the description. It is then reset so the
            ' next check of it starts empty.
            If glbItemSelect <> "" Then
                mskIndicadorFuncional.Text = supRetiraRetorno()
                mskIndicadorFuncional.Description = glbItemSelect
                glbItemSelect = Null6
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks a typed indicator code when focus leaves the box. An invalid entry, or an empty one
    ''' on tab 3, stops early. Otherwise the description is fetched from IndicadorFuncional by
    ''' matching cdIndicador and read from dsIndicador.
    ''' </summary>
    Private Sub mskIndicadorFuncional_Leave() Handles mskIndicadorFuncional.Leave
        Try
            If Not supValidaCampo(mskIndicadorFuncional) Then
                Exit Sub
            End If

            If Not supCampoPreenchidoTab(mskIndicadorFuncional, picTabs, 3) Then
                Exit Sub
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            mskIndicadorFuncional.Description = BuscaDescricao("IndicadorFuncional", mskIndicadorFuncional.Text, "cdIndicador", "dsIndicador", "")
            ' An empty description means the code was not found. The user is warned and sent back
            ' to the box on tab 3. The hourglass is reset here because this path exits before the
            ' reset at the end.
            If mskIndicadorFuncional.Description = "" Then
                supSMsgBox("Código não cadastrado.", vbExclamation + vbOKOnly)
                supVoltaCampoComSSTab(picTabs, mskIndicadorFuncional, 3)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
        Try
            FocoNoCampo()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the form, writes every field setting into glbParametroCampoGerador with inOperacao
    ''' = CN_ATUALIZA, serialises the formula or list, then unloads. Any failed check exits without
    ''' touching the shared structure's operation flag.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Try

            If SULibrary.modSULIB.supCampoPreenchido(Me.txtdsCampo) = False Then
                Exit Sub
            End If

            If Not supCampoPreenchidoTab(mskNrTamanhoCampo, picTabs, 0) Then
                Exit Sub
            End If

            ' Field code 9005 is the only one that requires an accumulator to be chosen.
            If glbParametroCampoGerador.nrCampoBoletim = 9005 Then
                If Not supCampoPreenchidoTab(cboCampoAcumulador, picTabs, 0) Then
                    Exit Sub
                End If
            End If

            ' Numeric fields are capped at 18 positions. Alphanumeric or date fields of any size
            ' pass this check.
            If Val(mskNrTamanhoCampo.Text) > 18 And loctpCampo.Value = "N" Then
                supSMsgBox("Tamanho máximo para um campo numérico é 18 posições.", vbExclamation + vbOKOnly)
                Exit Sub
            End If

            ' The field must end within the record length set on frmGeradorParametro. With a
            ' record of 14, column 10 and size 5 give 15, which is not greater than 15, so the
            ' field fits in columns 10 to 14. A size of 6 gives 16 and is rejected.
            If Val(mskColunaInicial.Text) + Val(mskNrTamanhoCampo.Text) > Val(GeradorForms.frmGeradorParametro.txtNrTamanhoRegistro.Text) + 1 Then
                supSMsgBox("Coluna Inicial maior que tamanho do registro.", vbExclamation + vbOKOnly)
                Exit Sub
            End If

            glbParametroCampoGerador.inOperacao = CN_ATUALIZA

            ' For these codes the stored size is the length of the typed content rather than the
            ' size box. For example, content "ABC" stores 3.
            If locCdCampo = 9999 Or locCdCampo = 9017 Or locCdCampo = 9018 Or locCdCampo = 9019 Or locCdCampo = 9020 Or locCdCampo = 9021 Or locCdCampo = 9022 Or locCdCampo = 9023 Then
                glbParametroCampoGerador.vlTamanhoCampo = Len6(Me.txtdsConteudoInformado.Text)
            Else
                glbParametroCampoGerador.vlTamanhoCampo = mskNrTamanhoCampo.Text
            End If

            'PARA NÃO PERDER A DESCRIÇÃO EU COLOCO DENTRO DO A LOCAL OU VL_CONTEUDO DEPENDENDO DO CODIGO DA LOGICA
            If glbParametroCampoGerador.nrCampoBoletim = 9999 Or
                glbParametroCampoGerador.nrCampoBoletim = 9008 Or
                glbParametroCampoGerador.nrCampoBoletim = 9017 Or glbParametroCampoGerador.nrCampoBoletim = 9018 Or glbParametroCampoGerador.nrCampoBoletim = 9019 Or glbParametroCampoGerador.nrCampoBoletim = 9020 Or glbParametroCampoGerador.nrCampoBoletim = 9021 Or glbParametroCampoGerador.nrCampoBoletim = 9022 Or glbParametroCampoGerador.nrCampoBoletim = 9023 Then
                ' This code list adds 9008 to the one above and tests nrCampoBoletim rather than
                ' locCdCampo. For matching codes, dsCampo is overwritten with the typed content.
                glbParametroCampoGerador.dsCampo = Me.txtdsConteudoInformado.Text
            End If

            ' A blank mask selection keeps the mask already stored, so saving without choosing one
            ' does not erase it.
            glbParametroCampoGerador.inMascaraCampo = If(Trim(cboMascaraCampo.Text) = "", glbParametroCampoGerador.inMascaraCampo, cboMascaraCampo.Text)

            ' A blank repeat count is stored as 0.
            glbParametroCampoGerador.nrRepeticoes = If(mskNumeroRepeticoes.Text <> "", mskNumeroRepeticoes.Text, 0)

            ' Maps list position to a one-letter code: 0 is "N", 1 is "L" and 2 is "D". No
            ' selection (-1) or any other index also falls back to "N".
            Select Case cboRepeteRegistro.ListIndex
                Case 0
                    glbParametroCampoGerador.inRepeteRegistro = "N"
                Case 1
                    glbParametroCampoGerador.inRepeteRegistro = "L"
                Case 2
                    glbParametroCampoGerador.inRepeteRegistro = "D"
                Case Else
                    glbParametroCampoGerador.inRepeteRegistro = "N"
            End Select

            glbParametroCampoGerador.nrColuna = If(mskColunaInicial.Text <> "", mskColunaInicial.Text, 0)

            ' The accumulator combo's list order must match glbCampoAcumuladorGerador, because the
            ' selected index is used directly as the array position.
            If cboCampoAcumulador.Visible Then
                glbParametroCampoGerador.nrSeqCampoAcumulador = glbCampoAcumuladorGerador(cboCampoAcumulador.ListIndex).nrSeqCampoAcumulador
            End If

            glbParametroCampoGerador.vlConteudo = Val(txtVlConteudo.Text)

            ' A positive functional indicator replaces the typed content value. For example,
            ' content 50 and indicator 3 store 3. A blank or zero indicator keeps 50.
            If Val(mskIndicadorFuncional.Text) > 0 Then
                glbParametroCampoGerador.vlConteudo = Val(mskIndicadorFuncional.Text)
            End If

            ' Only the first character of the alignment text is stored. The classification number
            ' and type are stored as list indexes, so no selection stores -1.
            glbParametroCampoGerador.inAlinhamento = Mid(cboAlinhamento.Text, 1, 1)
            glbParametroCampoGerador.nrClassificacao = cboNumeroClassificacao.ListIndex
            glbParametroCampoGerador.tpClassificacao = cboTipoClassificacao.ListIndex
            ' Codes 198, 217, 220, 250 and 259 build a salary-structure formula, and 9007
            ' serialises ArrayFormula. Every other code serialises the item list.
            Select Case glbParametroCampoGerador.nrCampoBoletim
                Case 198, 217, 220, 250, 259
                    MontaFormulaEstruturaSalarial()
                Case 9007
                    DescarregaArrayFormula()
                Case Else
                    DescarregaArrayVerba()
            End Select

            sbbButtonBar.Buttons("Grava").Enabled = False

            Unload6(Me)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the button bar switches back to the first tab and refocuses the form's field.
    ''' </summary>
    Private Sub sbbButtonBar_Leave() Handles sbbButtonBar.Leave
        Try

            TrocaTab(picTabs, 0)

            FocoNoCampo()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only the "Cancela" event is handled. Errors here are shown as a translated message box
    ''' instead of going through supTrataErro.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try

            Select Case parEvento

                Case "Cancela"
                    cmdCancela_Click()

            End Select

        Catch ex As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Private Sub cmdCancela_Click()
        Try

            ' An empty operation flag tells the caller that nothing was changed.
            glbParametroCampoGerador.inOperacao = ""

            sbbButtonBar.Buttons("Grava").Enabled = False

            Unload6(Me)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Try

            ' Deleting only sets the flag. No field is validated or copied, so the caller acts on
            ' the values already in glbParametroCampoGerador.
            glbParametroCampoGerador.inOperacao = CN_EXCLUI

            sbbButtonBar.Buttons("Grava").Enabled = False

            Unload6(Me)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Repeats the save checks and copying of the Grava handler, with two differences: it does not
    ''' apply the functional indicator, and it does not disable the Grava button.
    ''' </summary>
    Private Sub cmdOK_Click()
        Try
            If SULibrary.modSULIB.supCampoPreenchido(Me.txtdsCampo) = False Then
                Exit Sub
            End If

            If Not supCampoPreenchidoTab(mskNrTamanhoCampo, picTabs, 0) Then
                Exit Sub
            End If

            If glbParametroCampoGerador.nrCampoBoletim = 9005 Then
                If Not supCampoPreenchidoTab(cboCampoAcumulador, picTabs, 0) Then
                    Exit Sub
                End If
            End If

            If Val(mskNrTamanhoCampo.Text) > 18 And loctpCampo.Value = "N" Then
                supSMsgBox("Tamanho máximo para um campo numérico é 18 posições.", vbExclamation + vbOKOnly)
                Exit Sub
            End If

            If Val(mskColunaInicial.Text) + Val(mskNrTamanhoCampo.Text) > Val(GeradorForms.frmGeradorParametro.txtNrTamanhoRegistro.Text) + 1 Then
                supSMsgBox("Coluna Inicial maior que tamanho do registro.", vbExclamation + vbOKOnly)
                Exit Sub
            End If

            glbParametroCampoGerador.inOperacao = CN_ATUALIZA

            If locCdCampo = 9999 Or locCdCampo = 9017 Or locCdCampo = 9018 Or locCdCampo = 9019 Or locCdCampo = 9020 Or locCdCampo = 9021 Or locCdCampo = 9022 Or locCdCampo = 9023 Then
                glbParametroCampoGerador.vlTamanhoCampo = Len6(Me.txtdsConteudoInformado.Text)
            Else
                glbParametroCampoGerador.vlTamanhoCampo = mskNrTamanhoCampo.Text
            End If

            'PARA NÃO PERDER A DESCRIÇÃO EU COLOCO DENTRO DO A LOCAL OU VL_CONTEUDO DEPENDENDO DO CODIGO DA LOGICA
            If glbParametroCampoGerador.nrCampoBoletim = 9999 Or
                glbParametroCampoGerador.nrCampoBoletim = 9008 Or
                glbParametroCampoGerador.nrCampoBoletim = 9017 Or glbParametroCampoGerador.nrCampoBoletim = 9018 Or glbParametroCampoGerador.nrCampoBoletim = 9019 Or glbParametroCampoGerador.nrCampoBoletim = 9020 Or glbParametroCampoGerador.nrCampoBoletim = 9021 Or glbParametroCampoGerador.nrCampoBoletim = 9022 Or glbParametroCampoGerador.nrCampoBoletim = 9023 Then
                glbParametroCampoGerador.dsCampo = Me.txtdsConteudoInformado.Text
            End If

            glbParametroCampoGerador.inMascaraCampo = If(Trim(cboMascaraCampo.Text) = "", glbParametroCampoGerador.inMascaraCampo, cboMascaraCampo.Text)

            glbParametroCampoGerador.nrRepeticoes = If(mskNumeroRepeticoes.Text <> "", mskNumeroRepeticoes.Text, 0)

            Select Case cboRepeteRegistro.ListIndex
                Case 0
                    glbParametroCampoGerador.inRepeteRegistro = "N"
                Case 1
                    glbParametroCampoGerador.inRepeteRegistro = "L"
                Case 2
                    glbParametroCampoGerador.inRepeteRegistro = "D"
                Case Else
                    glbParametroCampoGerador.inRepeteRegistro = "N"
            End Select

            glbParametroCampoGerador.nrColuna = If(mskColunaInicial.Text <> "", mskColunaInicial.Text, 0)

            If cboCampoAcumulador.Visible Then
                glbParametroCampoGerador.nrSeqCampoAcumulador = glbCampoAcumuladorGerador(cboCampoAcumulador.ListIndex).nrSeqCampoAcumulador
            End If

            glbParametroCampoGerador.vlConteudo = Val(txtVlConteudo.Text)
            glbParametroCampoGerador.inAlinhamento = Mid(cboAlinhamento.Text, 1, 1)
            glbParametroCampoGerador.nrClassificacao = cboNumeroClassificacao.ListIndex
            glbParametroCampoGerador.tpClassificacao = cboTipoClassificacao.ListIndex
            Select Case glbParametroCampoGerador.nrCampoBoletim
                Case 198, 217, 220, 250, 259
                    MontaFormulaEstruturaSalarial()
                Case 9007
                    DescarregaArrayFormula()
                Case Else
                    DescarregaArrayVerba()
            End Select

            Unload6(Me)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shows in txtExemplo how a sample value looks under the selected mask for the field type. On
    ''' success it records the mask text in LocdsMascaraCampo. Memo fields and an empty selection
    ''' leave both unchanged.
    ''' </summary>
    Private Sub ColocaMascaraCampo()
        Dim i As Int16
        Dim str_tmp As String = ""
        Dim K As Int16
        Try

            If cboMascaraCampo.ListIndex = -1 Then
                Exit Sub
            End If

            If glbParametroCampoGerador.tpCampo = "M" Then 'Memo
                Exit Sub
            End If

            i = cboMascaraCampo.ListIndex

            Select Case glbParametroCampoGerador.tpCampo
                Case "D"
                    ' Dates are previewed with today's date. "Nro. Não Formatado" formats it with
                    ' "99999999".
                    str_tmp = Format6(Now, "dd/mm/yyyy", 0, 0)
                    If cboMascaraCampo.List(i) = "Nro. Não Formatado" Then
                        txtExemplo.Text = Format6(str_tmp, "99999999", 0, 0)
                    Else
                        txtExemplo.Text = Format6(str_tmp, cboMascaraCampo.List(i), 0, 0)
                    End If
                Case "N"
                    If Val(mskNrTamanhoCampo.Text) > 18 Then
                        supSMsgBox("Tamanho máximo para um campo numérico é 18 caracteres.", vbExclamation + vbOKOnly)
                        Exit Sub
                    End If
                    ' K counts the decimal digits plus one position for the comma. With size 8 and
                    ' 2 decimals, K is 3, giving "99999" + ",99" = "99999,99", which is eight
                    ' characters.
                    If locNrDecimaisCampo > 0 Then
                        K = locNrDecimaisCampo + 1
                    Else
                        K = 0
                    End If
                    ' If the size is smaller than K, the whole size goes to integer nines. For
                    ' example, size 2 with 2 decimals gives "99,99".
                    If mskNrTamanhoCampo.Text < K Then
                        str_tmp = String6(mskNrTamanhoCampo.Text, "9")
                    Else
                        str_tmp = String6(mskNrTamanhoCampo.Text - K, "9")
                    End If

                    If locNrDecimaisCampo > 0 Then
                        str_tmp = str_tmp + "," + String6(locNrDecimaisCampo, "9")
                    End If
                    Select Case cboMascaraCampo.List(i)
                        Case "Nro. Não Formatado"
                            ' Above 14 positions, the sample is converted with Val, reduced by 10
                            ' and formatted twice. Shorter samples are formatted with "0"
                            ' directly.
                            If Val(mskNrTamanhoCampo.Text) > 14 Then
                                txtExemplo.Text = Format6(Format6(Val(str_tmp) - 10, "#", 0, 0), "0", 0, 0)
                            Else
                                txtExemplo.Text = Format6(str_tmp, "0", 0, 0)
                            End If
                        Case "CPF"
                            txtExemplo.Text = FormataCPF(str_tmp)

                        Case Else
                            txtExemplo.Text = Format6(str_tmp, cboMascaraCampo.List(i), 0, 0)
                    End Select
                Case "A"
                    txtExemplo.Text = "Exemplo"
                    Select Case cboMascaraCampo.List(i)
                        Case "Maiúsculas"
                            txtExemplo.Text = UCase(txtExemplo.Text)
                        Case "Minúsculas"
                            txtExemplo.Text = LCase(txtExemplo.Text)
                        Case "Maiúsculas e Minúsculas"
                            txtExemplo.Text = Converte_Texto(txtExemplo.Text)
                        Case " "
                        Case Else
                            If cboMascaraCampo.ListIndex <> -1 Then
                                ' Other alphanumeric masks are previewed on a string of "X" as
                                ' long as the field size.
                                txtExemplo.Text = String6(mskNrTamanhoCampo.Text, "X")
                                txtExemplo.Text = FormataAlfanumerico(txtExemplo.Text, cboMascaraCampo.List(i))
                            Else
                                txtExemplo.Text = ""
                            End If
                    End Select

            End Select

            LocdsMascaraCampo = cboMascaraCampo.List(i)
        Catch
            ' Any failure while building the preview is treated as a mask that does not suit the
            ' field type. The key code is cleared, focus returns to the mask combo on tab 1, and
            ' the selection is removed.
            supSMsgBox("Máscara selecionada é Inválida para o Tipo de Campo.", vbExclamation + vbOKOnly)
            locKeyCode = 0
            supVoltaCampoComSSTab(picTabs, cboMascaraCampo, 1)
            cboMascaraCampo.ListIndex = -1
        End Try
    End Sub

    ''' <summary>
    ''' Keeps exactly one row marked "S" in campo3 among the locNiveis rows that share the campo1 of
    ''' row PIndex. Position 0 is never scanned.
    ''' </summary>
    Private Sub ConsisteaGrid(PIndex As Object, PValue As Object)

        Dim i As Int16
        Dim inNivel1 As Int16
        Dim inNivel As Int16
        Dim inAchou As Int16

        inAchou = 0

        ' Choosing "S" clears the mark on every row of the group and then marks PIndex. Selecting
        ' a new row therefore moves the mark rather than adding a second one.
        If PValue = "S" Then
            inNivel1 = UBound6(locNiveis, 1)
            For i = 1 To inNivel1
                If locNiveis(PIndex).campo1 = locNiveis(i).campo1 Then
                    locNiveis(i).campo3 = ""
                End If
            Next i
            locNiveis(PIndex).campo3 = "S"
            Exit Sub
        End If

        ' Otherwise the loop finds the group's highest-index row (inNivel) and whether any of its
        ' rows is still marked "S".
        inNivel = 0
        inNivel1 = UBound6(locNiveis, 1)
        For i = 1 To inNivel1
            If locNiveis(PIndex).campo1 = locNiveis(i).campo1 Then
                inNivel = i
                If Trim(locNiveis(i).campo3) = "S" Then
                    inAchou = -1
                End If
            End If
        Next i

        ' When no "S" remains and no row of the group has any non-blank campo3, the mark falls
        ' back to the group's last row.
        If inAchou = 0 Then
            inNivel1 = UBound6(locNiveis, 1)
            For i = 1 To inNivel1
                If locNiveis(PIndex).campo1 = locNiveis(i).campo1 AndAlso Trim(locNiveis(i).campo3) <> "" Then
                    inAchou = -1
                    Exit For
                End If
            Next i

            If inAchou <> -1 Then
                locNiveis(inNivel).campo3 = "S"
            End If

        End If

    End Sub

    ''' <summary>
    ''' Marks the last row of each run of equal campo1 values, walking from the top index down to 1.
    ''' For campo1 values A, A, B at positions 1 to 3: position 3 gets "S", position 2 gets "S" and
    ''' position 1 is cleared. Runs are detected only against the previous row, so matching keys
    ''' that are not adjacent are marked once per run.
    ''' </summary>
    Private Sub ConsisteaGridSetaUltimoNivel()

        Dim i As Int16
        Dim strCampoAnterior As String = ""

        For i = UBound6(locNiveis, 1) To 0 Step -1
            If i > 0 Then
                If locNiveis(i).campo1 <> strCampoAnterior Then
                    strCampoAnterior = locNiveis(i).campo1
                    locNiveis(i).campo3 = "S"
                Else
                    locNiveis(i).campo3 = ""
                End If
            End If
        Next i

    End Sub


    ''' <summary>
    ''' Serialises ArrayFormula into dsFormula as "&amp;", then operator and "CF" code pairs, then
    ''' "#". Entries with an empty campo1 are skipped, and a blank operator becomes "+". For entries
    ''' "A-12" with no operator and "A-7" with "*", the result is "&amp; + CF001200 * CF000700#".
    ''' </summary>
    Private Sub DescarregaArrayFormula()
        Dim strFormula As String
        strFormula = "&"
        For x = 0 To UBound6(ArrayFormula, 1)
            If ArrayFormula(x).campo1 <> "" Then
                If Trim(ArrayFormula(x).campo2) = "" Then
                    strFormula = strFormula + " +"
                Else
                    strFormula = strFormula + " " + ArrayFormula(x).campo2
                End If
                strFormula = strFormula + " CF"
                ' The code is the text after the first "-", padded to four digits and followed by
                ' "00". If there is no "-", InStr returns 0 and the whole campo1 is used.
                strFormula = strFormula + Format6(Mid(ArrayFormula(x).campo1, InStr(ArrayFormula(x).campo1, "-") + 1), "0000", 0, 0)
                strFormula = strFormula + "00"
            End If
        Next x
        ' With no usable entries, the result becomes "& #".
        If strFormula = "&" Then
            strFormula = "& "
        End If

        strFormula = strFormula + "#"
        glbParametroCampoGerador.dsFormula = strFormula
    End Sub

End Class
