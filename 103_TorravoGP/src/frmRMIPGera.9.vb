' Event handlers and helpers for a form that collects a competence month, a calculation type and
' an organ code before an RMIP XML file is generated. Form_Load sets the employee-selection
' options, fills the calculation-type combo through CarregaVariaveis and seeds the competence from
' glbDtRef. TesteTpCalculo turns the combo text into locTpcalculo. The button bar's Seleciona and
' Gera events drive selection and generation. locCancela is a cancel flag shared by the cancel
' button and Escape. Queries build #-delimited date literals in mm/dd/yyyy order from the mm/yyyy
' competence.
Imports SULibrary
Imports VBLibrary

Partial Friend Class frmRMIPGera
    Inherits frmBase

    ''' <summary>
    ''' Picks the first entry when the combo is entered with nothing chosen, so TesteTpCalculo on
    ''' Leave has a description to look up.
    ''' </summary>
    Private Sub cboTipoCalculo_Enter() Handles cboTipoCalculo.Enter

        Try

            If cboTipoCalculo.ListIndex = -1 Then cboTipoCalculo.ListIndex = 0

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Loads the employee row, joined to its person and branch, into SnpDadosPessoa for callers to
    ''' read. The employee is kept only if not terminated, or terminated on or after the first day
    ''' of the competence month. Pessoa.cdPessoa and Funcionario.cdCargo get the aliases Pessoa and
    ''' cargo, and the branch's municipality becomes cdMunFilial.
    ''' </summary>
    Private Function CarregaDadospessoa(PcdPessoa As Short)

        glbSQL = "SELECT Pessoa.*, Pessoa.cdPessoa as Pessoa,"
        glbSQL = glbSQL & "Funcionario.*, Funcionario.cdCargo as cargo , filial.CdMunicipio as cdMunFilial"
        glbSQL = glbSQL & " FROM Funcionario, Pessoa , Filial "
        glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa "
        glbSQL = glbSQL & " AND Funcionario.CdPessoa = " & PcdPessoa
        ' "01/" plus the mm/yyyy competence is reformatted to month-first order, so competence
        ' 03/yyyy becomes the literal #03/01/yyyy#.
        glbSQL = glbSQL & " AND (Funcionario.dtRescisao is null OR " _
                & "(Funcionario.dtRescisao >= #" _
                & VB6Methods.Format6(("01/" & mskdtCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) _
                & "# ))"
        glbSQL = glbSQL & " and Funcionario.cdfilial = filial.cdfilial"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                             glbDatabaseEmpresaODBC, dsOpenStatic, _
                             glbPlataforma, SnpDadosPessoa) Then
        End If
    End Function

    Private Sub cmdAchaArquivo_MouseDown(ByVal Button As Short, ByVal Shift As Short, ByVal x As Single, ByVal Y As Single)

        '   Se o botão do mouse pressionado não for o botão da esquerda, retorna
        Try

            If Button <> 1 Then Exit Sub

            ' Value is set on whichever control has focus, which need not be cmdAchaArquivo.
            Me.ActiveControl6.Value = True

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub cboTipoCalculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboTipoCalculo.KeyDown

        Try

            ' F2 is resent as F4, the key that drops down a Windows combo list. Wait is False, so
            ' the handler returns without waiting for the key to be processed.
            If KeyCode = vbKeyF2 Then
                SendKeys("{F4}", False)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave

        Try

            ' If validation rejects the field, locTpcalculo keeps its previous value.
            If Not supValidaCampo(cboTipoCalculo) Then
                Exit Sub
            End If


            'Atribui os varios tipos de calculo existente
            Call TesteTpCalculo()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        Try

            ' Closing is refused while glfPodeFechar is False. Form_Load sets it True only at the
            ' end of its setup.
            If glfPodeFechar = False Then Cancel = True

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub mskcdOrgao_KeyPress(ByRef KeyAscii As Short) Handles mskcdOrgao.KeyPress

        Try

            'Valida Digito
            If Not (KeyAscii >= vbKey0 And KeyAscii <= vbKey9) Then KeyAscii = 0

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub mskcdOrgao_Leave() Handles mskcdOrgao.Leave
        Try

            If Not supValidaCampo(mskcdOrgao) Then Exit Sub

            ' An empty organ code is stored as "0", but only after the field passes validation.
            If mskcdOrgao.Text = "" Then mskcdOrgao.Text = "0"

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            ' Events are dispatched by name, and names other than these two are ignored. Errors
            ' here are shown as a translated message box instead of going through supTrataErro.
            Select Case parEvento

                Case "Seleciona"

                    cmdSeleciona_Click()

                Case "Gera"

                    Call GeraArquivoRMIPXML()

            End Select

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Private Sub cmdCancela_Click()

        Try

            ' locCancela is the cancel flag also set by cmdCancelaProcesso_Click and Form_KeyDown.
            locCancela = True

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click

        Try

            ' Yes raises the cancel flag and re-enables the input fields. No clears the flag,
            ' which also withdraws an earlier Escape request.
            If supFMsgBox("Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then

                locCancela = True

                Call subHabilitaCampos(True)

            Else

                locCancela = False

            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove

        Try

            ' Hovering this button restores the default arrow, whatever pointer the screen
            ' currently shows.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        '************************************************************************
        '* Tratamento do Botão Limpa
        '************************************************************************
        Try

            ' After the generic clear, the competence is restored from the last selection's dtDe
            ' and locked, and the combo returns to its first entry. locTpcalculo is not recomputed
            ' here; it changes on the combo's next Leave.
            Call LimpaFormNovo(Me)

            mskdtCompetencia.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
            mskdtCompetencia.Enabled = False
            cboTipoCalculo.ListIndex = 0
            locArquivo.Value = ""
            LocTotalReg = 0

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub cmdSeleciona_Click()

        Try

            ' These are the same six flags Form_Load sets: only inIncluiDemitidos is "S".
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            ' The chosen start date feeds both the field and locDtCompetencia. For example, a dtDe
            ' in month 07 gives "07/yyyy" and "01/07/yyyy".
            mskdtCompetencia.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
            locDtCompetencia = "01" & "/" & mskdtCompetencia.FormattedText

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Returns -1 to continue or 0 to stop. On a failed check it shows a message and sends focus to
    ''' the Seleciona button.
    ''' </summary>
    Private Function ConsisteData(parNomeCampo As String) As Short

        Const CONTINUA As Short = -1, PARA As Short = 0

        ConsisteData = CONTINUA

        ' The checks run in order and the first failure wins: the first of the month must parse as
        ' a date, then the month must not exceed 12, then the year must not exceed Year(Now).
        If Not VB6Methods.IsDate6("01" & "/" & mskdtCompetencia.FormattedText) Then

            Call supSMsgBox("Data de referência inválida.", vbExclamation)

            ConsisteData = PARA
            Call supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))

        ElseIf Val(Mid(mskdtCompetencia.FormattedText, 1, 2)) > 12 Then

            Call supSMsgBox("Data de referência fora do limite.", vbExclamation)

            ConsisteData = PARA
            Call supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))

        ElseIf Val(Mid(mskdtCompetencia.FormattedText, 4, 4)) > Year(Now) Then

            ' Mid(…, 4, 4) is the yyyy part of mm/yyyy, so "05/" with a year above the current one
            ' stops here.
            Call supSMsgBox("Ano da data de referência maior que o ano corrente.", vbExclamation)

            ConsisteData = PARA
            Call supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))

        End If

    End Function
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            ' Escape requests cancellation only while pnlAviso shows a caption and no cancel is
            ' already pending.
            If KeyCode = vbKeyEscape AndAlso (pnlAviso.Caption <> "" And Not locCancela) Then
                locCancela = True
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Finds leave reasons for the current snpFuncionario matricula and contract whose period
    ''' touches PDataIni to PDataFim. A period qualifies if it starts inside the range, ends inside
    ''' it, is open-ended and starts by PDataFim, or ends after PDataIni and starts by PDataFim. The
    ''' first reason found is mapped through RMIP2MotivoAfastamento, and "" is returned when there
    ''' is no leave or no mapping.
    ''' </summary>
    Function VerificaAfastamento(PDataIni, PDataFim) As String
        VerificaAfastamento = ""


        glbSQL = "SELECT distinct MotivoAfastamento.cdAfastamento " _
               & "From HistoricoAfastamento, MotivoAfastamento "
        glbSQL = glbSQL & " Where (HistoricoAfastamento.CdMatricula =" & snpFuncionario!cdMatricula.Value
        glbSQL = glbSQL & "  and HistoricoAfastamento.SqContrato =" & snpFuncionario!Sqcontrato.Value & ")"
        glbSQL = glbSQL & "  and ((HistoricoAfastamento.DtInicioAfastamento "
        glbSQL = glbSQL & "         Between #" _
               & VB6Methods.Format6(PDataIni, "mm/dd/yyyy", 0, 0) & "# "
        glbSQL = glbSQL & "             and #" _
               & VB6Methods.Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#) "
        glbSQL = glbSQL & "     or (HistoricoAfastamento.DtFimAfastamento "
        glbSQL = glbSQL & "         Between #" _
               & VB6Methods.Format6(PDataIni, "mm/dd/yyyy", 0, 0) & "# "
        glbSQL = glbSQL & "             and #" _
               & VB6Methods.Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#) "
        glbSQL = glbSQL & "     or (HistoricoAfastamento.DtFimAfastamento is null "
        glbSQL = glbSQL & "     and HistoricoAfastamento.DtInicioAfastamento <= #" _
               & VB6Methods.Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#) "
        glbSQL = glbSQL & "     or (HistoricoAfastamento.DtFimAfastamento " & _
                ">  #" & VB6Methods.Format6(PDataIni, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "     and HistoricoAfastamento.DtInicioAfastamento <= #" _
               & VB6Methods.Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL = glbSQL & " and (HistoricoAfastamento.CdMotivoAfastamento = MotivoAfastamento.cdAfastamento) "
        If Not supCreateRecordset(glbSQL, 0, _
                glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, dsOpenStatic, _
                glbPlataforma) Then Exit Function
        ' The query without a recordset argument is read through glbSnapShot. Only its first row
        ' is used, and with no ORDER BY the query does not fix which reason comes first.
        If Not glbSnapShot.EOF Then
            glbSQL = "Select cdMotivoAfastRMIP from RMIP2MotivoAfastamento where CdMotivoAfastamento = " & glbSnapShot!cdAfastamento.Value
            ' The reason code is already copied into the SQL text before glbSnapShot is closed.
            glbSnapShot.Close()
            If Not supCreateRecordset(glbSQL, 0, _
                                     glbDataBaseEmpresa, _
                                     glbDatabaseEmpresaODBC, dsOpenStatic, _
                                     glbPlataforma, snpWork2) _
            Then
                VerificaAfastamento = ""
            Else
                If Not snpWork2.EOF Then
                    VerificaAfastamento = snpWork2![cdMotivoAfastRMIP].Value
                End If
                snpWork2.Close()
            End If
        End If
    End Function
    Private Sub Form_Load()
        Try

            ' The hourglass covers the setup queries and is reset only on success.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ajustaPropriedadesPadrao(Me)

            Call CarregaVariaveis()

            LocSeparador = ""

            '   Monta nome da tabela
            LocNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)



            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.dtDe = glbDtRef
            locDtCompetencia = glbDtRef
            ' glbDtRef seeds the selection's start date and locDtCompetencia, and is shown as
            ' mm/yyyy in the competence field.
            mskdtCompetencia.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mm/yyyy", 0, 0)

            glfPodeFechar = True

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' If the TipoCalculo query fails, nothing else is loaded, including the parameters.
    ''' </summary>
    Private Sub CarregaVariaveis()
        '****************************************************************************************
        '   Carrega os "tipo de calculo" existente na Tabela "TipoCalculo"
        '****************************************************************************************
        Dim SnpTipoCalculo As DAORecordset

        glbSQL = "select * from TipoCalculo "
        glbSQL = glbSQL & " where cdTipoCalculo = 9 "
        glbSQL = glbSQL & " or cdTipoCalculo = 6 "
        ' Only codes 9 and 6 are loaded. With descending order, code 9 comes first and takes index
        ' 0 as the default.
        glbSQL = glbSQL & " order by cdtipoCalculo DESC"

        If Not supCreateRecordset(glbSQL, 0,
                             glbDatabase, glbDataBaseODBC, dsOpenStatic,
                             glbPlataforma, SnpTipoCalculo) Then

        Else
            Call cboTipoCalculo.Clear()
            Do Until SnpTipoCalculo.EOF
                Call cboTipoCalculo.AddItem((SnpTipoCalculo!dsTipoCalculo.Value), -1)
                SnpTipoCalculo.MoveNext()
            Loop
            SnpTipoCalculo.Close()

            If cboTipoCalculo.ListIndex = -1 Then
                cboTipoCalculo.ListIndex = 0
            End If

            ' Sets locTpcalculo from the default entry before the user touches the combo.
            Call TesteTpCalculo()

            glbSQL = "select distinct * from RMIPParametros "

            ' snpParametro stays open after this; Form_Unload closes it. Only the first row's
            ' cdOrgao fills the organ code field.
            If Not supCreateRecordset(glbSQL, 0,
                             glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                             dsOpenStatic, glbPlataforma, snpParametro) Then
            Else
                If Not snpParametro.EOF Then
                    mskcdOrgao.Text = snpParametro!cdOrgao.Value
                End If
            End If

        End If

    End Sub
    Private Sub TesteTpCalculo()

        Dim scnTpCalc As DAORecordset

        ' Single quotes are doubled for the SQL literal, so a description O'X is sent as 'O''X'.
        glbSQL = "select * from TipoCalculo where DsTipoCalculo = '" & Replace(cboTipoCalculo.Text, "'", "''") & "'"
        If Not supCreateRecordset(glbSQL, 0,
                          glbDatabase, glbDataBaseODBC, dsOpenStatic,
                          glbPlataforma, scnTpCalc) Then
            ' If the query fails, locTpcalculo keeps its previous value.
            Exit Sub
        End If
        If Not scnTpCalc.EOF Then
            locTpcalculo = scnTpCalc!cdTipoCalculo.Value
        Else
            ' When no description matches, the code falls back to 9, the first loaded type.
            locTpcalculo = 9
        End If
        scnTpCalc.Close()

    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short)
        Try
            ' Errors are swallowed, for example when the parameters query failed and snpParametro
            ' was never opened.
            snpParametro.Close()
        Catch
        End Try
    End Sub

End Class
