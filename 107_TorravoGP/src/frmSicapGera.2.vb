' Drives a form that writes a text export file for one competence month. Form_Load sets the
' employee selection defaults and creates a temporary work table; the Limpa handler resets the
' screen, reloads the calculation types and changes the current directory to the company folder.
' The Grava handler checks the file path, then runs GeraServidor and/or GeraRemuneracao by
' checkbox, stopping on failure or cancellation. A failed or cancelled run deletes the file.
' Form_Unload drops the work table.
Option Compare Text

Imports VB = Microsoft.VisualBasic
Imports VBA = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Partial Friend Class frmSicapGera
	Inherits frmBase

    ''' <summary>
    ''' Holds "01/" plus the mm/yyyy text of mskdtCompetencia, a first-of-month date string;
    ''' Form_Load briefly sets it to glbDtRef first.
    ''' </summary>
    Dim locDtCompetencia As Object

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        If Not ValidaTela() Then Exit Sub

        If Not supCampoPreenchido(txtNMArquivo) Then Exit Sub

        ' Under Option Compare Text this InStr ignores case, so a name already containing ".TXT"
        ' gets no second extension.
        If InStr(1, txtNMArquivo.Text, ".txt") <= 0 Then txtNMArquivo.Text &= ".txt"

        LocNmDiretorio = " "
        locNmArquivo = " "

        x = Len6(txtNMArquivo.Text)

        ' Scans backward from the last character; InStr from x finds the first backslash at or
        ' after x, so the first hit is the last backslash. For "C:\dados\saida.txt" the directory
        ' is "C:\dados\" and the name is "saida.txt". With no backslash both stay a single space.
        Do While x >= 1
            If InStr(x, txtNMArquivo.Text, "\") > 0 Then
                LocNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\"))
                locNmArquivo = Mid(txtNMArquivo.Text, Len6(LocNmDiretorio) + 1, Len6(txtNMArquivo.Text))
                Exit Do
            End If
            x += -1
        Loop


        If InStr(1, locNmArquivo, ".txt") <= 0 Then
            locNmArquivo = locNmArquivo & ".txt"
        End If

        ' A name shorter than five characters is only ".txt" or less, meaning no base name was
        ' typed.
        If Len6(locNmArquivo) < 5 Then
            supSMsgBox("nome arquivo não informado.", 48)
            supVoltaCampo(txtNMArquivo)
        ElseIf Dir6(LocNmDiretorio, FileAttribute.Directory) = "" Then
            supSMsgBox("O caminho informado é inválido.", 48)
            supVoltaCampo(txtNMArquivo)
        Else
            pnlAviso.Caption = "Aguarde... Gerando Arquivo "
            pnlAviso.Visible = True
            cmdCancelaProcesso.Visible = True
            sbbButtonBar.ButtonEnabled("Gera") = False
            supVoltaCampo(cmdCancelaProcesso)
            ' The cancel flag is cleared before the steps run; after a failed step, a true value
            ' means cancellation, so no error message is shown.
            locCancela = False


            If chkCadServidor.Value Then
                pnlAviso.Caption = "Aguarde... Gerando Dados Cadastrais do Servidor."
                If Not GeraServidor() Then
                    If Not locCancela Then
                        supSMsgBox("Ocorreu erro na geração de Dados Cadastrais do Servidor !" & Chr(13) & "Processo Cancelado!", 48)
                        GoTo FioGeraSicapGeracao
                    End If
                End If

            End If

            ' A cancelled run takes the empty branch and falls through to the cleanup label, which
            ' deletes the partial file.
            If locCancela Then
            Else

                If chkRemuneracao.Value Then
                    pnlAviso.Caption = "Aguarde... Gerando Movimento dos Servidores."

                    If Not GeraRemuneracao() Then
                        If Not locCancela Then
                            supSMsgBox("Ocorreu erro na geração da movimento dos Servidores!" & Chr(13) & "Processo Cancelado!", 48)
                            GoTo FioGeraSicapGeracao
                        End If
                    End If
                End If

                If Not locCancela Then

                    pnlAviso.Visible = False
                    cmdCancelaProcesso.Visible = False

                    If locSelecionou Then snpProcesso.Close()

                    If supFMsgBox("Processo de geração concluído.Deseja Visualizar Arquivo?", 36, 0) = VBA.MsgBoxResult.Yes Then
                        Screen6.MousePointer = 0
                        supVisualizacaoRelatorio(True, Trim(txtNMArquivo.Text))
                    End If

                    mskdtCompetencia.Text = Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)

                    ' Leaving here skips the cleanup block, so a successful file is kept.
                    Exit Sub

                End If
            End If

