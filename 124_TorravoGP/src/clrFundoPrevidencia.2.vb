' Event handlers for the pension-fund form of this controller: field-leave validation, lookup
' buttons that fill code masks from a chosen row, checks of verba codes and the RPPS-principal
' flag against other rows of TipoFundoPrevidencia, and a choice of TCE trigger object by the
' company's state. Lookup buttons and the lookup routines exchange data through globals: the glb*
' query settings go in, and the chosen key comes back in glbItemSelect. Leave handlers stop at the
' first failing check, so later checks and control changes only run on valid input. Most handlers
' send exceptions to supTrataErro; msknrCNPJ_Leave shows a translated message instead.
#If Win16 Then
Imports AcessoDadosEmpresa.clsAcessoDadosEmpresa
#Else
Imports GARMETIX.GP.AcessoDados
Imports GARMETIX.GP.AcessoDados.AcessoDadosEmpresa
#End If
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN

Partial Public Class clrFundoPrevidencia
    Inherits SUControlador

#Region "Atributos"

#End Region

#Region "Componentes Criados pelo Designer"

    ''' <summary>
    ''' Verba code masks are numbered 0 through 13, but EhVerbaInformadaEmOutroCampo reads only
    ''' indexes 0 through 9.
    ''' </summary>
    Public WithEvents mskcdVerba10 As ISUMask
    Public WithEvents mskcdVerba11 As ISUMask
    Public WithEvents mskcdVerba12 As ISUMask
    Public WithEvents mskcdVerba13 As ISUMask
    ''' <summary>
    ''' Change, Click and Leave of this combo all rerun subConfiguraControlesTipoPlano, and Leave
    ''' also decides whether chkRppsPrincipal is editable.
    ''' </summary>
    Public WithEvents cboTipoPlano As ISUComboBox
    Public WithEvents cboTipoPrevComplementar As ISUComboBox
    Public WithEvents mskcdVerba0 As ISUMask
    Public WithEvents mskcdVerba1 As ISUMask
    Public WithEvents mskcdVerba2 As ISUMask
    Public WithEvents mskcdVerba3 As ISUMask
    Public WithEvents mskcdVerba4 As ISUMask
    Public WithEvents mskcdVerba5 As ISUMask
    Public WithEvents mskcdVerba6 As ISUMask
    Public WithEvents mskcdVerba7 As ISUMask
    Public WithEvents mskcdVerba8 As ISUMask
    Public WithEvents mskcdVerba9 As ISUMask
    Public WithEvents txtdsFundoPrevidencia As ISUMask
    ''' <summary>
    ''' chkRppsPrincipal_Leave lets at most one fund other than the current one hold the principal
    ''' flag together with this one, and cboTipoPlano_Leave clears it for non-RPPS plans.
    ''' </summary>
    Public WithEvents chkRppsPrincipal As ISUCheckBox
    Public WithEvents Frame1 As ISUFrame
    Public WithEvents Frame2 As ISUFrame
    Public WithEvents chkInDeduzIRRF As ISUCheckBox
    Public WithEvents mskcdFundoPrevidencia As ISUMask
    Public WithEvents cmbtpPlanRP As ISUComboBox
    Public WithEvents msknrCNPJ As ISUMask
    Public WithEvents txtnmExecutavel As ISUMask
    ''' <summary>
    ''' Common dialog whose FileName is read by txtnmExecutavel_ButtonClick after Seleciona_Arquivo
    ''' reports a selection.
    ''' </summary>
    Public WithEvents cmd As SUControls.SUCommonDialog

#End Region

#Region "Topicos"

