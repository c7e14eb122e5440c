' Prints a monthly summary of budget execution for one management unit, or for the 9998/9999
' groupings, from month 1 up to a chosen month: a row per month with revenue by category and paid
' expenses, then a TOTAL row and optional closing comments. The print button logs the request,
' loads the report settings, and runs two aggregate queries, expense and revenue, each grouped and
' ordered by month, into snpDespesa and snpReceita. ImprimeRelatorio walks both recordsets
' together using the month counter locMes. ImprimeMes fills months with no revenue row using
' zeros, and ImprimeDespesa prints the current month's expense columns or zeros. The line buffer,
' locMes and the running totals are shared form fields, so ImprimeRelatorio resets them, and both
' recordsets must already be open when it is called.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Public Class frmSinteseExecucaoOrc
    ''' <summary>
    ''' Monthly aggregates from the print queries, ordered by dtMesMovimento. Each is read forward
    ''' only, in step with locMes, and closed after printing.
    ''' </summary>
    Dim snpReceita As DAORecordset
    Dim snpDespesa As DAORecordset
    ''' <summary>
    ''' 132-column print line. Each supMontaLinha call fills a column at a fixed start position, and
    ''' supImprimeLinha emits the line.
    ''' </summary>
    Dim locLinha As String = ""
    ''' <summary>
    ''' Running totals for the TOTAL row. They are reset at the start of ImprimeRelatorio and added
    ''' to each time a recordset row is printed.
    ''' </summary>
    Dim locReceitaArrecadada As Decimal
    Dim locReceitaRealizada As Decimal
    Dim locReceitaBens As Decimal
    Dim locReceitaDoacoes As Decimal
    Dim locDespesaPagas As Decimal
    Dim locDespesaEncargos As Decimal
    Dim locDespesaEncargosAmort As Decimal
    ''' <summary>
    ''' Next month number to print, starting at 1. It is shared by ImprimeRelatorio, ImprimeMes and
    ''' ImprimeDespesa to keep both recordsets on the same month.
    ''' </summary>
    Dim locMes As Short
    ''' <summary>
    ''' Report code, set to 200 in sbbButtonBar_Limpa. It is used for settings, signers,
    ''' initialization and additional information.
    ''' </summary>
    Dim loccdRelatorio As Short
    ''' <summary>
    ''' Title texts copied into the global report titles when the configuration dialog is opened.
    ''' </summary>
    Dim locdsTitulo1 As String = ""
    Dim locdsTitulo2 As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Private Sub cmdConfigura_Click()

        Dim objLocal As clrConfiguracaoRelatorio

        ' Lets pending UI messages run before the globals are reset and the modal dialog opens.
        DoEvents6()

        supLimpaVariaveisRelatorio()
        ' The report globals are cleared first and then filled, so the configuration dialog sees
        ' only this report's code and titles.
        glbcdRelatorio = loccdRelatorio

        'Titulo 1
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 50


        'Titulo 2
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 80

        objLocal = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        ' Restricts the dialog to choosing a single month, which matches the single month field on
        ' this form.
        objLocal.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensalUnico
        supAbreFormModal(objLocal, "", True)


    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        subPoeHelpContexIdObjetos(Me)
        'chamar antes do setfocus no controle, ao setar o focus o sistema procur o help...

        mskcdUG.HelpContextID = 880000003
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)
        ' Marks the form so that the first Paint clears its fields once. Clearing happens after
        ' load, not during it.
        Me.Tag = "#LIMPAR#"

    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint

        ' The tag is cleared before supLimpaForm, so later repaints skip clearing. Re-enabling
        ' Imprime on every paint undoes the disable done while printing.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If
        sbbButtonBar.ButtonEnabled("Imprime") = True

    End Sub
    ''' <summary>
    ''' Prints the unit line and the fixed column headings. It is called whenever glbSaltouPagina
    ''' reports a new page, so the headings repeat on each page.
    ''' </summary>
    Private Sub ImprimeCabecalho()

        supMontaLinha(locLinha, "Unidade Gestora :", 17, "E", 2)
        supMontaLinha(locLinha, mskcdUG.Description, 40, "E", 20)
        supImprimeLinha(locLinha, "")
        supImprimeLinha("                                                                                                                          Encargos +", "<N>")
        supImprimeLinha("                   Receita         Operações        Alienações         Transf. e          Despesas         Encargos     Amortizações", "<N>")
        supImprimeLinha("                     Total        de Crédito           de Bens           Doações         Correntes        da Dívida        da Dívida", "<N>")
        supImprimeLinha("Mês/Ano         Arrecadada        Realizadas         Recebidas         Recebidas             Pagas    Fundada Pagos    Fundada Pagos", "<N>")
        supImprimeLinha("", "")

    End Sub
    Private Sub ImprimeComentarioFinal()
        Dim i As Short
        Dim tamMaiorLinha As Short
        Dim TamMaxMargEsq As Short

        'Imprimir Linhas de Salto do Relatório antes do rodapé
        For i = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
            supImprimeLinha(" ", "")
        Next

        ' Finds the longest comment by its trailing-trimmed length, keeping any leading spaces in
        ' the count.
        tamMaiorLinha = Len6(RTrim(ConfiguracaoRelatorio.Comentario1))
        tamMaiorLinha = If(tamMaiorLinha > Len6(RTrim(ConfiguracaoRelatorio.Comentario2)), tamMaiorLinha, Len6(RTrim(ConfiguracaoRelatorio.Comentario2)))
        tamMaiorLinha = If(tamMaiorLinha > Len6(RTrim(ConfiguracaoRelatorio.Comentario3)), tamMaiorLinha, Len6(RTrim(ConfiguracaoRelatorio.Comentario3)))

        ' The left margin moves right in 10-column steps as the longest comment gets shorter. With
        ' a longest length of 45, Int(2.25)=2 gives 1+4*10=41. With 0 it gives 61, and with 120 it
        ' gives 1.
        TamMaxMargEsq = 1 + ((6 - Int(tamMaiorLinha / 20)) * 10)

        ' Imprimir Comentários Finais do Relatório
        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            If glbLinhasRestantes < 3 Then
                supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
            End If
        ElseIf Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            If glbLinhasRestantes < 2 Then
                supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
            End If
        End If

        If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
            locLinha = String6(132, " ")
            ' The start column is the shared margin plus the comment's leading spaces (RTrim
            ' length minus Trim length), so indentation survives. For example, "  Obs" starts 2
            ' columns after the margin.
            supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), Len6(Trim(ConfiguracaoRelatorio.Comentario1)), "E", TamMaxMargEsq + Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - Len6(Trim(ConfiguracaoRelatorio.Comentario1)))
            supImprimeLinha(locLinha, "")
        End If

        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            locLinha = String6(132, " ")
            supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), Len6(Trim(ConfiguracaoRelatorio.Comentario2)), "E", TamMaxMargEsq + Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - Len6(Trim(ConfiguracaoRelatorio.Comentario2)))
            supImprimeLinha(locLinha, "")
        End If

        If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            locLinha = String6(132, " ")
            supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), Len6(Trim(ConfiguracaoRelatorio.Comentario3)), "E", TamMaxMargEsq + Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - Len6(Trim(ConfiguracaoRelatorio.Comentario3)))
            supImprimeLinha(locLinha, "")
        End If

    End Sub
    ''' <summary>
    ''' Fills the three expense columns of locLinha and prints the line. If the current expense row
    ''' is for locMes, its values are printed, added to the totals and the recordset advances.
    ''' Otherwise zeros are printed and the row waits for a later month. Callers must check EOF
    ''' first.
    ''' </summary>
    Private Sub ImprimeDespesa()

        If locMes = snpDespesa("dtMesMovimento").Value Then
            supMontaLinha(locLinha, Format6(snpDespesa("Pagas").Value, "###,###,###,##0.00", 0, 0), 17, "D", 82)
            supMontaLinha(locLinha, Format6(snpDespesa("Encargos").Value, "#,###,###,##0.00", 0, 0), 16, "D", 100)
            supMontaLinha(locLinha, Format6(snpDespesa("EncargosAmortizacoes").Value, "#,###,###,##0.00", 0, 0), 16, "D", 117)
            supImprimeLinha(locLinha, "")
            locDespesaPagas = locDespesaPagas + snpDespesa("Pagas").Value
            locDespesaEncargos = locDespesaEncargos + snpDespesa("Encargos").Value
            locDespesaEncargosAmort = locDespesaEncargosAmort + snpDespesa("EncargosAmortizacoes").Value
            snpDespesa.MoveNext()
        Else
            supMontaLinha(locLinha, "0,00", 17, "D", 82)
            supMontaLinha(locLinha, "0,00", 16, "D", 100)
            supMontaLinha(locLinha, "0,00", 16, "D", 117)
            supImprimeLinha(locLinha, "")
        End If
    End Sub
    ''' <summary>
    ''' Prints rows with zero revenue for months that have no revenue row, advancing locMes until it
    ''' reaches the next revenue month. Once revenue is exhausted, it stops at the next expense
    ''' month instead. For example, with locMes=1 and the first revenue in month 3, it prints 01 and
    ''' 02 and leaves locMes at 3.
    ''' </summary>
    Private Sub ImprimeMes()

        While 1 = 1
            supMontaLinha(locLinha, Format6(locMes, "00", 0, 0), 2, "D", 1)
            supMontaLinha(locLinha, "/", 1, "E", 3)
            ' The year always comes from glbDtMovimento, because the queries filter only by month.
            supMontaLinha(locLinha, Year(glbDtMovimento), 4, "D", 4)
            supMontaLinha(locLinha, "0,00", 18, "D", 9)
            supMontaLinha(locLinha, "0,00", 17, "D", 28)
            supMontaLinha(locLinha, "0,00", 17, "D", 46)
            supMontaLinha(locLinha, "0,00", 17, "D", 64)
            ' Even a zero-revenue month still shows that month's expenses, if there are any.
            If Not snpDespesa.EOF Then
                ImprimeDespesa()
            Else
                supImprimeLinha(locLinha, "")
            End If
            locMes = locMes + 1
            ' After a printed month, the loop continues only while the next existing row is still
            ' ahead of locMes, so it ends with locMes equal to that row's month.
            If Not snpReceita.EOF Then
                If locMes < snpReceita("dtMesMovimento").Value Then Continue While
            End If
            If snpReceita.EOF And Not snpDespesa.EOF Then
                If locMes < snpDespesa("dtMesMovimento").Value Then Continue While
            End If
            Exit While
        End While
    End Sub
    Private Sub ImprimeRelatorio()

        Dim lngnrAno As Integer
        Dim strTipoRel As String
        Dim strTextoAssinantes As String
        Dim dtInicioPeriodo As Date
        Dim dtFinalPeriodo As Date


        ' The numeric value of the unit field is passed as the number argument for the signers
        ' call and the additional information call.
        lngnrAno = Val(mskcdUG.Text)
        locReceitaArrecadada = 0
        locReceitaRealizada = 0
        locReceitaBens = 0
        locReceitaDoacoes = 0
        locDespesaPagas = 0
        locDespesaEncargos = 0
        locDespesaEncargosAmort = 0
        ' Totals and the month counter are reset here because they are form fields that would
        ' otherwise carry over from an earlier print.
        locMes = 1


        ' Month 0 is not rejected when the field is left, so it is stopped here before any output
        ' begins.
        If (Val(mskdtMes.Text) = 0 Or Val(mskdtMes.Text) > 12) Then Exit Sub

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Month 12 labels the whole fiscal year. Other months use the month name and the year.
        If Val(mskdtMes.Text) < 12 Then
            strTipoRel = Trim(funMesExtenso(Val(mskdtMes.Text))) & " de " & Year(glbDtMovimento)
        Else
            strTipoRel = "Exercício de " & Year(glbDtMovimento)
        End If

        ' Header directive string for the report. The state, period text and prefecture go in <@
        ' @> lines, and margins from the settings are formatted as two digits. <SR> is added when
        ' the footer setting is "N".
        strTextoAssinantes = "<@ " & glbnmEstado & "@>" & _
             "<@ " & strTipoRel & "@>" & _
             "<@ " & glbnmPrefeitura & "@>" & _
             "<MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00", 0, 0) & ">" & _
             "<ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00", 0, 0) & ">" & _
             "<1/6>" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")

        If Not FugPublicarAssinantesRelatorio(loccdRelatorio, lngnrAno, enuTipoSaidaRelatorio.enuTexto, strTextoAssinantes) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not supInicializaRelatorio(loccdRelatorio, strTextoAssinantes, Nothing) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Merge by month. Each revenue row is printed once its month matches locMes, and the
        ' matching expense row, if any, goes on the same line.
        While Not snpReceita.EOF

            If glbRelatorioCancelado Then Exit While

            locLinha = String6(132, " ")

            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If
            ' A gap between locMes and the revenue month is filled first, so months with only
            ' expenses, or with neither, still get a row.
            If locMes <> snpReceita("dtMesMovimento").Value Then
                ImprimeMes()
            End If
            supMontaLinha(locLinha, Format6(locMes, "00", 0, 0), 2, "D", 1)
            supMontaLinha(locLinha, "/", 1, "E", 3)
            supMontaLinha(locLinha, Year(glbDtMovimento), 4, "D", 4)
            supMontaLinha(locLinha, Format6(snpReceita("Arrecadada").Value, "###,###,###,##0.00", 0, 0), 18, "D", 9)
            supMontaLinha(locLinha, Format6(snpReceita("Realizada").Value, "######,###,##0.00", 0, 0), 17, "D", 28)
            supMontaLinha(locLinha, Format6(snpReceita("Bens").Value, "###,###,###,##0.00", 0, 0), 17, "D", 46)
            supMontaLinha(locLinha, Format6(snpReceita("Doacoes").Value, "###,###,###,##0.00", 0, 0), 17, "D", 64)
            locReceitaArrecadada = locReceitaArrecadada + snpReceita("Arrecadada").Value
            locReceitaRealizada = locReceitaRealizada + snpReceita("Realizada").Value
            locReceitaBens = locReceitaBens + snpReceita("Bens").Value
            locReceitaDoacoes = locReceitaDoacoes + snpReceita("Doacoes").Value
            If Not snpDespesa.EOF Then
                ImprimeDespesa()
            Else
                supImprimeLinha(locLinha, "")
            End If
            snpReceita.MoveNext()
            ' Advances the month along with the revenue row, so locMes always names the next month
            ' expected.
            locMes = locMes + 1

        End While


        ' Expense rows left over after revenue is exhausted are printed with zero revenue columns,
        ' and gaps between them are filled by ImprimeMes.
        If Not snpDespesa.EOF Then
            While Not snpDespesa.EOF

                If glbRelatorioCancelado Then Exit While

                locLinha = String6(132, " ")
                If glbSaltouPagina Then
                    ImprimeCabecalho()
                End If
                If locMes < snpDespesa("dtMesMovimento").Value Then
                    ImprimeMes()
                End If
                supMontaLinha(locLinha, Format6(locMes, "00", 0, 0), 2, "D", 1)
                supMontaLinha(locLinha, "/", 1, "E", 3)
                supMontaLinha(locLinha, Year(glbDtMovimento), 4, "D", 4)
                supMontaLinha(locLinha, "0,00", 18, "D", 9)
                supMontaLinha(locLinha, "0,00", 17, "D", 28)
                supMontaLinha(locLinha, "0,00", 17, "D", 46)
                supMontaLinha(locLinha, "0,00", 17, "D", 64)
                supMontaLinha(locLinha, Format6(snpDespesa("Pagas").Value, "###,###,###,##0.00", 0, 0), 17, "D", 82)
                supMontaLinha(locLinha, Format6(snpDespesa("Encargos").Value, "#,###,###,##0.00", 0, 0), 16, "D", 100)
                supMontaLinha(locLinha, Format6(snpDespesa("EncargosAmortizacoes").Value, "#,###,###,##0.00", 0, 0), 16, "D", 117)
                locDespesaPagas = locDespesaPagas + snpDespesa("Pagas").Value
                locDespesaEncargos = locDespesaEncargos + snpDespesa("Encargos").Value
                locDespesaEncargosAmort = locDespesaEncargosAmort + snpDespesa("EncargosAmortizacoes").Value
                supImprimeLinha(locLinha, "")
                snpDespesa.MoveNext()
                locMes = locMes + 1

            End While
        End If

        supImprimeLinha(locLinha, "")
        ' The TOTAL row reuses locLinha. Each column is rewritten at the same positions and widths
        ' as the monthly rows.
        supMontaLinha(locLinha, "TOTAL", 5, "E", 1)
        supMontaLinha(locLinha, Format6(locReceitaArrecadada, "###,###,###,##0.00", 0, 0), 18, "D", 9)
        supMontaLinha(locLinha, Format6(locReceitaRealizada, "######,###,##0.00", 0, 0), 17, "D", 28)
        supMontaLinha(locLinha, Format6(locReceitaBens, "###,###,###,##0.00", 0, 0), 17, "D", 46)
        supMontaLinha(locLinha, Format6(locReceitaDoacoes, "###,###,###,##0.00", 0, 0), 17, "D", 64)
        supMontaLinha(locLinha, Format6(locDespesaPagas, "###,###,###,##0.00", 0, 0), 17, "D", 82)
        supMontaLinha(locLinha, Format6(locDespesaEncargos, "#,###,###,##0.00", 0, 0), 16, "D", 100)
        supMontaLinha(locLinha, Format6(locDespesaEncargosAmort, "#,###,###,##0.00", 0, 0), 16, "D", 117)
        supImprimeLinha(locLinha, "")

        ' The period runs from day 1 of the selected month in glbExercicio to that month's last
        ' day. It is passed to the additional information routine.
        dtInicioPeriodo = CDate6("01/" & mskdtMes.Text & "/" & glbExercicio)
        dtFinalPeriodo = fugRetornaUltimoDiaMes(dtInicioPeriodo)

        ' The closing comments are printed only when no additional report information was printed.
        If Not fugImprimeInformacaoAdicionalRelatorio(lngnrAno, loccdRelatorio, _
            enuTipoSaidaRelatorio.enuTexto, dtInicioPeriodo, dtFinalPeriodo) Then
            ImprimeComentarioFinal()
        End If

        ImprimeRodapeRelatorioRel()

        supFinalizaRelatorio(Nothing)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        ' Any permission other than 9999 limits the lookup to the user's own unit, through the
        ' glbWhere filter.
        If glbPermissaoUG <> 9999 Then
            glbWhere = " cdUnidadeGestora = " & glbPermissaoUG & " "
        End If

        funConsultaTabela("UnidadeGestora", True)
        mskcdUG.Enabled = True
        mskcdUG.Text = ""

        If glbItemSelect <> "" Then
            mskcdUG.Text = glbItemSelect
            ' Pads the selected code to 4 digits with leading zeros. For example, "12" becomes
            ' "0012".
            mskcdUG.Text = String6(4 - Len6(Trim(mskcdUG.Text)), "0") & Trim(mskcdUG.Text)
            glbItemSelect = VB6VariantMethods.Null6
            ' glbItemSelect is cleared so a later lookup does not reuse it. The TAB moves focus
            ' out of the field, which runs mskcdUG_Leave to validate it.
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub


    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        If supValidaCampo(mskcdUG) Then

            ' An empty unit falls back to the creation unit. It is then formatted to 4 digits
            ' before the lookup.
            If Trim(mskcdUG.Text) = "" Then mskcdUG.Text = glbCdUgCriacao
            mskcdUG.Text = Format6(Val(mskcdUG.Text), "0000", 0, 0)
            mskcdUG.Description = funBuscaUG(CInt(mskcdUG.Text), True, "")
            ' An empty description means the code was not found, so focus goes back to the field.
            If mskcdUG.Description = "" Then
                supVoltaCampo(mskcdUG)
                Exit Sub
            End If

            ' A permission of 9999 allows any unit. Otherwise only the permitted unit is accepted.
            If glbPermissaoUG <> 9999 Then
                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                    supVoltaCampo(mskcdUG)
                    Exit Sub
                End If
            End If
        End If
    End Sub
    Private Sub mskdtMes_Leave() Handles mskdtMes.Leave

        If supValidaCampo(mskdtMes) Then
            If supCampoPreenchido(mskdtMes) Then
                ' Only values over 12 are rejected here. Zero passes but makes ImprimeRelatorio
                ' exit without printing.
                If Val(mskdtMes.Text) > 12 Then
                    supSMsgBox("M1604 - Mês Inválido.", vbExclamation)
                    supVoltaCampo(mskdtMes)
                    Exit Sub
                Else
                    lblMes.Caption = Trim(funMesExtenso(Val(mskdtMes.Text))) & " de " & Year(glbDtMovimento)
                End If
            End If
        End If

    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        DoEvents6()
        ' An empty unit falls back to the creation unit, because the queries below filter on its
        ' numeric value.
        If mskcdUG.Text = "" Then
            mskcdUG.Text = glbCdUgCriacao
        End If

        glbFuncao = Me.Caption
        glbServico = "Relatório: mês " & mskdtMes.Text

        ' The print is logged first, and printing is abandoned if the log cannot be written.
        If Not funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then
            Exit Sub
        End If

        ' Report settings must be loaded before ImprimeRelatorio, which reads margins, comments
        ' and footer options from ConfiguracaoRelatorio.
        ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseODBC)

        sbbButtonBar.ButtonEnabled("Imprime") = False
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Expense query. Pagas sums vlPago for category level 1 = 3. Encargos and
        ' EncargosAmortizacoes use different category combinations depending on glbPortaria42.
        glbSQL = "SELECT dtMesMovimento, " & _
            "SUM(iif(cdCategoriaNivel1 = 3,vlPago, 0)) AS Pagas, "

        If glbPortaria42 = 1 Then
            glbSQL = glbSQL & "SUM(IIF((cdCategoriaNivel1 = 3 AND cdCategoriaNivel2 = 2 AND cdCategoriaNivel3 = 6)" & _
            " OR (CdCategoriaNivel1 = 3 AND cdCategoriaNivel2 = 2 AND cdCategoriaNivel3 = 7), vlPago,0)) AS Encargos, "

            glbSQL = glbSQL & "SUM(IIF((cdCategoriaNivel1 = 3 AND cdCategoriaNivel2 = 2 AND cdCategoriaNivel3 = 6) " & _
            "OR (CdCategoriaNivel1 = 3 AND cdCategoriaNivel2 = 2 AND cdCategoriaNivel3 = 7) " & _
            "OR (cdCategoriaNivel1 = 4 AND cdCategoriaNivel2 = 3 AND cdCategoriaNivel3 = 5) " & _
            "OR (CdCategoriaNivel1 = 4 AND cdCategoriaNivel2 = 3 AND cdCategoriaNivel3 = 6), vlPago,0)) AS EncargosAmortizacoes "

        Else 'NTO 01/2014
            glbSQL = glbSQL & "SUM(IIF((cdCategoriaNivel1 = 3 AND cdCategoriaNivel2 = 2), vlPago,0)) AS Encargos, "

            glbSQL = glbSQL & "SUM(IIF((cdCategoriaNivel1 = 3 AND cdCategoriaNivel2 = 2) " & _
            "OR (CdCategoriaNivel1 = 4 AND cdCategoriaNivel2 = 6), vlPago,0)) AS EncargosAmortizacoes "

        End If

        glbSQL = glbSQL & "FROM Despesa, SaldoDespesa "

        ' Unit 9998 joins UnidadeGestora to keep only institution types 1, 2 and 7. Unit 9999 adds
        ' no unit filter. Any other value filters on that single unit.
        If Val(mskcdUG.Text) = 9998 Then
            glbSQL = glbSQL & ", UnidadeGestora "
        End If

        ' Only months up to the selected month are included, so the report covers months 1 to N.
        glbSQL = glbSQL & "WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa AND dtMesMovimento <= " & Val(mskdtMes.Text) & " "
        glbSQL = glbSQL & "AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "

        If Val(mskcdUG.Text) = 9998 Then
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
            glbSQL = glbSQL & " AND idTipoInstituicao IN (1,2,7) "
        ElseIf Val(mskcdUG.Text) <> 9999 Then
            glbSQL = glbSQL & "AND Despesa.cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If
        glbSQL = glbSQL & " GROUP BY  dtMesMovimento "
        glbSQL = glbSQL & "ORDER BY  dtMesMovimento"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuTipoSnapshot, glbPlataforma, snpDespesa) Then
            Exit Sub
        End If
        ' Revenue query. Arrecadada is the total, and the other three columns split it by category
        ' level 2 under level 1 = 2, with Doacoes combining levels 4 and 5.
        glbSQL = "SELECT dtMesMovimento, " & _
            "SUM(vlReceitaArrecadada) AS Arrecadada, " & _
            "SUM(IIF(cdCategoriaNivel1 = 2 AND cdCategoriaNivel2 =1, vlReceitaArrecadada,0)) AS Realizada, " & _
            "SUM(IIF(cdCategoriaNivel1 = 2 AND cdCategoriaNivel2 =2, vlReceitaArrecadada,0)) AS Bens, " & _
            "SUM(IIF((cdCategoriaNivel1 = 2 AND cdCategoriaNivel2 =4) " & _
            "OR(cdCategoriaNivel1 = 2 AND cdCategoriaNivel2 = 5), vlReceitaArrecadada,0)) AS Doacoes " & _
            "FROM Receita, SaldoReceita "
        If Val(mskcdUG.Text) = 9998 Then
            glbSQL = glbSQL & ", UnidadeGestora "
        End If
        glbSQL = glbSQL & "WHERE Receita.cdReceita = SaldoReceita.cdReceita AND dtMesMovimento <= " & Val(mskdtMes.Text) & " "
        glbSQL = glbSQL & "AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "

        If Val(mskcdUG.Text) = 9998 Then
            glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
            glbSQL = glbSQL & " AND idTipoInstituicao IN (1,2,7) "
        ElseIf Val(mskcdUG.Text) <> 9999 Then
            glbSQL = glbSQL & "AND Receita.cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If

        glbSQL = glbSQL & " GROUP BY dtMesMovimento "

        glbSQL = glbSQL & "ORDER BY  dtMesMovimento"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuTipoSnapshot, glbPlataforma, snpReceita) Then
            Exit Sub
        End If

        ' The report prints when either recordset has rows. Both are closed and the form is
        ' cleared after the attempt.
        If snpDespesa.EOF And snpReceita.EOF Then
            supSMsgBox("M1950 - não possui registros a serem impressos!", vbExclamation)
        Else
            ImprimeRelatorio()
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        snpReceita.Close()
        snpDespesa.Close()
        supLimpaForm(Me)

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        ' Defaults for a fresh form: report 200 with its title, the user's permitted or creation
        ' unit, and the month of glbDtMovimento.
        loccdRelatorio = 200
        locdsTitulo1 = "Síntese da Execução Orçamentária"
        locdsTitulo2 = ""
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = Format6(glbCdUgCriacao, "0000", 0, 0)
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = Format6(glbPermissaoUG, "0000", 0, 0)
            mskcdUG.Description = glbdsPermissaoUG
        End If

        sbbButtonBar.ButtonEnabled("Imprime") = True
        mskdtMes.Text = Month(glbDtMovimento)
        lblMes.Caption = Trim(funMesExtenso(Val(mskdtMes.Text))) & " de " & Year(glbDtMovimento)
        supVoltaCampo(mskdtMes)

    End Sub


    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            Select Case parEvento
                ' "Configura" is the only extra button event handled here. Errors are shown as a
                ' translated message and not raised further.
                Case "Configura"
                    cmdConfigura_Click()
            End Select

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try

    End Sub


    Private Sub SpndtMesInicial_DownClick() Handles SpndtMesInicial.DownClick

        ' The spin buttons keep the month between 1 and 12, and the label is refreshed even at the
        ' limits.
        If Val(mskdtMes.Text) > 1 Then
            mskdtMes.Text = Val(mskdtMes.Text) - 1
            supVoltaCampo(mskdtMes)
        End If
        lblMes.Caption = Trim(funMesExtenso(Val(mskdtMes.Text))) & " de " & Year(glbDtMovimento)

    End Sub


    Private Sub SpndtMesInicial_UpClick() Handles SpndtMesInicial.UpClick

        If Val(mskdtMes.Text) < 12 Then
            mskdtMes.Text = Val(mskdtMes.Text) + 1
            supVoltaCampo(mskdtMes)
        End If
        lblMes.Caption = Trim(funMesExtenso(Val(mskdtMes.Text))) & " de " & Year(glbDtMovimento)

    End Sub
End Class
