' Event handlers for a form that sets up generation of a text integration file for a competence
' month. Form_Load seeds the employee-selection options and the competence from glbDtRef. The
' Seleciona dialog can then change the competence, and the file button suggests a name built from
' it. Limpa resets the screen and disables Gera. Both cancel handlers set the shared loccancela
' flag, and Form_Unload saves a changed matricula prefix. funTiraAcentuacao turns a line into
' uppercase printable ASCII.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Class frmFuPrGera
    Inherits Torravo.GP.frmBase


    ''' <summary>
    ''' TesteTpCalculo only runs when supValidaCampo accepts the combo, so leaving it with an
    ''' invalid value skips the type test.
    ''' </summary>
    Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave
        Try
            If Not supValidaCampo(cboTipoCalculo) Then
                Exit Sub
            End If

            TesteTpCalculo()

            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub txtNMArquivo_ButtonClick() Handles txtNMArquivo.ButtonClick
        Dim flags As Integer
        Dim defResp As String
        Dim title As String
        Dim Filtro As String
        Dim defExt As Short
        Dim defFilter As String
        Try
            DoEvents6()

            flags = 2048

            defExt = 1

            defResp = "TXT"
            ' The default name is rebuilt from the current competence on every click, using month
            ' and two-digit year: month 03 of a year ending 24 gives "Fupr0324", and the suggested
            ' file becomes "Fupr0324.TXT".
            locTxtNomeArq = "Fupr" & Format6(locDtCompetencia, "mmyy", 0, 0)

            Filtro = locTxtNomeArq & ".TXT"
            title = "Nome do Arquivo para Integração "
            defFilter = "Arq. p/Integração (*.TXT)"

            ' If the dialog returns False, the box is cleared rather than keeping an earlier path;
            ' otherwise the path is read from cmd.FileName.
            If Not Seleciona_Arquivo(flags, defResp, Filtro, title, defExt, defFilter, 1S) Then
                txtNMArquivo.Text = ""
            Else
                txtNMArquivo.Text = cmd.FileName
            End If

            supVoltaCampo(sbbButtonBar)

            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Button-bar events are dispatched by name; only "Seleciona" and "Gera" are handled, and any
    ''' other name does nothing. Errors here are shown as a translated message box instead of going
    ''' to supTrataErro.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
                Case "Gera"
                    gera()

            End Select
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Private Sub cmdCancela_Click()
        Try
            loccancela = True
            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Try
            ' Answering No sets loccancela back to False, so this also withdraws a cancel
            ' requested earlier.
            If (supFMsgBox("M0001 - Confirma o cancelamento?", vbQuestion Or vbYesNo, 0)) = vbYes Then
                loccancela = True
            Else
                loccancela = False
            End If
            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
        Try
            ' Shows the normal pointer over the cancel button even while the rest of the screen
            ' shows the hourglass.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try

            ' CarregaVariaveis runs after the form is cleared so the loaded values, such as
            ' loccdPrefixoMatricula, refill the cleared controls. The competence is then taken
            ' again from the last selection's dtDe and kept locked.
            Call LimpaFormNovo(Me)

            Call CarregaVariaveis()

            mskdtCompetencia.Text = Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)

            mskdtCompetencia.Enabled = False

            locVerbaquivo.Value = ""
            LocTotalReg = 0

            mskcdPrefixoMatricula.Text = loccdPrefixoMatricula

            locTxtNomeArq = ""
            txtNMArquivo.Text = ""

            ' After a reset, Gera stays disabled.
            Me.sbbButtonBar.ButtonEnabled("Gera") = False

            supVoltaCampo(cboTipoCalculo)

            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdSeleciona_Click()
        Try

            ' These are the same option values Form_Load sets, so every opening of the selection
            ' dialog starts with the same display options.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"

            Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)


            mskdtCompetencia.Text = Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
            ' The competence becomes the first day of the chosen month: "03/2024" from the mask
            ' gives "01/03/2024".
            locDtCompetencia = "01/" & mskdtCompetencia.FormattedText

            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True (-1 in a Short) unless a check fails. Checks run in order and stop at the first
    ''' failure, which shows a message, returns 0 and puts focus back on the Seleciona button.
    ''' </summary>
    Private Function ConsisteData(ByVal parNomeCampo As String) As Short
        ConsisteData = True

        If Not IsDate6("01/" & mskdtCompetencia.FormattedText) Then
            Call supSMsgBox("Data referência inválida!", vbExclamation)
            ConsisteData = False
            supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
            Exit Function
        End If

        ' Reads the first two characters of mm/yyyy as the month; anything above 12 is rejected.
        If Val(Mid$(mskdtCompetencia.FormattedText, 1, 2)) > 12 Then
            Call supSMsgBox("Data referência fora do limite", vbExclamation)
            ConsisteData = False
            supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
            Exit Function
        End If

        ' Reads four characters from position 4, the yyyy part, so a year after the current year
        ' is rejected.
        If Val(Mid$(mskdtCompetencia.FormattedText, 4, 4)) > Year(Now) Then
            Call supSMsgBox("Ano referência maior que ano corrente", vbExclamation)
            ConsisteData = False
            supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
            Exit Function
        End If

    End Function

    Private Sub Form_Load()

        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ajustaPropriedadesPadrao(Me)

            ' The temporary table name is built from Timer6 padded to six digits, so loads at
            ' different moments get different names.
            LocNomeTabela = "TMP" & Format6(Timer6(), "000000", 0, 0)

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"

            ' The selection dialog and the competence both start from the global reference date
            ' glbDtRef.
            dadosSelecaoFuncionario.dtDe = glbDtRef
            locDtCompetencia = glbDtRef

            Call CarregaVariaveis()

            mskdtCompetencia.Text = Format6(CDate6(glbDtRef), "mm/yyyy", 0, 0)

            locTxtNomeArq = "Fupr" & Format6(locDtCompetencia, "mmyy", 0, 0)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        On Error Resume Next
        ' The prefix is written back only when the typed value differs from the loaded one. The
        ' update has no filter, so it applies to every row of FuPrInstalacao. On Error Resume Next
        ' lets the unload go on even if the update or the close fails.
        If (loccdPrefixoMatricula <> Val(mskcdPrefixoMatricula.Text)) Then
            glbSQL = "update FuPrInstalacao set cdPrefixoMatricula = " & Val(mskcdPrefixoMatricula.Text)
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenDynamic, glbPlataforma) Then
            End If
        End If
        If snpFuncionario IsNot Nothing Then
            snpFuncionario.Close()
        End If
    End Sub

    'FUNCAO DESTINADA A RETIRAR ACENTUACAO E COLOCAR EM MAIUSCULO
    Private Function funTiraAcentuacao(ByVal pLinha) As Object
        ' Builds the result one character at a time. Accented vowels, ç, ñ, º and ª each become
        ' one plain capital letter, so the length is unchanged, and the whole line is uppercased
        ' at the end. Example: "Ação nº" becomes "AcAo nO" and then "ACAO NO".
        Dim cont As Short
        Dim bufLetra As String
        Dim xlinha As String
        bufLetra = ""
        xlinha = ""
        For cont = 1 To Len6(pLinha)
            On Error GoTo erro
            On Error Resume Next
            bufLetra = Mid(pLinha, cont, 1)
            Select Case bufLetra
                Case "á", "à", "â", "ä", "ã"
                    bufLetra = "A"
                Case "Á", "À", "Â", "Ä", "Ã"
                    bufLetra = "A"
                Case "é", "è", "ê", "ë"
                    bufLetra = "E"
                Case "É", "È", "Ê", "Ë"
                    bufLetra = "E"
                Case "í", "ì", "î", "ï"
                    bufLetra = "I"
                Case "Í", "Ì", "Î", "Ï"
                    bufLetra = "I"
                Case "ó", "ò", "ô", "ö", "õ"
                    bufLetra = "O"
                Case "Ó", "Ò", "Ô", "Ö", "Õ"
                    bufLetra = "O"
                Case "ú", "ù", "û", "ü"
                    bufLetra = "U"
                Case "Ú", "Ù", "Û", "Ü"
                    bufLetra = "U"
                Case "ý", "ÿ"
                    bufLetra = "Y"
                Case "Ý"
                    bufLetra = "Y"
                Case "ç"
                    bufLetra = "C"
                Case "Ç"
                    bufLetra = "C"
                Case "ñ"
                    bufLetra = "N"
                Case "Ñ"
                    bufLetra = "N"
                Case "º"
                    bufLetra = "O"
                Case "ª"
                    bufLetra = "A"
            End Select
            ' Anything left outside codes 32 to 126, such as a tab or an unmapped symbol, becomes
            ' a space, so the output holds only printable ASCII.
            If Asc(bufLetra) > 31 And Asc(bufLetra) < 127 Then
            Else
                bufLetra = " "
            End If
            xlinha = xlinha & bufLetra
        Next
SAIR:
        funTiraAcentuacao = UCase(xlinha)
        Exit Function

erro:
        Call supSMsgBox("Ocorreu um erro na conversão da acentuação!", vbCritical)


    End Function

End Class
