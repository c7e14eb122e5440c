' Controls a variable-movement screen. It reacts to the calculation type and sequence combos,
' rebuilds the grid and controls when the income option is chosen, runs an employee lookup limited
' to people with movement rows, and opens the legal-act form modally, then copies the chosen act
' into the working table. The methods share state through form fields (glfTpCalculo,
' glfInCalculoFechado, glfMovimento, glfVerObrigacao) and module globals (glbSQL, glbItemSelect,
' GlbCdMatriculaAtoL, GlbSqContratoAtoL). Order matters: each Enter handler clears a sequence
' combo and the matching Leave handler reloads it, and mskDtMov must hold a month before
' cboTpCalculo_Leave can load anything.
Imports GP.DAO
Imports VBLibrary
Imports LayoutsESocial
Imports SULibrary

Partial Public Class clrMovimentoVariavel
    Inherits SULibrary.SUControlador

#Region "Estruturas Internas"

#End Region


#Region "Declaração de Atributos"


#End Region


#Region "Métodos de Acesso a Dados"

    ''' <summary>
    ''' Confirms the contract after the second sequence combo loses focus. Only when every check
    ''' passes and a contract is present does it show the employee situation and lock the sequence
    ''' label and combo; any early exit or error leaves them enabled.
    ''' </summary>
    Public Sub cboSqCalculo2_Leave()

        Try


            'Valida retorno do Botão de Código Específico
            If Me.Form.ActiveControl6 Is CmdBotaoConsultaEspecifica Then
                Exit Sub
            End If


            ' A False result stops the handler at once, so glfPodeExcluirTodos and the reopen
            ' below are left untouched.
            If Not modGPLIB.Objeto_msksqContrato_Leave(Me.Form, "MV Contrato") Then
                Exit Sub
            End If

            ''''Atribui novo valor para glfPodeExcluirTodos
            glfPodeExcluirTodos = True

            ' Runs after glfPodeExcluirTodos is set, so it already sees the new True value.
            Call ReabreArquivo()

            ''Verifica o Select Orbigatorio

            If Me.mskSqContrato.Text = "" Then
                Exit Sub
            End If

            ' Reached only when the contract mask is not blank.
            Call SelecaoFuncionario.MostrarSituacao("", "", 242, 68)


            ' The sequence can no longer be changed once the contract has been accepted.
            lblSeq.Enabled = False
            cboSqCalculo2.Enabled = False


        Catch
            modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Empties the sequence list on entry so no sequences from the previous type remain;
    ''' cboTpCalculo_Leave fills it again.
    ''' </summary>
    Public Sub cboTpCalculo_Enter()

        Try

            cboSqCalculo.Clear()

        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

    ''' <summary>
    ''' Turns the chosen calculation type into a code, loads its sequences for the first day of the
    ''' month in mskDtMov, and checks the reference month against glbDtRef. Months are compared as
    ''' "yyyy/mm" strings: the year comes first and the month has two digits, so text order matches
    ''' date order, and month 12 of one year sorts before month 01 of the next.
    ''' </summary>
    Public Sub cboTpCalculo_Leave()

        Try

            ''Verifica Data em Branco.
            If mskDtMov.FormattedText = String.Empty Then
                ' With a blank month, nothing below runs and glfInCalculoFechado keeps its
                ' previous value.
                Exit Sub
            End If

            ' Reset to -1 on each pass; it drops to 0 further down only when the month's
            ' calculation is found closed.
            glfInCalculoFechado = -1

            Call modGPLIB.cboTpCalculoApurarCodigo((Me.cboTpCalculo.Text), glfTpCalculo)

            modGPLIB.cboSqCalculoCarregarTabela(Me.cboSqCalculo, Me.glfTpCalculo, "01/" & mskDtMov.FormattedText)

            ' Type 1 only warns and leaves focus alone. Types 2, 3, 5, 6, 7 and 9 also send focus
            ' back. Type 10 reverses the rule: an earlier reference month is required, and it then
            ' checks enablement. Any other type always checks enablement.
            If Me.glfTpCalculo = 1 Then

                If (Format6("01/" & mskDtMov.FormattedText, "yyyy/mm")) < (Format6(modComum.glbDtRef, "yyyy/mm")) Then
                    modSULIB.supSMsgBox("Data de Referência menor que a Data da Folha.", 48)

                End If
            ElseIf glfTpCalculo = 2 Or glfTpCalculo = 3 Or glfTpCalculo = 5 Or glfTpCalculo = 6 Or glfTpCalculo = 7 Or glfTpCalculo = 9 Then
                If (Format6("01/" & mskDtMov.FormattedText, "yyyy/mm")) < (Format6(modComum.glbDtRef, "yyyy/mm")) Then

                    modSULIB.supSMsgBox("Data de Referência menor que a Data da Folha.", 48)
                    SULibrary.modSULIB.supVoltaCampo(Me.sbbButtonBar)
                End If
            ElseIf glfTpCalculo = 10 Then
                If (Format6("01/" & mskDtMov.FormattedText, "yyyy/mm")) < (Format6(modComum.glbDtRef, "yyyy/mm")) Then

                    ' A non-zero result means glbSQL now holds the message text that is shown
                    ' instead of a query.
                    If VerificaHabilitacao(glfTpCalculo, Me.mskDtMov.FormattedText, Me.cboSqCalculo) <> 0 Then
                        modSULIB.supSMsgBox(glbSQL, 48)
                        SULibrary.modSULIB.supVoltaCampo(Me.sbbButtonBar)
                    End If
                Else
                    ' For type 10, a reference month equal to or later than the payroll month is
                    ' refused.
                    modSULIB.supSMsgBox("Data de Referência informada deve ser menor do que a Data da Folha.", 48)
                    SULibrary.modSULIB.supVoltaCampo(Me.sbbButtonBar)
                End If
            Else
                'Chamada dessa rotina para inicializar a variável glbSQL e verificar se existe 
                If VerificaHabilitacao(glfTpCalculo, Me.mskDtMov.FormattedText, Me.cboSqCalculo) <> 0 Then
                    modSULIB.supSMsgBox(glbSQL, 48)
                    SULibrary.modSULIB.supVoltaCampo(Me.sbbButtonBar)
                End If
            End If

            ' AndAlso skips the closed-calculation check unless the movement-date check passes
            ' first. Both date arguments are day 01 of the same month. A closed month makes the
            ' Grava button unusable.
            If (modGPLIB.VerificaDataMovimentoFolha("01/" & Me.mskDtMov.FormattedText, "01/" & Me.mskDtMov.FormattedText) AndAlso modGPLIB.VerificaCalculoFechado(-1, 9) <> 0) Then
                glfInCalculoFechado = 0
                Me.sbbButtonBar.Buttons.Item("Grava").Enabled = False
            End If

            ' The second sequence combo is filled only when both the registration and the contract
            ' fields have values.
            If Me.txtCdMatricula.Text <> "" And Me.mskSqContrato.Text <> "" Then

                Dim valor As Short = 0 'variável utilizada para popular a combo "SeqCalculo2"

                ' "Férias" gets its sequences from a dedicated loader. Every other type copies the
                ' first combo item by item and mirrors its selection.
                If Me.cboTpCalculo.Text = "Férias" Then
                    Call subCarregaSeqCalculo()

                Else
                    Me.cboSqCalculo2.Clear()

                    ' An empty first combo gives the range 0 To -1, so the loop never runs and
                    ' cboSqCalculo2 stays empty.
                    For valor = 0 To Me.cboSqCalculo.ListCount - 1
                        Me.cboSqCalculo2.AddItem(Me.cboSqCalculo.List(valor))
                        Me.cboSqCalculo2.ListIndex = Me.cboSqCalculo.ListIndex
                    Next
                End If
            End If

        Catch
            modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub cboTpCalculoImprime_Enter()

        Try

            cboSqCalculoImprime.Clear()

        Catch
            modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Print-side version of cboTpCalculo_Leave. It reads mskDataDe, has no separate type-1 branch,
    ''' and never sends focus back, so every failed check here only shows a warning.
    ''' </summary>
    Public Sub cboTpcalculoImprime_Leave()

        Try

            Call modGPLIB.cboTpCalculoApurarCodigo((Me.cboTpCalculoImprime.Text), glfTpCalculoImprime)

            modGPLIB.cboSqCalculoCarregarTabela(Me.cboSqCalculoImprime, Me.glfTpCalculoImprime, "01/" & mskDataDe.FormattedText)

            ' Same type groups as the movement handler, and the same "yyyy/mm" string comparison
            ' against glbDtRef.
            If glfTpCalculoImprime = 2 Or glfTpCalculoImprime = 3 Or glfTpCalculoImprime = 5 Or glfTpCalculoImprime = 6 Or glfTpCalculoImprime = 7 Or glfTpCalculoImprime = 9 Then

                If (Format6("01/" & mskDataDe.FormattedText, "yyyy/mm")) < (Format6(modComum.glbDtRef, "yyyy/mm")) Then

                    modSULIB.supSMsgBox("Data de Referência menor que a Data da Folha.", 48)
                End If

            ElseIf glfTpCalculoImprime = 10 Then

                If (Format6("01/" & mskDataDe.FormattedText, "yyyy/mm")) < (Format6(modComum.glbDtRef, "yyyy/mm")) Then

                    If VerificaHabilitacao(Me.glfTpCalculoImprime, Me.mskDataDe.FormattedText, Me.cboSqCalculoImprime) <> 0 Then
                        modSULIB.supSMsgBox(glbSQL, 48)

                    End If
                Else
                    modSULIB.supSMsgBox("Data de Referência informada deve ser menor do que a Data da Folha.", 48)

                End If
            Else
                'Chamada dessa rotina para inicializar a variável glbSQL e verificar se existe 
                If VerificaHabilitacao(Me.glfTpCalculoImprime, Me.mskDataDe.FormattedText, Me.cboSqCalculoImprime) <> 0 Then
                    modSULIB.supSMsgBox(glbSQL, 48)

                End If
            End If

        Catch
            modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' The value field shows when either checkbox is set; the two values are Or-ed and compared
    ''' with zero. Here the legal-act button follows both boxes.
    ''' </summary>
    Public Sub chkGera_Click()

        Try

            Me.txtValor.Visible = (Me.chkSubstitui.Value Or Me.chkGera.Value) <> 0
            Me.cmdAtoLegal.Visible = (Me.chkSubstitui.Value Or Me.chkGera.Value) <> 0
            Me.cmdAtoLegal.Enabled = (Me.chkSubstitui.Value Or Me.chkGera.Value) <> 0

        Catch
            modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Unlike chkGera_Click, the legal-act button follows only this checkbox, so clearing it hides
    ''' the button even while chkGera stays set.
    ''' </summary>
    Public Sub chkSubstitui_Click()

        Try

            Me.txtValor.Visible = (Me.chkSubstitui.Value Or Me.chkGera.Value) <> 0
            Me.cmdAtoLegal.Visible = Me.chkSubstitui.Value <> 0
            Me.cmdAtoLegal.Enabled = Me.chkSubstitui.Value <> 0

        Catch
            modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Sets the lookup globals that supConsultaTabela reads, using the company ODBC connection and
    ''' an empty database name. It then builds a query for employees with at least one
    ''' MovimentoVariavel row on the same registration and contract. The button is disabled while
    ''' the modal lookup is open.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()

        Try

            Me.CmdBotaoConsultaEspecifica.Enabled = False

            Screen6.MousePointer = vbHourglass

            SULibrary.modSULIB.glbNomeDatabase = ""

            SULibrary.modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect

            SULibrary.modSULIB.glbTituloConsulta = "Movimento Variavel"
            SULibrary.modSULIB.glbNomeTabela = "MovimentoVariavel"
            SULibrary.modSULIB.glbCampo = "@[nmFuncionario][cdMatricula][sqContrato]"
            SULibrary.modSULIB.glbNomeColunas = "[Nome] [Matr.] [Contr.]  "
            SULibrary.modSULIB.glbTamanhoColunas = "30 9 5 "
            ' Declares three return fields; the two supRetiraRetorno calls below take them in this
            ' order, and what is left in glbItemSelect is cdPessoa.
            SULibrary.modSULIB.glbRetorno = "cdmatricula sqContrato cdPessoa"

            'Configura o consulta específica de acordo com o radio button
            SULibrary.modSULIB.glbSQL = "Select Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.cdPessoa, Pessoa.nmFuncionario from Pessoa, Funcionario"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and EXISTS(select MovimentoVariavel.cdMatricula from MovimentoVariavel "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                   where (Funcionario.cdMatricula = MovimentoVariavel.cdMatricula"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                      and Funcionario.sqContrato = MovimentoVariavel.sqContrato)"

            ' Each branch closes the parenthesis of the EXISTS subquery, so the nrMesesAcumulados
            ' filter applies to the movement rows. The income option keeps employees with a row
            ' above zero; the registration option keeps rows that are null or zero.
            If Me.optRendimentos.Value = True Then
                'consulta os pevendenciários
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and nrMesesAcumulados > 0)"

            ElseIf Me.optMatricula.Value = True Then
                'Consulta os demitidos
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and (nrMesesAcumulados is null"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " or nrMesesAcumulados = 0))"

            End If

            SULibrary.modSULIB.supConsultaTabela("", Nothing)

            Me.CmdBotaoConsultaEspecifica.Enabled = True

            ' An empty selection means the lookup was closed without a choice, so focus returns to
            ' the registration field.
            If SULibrary.modSULIB.glbItemSelect <> "" Then
                modComum.glbCdMatricula = SULibrary.modSULIB.supRetiraRetorno()
                modComum.glbSqContrato = SULibrary.modSULIB.supRetiraRetorno()
                modGPLIB.glbCdPessoa = SULibrary.modSULIB.glbItemSelect
                ' Val turns the registration text into a number; text that is not numeric gives 0.
                glfCdMatricula = Val(modComum.glbCdMatricula)

                SelecaoFuncionario.CarregarFuncionario(modGPLIB.glbCdPessoa, modComum.glbCdMatricula, modComum.glbSqContrato)

            Else
                SULibrary.modSULIB.supVoltaCampo(Me.txtCdMatricula)


            End If

            Screen6.MousePointer = vbDefault

        Catch
            modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#Region "Métodos de Eventos de Formulário"

    ''' <summary>
    ''' Runs on every activation. On Error Resume Next lets the labels and the first sequence combo
    ''' still be hidden if the focus call fails. While the legal-act form opened from this screen is
    ''' active, this form is disabled and focus goes back to that form.
    ''' </summary>
    Public Sub Form_Activate()

        DoEvents6()

        'Ao chamar pela tela do ato esta comando está desabilitando a tela.

        On Error Resume Next

        ' The flag is set in cmdAtoLegal_Click just before the legal-act form opens.
        If modATOLEGAL.glbFrmMovimentoLegalIndividual = True Then

            Me.Form.Enabled = False

            GPForms.frmCadastraAtoLegal.SetFocus()
        End If

        ' Hidden on each activation; optRendimentos_Click shows them again.
        Me.Label6.Visible = False
        Me.Label2.Visible = False
        Me.cboSqCalculo.Visible = False

    End Sub

    ''' <summary>
    ''' Switches the screen to income mode. It clears and locks both checkboxes, shows the employee
    ''' search fields and the first sequence combo, hides the verba, second sequence and value
    ''' fields, and shows only grid columns 5, 6, 7 and 13 (plus 10, which keeps its visibility and
    ''' gets a width). Then it clears the form and puts focus on the name field.
    ''' </summary>
    Public Sub optRendimentos_Click()

        Try

            Screen6.MousePointer = vbHourglass

            ' Clearing the checkboxes does not rely on their click handlers; the value field is
            ' hidden directly below.
            Me.fraGera.Enabled = False
            Me.chkGera.Value = 0
            Me.chkSubstitui.Value = 0
            Me.chkGera.Enabled = False
            Me.chkSubstitui.Enabled = False

            Me.sbbButtonBar.Buttons("Seleciona").Enabled = True

            Me.txtNmFuncionario.Visible = True
            Me.txtCdMatricula.Visible = True
            Me.mskSqContrato.Visible = True
            Me.CmdBotaoConsultaEspecifica.Visible = True

            Me.mskcdVerba.Visible = False
            Me.lblSeq.Visible = False
            Me.cboSqCalculo2.Visible = False
            Me.Label6.Visible = True
            Me.Label2.Visible = True
            Me.cboSqCalculo.Visible = True

            Me.txtValorDe.Visible = False
            Me.txtValorAte.Visible = False
            Me.txtValor.Visible = False

            'Esconde Yes or No(Cartões do Funcionário)
            Me.cboInRetificacao.Visible = False
            Me.lblRetificacao.Visible = False

            'Esconde as colunas Seq., Dia, Préfe,Verba, Referência, Valor e Yes or No
            Me.trgMovimento.ColumnVisible(1) = False
            Me.trgMovimento.ColumnVisible(2) = False
            Me.trgMovimento.ColumnVisible(3) = False
            Me.trgMovimento.ColumnVisible(4) = False
            Me.trgMovimento.ColumnVisible(8) = False
            Me.trgMovimento.ColumnVisible(9) = False
            Me.trgMovimento.ColumnVisible(11) = False
            Me.trgMovimento.ColumnVisible(12) = False

            ' Columns 1 to 4 are hidden a second time here before 5, 6 and 7 are shown; the end
            ' result is the same.
            Me.trgMovimento.ColumnVisible(1) = False
            Me.trgMovimento.ColumnVisible(2) = False
            Me.trgMovimento.ColumnVisible(3) = False
            Me.trgMovimento.ColumnVisible(4) = False
            Me.trgMovimento.ColumnVisible(5) = True
            Me.trgMovimento.ColumnVisible(6) = True
            Me.trgMovimento.Column(6).Width = 70
            Me.trgMovimento.ColumnVisible(7) = True

            Me.trgMovimento.Column(10).Width = 70

            Me.trgMovimento.ColumnVisible(13) = True

            'Editável, DataAdmissão e salário
            Me.trgMovimento.ColumnStyle(5) = 34
            Me.trgMovimento.ColumnStyle(6) = 8208


            Me.lblNmFuncionario.Caption = ""
            ' Limpa_form runs after the grid layout is set, so it clears data, not the column
            ' setup.
            Call Limpa_form()
            Me.trgMovimento.Column(5).HeaderAlign = 1

            Me.trgDataControl.Visible = False
            Me.trgMovimento.Visible = True


            Screen6.MousePointer = vbDefault

            modSULIB.supVoltaCampo(Me.txtNmFuncionario)


        Catch
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Moving to another option of the same group skips validation; only leaving to any other
    ''' control runs supValidaCampo on this option.
    ''' </summary>
    Public Sub optRendimentos_Leave()

        Try

            'Valida retorno do Botão de Código Específico
            If Me.Form.ActiveControl6 Is Me.optValor Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is Me.optVerba Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is Me.optMatricula Then
                Exit Sub
            End If

            Call modSULIB.supValidaCampo(Me.optRendimentos)


        Catch
            modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Only "Seleciona" is handled; every other event name is ignored. Errors are shown as a
    ''' message box rather than passed to supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            Select Case parEvento

                Case "Seleciona"
                    Call cmdSeleciona_Click()

            End Select

        Catch
            modSULIB.supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

#End Region

#Region "Métodos de Eventos de CommandButton"

    ''' <summary>
    ''' Gets the legal-act form ready and opens it modally, then reads the act back from a temporary
    ''' table. In registration mode it sends the loaded registration and contract; otherwise it
    ''' sends zeros for both.
    ''' </summary>
    Public Sub cmdAtoLegal_Click()

        Dim TlfRs As DAORecordset
        Dim TlfRsMovto As DAORecordset
        Dim TlfSQL As String

        Try

            If Me.optMatricula.Value = True Then

                If Val(modComum.glbCdMatricula) > 0 Then
                    GlbCdMatriculaAtoL = glfCdMatricula
                    GlbSqContratoAtoL = Me.mskSqContrato.Text
                End If

            Else

                GlbCdMatriculaAtoL = 0
                GlbSqContratoAtoL = 0

            End If

            ' Names the temporary table from Timer, the seconds since midnight, rounded to six
            ' digits; for example, 45296.7 gives "TMP045297".
            glfNomeTabela2 = "TMP" & Format6(Timer6(), "000000")

            ' Packs the request as "@"-separated fields: module tag, temporary table, first day of
            ' the month, last day of the month, and the verba as a number. The last day is one
            ' month later minus one day, so for month 02 of a leap year it comes out as day 29.
            glbItemSelect = "MV@" & glfNomeTabela2
            glbItemSelect = glbItemSelect & ("@" & Format6("01/" & mskDtMov.FormattedText, "dd/mm/yyyy") & "@" & DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtMov.FormattedText)) & "@" & Val(Me.mskcdVerba.Text))

            ' These two values go into the filter at the end of the read-back query, so only rows
            ' carrying the same movement type and effectiveness code are read.
            GlbcdTipoMovimentoAto = 15
            GlbcdTipoEfetividade = 0

            With glbDocumentoLegal
                .ChamaMovimento = 1
                .InModulo = "MV"
            End With

            glbFrmMovimentoLegalIndividual = True
            glbNmModulo = "MOVA"

            Dim frmClasse As clrCadastraAtoLegal = SULibrary.modSULIB.supInicializaFormModal(Of frmCadastraAtoLegal, clrCadastraAtoLegal)()

            SULibrary.modSULIB.supLePermissoesFuncao(Me.sbbButtonBar.Menu)

            ' The call blocks until the legal-act form closes; only then is the temporary table
            ' queried.
            SULibrary.modSULIB.supAbreFormModal(frmClasse, "", True)

            TlfSQL = "Select * from " & glfNomeTabela2

            TlfSQL = TlfSQL & " where cdMatricula =" & GlbCdMatriculaAtoL
            TlfSQL = TlfSQL & " and   sqContrato =" & GlbSqContratoAtoL
            TlfSQL = TlfSQL & " and   cdTipoMovimentoAto =" & GlbcdTipoMovimentoAto

            TlfSQL = TlfSQL & " and   cdTipoEfetividade =" & GlbcdTipoEfetividade

            If Not supCreateRecordset(TlfSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, TlfRs) Then
                Exit Sub

            End If

            ' The act is copied only when a matching row exists and the value option is selected.
            ' Only the first row of TlfRs is used.
            If TlfRs.EOF = False AndAlso optValor.Value = True Then

                TlfSQL = "Select * from " & glfNomeTabela

                'Atualizar todas as verbas selecionadas
                TlfSQL = TlfSQL & " ORDER BY cdMatricula,sqContrato,sequencia"

                ' This recordset is opened only to check that the working table has rows before
                ' the update.
                If Not supCreateRecordset(TlfSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, TlfRsMovto) Then
                    Exit Sub

                End If

                If TlfRsMovto.EOF = False Then

                    ' The UPDATE has no WHERE clause, so every row of glfNomeTabela gets the same
                    ' act fields.
                    TlfSQL = "UPDATE " & glfNomeTabela & " SET "
                    TlfSQL = TlfSQL & "CdTipoDocumentoLegal = " & TlfRs("cdTipoDocumentoLegal").Value & ", "
                    ' Text values are wrapped in double quotes after supDuplicaAspas doubles any
                    ' embedded quotes; dates are written as #mm/dd/yyyy# literals.
                    TlfSQL = TlfSQL & "DsTipoDocumentoLegal = " & Chr(34) & supDuplicaAspas(BuscaDescricao("TipoDocumentoLegal", TlfRs("cdTipoDocumentoLegal").Value, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")) & Chr(34) & ", "
                    TlfSQL = TlfSQL & "DtAnoDocumentoLegal = " & TlfRs("dtAnoDocumentoLegal").Value & ", "
                    TlfSQL = TlfSQL & "NrDocumentoLegal = " & Chr(34) & supDuplicaAspas(TlfRs("nrDocumentoLegal").Value) & Chr(34) & ", "
                    TlfSQL = TlfSQL & "dtInicioValidadeLegal = " & "#" & Format6(TlfRs("dtInicioValidade").Value, "mm/dd/yyyy") & "#, "

                    ' A final validity that is not a valid date is stored as null instead of a
                    ' date literal.
                    If IsDate6(TlfRs("DtFinalValidade").Value) Then
                        TlfSQL = TlfSQL & "dtFinalValidadeLegal = " & "#" & Format6(TlfRs("DtFinalValidade").Value, "mm/dd/yyyy") & "#, "
                    Else
                        TlfSQL = TlfSQL & "dtFinalValidadeLegal = null, "
                    End If

                    TlfSQL = TlfSQL & "nrOcorrencia = " & TlfRs("nrOcorrencia").Value & ", "
                    TlfSQL = TlfSQL & "cdAtoPessoal = " & TlfRs("cdAtoPessoal").Value

                    If Not supCreateRecordset(TlfSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenDynamic, glbPlataforma) Then
                        Exit Sub

                    End If


                End If

                TlfRsMovto.Close()

            End If

            TlfRs.Close()


        Catch
            modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#Region "Métodos de Eventos de TrueGrid"

    ''' <summary>
    ''' Steers focus in the grid while in income mode. Column 7 of glfMovimento decides whether a
    ''' row is filled. Column 13 becomes editable only through a click on row 1 and goes read-only
    ''' again after a click on any column not handled here. Clicks on columns 5 and 6 both put focus
    ''' on column 5.
    ''' </summary>
    Public Sub trgMovimento_ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short, ByRef Cancel As Boolean)

        Try

            If optRendimentos.Value Then


                'Verifica se é bom entra na rotina
                If Me.trgMovimento.RowIndex = 1 Then
                    ' On row 1 with an empty column 7, focus is forced to column 5 and the click
                    ' is not handled any further.
                    If glfMovimento(7, Me.trgMovimento.RowIndex) & "" = "" Then

                        trgMovimento.RowIndex = 1
                        Me.trgMovimento.ColumnIndex = 5

                        Exit Sub

                    End If
                End If


                If Row = 1 And Col = 13 Then
                    Me.trgMovimento.Column(13).Editable = True

                    Me.trgMovimento.Refresh(Row)

                    'Corrigindo bug05003. 
                    'Obtendo solução de RSB02
                    If glfVerObrigacao = True Or Me.trgMovimento.RowIndex <> Row Then

                        glfVerObrigacao = False


                    Else
                        Me.trgMovimento.ColumnIndex = 13

                    End If

                ElseIf Row <> 1 And Col = 13 Then

                    ' The row is moved before the check below, so the test against Row only fails
                    ' if the grid refused the move.
                    Me.trgMovimento.RowIndex = Row

                    If glfVerObrigacao = True Or Me.trgMovimento.RowIndex <> Row Then

                        glfVerObrigacao = False


                    Else

                        Me.trgMovimento.ColumnIndex = 7

                    End If


                ElseIf Col = 7 Then


                    ' An empty or zero column 7 sends focus to column 5 and clears column 11 for
                    ' that row before refreshing it.
                    If glfMovimento(7, Row) & "" = "" Or Val(glfMovimento(7, Row)) = 0 Then

                        'Trecho modificado na chamada 14055.

                        Me.trgMovimento.ColumnIndex = 5
                        glfMovimento(11, Row) = ""
                        Me.trgMovimento.Refresh(Me.trgMovimento.RowIndex)

                        Exit Sub

                    Else
                        Me.trgMovimento.RowIndex = Row

                        Me.trgMovimento.Refresh(Row)

                        'Corrigindo bug05003. 
                        'Obtendo solução de RSB02
                        If glfVerObrigacao = True Or Me.trgMovimento.RowIndex <> Row Then

                            glfVerObrigacao = False


                        Else

                            Me.trgMovimento.ColumnIndex = 7

                        End If

                    End If

                ElseIf Col = 5 Then

                    Me.trgMovimento.RowIndex = Row

                    Me.trgMovimento.ColumnIndex = 5




                ElseIf Col = 6 Then

                    Me.trgMovimento.RowIndex = Row

                    Me.trgMovimento.ColumnIndex = 5

                Else

                    Me.trgMovimento.Column(13).Editable = False


                End If

            End If

        Catch
            modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region


End Class
