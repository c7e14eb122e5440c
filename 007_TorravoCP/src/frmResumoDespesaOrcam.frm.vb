' Collects the filters for an expense and budget summary report and prints its header lines,
' expense-category lines and closing comments. Form_Load reads the movement parameters, builds the
' "all codes" values and sets up the source-of-funds grid. The two checkbox handlers show, hide
' and resize that grid, and each one that clears it also empties locTypFonteRecurso.
' subSelecionaFonte then turns the filled array into parenthesized, comma-separated lists. The
' print routines all build text in the shared locLinha buffer with supMontaLinha and send it out
' with supImprimeLinha.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Aplicacao.CP
Imports SULibrary

Partial Public Class frmResumoDespesaOrcam
    Inherits SUControls.SUForm

''' <summary>
''' Walks locTypFonteRecurso from index 1 and stops at the first blank cdFonteRecurso. It appends to
''' locInFonteRecurso, locInAplicacao and locQtdeFonte without resetting them, so they must be empty
''' or zero before the call. For example, codes "01" and "02" give "(01, 02)" and add 2 to
''' locQtdeFonte.
''' </summary>
Private Sub subSelecionaFonte()
  For locContador = 1 To UBound(locTypFonteRecurso)

    ' A blank code marks the end of the filled entries. It replaces the running count with 999,
    ' and the loop goes no further.
    If locTypFonteRecurso(locContador).cdFonteRecurso = "" Then
      locQtdeFonte = 999
      Exit For
    Else
      locQtdeFonte = locQtdeFonte + 1
      If locContador = 1 Then
        locInFonteRecurso = ("(" & locTypFonteRecurso(locContador).cdFonteRecurso)
        ' Only positive cdAplicacao values add to the list. The list holds what
        ' fugRetornaidCdAplicacao returns, not the typed code.
        If Val(locTypFonteRecurso(locContador).cdAplicacao) > 0 Then
          locInAplicacao = "(" & fugRetornaidCdAplicacao(CInt(locTypFonteRecurso(locContador).cdAplicacao), 0)
        End If
      Else
        locInFonteRecurso = (locInFonteRecurso & ", " & locTypFonteRecurso(locContador).cdFonteRecurso)
        If Val(locTypFonteRecurso(locContador).cdAplicacao) > 0 Then
          locInAplicacao = locInAplicacao & ", " & fugRetornaidCdAplicacao(CInt(locTypFonteRecurso(locContador).cdAplicacao), 0)
        End If
      End If
    End If

  Next locContador

  ' The closing parenthesis is added only when the loop wrote something, so an empty selection
  ' stays an empty string.
  If locInFonteRecurso <> "" Then
    locInFonteRecurso = locInFonteRecurso & ")"
  End If

  If locInAplicacao <> "" Then
    locInAplicacao = locInAplicacao & ")"
  End If

End Sub

''' <summary>
''' Both branches clear the grid and the selection array, so switching modes throws away any codes
''' already entered. Column 2 (application code) is shown at width 4110 or hidden at width 2200.
''' </summary>
Private Sub chkListaCodigoAplicacao_Click() Handles chkListaCodigoAplicacao.Click

  ' When the checkbox is unchecked, the grid is reset only if the source-of-funds list is still
  ' checked.
  If chkListaCodigoAplicacao.Value = 0 Then
    If chkListaFonteRecurso.Value = 1 Then
      trgFonteRecurso.Visible = True
      trgFonteRecurso.ColumnVisible(2) = False
      trgFonteRecurso.Width = 2200
      ReDim locTypFonteRecurso(0)

      trgFonteRecurso.Rows = 0
      trgFonteRecurso.Refresh(0)

      supVoltaCampo(trgFonteRecurso)
    End If
  Else
    trgFonteRecurso.Visible = True
    trgFonteRecurso.ColumnVisible(2) = True
    trgFonteRecurso.Width = 4110
    ReDim locTypFonteRecurso(0)

    trgFonteRecurso.Rows = 0
    trgFonteRecurso.Refresh(0)
  End If

End Sub

Private Sub chkListaCodigoAplicacao_Leave() Handles chkListaCodigoAplicacao.Leave
  supValidaCampo(chkListaCodigoAplicacao)

End Sub

