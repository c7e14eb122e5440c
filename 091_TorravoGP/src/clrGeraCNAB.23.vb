' Writes the detail records of a payment remittance file from the selected recordset and handles
' the form fields that configure it. ProcessaBanrisul walks snpSelecao and filters each row by
' payment status, by credit-block history and by the checked payment form. It opens and closes
' lots through GeraHeaderLote and GeraTraillerLote, writes each row with GeraDetalheSegmentoA, and
' can mark installments paid. Shared fields tie the parts together: locBanco selects per-bank
' behaviour in the field handlers, loctpConta and locSqRegistro drive lot boundaries, and
' locRejeita carries rejection between the loop and the generator methods. The Enter/Leave
' handlers fill in defaults, validate and space-pad the codes typed into the form.
Imports SULibrary
Imports VBLibrary.VBRUN.CheckBoxConstants

Partial Public Class clrGeraCNAB
    Inherits SULibrary.SUControlador

#Region "Componentes do Formulário"

    ''' <summary>
    ''' Its ListIndex picks the default file name for bank 2 in txtNmArquivo_Enter: 0 gives
    ''' BEMGECRE.TXT, any other value gives BEMGEREC.TXT.
    ''' </summary>
    Public WithEvents cboInForma As SUControls.ISUComboBox

#End Region

    Private Sub ProcessaBanrisul()
        ' Starting at 0 lets the first accepted row simply record its account type without closing
        ' or opening a lot.
        loctpConta = 0
        locAviso = "Aguarde Gravando Arquivo..."
        If SULibrary.modSULIB.supAmbienteDesktop() Then
            pnlProcesso.Caption = locAviso
            Call pnlProcesso.Refresh()
        End If
        ' Counts every row read, skipped ones included, so the progress bar reaches 100% at the
        ' end of the recordset.
        LocCdContador = 0
        Do While Not snpSelecao.EOF()
            ' Yielding to the UI lets a cancel click set locCancela while the loop runs.
            VBLibrary.VB6Methods.DoEvents6()
            '' Controle de Cancelamento
            If locCancela Then
                If SULibrary.modSULIB.supFMsgBox("Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then
                    Exit Do
                End If
                ' A declined confirmation clears the flag so the question is not asked again on
                ' the next row.
                locCancela = False
            End If
            ' A rejected row leaves its key in locchave, so following consecutive rows with the
            ' same key are skipped without being checked again. Once a row is written, locchave is
            ' cleared, so the next row is always evaluated.
            If UCase(locchave) <> UCase(snpSelecao("cdMatricula").Value & snpSelecao("sqContrato").Value & snpSelecao("tpPensao").Value & snpSelecao("cdBeneficiario").Value & snpSelecao("sqHabilitacao").Value) Then
                locchave = snpSelecao("cdMatricula").Value & snpSelecao("sqContrato").Value & snpSelecao("tpPensao").Value & snpSelecao("cdBeneficiario").Value & snpSelecao("sqHabilitacao").Value
                ' ListIndex 0 keeps only rows with inPago = "N" and 1 keeps only the others. Any
                ' other index keeps every row.
                Select Case cboEmissao.ListIndex
                    Case 0 'Imprimir so os Ainda Nao Pagos
                        If snpSelecao("inPago").Value = "N" Then
                        Else
                            GoTo ProximoRegistro
                        End If
                    Case 1 'Imprimir so os Ja Pagos
                        If snpSelecao("inPago").Value <> "N" Then
                        Else
                            GoTo ProximoRegistro
                        End If
                End Select
                ' Controle de Conta bloqueada para Credito
                If glffraCreditoBloqueadoEnable And chkIgnoraBloqueado.Value = vbUnchecked Then
                    ' Reset here because any history row below can set it to -1 and reject the
                    ' beneficiary.
                    locRejeita = 0
                    glbSQL = "SELECT distinct dtFimBloqueio, dtEnvio from HistoricoCreditoBloqueado"
                    ' The competence date is formatted mm/dd/yyyy inside # delimiters for the date
                    ' literal in the SQL text.
                    glbSQL = glbSQL & " Where DtCompetencia  = #" + VBLibrary.VB6Methods.Format6(locDtMovimento, "mm/dd/yyyy", 0, 0) + "#"
                    glbSQL = glbSQL & "   and inCancelado = 0"
                    glbSQL = glbSQL & "   and cdMatricula = " & snpSelecao("cdMatricula").Value
                    glbSQL = glbSQL & "   and sqContrato = " & snpSelecao("sqContrato").Value
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpbloqueado) Then
                        ' A history row rejects when it has no end date, or when its end date is
                        ' on or after a valid credit date. For example, a block ending on the same
                        ' day as mskdtCredito rejects, while one ending the day before passes to
                        ' the send-status test.
                        Do While Not snpbloqueado.EOF()
                            If Not IsDate(snpbloqueado("dtFimBloqueio").Value) Then
                                locRejeita = -1
                                Exit Do
                            ElseIf IsDate(mskdtCredito.Text) Then
                                If CDate(snpbloqueado("dtFimBloqueio").Value) >= CDate(mskdtCredito.FormattedText) Then
                                    locRejeita = -1
                                    Exit Do
                                End If
                            End If
                            ' Index 0 rejects when dtEnvio is not a date and index 1 rejects when
                            ' it is one. The first rejecting history row ends the scan.
                            Select Case cboEmissaoBloq.ListIndex
                                Case 0 'Imprimir so os Ainda Nao Enviados
                                    If Not IsDate(snpbloqueado("dtEnvio").Value) Then
                                        locRejeita = -1
                                        Exit Do
                                    End If
                                Case 1 'Imprimir so os Ja enviados Pagos
                                    If IsDate(snpbloqueado("dtEnvio").Value) Then
                                        locRejeita = -1
                                        Exit Do
                                    End If
                            End Select
                            snpbloqueado.MoveNext()
                        Loop
                    End If
                    snpbloqueado.Close()
                    If locRejeita = -1 Then
                        GoTo ProximoRegistro
                    End If
                End If
                ' The payment-form boxes are tested in order 000, 002, 003 and the first checked
                ' one wins. A filled account-type code restricts that form to rows of that type.
                ' With no box checked, locProcessando keeps its previous value.
                If chkForma_000.Value = vbChecked Then
                    If Trim(mskcdTipoContaCorrente_000.Text) <> "" Then
                        If Val(snpSelecao("cdTipoContaCorrente").Value) = Val(mskcdTipoContaCorrente_000.Text) Then
                            locProcessando = "CREDITO"
                        Else
                            GoTo ProximoRegistro
                        End If
                    Else
                        locProcessando = "CREDITO"
                    End If
                ElseIf chkForma_002.Value = vbChecked Then
                    If Trim(mskcdTipoContaCorrente_002.Text) <> "" Then
                        If Val(snpSelecao("cdTipoContaCorrente").Value) = Val(mskcdTipoContaCorrente_002.Text) Then
                            locProcessando = "DOC"
                        Else
                            GoTo ProximoRegistro
                        End If
                    Else
                        locProcessando = "DOC"
                    End If
                ElseIf chkForma_003.Value = vbChecked Then
                    If Trim(mskcdTipoContaCorrente_003.Text) <> "" Then
                        If Val(snpSelecao("cdTipoContaCorrente").Value) = Val(mskcdTipoContaCorrente_003.Text) Then
                            locProcessando = "OP"
                        Else
                            GoTo ProximoRegistro
                        End If
                    Else
                        locProcessando = "OP"
                    End If
                End If

                ' When the account type changes, the open lot is closed (only if records were
                ' already written) and a new lot header is emitted. For example, types 1, 1, 2
                ' produce one trailer and one header before the third detail.
                If loctpConta = 0 Then
                    loctpConta = snpSelecao("cdTipoContaCorrente").Value
                ElseIf loctpConta <> snpSelecao("cdTipoContaCorrente").Value Then
                    loctpConta = snpSelecao("cdTipoContaCorrente").Value
                    If locSqRegistro > 0 Then
                        GeraTraillerLote()
                    End If
                    GeraHeaderLote()
                End If

                ' Cleared before generating so only a rejection raised by GeraDetalheSegmentoA
                ' blocks the installment update below.
                locRejeita = 0
                GeraDetalheSegmentoA()
                locchave = ""
                If locRejeita <> -1 Then
                    If chkAtualiza.Value = vbChecked Then
                        AtualizaParcela(snpSelecao("DtPagamento").Value)
                    End If
                End If
            End If
