' Collects the filters for a report of payments over a date range and prints that report's page
' header. Form_Load reads the print parameters and the commitment categories, sets field masks and
' visibility from global settings, and computes the "all" values for source and expense nature. It
' sets Me.Tag last, so the first Paint clears the form only after a complete load.
' ImprimeCabecalho builds the header from the form fields and from the current row of
' snpRelatorio, or of snpEmpenhoAcumulado when snpRelatorio is at EOF, so those recordsets and
' clsGrupoUnidadeGestora must be ready before it is called.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmRelacaoPagamentoPorData
    Inherits SUControls.SUForm

#Region "Variáveis Locais"

    'Aplicação

    'Categoria de Empenho

    'Fonte

#End Region

#Region "rotinas de Controle e Eventos"
    ''' <summary>
    ''' Runs when focus leaves the last commitment-type checkbox. If none of the three boxes is
    ''' checked, it shows message M1586 and sends focus back to chkOrdinario, so the user cannot
    ''' move on until at least one type is chosen.
    ''' </summary>
    Private Sub chkEstimativa_Leave() Handles chkEstimativa.Leave
        If chkOrdinario.Value = 0 And chkGlobal.Value = 0 And chkEstimativa.Value = 0 Then
            Call supSMsgBox("M1586 - Assinale o Tipo de Empenho!", 48)
            Call supVoltaCampo(chkOrdinario)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Resets the shared report variables and then fills the report code and title. It opens the
    ''' configuration dialog modally and afterwards returns focus to the start date field.
    ''' </summary>
    Private Sub cmdConfigura_Click()

        Call supLimpaVariaveisRelatorio()

        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        '30.11.2016 Expandir Mascara Exercicio
        glbnrTitulo1 = 35

        ' The configuration object is created first so that its selection period can be fixed to
        ' daily before supAbreFormModal shows it.
        Dim clrConfiguracao As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        clrConfiguracao.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelDiario
        supAbreFormModal(clrConfiguracao, "", True)

        Call supVoltaCampo(mskdtInicial)

    End Sub

    ''' <summary>
    ''' Prepares the form in a fixed order: help IDs and button permissions, movement year and
    ''' spelled-out date, print parameters, category list, masks and visibility, and "all" values.
    ''' Me.Tag is set last so the clearing in Form_Paint happens only after a complete load.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        modFuncoesGerais.subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)

        supCentralizaForm(Me)
        optMovimentacoes(0).Value = True
        ' locAnoMvto keeps the four-digit year of glbDtMovimento. locExercicio spells the date
        ' out: for day 5 of month 3, it is "5 de " plus the trimmed month name from funMesExtenso,
        ' then " de " and the year.
        locAnoMvto = VB6Methods.Format6(VariaveisGlobais.glbDtMovimento, "yyyy", 0, 0)
        locExercicio = Day(VariaveisGlobais.glbDtMovimento) & " de " & Trim(funMesExtenso(Month(VariaveisGlobais.glbDtMovimento))) & " de " & Year(VariaveisGlobais.glbDtMovimento)

        supTornaLabelTransparente(Me)

        glbSQL = "SELECT * FROM ParametrosImpressao"
        ' If this query fails, Load returns at once. The category list, masks and Tag are then
        ' never set, so the first Paint does not clear the form.
        If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCpODBC, supSomenteLeitura, glbPlataforma) <> True Then Exit Sub

        ' Only the first row of ParametrosImpressao is read. When the table is empty,
        ' locnrEspecificacao keeps whatever value it already had.
        If glbSnapShot.EOF = False Then
            locnrEspecificacao = glbSnapShot!nrColunasEspecificEmpenho.Value
        End If
        glbSnapShot.Close()

        glbSQL = "SELECT cdCatEmpenho, dsCatEmpenho FROM CategoriaEmpenho ORDER BY dsCatEmpenho"
        If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCpODBC, supSomenteLeitura, glbPlataforma) <> True Then Exit Sub

        ' The array has indexes 0 to RecordCount. Each code is stored at ListCount right after its
        ' AddItem, which is the 1-based position of its description, so index 0 is never filled.
        ' For example, the third category added is list index 2 but code index 3.
        ReDim glfCategoriaEmpenho(glbSnapShot.RecordCount)

        While glbSnapShot.EOF = False

            lstCategoriaEmpenho.AddItem(glbSnapShot!dsCatEmpenho.Value, -1)
            glfCategoriaEmpenho(lstCategoriaEmpenho.ListCount) = glbSnapShot!cdCatEmpenho.Value

            glbSnapShot.MoveNext()

        End While

        glbSnapShot.Close()

        ' The unit mask has two digits only when glbTamMascaraUnidade is 2. Any other size gets
        ' three digits.
        mskcdUnidade.Mask = If(glbTamMascaraUnidade <> 2, "##0", "#0")
        If glbUsaDepartamento Then
            mskcdDepartamento.Visible = True
            lblmskDepartamento.Visible = True
            ' The department mask follows the configured size: 2 gives "#0", 3 gives "##0", and
            ' any other value gives four digits. The label text is the part of
            ' glbDesCabDepartamento before its first period, followed by a colon.
            mskcdDepartamento.Mask = If(glbTamMascaraDepartamento <> 2, If(glbTamMascaraDepartamento <> 3, "###0", "##0"), "#0")
            lblmskDepartamento.Caption = Strings.Left(glbDesCabDepartamento.Value, InStr(1, glbDesCabDepartamento.Value, ".") - 1) & ":"

        Else
            mskcdDepartamento.Visible = False
            lblmskDepartamento.Visible = False
        End If

        ' The category frame is shown when resource anticipation is in use in any form, or when
        ' the prefecture's state is SC. The list is filled either way.
        If glbidAntecipacaoRecurso <> enuidAntecipacaoRecurso.enuNaoUsaAntecipacaoRecurso Or glbUFPrefeitura = "SC" Then

            fraCategoriaEmpenho.Visible = True

        Else

            fraCategoriaEmpenho.Visible = False

        End If

        ' Every category starts selected, so by default no category is left out.
        For locContador = 0 To lstCategoriaEmpenho.ListCount - 1
            lstCategoriaEmpenho.Selected(locContador) = True
        Next locContador

        mskcdFonteRecurso.Mask = glbMascaraFonteRecurso


        ' When application codes are in use, glfTodosCodigoAplicacao gets the value that
        ' ImprimeCabecalho compares with the unmasked application field. That comparison decides
        ' whether the Código de Aplicação line is printed.
        If glbidUtilizaAplicacao = enuidAplicacao.enuNaoUtiliza Then
            mskcdAplicacao.Visible = False
        Else
            'Retorna Aplicação da p01rc100
            glfTodosCodigoAplicacao = funRetornaCodigoTodosAplicacao("")
            Call subAlinhaMskLabelAplicacaoForm(mskcdAplicacao, lblDescricao)
        End If

        '4. Natureza de Despesa
        glfTodasFonteRecurso = VB6Methods.String6(VB6Methods.Len6(supTiraMascara(glbMascaraFonteRecurso, glfNivelRetorno)), "9")

        '19/02/2018 - Muda sua Forma de Edição para Nat.Despesa 
        glfTodasNaturezaDespesa = supEditaMascara(VB6Methods.String6(VB6Methods.Len6(supTiraMascara(glbMascaraDespesa, glfNivelRetorno)), "9"), glbMascaraDespesa)

        'Essa Instrução tem que ser a ultima Instrução de LOAD
        Me.Tag = "#LIMPAR#"

    End Sub
 

    Private Sub Form_Paint() Handles Me.Paint
        ' The Tag check makes supLimpaForm and KeyPreview run once, on the first Paint after a
        ' complete Load. Clearing the Tag stops later repaints from wiping what the user has
        ' typed.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            Call supLimpaForm(Me)
            ' Pressionar ESC aciona BOTONTO SAIR
            Me.KeyPreview = True
        End If
    End Sub


    ''' <summary>
    ''' Hides the form and releases locConsultaBancoData and clsGrupoUnidadeGestora. When
    ''' glbChamadoIGcetil is nonzero, it also sends Alt+F4 ("%{F4}") through modRotinas.SendKeys.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Me.Hide()

        locConsultaBancoData = Nothing

        '02.01.2020 - Para Contemplar Chamado do IGcetil
        If glbChamadoIGcetil <> 0 Then
            modRotinas.SendKeys("%{F4}", False)
        End If

        clsGrupoUnidadeGestora = Nothing

    End Sub

    ''' <summary>
    ''' Each header line is built in a 132-space buffer. supMontaLinha places a value with a width,
    ''' an E or D flag and a starting column, and supImprimeLinha prints the buffer. Filters left at
    ''' their "all" value (99, 999, 9999, 99999 or the computed all-nines codes) print no line.
    ''' </summary>
    Private Sub ImprimeCabecalho()

        locLinha = VB6Methods.String6(132, " ")

        Call supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 1)
        Call supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 19)
        Call supImprimeLinha(locLinha, "")

        locLinha = VB6Methods.String6(132, " ")
        Call supMontaLinha(locLinha, "Data Inicial do Movimento .:", 30, "E", 1)
        Call supMontaLinha(locLinha, VB6Methods.Format6(locdtInicial, "dd.mm.yyyy", 0, 0), 10, "E", 31)
        Call supImprimeLinha(locLinha, "")
        locLinha = VB6Methods.String6(132, " ")

        Call supMontaLinha(locLinha, "Data Final do Movimento ...:", 30, "E", 1)
        Call supMontaLinha(locLinha, VB6Methods.Format6(locdtFinal, "dd.mm.yyyy", 0, 0), 10, "E", 31)

        Call supImprimeLinha(locLinha, "")
        locLinha = VB6Methods.String6(132, " ")
        ' The organ block prints when break option 2 is chosen or a specific organ (not 99) was
        ' entered. The organ code comes from the current report row, or from the
        ' accumulated-commitment row when the report recordset is at EOF. If both are at EOF, no
        ' organ line is printed.
        If optQuebra(2).Value = True Or Val(mskcdOrgao.Text) <> 99 Then

            If snpRelatorio.EOF = False Then
                Call supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(1, snpRelatorio!cdOrgao.Value, 0, 0, 9999, False), 132, "E", 1)
                Call supImprimeLinha(locLinha, "")
                locLinha = VB6Methods.String6(132, " ")
            ElseIf snpEmpenhoAcumulado.EOF = False Then
                Call supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(1, snpEmpenhoAcumulado!cdOrgao.Value, 0, 0, 9999, False), 132, "E", 1)
                Call supImprimeLinha(locLinha, "")
                locLinha = VB6Methods.String6(132, " ")
            End If

            ' The "all units" value matches the mask size: 99 for a two-digit mask and 999
            ' otherwise. The department check uses 99, 999 or 9999 in the same way as its mask.
            If Val(mskcdUnidade.Text) <> If(glbTamMascaraUnidade <> 2, 999, 99) Then

                Call supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(2, Val(mskcdOrgao.Text), Val(mskcdUnidade.Text), 0, Val(mskcdUG.Text), False), 132, "E", 1)
                Call supImprimeLinha(locLinha, "")
                locLinha = VB6Methods.String6(132, " ")

            End If

            If glbUsaDepartamento = True _
            And Val(mskcdDepartamento.Text) <> If(glbTamMascaraDepartamento <> 2, If(glbTamMascaraDepartamento <> 3, 9999, 999), 99) Then
                Call supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(3, Val(mskcdOrgao.Text), Val(mskcdUnidade.Text), Val(mskcdDepartamento.Text), Val(mskcdUG.Text), False), 132, "E", 1)
                Call supImprimeLinha(locLinha, "")
                locLinha = VB6Methods.String6(132, " ")
            End If
        ElseIf optQuebra(1).Value = True Then
            Call supMontaLinha(locLinha, "Fonte de Recurso...: ", 21, "E", 1)
            If snpRelatorio.EOF = False Then
                Call supMontaLinha(locLinha, snpRelatorio!cdFonteRecurso.Value, VB6Methods.Len6(glbMascaraFonteRecurso), "D", 22)
                If VB6Methods.Len6(funBuscaFonteRecurso(CInt(snpRelatorio!cdFonteRecurso.Value), False, False, 0, "")) > 100 Then
                    Call supImprimeLinha(locLinha, "<CR>")
                    If supWordWrapString(funBuscaFonteRecurso(CInt(snpRelatorio!cdFonteRecurso.Value), False, False, 0, ""), 100, 23 + VB6Methods.Len6(glbMascaraFonteRecurso), True) <= 0 Then Exit Sub
                Else
                    Call supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(CInt(snpRelatorio!cdFonteRecurso.Value), False, False, 0, ""), 1, 100), 100, "E", 23 + VB6Methods.Len6(glbMascaraFonteRecurso))
                    Call supImprimeLinha(locLinha, "")
                    locLinha = VB6Methods.String6(132, " ")
                End If
            ElseIf snpEmpenhoAcumulado.EOF = False Then
                Call supMontaLinha(locLinha, snpEmpenhoAcumulado!cdFonteRecurso.Value, VB6Methods.Len6(glbMascaraFonteRecurso), "D", 22)
                If VB6Methods.Len6(funBuscaFonteRecurso(CInt(snpEmpenhoAcumulado!cdFonteRecurso.Value), False, False, 0, "")) > 100 Then
                    Call supImprimeLinha(locLinha, "<CR>")
                    If supWordWrapString(funBuscaFonteRecurso(CInt(snpEmpenhoAcumulado!cdFonteRecurso.Value), False, False, 0, ""), 100, 23 + VB6Methods.Len6(glbMascaraFonteRecurso), True) <= 0 Then Exit Sub
                Else
                    Call supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(CInt(snpEmpenhoAcumulado!cdFonteRecurso.Value), False, False, 0, ""), 1, 100), 100, "E", 23 + VB6Methods.Len6(glbMascaraFonteRecurso))
                    Call supImprimeLinha(locLinha, "")
                    locLinha = VB6Methods.String6(132, " ")
                End If
            End If
        End If
        Call supImprimeLinha(locLinha, "")

        locLinha = Nothing
        locLinha = VB6Methods.String6(132, " ")

        If Val(mskcdDestino.Text) < 99 And Val(mskcdProjAtividade.Text) < 9999 Then
            Call supMontaLinha(locLinha, "Projeto/Atividade..: ", 21, "E", 1)
            Call supMontaLinha(locLinha, Val(mskcdDestino.Text), 2, "D", 22)
            Call supMontaLinha(locLinha, "/", 1, "E", 24)
            Call supMontaLinha(locLinha, VB6Methods.Format6(Val(mskcdProjAtividade.Text), "0000", 0, 0), 4, "D", 25)
            Call supMontaLinha(locLinha, mskcdProjAtividade.Description, 80, "E", 31)
            Call supImprimeLinha(locLinha, "")
        End If

        If Val(mskcdFuncao.Text) <> 99 Then
            Call supMontaLinha(locLinha, "Função.............: ", 21, "E", 1)
            Call supMontaLinha(locLinha, VB6Methods.Format6(Val(mskcdFuncao.Text), "00", 0, 0), 3, "D", 22)
            Call supMontaLinha(locLinha, funBuscaFuncao(mskcdFuncao.Text, False), 80, "E", 26)
            Call supImprimeLinha(locLinha, "")
        End If

        If Val(mskcdSubfuncao.Text) <> 999 Then
            Call supMontaLinha(locLinha, "Subfunção..........: ", 21, "E", 1)
            Call supMontaLinha(locLinha, VB6Methods.Format6(Val(mskcdSubfuncao.Text), "000", 0, 0), 3, "D", 22)
            Call supMontaLinha(locLinha, funBuscaProgramaPortaria(CShort(mskcdSubfuncao.Text), glbPortaria42, False), 80, "E", 26)
            Call supImprimeLinha(locLinha, "")
        End If

        ' The source filter line is skipped when break option 1 is active, because the block above
        ' already printed the source. glfTodasFonteRecurso is all nines, one per digit of the
        ' unmasked source mask; a 4-digit mask gives 9999.
        If Val(mskcdFonteRecurso.Text) <> glfTodasFonteRecurso And optQuebra(1).Value <> True Then
            Call supMontaLinha(locLinha, "Fonte de Recurso...: ", 21, "E", 1)
            Call supMontaLinha(locLinha, Val(mskcdFonteRecurso.Text), VB6Methods.Len6(glbMascaraFonteRecurso), "D", 22)
            Call supMontaLinha(locLinha, Mid(mskcdFonteRecurso.Description, 1, 80), 80, "E", 23 + VB6Methods.Len6(glbMascaraFonteRecurso))
            Call supImprimeLinha(locLinha, "")

            'Código de Aplicação
            If glbidUtilizaAplicacao <> enuidAplicacao.enuNaoUtiliza Then

                ' The application line is printed only when application codes are in use and the
                ' unmasked field differs from the "all applications" value.
                If supTiraMascara(mskcdAplicacao.Text, glfNivelRetorno) <> glfTodosCodigoAplicacao Then

                    'Código de Aplicação
                    Call supMontaLinha(locLinha, "Código de Aplicação: ", 21, "E", 1)
                    Call subMontaColunaCodAplicacao(locLinha, fugRetornaCdAplicacaoID(glfIdCodigoAplicacao), 22, 40, 1, 1, 0, 132)
                    Call supImprimeLinha(locLinha, "")

                End If

            End If
        End If
        ' 99999 means all accounts. A specific account prints its code and description. Otherwise,
        ' under break option 3 with a current report row, the bank printed is loccdBanco when
        ' LocControle is -1, and the row's cdContaContabil in every other case.
        If Val(mskcdBanco.Text) <> 99999 Then
            Call supMontaLinha(locLinha, "Conta Contábil.....: ", 21, "E", 1)
            Call supMontaLinha(locLinha, Val(mskcdBanco.Text), 5, "D", 22)
            Call supMontaLinha(locLinha, Mid(mskcdBanco.Description, 1, 80), 80, "E", 28)
            Call supImprimeLinha(locLinha, "")
        Else
            If optQuebra(3).Value = True Then
                If snpRelatorio.EOF = False Then
                    Call supMontaLinha(locLinha, "Banco..............: ", 21, "E", 1)
                    If LocControle = -1 Then
                        Call supMontaLinha(locLinha, loccdBanco, 5, "D", 21)
                        Call supMontaLinha(locLinha, funBuscaContaContabil(loccdBanco, 9999, False, #12/30/1899#, False), 81, "E", 28)
                    Else
                        Call supMontaLinha(locLinha, snpRelatorio!cdContaContabil.Value, 5, "D", 21)
                        Call supMontaLinha(locLinha, funBuscaContaContabil(snpRelatorio!cdContaContabil.Value, 9999, False, #12/30/1899#, False), 81, "E", 28)
                    End If
                    Call supImprimeLinha(locLinha, "")
                End If
            End If
        End If

        ' The expense-nature line is printed only when funTodasNaturezaDespesa is false. Its
        ' description is looked up with the dots removed from the masked category text.
        If Not funTodasNaturezaDespesa() Then

            Call supMontaLinha(locLinha, "Natureza da Despesa: ", 21, "E", 1)
            Call supMontaLinha(locLinha, mskCdCatEconomica.Text, 20, "E", 22)
            Call supMontaLinha(locLinha, fugRetornadsCatNaturezaDespesa(Replace(mskCdCatEconomica.Text, ".", ""), ""), 80, "E", 42)

        End If

        Call supImprimeLinha(locLinha, "")
        Call supImprimeLinha(locLinha, "")

        locLinha = "------------------------------------------------------------------------------------------------------------------------------------"
        Call supImprimeLinha(locLinha, "")

        ' The column titles depend on two settings. UG codes of 9000 and above label the first
        ' column "Data/UG". Without the item listing, a Histórico column is added, and the third
        ' column reads "P.Compra Ano" when optDetalhe(0) is set and "Dt.Emissão" otherwise.
        If chkListaItens.Value = 1 Then
            If Val(mskcdUG.Text) >= 9000 Then
                locLinha = " Data/UG   Empenho   Desp. P.Compra  Ano  Credor                                           Valor       Contrap."
                Call supImprimeLinha(locLinha, "")
            Else
                locLinha = "   Data    Empenho   Desp. P.Compra  Ano  Credor                                           Valor       Contrap."
                Call supImprimeLinha(locLinha, "")
            End If
        Else
            If Val(mskcdUG.Text) >= 9000 Then
                locLinha = " Data/UG   Empenho   Desp. " & (If(optDetalhe(0).Value = False, "Dt.Emissão    ", "P.Compra  Ano ")) & " Credor                                           Valor       Contrap. Histórico"
                Call supImprimeLinha(locLinha, "")
            Else
                locLinha = "   Data    Empenho   Desp. " & (If(optDetalhe(0).Value = False, "Dt.Emissão    ", "P.Compra  Ano ")) & " Credor                                           Valor       Contrap. Histórico"
                Call supImprimeLinha(locLinha, "")
            End If
        End If
        locLinha = "------------------------------------------------------------------------------------------------------------------------------------"
        Call supImprimeLinha(locLinha, "")
        Call supImprimeLinha(locLinha, "")

    End Sub

#End Region

End Class