Private Sub chkListaFonteRecurso_Click() Handles chkListaFonteRecurso.Click

  ' Unchecking the source filter also unchecks and hides the application-code option, so that
  ' option can never stay active without a source filter.
  If chkListaFonteRecurso.Value = 0 Then
    trgFonteRecurso.Visible = False
    chkListaCodigoAplicacao.Value = 0
    chkListaCodigoAplicacao.Visible = False
  Else
    ' With glbidUtilizaAplicacao = 0 the grid is cleared right away. Otherwise the
    ' application-code checkbox is shown and pre-checked.
    If glbidUtilizaAplicacao = 0 Then
      trgFonteRecurso.Visible = True
      ReDim locTypFonteRecurso(0)

      trgFonteRecurso.Rows = 0
      trgFonteRecurso.Refresh(0)

      supVoltaCampo(trgFonteRecurso)
    Else
      chkListaCodigoAplicacao.Visible = True
      chkListaCodigoAplicacao.Enabled = True
      chkListaCodigoAplicacao.Value = 1
      trgFonteRecurso.Visible = True
    End If
  End If

End Sub

Private Sub chkListaFonteRecurso_Leave() Handles chkListaFonteRecurso.Leave
  supValidaCampo(chkListaFonteRecurso)

End Sub

Private Sub Form_Load() Handles MyBase.Load

  subPoeHelpContexIdObjetos(Me)

  supAtribuiPermissaoBotoes(Me)

  supCentralizaForm(Me)

  supTornaLabelTransparente(Me)

  Dim snpParametros As VBLibrary.DAORecordset

  ' The rest of the setup runs only when this check on supCreateRecordset evaluates to zero. If it
  ' does not, the Tag is never set and Form_Paint will not clear the form.
  If (Not supCreateRecordset("ParametrosMovimento", 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpParametros)) = 0 Then
    If Not snpParametros.EOF Then
      ' locidCatDespesa keeps its earlier value when the parameters table has no rows.
      locidCatDespesa = snpParametros("idCategoriaDespesa").Value
    End If
    snpParametros.Close()


    Dim X As Short
    ' Builds a string of nines as long as glbMascaraFonteRecurso. For example, a 4-character mask
    ' gives "9999".
    locTodasFonteRecurso = 9
    For X = 1 To Len(glbMascaraFonteRecurso) - 1
      locTodasFonteRecurso = (locTodasFonteRecurso & "9")
    Next X


    ReDim locTypFonteRecurso(0)

    trgFonteRecurso.Rows = 0
    trgFonteRecurso.Refresh(0)

    If glbidUtilizaAplicacao = 0 Then
      chkListaCodigoAplicacao.Visible = False
      trgFonteRecurso.ColumnVisible(2) = False
      trgFonteRecurso.Width = 2200
    Else
      ' The value is 99999, or 999999 when glbidUtilizaAplicacao = 2. Mode 2 also relabels the
      ' checkbox and column 2 as source detailing.
      locTodosCodigoAplicacao = 99999

      If glbidUtilizaAplicacao = 2 Then
        locTodosCodigoAplicacao = 999999
        chkListaCodigoAplicacao.Caption = "Por De&talhamento da Fonte"
        trgFonteRecurso.ColumnName(2) = "Detalhamento da Fonte"
      End If

      ' Dots are removed so the grid mask accepts digits only. For example, "0.000" becomes
      ' "0000".
      glfMascara = Replace(glbMascaraAplicacao, ".", "")
      trgFonteRecurso.ColumnMask(2) = glfMascara
    End If
    ' The option 1 caption changes only when the movement year is 2006 or later and departments
    ' are in use.
    If Year(VariaveisGlobais.glbDtMovimento) >= 2006 And glbUsaDepartamento Then
      optOpcao(1).Caption = "P&or Unidade Orçamentária"
    End If
    ' The tag defers clearing the form to the first Paint, after the form is on screen.
    Me.Tag = "#LIMPAR#"

  End If

End Sub

Private Sub Form_Paint() Handles Me.Paint

  ' Resetting the Tag first makes the clear and the KeyPreview setting run only once.
  If Me.Tag = "#LIMPAR#" Then
    Me.Tag = ""
    supLimpaForm(Me)
    Me.KeyPreview = True
  End If

End Sub

Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload

  ' When glbChamadoIGcetil is set, an Alt+F4 keystroke is sent while the form unloads.
  If glbChamadoIGcetil Then
    modRotinas.SendKeys("%{F4}", False)
  End If

End Sub