ProximoRegistro:
            Call snpSelecao.MoveNext()

            LocCdContador = LocCdContador + 1
            If SULibrary.modSULIB.supAmbienteDesktop() Then
                Me.pnlProcesso.Caption = Me.locAviso
                Call Me.pnlProcesso.Refresh()
            End If
            ' Percentage of rows read, e.g. 50 of 200 gives 25.
            glbItemSelect = LocCdContador * 100 / snpSelecao.RecordCount
            pnlProgresso.FloodPercent = CShort(glbItemSelect)
        Loop
    End Sub

    ''' <summary>
    ''' Fills the combo with TipoCalculo descriptions, leaving out code 11, in descending code
    ''' order. Through the ByRef arguments it returns the code and list position of the "Folha
    ''' Mensal" item. If the query fails, nothing changes. If the table is empty, the outputs become
    ''' 0 and -1. If no "Folha Mensal" row exists, the outputs keep their incoming values.
    ''' </summary>
    Private Sub TpCalculoCarregarTabela(ByVal PCombo As VBLibrary.VB6ComboBox, ByRef RCodTpCalculo As Short, ByRef RListIndex As Short)
        glbSQL = "SELECT * FROM TipoCalculo"
        glbSQL = glbSQL & " WHERE cdtipoCalculo <> 11"
        glbSQL = glbSQL & " ORDER BY cdtipoCalculo DESC"
        '
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
        If glbSnapShot.EOF Then
            RCodTpCalculo = 0
            RListIndex = -1
        End If
        ' Starts at -1 so the first added item gets index 0, matching its position in the combo.
        Dim I As Short = -1
        Call PCombo.Clear()
        Do While Not glbSnapShot.EOF()
            I = I + 1
            Call PCombo.AddItem(glbSnapShot("dsTipoCalculo").Value, -1)
            If glbSnapShot("dsTipoCalculo").Value = "Folha Mensal" Then
                RCodTpCalculo = glbSnapShot("cdTipoCalculo").Value
                RListIndex = I
            End If
            glbSnapShot.MoveNext()
        Loop
        '
        Call glbSnapShot.Close()
    End Sub

    Public Sub txtCdCompensacao_Leave()
        ' Errors are passed to supTrataErro and the handler then leaves through Trata_Fim.
        On Error GoTo Trata_Erro

        ' Bank 8 skips validation and trimming of the compensation code.
        If locBanco = 8 Then
        Else
            If Not supValidaCampo((txtCdCompensacao)) Then Exit Sub

            txtCdCompensacao.Text = RTrim(txtCdCompensacao.Text)
        End If

