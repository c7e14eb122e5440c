' Drives the accounting-integration selection form: on load it picks a trigger object by company
' state, fills the competency period from the latest ICTipo row, reads ParametrosIntegracaoGPCP to
' choose the integration mode, and checks that the selected month is still open. CarregarSelecao,
' VerificaMesExercicio and the ICTipo queries read their results from the shared glbSnapShot,
' which each reader closes after use. glfTpCalculo carries the chosen calculation type between
' Form_Load, TesteTpCalculo and VerificaMesExercicio, and decides whether the close-month checkbox
' may be enabled. Leave handlers validate the start month against glbDtRef and an export file name
' that must end in .exp and be creatable.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary

Partial Public Class clrIntegracaoContabilIC
    Inherits SULibrary.SUControlador
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents pnlPercentual As SUControls.SUSSPanel

    ''' <summary>
    ''' Order matters: the trigger object is built first, then CarregarSelecao fills
    ''' mskdtDe/mskdtAte, and everything after that (the ICTipo load, the calculation list and the
    ''' month check) reads those dates.
    ''' </summary>
    Sub Form_Load()
        Dim locRs As DAORecordset = Nothing
        Try
            'GPCP-459 - Validar Horas Parciais - GpCTipo "Data da Última Execução de Integração"
            FactoryTriggerTCE_Initialize()
            
            Call ajustaPropriedadesPadrao(Me.Form)

            glfMsgCriticas = ""

            Call CarregarSelecao(False)

            ' mskdtAte already holds the last day of the competency month, so the commitment date
            ' defaults to that day.
            ocxDataEmpenho.Text = mskdtAte.Text

            If Not String.IsNullOrWhiteSpace(mskdtDe.Text) Then
                CarregaSQL_GPEmpresa(String.Format("SELECT * 
                FROM ICTipo
                WHERE cdTipoIntegracao = 1
                    AND nrMesExercicio = {0}
                    AND nrAnoExercicio ={1}", VB.Month(mskdtDe.FormattedText), VB.Year(mskdtDe.FormattedText)), locContainerICTipo)
            End If


            locSQL = "SELECT * FROM ParametrosIntegracaoGPCP"

            ' When the recordset cannot be created the form stays open with no integration mode
            ' selected.
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, locRs) Then Exit Sub

            If locRs.EOF Then
                supSMsgBox("Parâmetros de Integração não informados.", 16)
                ' Ctrl+F4 is sent so the form closes itself when there are no parameters to work
                ' with.
                SendKeys("^{F4}", False)
                Exit Sub
            ElseIf locRs("idIntegracao").Value = 1 Then
                cboTipoIntegracao.AddItem("Integração via Rede com CPcetil", -1)
                cboTipoIntegracao.AddItem("Integração via Arquivo com CPcetil", -1)
            Else
                cboTipoIntegracao.AddItem("Integração via Rede com CPcetil", -1)
                cboTipoIntegracao.AddItem("Integração via Arquivo com CPcetil", -1)
            End If
            ' Mode 2 hides the file-name fields and selects the first entry (network); any other
            ' mode selects the second entry (file), which needs txtNmArquivo.
            If locRs("idIntegracao").Value = 2 Then
                mskCdFormatacao.Visible = False
                txtNmArquivo.Visible = False
                Me.cboTipoIntegracao.ListIndex = 0
            Else
                Me.cboTipoIntegracao.ListIndex = 1
            End If

            ' Keeps the initial mode index so later code can compare the user's choice against
            ' this default.
            glfTipoPadrao = cboTipoIntegracao.ListIndex

            Call carregaTpCalculo
            ' Starts on "Folha Mensal" with type code 9, the same code TesteTpCalculo falls back
            ' to when a description is not found in TipoCalculo.
            cboTipoCalculo.ListIndex = Procura_listindex(cboTipoCalculo, "Folha Mensal")
            glfTpCalculo = 9
            Call cboSqCalculoCarregarTabela(Me.cboSqCalculo, glfTpCalculo, mskdtDe.Text)
            Call subHabilitaFecharoMes(glfTpCalculo, False)

            locRs.Close()

            '90675-A
            dadosSelecaoFuncionario.inMostraOrganogramaContabil = -1


            ' A closed, ended or unconfigured month closes the form right after loading.
            If Not VerificaMesExercicio() Then
                SendKeys("^{F4}", False)
            End If

        Catch
            Call supTrataErro(Err, Nothing)
        Finally
            ' Runs on every exit path, including the early Exit Sub branches, so the busy pointer
            ' is always reset.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub


    ''' <summary>
    ''' Reads the most recent ICTipo row of integration type 1 in situation A or F. With
    ''' somenteOrganograma True, only the accounting organogram is refreshed and the dates are left
    ''' untouched.
    ''' </summary>
    Private Sub CarregarSelecao(ByVal somenteOrganograma As Boolean)

        If Not supCreateRecordset("Select * from ICTipo" & _
                              " where cdTipoIntegracao = 1" & _
                              "   and inSituacao in('A','F')" & _
                              " order by nrAnoExercicio+nrMesExercicio desc", _
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              2, glbPlataforma) Then Exit Sub

        If Not glbSnapShot.EOF Then

            If Not somenteOrganograma Then

                ' Builds "MM/yyyy". Month 4 is padded to "04" so the masked field parses it.
                mskdtDe.Text = VB6Methods.Format6(glbSnapShot("nrMesExercicio").Value, "00", 0, 0) & "/" & _
                               glbSnapShot("nrAnoExercicio").Value

                ' Last day of the month: the first day of month 04 plus one month gives the first
                ' day of month 05, and minus one day gives day 30 of month 04.
                mskdtAte.Text = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, mskdtDe.Text))

                dadosSelecaoFuncionario.dtDe = mskdtDe.Text
                dadosSelecaoFuncionario.dtAte = mskdtAte.Text

                ' Enabling close-month also needs filter option "T". VerificaMesExercicio later
                ' narrows this further by calculation type.
                If glbSnapShot("INSITUACAO").Value <> "E" Then
                    If CStr(dadosSelecaoFuncionario.inOpcaoFiltragem.Value) = "T" Then
                        chkFechaMes.Enabled = True
                    End If
                End If

            End If

            dadosSelecaoFuncionario.cdOrganograma = glbSnapShot("cdOrganogramaContabil").Value

        Else

            ' The snapshot is not closed on this path, because Exit Sub skips the Close below.
            supSMsgBox("Não foram encontradas configurações para Integração Contábil.", 48)
            SendKeys("^{F4}", False)
            sbbButtonBar.Buttons("Gera Arquivo").Enabled = False

            Exit Sub
        End If

        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Returns True only when an ICTipo row exists for the month in mskdtDe and that month is
    ''' neither closed ("F") nor ended ("E"). An ended month is still accepted when the calculation
    ''' type resolves to 10. It also disables "Gera Arquivo" whenever it rejects an existing row.
    ''' </summary>
    Function VerificaMesExercicio() As Boolean
        Const lclMSG As String = "O Mês do Exercício está"

        VerificaMesExercicio = False

        ' An empty start date returns False with no message, so Form_Load closes the form.
        If String.IsNullOrWhiteSpace(mskdtDe.Text) Then Exit Function

        If Not supCreateRecordset("Select * from ICTipo" & _
                              " where cdTipoIntegracao = 1" & _
                              "   and nrMesExercicio = " & VB.Month(mskdtDe.FormattedText) & _
                              "   and nrAnoExercicio = " & VB.Year(mskdtDe.FormattedText), _
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              2, glbPlataforma) Then Exit Function

        Try

            ' The result starts as True and the button starts enabled, and each rejecting branch
            ' below undoes both.
            VerificaMesExercicio = True

            chkFechaMes.Enabled = False

            sbbButtonBar.Buttons("Gera Arquivo").Enabled = True

            If Not glbSnapShot.EOF Then

                If (glbSnapShot("INSITUACAO").Value = "E") Then
                    ' Resolves glfTpCalculo from the combo text before deciding, so the exception
                    ' for type 10 sees the user's current choice.
                    Call TesteTpCalculo()
                    If glfTpCalculo <> 10 Then
                        supSMsgBox(lclMSG & " Encerrado.", vbInformation)
                        VerificaMesExercicio = False
                        sbbButtonBar.Buttons("Gera Arquivo").Enabled = False
                    End If
                ElseIf glbSnapShot("INSITUACAO").Value = "F" Then
                    supSMsgBox(lclMSG & " Fechado.", vbInformation)
                    VerificaMesExercicio = False
                    sbbButtonBar.Buttons("Gera Arquivo").Enabled = False
                ElseIf CStr(dadosSelecaoFuncionario.inOpcaoFiltragem.Value) = "T" And glfTpCalculo = 9 Then
                    chkFechaMes.Enabled = True
                Else
                    chkFechaMes.Value = 0
                End If

                ' The totalization level and organogram come from the month's own row and
                ' overwrite what CarregarSelecao loaded from the latest row.
                dadosSelecaoFuncionario.nrNivelTotalizacao = glbSnapShot("nrNivelIntegracao").Value

                dadosSelecaoFuncionario.cdOrganograma = glbSnapShot("cdOrganogramaContabil").Value

            Else

                supSMsgBox("Não foram encontradas configurações para Integração Contábil para este mês.", vbInformation)

                VerificaMesExercicio = False

            End If

        Finally
            ' Finally closes the shared snapshot both when a row is found and when none is, so the
            ' next query can reuse it.
            glbSnapShot.Close()
        End Try

    End Function

    ''' <summary>
    ''' On desktop, setting Cancel to True (-1) stops the form from closing while the progress panel
    ''' is showing. In other environments the glbPreencheNrNivel flag is reset instead.
    ''' </summary>
    Sub Form_Unload(ByRef Cancel As Short)

        On Error Resume Next

        If supAmbienteDesktop() Then
            If pnlPercentual.Visible Then Cancel = True
        Else
            glbPreencheNrNivel = False
        End If

    End Sub

    Sub mskDtDe_Leave()
        Try
            If Not supValidaCampo(mskdtDe) Then Exit Sub
            If Not supCampoPreenchido(mskdtDe) Then Exit Sub
            If Not VB6Methods.IsDate6(mskdtDe.FormattedText) Then
                supSMsgBox("Data inválida.", vbExclamation)
                supVoltaCampo(mskdtDe)
                Exit Sub
            End If
            ' Accepts only the reference month or the months next to it. For a reference month of
            ' 05, dates in months 04, 05 and 06 pass.
            If Not (VB6VariantMethods.DateDiff6("m", glbDtRef, mskdtDe.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = 0 Or VB6VariantMethods.DateDiff6("m", glbDtRef, mskdtDe.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = 1 _
                          Or VB6VariantMethods.DateDiff6("m", glbDtRef, mskdtDe.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = -1) Then
                supSMsgBox("Data deve ser de Competência, Mês Anterior ou Mês Posterior.", vbExclamation)
                supVoltaCampo(mskdtDe)
            End If
        Catch
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub optDtCompetencia_Leave()
        Try
            If Not supValidaCampo(optDtCompetencia) Then Exit Sub
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub optDtPagto_Leave()
        Try
            If Not supValidaCampo(optDtPagto) Then Exit Sub
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub optEstorno_Leave()
        Try
            If Not supValidaCampo(optEstorno) Then Exit Sub
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub optNormal_Leave()
        Try
            If Not supValidaCampo(optNormal) Then Exit Sub
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Maps the combo description to a TipoCalculo code, escaping single quotes so the text cannot
    ''' break the SQL literal. An unknown description falls back to code 9.
    ''' </summary>
    Private Sub TesteTpCalculo(Optional ByVal parOrigemGera As Boolean = False)
        Dim locRs As DAORecordset = Nothing
        If Not supCreateRecordset("select * from TipoCalculo where DsTipoCalculo = '" & Replace(cboTipoCalculo.Text, "'", "''") & "'", _
                                 0, glbDataBase, _
                                 glbDataBaseODBC, 2, glbPlataforma, locRs) Then Exit Sub

        If Not locRs.EOF Then
            glfTpCalculo = locRs("cdTipoCalculo").Value
        Else
            glfTpCalculo = 9
        End If
        locRs.Close()
        Call subHabilitaFecharoMes(glfTpCalculo, parOrigemGera)
    End Sub

    Sub txtNmArquivo_ButtonClick()
        Try
            ' Shows the dialog with action 2 (save), which skips the file-exists test inside
            ' Seleciona_Arquivo, and proposes the name "GP.exp".
            If Not Seleciona_Arquivo(&H800&, "exp", "GP.exp", "Nome do Arquivo", 1, "Arquivo (*.exp)", 2) Then
                txtNmArquivo.Text = ""
            Else
                txtNmArquivo.Text = cmd.FileName
                SendKeys("{TAB}", False)
            End If
            supVoltaCampo(txtNmArquivo)
        Catch
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns a Short holding True (-1) or False (0). With CancelError set, cancelling the dialog
    ''' raises an error, which On Error Resume Next turns into a False result.
    ''' </summary>
    Private Function Seleciona_Arquivo(ByVal pFlags As Integer, _
                                      ByVal pDefaultExt As String, _
                                      ByVal pFilename As String, _
                                      ByVal pDialogTitle As String, _
                                      ByVal pFilterIndex As Short, _
                                      ByVal pFilter As String, _
                                      ByVal pAction As Short) As Short

        Seleciona_Arquivo = True
TentaNovamente:

        On Error Resume Next

        cmd.CancelError = True
        cmd.Flags = pFlags
        cmd.DefaultExt = pDefaultExt
        cmd.FileName = pFilename
        cmd.DialogTitle = pDialogTitle
        cmd.FilterIndex = pFilterIndex
        cmd.Filter = pFilter
        cmd.Action = pAction

        If Err.Number <> 0 Then
            Seleciona_Arquivo = False
            Exit Function
        End If

        If cmd.FileName = "" Then
            Seleciona_Arquivo = False
            Exit Function
        End If

        ' Only checks that "exp" appears anywhere in the name, ignoring case, and loops back to
        ' reopen the dialog until it does.
        If InStr(1, cmd.FileName, "exp", CompareMethod.Text) <= 0 Then
            supSMsgBox("Extensão do arquivo difere de '.exp'.", vbInformation)
            GoTo TentaNovamente
        End If

        On Error Resume Next

        ' For actions other than save, a chosen file that does not exist gives False.
        If pAction <> 2 Then
            If VB6Methods.Dir6(cmd.FileName, FileAttribute.Normal) = "" Then
                Seleciona_Arquivo = False
            End If
        End If

    End Function

    Sub txtNmArquivo_KeyPress(ByRef KeyAscii As Short)
        Try
            Select Case KeyAscii
                ' Allows only backspace, tab, dot, digits, colon, backslash and ASCII letters, so
                ' spaces, hyphens and underscores are rejected by setting KeyAscii to 0.
                Case 8, 9, Asc(".")
                Case Asc("0") To Asc("9")
                Case Asc(":")
                Case Asc("A") To Asc("Z")
                Case Asc("\")
                Case Asc("a") To Asc("z")
                Case Else
                    KeyAscii = 0
            End Select
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub txtNmArquivo_Leave()

        If Not supValidaCampo(txtNmArquivo) Then Exit Sub
        If Not supCampoPreenchido(txtNmArquivo) Then Exit Sub

        ' A name with no dot gets ".exp" appended, so "GP" becomes "GP.exp".
        If InStr(txtNmArquivo.Text, ".") = 0 Then
            txtNmArquivo.Text = Me.txtNmArquivo.Text & ".exp"
        End If

        ' Counts the characters after the first dot. For "GP.expo" that is length 7 minus position
        ' 3, which gives 4 and is rejected.
        If VB6Methods.Len6(Trim(txtNmArquivo.Text)) - InStr(txtNmArquivo.Text, ".") > 3 Then
            supSMsgBox("Extensão do arquivo inválida.", vbExclamation)
            supVoltaCampo(txtNmArquivo)
            Exit Sub
        End If

        ' Takes the text after the first dot, so "a.b.exp" fails here because what follows is
        ' "b.exp".
        If LCase(Mid(txtNmArquivo.Text, InStr(txtNmArquivo.Text, ".") + 1)) <> "exp" Then
            supSMsgBox("Extensão do arquivo deve ser '.exp'.", vbExclamation)
            supVoltaCampo(txtNmArquivo)
            Exit Sub
        End If

        On Error Resume Next
        Err.Number = 0
        ' Opening for input succeeds only if the file already exists, so this open serves as an
        ' existence test on file number 1.
        VB6FileMethods.FileOpen6(1, Trim(txtNmArquivo.Text), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number = 0 Then
            VB6FileMethods.FileClose6(1)
            If supFMsgBox("Já existe um arquivo com este nome. " & _
                          "Deseja excluir?", vbQuestion + vbYesNo, 0) = vbYes Then
                Kill(Trim(txtNmArquivo.Text))
            Else
                supVoltaCampo(txtNmArquivo)
                Exit Sub
            End If
        Else
            VB6FileMethods.FileClose6(1)
        End If

        Err.Number = 0

        ' Opening for output confirms the path is writable, and it leaves an empty file behind
        ' once closed.
        VB6FileMethods.FileOpen6(1, Trim(txtNmArquivo.Text), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number <> 0 Then
            supSMsgBox("Erro na criação do arquivo " & Trim(txtNmArquivo.Text) & ".", vbCritical)
            supVoltaCampo(txtNmArquivo)
            Exit Sub
        End If

        VB6FileMethods.FileClose6(1)

    End Sub

    ''' <summary>
    ''' Called first in Form_Load. Companies whose state code is "ES" get clsTriggerTCEES_GPCP and
    ''' all others get clsTriggerTCE_GPCPClass, both stored in locFactoryTriggerTCE.
    ''' </summary>
    Private Sub FactoryTriggerTCE_Initialize()

        Try
            'GPCP-526 - Customização no GP e Layout Unico para o Estado de ES
            'GPCP-807 - Integração Multiempresa - Parâmetros Para GPCP - Campos Fixos
            If RetornaSiglaUFEmpresa() = "ES" Then
                locFactoryTriggerTCE = New clsTriggerTCEES_GPCP()
            Else
                locFactoryTriggerTCE = New clsTriggerTCE_GPCPClass()
            End If

        Catch
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