''' <summary>
''' Prints the managing-unit line, the optional fund and application sections, and then the column
''' headings for whichever optOpcao is selected. Options 1 and 2 add two more heading lines above
''' their own.
''' </summary>
Private Sub ImprimeCabecalho()


  supMontaLinha(locLinha, "Unidade Gestora: ", 17, "E", 1)
  supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 40, "E", 18)
  supImprimeLinha(locLinha, "")


  supImprimeLinha(locLinha, "")
  If PorFonteRecurso Then
    ImprimeFonte()
  End If

  If PorCodigoAplicacao Then
    ImprimeAplicacao()
  End If

  Dim locLinha1 As String

  If optOpcao(1).Value Or optOpcao(2).Value Then

    locLinha1 = "                   " & "Saldo Inicial" & Space(6) & "Suplementações" & Space(12) & "Reduções" & Space(11) & "Reservado" & Space(3) & "Total de Créditos" & Space(4) & "Saldo Disponível"
    supImprimeLinha(locLinha1, "<N>")

    locLinha1 = "                                    " & "Empenhado no Mês    " & "Liquidado no Mês      " & "Anulado no Mês   " & "      Pago no Mês    " & "Empenhos a Pagar"
    supImprimeLinha(locLinha1, "<N>")

  End If

  If optOpcao(1).Value Then
    ' With glbUsaDepartamento the first column is labelled budget unit, otherwise agency. The
    ' caption set in Form_Load follows the same flag.
    If glbUsaDepartamento Then
      locLinha1 = "Unidade Orçamentária" & Space(16) & "Empenhado no Ano    Liquidado no Ano      Anulado no Ano         Pago no Ano    Pagtos a Efetuar"
      supImprimeLinha(locLinha1, "<N>")
    Else
      locLinha1 = "Órgão" & Space(31) & "Empenhado no Ano    Liquidado no Ano      Anulado no Ano         Pago no Ano    Pagtos a Efetuar"
      supImprimeLinha(locLinha1, "<N>")
    End If
  End If

  If optOpcao(2).Value Then
    locLinha1 = "Natureza da Despesa" & Space(17) & "Empenhado no Ano    Liquidado no Ano      Anulado no Ano         Pago no Ano    Pagtos a Efetuar"
    supImprimeLinha(locLinha1, "<N>")
  End If

  If optOpcao(3).Value Then
    locLinha1 = "Natureza da Despesa" & Space(45) & "Empenhado no Mês" & "    Empenhado no Ano" & Space(13) & "Dotação" & Space(15) & "Saldo"
    supImprimeLinha(locLinha1, "<N>")
  End If

  If optOpcao(4).Value Then
    locLinha1 = "Natureza da Despesa" & Space(51) & "Pago no Mês    " & "    Pago no Ano" & "       Empenhado Ano   " & "Empenhado a Pagar"
    supImprimeLinha(locLinha1, "<N>")
  End If

  If optOpcao(5).Value Then

    ' The first amount column is labelled gross or net commitment according to
    ' chkListaEmpenhadoBruto.
    If chkListaEmpenhadoBruto.Value = 1 Then
      locLinha1 = "Natureza da Despesa" & Space(46) & "Empenhado Bruto " & "            Anulado" & Space(11) & "Liquidado" & "                " & "Pago"
      supImprimeLinha(locLinha1, "<N>")
    Else
      locLinha1 = "Natureza da Despesa" & Space(46) & "Empenhado Líquido" & "           Anulado" & Space(11) & "Liquidado" & "                " & "Pago"
      supImprimeLinha(locLinha1, "<N>")
    End If

  End If

  locLinha1 = ""
  supImprimeLinha(locLinha1, "")

End Sub

''' <summary>
''' Mirrors ImprimeCabecalho for the final summary. It adds a right-aligned "Resumo Final" title,
''' puts "Fonte de Recursos" in the first column and ends with an application-code or
''' source-detailing subheading.
''' </summary>
Private Sub ImprimeCabecalhoResumo()
  supMontaLinha(locLinha, "Unidade Gestora: ", 17, "E", 1)
  supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 40, "E", 18)
  supImprimeLinha(locLinha, "")


  supImprimeLinha(locLinha, "")
  supMontaLinha(locLinha, "Resumo Final", 15, "D", 60)
  supImprimeLinha(locLinha, "")
  supImprimeLinha(locLinha, "")

  Dim locLinha1 As String

  If optOpcao(1).Value Or optOpcao(2).Value Then

    locLinha1 = "                   " & "Saldo Inicial" & Space(6) & "Suplementações" & Space(12) & "Reduções" & Space(11) & "Reservado" & Space(3) & "Total de Créditos" & Space(4) & "Saldo Disponível"
    supImprimeLinha(locLinha1, "<N>")

    locLinha1 = "                                    " & "Empenhado no Mês    " & "Liquidado no Mês      " & "Anulado no Mês   " & "      Pago no Mês    " & "Empenhos a Pagar"
    supImprimeLinha(locLinha1, "<N>")

  End If

  If optOpcao(1).Value Then
    locLinha1 = "Fonte de Recursos" & Space(19) & "Empenhado no Ano    Liquidado no Ano      Anulado no Ano         Pago no Ano    Pagtos a Efetuar"
    supImprimeLinha(locLinha1, "<N>")
  End If

  If optOpcao(2).Value Then
    locLinha1 = "Fonte de Recursos" & Space(19) & "Empenhado no Ano    Liquidado no Ano      Anulado no Ano         Pago no Ano    Pagtos a Efetuar"
    supImprimeLinha(locLinha1, "<N>")
  End If

  If optOpcao(3).Value Then
    locLinha1 = "Fonte de Recursos" & Space(47) & "Empenhado no Mês" & "    Empenhado no Ano" & Space(13) & "Dotação" & Space(15) & "Saldo"
    supImprimeLinha(locLinha1, "<N>")
  End If

  If optOpcao(4).Value Then
    locLinha1 = "Fonte de Recursos" & Space(53) & "Pago no Mês    " & "    Pago no Ano" & "       Empenhado Ano   " & "Empenhado a Pagar"
    supImprimeLinha(locLinha1, "<N>")
  End If

  If optOpcao(5).Value Then
    If chkListaEmpenhadoBruto.Value = 1 Then
      locLinha1 = "Fonte de Recursos" & Space(48) & "Empenhado Bruto " & "            Anulado" & Space(11) & "Liquidado" & "                " & "Pago"
      supImprimeLinha(locLinha1, "<N>")
    Else
      locLinha1 = "Fonte de Recursos" & Space(48) & "Empenhado Líquido" & "           Anulado" & Space(11) & "Liquidado" & "                " & "Pago"
      supImprimeLinha(locLinha1, "<N>")
    End If
  End If

  If PorCodigoAplicacao Then
    ' Mode 1 labels the subheading as application code. Any other mode uses the source-detailing
    ' label set up in Form_Load.
    If glbidUtilizaAplicacao = 1 Then
      locLinha1 = "    Código de Aplicação" & Space(100)
      supImprimeLinha(locLinha1, "<N>")
    Else
      locLinha1 = "    Desd. Fonte Recursos" & Space(100)
      supImprimeLinha(locLinha1, "<N>")
    End If
  End If