Trata_Fim:
        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
        Resume Trata_Fim
    End Sub

    ''' <summary>
    ''' Index selects one of five operation-code fields. A checked form gets a default code when
    ''' empty ("01", "05", "03", "10" for indexes 0 to 3) and is enabled. An unchecked form is
    ''' cleared, disabled and left.
    ''' </summary>
    Private Sub txtCdOperacaoEnter(ByVal index As Integer, ByVal txtCdOperacao As SUControls.SUMask, ByVal btnSelecaoTipoConta As SUControls.SUFocusButton, ByVal chkForma As SUControls.SUCheckBox)
        On Error GoTo Trata_Erro

        ' When the account-type selection button shows QBColor(9) as its back colour, the field is
        ' left untouched.
        If VBLibrary.VB6Support.ToOleColor6(btnSelecaoTipoConta.BackColor) = QBColor(9) Then Exit Sub
        If index = 0 Then
            If chkForma.Value = vbChecked Then
                If txtCdOperacao.Text = "" Then
                    txtCdOperacao.Text = "01"
                End If
                txtCdOperacao.Enabled = True
            Else
                txtCdOperacao.Text = ""
                txtCdOperacao.Enabled = False
                Exit Sub
            End If
        End If
        If index = 1 Then
            ' Banks 11 and 12 move focus to another form checkbox instead of editing this field.
            If locBanco = 11 Then
                Call supVoltaCampo(chkForma_004)
                Exit Sub
            ElseIf locBanco = 12 Then
                Call supVoltaCampo(chkForma_002)
                Exit Sub
            End If
            If chkForma.Value = vbChecked Then
                If txtCdOperacao.Text = "" Then
                    txtCdOperacao.Text = "05"
                End If
                txtCdOperacao.Enabled = True
            Else
                txtCdOperacao.Text = ""
                txtCdOperacao.Enabled = False
                Exit Sub
            End If
        End If
        If index = 2 Then
            If locBanco = 11 Then
                Call supVoltaCampo(chkForma_004)
                Exit Sub
            End If
            If chkForma.Value = vbChecked Then
                If txtCdOperacao.Text = "" Then
                    txtCdOperacao.Text = "03"
                End If
                txtCdOperacao.Enabled = True
            Else
                txtCdOperacao.Text = ""
                txtCdOperacao.Enabled = False
                Exit Sub
            End If
        End If
        If index = 3 Then
            If locBanco = 11 Then
                Call supVoltaCampo(chkForma_004)
                Exit Sub
            End If
            If chkForma.Value = vbChecked Then
                If txtCdOperacao.Text = "" Then
                    txtCdOperacao.Text = "10"
                End If
                txtCdOperacao.Enabled = True
            Else
                txtCdOperacao.Text = ""
                txtCdOperacao.Enabled = False
                Exit Sub
            End If
        End If
        ' For index 4, every bank other than 11 sends focus straight to txtNrContaSegB.
        If index = 4 Then
            If locBanco <> 11 Then
                Call supVoltaCampo(txtNrContaSegB)
                Exit Sub
            End If
            If locBanco <> 12 Then Exit Sub
            If chkForma.Value = vbChecked Then
                If txtCdOperacao.Text = "" Then
                    txtCdOperacao.Text = "04"
                End If
                txtCdOperacao.Enabled = True
            Else
                txtCdOperacao.Text = ""
                txtCdOperacao.Enabled = False
            End If
        End If

Trata_Fim:
        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
        Resume Trata_Fim
    End Sub

    ''' <summary>
    ''' Validation mirrors the Enter handler's bank rules. Index 4 is checked only for bank 11,
    ''' index 2 is ignored for bank 12, and an unchecked form is never validated.
    ''' </summary>
    Private Sub txtCdOperacaoLeave(ByVal Index As Integer, ByVal chkForma As SUControls.SUCheckBox, ByVal txtCdOperacao As SUControls.SUMask)
        On Error GoTo Trata_Erro

        If Index = 4 Then
            If locBanco <> 11 Then
                Exit Sub
            End If
        End If
        If Index = 2 And locBanco = 12 Then Exit Sub
        If chkForma.Value <> vbChecked Then Exit Sub
        If Not supValidaCampo((txtCdOperacao)) Then Exit Sub

        txtCdOperacao.Text = LTrim(txtCdOperacao.Text)
        txtCdOperacao.Text = TrataNulo(txtCdOperacao.Text, "S")
        ' Two-character codes get a trailing space to fill three positions, e.g. "01" becomes "01
        ' ". Other lengths are kept as typed.
        txtCdOperacao.Text = If(VBLibrary.VB6Methods.Len6(txtCdOperacao.Text) = 2, txtCdOperacao.Text & " ", txtCdOperacao.Text)

Trata_Fim:
        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
        Resume Trata_Fim
    End Sub

    Private Sub txtCdOperacao_Leave(ByRef Index As Short)

    End Sub

    Public Sub txtDigitoAgencia_Leave()
        On Error GoTo Trata_Erro

        If Not supValidaCampo((txtDigitoAgencia)) Then Exit Sub

        txtDigitoAgencia.Text = LTrim(txtDigitoAgencia.Text)
        txtDigitoAgencia.Text = TrataNulo(txtDigitoAgencia.Text, "S")

        ' A one-character agency digit is padded with a space to two positions, e.g. "7" becomes
        ' "7 ".
        txtDigitoAgencia.Text = If(VBLibrary.VB6Methods.Len6(txtDigitoAgencia.Text) = 1, txtDigitoAgencia.Text & " ", txtDigitoAgencia.Text)

Trata_Fim:
        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
        Resume Trata_Fim
    End Sub

    Public Sub txtDigitoAgenciaContaREAL_Enter()
        On Error GoTo Trata_Erro

        ' This field is only used for bank 11; every other bank moves focus on to the file
        ' sequence number.
        If locBanco = 11 Then
        Else
            Call supVoltaCampo(txtNrSqArquivo)
        End If

Trata_Fim:
        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
        Resume Trata_Fim
    End Sub

    Public Sub txtDigitoAgenciaContaREAL_Leave()
        On Error GoTo Trata_Erro

        ' Validation and padding apply only to bank 11, matching the Enter handler that skips this
        ' field for other banks.
        If locBanco <> 11 Then Exit Sub
        If Not supValidaCampo((txtDigitoAgenciaContaREAL)) Then Exit Sub

        txtDigitoAgenciaContaREAL.Text = LTrim(txtDigitoAgenciaContaREAL.Text)
        txtDigitoAgenciaContaREAL.Text = TrataNulo(txtDigitoAgenciaContaREAL.Text, "S")

        txtDigitoAgenciaContaREAL.Text = If(VBLibrary.VB6Methods.Len6(txtDigitoAgenciaContaREAL.Text) = 1, txtDigitoAgenciaContaREAL.Text & " ", txtDigitoAgenciaContaREAL.Text)

Trata_Fim:
        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
        Resume Trata_Fim
    End Sub

    Public Sub txtDigitoConta_Leave()
        On Error GoTo Trata_Erro

        If Not supValidaCampo((txtDigitoConta)) Then Exit Sub

        txtDigitoConta.Text = LTrim(txtDigitoConta.Text)
        txtDigitoConta.Text = TrataNulo(txtDigitoConta.Text, "S")

        ' Pads a one-character account digit to two positions with a trailing space.
        txtDigitoConta.Text = If(VBLibrary.VB6Methods.Len6(txtDigitoConta.Text) = 1, txtDigitoConta.Text & " ", txtDigitoConta.Text)

Trata_Fim:
        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
        Resume Trata_Fim
    End Sub

    Public Sub txtNmArquivo_Enter()
        On Error GoTo Trata_Erro

        ' A default name is chosen from locBanco only when none is set yet, so a name already in
        ' locNmArquivo is kept. Banks outside 0 to 19 leave it blank.
        If Trim(locNmArquivo) = "" Then
            If locBanco = 0 Then
                locNmArquivo = "BBRASIL.TXT"
            End If
            If locBanco = 1 Then
                locNmArquivo = "BANERJ.TXT"
            End If
            If locBanco = 2 Then
                If cboInForma.ListIndex = 0 Then
                    locNmArquivo = "BEMGECRE.TXT"
                Else
                    locNmArquivo = "BEMGEREC.TXT"
                End If
            End If
            If locBanco = 3 Then
                ' Takes at most six characters of the agreement number and zero-pads them, e.g.
                ' "123" gives AE000123.AGL.
                locNmArquivo = "AE" & VBLibrary.VB6Methods.Format6(Mid(Trim(txtNrConvenioEmpresa.Text), 1, 6), "000000", 0, 0) & ".AGL"
            End If
            If locBanco = 4 Then
                locNmArquivo = "ITAU.TXT"
            End If
            If locBanco = 5 Then
                locNmArquivo = "NOSSACAI.TXT"
            End If
            If locBanco = 6 Then
                locNmArquivo = "SANT353.TXT"
            End If
            If locBanco = 7 Then
                locNmArquivo = "SANT424.TXT"
            End If
            If locBanco = 8 Then
                locNmArquivo = "HSBC.TXT"
            End If
            If locBanco = 9 Then
                locNmArquivo = "SANT008.TXT"
            End If
            If locBanco = 10 Then
                locNmArquivo = "BCN.TXT"
            End If
            If locBanco = 11 Then
                locNmArquivo = "REAL.TXT"
            End If
            If locBanco = 12 Then
                locNmArquivo = "BANRISUL.TXT"
            End If
            If locBanco = 13 Then
                locNmArquivo = "UNIBANCO.TXT"
            End If
            If locBanco = 14 Then
                locNmArquivo = "SANTBANE.TXT"
            End If
            If locBanco = 15 Then
                ' Combines today's date as ddmmyyyy with the agreement and file sequence numbers,
                ' each zero-padded to six digits.
                locNmArquivo = "ACC." & VBLibrary.VB6Methods.Format6(Now, "ddmmyyyy", 0, 0) & "." & VBLibrary.VB6Methods.Format6(txtNrConvenioEmpresa.Text, "000000", 0, 0) & "." & VBLibrary.VB6Methods.Format6(txtNrSqArquivo.Text, "000000", 0, 0) & ".REM"
            End If
            If locBanco = 16 Then
                locNmArquivo = "SUDAMERIS.TXT"
            End If
            If locBanco = 17 Then 'MERCANTIL
                locNmArquivo = "MERCANTIL.TXT"
            End If
            If locBanco = 18 Then
                locNmArquivo = "AMAZONIA.txt"
            End If
            If locBanco = 19 Then
                locNmArquivo = "SICREDI.txt"
            End If

        End If
        ' Adds a backslash only when the directory lacks one, so "C:\Arq" and "C:\Arq\" both yield
        ' "C:\Arq\ITAU.TXT".
        If Strings.Right(locnmDir, 1) = "\" Then
            txtNmArquivo.Text = locnmDir & locNmArquivo
        Else
            txtNmArquivo.Text = locnmDir & "\" & locNmArquivo
        End If

Trata_Fim:
        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
        Resume Trata_Fim
    End Sub

    Public Sub txtNmArquivo_KeyPress(ByRef KeyAscii As Short)
        On Error GoTo Trata_Erro

        ' Allows backspace, tab, '.', digits, ':', letters and '\'. Any other key is cancelled by
        ' setting KeyAscii to 0, which also blocks spaces in the path.
        Select Case KeyAscii
            Case 8
            Case 9
            Case 46
            Case 48 To 57
            Case 58
            Case 65 To 90
            Case 92
            Case 97 To 122
            Case Else : KeyAscii = 0
        End Select

Trata_Fim:
        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
        Resume Trata_Fim
    End Sub

End Class
