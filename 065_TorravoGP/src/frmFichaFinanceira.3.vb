' Handles choosing an employee contract and a month (mm/yyyy), loading that month's
' FichaFinanceira data into the form, and checking the header values before a save. The lookup
' button and the month field's events gather the choice. CarregarFichasFinanceiras then clears the
' totals, loads the history and the ficha, checks for a transfer and works out the totals.
' Limpa_form and Limpa_resto_form reset the screen between selections. The steps share state
' through the glb* globals and the form's loc* fields, so glbCdMatricula, locCdMatricula and the
' contract field must be set before loading.
Imports GP.Extensoes
Imports GP.Dominio.DataModels
Imports GP.Dominio.BusinessObjects
Imports GP.Dominio.BusinessObjects.Extensions
Imports GP.Dominio.BusinessObjects.Enums
Imports SULibrary
Imports VBLibrary

Partial Public Class frmFichaFinanceira
    Inherits frmBase

    ' variáveis locais para guardar os totais gerados no formulário
    ' variáveis locais para guardar o código das verbas básicas


    ' Consulta de código 
    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        ' The button is disabled and the hourglass shown while the lookup runs; both are restored
        ' at the end of the Try and in the early exit where the month is still empty.
        Try
            CmdBotaoConsultaEspecifica.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' These globals configure the shared lookup screen: three display columns with
            ' matching headers and widths, and three return fields.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Ficha Financeira"
            glbNomeTabela = "Funcionario"
            glbCampo = "@[CdMatricula] @[sqContrato] @[NmFuncionario]"
            glbNomeColunas = "[Matrícula] [Cont.] [Nome]"
            glbTamanhoColunas = "12 5 30"
            ' The code below assigns the first two retrieved values to matrícula and contract,
            ' then takes glbItemSelect as the person code, matching the order of this list.
            glbRetorno = "CdMatricula SqContrato CdPessoa"

            ' When opened from the calculation, the list is limited to ConsultaFichaFinanceira
            ' rows for the current user and _tipoCalculo; otherwise it lists employees who have at
            ' least one FichaFinanceira row in the chosen month with sqHabilitacao > 0.
            If _chamadoPeloCalculo Then
                glbSQL = "select ConsultaFichaFinanceira.*,Pessoa.cdPessoa,Pessoa.nmFuncionario from ConsultaFichaFinanceira,Funcionario,Pessoa"
                glbSQL &= " WHERE ConsultaFichaFinanceira.cdMatricula = Funcionario.cdMatricula"
                glbSQL &= " AND ConsultaFichaFinanceira.sqContrato = Funcionario.sqContrato"
                glbSQL &= " AND Pessoa.cdPessoa = Funcionario.cdPessoa"
                glbSQL &= " AND cdUsuario = " & glbCdUsuario
                glbSQL &= " AND tpCalculo = " & _tipoCalculo
                glbSQL &= " ORDER BY Pessoa.nmFuncionario"
            Else
                glbSQL = "SELECT distinct CdMatricula, SqContrato, Pessoa.NmFuncionario, Funcionario.CdPessoa"
                glbSQL &= " FROM Pessoa, Funcionario  "
                glbSQL &= " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
                glbSQL &= " and (exists("
                glbSQL &= " Select CdMatricula from FichaFinanceira"
                glbSQL &= " WHERE Funcionario.CdMatricula = FichaFinanceira.CdMatricula"
                glbSQL &= " AND   Funcionario.SqContrato = FichaFinanceira.SqContrato"

                ' The field holds only MM/AAAA, so "01/" is prepended to form a day-first date,
                ' which is rewritten month-first inside the # literal as #MM/01/AAAA#; if the
                ' field is not a valid date, the month of glbDtRef is used instead.
                If IsDate6("01/" & mskDtFicha.FormattedText) Then
                    glbSQL &= " and   DtCompetencia = #" & Format6("01/" & mskDtFicha.FormattedText, "mm/dd/yyyy") & "#"
                Else
                    glbSQL &= " and   DtCompetencia = #" & Format6("01/" & Format6(glbDtRef, "mm/yyyy"), "mm/dd/yyyy") & "#"
                End If
                glbSQL &= " and sqHabilitacao > 0 "
                glbSQL &= "))"
                glbSQL &= " ORDER BY Pessoa.NmFuncionario, CdMatricula, SqContrato"
            End If

            supConsultaTabela()

            ' SELECIONOU ALGUM DADO NA CONSULTA
            If glbItemSelect <> "" Then
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = supRetiraRetorno()
                locCdMatricula = glbCdMatricula
                glbCdPessoa = glbItemSelect

                SelecaoFuncionario.CarregarFuncionario(glbCdPessoa, locCdMatricula, glbSqContrato)

                ' While the contract field is still editable, focus goes there and loading waits;
                ' otherwise the month must be filled before the employee's situation is shown and
                ' the fichas are loaded.
                If mskSqContrato.Enabled = True Then
                    supVoltaCampo(mskSqContrato)
                Else
                    If Not supCampoPreenchido(mskDtFicha) Then
                        CmdBotaoConsultaEspecifica.Enabled = True
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                    ' The period runs from the first day of the month to the day before the first
                    ' of the next month, e.g. month 02 in a non-leap year gives 01/02 to 28/02.
                    SelecaoFuncionario.MostrarSituacao("01/" & mskDtFicha.FormattedText, _
                                                       DateAdd6("d", -1, DateAdd6("m", 1, "01/" & _
                                                           mskDtFicha.FormattedText)), 242, 68)

                    CarregarFichasFinanceiras()
                End If
            End If
            CmdBotaoConsultaEspecifica.Enabled = True
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Has two modes: from the calculation, the employee fields are emptied and locked and month
    ''' navigation is disabled; otherwise the employee fields are reopened for a new choice and the
    ''' header and the selection globals are reset.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            If _chamadoPeloCalculo Then
                txtNmFuncionario.Text = ""
                txtCdMatricula.Text = ""
                mskSqContrato.Text = ""

                txtNmFuncionario.Enabled = False
                txtCdMatricula.Enabled = False
                mskSqContrato.Enabled = False

                cmdProximoMesFicha.Enabled = False
                cmdMesFichaAnterior.Enabled = False

                Limpa_resto_form(False)
            Else
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                ' VERIFICA SE O CAMPO NMFUNCIONARIO ESTA ATIVO
                If txtCdMatricula.Enabled = True And txtNmFuncionario.Enabled = True Then
                    txtNmFuncionario.Text = ""
                    txtCdMatricula.Text = ""
                    mskSqContrato.Text = ""
                    txtNmFuncionario.Enabled = True
                    GlbDarExitSub = "S"
                    supVoltaCampo(txtNmFuncionario)
                    mskDtFicha.Text = ""
                Else    ' CAMPO NMFUNCIONARIO INATIVO
                    txtNmFuncionario.Enabled = True     ' HABILITA NMFUNCIONARIO
                    txtCdMatricula.Enabled = True
                    supVoltaCampo(txtCdMatricula)
                End If


                lblSimulada.Visible = False
                mskDtFicha.Enabled = True
                cboTipoProcesso.ListIndex = 0
                cboTipoProcesso.Enabled = True
                Label(0).Enabled = True

                Limpa_resto_form(False)
                ' The selection globals are reset to "nothing chosen", with the contract as "0"
                ' rather than empty.
                glbCdAtivo = 0
                glbCdMatricula = ""
                glbSqContrato = "0"
                glfEstaAlterando = False
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The flag is passed to FichaFinanceira.Limpar; Limpa_form passes False, while the default is
    ''' True. The history grid and print button stay disabled until CarregarFichasFinanceiras
    ''' enables the grid again.
    ''' </summary>
    Private Sub Limpa_resto_form(Optional ByVal carregandoFichas As Boolean = True)
        trgHistorico.Enabled = False
        sbbButtonBar.ButtonEnabled("Imprime") = False

        locContaExcluida = 0
        FichaFinanceira.Limpar(carregandoFichas)

        mskDtPgto.Text = ""
        mskDtPgto.Enabled = False

        mskProventos.Text = ""
        mskDescontos.Text = ""
        mskVantagens.Text = ""
        mskLiquido.Text = ""
        mskNrRecibo.Text = ""

        LocProventos = 0
        LocDescontos = 0
        LocVantagens = 0
        LocLiquido = 0

        subCarregaInfFuncionario()

    End Sub


    ' Função utilizada somente para formatar data em Mês/Ano
    Private Sub mskDtFicha_Enter() Handles mskDtFicha.Enter
        ' In query-only mode with an empty month and an employee and contract chosen, it looks for
        ' a type-3 FichaFinanceiraCalculo row at glbDtRef; if one exists, glbDtRef's month is
        ' proposed, otherwise the month before it.
        Try
            If _somenteConsulta Then
                If String.IsNullOrWhiteSpace(mskDtFicha.Text) And Not String.IsNullOrWhiteSpace(locCdMatricula) And Not String.IsNullOrWhiteSpace(mskSqContrato.Text) Then

                    glbSQL = "Select cdMatricula from FichaFinanceiraCalculo FF"
                    glbSQL &= " WHERE (FF.cdMatricula = " & Val(locCdMatricula)
                    glbSQL &= " and FF.sqContrato = " & Val(mskSqContrato.Text) & ")"
                    glbSQL &= " and FF.DtCompetencia = #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"
                    glbSQL &= " and tpCalculo = 3"

                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsForwardOnly, glbPlataforma)
                    If Not glbSnapShot.EOF Then
                        mskDtFicha.Text = Format6(glbDtRef, "mmyyyy")
                    End If
                    glbSnapShot.Close()

                    If String.IsNullOrWhiteSpace(mskDtFicha.Text) Then
                        ' The field is first set to glbDtRef so that FormattedText yields mm/yyyy,
                        ' and one month is then subtracted, e.g. a January reference becomes
                        ' December of the previous year.
                        mskDtFicha.Text = Format6(glbDtRef, "mmyyyy")
                        mskDtFicha.Text = Format6(DateAdd6("m", -1, "01/" & mskDtFicha.FormattedText), "mmyyyy")
                    End If

                End If
            Else
                ' Outside query-only mode, an empty field simply defaults to the month of
                ' glbDtRef.
                If String.IsNullOrWhiteSpace(mskDtFicha.Text) Then
                    mskDtFicha.Text = Format6(glbDtRef, "mmyyyy")
                End If
            End If

            supSelecionaCampo(mskDtFicha)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskDtFicha_Leave() Handles mskDtFicha.Leave
        Try

            ' Leaving toward the lookup button, matrícula, contract or the month arrows skips
            ' validation, so an incomplete month does not trap focus.
            If ActiveControl6 Is CmdBotaoConsultaEspecifica Then Exit Sub
            If ActiveControl6 Is txtCdMatricula Then Exit Sub
            If ActiveControl6 Is mskSqContrato Then Exit Sub
            If ActiveControl6 Is cmdMesFichaAnterior Then Exit Sub
            If ActiveControl6 Is cmdProximoMesFicha Then Exit Sub

            If supValidaCampo(mskDtFicha) = False Then Exit Sub

            If supCampoPreenchido(mskDtFicha) = False Then Exit Sub
            If Not ValidaData(mskDtFicha) Then Exit Sub

            ' Characters 4 to 7 of "mm/yyyy" are the year; any year below 1753 is rejected and
            ' focus returns to the field.
            If Not String.IsNullOrWhiteSpace(mskDtFicha.Text) AndAlso CDbl(Mid(mskDtFicha.FormattedText, 4, 4)) < 1753 Then
                supSMsgBox("Data inválida.", MB_ICONEXCLAMATION)
                supVoltaCampo(mskDtFicha)
                Exit Sub
            ElseIf _somenteConsulta Then
                ' Both sides are zero-padded year-first strings, so string order equals
                ' chronological order; in query-only mode the month must be strictly earlier than
                ' glbDtRef's month.
                If Format6("01/" & mskDtFicha.FormattedText, "yyyy/mm") >= Format6(glbDtRef, "yyyy/mm") Then
                    supSMsgBox("A data deverá ser inferior à data de competência atual " & Format6(glbDtRef, "mm/yyyy") & ".", MB_ICONEXCLAMATION)
                    supVoltaCampo(mskDtFicha)
                    Exit Sub
                End If
            End If

            ' The situation is refreshed only when an employee with a numeric matrícula above zero
            ' is selected.
            If Val(SelecaoFuncionario.Matricula) > 0 Then
                SelecaoFuncionario.MostrarSituacao("01/" & mskDtFicha.FormattedText, DateAdd6("d", -1, DateAdd6("m", 1, "01/" & _
                                                    mskDtFicha.FormattedText)), 242, 68)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub mskDtFicha_Change() Handles mskDtFicha.Change
        ' Partial typing is ignored; the changed-data handling runs only once six mmyyyy
        ' characters form a valid first-of-month date.
        If Format6(mskDtFicha.FormattedText, "mmyyyy").Trim.Length >= 6 AndAlso IsDate6("01/" & mskDtFicha.FormattedText) Then
            subHabilitaDadosAlterados()
        End If
    End Sub

    Private Sub mskDtFicha_ButtonClick() Handles mskDtFicha.ButtonClick
        Try

            ' The calendar receives the first day of the chosen month and a position relative to
            ' this field and the form through globals.
            glbdtCalendario = Format6("01/" & mskDtFicha.FormattedText, "dd/mm/yyyy")
            glbTopCalendario = mskDtFicha.Top + Me.Top + 1700
            glbLeftCalendario = mskDtFicha.Left + Me.Left - 100

            GPForms.frmCalendario.Show(1, Nothing)

            ' The calendar is shown modally and leaves "0" in glbdtCalendario when no date was
            ' chosen; otherwise only the month and year of the chosen day are kept.
            If glbdtCalendario = "0" Then
                supVoltaCampo(mskDtFicha)
            Else
                mskDtFicha.Text = Format6(glbdtCalendario, "mmyyyy")
                supVoltaCampo(mskDtFicha)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Order matters: totals are cleared, matrícula and month are checked, history and ficha are
    ''' loaded, and only then are the transfer label, maintenance and totals updated. With no Catch,
    ''' errors reach the caller, and Finally restores the pointer even on the early exits.
    ''' </summary>
    Private Sub CarregarFichasFinanceiras()
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            LimparVariaveisLocais()

            If Val(locCdMatricula) = 0 Then
                supSMsgBox("Matrícula não cadastrada.", MB_ICONINFORMATION)
                supVoltaCampo(txtCdMatricula)
                Exit Sub
            End If

            If Not IsDate6("01/" & Me.mskDtFicha.FormattedText) Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", MB_ICONEXCLAMATION)
                supVoltaCampo(Me.mskDtFicha)
                Exit Sub
            End If

            ' FormattedText is "mm/yyyy", so positions 0-1 give the month and 3-6 the year; e.g.
            ' "07/AAAA" yields locMes "07", and both strings are converted implicitly by New Date.
            Dim locMes As String = mskDtFicha.FormattedText.Substring(0, 2)
            Dim locAno As String = mskDtFicha.FormattedText.Substring(3, 4)

            Dim tipoProcessoModel = New TipoProcessoModel()
            tipoProcessoModel.cdTipoProcesso = cboTipoProcesso.ItemData(cboTipoProcesso.ListIndex)
            tipoProcessoModel.dsTipoProcesso = cboTipoProcesso.Text

            ' The four basic verba codes are passed in the fixed order provento, desconto,
            ' vantagem, líquido.
            Dim codigosDasVerbasBasicas = New List(Of Short) From {locCdVerbaProvento, locCdVerbaDesconto,
                                                                     locCdVerbaVantagem, locCdVerbaLiquido}

            CarregarHistoricoFuncionario()
            FichaFinanceira.Carregar(locCdMatricula, mskSqContrato.Text, SelecaoFuncionario.Codigo, New Date(locAno, locMes, 1),
                                     tipoProcessoModel, codigosDasVerbasBasicas, chkConsDadosAlt.Checked)

            ' The history grid is enabled here, after a successful load, and is disabled again by
            ' Limpa_resto_form.
            trgHistorico.Enabled = True

            VerificarFuncionarioTransferido()
            subHabilitaManutencao()

            ApurarInformacoesDaFicha()
            AtualizarInformacoes()
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Also zeroes locVlMensal and the "Anterior" totals, which Limpa_resto_form does not reset.
    ''' </summary>
    Private Sub LimparVariaveisLocais()
        locVlMensal = 0

        mskProventos.Text = ""
        mskDescontos.Text = ""
        mskVantagens.Text = ""
        mskLiquido.Text = ""
        mskNrRecibo.Text = ""

        LocProventos = 0
        LocDescontos = 0
        LocVantagens = 0
        LocLiquido = 0

        locProventosAnterior = 0
        locDescontosAnterior = 0
        locVantagensAnterior = 0
        locLiquidoAnterior = 0

    End Sub

    ''' <summary>
    ''' Shows "Transferido" when an outgoing transfer (type "E", indicator "O", service not "A") to
    ''' another company exists in the ficha's year and the first day of the ficha month falls before
    ''' that transfer date.
    ''' </summary>
    Private Sub VerificarFuncionarioTransferido()
        lblSimulada.Caption = ""
        lblSimulada.Visible = False
        Dim dtFicha As String = Format6(String.Concat("01/", Me.mskDtFicha.FormattedText), "dd/mm/yyyy")

        Dim locFuncao As String = "SELECT  TOP 1 DtTransferencia, inTransferencia " &
                                  " FROM HistoricoLotacao " &
                                  " WHERE HistoricoLotacao.cdmatricula = " & Val(locCdMatricula) &
                                  " AND HistoricoLotacao.sqContrato = " & Val(mskSqContrato.Text) &
                                  " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6(dtFicha)) &
                                  " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa &
                                  " AND HistoricoLotacao.TpTransferencia = ""E""" &
                                  " AND HistoricoLotacao.inTransferencia = ""O""" &
                                  " AND HistoricoLotacao.inServico <> ""A"""

        Dim objRecordset As DAORecordset

        ' If the recordset cannot be opened, the label stays hidden, as set at the start.
        If Not supCreateRecordset(locFuncao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsForwardOnly, glbPlataforma, objRecordset) Then Exit Sub

        If Not objRecordset.EOF Then
            If CDate6(dtFicha) < CDate6(objRecordset("DtTransferencia").Value) Then
                lblSimulada.Caption = "Transferido"
                lblSimulada.Visible = True
            End If
        End If

        objRecordset.Close()
    End Sub

    Private Sub TabTpCalculos_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try
            ' Switching tabs is cancelled whenever ValidaTab reports the current tab as invalid.
            If ValidaTab(Me, TabTpCalculos) = False Then
                Cancel = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Stops at the first broken rule, shows a message and moves the history grid to the offending
    ''' row; it returns True only if every rule passes. Val turns blank or non-numeric text into 0,
    ''' which counts as not informed.
    ''' </summary>
    Private Function CriticaHeader() As Boolean
        CriticaHeader = False
        ' Estrutura Salarial é obrigatória qdo Faixa Salarial for informada
        If Val(locArrayHeader(18).Valor) = 0 Then
            If Val(locArrayHeader(19).Valor) <> 0 Then      ' Grupo de faixa salarial não é nulo
                supSMsgBox("Grupo de Faixa Salarial não deve ser informado, pois a Estrutura Salarial não foi informada.", vbExclamation)
                trgHistorico.RowIndex = 19
                Exit Function
            End If
            If Val(locArrayHeader(20).Valor) <> 0 Then      ' Sequencia da faixa salarial não é nulo
                supSMsgBox("Sequência da Faixa Salarial não deve ser informada, pois a Estrutura Salarial não foi informada.", vbExclamation)
                trgHistorico.RowIndex = 20
                Exit Function
            End If
            If Val(locArrayHeader(22).Valor) <> 0 Then      ' Valor da Faixa Salarial
                supSMsgBox("Valor do Salário da Faixa deve ser zerado, pois a Estrutura Salarial não foi informada.", vbExclamation)
                trgHistorico.RowIndex = 22
                Exit Function
            End If

        End If

        ' With a structure, items 19, 20 and 22 must all be non-zero.
        If Val(locArrayHeader(18).Valor) <> 0 Then
            If Val(locArrayHeader(19).Valor) = 0 Then
                supSMsgBox("Grupo de Faixa Salarial deve ser informado, pois a Estrutura Salarial foi informada.", vbExclamation)
                trgHistorico.RowIndex = 19
                Exit Function
            End If
            If Val(locArrayHeader(20).Valor) = 0 Then
                supSMsgBox("Sequência da Faixa Salarial deve ser informada, pois a Estrutura Salarial foi informada.", vbExclamation)
                trgHistorico.RowIndex = 20
                Exit Function
            End If
            If Val(locArrayHeader(22).Valor) = 0 Then
                supSMsgBox("Valor do Salário da Faixa deve ser informado, pois a Estrutura Salarial foi informada.", vbExclamation)
                trgHistorico.RowIndex = 22
                Exit Function
            End If
        End If

        ' Item 22 or item 26 must be non-zero; e.g. with item 18 at 0, item 22 must also be 0, so
        ' item 26 is then required.
        If Val(locArrayHeader(22).Valor) = 0 And Val(locArrayHeader(26).Valor) = 0 Then
            supSMsgBox("Valor do Salário da Faixa ou o Valor do Salário do Movimento Fixo deve ser informado.", vbExclamation)
            trgHistorico.RowIndex = 22
            Exit Function
        End If

        ' Item 31 set requires item 32 to be non-zero and items 33 and 34 to be non-blank; item 31
        ' at zero requires all three to be empty, and the grid is moved to row 31 in both cases.
        If Val(locArrayHeader(31).Valor) <> 0 Then
            If (Val(locArrayHeader(32).Valor) = 0 Or _
                    Trim(locArrayHeader(33).Valor) = "" Or _
                    Trim(locArrayHeader(34).Valor) = "") Then
                supSMsgBox("Dados Bancários incompletos.", vbExclamation)
                trgHistorico.RowIndex = 31
                Exit Function
            End If
        Else
            If Val(locArrayHeader(32).Valor) <> 0 Or _
                    Trim(locArrayHeader(33).Valor) <> "" Or _
                    Trim(locArrayHeader(34).Valor) <> "" Then
                supSMsgBox("Dados Bancários inconsistentes.", vbExclamation)
                trgHistorico.RowIndex = 31
                Exit Function
            End If
        End If

        CriticaHeader = True

    End Function


End Class