End Sub

Private Sub ImprimeCatEconomica()
  ' glbSaltouPagina is checked both before and after printing, so a page break caused by this line
  ' also reprints the header.
  If glbSaltouPagina Then
    ImprimeCabecalho()
  End If

  If Not snpCatEconomica.EOF Then
    ' Levels 1 and 2 are used as they are, levels 3 to 7 are padded to two digits, and the result
    ' is masked. For example, 3,1,90,30,0,0,0 gives "3.1.90.30.00.00.00".
    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpCatEconomica("cdCategoriaNivel1").Value & snpCatEconomica("cdCategoriaNivel2").Value &
    VBLibrary.VB6Methods.Format6(snpCatEconomica("cdCategoriaNivel3").Value, "00", 0, 0) & VBLibrary.VB6Methods.Format6(snpCatEconomica("cdCategoriaNivel4").Value, "00", 0, 0) & VBLibrary.VB6Methods.Format6(snpCatEconomica("cdCategoriaNivel5").Value, "00", 0, 0) & VBLibrary.VB6Methods.Format6(snpCatEconomica("cdCategoriaNivel6").Value, "00", 0, 0) & VBLibrary.VB6Methods.Format6(snpCatEconomica("cdCategoriaNivel7").Value, "00", 0, 0), "&.&.&&.&&.&&.&&.&&", 0, 0), 18, "E", 1)
    ' Options 3 and 4 cut the description to 33 characters. Otherwise it gets a 40-character
    ' field.
    If optOpcao(3).Value Or optOpcao(4).Value Then
      supMontaLinha(locLinha, Mid(snpCatEconomica("dsCatEconomica").Value, 1, 33), 33, "E", 20)
    Else
      supMontaLinha(locLinha, snpCatEconomica("dsCatEconomica").Value, 40, "E", 20)
    End If
  Else
    ' When the category is missing, the code comes from snpRelatorio and a placeholder text is
    ' printed instead.
    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpRelatorio("cdCategoriaNivel1").Value & snpRelatorio("cdCategoriaNivel2").Value & VBLibrary.VB6Methods.Format6(snpRelatorio("cdCategoriaNivel3").Value, "00", 0, 0) & VBLibrary.VB6Methods.Format6(snpRelatorio("cdCategoriaNivel4").Value, "00", 0, 0) & VBLibrary.VB6Methods.Format6(snpRelatorio("cdCategoriaNivel5").Value, "00", 0, 0) & VBLibrary.VB6Methods.Format6(snpRelatorio("cdCategoriaNivel6").Value, "00", 0, 0) & VBLibrary.VB6Methods.Format6(snpRelatorio("cdCategoriaNivel7").Value, "00", 0, 0), "&.&.&&.&&.&&.&&.&&", 0, 0), 18, "E", 1)
    supMontaLinha(locLinha, "Natureza da Despesa não cadastrada", 40, "E", 20)
  End If

  supImprimeLinha(locLinha, "")

  If glbSaltouPagina Then
    ImprimeCabecalho()
  End If

