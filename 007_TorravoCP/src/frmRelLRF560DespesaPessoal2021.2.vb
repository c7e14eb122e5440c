' Fills the account, table and power lists for the personnel expense report form, prints the
' heading block for each report section, and checks account entries for existing values. The two
' Obter functions translate between account combo positions and stored account codes, so the item
' order in subSetItensConta2018 must match their Select Case branches. CabecalhoTabela and
' cmbConta_Leave both use the shared snpRelTabela recordset and the module fields locPoder,
' locEntidade, locConta and locIdPoder. The header routine reads its values from the record
' snpRelTabela is currently on. Choosing a power in cmbidPoder resets the table list and then runs
' cmbTabela_Click.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio.Facades
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Aplicacao.Core.Facades

Partial Public Class frmRelLRF560DespesaPessoal2021
    Inherits SUControls.SUForm

    Public WithEvents lblALiquidar As SUControls.SULabel
    Public WithEvents Label15 As SUControls.SULabel
    Public WithEvents Label11 As SUControls.SULabel
    Public WithEvents lblExtra As SUControls.SULabel
    Public WithEvents lbl12 As SUControls.SULabel
    Public WithEvents Label12 As SUControls.SULabel
    Public WithEvents Label8 As SUControls.SULabel
    Public WithEvents Label7 As SUControls.SULabel
    Public WithEvents cmdConsultaConta As SUControls.SUFocusButton
    Public WithEvents mskcdNivel As SUControls.SUMask
    Public WithEvents cmbConta As SUControls.SUComboBox
    Public WithEvents txtVlDespesaVencimentosVantagens As SUControls.SUMask

    'Declaração de Variáveis

    Private Sub subSetItensConta()

        'Limpa Itens Conta
        cmbConta.Clear()

        ' Adds six fixed account descriptions. After this, index 0 is selected if nothing is, so a
        ' later ListIndex read is not -1 here.
        subSetItensConta2018()

        'Preenchendo Item Default
        If cmbConta.ListIndex = -1 Then
            cmbConta.ListIndex = 0
        End If

    End Sub

    Private Sub subSetItensConta2018()
        cmbConta.AddItem("Pessoal Ativo - Vencimentos, Vantagens e Outras Despesas Variáveis")
        cmbConta.AddItem("Pessoal Ativo - Obrigações Patronais")
        cmbConta.AddItem("Pessoal Inativo e Pensionistas - Aposentadorias, Reserva e Reformas")
        cmbConta.AddItem("Pessoal Inativo e Pensionistas - Pensões")
        cmbConta.AddItem("Contratos de terceirização ou de contratação de forma indireta (§1º do art. 18 da LRF)")
        cmbConta.AddItem("Despesa com Pessoal não Executada Orçamentariamente")

    End Sub

    ''' <summary>
    ''' Converts a combo position into the stored account code. Positions outside 0 to 5 give -1. No
    ''' return type is declared, so the result is Object.
    ''' </summary>
    Private Function ObterCdContaDeCmbConta(ByVal parListIndex As Short)
        Select Case parListIndex
            Case 0
                Return ConstantesRGFAnexo01.EnumLinhaDespesaGastoComPessoal.PessoalAtivoVencimentosVantagensOutrasDespesas
            Case 1
                Return ConstantesRGFAnexo01.EnumLinhaDespesaGastoComPessoal.PessoalAtivoObrigacoesPatronais
            Case 2
                Return ConstantesRGFAnexo01.EnumLinhaDespesaGastoComPessoal.PessoalInativoAposentaria
            Case 3
                Return ConstantesRGFAnexo01.EnumLinhaDespesaGastoComPessoal.PessoalInativoPensao
            Case 4
                Return ConstantesRGFAnexo01.EnumLinhaDespesaGastoComPessoal.ContratosTerceirizacao
            Case 5
                Return ConstantesRGFAnexo01.EnumLinhaDespesaGastoComPessoal.DespesaNaoExecutadaOrcamentariamente

            Case Else
                Return -1
        End Select
    End Function

    ''' <summary>
    ''' Maps stored codes back to combo positions: 1 → 0, 2 → 1, 4 → 2, 5 → 3, 7 → 4, 8 → 5. Any
    ''' other code gives -1. CabecalhoTabela uses the result to read the account text from cmbConta.
    ''' </summary>
    Private Function ObterListIndexDeCmbConta(ByVal parCdConta As Short)
        Select Case parCdConta

            Case 1
                Return 0
            Case 2
                Return 1
            Case 4
                Return 2
            Case 5
                Return 3
            Case 7
                Return 4
            Case 8
                Return 5
            Case Else
                Return -1
        End Select
    End Function

    Private Sub subSetItensTabela()


        'Itens Tabela
        cmbTabela.AddItem("1-Despesas - Valores")
        cmbTabela.AddItem("2-Despesas - Natureza da Despesa") '2005
        cmbTabela.AddItem("3-Deduções") 'Novo 2010

    End Sub

    ''' <summary>
    ''' cmbidPoder_Click stores list position plus one in locIdPoder, so 1 is Legislativo, 2
    ''' Executivo and 3 Adm. Indireta. The order must stay fixed.
    ''' </summary>
    Private Sub subSetItensPoder()

        'Itens Poder
        cmbidPoder.AddItem("1-Legislativo")
        cmbidPoder.AddItem("2-Executivo")
        cmbidPoder.AddItem("3-Adm. Indireta")

    End Sub

    ''' <summary>
    ''' Returns True only when the state code is exactly "RJ". cmbConta_Leave uses it to decide
    ''' whether the PASEP account code applies.
    ''' </summary>
    Public Function funIsPrefeituraRioJaneiro() As Boolean

        If glbUFPrefeitura = "RJ" Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Prints the heading block for the record snpRelTabela is on. It then updates locEntidade and
    ''' locPoder, so the next call can tell when the power changes.
    ''' </summary>
    Private Sub CabecalhoTabela()
        'Impressão do Cabeçalho
        If locPoder <> snpRelTabela!idPoder Then
            'Imprimindo o Poder
            supImprimeLinha(locLinha)
        End If

        ' locdsPoder holds one 22-character slice per power. For idPoder 2 the slice starts at
        ' character (2-1)*22+1 = 23.
        supMontaLinha(locLinha, Mid$(locdsPoder, ((snpRelTabela!idPoder.Value - 1) * 22) + 1, 22), 22, "E", 1)
        supImprimeLinha(locLinha)

        'LINHA 4
        supImprimeLinha(locLinha)
        ' The entity name is looked up only when locPoder is 3, the Adm. Indireta power.
        If locPoder = 3 Then
            'Imprimindo Entidade
            supMontaLinha(locLinha, "Entidade :", 10)
            glbSQL = "SELECT nmEntidade FROM EntidadeLRF WHERE cdEntidade = " &
                     snpRelTabela!cdEntidade
            If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, , glbPlataforma) = True Then
                If Not glbSnapShot.EOF Then
                    supMontaLinha(locLinha, glbSnapShot!nmEntidade, 66, "E", 12)
                End If
                glbSnapShot.Close()
            End If
        End If

        locEntidade = snpRelTabela!cdEntidade
        locPoder = snpRelTabela!idPoder
        supImprimeLinha(locLinha)

        ' dtMes 0 marks nature-of-expense rows, which get description and nature headings. Monthly
        ' rows get a type title plus month, previous-year and current-year columns; for exercise
        ' 2021 these print Ano 2020 and Ano 2021.
        If snpRelTabela!dtMes = 0 Then
            supMontaLinha(locLinha, "Descrição", 10, "E", 4)
            supMontaLinha(locLinha, "Natureza da Despesa", 20, "E", 72) 'Novo 2005
        Else
            If snpRelTabela!idTipo = 1 Then
                supMontaLinha(locLinha, "Despesa com Pessoal", 20, "E", 3)
            ElseIf snpRelTabela!idTipo = 2 Then
                supMontaLinha(locLinha, "Deduções", 8, "E", 3)
            ElseIf snpRelTabela!idTipo = 3 Then
                supMontaLinha(locLinha, "Contribuição Patronal", 22, "E", 3)
            End If
            supMontaLinha(locLinha, "Mês", 3, "E", 49)
            supMontaLinha(locLinha, "Ano ", 4, "E", 70)
            supMontaLinha(locLinha, glbExercicio - 1, 4, "D", 74)
            supMontaLinha(locLinha, "Ano ", 4, "E", 120)
            supMontaLinha(locLinha, glbExercicio, 4, "D", 124)

        End If

        supImprimeLinha(locLinha)

        If locConta > 0 Then
            If snpRelTabela!idTipo = 1 Then
                ' From 2005, for the Executivo power, codes 9, 10 and 11 print fixed subsidy
                ' labels because they have no entry in cmbConta. Other codes go through
                ' ObterListIndexDeCmbConta. The width is 66 for nature rows and 40 for monthly
                ' rows.
                If glbExercicio >= 2005 And snpRelTabela!idPoder = 2 Then

                    If locConta = 9 Then
                        supMontaLinha(locLinha, "Subsídio do Prefeito", 27, "E", 4)
                    ElseIf locConta = 10 Then
                        supMontaLinha(locLinha, "Subsídio de Secretários", 27, "E", 4)
                    ElseIf locConta = 11 Then
                        supMontaLinha(locLinha, "Subsídio do Vice", 27, "E", 4)
                    Else
                        supMontaLinha(locLinha, cmbConta.List(ObterListIndexDeCmbConta(locConta)), If(snpRelTabela!dtMes = 0, 66, 40), "E", 4)
                    End If

                Else
                    supMontaLinha(locLinha, cmbConta.List(ObterListIndexDeCmbConta(locConta)), If(snpRelTabela!dtMes = 0, 66, 40), "E", 4)
                End If

            ElseIf snpRelTabela!idTipo = 2 Then

                ' Deduction descriptions are 40-character slices counted from zero, so locConta 2
                ' reads characters 81 to 120.
                supMontaLinha(locLinha, Mid$(locdsDeducoes, (locConta * 40) + 1, 40), 40, "E", 4)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Marks the combo as dropped down through its Tag. No Handles clause is attached to this
    ''' routine.
    ''' </summary>
    Private Sub cmbConta_DropDown()

        cmbConta.Tag = "Drop Down"

    End Sub


    ''' <summary>
    ''' Once a year is entered, the year, power and table fields are locked, so the keys the account
    ''' check uses stay fixed while the account is edited.
    ''' </summary>
    Private Sub cmbConta_Enter() Handles cmbConta.Enter

        If mskdtAno.Text <> "" Then
            mskdtAno.Enabled = False
            cmbidPoder.Enabled = False
            cmbTabela.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' F2 returns focus to the account field and triggers the account lookup button.
    ''' </summary>
    Private Sub cmbConta_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Select Case KeyCode
            Case Keys.F2
                supVoltaCampo(cmdConsultaConta)
                cmdConsultaConta.Value = True
        End Select
    End Sub


    Private Sub cmbConta_Leave() Handles cmbConta.Leave

        ' The duplicate check runs only when the typed year equals the current exercise year.
        ' Other years are not checked.
        If supValidaCampo(cmbConta) Then

            'Verificando se Conta Já Está lançada
            'Val = Exercicio e se Está Lançada
            If glbExercicio = Val(mskdtAno.Text) Then

                glbSQL = "Select * FROM RelLRFDespesaPessoal WHERE " &
                         "idPoder = " & locIdPoder &
                         " AND dtMes <> 0 AND dtAno = " & Val(mskdtAno.Text)

                glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text) & " And idTipo = 1 AND cdNivel = 0"

                ' From 2008 in MG, the text "Despesas de Exercícios Anteriores" maps to code 13.
                ' In RJ, "PASEP" maps to code 14. Every other entry uses the position mapping.
                If (glbExercicio >= 2008) And (glbUFPrefeitura = "MG") Then
                    If cmbConta.Text = "Despesas de Exercícios Anteriores" Then
                        glbSQL = glbSQL & " AND cdConta = 13"
                    Else
                        glbSQL = glbSQL & " AND cdConta = " & ObterCdContaDeCmbConta(cmbConta.ListIndex)
                    End If
                Else

                    If funIsPrefeituraRioJaneiro() And cmbConta.Text = "PASEP" Then
                        glbSQL = glbSQL & " AND cdConta = 14"
                    Else
                        glbSQL = glbSQL & " AND cdConta = " & ObterCdContaDeCmbConta(cmbConta.ListIndex)
                    End If

                End If

                ' Reuses snpRelTabela, the same recordset the header routine reads, and closes it
                ' afterwards. Only the first matching row's vlMes is tested; a nonzero value
                ' rejects the account and returns focus to it.
                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, , glbPlataforma, snpRelTabela) = True Then
                    If (Not snpRelTabela.EOF) AndAlso snpRelTabela!vlMes <> 0 Then
                        supSMsgBox("M1548 - Existe valor cadastrado para esta conta.", vbInformation)
                        supVoltaCampo(cmbConta)
                    End If

                    snpRelTabela.Close()
                End If

            End If
        End If

    End Sub


    Private Sub cmbidPoder_Click() Handles cmbidPoder.Click

        'Atualização Imediata do Poder
        If locIdPoder <> cmbidPoder.ListIndex + 1 Then
            cmbTabela.Clear()
            'Itens Tabela
            cmbTabela.AddItem("1-Despesas - Valores")
            cmbTabela.AddItem("2-Despesas - Natureza da Despesa") '2005

            'Novo 2010
            cmbTabela.AddItem("3-Deduções")

            cmbTabela.ListIndex = 0

        End If

        locIdPoder = cmbidPoder.ListIndex + 1

        'Visible mskcdEntidade
        If cmbidPoder.ListIndex = 2 Then
            mskcdEntidade.Visible = True
        Else
            mskcdEntidade.Visible = False
        End If

        ' Refreshes the fields that depend on the table now selected.
        cmbTabela_Click()

    End Sub


    Private Sub cmbidPoder_Enter() Handles cmbidPoder.Enter

        ' Entering the combo reruns the click logic, so locIdPoder and the entity field's
        ' visibility match the current selection.
        cmbidPoder_Click()

    End Sub


End Class
