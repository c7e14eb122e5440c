' Prints the Anexo 2 report of revenue by nature as a text listing, in one of three modes chosen
' with optAnexo2: initial budget, updated budget, or collected balance over a month range.
' sbbButtonBar_Imprime validates the inputs, sets the mode flags and opens two recordsets:
' snpValores, with one row per revenue nature, and snpResumo, with totals per economic category.
' It then calls ImprimeAnexo2, which prints the detail rows and totals, then the deductions
' through ImprimeDeducoes, then ImprimeResumo or ImprimeResumoPorFonte. All printers share the
' line buffer locLinha and the form-level Decimal accumulators, so calling order and the resets at
' the start of each run matter.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio.enums

Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class frmResumoReceita

  ''' <summary>
  ''' The three report-mode options. sbbButtonBar_Imprime reads index 0 as initial budget, index 1
  ''' as updated budget and index 2 as collected balance.
  ''' </summary>
  Public optAnexo2 As VB6ControlArray(Of SUControls.SUOptionButton)

  ''' <summary>
  ''' Detail rows from the main query in sbbButtonBar_Imprime: nature code, description, level and
  ''' summed vlReceita. When listing by source, each row also carries cdFonteRecurso, and the rows
  ''' are ordered by source first.
  ''' </summary>
  Dim snpValores As DAORecordset
  ''' <summary>
  ''' Summary rows per CategoriaNivel1/CategoriaNivel2. They carry ValorPrevisto in the budget modes
  ''' or ValorArrecadado in balance mode. ImprimeItensDeducoes walks this recordset and rewinds it
  ''' before the summary printers read it.
  ''' </summary>
  Dim snpResumo As DAORecordset
  Dim snpReceitaCorrecao As DAORecordset

  ''' <summary>
  ''' Supplies the SQL condition fragments that ImprimeDeducoes splices into its initial-budget
  ''' query. These fragments route each movement into one of the seven deduction kinds.
  ''' </summary>
  Dim locPrevisao As New objPrevisaoOrcamento
  ''' <summary>
  ''' Column at which deduction values are printed. ImprimeAnexo2 recomputes it on each page break
  ''' as the nature-code length plus 55.
  ''' </summary>
  Dim locPosicaoValorDeducao As Short
  ''' <summary>
  ''' Seven deduction groups, indexes 0 to 6. ImprimeDeducoes names and fills them;
  ''' ImprimeItensDeducoes and ImprimeResumoDeducoes read them later in the same run.
  ''' </summary>
  Dim arrDeducoes(6) As typDeducoes

  ''' <summary>
  ''' Selected UG group. It supplies the IN list for the UG filter, the Consolidado flag that drops
  ''' that filter, and the description printed by ImprimeUG.
  ''' </summary>
  Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora


  ''' <summary>
  ''' Economic category (CategoriaNivel1) of the summary block being printed. It is compared with
  ''' each snpResumo row to detect category breaks.
  ''' </summary>
  Dim locNivel1 As Short
  ' Tipos de impressao
  Dim PorFonteRecurso As Short

  ''' <summary>
  ''' Mode flags copied from the three optAnexo2 buttons when printing starts. Every query and
  ''' printer branches on them.
  ''' </summary>
  Dim PeloOrcamentoInicial As Boolean
  Dim PeloOrcamentoAtualizado As Boolean
  Dim PeloBalanco As Boolean

  ''' <summary>
  ''' Flag kept in a Short. When it is set, the next ImprimeSubTotalFonte call writes locTotalFonte
  ''' at column 92 on its 'Soma' line and then clears the flag.
  ''' </summary>
  Dim ListaTotalFonte As Short

  ''' <summary>
  ''' Funding source currently being printed. A different cdFonteRecurso or FonteRecurso in the next
  ''' row starts the source-change logic.
  ''' </summary>
  Dim locFonteRecurso As Integer

  Dim locvlPrevisto As Decimal
  Dim locvlArrecadado As Decimal

  ''' <summary>
  ''' SubTotalReceita holds level-1 detail values of the current source only. ImprimeSubTotais moves
  ''' it into TotalReceita, which ImprimeTotalGeral prints.
  ''' </summary>
  Dim SubTotalReceita As Decimal
  Dim SubTotalPrevisto As Decimal
  Dim SubTotalArrecadado As Decimal
  Dim TotalPrevisto As Decimal
  Dim TotalReceita As Decimal
  Dim TotalArrecadado As Decimal

  ''' <summary>
  ''' locSubTotal sums the current summary category. ImprimeSubTotalFonte and ImprimeSubTotalResumo
  ''' add it into locTotalGeral and zero it.
  ''' </summary>
  Dim locSubTotal As Decimal
  Dim locTotalGeral As Decimal
  ''' <summary>
  ''' Running sum of the source totals written by ImprimeSubTotalFonte.
  ''' </summary>
  Dim locTotalGeralFonte As Decimal
  ''' <summary>
  ''' Value of the detail row being printed. ImprimeResumoFonteDeducao reuses it for the deduction
  ''' amount of a source.
  ''' </summary>
  Dim locVlCalculo As Decimal
  ''' <summary>
  ''' Summary amount of the current funding source. It is reset after that source's deduction lines
  ''' are printed.
  ''' </summary>
  Dim locTotalFonte As Decimal

  ''' <summary>
  ''' Totals per economic category across all sources. They are printed in the general summary of
  ''' ImprimeResumoPorFonte.
  ''' </summary>
  Dim locVlTotalCorrentes As Decimal
  Dim locVlTotalCapital As Decimal
  ''' <summary>
  ''' Holds the source deduction amounts with their sign flipped, so an amount of -150 adds 150.
  ''' ImprimeResumoPorFonte subtracts it from locTotalGeral for the net line.
  ''' </summary>
  Dim locvlTotalDeducao As Decimal

  Dim locVlTotalCorrentesIntra As Decimal
  Dim locVlTotalCapitalIntra As Decimal

  ''' <summary>
  ''' Shared 132-column print line. Most printers refill it with blanks before composing a row.
  ''' </summary>
  Dim locLinha As String = ""
  ''' <summary>
  ''' Period caption for the page header, built in ImprimeAnexo2.
  ''' </summary>
  Dim locExercicio As String = ""

  Dim locdsCatEconomica As String = ""

  ''' <summary>
  ''' Report code and titles, set in sbbButtonBar_Limpa. They are passed to the configuration dialog
  ''' and to the report start-up.
  ''' </summary>
  Dim loccdRelatorio As Short
  Dim locdsTitulo1 As String = ""
  Dim locdsTitulo2 As String = ""

  ''' <summary>
  ''' Deepest revenue-nature level, read when the form loads. It caps the level field and its spin
  ''' buttons.
  ''' </summary>
  Private glfMaiorNivelReceita As Int16

  <System.Diagnostics.DebuggerNonUserCode()>
  Public Sub New()
    MyBase.New()
    InitializeComponents()
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()>
  Protected Overrides Sub InitializeComponents()
    Me.ObjectIsInitializing = True
    InitializeComponent()
    optAnexo2 = New VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optAnexo2_001, optAnexo2_000, optAnexo2_002})
    Me.ObjectIsInitializing = False
  End Sub

  ''' <summary>
  ''' Resets all seven deduction groups: empty description, zero totals and a one-element category
  ''' array. CarregaDeducao can then start writing at index 0. Any exception raised here is
  ''' swallowed.
  ''' </summary>
  Private Sub LimpaDeducoes()

    Try

      Dim LocDeducao As Int16

      For LocDeducao = 0 To VB6ArrayMethods.UBound6(arrDeducoes, 1)
        arrDeducoes(LocDeducao).Desc = ""
        arrDeducoes(LocDeducao).TotCategorias = 0
        arrDeducoes(LocDeducao).vlTotal = 0
        ' Leaves exactly one element (index 0) rather than none. CarregaDeducao's ReDim Preserve
        ' grows the array from that slot.
        ReDim arrDeducoes(LocDeducao).Categorias(0)
      Next

    Catch Ex As Exception

    End Try

  End Sub

  ''' <summary>
  ''' Hands the report code and both titles (title sizes 50 and 80) to the global report settings.
  ''' It then opens the configuration dialog with a monthly period selection. Afterwards it clears
  ''' the form and returns focus to the first mode option.
  ''' </summary>
  Private Sub cmdConfigura_Click()

    VB6Methods.DoEvents6()

    Call supLimpaVariaveisRelatorio()

    glbcdRelatorio = loccdRelatorio
    glbdsTitulo1.Value = locdsTitulo1
    glbnrTitulo1 = 50
    glbdsTitulo2.Value = locdsTitulo2
    glbnrTitulo2 = 80

    Dim locControlador As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
    locControlador.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensal
    supAbreFormModal(locControlador, "", True)

    Call supLimpaForm(Me)
    Call supVoltaCampo(optAnexo2(0))

  End Sub

  ''' <summary>
  ''' Prints the deduction and net revenue lines for the source in locFonteRecurso. The amount comes
  ''' from rows with idContaRedutora 2 inside the chosen months, and the mode decides which sum is
  ''' read. When the amount is non-zero, the net line shows locTotalFonte plus the amount, and the
  ''' amount's negation is added to locvlTotalDeducao. Example: locTotalFonte 1000 and an amount of
  ''' -150 print 850 and raise locvlTotalDeducao by 150.
  ''' </summary>
  Private Sub ImprimeResumoFonteDeducao()

    Dim LocSQL As String
    Dim snpFonteDeducao As DAORecordset = Nothing

    ' Reset so that an empty result or a failed query carries no amount over from the previous
    ' source.
    locVlCalculo = 0

    LocSQL = "SELECT "

    If PeloOrcamentoInicial Then

      LocSQL = LocSQL & " SUM(vlOI_ReceitaMenosEstorno) AS ValorPrevisto "

    ElseIf PeloOrcamentoAtualizado Then

      LocSQL = LocSQL & " SUM(vlOI_ReceitaTotalLiquido + vlRR_ReceitaTotalLiquido) AS ValorPrevisto "

    Else

      'Se for pelo balanço ou legislativo o valor será motrado em outra coluna

      LocSQL = LocSQL & " SUM(vlDedRenuncia) "
      LocSQL = LocSQL & " + SUM(vlDedRestituicao) "
      LocSQL = LocSQL & " + SUM(vlDedDescontoConcedido) "
      LocSQL = LocSQL & " + SUM(vlDedCompensacao) "
      LocSQL = LocSQL & " + SUM(vlDedOutrasDeducoes) "
      LocSQL = LocSQL & " + SUM(vlDedFUNDEB) "
      LocSQL = LocSQL & " + SUM(vlDedRetificacao) "
      LocSQL = LocSQL & " + SUM(vlReceitaArrecadadaLiquida) AS ValorArrecadado "

    End If

    LocSQL = LocSQL & " FROM DATAVIEW_SALDO_RECEITA SaldoReceita, Receita "
    LocSQL = LocSQL & " WHERE SaldoReceita.cdReceita = Receita.cdReceita"
    LocSQL = LocSQL & "   AND SaldoReceita.cdUnidadeGestora = Receita.cdUnidadeGestora "
    ' Restricts the rows to reducing accounts of the current source only.
    LocSQL = LocSQL & "   AND idContaRedutora = 2" & " AND receita.cdFonteRecurso = " & locFonteRecurso
    ' Both month fields pass through Val, so an empty field becomes 0 in the range.
    LocSQL = LocSQL & "   AND month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text)

    '+++ Obsoleto, pois saldo receita já guarda saldo por UG
    If Not clsGrupoUnidadeGestora.Consolidado Then

      ' The UG filter is skipped when the group is consolidated. Rows of every UG are then summed.
      LocSQL = LocSQL & " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

    End If

    If supConsultaSQL(LocSQL, 0, glbDatabaseMvtoODBC, snpFonteDeducao) Then

      If Not snpFonteDeducao.EOF Then

        If PeloOrcamentoInicial OrElse PeloOrcamentoAtualizado Then

          ' A null sum, meaning no matching rows, counts as zero.
          locVlCalculo = If(IsNull(snpFonteDeducao("ValorPrevisto").Value), 0, snpFonteDeducao("ValorPrevisto").Value)

        ElseIf PeloBalanco Then

          locVlCalculo = If(IsNull(snpFonteDeducao("ValorArrecadado").Value), 0, snpFonteDeducao("ValorArrecadado").Value)

        End If

        If locVlCalculo <> 0 Then

          ' Whenever glbSaltouPagina reports a page break, the summary header is printed again,
          ' both before and after the line.
          If glbSaltouPagina Then

            ImprimeCabecalhoResumoFonte()

          End If

          Call supImprimeLinha(locLinha, "")
          If glbSaltouPagina Then

            Call ImprimeCabecalhoResumoFonte()

          End If

        End If


      End If

      Call snpFonteDeducao.Close()

      If locVlCalculo <> 0 Then

        ' Separator right-aligned at the deduction value column.
        supMontaLinha(locLinha, "--------------------", 15, "D", locPosicaoValorDeducao)
        Call supImprimeLinha(locLinha, "")

        If glbSaltouPagina Then

          ImprimeCabecalhoResumoFonte()

        End If

        supMontaLinha(locLinha, "Total da Receita Líquida", 30, "E", 20)
        ' Net revenue of the source is locTotalFonte plus the deduction amount. It is placed two
        ' columns further left because its format and width are wider.
        supMontaLinha(locLinha, VB6Methods.Format6(locTotalFonte + locVlCalculo, "####,###,###,##0.00", 0, 0), 17, "D", locPosicaoValorDeducao - 2)
        Call supImprimeLinha(locLinha, "<N>")

        If glbSaltouPagina Then

          ImprimeCabecalhoResumoFonte()

        End If

      End If
      ' Runs only when the query succeeded. Subtracting the negated amount later turns the
      ' deduction into a reduction of the grand total.
      locvlTotalDeducao += locVlCalculo * -1

    End If

  End Sub

  ''' <summary>
  ''' Applies help ids, button permissions, centring and transparent labels. It reads the deepest
  ''' nature level and tags the form so that the first Paint clears it.
  ''' </summary>
  Private Sub Form_Load() Handles MyBase.Load

    'Verifica se Existe Algum caption igual a "ajuda" no controle
    Call subPoeHelpContexIdObjetos(Me)

    ' Inclusão para verificar as permissões dos botões para o usuário
    'Nome do botão (carimbo), exatamente como está guardado no objetoSistema para o form
    Call supAtribuiPermissaoBotoes(Me)

    Call supCentralizaForm(Me)
    Call supTornaLabelTransparente(Me)

    glfMaiorNivelReceita = fugObterNumeroNiveisNaturezaReceita()

    ' Marker consumed once by Form_Paint.
    Me.Tag = "#LIMPAR#"

    ' For the entry system tested here, the report reads the CP database. Form_Unload switches
    ' back.
    If SISTEMA_ENTRADA = "IAcetil" Then
      glbDatabase = glbDatabaseCP
      glbNomeDatabase = glbNomeDataBaseCP
    End If

  End Sub

  ''' <summary>
  ''' Clears the form and turns on key preview only on the first paint after load. Emptying the tag
  ''' makes later repaints do nothing.
  ''' </summary>
  Private Sub Form_Paint() Handles MyBase.Paint

    If Me.Tag = "#LIMPAR#" Then
      Me.Tag = ""

      Call supLimpaForm(Me)

      Me.KeyPreview = True

    End If

  End Sub

  ''' <summary>
  ''' Restores the database globals swapped in Form_Load and drops the UG group object.
  ''' </summary>
  Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

    Me.Hide()

    If SISTEMA_ENTRADA = "IAcetil" Then
      glbDatabase = glbDataBaseIA
      glbNomeDatabase = glbNomeDataBaseIA
    End If

    Me.clsGrupoUnidadeGestora = Nothing

  End Sub

  ''' <summary>
  ''' Splits the text at carriage returns and wraps each part at parTamanho characters. It breaks
  ''' after the last blank that falls within the width, or hard-cuts when there is none. Each piece
  ''' goes to subWordWrapImprime when parDeveImprimir is set. Example with width 10 and 'abc defghi
  ''' jkl': the backward scan passes the blank at 11 and stops at the blank at 4, prints 'abc '
  ''' padded by fugWordWrapCompletaBrancos, and the remaining 'defghi jkl' fits on one line.
  ''' </summary>
  Private Sub subWordWrapString(ByVal parString As String,
                                ByVal parTamanho As Short,
                                ByVal parMargemEsquerda As Short,
                                ByVal parDeveImprimir As Boolean,
                                ByVal parNegrito As Boolean)

    Dim locLinhaRestante As String
    Dim locLinha As String

    locLinhaRestante = ""
    locLinha = ""

    Do While parString <> ""

      If InStr(parString, Chr(13)) > 0 Then

        ' A carriage return at the very start yields a one-blank line, so an empty line is still
        ' printed.
        If InStr(parString, Chr(13)) = 1 Then

          locLinhaRestante = " "

        Else

          locLinhaRestante = Strings.Left(parString, InStr(parString, Chr(13)) - 1)

        End If

        ' Removes everything up to the carriage return plus one more character, the line feed of a
        ' CR LF pair.
        parString = Strings.Right(parString, VB6Methods.Len6(parString) - InStr(parString, Chr(13)) - 1)

      Else

        locLinhaRestante = parString
        parString = ""

      End If

      Do While locLinhaRestante <> ""

        If VB6Methods.Len6(locLinhaRestante) > parTamanho Then

          Dim locBrancoIndice As Short
          locBrancoIndice = 0

          If InStr(locLinhaRestante, " ") > 0 Then

            ' Scans right to left, remembering each blank, and stops at the first blank that lies
            ' within the width.
            For i As Int16 = VB6Methods.Len6(locLinhaRestante) To 1 Step -1

              If Mid(locLinhaRestante, i, 1) = " " Then

                locBrancoIndice = i

                If i <= parTamanho Then
                  Exit For
                End If

              End If

            Next

            ' Only blanks beyond the width were found, so the code falls back to a hard cut.
            If locBrancoIndice > parTamanho Then

              locBrancoIndice = 0

            End If

          End If

          If locBrancoIndice > 0 Then

            locLinha = Strings.Left(locLinhaRestante, locBrancoIndice)
            locLinhaRestante = Strings.Right(locLinhaRestante, VB6Methods.Len6(locLinhaRestante) - locBrancoIndice)

            locLinha = fugWordWrapCompletaBrancos(locLinha, parTamanho)

          Else

            ' No usable blank: the piece is cut exactly at the width.
            locLinha = Strings.Left(locLinhaRestante, parTamanho)
            locLinhaRestante = Strings.Right(locLinhaRestante, VB6Methods.Len6(locLinhaRestante) - parTamanho)

          End If

        Else

          locLinha = locLinhaRestante
          locLinhaRestante = ""

        End If

        ' Trailing blanks of the remainder are dropped, so a remainder of only blanks ends the
        ' inner loop.
        locLinhaRestante = RTrim(locLinhaRestante)

        If parDeveImprimir Then

          Call subWordWrapImprime(parMargemEsquerda, locLinha, parNegrito)

        End If

      Loop

    Loop

  End Sub

  ''' <summary>
  ''' Prefixes parMargemEsquerda blanks and prints the line. The '&lt;N&gt;' tag is added when
  ''' parNegrito is set.
  ''' </summary>
  Private Sub subWordWrapImprime(ByVal parMargemEsquerda As Short,
                                 ByVal parStringImprimir As String,
                                 ByVal parNegrito As Boolean)

    Dim locLinhaImprimir As String

    If parNegrito Then

      locLinhaImprimir = VB6Methods.String6(parMargemEsquerda, " ") & parStringImprimir

      supImprimeLinha(locLinhaImprimir, "<N>")

    Else

      locLinhaImprimir = VB6Methods.String6(parMargemEsquerda, " ") & parStringImprimir

      supImprimeLinha(locLinhaImprimir, "")

    End If

  End Sub

  ''' <summary>
  ''' Prints one line per deduction group that received categories, showing its vlTotal, and returns
  ''' the sum of those totals. The separator and total lines appear only when the sum is positive.
  ''' It depends on ImprimeDeducoes having filled arrDeducoes earlier in the same run.
  ''' </summary>
  Private Function ImprimeResumoDeducoes() As Decimal

    Dim LocValor As Short
    Dim locTotalDeducoes As Decimal

    supImprimeLinha(locLinha, "")

    For LocValor = 0 To VB6ArrayMethods.UBound6(arrDeducoes, 1)

      If arrDeducoes(LocValor).TotCategorias > 0 Then

        supMontaLinha(locLinha, arrDeducoes(LocValor).Desc, 50, "E", 20)
        supMontaLinha(locLinha, VB6Methods.Format6(arrDeducoes(LocValor).vlTotal, "#,###,###,##0.00", 0, 0), 20, "D", 72)
        supImprimeLinha(locLinha, "")

        locTotalDeducoes += arrDeducoes(LocValor).vlTotal

      End If

    Next

    ' A zero or negative sum prints nothing more here, but it is still returned to the caller.
    If locTotalDeducoes > 0 Then

      supMontaLinha(locLinha, "-------------------", 20, "D", 72)
      supImprimeLinha(locLinha, "")
      supMontaLinha(locLinha, "Total das Deduções", 40, "E", 20)
      supMontaLinha(locLinha, VB6Methods.Format6(locTotalDeducoes, "#,###,###,##0.00", 0, 0), 20, "D", 72)
      supImprimeLinha(locLinha, "")
      supImprimeLinha(locLinha, "")

    End If

    Return locTotalDeducoes

  End Function

  ''' <summary>
  ''' Prints each deduction group that has categories, with its indented category rows. It then
  ''' prints the total of deductions and the net revenue, which is the snpResumo total minus that
  ''' figure. Only categories whose second code level, as returned by funRetornaNivel, is 0 count
  ''' toward the total; the others are printed but not summed.
  ''' </summary>
  Private Sub ImprimeItensDeducoes()

    Dim LocValor As Short
    Dim locCategoria As Short
    Dim locDeducao As typDeducoes
    Dim locVlTotalDeducao As Decimal = 0

    supImprimeLinha(locLinha, "")

    For LocValor = 0 To VB6ArrayMethods.UBound6(arrDeducoes, 1)

      ' Works on the result of Clone. Clone replaces the array reference that a plain structure
      ' copy would share with the output of CloneArray6.
      locDeducao = arrDeducoes(LocValor).Clone

      If locDeducao.TotCategorias > 0 Then

        supMontaLinha(locLinha, locDeducao.Desc, 60, "E", 15)
        supImprimeLinha(locLinha, "")

        For locCategoria = 0 To locDeducao.TotCategorias - 1

          ' The code column is as wide as the revenue mask. The description, cut to 50 characters,
          ' starts two columns after it.
          supMontaLinha(locLinha, locDeducao.Categorias(locCategoria).Nivel, VB6Methods.Len6(glbMascaraReceita), "E", 1)
          supMontaLinha(locLinha, Strings.Left(locDeducao.Categorias(locCategoria).Desc, 50), 50, "E", VB6Methods.Len6(glbMascaraReceita) + 2)

          supMontaLinha(locLinha, VB6Methods.Format6(locDeducao.Categorias(locCategoria).Valor, "#,###,###,##0.00", 0, 0), 15, "D", locPosicaoValorDeducao)
          supImprimeLinha(locLinha, "")

          If funRetornaNivel(locDeducao.Categorias(locCategoria).Nivel, 2) = 0 Then
            locVlTotalDeducao += locDeducao.Categorias(locCategoria).Valor
          End If
        Next

        supImprimeLinha(locLinha, "")

      End If

    Next

    supMontaLinha(locLinha, "---------------", 15, "D", locPosicaoValorDeducao)
    supImprimeLinha(locLinha, "")
    supMontaLinha(locLinha, "Total de Deduções.........", 30, "E", 20)
    supMontaLinha(locLinha, VB6Methods.Format6(locVlTotalDeducao, "#,###,###,##0.00", 0, 0), 15, "D", locPosicaoValorDeducao)
    supImprimeLinha(locLinha, "")

    ' Total revenue is recomputed by walking every snpResumo row. It uses ValorArrecadado in
    ' balance mode and ValorPrevisto otherwise.
    Dim locVlTotalReceita As Decimal = 0

    If Not snpResumo.EOF Then

      snpResumo.MoveFirst()
      Do While Not snpResumo.EOF

        If PeloBalanco Then
          locVlTotalReceita += snpResumo("ValorArrecadado").Value
        Else
          locVlTotalReceita += snpResumo("ValorPrevisto").Value
        End If

        snpResumo.MoveNext()

      Loop

      ' Rewinds the recordset so the summary printer that runs next starts at the first row.
      snpResumo.MoveFirst()

    End If

    supMontaLinha(locLinha, "---------------", 15, "D", locPosicaoValorDeducao)
    supImprimeLinha(locLinha, "")
    supMontaLinha(locLinha, "Total da Receita Líquida..", 30, "E", 20)
    ' Example: a summary total of 10,000.00 and deductions of 1,200.00 print 8,800.00.
    supMontaLinha(locLinha, VB6Methods.Format6(locVlTotalReceita - locVlTotalDeducao, "####,###,###,##0.00", 0, 0), 17, "D", locPosicaoValorDeducao - 2)
    supImprimeLinha(locLinha, "")

  End Sub

  ''' <summary>
  ''' Appends one nature row to a deduction group. It grows Categorias by one with ReDim Preserve,
  ''' stores the code and value, indents the description by the level minus one blank (at most
  ''' three), and increments TotCategorias. Example: level 3 gives two leading blanks and level 6
  ''' gives three. Only level-1 rows add to vlTotal.
  ''' </summary>
  Private Sub CarregaDeducao(ByRef parDeducao As typDeducoes, ByVal parNivel As String, ByVal parDesc As String, ByVal parValor As Decimal, ByVal parNivelReceita As Short)

    Dim locposCarga As Short

    locposCarga = parDeducao.TotCategorias

    If parNivelReceita = 1 Then
      'utiliza-se esse critério pois temos registros na tabela composição da receita
      'com valores totais na raiz, porém, eles não vão para o saldo da receita, por isso
      'deve utilizar-se os níveis inferiores que são compostos pela raiz, caso contrário,
      'o valor será apresentado em duplicidade
      parDeducao.vlTotal += parValor
    End If

    ' After LimpaDeducoes the array already holds index 0. The first row therefore fills that
    ' slot, and later rows grow the array by one each.
    ReDim Preserve parDeducao.Categorias(locposCarga)

    parDeducao.Categorias(locposCarga).Nivel = parNivel
    parDeducao.Categorias(locposCarga).Desc = Space(If(parNivelReceita <= 4, parNivelReceita, 4) - 1) & parDesc
    parDeducao.Categorias(locposCarga).Valor = parValor

    parDeducao.TotCategorias = locposCarga + 1

  End Sub

  ''' <summary>
  ''' Queries deduction amounts per parent revenue nature, up to the selected level, and fills
  ''' arrDeducoes with one group per deduction kind. It then prints the groups through
  ''' ImprimeItensDeducoes. Balance mode sums the realised deduction columns. Initial-budget mode
  ''' derives planned deductions from Movimento rows using the locPrevisao fragments. Updated-budget
  ''' mode sums the planned deduction columns of the balance view. Errors are shown in a message
  ''' box.
  ''' </summary>
  Private Sub ImprimeDeducoes()

    Dim LocSQL As String
    Dim snpDeducoes As DAORecordset = Nothing
    Dim locCdNatureza As String = ""
    Dim locdsNatureza As String = ""

    Try

      LocSQL = "SELECT NAT.cdNaturezaReceita, NAT.dsNaturezaReceita, NAT.nrNivelReceita "

      If PeloBalanco Then

        LocSQL = LocSQL & " , SUM(vlDedRenuncia) AS Renuncia"
        LocSQL = LocSQL & " , SUM(vlDedRestituicao) AS Restituicao"
        LocSQL = LocSQL & " , SUM(vlDedDescontoConcedido) AS DescontoConcedido"
        LocSQL = LocSQL & " , SUM(vlDedCompensacao) AS Compensacao"
        LocSQL = LocSQL & " , SUM(vlDedOutrasDeducoes) AS OutrasDeducoes"
        LocSQL = LocSQL & " , SUM(vlDedFUNDEB) AS FUNDEB"
        LocSQL = LocSQL & " , SUM(vlDedRetificacao) AS Retificacao"


        LocSQL = LocSQL & " FROM DATAVIEW_RECEITA Receita , DATAVIEW_SALDO_RECEITA SaldoReceita"

      ElseIf PeloOrcamentoInicial Then

        ' coalesce turns an empty sum into 0, so the later non-zero tests always compare a number.
        LocSQL = LocSQL & " , 0+coalesce(SUM(vlPrevDedRenuncia),0) AS Renuncia"
        LocSQL = LocSQL & " , 0+coalesce(SUM(vlPrevDedRestituicao),0) AS Restituicao"
        LocSQL = LocSQL & " , 0+coalesce(SUM(vlPrevDedDescontoConcedido),0) AS DescontoConcedido"
        LocSQL = LocSQL & " , 0+coalesce(SUM(vlPrevDedCompensacao),0) AS Compensacao"
        LocSQL = LocSQL & " , 0+coalesce(SUM(vlPrevDedOutrasDeducoes),0) AS OutrasDeducoes"
        LocSQL = LocSQL & " , 0+coalesce(SUM(vlPrevDedFUNDEB),0) AS FUNDEB"
        LocSQL = LocSQL & " , 0+coalesce(SUM(vlPrevDedRetificacao),0) AS Retificacao"

        ' Builds the balance inline. The inner select keeps deduction and deduction-reversal
        ' movements and negates the value where SqlReceitaAtualizada holds. The middle select
        ' routes each value into one of seven columns by its locPrevisao condition.
        LocSQL = LocSQL & " FROM DATAVIEW_RECEITA receita, "
        LocSQL = LocSQL & " ( SELECT cdReceita , cdUnidadeGestora , cdTipoMovimento , cdHistoricoSistema , DtMovimento "
        LocSQL = LocSQL & " , (IIF(" & locPrevisao.SqlDedRenuncia & ",vlMovimento,0)) AS vlPrevDedRenuncia"
        LocSQL = LocSQL & " , (IIF(" & locPrevisao.SqlDedRestituicoes & ",vlMovimento,0)) AS vlPrevDedRestituicao"
        LocSQL = LocSQL & " , (IIF(" & locPrevisao.SqlDedDescontos & ",vlMovimento,0)) AS vlPrevDedDescontoConcedido"
        LocSQL = LocSQL & " , (IIF(" & locPrevisao.SqlDedCompensacoes & ",vlMovimento,0)) AS vlPrevDedCompensacao"
        LocSQL = LocSQL & " , (IIF(" & locPrevisao.SqlDedOutras & ",vlMovimento,0)) AS vlPrevDedOutrasDeducoes"
        LocSQL = LocSQL & " , (IIF(" & locPrevisao.SqlDedFUNDEB & ",vlMovimento,0)) AS vlPrevDedFUNDEB"
        LocSQL = LocSQL & " , (IIF(" & locPrevisao.SqlDedRetificacoes & ",vlMovimento,0)) AS vlPrevDedRetificacao"
        LocSQL = LocSQL & " FROM "
        LocSQL = LocSQL & "  ( SELECT cdReceita , cdUnidadeGestora , cdTipoMovimento , cdHistoricoSistema "
        LocSQL = LocSQL & "    ,DtMovimento  "
        LocSQL = LocSQL & "    ,IIF(" & locPrevisao.SqlReceitaAtualizada & ",vlMovimento *-1,vlMovimento) AS vlMovimento"
        LocSQL = LocSQL & "    FROM  Movimento "
        LocSQL = LocSQL & "    WHERE  " & locPrevisao.SqlDeducao & " OR " & locPrevisao.SqlDeducaoEstorno
        LocSQL = LocSQL & "  )preSaldoReceita ) SaldoReceita "

      Else

        LocSQL = LocSQL & " , SUM(vlPrevDedRenuncia) AS Renuncia"
        LocSQL = LocSQL & " , SUM(vlPrevDedRestituicao) AS Restituicao"
        LocSQL = LocSQL & " , SUM(vlPrevDedDescontoConcedido) AS DescontoConcedido"
        LocSQL = LocSQL & " , SUM(vlPrevDedCompensacao) AS Compensacao"
        LocSQL = LocSQL & " , SUM(vlPrevDedOutrasDeducoes) AS OutrasDeducoes"
        LocSQL = LocSQL & " , SUM(vlPrevDedFUNDEB) AS FUNDEB"
        LocSQL = LocSQL & " , SUM(vlPrevDedRetificacao) AS Retificacao"

        LocSQL = LocSQL & " FROM DATAVIEW_RECEITA Receita , DATAVIEW_SALDO_RECEITA SaldoReceita"

      End If

      ' Joins through the hierarchy table so that each receita's values are grouped under the
      ' parent natures NAT listed there. Only parents up to the level typed in mskcdNivel are
      ' kept.
      LocSQL = LocSQL & " , " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita HIE "
      LocSQL = LocSQL & " , DATAVIEW_NATUREZA_RECEITA NAT "
      LocSQL = LocSQL & " WHERE Receita.cdReceita = SaldoReceita.cdReceita"
      LocSQL = LocSQL & " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "
      LocSQL = LocSQL & " AND Receita.idNaturezaReceita = HIE.idNaturezaReceita"
      LocSQL = LocSQL & " AND NAT.idNaturezaReceita = HIE.idNaturezaReceitaPai"
      LocSQL = LocSQL & " AND NAT.NRNIVELRECEITA <= " & Val(mskcdNivel.Text)

      '+++ Obsoleto, pois saldo receita já guarda saldo por UG
      If Not clsGrupoUnidadeGestora.Consolidado Then

        LocSQL = LocSQL & " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

      End If

      LocSQL = LocSQL & " AND month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text)
      ' Keeps only receitas whose first code level is 1, 2, 7 or 8.
      LocSQL = LocSQL & " AND dbo.funretornanivel(Receita.cdNaturezaReceita,1) IN (1,2,7,8)"
      ' Keeps only rows in which at least one deduction column is non-zero.
      LocSQL = LocSQL & " AND ("

      If PeloBalanco Then

        LocSQL = LocSQL & "  vlDedRenuncia <> 0 "
        LocSQL = LocSQL & "  OR vlDedRestituicao <> 0"
        LocSQL = LocSQL & "  OR vlDedDescontoConcedido <> 0"
        LocSQL = LocSQL & "  OR vlDedCompensacao <> 0"
        LocSQL = LocSQL & "  OR vlDedOutrasDeducoes <> 0"
        LocSQL = LocSQL & "  OR vlDedFUNDEB <> 0"
        LocSQL = LocSQL & "  OR vlDedRetificacao <> 0 )"

      Else

        LocSQL = LocSQL & "  vlPrevDedRenuncia <> 0 "
        LocSQL = LocSQL & "  OR vlPrevDedRestituicao <> 0"
        LocSQL = LocSQL & "  OR vlPrevDedDescontoConcedido <> 0"
        LocSQL = LocSQL & "  OR vlPrevDedCompensacao <> 0"
        LocSQL = LocSQL & "  OR vlPrevDedOutrasDeducoes <> 0"
        LocSQL = LocSQL & "  OR vlPrevDedFUNDEB <> 0"
        LocSQL = LocSQL & "  OR vlPrevDedRetificacao <> 0 )"

      End If

      LocSQL = LocSQL & " GROUP BY "
      LocSQL = LocSQL & " NAT.cdNaturezaReceita, NAT.dsNaturezaReceita, NAT.nrNivelReceita "
      LocSQL = LocSQL & " ORDER BY "
      LocSQL = LocSQL & " NAT.cdNaturezaReceita "

      If supConsultaSQL(LocSQL, 0, glbDatabaseMvtoODBC, snpDeducoes) Then
        LimpaDeducoes()
        ' Slot order differs from column order: FUNDEB goes to slot 3 and compensations to slot 4.
        ' The loop below follows the same mapping.
        arrDeducoes(0).Desc = "(-) Dedução de Receita - Renúncia"
        arrDeducoes(1).Desc = "(-) Dedução de Receita - Restituições"
        arrDeducoes(2).Desc = "(-) Dedução de Receita - Descontos Concedidos"
        arrDeducoes(3).Desc = "(-) Dedução de Receita para Formação do FUNDEB"
        arrDeducoes(4).Desc = "(-) Dedução de Receita - Compensações"
        arrDeducoes(5).Desc = "(-) Dedução de Receita - Retificações"
        arrDeducoes(6).Desc = "(-) Dedução de Receita - Outras Deduções"

        snpValores.MoveLast(0)

        While Not snpDeducoes.EOF

          locCdNatureza = snpDeducoes("cdNaturezaReceita").Value
          locdsNatureza = snpDeducoes("dsNaturezaReceita").Value

          ' A nature with several kinds of deduction is added to several groups, once for each
          ' non-zero kind.
          If snpDeducoes("Renuncia").Value <> 0 Then
            CarregaDeducao(arrDeducoes(0), locCdNatureza, locdsNatureza, snpDeducoes("Renuncia").Value, snpDeducoes("nrNivelReceita").Value)
          End If

          If snpDeducoes("Restituicao").Value <> 0 Then
            CarregaDeducao(arrDeducoes(1), locCdNatureza, locdsNatureza, snpDeducoes("Restituicao").Value, snpDeducoes("nrNivelReceita").Value)
          End If

          If snpDeducoes("DescontoConcedido").Value <> 0 Then
            CarregaDeducao(arrDeducoes(2), locCdNatureza, locdsNatureza, snpDeducoes("DescontoConcedido").Value, snpDeducoes("nrNivelReceita").Value)
          End If

          If snpDeducoes("FUNDEB").Value <> 0 Then
            CarregaDeducao(arrDeducoes(3), locCdNatureza, locdsNatureza, snpDeducoes("FUNDEB").Value, snpDeducoes("nrNivelReceita").Value)
          End If

          If snpDeducoes("Compensacao").Value <> 0 Then
            CarregaDeducao(arrDeducoes(4), locCdNatureza, locdsNatureza, snpDeducoes("Compensacao").Value, snpDeducoes("nrNivelReceita").Value)
          End If

          If snpDeducoes("Retificacao").Value <> 0 Then
            CarregaDeducao(arrDeducoes(5), locCdNatureza, locdsNatureza, snpDeducoes("Retificacao").Value, snpDeducoes("nrNivelReceita").Value)
          End If

          If snpDeducoes("OutrasDeducoes").Value <> 0 Then
            CarregaDeducao(arrDeducoes(6), locCdNatureza, locdsNatureza, snpDeducoes("OutrasDeducoes").Value, snpDeducoes("nrNivelReceita").Value)
          End If

          snpDeducoes.MoveNext()

        End While

        snpDeducoes.Close()

        ImprimeItensDeducoes()

      End If

    Catch ex As Exception
      supSMsgBox("O seguinte erro aconteceu na Sub: ImprimeDeducoes " & vbNewLine & vbNewLine & vbNewLine &
                 supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), vbCritical)
    End Try

  End Sub

  ''' <summary>
  ''' Prints the two column-heading rows. Every position is offset by the length of the current
  ''' snpValores cdNaturezaReceita, so the recordset must be on a row when this is called.
  ''' 'Natureza' sits above 'Da Receita' in the same right-aligned column. The extra blank line is
  ''' optional so that the continuation header after a wrapped description can omit it.
  ''' </summary>
  Private Sub ImprimeNomesColunas(ByVal parPulaLinhaAdicional As Boolean)

    supMontaLinha(locLinha, "Natureza", 15, "D", VB6Methods.Len6(snpValores("cdNaturezaReceita").Value) + 86)
    supImprimeLinha(locLinha, "<N>")
    locLinha = VB6Methods.String6(132, " ")

    supMontaLinha(locLinha, "Código", VB6Methods.Len6(snpValores("cdNaturezaReceita").Value), "E", 1)
    supMontaLinha(locLinha, "Especificação", VB6Methods.Len6(snpValores("cdNaturezaReceita").Value), "E", VB6Methods.Len6(snpValores("cdNaturezaReceita").Value) + 2)
    supMontaLinha(locLinha, "Desdobramento", 15, "E", VB6Methods.Len6(snpValores("cdNaturezaReceita").Value) + 52)
    supMontaLinha(locLinha, "Fonte", 15, "E", VB6Methods.Len6(snpValores("cdNaturezaReceita").Value) + 78)
    supMontaLinha(locLinha, "Da Receita", 15, "D", VB6Methods.Len6(snpValores("cdNaturezaReceita").Value) + 86)

    supImprimeLinha(locLinha, "<N>")
    locLinha = VB6Methods.String6(132, " ")

    If parPulaLinhaAdicional Then

      supImprimeLinha(locLinha, "")

    End If

  End Sub

  ''' <summary>
  ''' Prints the whole report from the already opened snpValores and snpResumo. It resets the
  ''' accumulators, builds the period caption and page header, and prints one line per nature row
  ''' with indentation by level. Long descriptions are wrapped, and per-source subtotals are added
  ''' when listing by source. Then come the grand total, deductions and summary, then the additional
  ''' information or closing comment, the footer and finalisation. The mode flags and
  ''' PorFonteRecurso must be set beforehand.
  ''' </summary>
  Private Sub ImprimeAnexo2()

    Dim LocDescrPosicao As Short
    Dim locValorPosicao As Short
    Dim locNumeroPagina As String
    Dim locDescricao As Short
    Dim locPosicaoFonteRecurso As Short = 0
    Dim locPosicaoValorFonte As Short = 0

    Dim locUG As Integer

    locUG = CInt(Val(mskcdUG.Text))

    ' The accumulators are form fields, so they are cleared here to keep values from a previous
    ' run out of the totals.
    locFonteRecurso = 0

    locvlPrevisto = 0
    locvlArrecadado = 0

    SubTotalPrevisto = 0
    SubTotalReceita = 0
    SubTotalArrecadado = 0
    TotalPrevisto = 0
    TotalArrecadado = 0
    TotalReceita = 0

    locSubTotal = 0
    locTotalGeral = 0
    locTotalGeralFonte = 0
    locVlCalculo = 0

    ' Preenchendo o campo "exercício" do cabeçalho
    ' -------------------------------------------

    If PeloOrcamentoInicial Then

      ' Initial budget ignores the months and always uses the whole-year caption.
      locExercicio = "Exercício"

    ElseIf Val(mskdtMesInicial.Text) = Val(mskDtMesFinal.Text) Then

      ' The same start and end month prints the month name.
      locExercicio = Trim(funMesExtenso(CShort(Val(mskDtMesFinal.Text))))


    ElseIf Val(mskdtMesInicial.Text) = 1 And Val(mskDtMesFinal.Text) = 3 Then

      locExercicio = "1º Trimestre"

    ElseIf Val(mskdtMesInicial.Text) = 4 And Val(mskDtMesFinal.Text) = 6 Then

      locExercicio = "2º Trimestre"

    ElseIf Val(mskdtMesInicial.Text) = 7 And Val(mskDtMesFinal.Text) = 9 Then

      locExercicio = "3º Trimestre"

    ElseIf Val(mskdtMesInicial.Text) = 10 And Val(mskDtMesFinal.Text) = 12 Then

      locExercicio = "4º Trimestre"

    ElseIf Val(mskdtMesInicial.Text) = 1 And Val(mskDtMesFinal.Text) = 12 Then

      locExercicio = "Exercício"

    Else

      ' Example: months 2 to 5 give 'Meses 2-5'.
      locExercicio = "Meses " & Val(mskdtMesInicial.Text) & "-" & Val(mskDtMesFinal.Text)

    End If

    locDescricao = 0

    Dim locDtMovimentoInicial As DateTime
    Dim locDtMovimentoFinal As DateTime

    ' Period bounds default to January and December when the month fields are empty. They feed the
    ' publication call and the additional-information call.
    locDtMovimentoInicial = fugRetornaPrimeiroDiaMes(VB6Methods.CDate6("01/" & If(mskdtMesInicial.Text <> "", mskdtMesInicial.Text, "1") & "/" & glbExercicio))
    locDtMovimentoFinal = fugRetornaUltimoDiaMes(VB6Methods.CDate6("01/" & If(mskDtMesFinal.Text <> "", mskDtMesFinal.Text, "12") & "/" & glbExercicio))

    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

    ' Imprimindo o cabeçalho
    ' ----------------------

    locExercicio = Trim(locExercicio) & " de " & Year(glbDtMovimento)
    ' Example: months 4 to 6 give '2º Trimestre', then ' de ' with the movement year, then the
    ' Anexo 2 suffix.
    locExercicio += " - Anexo 2, da Lei 4.320/64"

    ' Header control string. It contains the state name, city name and caption in <@ @> groups,
    ' the first page number padded to six digits (1 becomes 000001), and the top and left margins
    ' padded to two digits. '<SR>' is appended when the configuration says not to print the
    ' footer.
    locNumeroPagina = "<@ " & glbnmEstado & "@><@ " & glbnmPrefeitura & "@><@ " & locExercicio & "@>" & "<PAG:" & VB6Methods.Format6(Val(mskNrPaginaInicial.Text), "000000", 0, 0) & ">" & "<MS:" & VB6Methods.Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00", 0, 0) & "> <ME:" & VB6Methods.Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00", 0, 0) & ">" & "<1/6>" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")
    locNumeroPagina = fugPublicaTB(locNumeroPagina, glbExercicio, 4, 6, 2, locDtMovimentoInicial, locDtMovimentoFinal, CShort(mskcdUG.Text))

    ' If either call fails, the report stops and the mouse pointer is restored.
    If Not (FugPublicarAssinantesRelatorio(loccdRelatorio, locUG, enuTipoSaidaRelatorio.enuTexto, locNumeroPagina)) Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub

    If Not supInicializaRelatorio(loccdRelatorio, locNumeroPagina, Nothing) Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub

    ' With no detail rows, the totals, deductions and summary are skipped. Only two blank lines
    ' come before the closing sections.
    If snpValores.EOF Then

      locLinha = VB6Methods.String6(132, " ")
      supImprimeLinha(locLinha, "")
      supImprimeLinha(locLinha, "")

    Else

      ' Starts from the first row's source so that the first row is not taken as a source change.
      If PorFonteRecurso Then

        locFonteRecurso = snpValores("cdFonteRecurso").Value

      End If

      While Not snpValores.EOF

        ' Cancelling stops the row loop, but the totals and closing sections still run.
        If glbRelatorioCancelado Then Exit While
        locLinha = VB6Methods.String6(132, " ")

        ' On each new page this prints the UG line and column headings, recomputes the deduction
        ' value column, and repeats the current source heading when listing by source.
        If glbSaltouPagina Then

          Call ImprimeUG()
          Call ImprimeNomesColunas(True)

          locPosicaoValorDeducao = VB6Methods.Len6(snpValores("cdNaturezaReceita").Value) + 55

          If PorFonteRecurso Then

            Call ImprimeFonteRecurso()

            supImprimeLinha(locLinha, "")

          End If

        End If

        ' locDescricao is a Short used as a flag. A blank line goes before a level-1 or level-2
        ' row only when a level-2 row was printed since the last level-1 row.
        If snpValores("nrNivel").Value = 1 Then

          If locDescricao Then

            supImprimeLinha(locLinha, "")

          End If

          locDescricao = 0

        ElseIf snpValores("nrNivel").Value = 2 Then

          If locDescricao Then

            supImprimeLinha(locLinha, "")

          End If

          locDescricao = True

        End If

        locVlCalculo = snpValores("vlReceita").Value

        If PorFonteRecurso Then

          'Mudou a fonte de recurso?
          If locFonteRecurso <> snpValores("cdFonteRecurso").Value Then

            locFonteRecurso = snpValores("cdFonteRecurso").Value

            ' The finished source's subtotal is printed at the level-1 value column. A new page
            ' then starts with headings for the next source.
            Call ImprimeSubTotais(locPosicaoValorFonte)

            supNovaPagina()
            ImprimeNomesColunas(True)

            Call ImprimeFonteRecurso()

            Dim locLinhaBrancoTemp As String = ""
            supImprimeLinha(locLinhaBrancoTemp, "")

          End If

        End If

        ' Only level-1 values enter SubTotalReceita. Deeper rows are parts of a level-1 row
        ' already credited through the hierarchy join.
        If snpValores("NrNivel").Value = 1 Then

          SubTotalReceita += locVlCalculo

        End If

        supMontaLinha(locLinha, snpValores("cdNaturezaReceita").Value, VB6Methods.Len6(glbMascaraReceita), "D", 1)

        ' Layout by level: level 1 places the description at code length + 2 and the value at +
        ' 85. Levels 2 and 3 use + 3 and + 4 with the value at + 68. Deeper levels use + 5 with
        ' the value at + 50. Level-1 positions are kept for the subtotal and grand-total lines.
        Select Case snpValores("NrNivel").Value

          Case 1

            LocDescrPosicao = VB6Methods.Len6(snpValores("cdNaturezaReceita").Value) + 2
            locValorPosicao = VB6Methods.Len6(snpValores("cdNaturezaReceita").Value) + 85

            locPosicaoFonteRecurso = LocDescrPosicao
            locPosicaoValorFonte = locValorPosicao

          Case 2

            LocDescrPosicao = VB6Methods.Len6(snpValores("cdNaturezaReceita").Value) + 3
            locValorPosicao = VB6Methods.Len6(snpValores("cdNaturezaReceita").Value) + 68

          Case 3

            LocDescrPosicao = VB6Methods.Len6(snpValores("cdNaturezaReceita").Value) + 4
            locValorPosicao = VB6Methods.Len6(snpValores("cdNaturezaReceita").Value) + 68

          Case Else

            LocDescrPosicao = VB6Methods.Len6(snpValores("cdNaturezaReceita").Value) + 5
            locValorPosicao = VB6Methods.Len6(snpValores("cdNaturezaReceita").Value) + 50

        End Select

        ' Descriptions of up to 40 characters fit on one line. Longer ones are split by the loop
        ' below.
        If VB6Methods.Len6(snpValores("dsNaturezaReceita").Value) < 41 Then

          supMontaLinha(locLinha, snpValores("dsNaturezaReceita").Value, 40, "E", LocDescrPosicao)

        Else

          Dim locIndiceInicial As Short
          Dim locIndiceFinal As Short
          Dim locPosicaoBraco As Short

          Dim locIndiceLimiteBranco As Short

          locIndiceInicial = 1
          locIndiceFinal = 0
          locIndiceLimiteBranco = 0

          ' Each pass scans back from locIndiceInicial + 41 for a blank or the end of the text. If
          ' more than 15 non-blank characters are passed first, it cuts at locIndiceInicial + 47
          ' instead. Example from 1: a blank at 42 prints characters 1 to 41 and the next piece
          ' starts at 43. With no blank from 27 to 42, it prints 47 characters and restarts at 48.
          Do While locIndiceFinal < VB6Methods.Len6(snpValores("dsNaturezaReceita").Value)

            locIndiceFinal = locIndiceInicial + 41

            'Calcula posição do branco mais próximo.
            'o branco é calculado retroativamente, ou seja, busca-se regressivamente
            'até o ponto em que o Feeder alterou. 
            'Ao encontrar um branco, ele é considerado como o fim do Fed

            locIndiceLimiteBranco = 0

            For locPosicaoBraco = locIndiceFinal To 1 Step -1

              If Mid(snpValores("dsNaturezaReceita").Value, locPosicaoBraco, 1) = " " Or Mid(snpValores("dsNaturezaReceita").Value, locPosicaoBraco, 1) = "" Then

                'é o fim do feed
                Exit For

              Else

                locIndiceLimiteBranco += 1

                If locIndiceLimiteBranco > 15 Then

                  locPosicaoBraco = locIndiceInicial + 47

                  Exit For

                End If

              End If

            Next

            ' The piece is placed at the description column. The last piece stays in locLinha and
            ' shares its line with the value printed after the loop.
            supMontaLinha(locLinha, Mid(snpValores("dsNaturezaReceita").Value, locIndiceInicial, locPosicaoBraco - locIndiceInicial), locPosicaoBraco - locIndiceInicial, "E", LocDescrPosicao)

            ' Only non-final pieces are printed here. After a page break, the UG and the headings
            ' are printed again without the extra blank line.
            If locIndiceFinal < VB6Methods.Len6(snpValores("dsNaturezaReceita").Value) Then

              supImprimeLinha(locLinha, "")

              If glbSaltouPagina Then

                Call ImprimeUG()
                Call ImprimeNomesColunas(False)

              End If

            End If

            ' A forced cut did not consume a blank, so the next piece starts at the cut itself.
            ' Otherwise it starts after the blank.
            If locIndiceLimiteBranco > 15 Then

              locIndiceInicial = locPosicaoBraco

            Else

              locIndiceInicial = locPosicaoBraco + 1

            End If

          Loop

        End If

        supMontaLinha(locLinha, VB6Methods.Format6(locVlCalculo, "####,###,###,##0.00", 0, 0), 16, "D", locValorPosicao)
        supImprimeLinha(locLinha, "")

        snpValores.MoveNext()

      End While

      ' Blank line between the detail rows and the totals.
      Call supImprimeLinha("", "")


      ' Falls back to the last description column when no level-1 row was printed.
      If locPosicaoFonteRecurso = 0 Then locPosicaoFonteRecurso = LocDescrPosicao
      ' The order matters: final source subtotal, then grand total, then deductions (which also
      ' fill arrDeducoes), then the summary that reads those groups.
      Call ImprimeSubTotais(locPosicaoValorFonte)
      ImprimeTotalGeral(locPosicaoFonteRecurso, locPosicaoValorFonte)
      ImprimeDeducoes()

      If PorFonteRecurso Then

        Call ImprimeResumoPorFonte()

      Else

        Call ImprimeResumo()

      End If

    End If

    ' When the additional-information call returns False, the configured closing comment is
    ' printed instead.
    If Not fugImprimeInformacaoAdicionalRelatorio(CShort(locUG), loccdRelatorio, 1,
                                                  fugRetornaPrimeiroDiaMes(VB6Methods.CDate6("01/" & If(mskdtMesInicial.Text <> "", mskdtMesInicial.Text, "1") & "/" & glbExercicio)),
                                                  fugRetornaUltimoDiaMes(VB6Methods.CDate6("01/" & If(mskDtMesFinal.Text <> "", mskDtMesFinal.Text, "12") & "/" & glbExercicio)),
                                                  0, 0, Nothing, 0, CType(1, enuOrientacao), False, 0, 0, #12/31/1899#) Then
      Call ImprimeComentarioFinal()
    End If

    ' Footer and finalisation run whether or not there were detail rows.
    ImprimeRodapeRelatorioRel()
    supFinalizaRelatorio(Nothing)

    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

  End Sub

  ''' <summary>
  ''' Header repeated on each page of the source summary: UG, title, column titles and the current
  ''' source name. A name longer than 40 characters is wrapped at 90 characters from column 26 with
  ''' the '&lt;N&gt;' tag. A shorter name is placed at column 27.
  ''' </summary>
  Private Sub ImprimeCabecalhoResumoFonte()

    locLinha = VB6Methods.String6(132, " ")
    supImprimeLinha(locLinha, "")

    Call ImprimeUG()

    supMontaLinha(locLinha, "R E S U M O", 15, "E", 40)
    supImprimeLinha(locLinha, "<N>")
    locLinha = VB6Methods.String6(132, " ")
    supImprimeLinha(locLinha, "")
    supImprimeLinha(locLinha, "")

    supMontaLinha(locLinha, "Fonte de Recursos", 17, "E", 27)
    supMontaLinha(locLinha, "Total", 5, "E", 107)
    supImprimeLinha(locLinha, "<N>")
    supImprimeLinha(locLinha, "")

    If VB6Methods.Len6(funBuscaFonteRecurso(locFonteRecurso, False, False, 0, "")) > 40 Then

      supImprimeLinha(locLinha, "<CR>")

      subWordWrapString(funBuscaFonteRecurso(locFonteRecurso, False, False, 0, ""), 90, 26, True, True)

    Else

      supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(locFonteRecurso, False, False, 0, ""), 1, 40), 40, "E", 27)
      supImprimeLinha(locLinha, "<N>")

    End If

  End Sub

  ''' <summary>
  ''' Prints up to three configured closing comments after NumeroLinhasSalto blank lines, all at one
  ''' start column derived from the longest. The column is 1 + (6 - Int(length / 20)) * 10. A
  ''' longest comment of 45 characters gives Int(2.25) = 2 and column 41; one of 19 characters gives
  ''' column 61.
  ''' </summary>
  Private Sub ImprimeComentarioFinal()

    If Trim(ConfiguracaoRelatorio.Comentario1) = "" And Trim(ConfiguracaoRelatorio.Comentario2) = "" And Trim(ConfiguracaoRelatorio.Comentario3) = "" Then Exit Sub

    Dim I As Short
    Dim locTamMaior As Short
    Dim LocPosicao As Short
    Dim locComentario As String

    For I = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto

      locComentario = " "

      supImprimeLinha(locComentario, "")

    Next I

    'Encontra o maior Tamanho
    locTamMaior = VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario1))
    locTamMaior = If(locTamMaior > VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)), locTamMaior, VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)))
    locTamMaior = If(locTamMaior > VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)), locTamMaior, VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)))

    'Encontra a posição inicial (mais a direita o possível)
    'Considerando 20 caracteres a mais por linha
    LocPosicao = 1 + ((6 - Int(locTamMaior / 20)) * 10)

    'Verifica se tem necessidade de pular uma página
    If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then

      ' A form feed (Chr(12)) forces a new page when fewer lines remain than the comments need.
      ' Three lines are needed when the second and third comments are set, two when only the
      ' second is.
      If glbLinhasRestantes < 3 Then

        locComentario = Chr(12)

        supImprimeLinha(locComentario, "")

      End If

    ElseIf Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then

      If glbLinhasRestantes < 2 Then

        locComentario = Chr(12)

        supImprimeLinha(locComentario, "")

      End If

    End If

    'Primeira linha
    If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then

      locLinha = VB6Methods.String6(132, " ")

      ' The start column adds the comment's leading blanks (RTrim length minus Trim length). For
      ' example, '  Foo' lands two columns to the right of the others.
      supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario1)), "E", LocPosicao + (VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario1))))

      supImprimeLinha(locLinha, "")

    End If

    'Segunda linha
    If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then

      locLinha = VB6Methods.String6(132, " ")

      supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario2)), "E", LocPosicao + (VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario2))))

      supImprimeLinha(locLinha, "")

    End If

    'Terceira linha
    If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then

      locLinha = VB6Methods.String6(132, " ")

      supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario3)), "E", LocPosicao + (VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario3))))

      supImprimeLinha(locLinha, "")

    End If

  End Sub

  ' Imprimindo Resumo
  ' -----------------

  Private Sub ImprimeFonteRecurso()

    ' Prints the source code, formatted with glbMascaraFonteRecurso, at column 8. For names up to
    ' 40 characters, the name follows on the same line at column 15. Longer names end the line
    ' first and are wrapped at 90 characters from column 14.
    supMontaLinha(locLinha, VB6Methods.Format6(locFonteRecurso, glbMascaraFonteRecurso, 0, 0), 5, "D", 8) 'Alterado de '4' para '5' para ajustar o leiaute do relatório

    If VB6Methods.Len6(funBuscaFonteRecurso(locFonteRecurso, False, False, 0, "")) > 40 Then

      supImprimeLinha(locLinha, "<CR>")
      subWordWrapString(funBuscaFonteRecurso(locFonteRecurso, False, False, 0, ""), 90, 14, True, True)

    Else


      supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(locFonteRecurso, False, False, 0, ""), 1, 40), 40, "E", 15)
      supImprimeLinha(locLinha, "<N>")

    End If

  End Sub

  ''' <summary>
  ''' Summary by economic category, used when not listing by source. It starts a new page and prints
  ''' one line per snpResumo row with the category name and value. A category total is printed
  ''' through ImprimeSubTotalResumo at each change of CategoriaNivel1. Then come the grand total,
  ''' the deduction groups and, when deductions exist, the net revenue. Rows with a zero value are
  ''' composed but not printed.
  ''' </summary>
  Private Sub ImprimeResumo()

    If Not snpResumo.EOF Then

      ' Seeds the current category from the first row so the first row does not trigger a category
      ' total.
      locNivel1 = snpResumo("CategoriaNivel1").Value

    End If

    ' The summary always starts on a new page. The UG line is printed when that page break is
    ' reported.
    supNovaPagina()

    If glbSaltouPagina Then

      ImprimeUG()

    End If

    locLinha = VB6Methods.String6(132, " ")
    supMontaLinha(locLinha, "R e s u m o", 15, "E", 15)
    supImprimeLinha(locLinha, "<N>")
    locLinha = VB6Methods.String6(132, " ")
    supImprimeLinha(locLinha, "")
    supImprimeLinha(locLinha, "")

    Do While Not snpResumo.EOF

      If glbRelatorioCancelado Then Exit Do

      If locNivel1 <> snpResumo("CategoriaNivel1").Value Then

        ImprimeSubTotalResumo()

      End If

      locdsCatEconomica = funBuscaCatEconomica(snpResumo("CategoriaNivel1").Value, snpResumo("CategoriaNivel2").Value, 0, 0, 0, 0, 0, 0, False, #12/31/1899#, 0, False)

      If locdsCatEconomica = "" Then

        supMontaLinha(locLinha, "Não Cadastrado", 37, "E", 15)

      Else

        supMontaLinha(locLinha, Strings.Left(locdsCatEconomica, 40), 40, "E", 15)

      End If

      If (PeloOrcamentoInicial OrElse PeloOrcamentoAtualizado) Then

        supMontaLinha(locLinha, VB6Methods.Format6(snpResumo("ValorPrevisto").Value, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
        ' Null values are summed as zero.
        locSubTotal += If(IsNull(snpResumo("ValorPrevisto").Value), 0, snpResumo("ValorPrevisto").Value)

      ElseIf PeloBalanco Then

        supMontaLinha(locLinha, VB6Methods.Format6(snpResumo("ValorArrecadado").Value, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
        locSubTotal += If(IsNull(snpResumo("ValorArrecadado").Value), 0, snpResumo("ValorArrecadado").Value)

      End If

      If (PeloOrcamentoInicial OrElse PeloOrcamentoAtualizado) Then

        If snpResumo("ValorPrevisto").Value <> 0 Then supImprimeLinha(locLinha, "")

      Else

        If snpResumo("ValorArrecadado").Value <> 0 Then supImprimeLinha(locLinha, "")

      End If

      snpResumo.MoveNext()

    Loop

    ' Closes the last category, adding its subtotal into locTotalGeral before the grand total is
    ' printed.
    ImprimeSubTotalResumo()

    supImprimeLinha(locLinha, "")

    supMontaLinha(locLinha, "--------------------", 20, "D", 72)
    supImprimeLinha(locLinha, "")

    supMontaLinha(locLinha, "Total Geral", 40, "D", 13)
    supMontaLinha(locLinha, VB6Methods.Format6(locTotalGeral, "#####,###,###,##0.00", 0, 0), 20, "D", 72)

    supImprimeLinha(locLinha, "<N>")

    Dim locTotalDeduzido As Decimal = 0
    ' Sum of the deduction groups filled by ImprimeDeducoes earlier in ImprimeAnexo2.
    locTotalDeduzido = ImprimeResumoDeducoes()

    If locTotalDeduzido <> 0 Then

      supMontaLinha(locLinha, "--------------------", 20, "D", 72)
      supImprimeLinha(locLinha, "")
      supMontaLinha(locLinha, "Total da Receita Líquida", 40, "E", 13)
      supMontaLinha(locLinha, VB6Methods.Format6(locTotalGeral - locTotalDeduzido, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
      supImprimeLinha(locLinha, "<N>")

    End If

  End Sub

  ''' <summary>
  ''' Summary split by funding source. For each source it prints category lines under 'RECEITAS
  ''' CORRENTES' and the other category headings, 'Soma' subtotals, the source total, and the
  ''' source's deduction and net lines. Each amount also goes into the category subtotal, the source
  ''' total and one of four category totals. The closing general summary prints those four totals,
  ''' the grand total, the deduction groups when deductions are enabled, and the net revenue after
  ''' both kinds of deduction.
  ''' </summary>
  Private Sub ImprimeResumoPorFonte()

    Dim locTotalDeduzido As Decimal = 0

    ' These totals are form fields, so each run starts them from zero.
    locVlTotalCorrentes = 0
    locVlTotalCapital = 0
    locvlTotalDeducao = 0
    locVlTotalCorrentesIntra = 0
    locVlTotalCapitalIntra = 0

    If Not snpResumo.EOF Then

      locFonteRecurso = snpResumo("FonteRecurso").Value
      locNivel1 = snpResumo("CategoriaNivel1").Value

    End If

    supNovaPagina()
    Call ImprimeCabecalhoResumoFonte()

    supMontaLinha(locLinha, "RECEITAS CORRENTES", 40, "E", 13)
    supImprimeLinha(locLinha, "")

    Do While Not snpResumo.EOF

      If glbRelatorioCancelado Then Exit Do

      ' New source: the previous source is closed with its total (ListaTotalFonte set), its
      ' deduction lines and a dashed rule. Then the new source name and the 'RECEITAS CORRENTES'
      ' heading are printed.
      If locFonteRecurso <> snpResumo("FonteRecurso").Value Then

        ListaTotalFonte = True
        Call ImprimeSubTotalFonte()

        ImprimeResumoFonteDeducao()
        locTotalFonte = 0

        locLinha = VB6Methods.String6(132, "-")
        supImprimeLinha(locLinha, "")

        locFonteRecurso = snpResumo("FonteRecurso").Value
        locNivel1 = snpResumo("CategoriaNivel1").Value

        If glbSaltouPagina Then

          Call ImprimeCabecalhoResumoFonte()

        ElseIf VB6Methods.Len6(funBuscaFonteRecurso(snpResumo("FonteRecurso").Value, False, False, 0, "")) > 40 Then

          supImprimeLinha(locLinha, "<CR>")

          subWordWrapString(funBuscaFonteRecurso(snpResumo("FonteRecurso").Value, False, False, 0, ""), 90, 26, True, True)

        Else

          supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(snpResumo("FonteRecurso").Value, False, False, 0, ""), 1, 40), 40, "E", 27)
          supImprimeLinha(locLinha, "<N>")

        End If

        If glbSaltouPagina Then Call ImprimeCabecalhoResumoFonte()
        supMontaLinha(locLinha, "RECEITAS CORRENTES", 40, "E", 13)
        supImprimeLinha(locLinha, "")

        If glbSaltouPagina Then Call ImprimeCabecalhoResumoFonte()

        ' When the new source's first category is not current revenue, a zero 'Soma' closes the
        ' empty current-revenue section before the matching heading is printed.
        If locNivel1 = enuCategoriaEconomicaTipoReceita.cdCategoriaNivel1.eReceitasCapital Then

          Call ImprimeSubTotalFonte()
          supMontaLinha(locLinha, "RECEITAS DE CAPITAL", 40, "E", 13)
          supImprimeLinha(locLinha, "")

          If glbSaltouPagina Then Call ImprimeCabecalhoResumoFonte()

        End If

        If locNivel1 = enuCategoriaEconomicaTipoReceita.cdCategoriaNivel1.eReceitasCorrentesINTRA Then

          Call ImprimeSubTotalFonte()
          supMontaLinha(locLinha, "RECEITAS CORRENTES INTRA", 40, "E", 13)
          supImprimeLinha(locLinha, "")

          If glbSaltouPagina Then Call ImprimeCabecalhoResumoFonte()

        End If

        If locNivel1 = enuCategoriaEconomicaTipoReceita.cdCategoriaNivel1.eReceitasDeCapitalINTRA Then

          Call ImprimeSubTotalFonte()
          supMontaLinha(locLinha, "RECEITAS DE CAPITAL INTRA", 40, "E", 13)
          supImprimeLinha(locLinha, "")

          If glbSaltouPagina Then Call ImprimeCabecalhoResumoFonte()

        End If

      End If

      ' Category change within a source: prints the subtotal of the previous category, then the
      ' heading of the new one.
      If locNivel1 <> snpResumo("CategoriaNivel1").Value Then

        Call ImprimeSubTotalFonte()

        If snpResumo("CategoriaNivel1").Value = enuCategoriaEconomicaTipoReceita.cdCategoriaNivel1.eReceitasCapital Then
          supMontaLinha(locLinha, "RECEITAS DE CAPITAL", 40, "E", 13)
        ElseIf snpResumo("CategoriaNivel1").Value = enuCategoriaEconomicaTipoReceita.cdCategoriaNivel1.eReceitasCorrentesINTRA Then
          supMontaLinha(locLinha, "RECEITAS CORRENTES INTRA", 40, "E", 13)
        ElseIf snpResumo("CategoriaNivel1").Value = enuCategoriaEconomicaTipoReceita.cdCategoriaNivel1.eReceitasDeCapitalINTRA Then
          supMontaLinha(locLinha, "RECEITAS DE CAPITAL INTRA", 40, "E", 13)
        End If

        supImprimeLinha(locLinha, "")
        If glbSaltouPagina Then Call ImprimeCabecalhoResumoFonte()

        locNivel1 = snpResumo("CategoriaNivel1").Value

      End If

      locdsCatEconomica = funBuscaCatEconomica(snpResumo("CategoriaNivel1").Value, snpResumo("CategoriaNivel2").Value, 0, 0, 0, 0, 0, 0, False, #12/31/1899#, 0, False)

      If locdsCatEconomica = "" Then

        supMontaLinha(locLinha, "Não Cadastrado", 37, "E", 15)

      Else

        supMontaLinha(locLinha, Strings.Left(locdsCatEconomica, 40), 40, "E", 15)

      End If

      If PeloOrcamentoInicial OrElse PeloOrcamentoAtualizado Then

        supMontaLinha(locLinha, VB6Methods.Format6(snpResumo("ValorPrevisto").Value, "#####,###,###,##0.00", 0, 0), 20, "D", 72)

        locSubTotal += If(IsNull(snpResumo("ValorPrevisto").Value), 0, snpResumo("ValorPrevisto").Value)

        locTotalFonte += If(IsNull(snpResumo("ValorPrevisto").Value), 0, snpResumo("ValorPrevisto").Value)

        ' Each value also feeds one of the four category totals for the general summary. Rows with
        ' any other category code reach only the subtotal and the source total.
        If snpResumo("CategoriaNivel1").Value = enuCategoriaEconomicaTipoReceita.cdCategoriaNivel1.eReceitasCorrentes Then
          locVlTotalCorrentes += snpResumo("ValorPrevisto").Value
        ElseIf snpResumo("CategoriaNivel1").Value = enuCategoriaEconomicaTipoReceita.cdCategoriaNivel1.eReceitasCapital Then
          locVlTotalCapital += snpResumo("ValorPrevisto").Value
        ElseIf snpResumo("CategoriaNivel1").Value = enuCategoriaEconomicaTipoReceita.cdCategoriaNivel1.eReceitasCorrentesINTRA Then
          locVlTotalCorrentesIntra += snpResumo("ValorPrevisto").Value
        ElseIf snpResumo("CategoriaNivel1").Value = enuCategoriaEconomicaTipoReceita.cdCategoriaNivel1.eReceitasDeCapitalINTRA Then
          locVlTotalCapitalIntra += snpResumo("ValorPrevisto").Value
        End If

      Else

        supMontaLinha(locLinha, VB6Methods.Format6(snpResumo("ValorArrecadado").Value, "#####,###,###,##0.00", 0, 0), 20, "D", 72)

        locSubTotal += If(IsNull(snpResumo("ValorArrecadado").Value), 0, snpResumo("ValorArrecadado").Value)

        locTotalFonte += If(IsNull(snpResumo("ValorArrecadado").Value), 0, snpResumo("ValorArrecadado").Value)

        If snpResumo("CategoriaNivel1").Value = enuCategoriaEconomicaTipoReceita.cdCategoriaNivel1.eReceitasCorrentes Then
          locVlTotalCorrentes += snpResumo("ValorArrecadado").Value
        ElseIf snpResumo("CategoriaNivel1").Value = enuCategoriaEconomicaTipoReceita.cdCategoriaNivel1.eReceitasCapital Then
          locVlTotalCapital += snpResumo("ValorArrecadado").Value
        ElseIf snpResumo("CategoriaNivel1").Value = enuCategoriaEconomicaTipoReceita.cdCategoriaNivel1.eReceitasCorrentesINTRA Then
          locVlTotalCorrentesIntra += snpResumo("ValorArrecadado").Value
        ElseIf snpResumo("CategoriaNivel1").Value = enuCategoriaEconomicaTipoReceita.cdCategoriaNivel1.eReceitasDeCapitalINTRA Then
          locVlTotalCapitalIntra += snpResumo("ValorArrecadado").Value
        End If

      End If

      If PeloOrcamentoInicial OrElse PeloOrcamentoAtualizado Then

        If snpResumo("ValorPrevisto").Value <> 0 Then supImprimeLinha(locLinha, "")

      Else

        If snpResumo("ValorArrecadado").Value <> 0 Then supImprimeLinha(locLinha, "")

      End If
      If glbSaltouPagina Then Call ImprimeCabecalhoResumoFonte()

      snpResumo.MoveNext()

    Loop

    ' If the last source ended in a capital category, its final 'Soma' line also carries the
    ' source total.
    If locNivel1 = enuCategoriaEconomicaTipoReceita.cdCategoriaNivel1.eReceitasCapital Or locNivel1 = enuCategoriaEconomicaTipoReceita.cdCategoriaNivel1.eReceitasDeCapitalINTRA Then

      ListaTotalFonte = True

    End If

    Call ImprimeSubTotalFonte()

    ' If the last source ended in a current-revenue category, an empty 'RECEITAS DE CAPITAL'
    ' section is printed and carries the source total.
    If locNivel1 = enuCategoriaEconomicaTipoReceita.cdCategoriaNivel1.eReceitasCorrentes Or locNivel1 = enuCategoriaEconomicaTipoReceita.cdCategoriaNivel1.eReceitasCorrentesINTRA Then

      supMontaLinha(locLinha, "RECEITAS DE CAPITAL", 40, "E", 13)
      supImprimeLinha(locLinha, "")

      ListaTotalFonte = True

      Call ImprimeSubTotalFonte()

    End If

    ' Deduction and net lines for the last source. The loop only prints these when the source
    ' changes.
    Call ImprimeResumoFonteDeducao()

    locTotalFonte = 0

    supImprimeLinha(locLinha, "")
    If glbSaltouPagina Then Call ImprimeCabecalhoResumoFonte()

    ' Rotina Imprime o resumo geral

    locLinha = VB6Methods.String6(132, "-")
    supImprimeLinha(locLinha, "")

    ' Starts a new page when fewer than 10 lines remain before the general summary.
    If glbLinhasRestantes < 10 Then

      supNovaPagina()

    End If

    supMontaLinha(locLinha, "Resumo Geral", 30, "E", 15)
    supImprimeLinha(locLinha, "")

    supMontaLinha(locLinha, "RECEITAS CORRENTES", 30, "E", 15)
    supMontaLinha(locLinha, VB6Methods.Format6(locVlTotalCorrentes, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
    supImprimeLinha(locLinha, "")

    ' Intra lines appear only when intra categories were queried, meaning the UG is below 9000 or
    ' the intra box is checked. The current-revenue intra line also needs the year test on
    ' glbDtMovimento to pass.
    If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = 1) Then

      supMontaLinha(locLinha, "RECEITAS CORRENTES INTRA", 40, "E", 15)
      supMontaLinha(locLinha, VB6Methods.Format6(locVlTotalCorrentesIntra, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
      supImprimeLinha(locLinha, "")

    End If

    supMontaLinha(locLinha, "RECEITAS DE CAPITAL", 30, "E", 15)
    supMontaLinha(locLinha, VB6Methods.Format6(locVlTotalCapital, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
    supImprimeLinha(locLinha, "")

    If Val(mskcdUG.Text) < 9000 Or chkIntra.Value = 1 Then

      supMontaLinha(locLinha, "RECEITAS DE CAPITAL INTRA", 40, "E", 15)
      supMontaLinha(locLinha, VB6Methods.Format6(locVlTotalCapitalIntra, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
      supImprimeLinha(locLinha, "")

    End If

    supImprimeLinha(locLinha, "")
    supMontaLinha(locLinha, "--------------------", 20, "D", 72)
    supImprimeLinha(locLinha, "")

    supMontaLinha(locLinha, "Total Geral", 12, "E", 45)
    supMontaLinha(locLinha, VB6Methods.Format6(locTotalGeral, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
    supImprimeLinha(locLinha, "<N>")
    supImprimeLinha(locLinha, "")

    ' Deduction groups count only when the global deduction setting enables them.
    If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then

      locTotalDeduzido = ImprimeResumoDeducoes()

    Else

      locTotalDeduzido = 0

    End If

    If locvlTotalDeducao <> 0 Or locTotalDeduzido <> 0 Then

      supMontaLinha(locLinha, "--------------------", 20, "D", 72)
      supImprimeLinha(locLinha, "")

      supMontaLinha(locLinha, "Total das Receita Líquida", 30, "E", 20)
      ' Example: a total of 10,000.00, source deductions of 300.00 and group deductions of 200.00
      ' give 9,500.00.
      supMontaLinha(locLinha, VB6Methods.Format6(locTotalGeral - locvlTotalDeducao - locTotalDeduzido, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
      supImprimeLinha(locLinha, "<N>")

    End If

  End Sub

  ''' <summary>
  ''' Prints 'Total da Fonte' with SubTotalReceita at the given column, adds it to TotalReceita and
  ''' zeroes it. The test (Not PorFonteRecurso) = False passes only when PorFonteRecurso holds True
  ''' (-1), so nothing happens when not listing by source.
  ''' </summary>
  Private Sub ImprimeSubTotais(ByVal parPosicaoValorTotal As Short)

    If (Not PorFonteRecurso) = False Then

      ' modIAEmpenhos
      locLinha = VB6Methods.String6(132, " ")

      supMontaLinha(locLinha, "Total da Fonte ...........", 30, "E", 50)

      supMontaLinha(locLinha, VB6Methods.Format6(SubTotalReceita, "#####,###,###,##0.00", 0, 0), 15, "D", parPosicaoValorTotal)
      supImprimeLinha(locLinha, "")

      Dim locLinhaBrancoTemp As String = ""
      supImprimeLinha(locLinhaBrancoTemp, "")

      TotalReceita += SubTotalReceita
      'Zerando as variáveis (sempre que imprimir os subtotais é assim)
      SubTotalReceita = 0

    End If

  End Sub

  ''' <summary>
  ''' Closes a category block in the source summary. It prints the 'Soma' line with locSubTotal,
  ''' sometimes followed by an empty capital section, and writes the source total when
  ''' ListaTotalFonte is set. Finally it moves locSubTotal into locTotalGeral.
  ''' </summary>
  Private Sub ImprimeSubTotalFonte()

    locLinha = VB6Methods.String6(132, " ")
    supMontaLinha(locLinha, "--------------------", 20, "D", 72)
    supImprimeLinha(locLinha, "")

    If glbSaltouPagina Then Call ImprimeCabecalhoResumoFonte()

    locLinha = VB6Methods.String6(132, " ")
    supMontaLinha(locLinha, "Soma", 6, "E", 45)
    supMontaLinha(locLinha, VB6Methods.Format6(locSubTotal, "#####,###,###,##0.00", 0, 0), 20, "D", 72)

    ' Applies when the block just closed is current revenue and the current snpResumo row, the
    ' next source's first row, has CategoriaNivel1 1. An empty 'RECEITAS DE CAPITAL' section with
    ' a zero 'Soma' is then added, and the source total goes on that line.
    If locNivel1 = enuCategoriaEconomicaTipoReceita.cdCategoriaNivel1.eReceitasCorrentes AndAlso Not snpResumo.EOF AndAlso snpResumo("CategoriaNivel1").Value = 1 Then

      supImprimeLinha(locLinha, "")

      If glbSaltouPagina Then Call ImprimeCabecalhoResumoFonte()

      supMontaLinha(locLinha, "RECEITAS DE CAPITAL", 40, "E", 13)
      supImprimeLinha(locLinha, "")

      ListaTotalFonte = True

      supMontaLinha(locLinha, "--------------------", 20, "D", 72)
      supImprimeLinha(locLinha, "")

      If glbSaltouPagina Then Call ImprimeCabecalhoResumoFonte()

      supMontaLinha(locLinha, "Soma", 6, "E", 45)
      supMontaLinha(locLinha, VB6Methods.Format6(0, "#####,###,###,##0.00", 0, 0), 20, "D", 72)

    End If

    ' The source total is written at column 92 on the last composed 'Soma' line and added to
    ' locTotalGeralFonte. The flag is then cleared.
    If ListaTotalFonte Then
      supMontaLinha(locLinha, VB6Methods.Format6(locTotalFonte, "#####,###,###,##0.00", 0, 0), 20, "D", 92)
      locTotalGeralFonte += locTotalFonte
      ListaTotalFonte = 0
    End If

    supImprimeLinha(locLinha, "")
    If glbSaltouPagina Then Call ImprimeCabecalhoResumoFonte()

    locLinha = VB6Methods.String6(132, " ")
    supImprimeLinha(locLinha, "")
    If glbSaltouPagina Then Call ImprimeCabecalhoResumoFonte()

    locTotalGeral += locSubTotal
    locSubTotal = 0

  End Sub

  ''' <summary>
  ''' Prints 'Total' with the name of category locNivel1 and locSubTotal, then moves the subtotal
  ''' into locTotalGeral. It takes the next category from the current snpResumo row, so the caller's
  ''' comparison tracks the new category.
  ''' </summary>
  Private Sub ImprimeSubTotalResumo()

    locLinha = VB6Methods.String6(132, " ")

    supMontaLinha(locLinha, "--------------------", 20, "D", 72)
    supImprimeLinha(locLinha, "")
    locLinha = VB6Methods.String6(132, " ")
    supMontaLinha(locLinha, "Total ", 6, "E", 25)
    locdsCatEconomica = funBuscaCatEconomica(locNivel1, 0, 0, 0, 0, 0, 0, 0, False, #12/31/1899#, 0, False)

    If locdsCatEconomica = "" Then

      supMontaLinha(locLinha, "Não Cadastrado", 40, "E", 31)

    Else

      supMontaLinha(locLinha, locdsCatEconomica, 40, "E", 31)

    End If

    'modIAEmpenhos
    supMontaLinha(locLinha, VB6Methods.Format6(locSubTotal, "#####,###,###,##0.00", 0, 0), 20, "D", 72)

    locTotalGeral += locSubTotal
    locSubTotal = 0

    supImprimeLinha(locLinha, "")
    locLinha = VB6Methods.String6(132, " ")
    supImprimeLinha(locLinha, "")

    If Not snpResumo.EOF Then

      locNivel1 = snpResumo("CategoriaNivel1").Value

    End If

  End Sub

  ''' <summary>
  ''' Prints the grand total of level-1 detail values. Zero positions default to 1 and 32. When not
  ''' listing by source, ImprimeSubTotais never moves SubTotalReceita, so TotalReceita is still 0
  ''' and SubTotalReceita is printed instead.
  ''' </summary>
  Private Sub ImprimeTotalGeral(ByVal parPosicaoDescricao As Short, ByVal parPosicaoValor As Short)

    If parPosicaoDescricao = 0 Then

      parPosicaoDescricao = 1

    End If

    If parPosicaoValor = 0 Then

      parPosicaoValor = 32

    End If


    supMontaLinha(locLinha, "Total Geral ..............", 30, "E", parPosicaoDescricao)

    If TotalReceita = 0 Then

      TotalReceita = SubTotalReceita

    End If

    supMontaLinha(locLinha, VB6Methods.Format6(TotalReceita, "####,###,###,##0.00", 0, 0), 17, "D", parPosicaoValor - 2)
    supImprimeLinha(locLinha, "")

  End Sub

  ''' <summary>
  ''' Prints the UG group description followed by a blank line. It is called at page breaks and
  ''' inside the summary headers.
  ''' </summary>
  Private Sub ImprimeUG()

    'modIAEmpenhos
    supMontaLinha(locLinha, "Unidade Gestora: ", 20, "E", 1)
    supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 18)
    supImprimeLinha(locLinha, "")
    Dim locLinhaBrancoTemp As String = ""
    supImprimeLinha(locLinhaBrancoTemp, "")

  End Sub

  ''' <summary>
  ''' Accepts a level from 2 to glfMaiorNivelReceita. An empty field passes here, and
  ''' sbbButtonBar_Imprime later defaults it to 4.
  ''' </summary>
  Private Sub mskcdNivel_Leave() Handles mskcdNivel.Leave

    Try

      If Not supValidaCampo(Me.mskcdNivel) Then

        Exit Sub

      End If

      If Not supCampoPreenchido(Me.mskcdNivel) Then

        Exit Sub

      End If

      If Val(Me.mskcdNivel.Text) > glfMaiorNivelReceita Or Val(Me.mskcdNivel.Text) < 2 Then

        supSMsgBox("M2608 - Nível inválido, conteúdo válido de 2 a " & glfMaiorNivelReceita & "!", vbExclamation)
        supVoltaCampo(Me.mskcdNivel)

        Exit Sub

      End If

    Catch ex As Exception

      supSMsgBox("O seguinte erro aconteceu na Sub: mskcdNivel_LostFocus" & vbNewLine & vbNewLine & vbNewLine &
                 supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), vbCritical)
    End Try

  End Sub

  ''' <summary>
  ''' Opens the UG group lookup for every group type and fills mskcdUG.
  ''' </summary>
  Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

    clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")

  End Sub

  ''' <summary>
  ''' After the group is validated, UGs of 9000 and above get the intra box checked and shown; lower
  ''' UGs get it cleared and hidden. A user restricted to one UG (glbPermissaoUG not 9999) is sent
  ''' back when typing a different UG.
  ''' </summary>
  Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

    If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) = True Then

      ' Apenas UGs orçamentárias podem ter aceesso as receitas as intraorçamentárias
      If Val(mskcdUG.Text) >= 9000 Then

        chkIntra.Value = 1
        Me.chkIntra.Visible = True

      Else

        chkIntra.Value = 0
        Me.chkIntra.Visible = False

      End If

      If glbPermissaoUG <> 9999 Then

        If Val(mskcdUG.Text) <> glbPermissaoUG Then

          supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
          supVoltaCampo(mskcdUG)

        End If

      End If

    End If

  End Sub

  ''' <summary>
  ''' The final month must be from 1 to 12 and not below the initial month. When it passes, the
  ''' period caption is refreshed.
  ''' </summary>
  Private Sub mskdtMesFinal_Leave() Handles mskDtMesFinal.Leave

    If Not supValidaCampo(mskDtMesFinal) Then Exit Sub

    If Not supCampoPreenchido(mskDtMesFinal) Then Exit Sub

    If Val(mskDtMesFinal.Text) = 0 Or Val(mskDtMesFinal.Text) > 12 Then

      supSMsgBox("M1604 - Mês Inválido!", vbExclamation)
      supVoltaCampo(mskDtMesFinal)

      Exit Sub

    End If

    If Val(mskDtMesFinal.Text) < Val(mskdtMesInicial.Text) Then

      supSMsgBox("M1628 - Mês Inicial Maior que mês Final!", vbExclamation)
      supVoltaCampo(mskDtMesFinal)

      Exit Sub

    End If

    PeriodoPorExtenso()

  End Sub

  ''' <summary>
  ''' Only the upper bound is checked here, so 0 passes.
  ''' </summary>
  Private Sub mskdtMesInicial_Leave() Handles mskdtMesInicial.Leave

    If Not supValidaCampo(mskdtMesInicial) Then Exit Sub

    If Not supCampoPreenchido(mskdtMesInicial) Then Exit Sub

    If Val(mskdtMesInicial.Text) > 12 Then

      supSMsgBox("M1604 - Mês Inválido", vbExclamation)
      supVoltaCampo(mskdtMesInicial)

      Exit Sub

    End If

  End Sub

  Private Sub mskNrPaginaInicial_Leave() Handles mskNrPaginaInicial.Leave

    If Not supCampoPreenchido(mskNrPaginaInicial) Then Exit Sub

  End Sub

  ''' <summary>
  ''' Updated budget (index 1) and balance (index 2) show the period frame. When no period caption
  ''' exists yet, the frame defaults to month 1 through the current movement month. Updated budget
  ''' also locks the initial month. Initial budget (index 0) hides the frame.
  ''' </summary>
  Private Sub optAnexo2_Click(ByRef index As Short)

    If optAnexo2(1).Value Or optAnexo2(2).Value Then

      fraPeriodo.Visible = True
      mskdtMesInicial.Enabled = True
      SpndtMesInicial.Enabled = True

      If lblDsMesExtenso.Caption = "" Then

        mskdtMesInicial.Text = "1"
        mskDtMesFinal.Text = Month(glbDtMovimento)

        PeriodoPorExtenso()

      End If

      If optAnexo2(1).Value Then

        mskdtMesInicial.Enabled = False
        SpndtMesInicial.Enabled = False

      End If

    Else

      fraPeriodo.Visible = False

    End If

  End Sub

  ''' <summary>
  ''' Same logic as optAnexo2_Click, run when focus leaves an option.
  ''' </summary>
  Private Sub optAnexo2_Leave(ByRef index As Short)

    If optAnexo2(1).Value Or optAnexo2(2).Value Then

      fraPeriodo.Visible = True
      mskdtMesInicial.Enabled = True
      SpndtMesInicial.Enabled = True

      If lblDsMesExtenso.Caption = "" Then

        mskdtMesInicial.Text = "1"
        mskDtMesFinal.Text = Month(glbDtMovimento)

        PeriodoPorExtenso()

      End If

      If optAnexo2(1).Value Then

        mskdtMesInicial.Enabled = False
        SpndtMesInicial.Enabled = False

      End If

    Else

      fraPeriodo.Visible = False

    End If

  End Sub

  ''' <summary>
  ''' Sets the period caption with the movement year. It shows a single month name when both months
  ''' are equal, 'Exercício' for 1 to 12, a quarter for 1-3, 4-6, 7-9 or 10-12, and otherwise 'Meses
  ''' a-b'. Example: 7 and 9 give '3º Trimestre de' plus the year.
  ''' </summary>
  Private Sub PeriodoPorExtenso()

    lblDsMesExtenso.Caption = "Exercício de " & Year(glbDtMovimento)

    If Val(mskdtMesInicial.Text) = Val(mskDtMesFinal.Text) Then

      lblDsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(mskDtMesFinal.Text)))) & " de " & Year(glbDtMovimento)

    ElseIf Val(mskdtMesInicial.Text) = 1 And Val(mskDtMesFinal.Text) = 12 Then

      lblDsMesExtenso.Caption = "Exercício de " & Year(glbDtMovimento)

    ElseIf Val(mskdtMesInicial.Text) = 1 And Val(mskDtMesFinal.Text) = 3 Then

      lblDsMesExtenso.Caption = "1º Trimestre de " & Year(glbDtMovimento)

    ElseIf Val(mskdtMesInicial.Text) = 4 And Val(mskDtMesFinal.Text) = 6 Then

      lblDsMesExtenso.Caption = "2º Trimestre de " & Year(glbDtMovimento)

    ElseIf Val(mskdtMesInicial.Text) = 7 And Val(mskDtMesFinal.Text) = 9 Then

      lblDsMesExtenso.Caption = "3º Trimestre de " & Year(glbDtMovimento)

    ElseIf Val(mskdtMesInicial.Text) = 10 And Val(mskDtMesFinal.Text) = 12 Then

      lblDsMesExtenso.Caption = "4º Trimestre de " & Year(glbDtMovimento)

    Else

      lblDsMesExtenso.Caption = "Meses " & mskdtMesInicial.Text & "-" & mskDtMesFinal.Text & " de " & Year(glbDtMovimento)

    End If

  End Sub

  ''' <summary>
  ''' Print entry point. It copies the mode from optAnexo2 and, for the period modes, validates the
  ''' month range and the monthly closing; initial budget instead forces months 0 to 12. It then
  ''' applies the default UG and level, logs the query and loads the report configuration. Finally
  ''' it builds and opens snpValores and snpResumo, runs ImprimeAnexo2 and closes both recordsets.
  ''' </summary>
  Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

    Dim LocConfirma As Boolean


    VB6Methods.DoEvents6()

    LocConfirma = False

    PeloOrcamentoInicial = optAnexo2(0).Value
    PeloOrcamentoAtualizado = optAnexo2(1).Value
    PeloBalanco = optAnexo2(2).Value

    'Este relatório sempre buscará informações de todos os meses correntes.
    'A pedido dos usuários, ele deverá sempre obedecer os meses em que não tiverem encerrados nem pendentes, caso haja algum fechamento em outro período.
    If PeloOrcamentoAtualizado OrElse PeloBalanco Then

      ' Both month fields must be filled. Otherwise printing stops without a message.
      If supCampoPreenchido(mskdtMesInicial) AndAlso supCampoPreenchido(mskDtMesFinal) Then

        If Val(mskDtMesFinal.Text) < Val(mskdtMesInicial.Text) Then

          supSMsgBox("M1628 - Mês Inicial Maior que mês Final!", vbExclamation)
          supVoltaCampo(mskDtMesFinal)

          Exit Sub
        End If

        If Val(mskdtMesInicial.Text) > 12 Then

          supSMsgBox("M1629 - Mês Inicial Inválido!", vbExclamation)
          supVoltaCampo(mskdtMesInicial)

        End If

        If Val(mskDtMesFinal.Text) = 0 Or Val(mskDtMesFinal.Text) > 12 Then

          supSMsgBox("M1627 - Mês Final Inválido!", vbExclamation)
          supVoltaCampo(mskDtMesFinal)

          Exit Sub
        End If

        ' The closing check uses the final month. Once it passes, the second check further down is
        ' skipped.
        LocConfirma = fugEncerramentoMensalPodeEmitirRelatorio(Val(mskcdUG.Text), Val(mskDtMesFinal.Text), False, "", False, False)

        If LocConfirma = False Then Exit Sub

      Else

        Exit Sub

      End If

    Else

      ' Initial budget covers the whole year, so the month filters become 0 to 12.
      mskdtMesInicial.Text = "0"
      mskDtMesFinal.Text = "12"

    End If

    If mskcdUG.Text = "" Then

      ' An empty UG falls back to the creation UG, and an empty level falls back to 4.
      mskcdUG.Text = glbCdUgCriacao

    End If

    If mskcdNivel.Text = "" Then

      mskcdNivel.Text = "4"

    End If

    If Not LocConfirma Then

      ' The initial budget is checked with month 0.
      LocConfirma = fugEncerramentoMensalPodeEmitirRelatorio(Val(mskcdUG.Text), If(PeloOrcamentoInicial, 0, Val(mskDtMesFinal.Text)), False, "", False, False)

      If LocConfirma = False Then Exit Sub

    End If

    glbFuncao = Me.Caption

    If PeloOrcamentoInicial = True Then

      glbServico = "Relatório: Opção Orçamento"

    Else

      If PeloOrcamentoAtualizado Then

        glbServico = "Relatório: Opção Orçamento Atualizado"

      Else

        ' Example: months 3 to 5 give 'Relatório: mês 3 a 5'.
        glbServico = "Relatório: mês " & mskdtMesInicial.Text & If(mskDtMesFinal.Text <> mskdtMesInicial.Text, " a " & mskDtMesFinal.Text, " ")

      End If

    End If


    If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then

      If SISTEMA_ENTRADA = "IAcetil" Then

        ' The configuration comes from the CP database for the entry system tested here, otherwise
        ' from the main database.
        ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseCPODBC)

      Else

        ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseODBC)

      End If

      ' A checked box stores True, which is -1 in this Short.
      If chkListaFonteRecurso.Value = 1 Then

        PorFonteRecurso = True

      Else

        PorFonteRecurso = False

      End If

      sbbButtonBar.ButtonEnabled("Imprime") = False
      VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

      Dim locSQL As String
      locSQL = "SELECT "

      If PorFonteRecurso Then

        locSQL += " saldo.cdFonteRecurso, "

      End If

      locSQL += " nat.cdnaturezareceita,"
      locSQL += " nat.dsNaturezaReceita,"
      locSQL += " nat.idNaturezaReceita,"

      ' When intra categories are included, 'tipo' maps first level 7 to 2, 2 to 3 and 8 to 4.
      ' Ordering by it lists the categories as 1, 7, 2, 8.
      If Val(mskcdUG.Text) < 9000 Or chkIntra.Value = 1 Then

        locSQL += " CASE"
        locSQL += "   WHEN dbo.funRetornaNivel(nat.cdnaturezareceita, 1) = 7 THEN 2"
        locSQL += "   WHEN dbo.funRetornaNivel(nat.cdnaturezareceita, 1) = 2 THEN 3"
        locSQL += "   WHEN dbo.funRetornaNivel(nat.cdnaturezareceita, 1) = 8 THEN 4"
        locSQL += "   ELSE dbo.funRetornaNivel(nat.cdnaturezareceita, 1)"
        locSQL += " END AS tipo,"

      End If

      ' The subquery sums one value per nature (and per source). The join through
      ' ppahierarquianaturezareceita credits that value to each parent nature listed for it.
      locSQL += " SUM(coalesce(vlreceita,0)) as vlReceita,"
      locSQL += " NRN.nrNivel"
      locSQL += " FROM   dataview_natureza_receita nat"
      locSQL += "     INNER JOIN " & glbPrefixoPPA & "ppa.dbo.ppahierarquianaturezareceita hnr"
      locSQL += "             ON ( nat.idnaturezareceita = hnr.idnaturezareceitapai )"
      locSQL += "     INNER JOIN (SELECT r.idnaturezareceita,"

      If PorFonteRecurso Then

        locSQL += " r.cdFonteRecurso, "

      End If

      ' Initial budget sums vlOI_ReceitaMenosEstorno, and updated budget adds
      ' vlRR_ReceitaMenosEstorno. Balance mode sums the deduction columns plus
      ' vlReceitaArrecadadaLiquida, counting only movements inside the chosen months.
      If PeloOrcamentoInicial Then

        locSQL += " SUM(vlOI_ReceitaMenosEstorno) AS vlReceita"

      ElseIf PeloOrcamentoAtualizado Then

        locSQL += " SUM(vlOI_ReceitaMenosEstorno + vlRR_ReceitaMenosEstorno) AS vlReceita "

      Else

        '  Agrupando dados por mês especificado pelo usuário
        locSQL += " (SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlDedRenuncia,0)) +"
        locSQL += " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlDedRestituicao,0)) +"
        locSQL += " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlDedDescontoConcedido,0)) +"
        locSQL += " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlDedCompensacao,0)) +"
        locSQL += " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlDedOutrasDeducoes,0)) +"
        locSQL += " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlDedFUNDEB,0)) +"
        locSQL += " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlDedRetificacao,0)) +"
        locSQL += " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlReceitaArrecadadaLiquida,0))) AS vlReceita"

      End If

      locSQL += "                 FROM   receita r"
      locSQL += "                        LEFT JOIN dataview_saldo_receita sr"
      locSQL += "                               ON ( sr.cdreceita = r.cdreceita"
      locSQL += "                                    AND sr.cdunidadegestora = r.cdunidadegestora )"
      ' Movements up to the final month are read. The start of the range applies only inside the
      ' balance-mode IIF expressions.
      locSQL += "             Where Month(sr.dtmovimento) <= " & Val(mskDtMesFinal.Text)

      If Not clsGrupoUnidadeGestora.Consolidado Then

        locSQL = locSQL & " AND r.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

      End If

      locSQL += "                 GROUP  BY "

      If PorFonteRecurso Then

        locSQL += " r.cdFonteRecurso, "

      End If

      locSQL += "                       r.idnaturezareceita) saldo"
      locSQL += "             ON ( saldo.idnaturezareceita = hnr.idnaturezareceita )"
      locSQL += "     LEFT JOIN " & glbPrefixoPPA & "ppa.dbo.ppanaturezareceitanivel nrn"
      locSQL += "            ON ( nat.idnaturezareceitanivel = nrn.idnaturezareceitanivel )"
      ' Level cut-off taken from mskcdNivel. Natures at deeper levels are not listed.
      locSQL += " Where nrn.nrNivel <= " & Val(mskcdNivel.Text)


      ' Intra first levels 7 and 8 are included only for UGs below 9000 or when the box is
      ' checked. Otherwise only first levels 1 and 2 are listed.
      If Val(mskcdUG.Text) < 9000 Or chkIntra.Value = 1 Then

        locSQL += " AND dbo.funRetornaNivel(nat.cdNaturezaReceita,1) IN (1,2,7,8)"

      Else

        locSQL += " AND dbo.funRetornaNivel(nat.cdNaturezaReceita, 1) < 3"

      End If

      locSQL += " GROUP BY "

      If PorFonteRecurso Then

        locSQL += " saldo.cdFonteRecurso, "

      End If

      locSQL += "  nat.cdnaturezareceita, nat.dsNaturezaReceita, nat.idNaturezaReceita, NRN.nrNivel "
      locSQL += " ORDER BY "

      ' Putting the source first in ORDER BY keeps each source contiguous, which ImprimeAnexo2's
      ' source-change logic depends on.
      If PorFonteRecurso Then

        locSQL += " saldo.cdFonteRecurso, "

      End If

      If Val(mskcdUG.Text) < 9000 Or chkIntra.Value = 1 Then

        locSQL += " CASE"
        locSQL += "    WHEN dbo.funRetornaNivel(nat.cdNaturezaReceita, 1) = 7 THEN 2"
        locSQL += "    WHEN dbo.funRetornaNivel(nat.cdNaturezaReceita, 1) = 2 THEN 3"
        locSQL += "    WHEN dbo.funRetornaNivel(nat.cdNaturezaReceita, 1) = 8 THEN 4"
        locSQL += "    ELSE dbo.funRetornaNivel(nat.cdNaturezaReceita, 1)"
        locSQL += " END, "

      End If

      locSQL += " nat.cdNaturezaReceita"

      If supConsultaSQL(locSQL, 0, glbDatabaseMvtoODBC, snpValores) Then

        ' Summary query grouped by the two category levels (and by source when listing by source).
        ' It uses the same mode-dependent value expression and the same intra ordering as the main
        ' query.
        If PorFonteRecurso Then

          locSQL = "SELECT Receita.cdFonteRecurso AS FonteRecurso, cdCategoriaNivel1 AS CategoriaNivel1, cdCategoriaNivel2 AS CategoriaNivel2, "

          If PeloOrcamentoInicial Then

            locSQL += " SUM(vlOI_ReceitaMenosEstorno) AS ValorPrevisto "

          ElseIf PeloOrcamentoAtualizado Then

            'OI - vlReceita (Orçado Inicial) + ( (Excesso - Cancelamento) + (Redução - Acréscimo) )
            locSQL += " SUM(vlOI_ReceitaMenosEstorno + vlRR_ReceitaMenosEstorno) AS ValorPrevisto "

          Else

            locSQL += " SUM(vlDedRenuncia) +"
            locSQL += " SUM(vlDedRestituicao) +"
            locSQL += " SUM(vlDedDescontoConcedido) +"
            locSQL += " SUM(vlDedCompensacao) +"
            locSQL += " SUM(vlDedOutrasDeducoes) +"
            locSQL += " SUM(vlDedFUNDEB) +"
            locSQL += " SUM(vlDedRetificacao) +"
            locSQL += " SUM(vlReceitaArrecadadaLiquida) AS ValorArrecadado "

          End If

          If Val(mskcdUG.Text) < 9000 OrElse chkIntra.Value = 1 Then

            locSQL += ", IIF(Receita.cdCategoriaNivel1 = 7, 2, "
            locSQL += " IIF(Receita.cdCategoriaNivel1 = 2, 3, "
            locSQL += " IIF(Receita.cdCategoriaNivel1 = 8, 4, "
            locSQL += " Receita.cdCategoriaNivel1))) AS Tipo "

          End If

          locSQL += "FROM DATAVIEW_SALDO_RECEITA SaldoReceita, Receita "
          locSQL += "WHERE SaldoReceita.cdReceita = Receita.cdReceita AND "
          locSQL += " SaldoReceita.cdUnidadeGestora = Receita.cdUnidadeGestora"

          locSQL = locSQL & " AND month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text)

          '+++ Obsoleto, pois saldo receita já guarda saldo por UG
          If Not clsGrupoUnidadeGestora.Consolidado Then

            locSQL = locSQL & " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

          End If
          ' UGs of 9000 and above without the intra box keep only categories 1 and 2.
          If Val(mskcdUG.Text) >= 9000 AndAlso chkIntra.Value = 0 Then
            locSQL += " AND Receita.cdCategoriaNivel1 IN(1,2)"
          End If

          locSQL += " GROUP BY Receita.cdFonteRecurso, cdCategoriaNivel1, cdCategoriaNivel2 "
          locSQL += " ORDER BY Receita.cdFonteRecurso, "

          If Val(mskcdUG.Text) < 9000 OrElse chkIntra.Value = 1 Then

            locSQL += " IIF(Receita.cdCategoriaNivel1 = 7, 2, "
            locSQL += " IIF(Receita.cdCategoriaNivel1 = 2, 3, "
            locSQL += " IIF(Receita.cdCategoriaNivel1 = 8, 4, "
            locSQL += " Receita.cdCategoriaNivel1))), "

          End If

          locSQL += " cdCategoriaNivel1, cdCategoriaNivel2 "

        Else

          locSQL = "SELECT cdCategoriaNivel1 AS CategoriaNivel1, cdCategoriaNivel2 AS CategoriaNivel2, "

          If PeloOrcamentoInicial Then

            locSQL += " SUM(vlOI_ReceitaMenosEstorno) AS ValorPrevisto "

          ElseIf PeloOrcamentoAtualizado Then

            'OI - vlReceita (Orçado Inicial) + ( (Excesso - Cancelamento) + (Redução - Acréscimo) )
            locSQL += " SUM(vlOI_ReceitaMenosEstorno + vlRR_ReceitaMenosEstorno) AS ValorPrevisto "

          Else

            locSQL += " SUM(vlDedRenuncia) +"
            locSQL += " SUM(vlDedRestituicao) +"
            locSQL += " SUM(vlDedDescontoConcedido) +"
            locSQL += " SUM(vlDedCompensacao) +"
            locSQL += " SUM(vlDedOutrasDeducoes) +"
            locSQL += " SUM(vlDedFUNDEB) +"
            locSQL += " SUM(vlDedRetificacao) +"
            locSQL += " SUM(vlReceitaArrecadadaLiquida) AS ValorArrecadado "

          End If

          If Val(mskcdUG.Text) < 9000 OrElse chkIntra.Value = 1 Then

            locSQL += ", IIF(Receita.cdCategoriaNivel1 = 7, 2, "
            locSQL += " IIF(Receita.cdCategoriaNivel1 = 2, 3, "
            locSQL += " IIF(Receita.cdCategoriaNivel1 = 8, 4, "
            locSQL += " Receita.cdCategoriaNivel1))) AS Tipo "

          End If

          locSQL += "FROM DATAVIEW_SALDO_RECEITA SaldoReceita, Receita "
          locSQL += " WHERE SaldoReceita.cdReceita = Receita.cdReceita AND "
          locSQL += " SaldoReceita.cdUnidadeGestora = Receita.cdUnidadeGestora AND "

          locSQL += "month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text)

          '+++ Obsoleto, pois saldo receita já guarda saldo por UG
          If Not clsGrupoUnidadeGestora.Consolidado Then

            locSQL = locSQL & " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

          End If
          If Val(mskcdUG.Text) >= 9000 AndAlso chkIntra.Value = 0 Then
            locSQL += " AND Receita.cdCategoriaNivel1 IN(1,2)"
          End If

          locSQL += " GROUP BY cdCategoriaNivel1, cdCategoriaNivel2 "
          locSQL += " ORDER BY "

          If Val(mskcdUG.Text) < 9000 Or chkIntra.Value = 1 Then

            locSQL += " IIF(Receita.cdCategoriaNivel1 = 7, 2, "
            locSQL += " IIF(Receita.cdCategoriaNivel1 = 2, 3, "
            locSQL += " IIF(Receita.cdCategoriaNivel1 = 8, 4, "
            locSQL += " Receita.cdCategoriaNivel1))), "

          End If

          locSQL += " cdCategoriaNivel1, cdCategoriaNivel2 "

        End If

        ' The report runs only when both queries succeed. Afterwards both recordsets are closed,
        ' the button is re-enabled and the form is cleared.
        If supConsultaSQL(locSQL, 0, glbDatabaseMvtoODBC, snpResumo) Then

          ImprimeAnexo2()

          VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
          snpValores.Close()
          snpResumo.Close()

          sbbButtonBar.ButtonEnabled("Imprime") = True

          supLimpaForm(Me)

        End If

      End If

    End If

  End Sub

  ''' <summary>
  ''' Restores the defaults. The UG is the creation UG for users with full UG permission (9999),
  ''' otherwise the user's own UG, formatted to four digits. Months are emptied, the level is set to
  ''' 4, the intra box is hidden, initial-budget mode is selected and source listing is off. Report
  ''' code 79 and its title are set, and the first page is 1.
  ''' </summary>
  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

    If glbPermissaoUG = 9999 Then

      mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
      mskcdUG.Description = glbdsUGCriacao

    Else

      mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
      mskcdUG.Description = glbdsPermissaoUG

    End If

    mskdtMesInicial.Text = ""
    mskDtMesFinal.Text = ""
    lblDsMesExtenso.Caption = ""
    mskcdNivel.Text = "4"
    chkIntra.Value = 0
    Me.chkIntra.Visible = False
    optAnexo2(0).Value = True
    chkListaFonteRecurso.Value = 0
    fraPeriodo.Visible = False

    supVoltaCampo(mskcdUG)

    loccdRelatorio = 79
    locdsTitulo1 = "Anexo 2 - Receita Segundo as Naturezas"
    locdsTitulo2 = ""
    mskNrPaginaInicial.Text = "1"

  End Sub

  ''' <summary>
  ''' Routes the toolbar's 'Configura' event to cmdConfigura_Click. Errors are shown in a message
  ''' box.
  ''' </summary>
  Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

    Try

      Select Case parEvento
        Case "Configura"

          Call Me.cmdConfigura_Click()

      End Select

    Catch ex As Exception

      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Try

  End Sub

  ''' <summary>
  ''' Moves the final month down to a minimum of 1, clamping values above 12 to 12, and pulls the
  ''' initial month down with it. Example: both at 3 become 2 and 2.
  ''' </summary>
  Private Sub SpnDtMesFinal_DownClick() Handles SpndtMesFinal.DownClick

    If Val(mskDtMesFinal.Text) > 12 Then

      mskDtMesFinal.Text = "12"

    ElseIf Val(mskDtMesFinal.Text) > 1 Then

      mskDtMesFinal.Text = Val(mskDtMesFinal.Text) - 1
      If Val(mskDtMesFinal.Text) < Val(mskdtMesInicial.Text) Then mskdtMesInicial.Text = mskDtMesFinal.Text

    End If

    PeriodoPorExtenso()

  End Sub

  ''' <summary>
  ''' Moves the final month up to a maximum of 12, and lowers the initial month when it exceeds the
  ''' new final month.
  ''' </summary>
  Private Sub SpnDtMesFinal_UpClick() Handles SpndtMesFinal.UpClick

    If Val(mskDtMesFinal.Text) < 12 Then

      mskDtMesFinal.Text = Val(mskDtMesFinal.Text) + 1
      If Val(mskDtMesFinal.Text) < Val(mskdtMesInicial.Text) Then mskdtMesInicial.Text = mskDtMesFinal.Text

    End If

    PeriodoPorExtenso()

  End Sub

  ''' <summary>
  ''' Moves the initial month down to a minimum of 1, clamping values above 12 to 12, and raises the
  ''' final month when it falls below the initial.
  ''' </summary>
  Private Sub SpndtMesInicial_DownClick() Handles SpndtMesInicial.DownClick

    If Val(mskdtMesInicial.Text) > 12 Then

      mskdtMesInicial.Text = "12"

    ElseIf Val(mskdtMesInicial.Text) > 1 Then

      mskdtMesInicial.Text = Val(mskdtMesInicial.Text) - 1
      If Val(mskdtMesInicial.Text) > Val(mskDtMesFinal.Text) Then mskDtMesFinal.Text = mskdtMesInicial.Text
    End If

    PeriodoPorExtenso()

  End Sub

  ''' <summary>
  ''' Moves the initial month up to a maximum of 12, pushing the final month up with it. Example:
  ''' initial 5 and final 5 become 6 and 6.
  ''' </summary>
  Private Sub SpndtMesInicial_UpClick() Handles SpndtMesInicial.UpClick

    If Val(mskdtMesInicial.Text) < 12 Then

      mskdtMesInicial.Text = Val(mskdtMesInicial.Text) + 1
      If Val(mskdtMesInicial.Text) > Val(mskDtMesFinal.Text) Then mskDtMesFinal.Text = mskdtMesInicial.Text

    End If

    PeriodoPorExtenso()

  End Sub

  ''' <summary>
  ''' Steps the level down to a minimum of 2, clamping values above glfMaiorNivelReceita to that
  ''' maximum.
  ''' </summary>
  Private Sub spnNivel_DownClick() Handles spnNivel.DownClick

    Try

      If Val(mskcdNivel.Text) > glfMaiorNivelReceita Then

        mskcdNivel.Text = glfMaiorNivelReceita

      ElseIf Val(mskcdNivel.Text) > 2 Then

        mskcdNivel.Text = Val(mskcdNivel.Text) - 1

      End If

    Catch ex As Exception

      supSMsgBox("O seguinte erro aconteceu na Sub: spnNivel_DownClick" & vbNewLine & vbNewLine & vbNewLine &
                 supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), vbCritical)
    End Try

  End Sub

  ''' <summary>
  ''' Steps the level up to a maximum of glfMaiorNivelReceita.
  ''' </summary>
  Private Sub spnNivel_UpClick() Handles spnNivel.UpClick

    Try

      If Val(mskcdNivel.Text) < CInt(glfMaiorNivelReceita) Then

        mskcdNivel.Text = Val(mskcdNivel.Text) + 1

      End If

    Catch ex As Exception

      supSMsgBox("O seguinte erro aconteceu na Sub: spnNivel_UpClick" & vbNewLine & vbNewLine & vbNewLine &
                 supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), vbCritical)
    End Try

  End Sub

  ''' <summary>
  ''' One deduction group: its heading, the sum of its level-1 values, its category rows, and how
  ''' many of those rows are in use. The array may hold an unused slot 0.
  ''' </summary>
  Friend Structure typDeducoes
    Implements ICloneable

    Dim Desc As String
    Dim vlTotal As Decimal
    Dim Categorias() As typCategoria
    Dim TotCategorias As Short

    ''' <summary>
    ''' Copies the structure, then replaces Categorias, which the plain assignment would share by
    ''' reference, with the result of CloneArray6.
    ''' </summary>
    Function Clone() As typDeducoes

      Dim dest As typDeducoes

      dest = Me
      dest.Categorias = VB6Support.CloneArray6(Of typCategoria)(Categorias, False)
      Return dest
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
      Return Me.Clone
    End Function

  End Structure

  ''' <summary>
  ''' One line of a deduction group: nature code, description indented by level, and value.
  ''' </summary>
  Friend Structure typCategoria
    Dim Nivel As String
    Dim Desc As String
    Dim Valor As Decimal
  End Structure

End Class