End Sub

Private Sub ImprimeComentarioFinal()
  Dim locLinha1 As String, locContador As Short
  Dim locLarguraTotal As Short, locMargEsq As Short

  ' The block runs only when at least one of the three comments is non-blank.
  If Not (
  Trim(ConfiguracaoRelatorio.Comentario1) = "" And
  Trim(ConfiguracaoRelatorio.Comentario2) = "" And
  Trim(ConfiguracaoRelatorio.Comentario3) = ""
  ) Then
    For locContador = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
      locLinha1 = " "
      supImprimeLinha(locLinha1, "")
    Next locContador

    locLarguraTotal = Len(RTrim(ConfiguracaoRelatorio.Comentario1))
    locLarguraTotal = IIf(locLarguraTotal > Len(RTrim(ConfiguracaoRelatorio.Comentario2)), locLarguraTotal, Len(RTrim(ConfiguracaoRelatorio.Comentario2)))
    locLarguraTotal = IIf(locLarguraTotal > Len(RTrim(ConfiguracaoRelatorio.Comentario3)), locLarguraTotal, Len(RTrim(ConfiguracaoRelatorio.Comentario3)))
    ' The margin shrinks as the longest right-trimmed comment grows. For example, a longest length
    ' of 45 gives Int(2.25) = 2, so the margin is 1 + 40 = 41.
    locMargEsq = (1 + ((6 - Int(locLarguraTotal / 20)) * 10))

    ' A form feed is sent when fewer lines remain than comments to print, which keeps the comment
    ' block on one page.
    If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
      If glbLinhasRestantes < 3 Then
        locLinha1 = Chr(12)
        supImprimeLinha(locLinha1, "")
      End If

    ElseIf Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
      If glbLinhasRestantes < 2 Then
        locLinha1 = Chr(12)
        supImprimeLinha(locLinha1, "")
      End If
    End If
    If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
      locLinha = Space(132)
      ' Adding RTrim length minus Trim length keeps the comment's leading spaces as extra indent.
      ' For example, "  Nota" starts two columns after the margin.
      supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), Len(Trim(ConfiguracaoRelatorio.Comentario1)), "E", locMargEsq + Len(RTrim(ConfiguracaoRelatorio.Comentario1)) - Len(Trim(ConfiguracaoRelatorio.Comentario1)))
      supImprimeLinha(locLinha, "")
    End If
    If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
      locLinha = Space(132)
      supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), Len(Trim(ConfiguracaoRelatorio.Comentario2)), "E", locMargEsq + Len(RTrim(ConfiguracaoRelatorio.Comentario2)) - Len(Trim(ConfiguracaoRelatorio.Comentario2)))
      supImprimeLinha(locLinha, "")
    End If
    If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
      locLinha = Space(132)
      supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), Len(Trim(ConfiguracaoRelatorio.Comentario3)), "E", locMargEsq + Len(RTrim(ConfiguracaoRelatorio.Comentario3)) - Len(Trim(ConfiguracaoRelatorio.Comentario3)))
      supImprimeLinha(locLinha, "")
    End If

  End If

End Sub

'Função utilizada para determinar se o ano é bisexto.
Private Function funAnoBisexto(ByVal parAnoExercicio As Short) As Boolean
  ' Applies the Gregorian leap-year rule but also requires mskdtMesInicial to be "2", so the
  ' result is True only for February of a leap year. For example, 2000 passes the rule and 1900
  ' does not.
  If (parAnoExercicio Mod 4 = 0) And (parAnoExercicio Mod 100 <> 0 Or parAnoExercicio Mod 400 = 0) And (mskdtMesInicial.Text = "2") Then
    funAnoBisexto = True
  Else
    funAnoBisexto = False
  End If
End Function
End Class
