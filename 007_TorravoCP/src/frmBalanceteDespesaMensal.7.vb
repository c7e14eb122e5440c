' Prints the header and grouping lines of the monthly expense balance report. Each line is built
' in the shared locLinha buffer with supMontaLinha and sent with supImprimeLinha. After most
' printed lines the glbSaltouPagina flag is checked, and if it is set ImprimeOrgaoUnidade prints
' the page header again. That header prints the fonte lines through ImprimeFonte, and ImprimeFonte
' can call back into the header. The optOpcao buttons choose which column titles appear and
' whether the function, program and subprogram lines are printed.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.REINF.Dominio
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio.Tipos
Imports GARMETIX.Financeira.Dominio.CP.Tipos

Partial Public Class frmBalanceteDespesaMensal
  Inherits SUControls.SUForm

  Private Sub ImprimeFonte()
    supImprimeLinha(locLinha)
    ' The fonte code is formatted with glfMascaraFonteRecurso into a 6-wide field at column 24.
    ' Its description is cut to 100 characters so it fits the 100-wide field at column 31.
    supMontaLinha(locLinha, "Fonte de Recursos...:", 21, "E")
    supMontaLinha(locLinha, VB6Methods.Format6(locFonteRecurso, glfMascaraFonteRecurso), 6, "D", 24)
    supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(locFonteRecurso, False), 1, 100), 100, "E", 31)
    supImprimeLinha(locLinha, "<N>")

    'Verifica se saltou de página
    If glbSaltouPagina Then
      ' A page break here restarts the header. That header calls ImprimeFonte again when
      ' PorFonteRecurso is set, so the fonte line appears at the top of the new page.
      ImprimeOrgaoUnidade()
    End If

    If PorCodigoAplicacao Then
      ' The same code is labelled either as an application code or as a breakdown of the fonte,
      ' depending on glbidUtilizaAplicacao.
      If glbidUtilizaAplicacao = enuidAplicacao.Aplicacao Then
        supMontaLinha(locLinha, "Código de Aplicação.:", 21, "E")
      Else
        supMontaLinha(locLinha, "Desd. Fonte Recursos:", 21, "E")
      End If
      supMontaLinha(locLinha, funEditaCodigoAplicacao(CStr(AplicacaoAnterior)), VB6Methods.Len6(funEditaCodigoAplicacao(CStr(AplicacaoAnterior))) + 1, "D", 23)
      supMontaLinha(locLinha, Mid(funBuscaCodigoAplicacao(CInt(AplicacaoAnterior), False, CInt(1), CShort(2)), 1, 100), 100, "E", 24 + VB6Methods.Len6(funEditaCodigoAplicacao(CStr(AplicacaoAnterior))) + 1)
      supImprimeLinha(locLinha, "<N>")
    End If
  End Sub


  Private Sub ImprimeFuncional()
    ' The functional lines are printed only when neither option 1 nor option 2 is selected.
    If Not (optOpcao(1).Value Or optOpcao(2).Value) Then
      supMontaLinha(locLinha, VB6Methods.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00"), 2, "E")
      supMontaLinha(locLinha, Mid(funBuscaFuncao(CShort(snpSaldoDespesaMes("cdFuncao").Value), False), 1, 40), 40, "E", 17)
      supImprimeLinha(locLinha)
      If glbSaltouPagina Then
        ImprimeOrgaoUnidade()
      End If

      ' glbPortaria42 sets the digit widths. Under 1, function 4 and program 7 give "0407" (width
      ' 4). Under 2, they give "04007" (width 5). For any other value no code is printed, only the
      ' description.
      If glbPortaria42 = 1 Then
        supMontaLinha(locLinha, VB6Methods.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00") & VB6Methods.Format6(snpSaldoDespesaMes("cdPrograma").Value, "00"), 4, "E")
      ElseIf glbPortaria42 = 2 Then
        supMontaLinha(locLinha, VB6Methods.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00") & VB6Methods.Format6(snpSaldoDespesaMes("cdPrograma").Value, "000"), 5, "E")
      End If
      supMontaLinha(locLinha, Mid(funBuscaPrograma(CShort(snpSaldoDespesaMes("cdPrograma").Value), False, False), 1, 40), 40, "E", 18)
      supImprimeLinha(locLinha)
      If glbSaltouPagina Then
        ImprimeOrgaoUnidade()
      End If

      ' With subprogram 12, mode 1 gives "0407012" (width 7) and mode 2 gives "040070012" (width
      ' 9).
      If glbPortaria42 = 1 Then
        supMontaLinha(locLinha, VB6Methods.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00") & VB6Methods.Format6(snpSaldoDespesaMes("cdPrograma").Value, "00") & VB6Methods.Format6(snpSaldoDespesaMes("cdSubprograma").Value, "000"), 7, "E")
      ElseIf glbPortaria42 = 2 Then
        supMontaLinha(locLinha, VB6Methods.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00") & VB6Methods.Format6(snpSaldoDespesaMes("cdPrograma").Value, "000") & VB6Methods.Format6(snpSaldoDespesaMes("cdSubprograma").Value, "0000"), 9, "E")
      End If
      ' The subprogram description is cut to 113 characters to match its field width at column 19.
      supMontaLinha(locLinha, Mid(funBuscaSubPrograma(CInt(snpSaldoDespesaMes("cdSubprograma").Value), False, 0), 1, 113), 113, "E", 19)
      supImprimeLinha(locLinha)

      If glbSaltouPagina Then
        ImprimeOrgaoUnidade()
      End If
    End If
  End Sub


  Private Sub ImprimeOrgaoUnidade()
    supMontaLinha(locLinha, "Unidade Gestora.....:  ", 23, "E")
    ' The unit line is printed first, followed by the optional fonte lines.
    supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 24)
    supImprimeLinha(locLinha)

    If PorFonteRecurso Then
      ImprimeFonte()
    End If

    ' The first argument picks the header level: 1 for the orgao, 2 for the unit, 3 for the
    ' department. Each line is 132 wide.
    supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(1, CShort(OrgaoAnterior), 0, 0, 9999, False), 132, "E")
    supImprimeLinha(locLinha)

    supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(2, CShort(OrgaoAnterior), CShort(UnidadeAnterior), 0, CInt(mskcdUG.Text), False), 132, "E")
    supImprimeLinha(locLinha)

    ' The department line is printed only when departments are in use and the previous department
    ' value is above zero.
    If glbUsaDepartamento And Val(DepartamentoAnterior) > 0 Then
      supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(3, CShort(OrgaoAnterior), CShort(UnidadeAnterior), CShort(DepartamentoAnterior), CInt(mskcdUG.Text), False), 132, "E")
      supImprimeLinha(locLinha)
    End If

    ' Destino 99 or project/activity 9999 skips this line. An odd destino from 1 to 9 is labelled
    ' "Projeto" and any other value "Atividade". For example, destino 2 and code 15 print
    ' "Atividade=" and "2015". Val drops the destino's leading zeros.
    If Val(mskCdDestino.Text) <> 99 And Val(mskCdProjetoAtividade.Text) <> 9999 Then
      If Val(mskCdDestino.Text) = 1 Or Val(mskCdDestino.Text) = 3 Or Val(mskCdDestino.Text) = 5 Or Val(mskCdDestino.Text) = 7 Or Val(mskCdDestino.Text) = 9 Then
        supMontaLinha(locLinha, "Projeto  =", 10, "D")
      Else
        supMontaLinha(locLinha, "Atividade=", 10, "D")
      End If
      supMontaLinha(locLinha, CStr(Val(mskCdDestino.Text)) & VB6Methods.Format6(mskCdProjetoAtividade.Text, "000"), 4, "E", 14)
      supMontaLinha(locLinha, Strings.Left(mskCdProjetoAtividade.Description, 110), 110, "E", 20)
      supImprimeLinha(locLinha)
    End If

    ' A blank line separates the identification block from the column titles.
    supImprimeLinha(locLinha)

    ' Without options 1 and 3, the titles follow option 2. When option 2 is off, a three-line
    ' layout shows dotação, monthly and yearly movements. When option 2 is on, a shorter two-line
    ' layout is used.
    If Not optOpcao(1).Value And Not optOpcao(3).Value Then
      If Not optOpcao(2).Value Then
        supMontaLinha(locLinha, "Dotação   ", 10, "D", 6)
        supMontaLinha(locLinha, "Saldo Inicial", 16, "E", 27)
        supMontaLinha(locLinha, "Suplementações", 17, "E", 44)
        supMontaLinha(locLinha, "Reduções", 8, "E", 68)
        supMontaLinha(locLinha, "Reservado", 9, "E", 85)
        supMontaLinha(locLinha, "Total Créditos", 14, "E", 98)
        supMontaLinha(locLinha, "Saldo Disponível", 16, "E", 114)
        supImprimeLinha(locLinha)

        supMontaLinha(locLinha, "Empenhado no Mês", 16, "D", 42)
        supMontaLinha(locLinha, "Liquidado no Mês", 16, "D", 60)
        supMontaLinha(locLinha, "Anulado no Mês", 14, "D", 80)
        supMontaLinha(locLinha, "Pago no Mês", 11, "D", 101)
        supMontaLinha(locLinha, "Empenhos a Pagar", 16, "E", 114)
        supImprimeLinha(locLinha)

        supMontaLinha(locLinha, "Empenhado no Ano", 16, "D", 42)
        supMontaLinha(locLinha, "Liquidado no Ano", 16, "D", 60)
        supMontaLinha(locLinha, "Anulado no Ano", 14, "D", 80)
        supMontaLinha(locLinha, "Pago no Ano", 11, "D", 101)
        supMontaLinha(locLinha, "Pagtos a Efetuar", 16, "D", 114)
        supImprimeLinha(locLinha)
      Else
        supMontaLinha(locLinha, "Dotação Inicial", 16, "D", 60)
        supMontaLinha(locLinha, "Suplementações", 17, "D", 77)
        supMontaLinha(locLinha, "Reduções", 8, "D", 104)
        supMontaLinha(locLinha, "Total Créditos", 14, "D", 116)
        supImprimeLinha(locLinha)

        supMontaLinha(locLinha, "Empenhado no Mês", 16, "D", 60)
        supMontaLinha(locLinha, "Empenhado no Ano", 16, "D", 78)
        supMontaLinha(locLinha, "Reservado", 14, "D", 98)
        supMontaLinha(locLinha, "Saldo Disponível", 16, "E", 114)
        supImprimeLinha(locLinha)
      End If
    Else
      ' Options 1 and 3 share this first title line. The second line shows either payment or
      ' liquidation columns.
      supMontaLinha(locLinha, "Código", 6, "D")
      supMontaLinha(locLinha, "Especificação", 15, "E", 20)
      supMontaLinha(locLinha, "Créditos", 17, "D", 59)
      supMontaLinha(locLinha, "Empenhado no Mês", 18, "D", 76)
      supMontaLinha(locLinha, "Empenhado no Ano", 18, "D", 94)
      supMontaLinha(locLinha, "Saldo Disponível", 16, "D", 114)
      supImprimeLinha(locLinha)

      ' The else branch covers option 3, since this block is reached only when option 1 or option
      ' 3 is selected.
      If optOpcao(1).Value Then
        supMontaLinha(locLinha, "Pago no Mês", 14, "D", 80)
        supMontaLinha(locLinha, "Pago no Ano", 11, "D", 101)
        supMontaLinha(locLinha, "Saldo a Pagar", 13, "D", 117)
      Else
        supMontaLinha(locLinha, "Liquidado no Mês", 16, "D", 78)
        supMontaLinha(locLinha, "Liquidado no Ano", 16, "D", 96)
        supMontaLinha(locLinha, "Saldo a Liquidar", 16, "D", 114)
      End If
      supImprimeLinha(locLinha)
    End If
  End Sub


  Private Sub ImprimePrograma()
    ' This uses the same glbPortaria42 code widths as ImprimeFuncional but leaves out the function
    ' line. Unlike ImprimeFuncional, the program description is passed without Mid.
    If glbPortaria42 = 1 Then
      supMontaLinha(locLinha, VB6Methods.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00") & VB6Methods.Format6(snpSaldoDespesaMes("cdPrograma").Value, "00"), 4, "E")
    ElseIf glbPortaria42 = 2 Then
      supMontaLinha(locLinha, VB6Methods.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00") & VB6Methods.Format6(snpSaldoDespesaMes("cdPrograma").Value, "000"), 5, "E")
    End If
    supMontaLinha(locLinha, funBuscaPrograma(CShort(snpSaldoDespesaMes("cdPrograma").Value), False, False), 40, "E", 18)
    supImprimeLinha(locLinha)
    If glbSaltouPagina Then
      ImprimeOrgaoUnidade()
    End If

    If glbPortaria42 = 1 Then
      supMontaLinha(locLinha, VB6Methods.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00") & VB6Methods.Format6(snpSaldoDespesaMes("cdPrograma").Value, "00") & VB6Methods.Format6(snpSaldoDespesaMes("cdSubprograma").Value, "000"), 7, "E")
    ElseIf glbPortaria42 = 2 Then
      supMontaLinha(locLinha, VB6Methods.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00") & VB6Methods.Format6(snpSaldoDespesaMes("cdPrograma").Value, "000") & VB6Methods.Format6(snpSaldoDespesaMes("cdSubprograma").Value, "0000"), 9, "E")
    End If
    supMontaLinha(locLinha, Mid(funBuscaSubPrograma(CInt(snpSaldoDespesaMes("cdSubprograma").Value), False, 0), 1, 113), 113, "E", 19)
    supImprimeLinha(locLinha)
    If glbSaltouPagina Then
      ImprimeOrgaoUnidade()
    End If
  End Sub


  Private Sub ImprimeProjetoAtividade()
    If glbPortaria42 = 1 Then
      ' The six parts are joined into 14 digits and shaped by the mask into 16 characters. For
      ' example, 04, 07, 012, destino 1, 005, 001 becomes "0407012.1.005001". Destino is appended
      ' unformatted, so the layout assumes it is one digit.
      supMontaLinha(locLinha, VB6Methods.Format6(VB6Methods.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00") & VB6Methods.Format6(snpSaldoDespesaMes("cdPrograma").Value, "00") & VB6Methods.Format6(snpSaldoDespesaMes("cdSubprograma").Value, "000") & snpSaldoDespesaMes("cdDestino").Value & VB6Methods.Format6(snpSaldoDespesaMes("cdProjetoAtividade").Value, "000") & VB6Methods.Format6(snpSaldoDespesaMes("cdSubprojetoSubatividade").Value, "000"), "&&&&&&&.&.&&&&&&"), 16, "E")
    ElseIf glbPortaria42 = 2 Then
      ' Under mode 2 the parts join into 16 digits, and the mask adds two dots for width 18. For
      ' example, "040070012" then "1", "005", "001" gives "040070012.1.005001".
      supMontaLinha(locLinha, VB6Methods.Format6(VB6Methods.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00") & VB6Methods.Format6(snpSaldoDespesaMes("cdPrograma").Value, "000") & VB6Methods.Format6(snpSaldoDespesaMes("cdSubprograma").Value, "0000") & snpSaldoDespesaMes("cdDestino").Value & VB6Methods.Format6(snpSaldoDespesaMes("cdProjetoAtividade").Value, "000") & VB6Methods.Format6(snpSaldoDespesaMes("cdSubprojetoSubatividade").Value, "000"), "&&&&&&&&&.&.&&&&&&"), 18, "E")
    End If
    ' The project/activity description is limited to 80 characters, starting at column 20.
    supMontaLinha(locLinha, Strings.Left(funBuscaProjetoAtiv(CShort(snpSaldoDespesaMes("cdDestino").Value), CShort(snpSaldoDespesaMes("cdProjetoAtividade").Value), CShort(snpSaldoDespesaMes("cdSubprojetoSubatividade").Value), False), 80), 80, "E", 20)
    supImprimeLinha(locLinha)

    'Verifica se saltou de página
    If glbSaltouPagina Then
      ImprimeOrgaoUnidade()
    End If
  End Sub
End Class