#Region "Controles"
    ' ------------------------------------------------------------------------------------------------------------------------
    ' Função     : EhVerbaInformadaEmOutroCampo
    ' -------------------------------------------------------------------------------------
    Private Function EhVerbaInformadaEmOutroCampo(parcdVerba As Integer, parIndexCampo As Short) As Boolean

        ' Returns True only when mask number parIndexCampo is non-blank and numerically equals
        ' parcdVerba; a blank mask or an index outside 0 to 9 leaves the default False. For
        ' example, with mskcdVerba3 holding "125", a call with (125, 3) returns True, while (125,
        ' 4) compares against mskcdVerba4 instead. Non-numeric text makes CDbl throw, and there is
        ' no handler here, so the exception reaches the caller.
        EhVerbaInformadaEmOutroCampo = False

        Select Case parIndexCampo
            Case 0
                If Trim(mskcdVerba0.Text) <> "" Then
                    If CDbl(mskcdVerba0.Text) = parcdVerba Then
                        Return True
                    End If
                End If
            Case 1
                If Trim(mskcdVerba1.Text) <> "" Then
                    If CDbl(mskcdVerba1.Text) = parcdVerba Then
                        Return True
                    End If
                End If
            Case 2
                If Trim(mskcdVerba2.Text) <> "" Then
                    If CDbl(mskcdVerba2.Text) = parcdVerba Then
                        Return True
                    End If
                End If
            Case 3
                If Trim(mskcdVerba3.Text) <> "" Then
                    If CDbl(mskcdVerba3.Text) = parcdVerba Then
                        Return True
                    End If
                End If
            Case 4
                If Trim(mskcdVerba4.Text) <> "" Then
                    If CDbl(mskcdVerba4.Text) = parcdVerba Then
                        Return True
                    End If
                End If
            Case 5
                If Trim(mskcdVerba5.Text) <> "" Then
                    If CDbl(mskcdVerba5.Text) = parcdVerba Then
                        Return True
                    End If
                End If
            Case 6
                If Trim(mskcdVerba6.Text) <> "" Then
                    If CDbl(mskcdVerba6.Text) = parcdVerba Then
                        Return True
                    End If
                End If
            Case 7
                If Trim(mskcdVerba7.Text) <> "" Then
                    If CDbl(mskcdVerba7.Text) = parcdVerba Then
                        Return True
                    End If
                End If
            Case 8
                If Trim(mskcdVerba8.Text) <> "" Then
                    If CDbl(mskcdVerba8.Text) = parcdVerba Then
                        Return True
                    End If
                End If
            Case 9
                If Trim(mskcdVerba9.Text) <> "" Then
                    If CDbl(mskcdVerba9.Text) = parcdVerba Then
                        Return True
                    End If
                End If
        End Select

    End Function

    ''' <summary>
    ''' Returns the code of another fund that already uses parcdVerba in any of its twelve verba
    ''' columns, or 0 when none does. The current fund is excluded so that its own saved codes do
    ''' not count as a conflict. For example, if verba 200 is the payroll base of fund 7, the result
    ''' is 7 while editing fund 3, and 0 while editing fund 7 when no other fund uses it.
    ''' </summary>
    Private Function EhVerbaPrevSupValido(parcdVerba As Integer, parCdFuncoPrevidencia As Integer) As Integer

        Dim locContainer As clsContainer = New clsContainer
        Dim locRs As DAORecordset

        ' Zero is both the "no conflict" answer and the result when the query cannot be built, so
        ' callers cannot tell these two cases apart.
        EhVerbaPrevSupValido = 0

        ' Carregando o contêiner com informações da base de dados
        If Not supCreateRecordset(" SELECT cdFundoPrevidencia " &
                              "  FROM TipoFundoPrevidencia " &
                              " WHERE (cdVerbaBaseFolha = " & parcdVerba &
                              "        OR cdVerbaBaseFerias = " & parcdVerba &
                              "        OR cdVerbaBase13Slr = " & parcdVerba &
                              "        OR cdVerbaBaseEmpFolFer = " & parcdVerba &
                              "        OR cdVerbaBaseEmp13Slr = " & parcdVerba &
                              "        OR cdVerbaDescFolha = " & parcdVerba &
                              "        OR cdVerbaDescFerias = " & parcdVerba &
                              "        OR cdVerbaDesc13Slr = " & parcdVerba &
                              "        OR cdVerbaDescEmpFolFer = " & parcdVerba &
                              "        OR cdverbaDescEmp13Slr = " & parcdVerba &
                              "        OR CD_VERBA_CONSUP_FOLFER = " & parcdVerba &
                              "        OR CD_VERBA_CONSUP_13S = " & parcdVerba & ")" &
                              "   AND cdFundoPrevidencia <> " & parCdFuncoPrevidencia,
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSNAPSHOT, glbPlataforma, locRs) Then
            ' The query failed, so the pointer is restored to default before returning 0.
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Function
        End If

        ' Only the first matching row is read; when several funds share the verba, only one of
        ' their codes is reported.
        If Not locRs.EOF Then
            EhVerbaPrevSupValido = locRs.Item("cdFundoPrevidencia").Value
        End If

    End Function

    ''' <summary>
    ''' Change and Click both reconfigure the plan-dependent controls, so the form follows the
    ''' selection whether it changes by typing or by mouse.
    ''' </summary>
    Public Sub cboTipoPlano_Change()

        Try

            Call subConfiguraControlesTipoPlano()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub cboTipoPlano_Click()

        Try

            Call subConfiguraControlesTipoPlano()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub cboTipoPlano_Leave()

        Try

            ' While the description is empty, nothing is validated or enabled, which keeps the
            ' frames locked until the fund has a description.
            If txtdsFundoPrevidencia.Text = "" Then Exit Sub

            If Not supValidaCampo(cboTipoPlano) Then Exit Sub

            If Not supCampoPreenchido(cboTipoPlano) Then Exit Sub

            If Not supCampoPreenchido(txtdsFundoPrevidencia) Then Exit Sub

            Call subConfiguraControlesTipoPlano()

            ' Grupo: TORRAVO-4093
            If cboTipoPlano.Text = "1-Fundo de Previdência(RPPS)" Then
                ' The RPPS flag is enabled only when the combo text matches this exact caption, so
                ' any change to the list caption also changes this rule.
                chkRppsPrincipal.Enabled = True
            Else
                chkRppsPrincipal.Enabled = False
                ' Unchecking as well as disabling ensures a non-RPPS fund cannot keep a principal
                ' flag set while the plan was RPPS.
                chkRppsPrincipal.Value = 0
            End If

            ' The two frames are enabled only after the plan and description checks above have
            ' passed.
            Frame1.Enabled = True
            Frame2.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cboTipoPrevComplementar_Leave()

        Try

            ' Validation stops at the first failed check; no further action follows a successful
            ' pass.
            If Not supValidaCampo(cboTipoPrevComplementar) Then Exit Sub
            If Not supCampoPreenchido(cboTipoPrevComplementar) Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkInDeduzIRRF_Leave()

        Try

            ' The result is ignored because nothing else follows the validation.
            supValidaCampo(chkInDeduzIRRF)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkRppsPrincipal_Leave()

        'Grupo: TORRAVO-4093
        Dim locRs As DAORecordset

        Try

            ' The duplicate lookup runs only when the box is left checked; unchecking needs no
            ' query.
            If Not supValidaCampo(chkRppsPrincipal) Then Exit Sub

            If chkRppsPrincipal.Checked Then

                ' The current fund code is concatenated into the SQL as a number, so rows with the
                ' same code are excluded and only other principal funds are found.
                If Not supCreateRecordset("SELECT cdFundoPrevidencia FROM TipoFundoPrevidencia" &
                                       " WHERE cdFundoPrevidencia <> " & mskcdFundoPrevidencia.Text &
                                       " and inRPPSprincipal <> 0",
                                       0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSNAPSHOT, glbPlataforma, locRs) Then
                    Exit Sub
                End If

                If Not locRs.EOF Then
                    ' Another fund is already principal, so the user is warned (style 48) and this
                    ' box is unchecked rather than allowing two principals.
                    supSMsgBox("Já existe um fundo de previdencia definido como Principal.", 48)
                    chkRppsPrincipal.Checked = False
                End If

                locRs.Close()

            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cmbtpPlanRP_Leave()

        Try

            If Not supValidaCampo(cmbtpPlanRP) Then Exit Sub
            If Not supCampoPreenchido(cmbtpPlanRP) Then Exit Sub

            ' A negative ListIndex means the text does not match any list entry, so the field is
            ' rejected and focus is sent back.
            If cmbtpPlanRP.ListIndex < 0 Then
                supSMsgBox("O Campo Tipo de Plano de Segregação da massa é de preenchimento obrigatório!", vbExclamation)
                supVoltaCampo(cmbtpPlanRP)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Picks the TCE trigger object by the company's state code: "ES" and "PR" get their own
    ''' classes, and every other value, including an empty one, gets the generic TriggerTCE. The
    ''' result is stored in locFactoryTriggerTCE.
    ''' </summary>
    Private Sub FactoryTriggerTCE_Initialize()
        Dim lstSiglaUf As String = ""
        Try
            lstSiglaUf = RetornaSiglaUFEmpresa()
            Select Case lstSiglaUf
                Case "ES"
                    locFactoryTriggerTCE = New clsTriggerTCEESFundoPrev
                Case "PR"
                    locFactoryTriggerTCE = New clsTriggerTCEPRFundoPrev
                Case Else
                    locFactoryTriggerTCE = New TriggerTCE
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' ConsultaTabela opens the verba lookup, and supVoltaCampo returns focus to this mask before
    ''' any value is written. An empty glbItemSelect means the user chose nothing, so the mask keeps
    ''' its text. Otherwise the chosen code is written and a TAB keystroke moves focus on, which
    ''' raises the mask's Leave event as typed input would.
    ''' </summary>
    Public Sub mskcdVerba0_ButtonClick()

        Try

            ConsultaTabela("Verba", "")
            supVoltaCampo(mskcdVerba0)

            If glbItemSelect <> "" Then
                mskcdVerba0.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup flow as mskcdVerba0_ButtonClick, writing to mskcdVerba1.
    ''' </summary>
    Public Sub mskcdVerba1_ButtonClick()

        Try

            ConsultaTabela("Verba", "")
            supVoltaCampo(mskcdVerba1)

            If glbItemSelect <> "" Then
                mskcdVerba1.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup flow as mskcdVerba0_ButtonClick, writing to mskcdVerba2.
    ''' </summary>
    Public Sub mskcdVerba2_ButtonClick()

        Try

            ConsultaTabela("Verba", "")
            supVoltaCampo(mskcdVerba2)

            If glbItemSelect <> "" Then
                mskcdVerba2.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup flow as mskcdVerba0_ButtonClick, writing to mskcdVerba3.
    ''' </summary>
    Public Sub mskcdVerba3_ButtonClick()

        Try

            ConsultaTabela("Verba", "")
            supVoltaCampo(mskcdVerba3)

            If glbItemSelect <> "" Then
                mskcdVerba3.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup flow as mskcdVerba0_ButtonClick, writing to mskcdVerba4.
    ''' </summary>
    Public Sub mskcdVerba4_ButtonClick()

        Try

            ConsultaTabela("Verba", "")
            supVoltaCampo(mskcdVerba4)

            If glbItemSelect <> "" Then
                mskcdVerba4.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup flow as mskcdVerba0_ButtonClick, writing to mskcdVerba5.
    ''' </summary>
    Public Sub mskcdVerba5_ButtonClick()

        Try

            ConsultaTabela("Verba", "")
            supVoltaCampo(mskcdVerba5)

            If glbItemSelect <> "" Then
                mskcdVerba5.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup flow as mskcdVerba0_ButtonClick, writing to mskcdVerba6.
    ''' </summary>
    Public Sub mskcdVerba6_ButtonClick()

        Try

            ConsultaTabela("Verba", "")
            supVoltaCampo(mskcdVerba6)

            If glbItemSelect <> "" Then
                mskcdVerba6.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup flow as mskcdVerba0_ButtonClick, writing to mskcdVerba7.
    ''' </summary>
    Public Sub mskcdVerba7_ButtonClick()

        Try

            ConsultaTabela("Verba", "")
            supVoltaCampo(mskcdVerba7)

            If glbItemSelect <> "" Then
                mskcdVerba7.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup flow as mskcdVerba0_ButtonClick, writing to mskcdVerba8.
    ''' </summary>
    Public Sub mskcdVerba8_ButtonClick()

        Try

            ConsultaTabela("Verba", "")
            supVoltaCampo(mskcdVerba8)

            If glbItemSelect <> "" Then
                mskcdVerba8.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup flow as mskcdVerba0_ButtonClick, writing to mskcdVerba9.
    ''' </summary>
    Public Sub mskcdVerba9_ButtonClick()

        Try

            ConsultaTabela("Verba", "")
            supVoltaCampo(mskcdVerba9)

            If glbItemSelect <> "" Then
                mskcdVerba9.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup flow as mskcdVerba0_ButtonClick, writing to mskcdVerba10.
    ''' </summary>
    Public Sub mskcdVerba10_ButtonClick()

        Try

            ConsultaTabela("Verba", "")
            supVoltaCampo(mskcdVerba10)

            If glbItemSelect <> "" Then
                mskcdVerba10.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup flow as mskcdVerba0_ButtonClick, writing to mskcdVerba11.
    ''' </summary>
    Public Sub mskcdVerba11_ButtonClick()

        Try

            ConsultaTabela("Verba", "")
            supVoltaCampo(mskcdVerba11)

            If glbItemSelect <> "" Then
                mskcdVerba11.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup flow as mskcdVerba0_ButtonClick, writing to mskcdVerba12.
    ''' </summary>
    Public Sub mskcdVerba12_ButtonClick()

        Try

            ConsultaTabela("Verba", "")
            supVoltaCampo(mskcdVerba12)

            If glbItemSelect <> "" Then
                mskcdVerba12.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup flow as mskcdVerba0_ButtonClick, writing to mskcdVerba13.
    ''' </summary>
    Public Sub mskcdVerba13_ButtonClick()

        Try

            ConsultaTabela("Verba", "")
            supVoltaCampo(mskcdVerba13)

            If glbItemSelect <> "" Then
                mskcdVerba13.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub msknrCNPJ_Leave()

        ' Generic validation runs outside the Try, so an exception here is not turned into the
        ' message box below.
        If Not supValidaCampo(msknrCNPJ) Then Exit Sub

        Try

            ' The CNPJ is mandatory only when the selected plan's ItemData is 1; for other plans a
            ' blank CNPJ is accepted.
            If cboTipoPlano.ItemData(cboTipoPlano.ListIndex) = 1 Then
                If Not supCampoPreenchido(msknrCNPJ) Then Exit Sub
            End If

            ' Any non-blank CNPJ is checked with ValidaCGC whatever the plan; on failure the user
            ' is warned and focus returns to the field.
            If msknrCNPJ.Text <> "" Then
                If Not ValidaCGC(msknrCNPJ.Text) Then
                    supSMsgBox("CNPJ inválido.", vbExclamation)
                    supVoltaCampo(msknrCNPJ)
                End If
            End If

        Catch ex As Exception
            ' Errors are shown as a critical message with translated text instead of going through
            ' supTrataErro as the other handlers do.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Public Sub txtdsFundoPrevidencia_Leave()

        Try

            If Not supValidaCampo(txtdsFundoPrevidencia) Then Exit Sub
            If Not supCampoPreenchido(txtdsFundoPrevidencia) Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtnmExecutavel_ButtonClick()

        Try

            ' Pending window messages are processed before the file dialog opens.
            DoEvents6()

            ' When Seleciona_Arquivo returns False, the field is cleared; otherwise it takes the
            ' path the common dialog selected. Focus goes back to the field in both cases.
            If Not Seleciona_Arquivo(2048, "Exe", "*.Exe", "Nome do Executável", 1, "Executável (*.Exe)|*.Exe |Atalho(*.Pif)|*.Pif|Todos(*.*)|*.*", 2) Then
                txtnmExecutavel.Clear()
            Else
                txtnmExecutavel.Text = cmd.FileName
            End If

            supVoltaCampo(txtnmExecutavel)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskcdFundoPrevidencia_ButtonClick()

        Try

            ' The lookup is configured entirely through globals: connection, window title, table,
            ' fields, column headers, column widths and the key column returned in glbItemSelect.
            ' glbSQL lists every fund ordered by description.
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Fundo de Previdência - Verba"
            glbNomeTabela = "TipoFundoPrevidencia"
            glbCampo = "[cdFundoPrevidencia][dsFundoPrevidencia]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "6 30"
            glbRetorno = "cdFundoPrevidencia"
            glbSQL = "SELECT * FROM TipoFundoPrevidencia ORDER BY dsFundoPrevidencia"
            supConsultaTabela("", Nothing)
            supVoltaCampo(mskcdFundoPrevidencia)

            ' As with the verba lookups, an empty selection leaves the code unchanged, and a
            ' selection is written and followed by TAB to fire the field's Leave event.
            If glbItemSelect <> "" Then
                mskcdFundoPrevidencia.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If

            ' The hourglass set above is reset here only on the normal path; the Catch branch does
            ' not reset the pointer.
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#End Region

End Class
