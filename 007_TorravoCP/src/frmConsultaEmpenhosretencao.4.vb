' Query screen for retentions on commitments: it builds a read-only grid of retention rows and
' checks the filter fields (management unit, ledger account, fund source, creditor, date range and
' a position date). Load configures the grid and marks the form with the "#LIMPAR#" Tag, and the
' first Paint clears every field once. Lookup buttons open a shared search or calendar form and
' read the choice back through globals such as glbItemSelect and glbDtCalendario. Each field's
' Leave handler checks and formats the value, fills its Description, and returns focus to the
' field when the value is rejected. The option buttons choose paid, to-pay or emission mode and
' store a WHERE fragment in locSQL and a label in locMsg.
Imports GARMETIX.Financeira.Aplicacao.DTO
Imports GARMETIX.Financeira.Aplicacao.Servicos
Imports GARMETIX.Financeira.Aplicacao.Comandos
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao.Servicos
Imports GARMETIX.Financeira.PL.Aplicacao.Comandos
Imports CP.StimulsoftExportador
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.RF.Aplicacao.Comandos
Imports GARMETIX.Financeira.RF.Dominio
Imports JALVIVIK.Xbrl.App.ComandosEventosContaCorrente
Imports JALVIVIK.Xbrl.App.Implementacao
Imports JALVIVIK.Xbrl.App.ServicosEventosContaCorrente
Imports GARMETIX.Financeira.Utils
Imports Torravo.OB
Imports Torravo.PL
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Aplicacao.Pagamentos
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class frmConsultaEmpenhosretencao
    Inherits SUControls.SUForm


    Private Sub Form_Load() Handles MyBase.Load

        'Cria string de FonteRecuros c/ na mesma qtde de dígitos da Global glbMascaraFonteRecurso
        mskCdFonteRecurso.Mask = glbMascaraFonteRecurso
        ' Builds the fund-source code that means "all sources": one 9 per character of the mask. A
        ' five-character mask runs the loop four times and gives 99999. Literal characters in the
        ' mask are counted too.
        locTodasFonteRecurso = 9

        For i As Short = 1 To VB6Methods.Len6(glbMascaraFonteRecurso) - 1
            locTodasFonteRecurso = CStr(locTodasFonteRecurso) & "9"
        Next i

        ' Each setup helper receives the whole form and works on its controls. Only the grid setup
        ' after them is specific to this screen.
        Call subPoeHelpContexIdObjetos(Me)

        'SEGURANCA
        Call supAtribuiPermissaoBotoes(Me)

        'Centraliza a Tela
        Call supCentralizaForm(Me)

        'Torna os Labels Transparentes
        Call supTornaLabelTransparente(Me)

        ' Chama a subrotina para montar a Grid.
        Call subMontaGridEmpenhos()

        'para identificar na subPaint quando deve limpar o form
        Me.Tag = "#LIMPAR#"

    End Sub


    ''' <summary>
    ''' The grid wrapper is freed and recreated on every load. Columns are then added, sized,
    ''' aligned and finally drawn, in that order. ColunaPorNome finds columns by the first argument
    ''' given to AdicionaColuna, so any renamed column must be renamed in both places.
    ''' </summary>
    Private Sub subMontaGridEmpenhos()

        ' 1 - Cria o grid de empenhos
        glfGridEmpenhos = fugLiberaCriaGridData(glfGridEmpenhos)
        ' The wrapper drives the trgEmpenhos control. Turning off insert, delete and editing makes
        ' the grid a read-only listing.
        glfGridEmpenhos.Grid = trgEmpenhos
        glfGridEmpenhos.PermiteInserirRegistros = False
        glfGridEmpenhos.PermiteExcluirRegistros = False
        glfGridEmpenhos.Editavel = False

        ' 2 - Adiciona as colunas ao grid de empenhos
        glfGridEmpenhos.AdicionaColuna("cdUnidadeGestora", enuGridColumnType.GridColInteger, "UG")
        glfGridEmpenhos.AdicionaColuna("dtMovimento", enuGridColumnType.GridColDate, "Movimento")
        glfGridEmpenhos.AdicionaColuna("dtPagamento", enuGridColumnType.GridColDate, "Pagamento")
        glfGridEmpenhos.AdicionaColuna("cdContaPagamento", enuGridColumnType.GridColInteger, "Banco/Caixa")
        glfGridEmpenhos.AdicionaColuna("cdRetencao", enuGridColumnType.GridColInteger, "Retenção")
        glfGridEmpenhos.AdicionaColuna("cdCredor", enuGridColumnType.GridColInteger, "Credor")
        glfGridEmpenhos.AdicionaColuna("nrEmpenhoFormatado", enuGridColumnType.GridColString, "Empenho")
        ' nrEmpenho and dtAnoEmissao hold the raw commitment number and issue year beside the
        ' formatted number. They are hidden further down.
        glfGridEmpenhos.AdicionaColuna("nrEmpenho", enuGridColumnType.GridColString, "nrEmpenho")
        glfGridEmpenhos.AdicionaColuna("dtAnoEmissao", enuGridColumnType.GridColInteger, "dtAnoEmissao")
        glfGridEmpenhos.AdicionaColuna("nrSequenciaSubempenho", enuGridColumnType.GridColInteger, "Sub")
        glfGridEmpenhos.AdicionaColuna("dsTipo", enuGridColumnType.GridColString, "Tipo")
        glfGridEmpenhos.AdicionaColuna("vlRetido", enuGridColumnType.GridColMoney, "Valor Retido")
        glfGridEmpenhos.AdicionaColuna("vlPago", enuGridColumnType.GridColMoney, "Valor Pago")
        glfGridEmpenhos.AdicionaColuna("vlAPagar", enuGridColumnType.GridColMoney, "Valor A Pagar")

        ' 3 - Ajusta o tamanho de cada coluna
        glfGridEmpenhos.ColunaPorNome("cdCredor").Tamanho = 10
        glfGridEmpenhos.ColunaPorNome("dsTipo").Tamanho = 6
        glfGridEmpenhos.ColunaPorNome("cdRetencao").Tamanho = 10
        glfGridEmpenhos.ColunaPorNome("nrSequenciaSubempenho").Tamanho = 5
        glfGridEmpenhos.ColunaPorNome("cdUnidadeGestora").Tamanho = 5
        ' The "0000" mask pads the unit code to four digits, so 12 shows as 0012.
        glfGridEmpenhos.ColunaPorNome("cdUnidadeGestora").Mascara = "0000"
        glfGridEmpenhos.ColunaPorNome("dtMovimento").Tamanho = 13
        glfGridEmpenhos.ColunaPorNome("nrEmpenhoFormatado").Tamanho = 14
        glfGridEmpenhos.ColunaPorNome("dtPagamento").Tamanho = 13
        glfGridEmpenhos.ColunaPorNome("vlRetido").Tamanho = 15
        glfGridEmpenhos.ColunaPorNome("vlPago").Tamanho = 15
        glfGridEmpenhos.ColunaPorNome("nrEmpenho").Tamanho = 6
        glfGridEmpenhos.ColunaPorNome("dtAnoEmissao").Tamanho = 4
        ' These three columns stay in the grid's data but are not shown. vlAPagar, nrEmpenho and
        ' dtAnoEmissao have no width or alignment set here.
        glfGridEmpenhos.ColunaPorNome("vlAPagar").Visivel = False
        glfGridEmpenhos.ColunaPorNome("nrEmpenho").Visivel = False
        glfGridEmpenhos.ColunaPorNome("dtAnoEmissao").Visivel = False

        ' 5 - Centralizar algumas colunas alinhando o cabeçalho
        glfGridEmpenhos.ColunaPorNome("cdCredor").AlinhamentoConteudo = SUGridAlignment.TextoCentro
        glfGridEmpenhos.ColunaPorNome("dsTipo").AlinhamentoConteudo = SUGridAlignment.TextoCentro
        glfGridEmpenhos.ColunaPorNome("cdRetencao").AlinhamentoConteudo = SUGridAlignment.TextoCentro
        glfGridEmpenhos.ColunaPorNome("nrSequenciaSubempenho").AlinhamentoConteudo = SUGridAlignment.TextoCentro
        glfGridEmpenhos.ColunaPorNome("cdUnidadeGestora").AlinhamentoConteudo = SUGridAlignment.TextoCentro
        glfGridEmpenhos.ColunaPorNome("dtMovimento").AlinhamentoConteudo = SUGridAlignment.TextoCentro
        glfGridEmpenhos.ColunaPorNome("nrEmpenhoFormatado").AlinhamentoConteudo = SUGridAlignment.TextoCentro
        glfGridEmpenhos.ColunaPorNome("dtPagamento").AlinhamentoConteudo = SUGridAlignment.TextoCentro
        glfGridEmpenhos.ColunaPorNome("vlRetido").AlinhamentoConteudo = SUGridAlignment.TextoCentro
        glfGridEmpenhos.ColunaPorNome("vlPago").AlinhamentoConteudo = SUGridAlignment.TextoCentro
        glfGridEmpenhos.ColunaPorNome("cdContaPagamento").AlinhamentoConteudo = SUGridAlignment.TextoCentro

        ' 4 - Exibe as linhas do grid de empenhos
        glfGridEmpenhos.MontaGrid()

    End Sub

    ''' <summary>
    ''' Paint fires many times while the form is open. The Tag set in Form_Load makes the clearing
    ''' below run only on the first paint after loading.
    ''' </summary>
    Private Sub Form_Paint() Handles Me.Paint

        'para garantir que esta rotina seja executada apenas quando carregar a tela 
        If Me.Tag = "#LIMPAR#" Then

            ' Clearing the Tag first means later repaints skip this block.
            Me.Tag = ""

            'limpa o form
            Call supLimpaForm(Me)

            ' Lets the form see key presses before the focused control does.
            Me.KeyPreview = True

        End If

    End Sub


    ''' <summary>
    ''' Drops the reference to the grid wrapper. The next Form_Load builds a new one through
    ''' fugLiberaCriaGridData.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload

        'ESCONDE O FORM
        Me.Hide()

        'Libera o Grid
        glfGridEmpenhos = Nothing

    End Sub


    Private Sub mskcdConta_ButtonClick() Handles mskcdConta.ButtonClick

        Dim Resultado As New clsContainer

        ' Searches the chart of accounts in two account groups only. The reference date is the
        ' first day of the exercise year, and the unit comes from mskcdUG. An empty unit field
        ' gives Val 0.
        Call subBuscaPlanoVariosGrupos(New Object() _
                                     {enuCodigoGruposAssuntoPlano.enuGrupo14, enuCodigoGruposAssuntoPlano.enuGrupo16}, _
                                      "01/01/" & Val(glbExercicio), _
                                       Val(mskcdUG.Text), _
                                       False, _
                                       Resultado)

        ' EOF means the user closed the search without choosing an account, so the field is left
        ' as it was.
        If Not Resultado.EOF Then
            mskcdConta.Text = Resultado.FieldByName("cdContaContabil").AsString
            ' Tabbing out fires mskcdConta_Leave, which checks the chosen account and fills its
            ' description.
            Call SendKeys("{TAB}")
        End If

        Resultado = Nothing

    End Sub


    Private Sub mskcdConta_Leave() Handles mskcdConta.Leave

        Dim strFiltro As String = ""
        Dim Resultado As New clsContainer

        ' An empty or zero account is accepted as "no filter" and is not checked.
        If Val(mskcdConta.Text) <> 0 Then

            If supValidaCampo(mskcdConta) Then

                ' The filter uses numeric Val values, so extra characters in the text cannot reach
                ' the SQL. An account passes if it is linked to the chosen unit or to the shared
                ' code 9999, and it must belong to the creation unit glbCdUgCriacao.
                strFiltro = "PCO.cdContaContabil = " & Val(mskcdConta.Text)
                strFiltro = strFiltro & " AND (cdUGVinculada IN (" & Val(mskcdUG.Text) & ") OR cdUGVinculada = 9999)"
                strFiltro = strFiltro & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)

                Call sugCarregaCamposPlano("PCO.idTipoConta, PCO.idSistemaConta,PCO.cdUGVinculada,PCO.dsConta", _
                                           GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento, _
                                           strFiltro, _
                                           Resultado, False, False, False)

                ' No row means the account does not exist for these rules. The user is warned and
                ' sent back to the field.
                If Resultado.EOF Then
                    Call supSMsgBox("Conta Contábil não cadastrada.")
                    Resultado = Nothing
                    supVoltaCampo(mskcdConta)
                    Exit Sub
                Else
                    ' "S" marks a summary (synthetic) account. Only detail accounts are allowed as
                    ' a filter.
                    If Resultado.FieldByName("idTipoConta").AsString = "S" Then
                        Call supSMsgBox("Conta inválida, não pode ser Sintética.")
                        Resultado = Nothing
                        Call supVoltaCampo(mskcdConta)
                        Exit Sub
                    Else
                        mskcdConta.Description = Resultado.FieldByName("dsConta").AsString
                    End If
                End If

                Resultado = Nothing

            End If

        End If

    End Sub


    Private Sub mskcdFonteRecurso_ButtonClick() Handles mskCdFonteRecurso.ButtonClick

        Dim strNome As String = "FonteRecurso"
        Call funConsultaTabela(strNome, True)
        ' glbItemSelect is the shared return value of funConsultaTabela. It is reset after use so
        ' a later lookup does not pick up this value.
        If glbItemSelect <> "" Then
            mskCdFonteRecurso.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            Call SendKeys("{TAB}", False)
        End If

    End Sub


    Private Sub mskcdFonteRecurso_Leave() Handles mskCdFonteRecurso.Leave

        If supValidaCampo(Me.mskCdFonteRecurso) Then

            ' Assigning the text to itself applies the mask formatting.
            mskCdFonteRecurso.Text = mskCdFonteRecurso.Text 'Para Formatar o Campo

            ' An empty value, or the all-nines code from Form_Load, means every fund source. Any
            ' other code must resolve to a description or focus returns to the field.
            If mskCdFonteRecurso.Text <> "" And Val(mskCdFonteRecurso.Text) <> locTodasFonteRecurso Then
                mskCdFonteRecurso.Description = funBuscaFonteRecurso(Val(mskCdFonteRecurso.Text), True, False, 0, "")
                If mskCdFonteRecurso.Description = "" Then
                    supVoltaCampo(Me.mskCdFonteRecurso)
                End If
            Else
                ' For a four-character mask the field becomes 9999 and the description reads "9999
                ' - Todas".
                mskCdFonteRecurso.Text = locTodasFonteRecurso
                mskCdFonteRecurso.Description = locTodasFonteRecurso & " - Todas"
            End If

        End If

    End Sub


    Private Sub mskCdCredor_ButtonClick() Handles mskcdCredor.ButtonClick

        ' The creditor table name carries the unit code, so the search lists creditors for the
        ' unit typed in mskcdUG. An empty unit field gives a name ending in 0.
        Dim strNome As String = "Fornecedor" & Val(mskcdUG.Text)
        Call funConsultaTabela(strNome, True)
        If glbItemSelect <> "" Then
            mskcdCredor.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            Call SendKeys("{TAB}", False)
        End If

    End Sub

    Private Sub mskCdCredor_Leave() Handles mskcdCredor.Leave

        If supValidaCampo(Me.mskcdCredor) Then
            ' A zero or empty creditor is treated as no creditor filter. Otherwise an unknown code
            ' shows a warning and sends focus back to the field.
            If Val(mskcdCredor.Text) <> 0 Then
                If Val(mskcdCredor.Text) <> 0 Then
                    mskcdCredor.Description = funBuscaFornecedor(CInt(mskcdCredor.Text), CInt(mskcdUG.Text), False)
                    If mskcdCredor.Description = "" Then
                        mskcdCredor.Description = ""
                        Call supSMsgBox("Credor não cadastrado.", vbExclamation)
                        Call supVoltaCampo(mskcdCredor)
                        Exit Sub
                    End If
                Else
                    mskcdCredor.Text = ""
                    mskcdCredor.Description = ""
                End If
            End If
        End If

    End Sub


    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        'Verifica Permissão do Usuário
        'Caso não seja UG 9999 só vai ver a permissão do Usuário
        If glbPermissaoUG <> 9999 Then
            glbWhere = " cdUnidadeGestora = " & glbPermissaoUG & " "
        End If
        Dim strNome As String = "UnidadeGestora"
        Call funConsultaTabela(strNome, True)
        mskcdUG.Enabled = True
        ' The field is cleared before the result is read, so closing the search without a choice
        ' leaves the unit empty.
        mskcdUG.Text = ""
        If glbItemSelect <> "" Then
            mskcdUG.Text = glbItemSelect
            ' Pads the chosen code to four digits, for example 7 becomes 0007.
            mskcdUG.Text = VB6Methods.Format6(mskcdUG.Text, "0000", 0, 0)
            glbItemSelect = VB6VariantMethods.Null6
            Call SendKeys("{TAB}", False)
        End If

    End Sub


    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        If supValidaCampo(mskcdUG) Then

            'Aqui vai começar e validar o conteúdo do maskedbox 
            If Trim(mskcdUG.Text) = "" Then
                ' An empty unit falls back to the creation unit before it is formatted and
                ' checked.
                mskcdUG.Text = glbCdUgCriacao
            End If

            mskcdUG.Text = VB6Methods.Format6(Val(mskcdUG.Text), "0000", 0, 0)
            ' An empty description means the unit was not found, and focus goes back to the field.
            mskcdUG.Description = funBuscaUG(CInt(mskcdUG.Text), True, "")
            If mskcdUG.Description = "" Then
                supVoltaCampo(mskcdUG)
                Exit Sub
            End If

            'Se o Usuário não for de uma UG com permissão 9999 
            'só pode visualizar dados da UG Atual,
            'caso a Ug séja diferente da permissão ele deve sair fora.
            If glbPermissaoUG <> 9999 Then
                ' Only users with permission 9999 may choose a unit other than their own.
                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário!", vbInformation)
                    supVoltaCampo(mskcdUG)
                    Exit Sub
                End If
            End If

            'o CdUG da Afeg deverá ser o CdUGCriacao do Órgão
            If glbTipoInstituicao = enuTipoOrgao.enuSetorial And funBuscaIdFormaContabilizacaoUG(CInt(mskcdUG.Text)) = enuTipoBaseDados.AFEG Then
                locCdUG = Val(glbCdUgCriacao)
            Else
                'Antes de passar guarda a variável com o codUG selecionado
                locCdUG = Val(mskcdUG.Text)
            End If

        End If

    End Sub


    Private Sub mskdtFinal_ButtonClick() Handles mskdtFinal.ButtonClick

        ' The calendar form talks through globals. glbDtCalendario carries the start date in and
        ' the chosen date out, and the Top/Left globals place the calendar next to this field.
        ' Show(1) is modal, so the lines after it run only once the calendar closes.
        glbDtCalendario = locdtFinal
        glbTopCalendario = mskdtFinal.Top + Me.Top + 1350
        glbLeftCalendario = mskdtFinal.Left + Me.Left + mskdtFinal.Width + 100
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        CPGeral.frmCalendario.Show(1, Nothing)
        ' The field changes only if the calendar returned a valid date.
        If VB6Methods.IsDate6(glbDtCalendario) Then
            mskdtFinal.Text = glbDtCalendario
        End If

    End Sub


    Private Sub mskdtFinal_Leave() Handles mskdtFinal.Leave

        ' Reformats the text through the mask before it is checked.
        mskdtFinal.Text = mskdtFinal.Text

        If supValidaCampo(mskdtFinal) Then
            If supCampoPreenchido(mskdtFinal) Then

                ' If the date is invalid, the field goes back to the movement date and focus
                ' returns to it. The checks below compare against locdtFinal.
                If Not supValidaData(mskdtFinal, locdtFinal) Then
                    mskdtFinal.Text = glbDtMovimento
                    supVoltaCampo(mskdtFinal)
                    Exit Sub
                End If

                ' The final date may not be later than the current movement date. A later date is
                ' replaced by the movement date.
                If locdtFinal > glbDtMovimento Then
                    supSMsgBox("M1624 - Data Inválida!")
                    mskdtFinal.Text = glbDtMovimento
                    supVoltaCampo(mskdtFinal)
                Else
                    ' A negative day difference means the final date is before the initial one.
                    ' For example, an initial date on day 10 and a final date on day 5 of the same
                    ' month gives -5, and the final date is cleared.
                    If DateDiff("d", locdtInicial, locdtFinal) < 0 Then
                        supSMsgBox("M1625 - Data Final Inválida!")
                        mskdtFinal.Text = ""
                        supVoltaCampo(mskdtFinal)
                    End If
                End If

            End If
        End If

    End Sub


    Private Sub mskdtInicial_ButtonClick() Handles mskdtInicial.ButtonClick

        glbDtCalendario = locdtInicial
        glbTopCalendario = mskdtInicial.Top + Me.Top + 1350
        glbLeftCalendario = mskdtInicial.Left + Me.Left + mskdtInicial.Width + 100
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        CPGeral.frmCalendario.Show(1, Nothing)
        If VB6Methods.IsDate6(glbDtCalendario) Then
            mskdtInicial.Text = glbDtCalendario
        End If

    End Sub


    Private Sub mskdtInicial_Leave() Handles mskdtInicial.Leave

        If supValidaCampo(mskdtInicial) Then
            If supCampoPreenchido(mskdtInicial) Then

                ' If the date is invalid, the field goes back to the movement date. When valid,
                ' the self-assignment below reformats the text.
                If Not supValidaData(mskdtInicial, locdtInicial) Then
                    mskdtInicial.Text = glbDtMovimento
                    supVoltaCampo(mskdtInicial)
                    Exit Sub
                Else
                    mskdtInicial.Text = mskdtInicial.Text
                End If

                If locdtInicial > glbDtMovimento Then
                    supSMsgBox("M1624 - Data Inválida!")
                    mskdtInicial.Text = glbDtMovimento
                    supVoltaCampo(mskdtInicial)
                    Exit Sub
                Else
                    ' locdtFinal is reloaded from the final-date field, or set to the movement
                    ' date when that field is empty. This keeps the range check below working even
                    ' before a final date is typed.
                    If mskdtFinal.Text <> "" Then
                        locdtFinal = CDate(mskdtFinal.Text)
                    Else
                        locdtFinal = glbDtMovimento
                    End If
                    If DateDiff("d", locdtInicial, locdtFinal) < 0 Then
                        supSMsgBox("M1625 - Data Final Inválida!")
                        mskdtFinal.Text = ""
                        supVoltaCampo(mskdtFinal)
                        Exit Sub
                    End If
                End If


            End If
        End If

    End Sub


    ''' <summary>
    ''' Same calendar process as the other date fields, with its own offsets. It also starts from
    ''' locdtFinal.
    ''' </summary>
    Private Sub mskdtPosicaoAte_ButtonClick() Handles mskdtPosicaoAte.ButtonClick

        glbDtCalendario = locdtFinal
        glbTopCalendario = mskdtPosicaoAte.Top + Me.Top + 1260
        glbLeftCalendario = mskdtPosicaoAte.Left + mskdtPosicaoAte.Width + Me.Left + 270
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        CPGeral.frmCalendario.Show(1, Nothing)
        If VB6Methods.IsDate6(glbDtCalendario) Then
            mskdtPosicaoAte.Text = glbDtCalendario
        End If

    End Sub


    Private Sub mskdtPosicaoAte_Leave() Handles mskdtPosicaoAte.Leave

        Dim dtPosicao As Date

        If supValidaCampo(mskdtPosicaoAte) Then

            If supCampoPreenchido(mskdtPosicaoAte) Then

                mskdtPosicaoAte.Text = mskdtPosicaoAte.Text

                ' The position date is used only in the "to pay" mode (option 1). In any other
                ' mode, leaving the field just hides it.
                If optListar(1).Value = False Then
                    mskdtPosicaoAte.Visible = False
                    Exit Sub
                End If

                ' On an invalid date the text reverts to the movement date without sending focus
                ' back. The check writes to locdtPeriodoAte, while the checks below read the text
                ' through CDate.
                If Not supValidaData(mskdtPosicaoAte, locdtPeriodoAte) Then
                    mskdtPosicaoAte.Text = glbDtMovimento
                    Exit Sub
                Else
                    dtPosicao = CDate(mskdtPosicaoAte.Text)
                End If

                ' A position date after the movement date is reset to the movement date, and the
                ' "to pay" option is selected again.
                If dtPosicao > glbDtMovimento Then

                    mskdtPosicaoAte.Text = glbDtMovimento
                    optListar(1).Value = True
                    supSMsgBox("M1624 - Data Inválida!")
                    Exit Sub

                Else

                    If Year(dtPosicao) > Year(glbDtMovimento) Then
                        supSMsgBox("M1601 - Ano Inválido!")
                        optListar(1).Value = True
                        mskdtPosicaoAte.Text = glbDtMovimento
                        Exit Sub
                    End If

                End If

            End If

        End If

    End Sub


    ''' <summary>
    ''' Index 0 lists paid retentions, 1 lists retentions still to pay, and 2 lists by issue date
    ''' with no payment filter. Each mode sets the date captions, the WHERE fragment in locSQL, the
    ''' label in locMsg, and whether the position date is shown.
    ''' </summary>
    Private Sub optListar_Click(ByRef Index As Short)

        Select Case Index

            Case 0
                mskdtInicial.Caption = "Data Inicial do Pagamento:"
                mskdtFinal.Caption = "Data Final do Pagamento:"
                'Define SQL para onde existe data de pagamento da retenção (pagos)
                If glbPlataforma = enuTipoPlataforma.SqlServer Then
                    locSQL = " WHERE dtpagtoRetencao <> NULL "
                Else
                    locSQL = " WHERE dtpagtoRetencao IS NOT NULL "
                End If
                locMsg = "pagos"
                mskdtPosicaoAte.Visible = False

            Case 1
                mskdtInicial.Caption = "Data Inicial da Retenção:"
                mskdtFinal.Caption = "Data Final da Retenção:"
                mskdtPosicaoAte.Visible = True
                ' The position date defaults to the movement date when that is later than the
                ' literal shown. If not, it uses the calendar's last date when that is non-zero,
                ' and otherwise today.
                If glbDtMovimento > #12/31/1899# Then
                    mskdtPosicaoAte.Text = glbDtMovimento
                Else
                    If glbDtCalendario > 0 Then
                        mskdtPosicaoAte.Text = glbDtCalendario
                    Else
                        mskdtPosicaoAte.Text = Today
                    End If
                End If
                'Define SQL para onde não existe data de pagamento da retenção (À Pagar)
                If glbPlataforma = enuTipoPlataforma.SqlServer Then
                    locSQL = " WHERE dtpagtoRetencao = NULL "
                Else
                    locSQL = " WHERE dtpagtoRetencao IS NULL "
                End If
                locMsg = "a pagar"

            Case 2
                mskdtInicial.Caption = "Data Inicial da Emissão:"
                mskdtFinal.Caption = "Data Final da Emissão:"
                mskdtPosicaoAte.Visible = False
                ' The emission mode uses no payment-status fragment and no label.
                locSQL = ""
                locMsg = ""

        End Select

    End Sub


End Class
