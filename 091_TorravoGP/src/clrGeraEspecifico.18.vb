' Controller logic for a screen that builds a bank credit file. It looks up a municipality name,
' fills the calculation-type combo and preselects "Folha Mensal", and shows only the tab for the
' chosen bank. It also cleans up and checks text fields when focus enters or leaves them, and
' splits a chosen save path into a directory and a file name. The Leave handlers each pass their
' field to supValidaCampo and stop when it returns False. Each event handler sends exceptions to
' supTrataErro. Shared state is locRetorno for mask removal, glfBancoSelecionado for the tab, and
' locnmDir and locNmArquivo for the last chosen path.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Partial Public Class clrGeraEspecifico
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Receives the second argument of supTiraMascara in the two value-range Enter handlers; no
    ''' other shown code reads it.
    ''' </summary>
    Private locRetorno As Short
    ''' <summary>
    ''' One-based tab number of the selected bank, computed as the combo ListIndex plus 1.
    ''' </summary>
    Private glfBancoSelecionado As Short

    ''' <summary>
    ''' Returns "" when the recordset cannot be created or no row matches. Each key goes through
    ''' Val, so non-numeric text becomes 0 and "12ab" becomes 12 before it reaches the SQL.
    ''' </summary>
    Private Function ProcuraMunicipio(cdPais As Object, cdUF As Object, cdMunicipio As Object) As String
        'Deve ser usada para retornar a Descrição de Município
        Dim rstMunicipio As DAORecordset
        ProcuraMunicipio = ""
        glbSQL = "SELECT nmMunicipio FROM Municipio WHERE cdPais = " & Val(cdPais) & " and cdUF = " & Val(cdUF) & " and cdMunicipio = " & Val(cdMunicipio)
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, rstMunicipio) Then Exit Function
        If Not rstMunicipio.EOF Then ProcuraMunicipio = rstMunicipio("nmMunicipio").Value
        ' Close is reached only on the success path; the early Exit Function at the create call
        ' leaves nothing to close.
        rstMunicipio.Close()
    End Function

    ''' <summary>
    ''' Fills PCombo with every calculation type except code 11, highest code first. It returns, by
    ''' reference, the code and list position of the row described exactly as "Folha Mensal". An
    ''' empty table sets them to 0 and -1. If the table has rows but none matches, the caller's
    ''' values are left as they were.
    ''' </summary>
    Private Sub TpCalculoCarregarTabela(PCombo As VB6ComboBox, ByRef RCodTpCalculo As Short, ByRef RListIndex As Short)

        Dim lngCont As Short
        'Rotina de carregamento
        glbSQL = "SELECT * FROM TipoCalculo WHERE cdtipoCalculo <> 11 ORDER BY cdtipoCalculo DESC"
        ' No recordset argument is passed here, so the rows are read from the shared glbSnapShot.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
        If glbSnapShot.EOF Then
            RCodTpCalculo = 0
            RListIndex = -1
        End If
        ' Starts at -1 so the first item added counts as position 0; after Clear, the counter
        ' tracks the zero-based position of each item in the combo.
        lngCont = -1
        PCombo.Clear()
        While Not glbSnapShot.EOF
            lngCont = lngCont + 1
            PCombo.AddItem(glbSnapShot("dsTipoCalculo").Value, -1)
            If glbSnapShot("dsTipoCalculo").Value = "Folha Mensal" Then
                RCodTpCalculo = glbSnapShot("cdTipoCalculo").Value
                RListIndex = lngCont
            End If
            glbSnapShot.MoveNext()
        End While
        glbSnapShot.Close()

    End Sub


    Public Sub txtcdLancamento_Leave()

        Try
            If Not supValidaCampo(txtcdLancamento) Then Exit Sub

            ' RTrim removes only trailing spaces, so leading spaces the user typed are kept.
            txtcdLancamento.Text = RTrim(txtcdLancamento.Text)

        Catch excErro As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub txtcdOperacaoCCFilial_Leave()

        Try
            If Not supValidaCampo(txtcdOperacaoCCFilial) Then Exit Sub

        Catch excErro As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub txtdsDocto_Leave()

        Try
            If Not supValidaCampo(txtdsDocto) Then Exit Sub

            txtdsDocto.Text = RTrim(txtdsDocto.Text)

        Catch excErro As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub txtMotivoPagamento_Leave()

        Try
            If Not supValidaCampo(txtMotivoPagamento) Then Exit Sub

            '"O campo deve, obrigatoriamente, ter, no mínimo, 20 carateres."
            If Trim(txtMotivoPagamento.Text) <> "" Then
                ' An empty field passes. Otherwise the trimmed length must be at least 20: "
                ' pagamento  " trims to 9 characters, so the user gets the message and focus goes
                ' back to the field.
                If VB6Methods.Len6(Trim(txtMotivoPagamento.Text)) < 20 Then
                    supSMsgBox("O conteúdo deve ter no mínimo 20 caracteres.", vbExclamation)
                    supVoltaCampo(txtMotivoPagamento)
                End If
            End If

        Catch excErro As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub txtNmChaveAtual_Leave()

        Try
            If Not supValidaCampo(txtNmChaveAtual) Then Exit Sub

            txtNmChaveAtual.Text = RTrim(txtNmChaveAtual.Text)

        Catch excErro As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub txtNmChaveFutura_Leave()

        Try
            If Not supValidaCampo(txtNmChaveFutura) Then Exit Sub

            txtNmChaveFutura.Text = RTrim(txtNmChaveFutura.Text)

        Catch excErro As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub txtNrAgenciadebito_Leave()

        Try
            If Not supValidaCampo(txtNrAgenciadebito) Then Exit Sub

            txtNrAgenciadebito.Text = RTrim(txtNrAgenciadebito.Text)

        Catch excErro As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub txtNrAgenciaDebitoOBN_Leave()

        Try
            If Not supValidaCampo(txtNrAgenciaDebitoOBN) Then Exit Sub

            ' An empty field becomes "0" before trimming. A field holding only spaces is not empty
            ' here, so RTrim leaves it as "" rather than "0".
            If txtNrAgenciaDebitoOBN.Text = "" Then txtNrAgenciaDebitoOBN.Text = "0"
            txtNrAgenciaDebitoOBN.Text = RTrim(txtNrAgenciaDebitoOBN.Text)

        Catch excErro As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub txtNrAgenciaOBN_Leave()

        Try
            If Not supValidaCampo(txtNrAgenciaOBN) Then Exit Sub

            txtNrAgenciaOBN.Text = RTrim(txtNrAgenciaOBN.Text)

        Catch excErro As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub txtnrArquivo_Enter()

        Try
            ' Entering an empty file number field fills in 1 as the starting value.
            If txtnrArquivo.Text = "" Then txtnrArquivo.Text = "1"

        Catch excErro As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub txtnrArquivo_Leave()

        Try
            If Not supValidaCampo(txtnrArquivo) Then Exit Sub

            txtnrArquivo.Text = RTrim(txtnrArquivo.Text)

        Catch excErro As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub txtNrBancoDestino_Leave()

        Try
            If Not supValidaCampo(txtNrBancoDestino) Then Exit Sub

            txtNrBancoDestino.Text = RTrim(txtNrBancoDestino.Text)

        Catch excErro As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub txtNrContaDebito_Leave()

        Try
            If Not supValidaCampo(txtNrContaDebito) Then Exit Sub

            txtNrContaDebito.Text = RTrim(txtNrContaDebito.Text)

        Catch excErro As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub txtNrContaOBN_Leave()

        Try
            If Not supValidaCampo(txtNrContaOBN) Then Exit Sub

            If txtNrContaOBN.Text = "" Then txtNrContaOBN.Text = "0"
            txtNrContaOBN.Text = RTrim(txtNrContaOBN.Text)

        Catch excErro As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub txtNrContratoOBN_Leave()

        Try
            If Not supValidaCampo(txtNrContratoOBN) Then Exit Sub

            txtNrContratoOBN.Text = RTrim(txtNrContratoOBN.Text)

        Catch excErro As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub txtnrConvenio_Enter()

        Try
            ' With the SIACC option selected, a six-character agreement gets "020001" appended, so
            ' "123456" becomes "123456020001". With the option cleared, anything longer than six
            ' characters is cut back to its first six, which restores "123456".
            If optSIACC.Value Then

                If VB6Methods.Len6(Trim(txtnrConvenio.Text)) = 6 Then
                    txtnrConvenio.Text = Trim(txtnrConvenio.Text) & "020001"
                End If

            Else
                If VB6Methods.Len6(Trim(txtnrConvenio.Text)) > 6 Then
                    txtnrConvenio.Text = Mid(Trim(txtnrConvenio.Text), 1, 6)
                End If
            End If

        Catch excErro As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub txtnrConvenio_Leave()

        Try

            If Not supValidaCampo(txtnrConvenio) Then Exit Sub

        Catch excErro As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub txtNrOBOBN_Leave()

        Try
            If Not supValidaCampo(txtNrOBOBN) Then Exit Sub

            txtNrOBOBN.Text = RTrim(txtNrOBOBN.Text)

        Catch excErro As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub txtNrRemessa_Leave()

        Try
            ' When the second bank in the combo is selected, focus is sent to the debit agency
            ' field; the remessa field is still validated and trimmed afterwards.
            If cboInBanco.ListIndex = 1 Then supVoltaCampo(txtNrAgenciadebito)
            If Not supValidaCampo(txtNrRemessa) Then Exit Sub

            txtNrRemessa.Text = RTrim(txtNrRemessa.Text)

        Catch excErro As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub txtNrRemessaOBN_Leave()

        Try
            If Not supValidaCampo(txtNrRemessaOBN) Then Exit Sub

            txtNrRemessaOBN.Text = RTrim(txtNrRemessaOBN.Text)

        Catch excErro As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub txtNrREOBN_Leave()

        Try
            If Not supValidaCampo(txtNrREOBN) Then Exit Sub

            txtNrREOBN.Text = RTrim(txtNrREOBN.Text)

        Catch excErro As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub txtNrSetor_Leave()

        Try
            If Not supValidaCampo(txtNrSetor) Then Exit Sub

            txtNrSetor.Text = RTrim(txtNrSetor.Text)

        Catch excErro As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub txtVlFaixaAte_Enter()

        Try
            ' Removes the display mask on entry so the user edits the bare number.
            txtVlFaixaAte.Text = supTiraMascara(txtVlFaixaAte.Text, locRetorno)

        Catch excErro As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub


    ''' <summary>
    ''' Forwards every key press to the shared special-key check for this field.
    ''' </summary>
    Public Sub txtVlFaixaAte_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            supVerificaTeclasEspeciais(txtVlFaixaAte, KeyCode)

        Catch excErro As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub txtVlFaixaAte_Leave()

        Try
            If Not supValidaCampo(txtVlFaixaAte) Then Exit Sub

            If txtVlFaixaAte.Text = "" Then
                ' An empty upper bound becomes the largest range value, written with a comma as
                ' the decimal separator like the "0,00" default of the start field.
                txtVlFaixaAte.Text = "99999999999,99"

            End If
            If txtVlFaixaDe.Text <> "" Then
                If txtVlFaixaAte.Text = "" Then
                    supSMsgBox("Informe Valor final.", vbCritical)
                    supVoltaCampo(txtVlFaixaAte)
                    Exit Sub
                End If
            End If

            ' An upper bound with an empty start value sends focus back to the start field.
            If txtVlFaixaAte.Text <> "" Then
                If txtVlFaixaDe.Text = "" Then
                    supSMsgBox("Informe Valor início.", vbCritical)
                    supVoltaCampo(txtVlFaixaDe)
                    Exit Sub
                End If
            End If

            ' Only a start value above zero is compared with the end. For example, start "500,00"
            ' and end "100,00" makes CDbl(start) exceed CDbl(end), so the user gets the message
            ' and focus goes back to the start field.
            If txtVlFaixaDe.Text > 0 Then
                If CDbl(txtVlFaixaDe.Text) > CDbl(txtVlFaixaAte.Text) Then
                    supSMsgBox("Valor de início maior que final.", vbCritical)
                    supVoltaCampo(txtVlFaixaDe)
                    Exit Sub
                End If
            End If


        Catch excErro As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub txtVlFaixaDe_Enter()

        Try
            txtVlFaixaDe.Text = supTiraMascara(txtVlFaixaDe.Text, locRetorno)

        Catch excErro As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub txtVlFaixaDe_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            supVerificaTeclasEspeciais(txtVlFaixaDe, KeyCode)

        Catch excErro As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub txtVlFaixaDe_Leave()

        Try
            If Not supValidaCampo(txtVlFaixaDe) Then Exit Sub

            If txtVlFaixaDe.Text = "" Then
                ' An empty start value becomes "0,00", which is not above zero, so the upper-bound
                ' handler then skips the start-versus-end comparison.
                txtVlFaixaDe.Text = "0,00"
            End If

        Catch excErro As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Does nothing when no bank is selected. Otherwise it hides tabs 1 to 8, shows only the bank's
    ''' tab and switches to tab 0, which the loop never hides. ListIndex 2, for example, leaves only
    ''' tab 3 visible among tabs 1 to 8.
    ''' </summary>
    Private Sub subAtualizaBancoSelecionado()
        If cboInBanco.ListIndex = -1 Then
            Exit Sub
        End If
        glfBancoSelecionado = cboInBanco.ListIndex + 1
        Dim idx As Short
        For idx = 1 To 8
            picTabs.set_TabVisible(idx, False)
        Next
        picTabs.set_TabVisible(glfBancoSelecionado, True)
        TrocaTab(picTabs, 0)
    End Sub

    ''' <summary>
    ''' Blocks leaving the current tab while ValidaTab reports the form invalid.
    ''' </summary>
    Public Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)

        Try
            If Not ValidaTab(Form, picTabs) Then Cancel = True

        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Opens the save dialog (Action 2). CancelError makes a cancel raise an error, which On Error
    ''' Resume Next absorbs. The field text is replaced only when Err.Number is 0, so a cancel keeps
    ''' the previous path.
    ''' </summary>
    Public Sub txtNmArquivo_001_ButtonClick()
        On Error Resume Next

        cmdAchaArquivo.FileName = If(locNmArquivo <> "", locNmArquivo, "*.TXT")
        cmdAchaArquivo.Filter = "Arq. créd. Banc. (*.TXT)|*.TXT|Arq. créd. Banc. (*.REM)|*.REM|Todos os arquivos (*.*)|*.*"
        cmdAchaArquivo.FilterIndex = 1
        cmdAchaArquivo.CancelError = True
        cmdAchaArquivo.DefaultExt = ".txt;.rem"
        cmdAchaArquivo.InitDir = If(locnmDir <> "", locnmDir, VB6VariantMethods.CurDir6(""))
        cmdAchaArquivo.FileName = locNmArquivo
        cmdAchaArquivo.DialogTitle = "Salvar Como"
        cmdAchaArquivo.Action = 2

        If Err.Number = 0 Then
            txtNmArquivo_001.Text = cmdAchaArquivo.FileName
        End If
        ' Both parts are reset to a single space before the path is parsed again.
        locnmDir = " "
        locNmArquivo = " "
        Dim i As Short
        ' Scans from the end, so the first hit is the last backslash. "C:\dados\rem.txt" gives the
        ' directory "C:\dados\" (trailing backslash kept) and the file name "rem.txt". With no
        ' backslash, both parts stay a single space.
        For i = VB6Methods.Len6(txtNmArquivo_001.Text) To 1 Step -1
            If InStr(i, txtNmArquivo_001.Text, "\", CompareMethod.Text) > 0 Then
                locnmDir = Mid(txtNmArquivo_001.Text, 1, InStr(i, txtNmArquivo_001.Text, "\", CompareMethod.Text))
                locNmArquivo = Mid(txtNmArquivo_001.Text, VB6Methods.Len6(locnmDir) + 1, VB6Methods.Len6(txtNmArquivo_001.Text))
                Exit For
            End If
        Next
        If locNmArquivo = "" Then locNmArquivo = txtNmArquivo_001.Text

        ' Names starting with "." or "\." are refused, and focus goes back to the field.
        If Left(locNmArquivo, 1) = "." Or Left(locNmArquivo, 2) = "\." Then
            supSMsgBox("Nome do arquivo inválido.", vbCritical)
            supVoltaCampo(txtNmArquivo_001)
        Else
            ' Fills a blank directory with the current directory and a blank name with the whole
            ' field text. This covers the case where the text holds no backslash.
            If Trim(locnmDir) = "" Then locnmDir = VB6VariantMethods.CurDir6("")
            If Trim(locNmArquivo) = "" Then locNmArquivo = txtNmArquivo_001.Text
            ' Focus returns to the field in both branches.
            supVoltaCampo(txtNmArquivo_001)
        End If
    End Sub
End Class
