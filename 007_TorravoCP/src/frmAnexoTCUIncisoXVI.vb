' Windows form that collects a managing unit (UG) code, a month range and an expense stage, then
' emits a combined revenue and expense statement for the exercise year. The Limpa handler sets the
' report code, the title and the default field values. The field Leave and spin handlers keep the
' start month no later than the end month and refresh the period caption. Imprime logs the query,
' then runs subImprimeRelatorioStimulSoft. That routine configures report variables and
' parameters, builds one revenue container and one expense container from aggregated SQL, and
' shows the report only if at least one container has rows.
Imports SUControls
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class frmAnexoTCUIncisoXVI
    ''' <summary>
    ''' Fixed-length text buffers of 9, 18 and 30 characters that Imprime fills with month names and
    ''' period text; locMesExtenso is trimmed before it is concatenated into locExercicio.
    ''' </summary>
    Private locMesExtenso As New VB6FixedString(9)
    Private locMeses As New VB6FixedString(18)
    Private locExercicio As New VB6FixedString(30)
    ''' <summary>
    ''' Report code; zero until the Limpa handler sets it to 233, and both the configuration dialog
    ''' and the report factory read it, so Limpa must run before either.
    ''' </summary>
    Private loccdRelatorio As Short
    Private locdsTitulo1 As String = ""
    ''' <summary>
    ''' Set by subAdicionarContainerStimusoft and read by subImprimeRelatorioStimulSoft right after,
    ''' to decide whether to show the report or a "no records" message.
    ''' </summary>
    Private locBoolGeraRelatorio As Boolean = True
    ''' <summary>
    ''' Opens the report configuration dialog for this report, publishing the report code, title and
    ''' title number through globals that the dialog reads, and asks for monthly period selection.
    ''' </summary>
    Private Sub cmdConfigura_Click()

        ' Resets the shared report globals first, so values left by another report do not leak
        ' into this one.
        Call supLimpaVariaveisRelatorio()

        '*** 233 - Demonstrativo da Receita e Despesa - Inciso XVI ***
        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 88

        ' The configuration object is created before the dialog opens so its period mode can be
        ' set to monthly.
        Dim locConfiguracao As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        locConfiguracao.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensal
        Call supAbreFormModal(locConfiguracao, "", True)

        ' Returns focus to the start-month field once the modal dialog closes.
        Call supVoltaCampo(mskdtMesInicial)

    End Sub
    ''' <summary>
    ''' Assigns help context IDs, applies button permissions, centres the form and makes labels
    ''' transparent; the actual field reset is deferred to the first Paint through the tag marker.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Call subPoeHelpContexIdObjetos(Me)

        '*** 880000003 - Visualização do Relatório ***
        mskcdUG.HelpContextID = 880000003

        ' Help do Sistema IAcetil
        If SISTEMA_ENTRADA = "IAcetil" Then
            ' Under that entry system the form, the three expense-stage options and both month
            ' fields share one help topic.
            Me.HelpContextID = 4236
            optOpcao(0).HelpContextID = 4236
            optOpcao(1).HelpContextID = 4236
            optOpcao(2).HelpContextID = 4236
            mskdtMesInicial.HelpContextID = 4236
            mskdtMesFinal.HelpContextID = 4236
        End If

        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)
        ' Marker consumed by Form_Paint so that the clearing happens only once, on the first paint
        ' after loading.
        Me.Tag = "#LIMPAR#"
    End Sub


    ''' <summary>
    ''' Clears the form on the first paint only: the tag is emptied before supLimpaForm, so later
    ''' repaints skip this block; KeyPreview lets the form see keystrokes before its controls.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            Call supLimpaForm(Me)
            KeyPreview = True
        End If
    End Sub

    ''' <summary>
    ''' When glbChamadoIGcetil is nonzero, sends Alt+F4 as a keystroke while the form unloads.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        If glbChamadoIGcetil <> 0 Then
            SendKeys("%{F4}", False)
        End If
    End Sub

    ''' <summary>
    ''' Lookup button on the UG field: opens the unit table browser and copies the chosen code back,
    ''' zero-padded to four digits.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        ' A user limited to one unit gets a WHERE filter so the browser lists only that unit; 9999
        ' in glbPermissaoUG means no such filter is applied.
        If glbPermissaoUG <> 9999 Then
            glbWhere = " cdUnidadeGestora = " & glbPermissaoUG & " "
        End If
        Call funConsultaTabela("UnidadeGestora", True)
        If glbItemSelect <> "" Then
            mskcdUG.Text = glbItemSelect
            ' Left-pads to four characters, e.g. "7" becomes "0007"; a code already four digits
            ' long gets no padding.
            mskcdUG.Text = VB6Methods.String6(4 - VB6Methods.Len6(Trim(mskcdUG.Text)), "0") & Trim(mskcdUG.Text)
            glbItemSelect = VB6VariantMethods.Null6
            ' Clears the selection so a later lookup cannot reuse it, then sends Tab to move focus
            ' off the field.
            Call SendKeys("{TAB}", False)
        End If
    End Sub


    Private Sub mskcdUG_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdUG.KeyDown
        Select Case KeyCode
        End Select
    End Sub


    ''' <summary>
    ''' Validates the UG code when focus leaves: an empty field takes the creation unit's code, the
    ''' value is normalised to four digits, and the unit's name must be found and the unit allowed
    ''' for the user.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        If Not supValidaCampo(mskcdUG) Then
            Exit Sub
        End If

        ' Blank input is not rejected; it falls back to the creation unit.
        If Trim(mskcdUG.Text) = "" Then
            mskcdUG.Text = glbCdUgCriacao
        End If
        ' Val drops non-numeric trailing text, so "12a" becomes "0012".
        mskcdUG.Text = VB6Methods.Format6(Val(mskcdUG.Text), "0000", 0, 0)

        lbldsUnidadeGestora.Caption = funBuscaUG(CInt(mskcdUG.Text), True, "")
        ' An empty description means the lookup found no unit, so focus goes back to the field.
        If lbldsUnidadeGestora.Caption = "" Then
            Call supVoltaCampo(mskcdUG)
            Exit Sub
        End If

        ' Users bound to a single unit may only pick that unit; any other code is refused with a
        ' message.
        If glbPermissaoUG <> 9999 Then
            If Val(mskcdUG.Text) <> glbPermissaoUG Then
                Call supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                Call supVoltaCampo(mskcdUG)
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Validates the end month: it must be filled, not above 12 and, when nonzero, not below the
    ''' start month; only after all checks pass is the period caption rebuilt.
    ''' </summary>
    Private Sub mskdtMesFinal_Leave() Handles mskdtMesFinal.Leave

        If Not supValidaCampo(mskdtMesFinal) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskdtMesFinal) Then
            Exit Sub
        End If

        mskdtMesFinal.Text = mskdtMesFinal.Text

        ' Obrigar informar corretamente o mês para recuperação do mês SELIC
        If Val(mskdtMesFinal.Text) > 12 Then
            Call supSMsgBox("M1604 - Mês Inválido!", vbExclamation)
            Call supVoltaCampo(mskdtMesFinal)
            Exit Sub
        End If

        ' 09/06/2011
        ' bug 3740
        ' se mês final é menor que inicial
        If Val(mskdtMesFinal.Text) <> 0 Then
            ' A zero end month skips this comparison, so it is not refused for being below the
            ' start month.
            If Val(mskdtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
                Call supSMsgBox("M1628 - Mês final menor que mês inicial!", vbExclamation)
                Call supVoltaCampo(mskdtMesFinal)
                Exit Sub
            End If
        End If

        ' Reached only when all checks pass, so the caption reflects an accepted range.
        Call PeriodoPorExtenso()

    End Sub

    ''' <summary>
    ''' Validates the start month: it must be filled, not above 12 and not after the month of the
    ''' movement date, since data beyond that month would not exist yet; it does not rebuild the
    ''' caption.
    ''' </summary>
    Private Sub mskdtMesInicial_Leave() Handles mskdtMesInicial.Leave

        mskdtMesInicial.Text = mskdtMesInicial.Text

        If Not supValidaCampo(mskdtMesInicial) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskdtMesInicial) Then
            Exit Sub
        End If

        ' 09/06/2011
        ' bug 3736
        ' Obrigar informar corretamente o mês para recuperação do mês SELIC
        If Val(mskdtMesInicial.Text) > 12 Then
            Call supSMsgBox("M1604 - Mês Inválido!", vbExclamation)
            Call supVoltaCampo(mskdtMesInicial)
            Exit Sub
        End If

        ' Obrigar informar corretamente o mês para recuperação do mês SELIC
        If Val(mskdtMesInicial.Text) > Month(VariaveisGlobais.glbDtMovimento) Then
            ' E.g. with a movement date in May, a start month of 6 is refused.
            Call supSMsgBox("M1626 - Mês maior que mês de movimento!", vbExclamation)
            Call supVoltaCampo(mskdtMesInicial)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Builds the period caption from the two month fields and the movement year: equal months give
    ''' the month name, two-month pairs starting at an odd month give a bimester label, anything
    ''' else gives a numeric range.
    ''' </summary>
    Private Sub PeriodoPorExtenso()

        ' E.g. start 4, end 4 gives the month name for 4 followed by " de " and the year.
        If Val(mskdtMesInicial.Text) = Val(mskdtMesFinal.Text) Then
            lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMesFinal.Text))) & " de " & Year(VariaveisGlobais.glbDtMovimento)
        ElseIf Val(mskdtMesInicial.Text) = 1 And Val(mskdtMesFinal.Text) = 2 Then
            ' The pairs 1-2, 3-4, 5-6, 7-8, 9-10 and 11-12 map to bimesters 1 to 6; e.g. 5 and 6
            ' gives "3º Bimestre de " plus the year.
            lblDsMesExtenso.Caption = "1º Bimestre de " & Year(VariaveisGlobais.glbDtMovimento)
        ElseIf Val(mskdtMesInicial.Text) = 3 And Val(mskdtMesFinal.Text) = 4 Then
            lblDsMesExtenso.Caption = "2º Bimestre de " & Year(VariaveisGlobais.glbDtMovimento)
        ElseIf Val(mskdtMesInicial.Text) = 5 And Val(mskdtMesFinal.Text) = 6 Then
            lblDsMesExtenso.Caption = "3º Bimestre de " & Year(VariaveisGlobais.glbDtMovimento)
        ElseIf Val(mskdtMesInicial.Text) = 7 And Val(mskdtMesFinal.Text) = 8 Then
            lblDsMesExtenso.Caption = "4º Bimestre de " & Year(VariaveisGlobais.glbDtMovimento)
        ElseIf Val(mskdtMesInicial.Text) = 9 And Val(mskdtMesFinal.Text) = 10 Then
            lblDsMesExtenso.Caption = "5º Bimestre de " & Year(VariaveisGlobais.glbDtMovimento)
        ElseIf Val(mskdtMesInicial.Text) = 11 And Val(mskdtMesFinal.Text) = 12 Then
            lblDsMesExtenso.Caption = "6º Bimestre de " & Year(VariaveisGlobais.glbDtMovimento)
        Else
            ' Any other range, e.g. 2 to 5, becomes "Meses 2-5 de " plus the year, using the raw
            ' field text.
            lblDsMesExtenso.Caption = "Meses " & (mskdtMesInicial.Text) & "-" & mskdtMesFinal.Text & " de " & Year(VariaveisGlobais.glbDtMovimento)
        End If

    End Sub


    ''' <summary>
    ''' Print button: switches the database globals for that entry system, builds the month texts,
    ''' logs the query, prints, clears the form and switches the globals back.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        ' Verifica se é acesso do Iacetil
        If SISTEMA_ENTRADA = "IAcetil" Then
            ' Points the shared connection globals at the CP database for the duration of the
            ' print; they are restored at the end of this handler.
            glbDatabase = glbDatabaseCP
            glbNomeDatabase = glbNomeDatabaseCP
            glbDataBaseODBC = glbDataBaseCPODBC
        End If

        ' The end month's name feeds locExercicio, which always starts in January: end month 1
        ' gives "Janeiro de <year>", end month 4 gives "Janeiro a <name of month 4> de <year>".
        locMesExtenso.Value = funMesExtenso(Val(mskdtMesFinal.Text))

        If Val(mskdtMesFinal.Text) = 1 Then
            locExercicio.Value = "Janeiro de " & Year(VariaveisGlobais.glbDtMovimento)
        Else
            locExercicio.Value = "Janeiro a " & Trim(locMesExtenso.Value) & " de " & Year(VariaveisGlobais.glbDtMovimento)
        End If

        ' locMeses holds one month name, or "start/end" names when the months differ.
        If Val(mskdtMesInicial.Text) = Val(mskdtMesFinal.Text) Then
            locMeses.Value = Trim(funMesExtenso(Val(mskdtMesInicial.Text)))
        Else
            locMeses.Value = Trim(funMesExtenso(Val(mskdtMesInicial.Text))) & "/" & Trim(funMesExtenso(Val(mskdtMesFinal.Text)))
        End If

        ' An empty UG field at print time falls back to the creation unit and its description.
        If mskcdUG.Text = "" Then
            mskcdUG.Text = glbCdUgCriacao
            lbldsUnidadeGestora.Caption = glbdsUGCriacao
        End If


        glbFuncao = Me.Caption
        glbServico = "Relatório: locMeses"

        ' The report is emitted only if the query log entry is written; otherwise the handler
        ' stops here.
        If funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") = False Then
            Exit Sub
        End If

        ' After printing the form is cleared, so the user starts again from the Limpa defaults.
        subImprimeRelatorioStimulSoft()
        ' Limpa variaveis após finalização do relatório

        Call supLimpaForm(Me)
        ' Verifica se é acesso do Iacetil
        If SISTEMA_ENTRADA = "IAcetil" Then
            ' Returns the connection globals to the IA database used by that entry system.
            glbDatabase = glbDataBaseIA
            glbNomeDatabase = glbNomeDataBaseIA
            glbDataBaseODBC = glbDataBaseIAODBC
        End If
    End Sub

    ''' <summary>
    ''' Runs one aggregated query over the revenue balances, loads the rows into a container, then
    ''' makes a second pass to compute each row's share of the level-1 totals; returns Nothing if
    ''' the query fails.
    ''' </summary>
    Private Function funGeraListaReceita() As clsContainer
        Dim locRegistros As DAORecordset = Nothing
        Dim locContainer As New clsContainer
        Dim locsql As String = ""
        Dim locTotalValor As Decimal = 0
        Dim locPercTotalValor As Decimal = 0
        Dim locValor As Decimal = 0
        Dim locTotalValorAno As Decimal = 0
        Dim locPercTotalValorAno As Decimal = 0
        Dim locValorAno As Decimal = 0
        Dim locValorReceitaPrevista As Decimal = 0
        Dim locPercValor As Decimal = 0
        Dim locPercValorAno As Decimal = 0

        ' Bug 27160
        locsql = "SELECT "
        locsql = locsql & "     NatReceita.cdNaturezaReceita"
        ' Natures whose code starts with 7 or 8 get a fixed description instead of their own.
        locsql = locsql & "     ,CASE WHEN LEFT(NatReceita.cdNaturezaReceita, 1) IN (7,8) THEN 'Receitas Intraorçamentárias' ELSE dsNaturezaReceita END dsNaturezaReceita"
        locsql = locsql & "     ,nrNivelReceita"
        ' Forecast and year-to-date collection sum every month up to the end month, while
        ' vlReceitaArrecadada sums only months from start to end; e.g. start 3, end 5 counts March
        ' to May for the period column and January to May for the year column.
        locsql = locsql & "     ,SUM(IIF(Month(SaldoReceita.dtMovimento) <= " & Val(mskdtMesFinal.Text) & ",SaldoReceita.vlReceitaPrevistaLiquida,0)) As vlReceitaPrevista"
        locsql = locsql & "     ,SUM(IIF(Month(SaldoReceita.dtMovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskdtMesFinal.Text) & ",SaldoReceita.vlReceitaArrecadadaLiquida,0)) AS vlReceitaArrecadada"
        locsql = locsql & "     ,SUM(IIF(Month(SaldoReceita.dtMovimento) <= " & Val(mskdtMesFinal.Text) & ", SaldoReceita.vlReceitaArrecadadaLiquida,0)) AS vlReceitaArrecadadaAno "
        locsql = locsql & " FROM "
        locsql = locsql & "     dataview_saldo_receita SaldoReceita "
        ' Joining through the PPA hierarchy attributes each balance to its parent nature, so a
        ' parent row carries the sum of its descendants; the database name is built from
        ' glbPrefixoPPA.
        locsql = locsql & "     INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita Hierarquia ON (SaldoReceita.idNaturezaReceita = Hierarquia.idNaturezaReceita)"
        locsql = locsql & "     INNER JOIN dataview_natureza_receita NatReceita ON (NatReceita.idNaturezaReceita = Hierarquia.idNaturezaReceitaPai)"
        ' UG code 9998 adds a join to UnidadeGestora; only codes other than 9998 and 9999 filter
        ' to a single unit.
        If Val(mskcdUG.Text) = 9998 Then
            locsql = locsql & " INNER JOIN UnidadeGestora ON (SaldoReceita.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora) "
        End If

        locsql = locsql & " WHERE "
        ' Bug 27160
        locsql = locsql & " ("
        ' Keeps levels 1 and 2 for natures starting with 1 or 2, and only level 1 for natures
        ' starting with 7 or 8.
        locsql = locsql & "     (nrNivelReceita <= 2 AND LEFT(NatReceita.cdNaturezaReceita, 1) IN (1,2))"
        locsql = locsql & "     OR "
        locsql = locsql & "     (nrNivelReceita = 1 AND LEFT(NatReceita.cdNaturezaReceita, 1) IN (7,8))"
        locsql = locsql & " ) "

        ' For UG codes 9998 and 9999 no single-unit filter is added.
        If Val(mskcdUG.Text) <> 9999 And Val(mskcdUG.Text) <> 9998 Then
            locsql = locsql & " AND SaldoReceita.cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If
        ' Bug 27160
        locsql = locsql & " GROUP BY "
        locsql = locsql & "      NatReceita.cdNaturezaReceita"
        locsql = locsql & "      ,dsNaturezaReceita"
        locsql = locsql & "      ,nrNivelReceita"
        locsql = locsql & "  ORDER BY "
        locsql = locsql & "     NatReceita.cdNaturezaReceita"

        ' On query failure the caller receives Nothing rather than an empty container.
        If supConsultaSQL(locsql, 0, glbDatabaseMvtoODBC, locRegistros) = False Then
            Return Nothing
        End If

        ' define a classe container
        With locContainer

            ' Value and percentage columns are declared as text but written with AsCurrency; the
            ' Total and PercTotal columns are filled once, after the loops, not per row.
            .AddField("cdNaturezaReceita", enuContainerDataType.Text)
            .AddField("dsNaturezaReceita", enuContainerDataType.Text)
            .AddField("nrNivelReceita", enuContainerDataType.Int)
            .AddField("vlReceitaPrevista", enuContainerDataType.Text)
            .AddField("vlReceitaArrecadada", enuContainerDataType.Text)
            .AddField("PercReceitaArrecadada", enuContainerDataType.Text)
            .AddField("vlReceitaArrecadadaAno", enuContainerDataType.Text)
            .AddField("PercReceitaArrecadadaAno", enuContainerDataType.Text)
            .AddField("TotalArrecadado", enuContainerDataType.Text)
            .AddField("TotalArrecadadoAno", enuContainerDataType.Text)
            .AddField("TotalReceitaPrevista", enuContainerDataType.Text)
            .AddField("PercTotalReceitaArrecadada", enuContainerDataType.Text)
            .AddField("PercTotalReceitaArrecadadaAno", enuContainerDataType.Text)

            '*** Adicionando registros vindos da pesquisa SQL no objeto container ***
            Do While Not locRegistros.EOF

                ' One container record per query row, in nature-code order.
                .Insert()
                ' Natureza de Receita
                .FieldByName("cdNaturezaReceita").AsString = locRegistros("cdNaturezaReceita").Value
                ' Nível 
                .FieldByName("nrNivelReceita").AsShort = locRegistros("nrNivelReceita").Value
                ' Descrição Natureza de Receita
                .FieldByName("dsNaturezaReceita").AsString = locRegistros("dsNaturezaReceita").Value
                ' Valor Receita Prevista
                .FieldByName("vlReceitaPrevista").AsCurrency = locRegistros("vlReceitaPrevista").Value
                ' Valor Receita Arrecadada
                .FieldByName("vlReceitaArrecadada").AsCurrency = locRegistros("vlReceitaArrecadada").Value
                ' Valor Receita Arrecadada Ano
                .FieldByName("vlReceitaArrecadadaAno").AsCurrency = locRegistros("vlReceitaArrecadadaAno").Value

                ' Totalizando os valores de acordo com nível da receita
                If CInt(locRegistros("nrNivelReceita").Value) = 1 Then
                    ' Only level-1 rows feed the totals, so level-2 rows, already included in
                    ' their parents, are not counted twice.
                    locTotalValor = locTotalValor + CDec(locRegistros("vlReceitaArrecadada").Value)
                    locTotalValorAno = locTotalValorAno + CDec(locRegistros("vlReceitaArrecadadaAno").Value)
                    locValorReceitaPrevista = locValorReceitaPrevista + CDec(locRegistros("vlReceitaPrevista").Value)
                End If

                locRegistros.MoveNext()

            Loop
            'Fecha Recordset depois de montado o Container
            locRegistros.Close()

            ' Totals are written once, after all rows have been inserted.
            .FieldByName("TotalArrecadado").AsCurrency = locTotalValor
            .FieldByName("TotalArrecadadoAno").AsCurrency = locTotalValorAno
            .FieldByName("TotalReceitaPrevista").AsCurrency = locValorReceitaPrevista

            ' Calculando os percentuais de cada receitas
            .MoveFirst()

            ' Enquanto não for fim de arquivo
            Do While Not .EOF

                ' Each row's percentage is its period amount over the level-1 period total, e.g.
                ' level-1 rows of 300 and 700 give 30 and 70 and a total of 1000; a level-2 child
                ' of 300 showing 150 gets 15.
                locValor = .FieldByName("vlReceitaArrecadada").Value

                If locTotalValor > 0 Then
                    locPercValor = (locValor * 100) / locTotalValor
                Else
                    ' With a zero or negative period total every percentage is 0, avoiding a
                    ' division by zero.
                    locPercValor = 0.00
                End If

                .FieldByName("PercReceitaArrecadada").AsCurrency = locPercValor

                locValorAno = .FieldByName("vlReceitaArrecadadaAno").Value

                If locTotalValor > 0 Then
                    locPercValorAno = (locValorAno * 100) / locTotalValorAno
                Else
                    locPercValorAno = 0.00
                End If

                .FieldByName("PercReceitaArrecadadaAno").AsCurrency = locPercValorAno

                ' Summing only level-1 percentages makes the total percentage 100 whenever the
                ' total is positive, e.g. 30 plus 70.
                If CDec(.FieldByName("nrNivelReceita").Value) = 1 Then
                    locPercTotalValor = locPercTotalValor + locPercValor
                    locPercTotalValorAno = locPercTotalValorAno + locPercValorAno
                End If

                .MoveNext()

                'Fim do loop
            Loop

            ' Totaliza campo por campo 
            .FieldByName("PercTotalReceitaArrecadada").AsCurrency = locPercTotalValor
            .FieldByName("PercTotalReceitaArrecadadaAno").AsCurrency = locPercTotalValorAno

            ' Colocando o arquivo no inicio 
            .MoveFirst()

            ' ***** coloca o nome do container ****
            .Name = "DemonstrativoReceitasIncisoXVI"
        End With

        ' The container is returned positioned at its first record and named for the report data
        ' source.
        funGeraListaReceita = locContainer

    End Function


    ' ----------------------------------------------------------------------------------------------
    ' Busca todos os nomes e valores das Contas de Despesas
    '
    ' Retorno: Um objeto do tipo clsContainer
    ' ----------------------------------------------------------------------------------------------
    Private Function funGeraListaDespesa() As clsContainer
        ' Builds the expense container the same way as the revenue one: an aggregated query whose
        ' value column depends on the selected stage, a load pass collecting level-3 totals, and a
        ' percentage pass; returns Nothing if the query fails.
        Dim locRegistros As DAORecordset = Nothing
        Dim locContainer As New clsContainer
        Dim locsql As String = ""
        Dim locTotalValor As Decimal = 0
        Dim locPercTotalValor As Decimal = 0
        Dim locValor As Decimal = 0
        Dim locTotalValorAno As Decimal = 0
        Dim locPercTotalValorAno As Decimal = 0
        Dim locTotalOutrasDespesas As Decimal = 0
        Dim locPercValor As Decimal = 0
        Dim locPercValorAno As Decimal = 0

        ' Bug 40892
        locsql = "SELECT "
        locsql = locsql & "     NatDesp.cdNaturezaDespesa"
        locsql = locsql & "     ,dsNaturezaDespesa"
        locsql = locsql & "     ,nrNivelDespesa"
        ' The budgeted amount is the original budget plus supplementary, special and extraordinary
        ' credits minus reductions, each net of reversals, summed over every month up to the end
        ' month.
        locsql = locsql & "     ,SUM(vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno - vlReducaoOrcamentariaMenosEstorno) AS vlOrcado"

        ' Option 0 measures committed amounts, option 1 settled amounts and option 2 paid amounts;
        ' in each case Valor covers start to end month and ValorAno January to end month.
        If optOpcao(0).Value = True Then
            ' Unidade Gestora e filtro por Empenho 
            locsql = locsql & " ,SUM(IIF(Month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskdtMesFinal.Text) & ",vlEmpenhadoLiquido,0)) As Valor "
            locsql = locsql & " ,SUM(IIF(Month(dtmovimento) <= " & Val(mskdtMesFinal.Text) & ",vlEmpenhadoLiquido,0)) As ValorAno "
        ElseIf optOpcao(1).Value = True Then
            ' Unidade Gestora e filtro por Liquidação
            locsql = locsql & " ,SUM(IIF(Month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskdtMesFinal.Text) & ",vlLiquidadoMenosEstorno,0)) AS Valor "
            locsql = locsql & " ,SUM(IIF(Month(dtmovimento) <= " & Val(mskdtMesFinal.Text) & ",vlLiquidadoMenosEstorno,0)) AS ValorAno "
        ElseIf optOpcao(2).Value = True Then
            ' Unidade Gestora e filtro por Pagamento
            locsql = locsql & " ,SUM(IIF(Month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskdtMesFinal.Text) & ",vlPagoMenosEstorno,0)) AS Valor "
            locsql = locsql & " ,SUM(IIF(Month(dtmovimento) <= " & Val(mskdtMesFinal.Text) & ",vlPagoMenosEstorno,0)) AS ValorAno "
        End If
        locsql = locsql & " FROM "
        locsql = locsql & "      DATAVIEW_Saldo_despesa despesa"
        locsql = locsql & "      INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa Hierarquia ON (despesa.idNaturezaDespesa = Hierarquia.idNaturezaDespesa)"
        locsql = locsql & "      INNER JOIN DATAVIEW_NATUREZA_DESPESA NatDesp ON (NatDesp.idNaturezaDespesa = Hierarquia.idNaturezadespesaPai)"
        ' With UG 9998 the join also limits rows to institution types 1, 2 and 7.
        If Val(mskcdUG.Text) = 9998 Then
            locsql = locsql & " INNER JOIN UnidadeGestora ON (despesa.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora AND idTipoInstituicao IN (1,2,7)) "
        End If
        locsql = locsql & " WHERE "
        ' Movements after the end month are excluded from every column, including the budgeted
        ' amount.
        locsql = locsql & " MONTH(despesa.dtMovimento) <= " & Val(mskdtMesFinal.Text)
        locsql = locsql & "     AND "
        ' Bug 27160
        locsql = locsql & "     ("
        ' Keeps levels up to 3 for expense natures whose first level is 3 or 4, and only level 1
        ' for those whose first level is 9.
        locsql = locsql & "       (dbo.funRetornaNivel(despesa.cdNaturezaDespesa, 1) IN (3,4) AND	nrNivelDespesa <= 3)"
        locsql = locsql & "       OR "
        locsql = locsql & "       (dbo.funRetornaNivel(despesa.cdNaturezaDespesa, 1) IN (9) AND nrNivelDespesa = 1)"
        locsql = locsql & "     )"
        ' Codes 9998 and 9999 keep all units; any other code filters to that unit.
        If Val(mskcdUG.Text) <> 9998 And Val(mskcdUG.Text) <> 9999 Then
            locsql = locsql & " AND despesa.cdUnidadeGestora =" & Val(mskcdUG.Text)
        End If

        locsql = locsql & " GROUP BY NatDesp.cdNaturezaDespesa"
        locsql = locsql & "       ,dsNaturezaDespesa"
        locsql = locsql & "      ,nrNivelDespesa"
        locsql = locsql & " ORDER BY NatDesp.cdNaturezaDespesa"

        If supConsultaSQL(locsql, 0, glbDatabaseMvtoODBC, locRegistros) = False Then
            Return Nothing
        End If
        ' define a classe container
        With locContainer

            ' ValorTotal, ValorTotalAno, ValorTotalOrcado and the two PercTotal columns are filled
            ' once, after the loops.
            .AddField("cdNaturezaDespesa", enuContainerDataType.Text)
            .AddField("dsNaturezaDespesa", enuContainerDataType.Text)
            .AddField("nrNivelDespesa", enuContainerDataType.Int)
            .AddField("vlOrcado", enuContainerDataType.Text)
            .AddField("Valor", enuContainerDataType.Text)
            .AddField("PercValor", enuContainerDataType.Text)
            .AddField("TotalValor", enuContainerDataType.Text)
            .AddField("ValorAno", enuContainerDataType.Text)
            .AddField("PercValorAno", enuContainerDataType.Text)
            .AddField("ValorTotalAno", enuContainerDataType.Text)
            ' Bug 27227
            .AddField("ValorTotal", enuContainerDataType.Text)
            .AddField("ValorTotalOrcado", enuContainerDataType.Text)

            .AddField("PercTotalValor", enuContainerDataType.Text)
            .AddField("PercTotalValorAno", enuContainerDataType.Text)

            '*** Adicionando registros vindos da pesquisa SQL no objeto container ***
            Do While Not locRegistros.EOF

                .Insert()
                ' Natureza de Despesa
                .FieldByName("cdNaturezaDespesa").AsString = locRegistros("cdNaturezaDespesa").Value
                ' Nível 
                .FieldByName("nrNivelDespesa").AsShort = locRegistros("nrNivelDespesa").Value
                ' Descrição Nível de Despesa
                .FieldByName("dsNaturezaDespesa").AsString = locRegistros("dsNaturezaDespesa").Value
                ' Valor Despesa Orçada
                .FieldByName("vlOrcado").AsCurrency = locRegistros("vlOrcado").Value
                ' Valor no Período
                .FieldByName("Valor").AsCurrency = locRegistros("Valor").Value
                ' Valor no Ano
                .FieldByName("ValorAno").AsCurrency = locRegistros("ValorAno").Value
                ' Totaliza os totais 
                If CInt(locRegistros("nrNivelDespesa").Value) = 3 And Mid(.FieldByName("cdNaturezaDespesa").Value, 1, 1) <> 7 And Mid(.FieldByName("cdNaturezaDespesa").Value, 1, 1) <> 9 Then
                    ' Totals come only from level-3 rows whose code does not start with 7 or 9, so
                    ' higher levels that already contain them are not added again.
                    locTotalValor = locTotalValor + CDec(locRegistros("vlOrcado").Value)
                    locValor = locValor + CDec(locRegistros("Valor").Value)
                    locTotalValorAno = locTotalValorAno + CDec(locRegistros("ValorAno").Value)
                End If

                ' Bug 27227
                If Mid(.FieldByName("cdNaturezaDespesa").Value, 1, 1) = 7 Or Mid(.FieldByName("cdNaturezaDespesa").Value, 1, 1) = 9 Then
                    ' Budgeted amounts of every row starting with 7 or 9, at any level returned,
                    ' are kept apart and added to the budget total only at the end.
                    locTotalOutrasDespesas = locTotalOutrasDespesas + CDec(locRegistros("vlOrcado").Value)
                End If
                ' Move no Loop 
                locRegistros.MoveNext()

                'Fim do loop
            Loop
            'Fecha Recordset depois de montado o Container
            locRegistros.Close()

            ' Colocando o arquivo no inicio 
            .MoveFirst()

            ' Enquanto não for fim de arquivo
            Do While Not .EOF

                ' Calculando os percentuais de cada verba e levantando os totais 
                locPercValor = 0.00
                locPercValorAno = 0.00
                ' Só Valor
                If CDec(.FieldByName("Valor").Value) > 0 And Mid(.FieldByName("cdNaturezaDespesa").Value, 1, 1) <> 7 And Mid(.FieldByName("cdNaturezaDespesa").Value, 1, 1) <> 9 Then
                    ' Each eligible row with a positive amount is divided by the level-3 period
                    ' total, e.g. level-3 rows of 200 and 800 give 20 and 80, and their level-2
                    ' parent of 1000 gets 100; rows starting with 7 or 9 or with no positive
                    ' amount stay at 0.
                    locPercValor = (CDec(.FieldByName("Valor").Value) * 100) / locValor
                End If
                .FieldByName("PercValor").AsCurrency = locPercValor

                If CDec(.FieldByName("ValorAno").Value) > 0 And Mid(.FieldByName("cdNaturezaDespesa").Value, 1, 1) <> 7 And Mid(.FieldByName("cdNaturezaDespesa").Value, 1, 1) <> 9 Then
                    locPercValorAno = (CDec(.FieldByName("ValorAno").Value) * 100) / locTotalValorAno
                End If
                .FieldByName("PercValorAno").AsCurrency = locPercValorAno

                ' Só Total de 3 nível por isso aqui é positivo
                If CInt(.FieldByName("nrNivelDespesa").Value) = 3 Then
                    ' Only level-3 percentages are summed, so with the example above the total is
                    ' 100 rather than 200.
                    locPercTotalValor = locPercTotalValor + locPercValor
                    locPercTotalValorAno = locPercTotalValorAno + locPercValorAno
                End If

                .MoveNext()

                'Fim do loop
            Loop

            ' The budget total adds the level-3 budget to the budget of rows starting with 7 or 9,
            ' e.g. 5000 plus 300 gives 5300.
            .FieldByName("ValorTotalOrcado").AsCurrency = locTotalValor + locTotalOutrasDespesas
            .FieldByName("ValorTotal").AsCurrency = locValor
            .FieldByName("ValorTotalAno").AsCurrency = locTotalValorAno
            .FieldByName("PercTotalValor").AsCurrency = locPercTotalValor
            .FieldByName("PercTotalValorAno").AsCurrency = locPercTotalValorAno

            ' Colocando o arquivo no inicio 
            .MoveFirst()

            ' ***** coloca o nome do container ****
            .Name = "DemonstrativoDespesasIncisoXVI"
        End With

        funGeraListaDespesa = locContainer

    End Function

    '******************************************************************************************
    '  Função....: subImprimeRelatorioStimulSoft
    '  Objetivo..: Emite o Demonstrativo das Receitas e Despesas
    '******************************************************************************************
    Private Sub subImprimeRelatorioStimulSoft()

        ' Variáveis utilizadas para Progresso 
        Dim locBarraProgresso As clsProgresso = New clsProgresso()

        ' Created here but replaced inside subConfigurarParametrosRelatorio, which receives it by
        ' reference and assigns the object built by the report factory.
        Dim locRelatorio As New clsRelatorioDesenvolvimento

        ' The order matters: the report object must be created before parameters and containers
        ' are attached to it, and the progress window stays open while both queries run.
        Call subInicializarBarraProgresso(locBarraProgresso)

        Call subConfigurarParametrosRelatorio(locRelatorio)

        Call subPublicaTB(locRelatorio)

        Call subAdicionarContainerStimusoft(locRelatorio)

        Call subFinalizarBarraProgresso(locBarraProgresso)

        ' The flag was just set by subAdicionarContainerStimusoft; when both containers are empty
        ' no report is shown.
        If locBoolGeraRelatorio = False Then
            Call supSMsgBox("M1950 - Não existem registros a serem impressos!", vbInformation)
            Exit Sub
        Else
            Call locRelatorio.MostraRelatorio()
        End If

    End Sub

    ''' <summary>
    ''' Shows a non-cancellable progress window with a loading message; a Nothing argument is
    ''' ignored.
    ''' </summary>
    Private Sub subInicializarBarraProgresso(ByVal parBarraProgresso As clsProgresso)
        If Not parBarraProgresso Is Nothing Then
            parBarraProgresso.BotaoCancela = False
            parBarraProgresso.TipoImagem = enuImagemProgresso.enuImgMoeda
            parBarraProgresso.Titulo = "Aguarde"
            parBarraProgresso.Mensagem(1) = "Carregando Dados..."

            Call parBarraProgresso.MostraJanela()
        End If
    End Sub

    ''' <summary>
    ''' Hides the progress window; a Nothing argument is ignored.
    ''' </summary>
    Private Sub subFinalizarBarraProgresso(ByVal parBarraProgresso As clsProgresso)
        If Not parBarraProgresso Is Nothing Then
            Call parBarraProgresso.EscondeJanela()
        End If
    End Sub

    ''' <summary>
    ''' Creates the report object from the layout file for the chosen unit and exercise year,
    ''' publishes its signers, and sets the text variables for title, unit, stage, months and
    ''' footer.
    ''' </summary>
    Private Sub subConfigurarParametrosRelatorio(ByRef parRelatorio As clsRelatorioDesenvolvimento)
        Dim locTitulo As String

        ' The title is resolved for the report code, with the given text as the fallback.
        locTitulo = fugRelatorioTitulo(loccdRelatorio, "Anexo 1-Demonstração Receita e Despesa")

        ' Cria um objeto do tipo clsReport
        parRelatorio = fugCreateDevReport(loccdRelatorio, "Demonstrativo_Receitas_Despesas_IncisoXVI.mrt", CShort(mskcdUG.Text), New Date(glbExercicio, 1, 1), #12/30/1899#, "", enuOrientacao.enuRetrato, False, 0, 0, #12/30/1899#)

        'define os assinantes do relatorio 
        If Not FugPublicarAssinantesRelatorio(parRelatorio, loccdRelatorio, CShort(mskcdUG.Text), "") Then
            ' If publishing signers fails, the method stops before setting any report variable.
            Return
        End If
        Call parRelatorio.ConfiguraVariavel("dlTitulo", locTitulo)
        Call parRelatorio.ConfiguraVariavel("dtAnoExercicio", glbExercicio)
        Call parRelatorio.ConfiguraVariavel("dsMesExtenso", funMesExtenso(Val(mskdtMesFinal.Text)))
        Call parRelatorio.ConfiguraVariavel("nmEstadoPrefeitura", glbnmEstado)

        Call parRelatorio.ConfiguraVariavel("dsUnidadeGestora", funBuscaUG(CInt(mskcdUG.Text), False, ""))

        ' The stage label follows the same option that chose the value column in
        ' funGeraListaDespesa.
        If optOpcao(0).Value = True Then
            Call parRelatorio.ConfiguraVariavel("dsTipoFiltro", "Despesa Empenhada")
        ElseIf optOpcao(1).Value = True Then
            Call parRelatorio.ConfiguraVariavel("dsTipoFiltro", "Despesa Liquidada")
        ElseIf optOpcao(2).Value = True Then
            Call parRelatorio.ConfiguraVariavel("dsTipoFiltro", "Despesa Paga")
        End If

        ' dsMesFiltro always shows "start/end" month names, even when both months are the same.
        Call parRelatorio.ConfiguraVariavel("dsMesFiltro", Trim(funMesExtenso(CShort(mskdtMesInicial.Text))) & "/" & Trim(funMesExtenso(CShort(mskdtMesFinal.Text))))
        Call parRelatorio.ConfiguraVariavel("dsPeriodo", Trim(funMesExtenso(Val(mskdtMesInicial.Text))) & " de " & Year(VariaveisGlobais.glbDtMovimento))
        Call parRelatorio.ConfiguraVariavel("nrPaginaInicial", "1")

        ' The footer source text comes from ObterInformacoesRodape.
        parRelatorio.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())

    End Sub

    ''' <summary>
    ''' Builds both containers and attaches them under the names the layout expects, or clears
    ''' locBoolGeraRelatorio when both are empty.
    ''' </summary>
    Private Sub subAdicionarContainerStimusoft(ByRef parRelatorio As clsRelatorioDesenvolvimento)
        Dim locContainerReceita As clsContainer
        Dim locContainerDespesa As clsContainer

        ' Both queries run here, while the progress window is showing.
        locContainerReceita = funGeraListaReceita()
        locContainerDespesa = funGeraListaDespesa()

        locBoolGeraRelatorio = True

        ' The report is skipped only when both containers are empty; one empty side still prints.
        If locContainerReceita.EOF And locContainerDespesa.EOF Then
            locBoolGeraRelatorio = False
            Exit Sub
        End If

        Call parRelatorio.AdicionaContainer("XML_ExecucaoListaReceita", locContainerReceita)
        Call parRelatorio.AdicionaContainer("XML_ExecucaoListaDespesa", locContainerDespesa)

    End Sub

    ''' <summary>
    ''' Publishes the trial-balance parameters for the unit and a one-month date window, and stores
    ''' the resulting parameter string on the report.
    ''' </summary>
    Private Sub subPublicaTB(ByRef parRelatorio As clsRelatorioDesenvolvimento)
        Dim locdtInicial As Date
        Dim locdtFinal As Date
        Dim locParametros As String

        'Pegar o período a qual se refere a soma de saldo.
        locdtInicial = New Date(glbExercicio, mskdtMesInicial.Text, "01")
        ' Both bounds come from the start month: e.g. start month 3 gives the first and the last
        ' day of March of the exercise year.
        locdtFinal = fugRetornaUltimoDiaMes(New Date(glbExercicio, mskdtMesInicial.Text, "01"))

        ' The numeric arguments 4, 2 and 3 are passed to fugPublicaTB as they stand.
        locParametros = fugPublicaTB(locParametros, glbExercicio, 4, 2, 3, locdtInicial, locdtFinal, CShort(mskcdUG.Text))
        parRelatorio.Parametros = locParametros

    End Sub

    ''' <summary>
    ''' Restores the defaults: report code and title, the Imprime button enabled, settled amounts as
    ''' the stage, a month range ending in the movement month, and the unit according to institution
    ''' type and user permission.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        ' These two fields are later read by cmdConfigura_Click and by the report factory.
        loccdRelatorio = 233
        locdsTitulo1 = "Demonstrativo das Receitas e Despesas"

        sbbButtonBar.ButtonEnabled("Imprime") = True

        optOpcao(1).Value = True

        If Month(VariaveisGlobais.glbDtMovimento) = 1 Then
            ' The range normally covers the previous and current movement months, e.g. movement
            ' month 6 gives 5 to 6, captioned as the third bimester; in January both fields are 1.
            mskdtMesInicial.Text = "1"
        Else
            mskdtMesInicial.Text = Month(VariaveisGlobais.glbDtMovimento) - 1
        End If
        ' Set after the start month so the caption below sees both values.
        mskdtMesFinal.Text = Month(VariaveisGlobais.glbDtMovimento)

        lblDsMesExtenso.Caption = ""

        Call PeriodoPorExtenso()

        ' Tipo de Instituição = Prefeitura
        If glbTipoInstituicao = 1 Then
            ' Institution type 1 starts on code 9999; any other type starts on the creation unit.
            mskcdUG.Text = "9999"
        Else
            mskcdUG.Text = glbCdUgCriacao
        End If
        lbldsUnidadeGestora.Caption = funBuscaUG(CInt(mskcdUG.Text), True, "")

        ' A user restricted to one unit always gets that unit, overriding the choice above.
        If glbPermissaoUG <> 9999 Then
            mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            lbldsUnidadeGestora.Caption = glbdsPermissaoUG
        End If

        Call supVoltaCampo(mskcdUG)

    End Sub
    ''' <summary>
    ''' Handles extra toolbar events; only "Configura" is acted on, and any exception is shown to
    ''' the user instead of propagating.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            Select Case parEvento

                Case "Configura"
                    ' Variáveis Globais para Parâmetros de Emissão de Relatório Stimulsoft

                    Call cmdConfigura_Click()

            End Select

        Catch exc As Exception

            ' The message comes from the legacy Err object, translated by supRetornaErroTraduzido.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub


    ''' <summary>
    ''' Steps the end month down, never below 1; values above 12 snap to 12, and the caption is
    ''' rebuilt in every case.
    ''' </summary>
    Private Sub SpnDtMesFinal_DownClick() Handles SpndtMesFinal.DownClick

        If Val(mskdtMesFinal.Text) > 12 Then
            mskdtMesFinal.Text = "12"
        ElseIf Val(mskdtMesFinal.Text) > 1 Then
            ' If this step would leave the end below the start, the start is pulled down with it,
            ' e.g. start 5, end 5 becomes 4 and 4.
            mskdtMesFinal.Text = Val(mskdtMesFinal.Text) - 1
            ' 09/06/2011
            ' bug 3741
            If Val(mskdtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
                ' Keeps the invariant start month not after end month.
                mskdtMesInicial.Text = mskdtMesFinal.Text
            End If
        End If
        Call PeriodoPorExtenso()

    End Sub

    ''' <summary>
    ''' Steps the end month up, never past 12, then rebuilds the caption.
    ''' </summary>
    Private Sub SpnDtMesFinal_UpClick() Handles SpndtMesFinal.UpClick

        If Val(mskdtMesFinal.Text) < 12 Then
            mskdtMesFinal.Text = Val(mskdtMesFinal.Text) + 1
            ' 09/06/2011
            ' bug 3741
            If Val(mskdtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
                mskdtMesInicial.Text = mskdtMesFinal.Text
            End If
        End If
        Call PeriodoPorExtenso()

    End Sub

    ''' <summary>
    ''' Steps the start month down, never below 1; values above 12 snap to 12, and if the start ends
    ''' above the end, the end is raised to match.
    ''' </summary>
    Private Sub SpndtMesInicial_DownClick() Handles SpndtMesInicial.DownClick

        If Val(mskdtMesInicial.Text) > 12 Then
            mskdtMesInicial.Text = "12"
        ElseIf Val(mskdtMesInicial.Text) > 1 Then
            mskdtMesInicial.Text = Val(mskdtMesInicial.Text) - 1
            ' 09/06/2011
            ' bug 3741
            If Val(mskdtMesInicial.Text) > Val(mskdtMesFinal.Text) Then
                mskdtMesFinal.Text = mskdtMesInicial.Text
            End If
        End If
        Call PeriodoPorExtenso()
    End Sub

    ''' <summary>
    ''' Steps the start month up, never past 12; if it passes the end month, the end moves with it,
    ''' e.g. start 6, end 6 becomes 7 and 7.
    ''' </summary>
    Private Sub SpndtMesInicial_UpClick() Handles SpndtMesInicial.UpClick

        If Val(mskdtMesInicial.Text) < 12 Then
            mskdtMesInicial.Text = Val(mskdtMesInicial.Text) + 1
            ' 09/06/2011
            ' bug 3741
            If Val(mskdtMesInicial.Text) > Val(mskdtMesFinal.Text) Then
                mskdtMesFinal.Text = mskdtMesInicial.Text
            End If
        End If
        Call PeriodoPorExtenso()
    End Sub

End Class