FioGeraSicapGeracao:
            If locSelecionou Then snpProcesso.Close()
            pnlAviso.Visible = False
            cmdCancelaProcesso.Visible = False
            ' Errors are ignored from here on, so Kill on a file that was never created does not
            ' raise. locNmArquivo holds only the name part, so Kill resolves it against the
            ' current directory.
            On Error Resume Next
            VB.Kill(locNmArquivo)
            mskdtCompetencia.Text = Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)

        End If
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        On Error GoTo TrataErro


        LimpaFormNovo(Me)
        lblVersao.Enabled = False
        lblVersao.Visible = False

        CarregaVariaveis()
        mskdtCompetencia.Text = Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
        mskdtCompetencia.Enabled = False

        cboTipoCalculo.ListIndex = -1

        LocTotalReg = 0
        locTxtNomeArq = ""


        ' Builds the company folder from glbPathDatabase, adding a backslash only if one is
        ' missing, plus the company code padded to four digits. For example, "C:\base" with code 7
        ' gives "C:\base\0007". The current directory and the first two characters (the drive,
        ' such as "C:") are then kept.
        VB.ChDir(glbPathDatabase & If(VB.Right(glbPathDatabase, 1) = "\", "", "\") & Format6(glbCdEmpresa, "0000", 0, 0))
        LocNmDiretorio = CurDir6("")
        locDrive = VB.Left(CurDir6(""), 2)

        sbbButtonBar.ButtonEnabled("Gera") = False
        chkCadServidor.Value = VBRUN.CheckBoxConstants.vbUnchecked
        supVoltaCampo(chkCadServidor)

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Fills the combo with calculation types 9 and 6 in descending code order, so code 9 comes
    ''' first if it exists. It selects the first entry when none is chosen and then resolves
    ''' locTpCalculo. If the query cannot be opened, the combo is left as it was.
    ''' </summary>
    Private Sub CarregaVariaveis()
        Dim rstVariaveis As DAORecordset

        glbSQL = "select * from TipoCalculo "
        glbSQL = glbSQL & " where cdTipoCalculo = 9 "
        glbSQL = glbSQL & " or cdTipoCalculo = 6 "
        glbSQL = glbSQL & " order by cdtipoCalculo DESC"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpUmRegistro, glbPlataforma, rstVariaveis) Then Exit Sub

        With rstVariaveis

            cboTipoCalculo.Clear()

            Do While Not .EOF
                cboTipoCalculo.AddItem(!dsTipoCalculo.Value, -1)
                .MoveNext()
            Loop
            .Close()

            If cboTipoCalculo.ListIndex = -1 Then cboTipoCalculo.ListIndex = 0

            Call TesteTpCalculo()

        End With
    End Sub

    Private Sub TesteTpCalculo()
        Dim rstTipoCalculo As DAORecordset
        ' Single quotes in the description are doubled so the SQL literal stays closed. A
        ' description with no match falls back to code 9.
        glbSQL = "select * from TipoCalculo where DsTipoCalculo = '" & Replace(cboTipoCalculo.Text, "'", "''") & "'"
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpUmRegistro, glbPlataforma, rstTipoCalculo) Then Exit Sub

        With rstTipoCalculo
            If Not .EOF Then
                locTpCalculo = !cdTipoCalculo.Value
            Else
                locTpCalculo = 9
            End If
            .Close()

        End With
    End Sub

    Private Sub cmdSeleciona_Click()
        Try
            ' Fills missing dates before opening the selection form. dtDe becomes the first of
            ' glbDtRef's month. dtAte becomes one month after glbDtRef minus one day, which is the
            ' month's last day only when glbDtRef is the 1st.
            If Not IsDate6(dadosSelecaoFuncionario.dtDe) Then
                dadosSelecaoFuncionario.dtDe = Format6("01/" & Format6(glbDtRef, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
            End If

            If Not IsDate6(dadosSelecaoFuncionario.dtAte) Then
                dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            End If
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            mskdtCompetencia.Text = Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)

            locDtCompetencia = "01/" & mskdtCompetencia.FormattedText

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns -1 (True) unless a check fails; then it returns False (0) and moves focus to the
    ''' Seleciona button. The year is read from positions 4–7 of "mm/yyyy", so "05/2099" fails
    ''' whenever the current year is earlier.
    ''' </summary>
    Private Function ConsisteData(ByVal parNomeCampo As String) As Short

        ConsisteData = -1

        If Not IsDate6("01/" & mskdtCompetencia.FormattedText) Then
            supSMsgBox("Data referência inválida!", 48)
            ConsisteData = False
            supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
        ElseIf Val(Mid(mskdtCompetencia.FormattedText, 1, 2)) > 12 Then
            supSMsgBox("Data referência fora do limite", 48)
            ConsisteData = False
            supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
        ElseIf Val(Mid(mskdtCompetencia.FormattedText, 4, 4)) > Year(Now()) Then
            supSMsgBox("Ano referência maior que ano corrente", 48)
            ConsisteData = False
            supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
        End If
    End Function

    Private Sub cboTipoCalculo_Enter() Handles cboTipoCalculo.Enter


        On Error GoTo TrataErro


        ' Makes sure an entry is selected, so TesteTpCalculo never searches with empty text.
        If cboTipoCalculo.ListIndex = -1 Then cboTipoCalculo.ListIndex = 0

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    Private Sub cboTipoCalculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboTipoCalculo.KeyDown


        On Error GoTo TrataErro

        If KeyCode = System.Windows.Forms.Keys.F2 Then
            ' F4 opens the drop-down list of a Windows combo box, so F2 acts as a shortcut for it.
            SendKeys("{F4}", False)
        End If
        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave

        On Error GoTo TrataErro

        If Not supValidaCampo(cboTipoCalculo) Then Exit Sub

        ' Looks up locTpCalculo again whenever focus leaves the combo, so it matches the chosen
        ' description.
        Call TesteTpCalculo()

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    Private Sub Form_Load()
        On Error GoTo TrataErro


        Screen6.MousePointer = 11
        ajustaPropriedadesPadrao(Me)

        lblVersao.Visible = False

        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
        dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
        dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
        dadosSelecaoFuncionario.inOrdemClass.Value = "N"
        ' Situations 1 to 3 are marked -1 (selected) and situation 4 is marked 0.
        dadosSelecaoFuncionario.inSituacaoFuncional(1) = -1
        dadosSelecaoFuncionario.inSituacaoFuncional(2) = -1
        dadosSelecaoFuncionario.inSituacaoFuncional(3) = -1
        dadosSelecaoFuncionario.inSituacaoFuncional(4) = 0
        dadosSelecaoFuncionario.dtDe = glbDtRef
        dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)

        If Not (IsDate6(dadosSelecaoFuncionario.dtDe)) Then
            dadosSelecaoFuncionario.dtDe = Format6("01/" & Format6(glbDtRef, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
        End If

        If Not (IsDate6(dadosSelecaoFuncionario.dtAte)) Then
            dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
        End If

        locDtCompetencia = glbDtRef
        mskdtCompetencia.Text = Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)
        ' The table name is "TMP" plus the seconds since midnight, padded to six digits. For
        ' example, Timer 3725.4 gives "TMP003725".
        LocNomeTabelaWork = "TMP" & Format6(Timer6(), "000000", 0, 0)
        If Not CriaTabelaTemp(1, LocNomeTabelaWork) Then
            Exit Sub
        End If

        locDtCompetencia = "01/" & mskdtCompetencia.FormattedText

        locTxtNomeArq = ""
        Screen6.MousePointer = 0

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub Form_Paint()
        On Error GoTo TrataErro

        ' locprivez makes supLimpaForm run only on the first paint; Form_Unload resets it for the
        ' next load.
        If Not locprivez Then
            locprivez = True
            supLimpaForm(Me)
        End If

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)


        ' Errors are ignored so that an unopened snpProcesso or a missing work table does not
        ' block the unload.
        On Error Resume Next
        ExcluiTabelaTemp(LocNomeTabelaWork)

        snpProcesso.Close()
        locprivez = False
        Exit Sub

    End Sub

End Class
