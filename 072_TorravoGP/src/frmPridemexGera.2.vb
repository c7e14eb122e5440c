' Drives a form that writes a text export of server registration data and pay movement into a file
' the user names. The Grava handler checks and splits the typed path, then runs GeraServidor and
' GeraRemuneracao as the two check boxes ask. It reads the shared locCancela flag to tell a user
' cancel from a failure, and both paths delete the file. Form_Load and cmdSeleciona_Click fill
' dadosSelecaoFuncionario, and its dtDe sets the month shown in mskdtCompetencia. The
' calculation-type combo is filled from TipoCalculo, and TesteTpCalculo turns the chosen
' description into locTpCalculo.
Imports VBLibrary
Imports SULibrary

Partial Class frmPridemexGera
    Inherits frmBase


    ''' <summary>
    ''' Handles the Grava button. Generation starts only after the screen, the file name, the file
    ''' extension and the directory all pass their checks.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        If Not ValidaTela() Then Exit Sub
        If Not supCampoPreenchido(txtNMArquivo) Then
            Exit Sub
        End If
        ' The match ignores case and can fall anywhere in the text, so "saida" becomes "saida.txt"
        ' while "saida.TXT" is left as it is.
        If InStr(1, txtNMArquivo.Text, ".txt", CompareMethod.Text) <= 0 Then
            txtNMArquivo.Text = txtNMArquivo.Text & ".txt"
        End If

        ' Both values start as a single space, and they keep it when the typed text has no
        ' backslash at all.
        LocNmDiretorio = " "
        locNmArquivo = " "

        ' InStr from position x finds the first backslash at or after x, so stepping x down from
        ' the end first matches at the last backslash. For "C:\dados\pridemex.txt" (18 chars) that is
        ' position 9, giving directory "C:\dados\" and name "pridemex.txt".
        For x = VB6Methods.Len6(txtNMArquivo.Text) To 1 Step -1
            If InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                LocNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text))
                locNmArquivo = Mid(txtNMArquivo.Text, VB6Methods.Len6(LocNmDiretorio) + 1, VB6Methods.Len6(txtNMArquivo.Text))
                Exit For
            End If
        Next

        ' The name part gets the same extension check as the full path above.
        If InStr(1, locNmArquivo, ".txt", CompareMethod.Text) <= 0 Then
            locNmArquivo = locNmArquivo & ".txt"
        End If

        ' A path that ends in a backslash, such as "C:\dados\", becomes "C:\dados\.txt" and leaves
        ' the name ".txt". That is 4 characters, so it is rejected here.
        If VB6Methods.Len6(locNmArquivo) < 5 Then
            supSMsgBox("nome arquivo não informado.", vbExclamation + vbOKOnly)
            supVoltaCampo(txtNMArquivo)
            Exit Sub
        End If

        ' Dir with the Directory attribute returns an empty string when the folder does not exist.
        If VB6Methods.Dir6(LocNmDiretorio, FileAttribute.Directory) = "" Then
            supSMsgBox("O caminho informado é inválido.", vbExclamation + vbOKOnly)
            supVoltaCampo(txtNMArquivo)
            Exit Sub
        End If

        ' The progress panel and cancel button appear, and Gera is disabled so the export cannot
        ' start twice. locCancela is cleared so a flag left by an earlier run cannot stop this
        ' one.
        pnlAviso.Caption = "Aguarde... Gerando Arquivo "
        pnlAviso.Visible = True
        cmdCancelaProcesso.Visible = True
        sbbButtonBar.ButtonEnabled("Gera") = False
        supVoltaCampo(cmdCancelaProcesso)
        locCancela = 0

        If chkCadServidor.Value Then
            pnlAviso.Caption = "Aguarde... Gerando Dados Cadastrais do Servidor."
            If Not GeraServidor() Then
                ' When a generator returns False and locCancela is set, no error message appears.
                ' The check that follows treats the run as cancelled.
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração de Dados Cadastrais do Servidor !" & Chr(13) & "Processo Cancelado!", vbExclamation + vbOKOnly)
                    GoTo pulaPorSaida
                End If
            End If
        End If

        ' This check also catches a cancel raised during a generator that still returned True.
        If locCancela Then
            GoTo pulaPorSaida
        End If

        If chkRemuneracao.Value Then
            pnlAviso.Caption = "Aguarde... Gerando Movimento dos Servidores."
            If Not GeraRemuneracao() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração da movimento dos Servidores!" & Chr(13) & "Processo Cancelado!", vbExclamation + vbOKOnly)
                    GoTo pulaPorSaida
                End If
            End If
        End If

        If locCancela Then
            GoTo pulaPorSaida
        End If

        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False
        ' snpProcesso is closed only when locSelecionou is set.
        If locSelecionou Then
            snpProcesso.Close()
        End If

        ' Only a Yes answer opens the viewer, and it uses the full trimmed path the user typed.
        If supFMsgBox("Processo de geração concluído.Deseja Visualizar Arquivo?", vbQuestion + vbYesNo, 0) = vbYes Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supVisualizacaoRelatorio(True, Trim(txtNMArquivo.Text))
        End If
        ' The competence field is put back to the month and year of dtDe, since the run may have
        ' changed it.
        mskdtCompetencia.Text = VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)
        Exit Sub

        'Tratamento de saída por Cancelar processo 
pulaPorSaida:
        ' Both cancel and failure come here. The UI is reset and the partial output file is
        ' removed.
        If locSelecionou Then
            snpProcesso.Close()
        End If
        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False
        ' Errors are ignored from here on, so a file that cannot be deleted or was never created
        ' does not raise.
        On Error Resume Next
        ' Kill gets only the bare file name, so the name is looked up in the current directory.
        Kill(locNmArquivo)
        mskdtCompetencia.Text = VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)

    End Sub

    ''' <summary>
    ''' Resets the form to a new state and reloads the calculation types.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            LimpaFormNovo(Me)

            lblVersao.Enabled = False
            lblVersao.Text = "Versão 1.0.6"

            CarregaVariaveis()

            mskdtCompetencia.Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
            mskdtCompetencia.Enabled = False
            cboTipoCalculo.ListIndex = -1
            LocTotalReg = 0
            locTxtNomeArq = ""
            ' Changes to a folder under the database path named by the 4-digit company code. For a
            ' path "D:\gp" and company 7 that folder is "D:\gp\0007", and a backslash is added
            ' only when the path lacks one.
            ChDir(glbPathDatabase & If(Strings.Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0))
            LocNmDiretorio = CStr(VB6VariantMethods.CurDir6(""))
            ' locDrive keeps the first two characters of the current directory, such as "D:".
            locDrive = Strings.Left(CStr(VB6VariantMethods.CurDir6("")), 2)


            sbbButtonBar.ButtonEnabled("Gera") = False

            chkCadServidor.Value = VBRUN.CheckBoxConstants.vbUnchecked
            supVoltaCampo(chkCadServidor)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Loads calculation types 9 and 6 in descending order, so type 9 comes first. It then selects
    ''' the first item if none is chosen and refreshes locTpCalculo. If the query fails, the method
    ''' returns before the combo is cleared.
    ''' </summary>
    Private Sub CarregaVariaveis()
        glbSQL = "select * from TipoCalculo "
        glbSQL = glbSQL & " where cdTipoCalculo = 9 "
        glbSQL = glbSQL & " or cdTipoCalculo = 6 "
        glbSQL = glbSQL & " order by cdtipoCalculo DESC"
        Dim snpSQL As DAORecordset

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpSQL) Then Exit Sub

        cboTipoCalculo.Clear()
        Do While Not snpSQL.EOF
            cboTipoCalculo.AddItem(snpSQL!dsTipoCalculo.Value, -1)
            snpSQL.MoveNext()
        Loop
        snpSQL.Close()

        If cboTipoCalculo.ListIndex = -1 Then
            cboTipoCalculo.ListIndex = 0
        End If
        TesteTpCalculo()
    End Sub

    ''' <summary>
    ''' Looks up the code for the chosen description, doubling single quotes so the literal stays
    ''' valid. It falls back to 9 when no row matches. A failed query leaves locTpCalculo unchanged.
    ''' </summary>
    Private Sub TesteTpCalculo()
        glbSQL = "select * from TipoCalculo where DsTipoCalculo = '" & Replace(cboTipoCalculo.Text, "'", "''") & "'"
        Dim snpSQL As DAORecordset

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpSQL) Then Exit Sub
        If Not snpSQL.EOF Then
            locTpCalculo = snpSQL!cdTipoCalculo.Value
        Else
            locTpCalculo = 9
        End If
        snpSQL.Close()

    End Sub

    Private Sub cmdSeleciona_Click()
        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inSituacaoFuncional(1) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(2) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(3) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(4) = False
            ' Missing dates default from glbDtRef. dtDe becomes the first day of its month. dtAte
            ' is one day before the same day of the next month, which is the month's last day only
            ' when glbDtRef falls on the 1st.
            If VB6Methods.IsDate6(dadosSelecaoFuncionario.dtDe) = False Then
                dadosSelecaoFuncionario.dtDe = VB6Methods.Format6("01/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
            End If

            If VB6Methods.IsDate6(dadosSelecaoFuncionario.dtAte) = False Then
                dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            End If

            ' After the selection screen returns, the chosen dtDe sets both the shown competence
            ' and locDtCompetencia as "01/mm/yyyy".
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            mskdtCompetencia.Text = VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)
            locDtCompetencia = "01/" & mskdtCompetencia.FormattedText
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns -1 when the "mm/yyyy" competence is valid and 0 otherwise, moving focus to the
    ''' button bar on failure. "13/2020" fails the month check, and a year after the current one is
    ''' also rejected.
    ''' </summary>
    Private Function ConsisteData(ByVal parNomeCampo As String) As Short
        ConsisteData = -1
        If Not VB6Methods.IsDate6("01" & "/" & mskdtCompetencia.FormattedText) Then
            supSMsgBox("Data referência inválida!", vbExclamation + vbOKOnly)
            ConsisteData = 0
            supVoltaCampo(sbbButtonBar)
            Exit Function
        ElseIf Val(Mid(mskdtCompetencia.FormattedText, 1, 2)) > 12 Then
            supSMsgBox("Data referência fora do limite", vbExclamation + vbOKOnly)
            ConsisteData = 0
            supVoltaCampo(sbbButtonBar)
            Exit Function
        ElseIf Val(Mid(mskdtCompetencia.FormattedText, 4, 4)) > Year(Now) Then
            supSMsgBox("Ano referência maior que ano corrente", vbExclamation + vbOKOnly)
            ConsisteData = 0
            supVoltaCampo(sbbButtonBar)
            Exit Function
        End If


    End Function

    ''' <summary>
    ''' Unlike CarregaVariaveis, this also includes type 1 and does not refresh locTpCalculo. The
    ''' combo is cleared before the query, so a failed query leaves it empty.
    ''' </summary>
    Private Sub carregaTpCalculo()
        Dim snpSQL As DAORecordset

        glbSQL = "select * from TipoCalculo "
        glbSQL = glbSQL & " where cdTipoCalculo = 9 or cdTipoCalculo = 6 or cdTipoCalculo = 1"
        glbSQL = glbSQL & " order by cdtipoCalculo DESC"

        cboTipoCalculo.Clear()
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpSQL) Then Exit Sub
        Do While Not snpSQL.EOF
            cboTipoCalculo.AddItem(snpSQL!dsTipoCalculo.Value, -1)
            snpSQL.MoveNext()
        Loop
        snpSQL.Close()
        If cboTipoCalculo.ListIndex = -1 Then
            cboTipoCalculo.ListIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' The combo is reloaded on entry only while nothing is selected.
    ''' </summary>
    Private Sub cboTipoCalculo_Enter() Handles cboTipoCalculo.Enter
        Try
            If cboTipoCalculo.ListIndex = -1 Then
                carregaTpCalculo()
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' locTpCalculo is refreshed only when supValidaCampo accepts the combo's value.
    ''' </summary>
    Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave

        Try

            If supValidaCampo(cboTipoCalculo) = False Then Exit Sub

            TesteTpCalculo()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Load()
        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ajustaPropriedadesPadrao(Me)

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inSituacaoFuncional(1) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(2) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(3) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(4) = False
            ' dtDe starts as glbDtRef itself, not as the first of its month. The IsDate fallbacks
            ' below apply only when the value is not a date.
            dadosSelecaoFuncionario.dtDe = glbDtRef

            dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)

            If VB6Methods.IsDate6(dadosSelecaoFuncionario.dtDe) = False Then
                dadosSelecaoFuncionario.dtDe = VB6Methods.Format6("01/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
            End If

            If VB6Methods.IsDate6(dadosSelecaoFuncionario.dtAte) = False Then
                dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            End If
            locDtCompetencia = glbDtRef
            mskdtCompetencia.Text = VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)
            ' This overwrites the value set from glbDtRef two steps earlier with "01/" plus the
            ' shown month and year.
            locDtCompetencia = "01/" & mskdtCompetencia.FormattedText
            locTxtNomeArq = ""
            locEntePublico = 0

            ' The first row of PRIDEMEXInstalacao, read through glbSnapShot, supplies
            ' locEntePublico. It stays 0 when the table is empty.
            glbSQL = "Select * From PRIDEMEXInstalacao"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
            If Not glbSnapShot.EOF Then
                locEntePublico = glbSnapShot!cdEntePublico.Value
            End If
            glbSnapShot.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Paint()
        Try
            ' locprivez makes supLimpaForm run only on the first paint. Form_Unload clears the
            ' flag, so the next load clears the form again.
            If Not locprivez Then
                locprivez = True
                supLimpaForm(Me)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        ' Errors are ignored so that closing an already closed snpProcesso cannot block the
        ' unload.
        On Error Resume Next
        If snpProcesso IsNot Nothing Then snpProcesso.Close()
        locprivez = False
    End Sub
End Class
