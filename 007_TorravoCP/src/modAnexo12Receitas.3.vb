' Writes the column-header blocks that come before the revenue and carry-over sections of a
' spreadsheet report, cell by cell, through the shared subXLS helpers. All four routines work from
' the module-level row cursor locLinhaXLS and the font size locFonteXLS, so each block lands
' wherever the caller has left the cursor. The revenue header moves the cursor past its own three
' rows. The other three headers first skip blank rows, then draw four- or five-row blocks relative
' to the cursor without moving past them, which leaves that step to the caller. Every block spans
' columns 1 to 9, with its caption in the leftmost merged columns.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports SULibrary.enuIndiceCores


Partial Public Module modAnexo12Receitas

  ''' <summary>
  ''' Draws a three-row header: the caption is merged over columns 1–3 on all three rows, and
  ''' columns 4–9 hold the forecast and realized-revenue headings, their sub-headings and a row of
  ''' letter labels. parTipo only changes the first row's height, while pardsCabecalho both fills
  ''' the caption and picks which label set is used.
  ''' </summary>
  Private Sub subCabecalhoReceita(Optional pardsCabecalho As String = "", _
                                  Optional parTipo As Short = 0)

    Try
      ' SICONFI sheets take the module's font size for the caption, and every other sheet type
      ' uses a fixed size of 7.
      If glfidTipoPlanilha = TipoPlanilhaEnu.SICONFI Then
        subXLSImprimeCelula(pardsCabecalho, _
                            locLinhaXLS, 1, "C", _
                            locFonteXLS, XL_ESTILO.XLNegrito, _
                            , , enuIndiceCores.BrancoEscuro, "C")
      Else
        subXLSImprimeCelula(pardsCabecalho, _
                            locLinhaXLS, 1, "C", _
                            7, XL_ESTILO.XLNegrito, _
                            , , enuIndiceCores.BrancoEscuro, "C")
      End If
      ' The merge runs from the current row to two rows below it, so it has to happen before the
      ' cursor moves for the caption to cover the whole block.
      subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 2, 3)

      If parTipo = 1 Then
        subXLSAjustaLinha(locLinhaXLS, 15)
      End If

      subXLSImprimeCelula("PREVISÃO", locLinhaXLS, 4, "C", locFonteXLS, XL_ESTILO.XLItalico, , , BrancoEscuro)
      subXLSImprimeCelula("PREVISÃO", locLinhaXLS, 5, "C", locFonteXLS, XL_ESTILO.XLItalico, , , BrancoEscuro)
      subXLSImprimeCelula("RECEITAS REALIZADAS", locLinhaXLS, 6, "C", locFonteXLS, XL_ESTILO.XLItalico, , , BrancoEscuro)
      subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 9)
      subXLSPoeBordas(locLinhaXLS, 6, locLinhaXLS, 9, CType(8, XL_BORDAEXTERNA), -4138, 0, CType(0, XL_BORDAINTERNA), 0, 0, CType(0, enuIndiceCores), CType(0, enuIndiceCores))


      subXLSPulaLinha(1, locLinhaXLS)
      subXLSImprimeCelula("INICIAL", locLinhaXLS, 4, "C", locFonteXLS, XL_ESTILO.XLItalico, , , BrancoEscuro)
      subXLSImprimeCelula("ATUALIZADA", locLinhaXLS, 5, "C", locFonteXLS, XL_ESTILO.XLItalico, , , BrancoEscuro)
      subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
      subXLSImprimeCelula("Até o Bimestre", locLinhaXLS, 6, "C", locFonteXLS, XL_ESTILO.XLItalico, , , BrancoEscuro)
      subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
      subXLSImprimeCelula("%", locLinhaXLS, 8, "C", locFonteXLS, XL_ESTILO.XLItalico, , , BrancoEscuro)

      subXLSPulaLinha(1, locLinhaXLS)
      subXLSImprimeCelula(" ", locLinhaXLS, 4, "C", locFonteXLS, XL_ESTILO.XLItalico, , , BrancoEscuro)

      ' This is an exact, case-sensitive match: only this caption switches the labels to (c), (d)
      ' and (d/c) x 100, and any other text gets (a), (b) and (b/a) x 100.
      If pardsCabecalho = "RECEITAS ADICIONAIS PARA FINANCIAMENTO DA SAÚDE" Then
        subXLSImprimeCelula("(c)", locLinhaXLS, 5, "C", locFonteXLS, XL_ESTILO.XLItalico, , , BrancoEscuro)
        subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        subXLSImprimeCelula("(d)", locLinhaXLS, 6, "C", locFonteXLS, XL_ESTILO.XLItalico, , , BrancoEscuro)
        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        subXLSImprimeCelula("(d/c) x 100", locLinhaXLS, 8, "C", locFonteXLS, XL_ESTILO.XLItalico, , , BrancoEscuro)
      Else
        subXLSImprimeCelula("(a)", locLinhaXLS, 5, "C", locFonteXLS, XL_ESTILO.XLItalico, , , BrancoEscuro)
        subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        subXLSImprimeCelula("(b)", locLinhaXLS, 6, "C", locFonteXLS, XL_ESTILO.XLItalico, , , BrancoEscuro)
        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        subXLSImprimeCelula("(b/a) x 100", locLinhaXLS, 8, "C", locFonteXLS, XL_ESTILO.XLItalico, , , BrancoEscuro)
      End If

      ' After this skip the cursor sits one row below the block, so locLinhaXLS - 3 to - 1 are the
      ' three header rows. For example, starting at row 10, rows 10–12 get borders and the next
      ' section begins at row 13.
      subXLSPulaLinha(1, locLinhaXLS)
      subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS - 1, 9)

    Catch ex As Exception
      ' The error is only shown to the user and is not rethrown, so the report carries on with the
      ' cursor wherever drawing stopped.
      supSMsgBox(supRetornaErroTraduzido(Err))
    End Try
  End Sub

  ''' <summary>
  ''' Skips three rows, then lays out a four-row header: the caption is merged over columns 1–4, and
  ''' each of columns 5–9 is merged down all four rows. The cursor stays on the block's first row.
  ''' </summary>
  Private Sub subCabecalhoExecucaoRAP()

    subXLSPulaLinha(3, locLinhaXLS)
    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 3, 4)
    subXLSAgrupaCelulas(locLinhaXLS, 5, locLinhaXLS + 3, 5)
    subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS + 3, 6)
    subXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS + 3, 7)
    subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS + 3, 8)
    subXLSAgrupaCelulas(locLinhaXLS, 9, locLinhaXLS + 3, 9)
    subXLSAjustaLinha(locLinhaXLS, 5)
    subXLSImprimeCelula("EXECUÇÃO DE RESTOS A PAGAR NÃO PROCESSADOS INSCRITOS COM" _
                        & vbNewLine & "DISPONIBILIDADE DE CAIXA", _
                        locLinhaXLS, 1, "C", locFonteXLS, XL_ESTILO.XLItalico, , , _
                        BrancoEscuro, "C")

    subXLSImprimeCelula("INSCRITOS", locLinhaXLS, 5, "C", locFonteXLS, XL_ESTILO.XLItalico, , , BrancoEscuro, "C")
    subXLSImprimeCelula("CANCELADOS/" & vbNewLine & "PRESCRITOS", locLinhaXLS, 6, "C", locFonteXLS, XL_ESTILO.XLItalico, , , BrancoEscuro, "C")
    subXLSImprimeCelula("PAGOS", locLinhaXLS, 7, "C", locFonteXLS, XL_ESTILO.XLItalico, , , BrancoEscuro, "C")
    subXLSImprimeCelula("A PAGAR", locLinhaXLS, 8, "C", locFonteXLS, XL_ESTILO.XLItalico, , , BrancoEscuro, "C")
    subXLSImprimeCelula("PARCELA" & vbNewLine & "CONSIDERADA" & vbNewLine & "NO LIMITE", locLinhaXLS, 9, "C", _
                        locFonteXLS, XL_ESTILO.XLItalico, , , BrancoEscuro, "C")

    ' This borders the whole block, but the caller still has to move the cursor four rows down, or
    ' data written at the current row lands inside the header.
    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS + 3, 9)

  End Sub

  ''' <summary>
  ''' Skips two rows and draws a five-row block: the caption is merged over columns 1–4 on all five
  ''' rows, a heading spans columns 5–9 on the first row, and below it three column captions are
  ''' each merged over the remaining four rows (5, 6–7 and 8–9).
  ''' </summary>
  Private Sub subCabecalhoDifLimiteNaoCumprido()

    subXLSPulaLinha(2, locLinhaXLS)
    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 4, 4)
    subXLSImprimeCelula("CONTROLE DO VALOR REFERENTE AO PERCENTUAL MÍNIMO NÃO CUMPRIDO EM" & vbNewLine & _
                        "EXERCÍCIOS ANTERIORES PARA FINS DE APLICAÇÃO DOS RECURSOS VINCULADOS" & vbNewLine & _
                        "CONFORME ARTIGOS 25 E 26", _
                        locLinhaXLS, 1, "C", _
                        locFonteXLS, XL_ESTILO.XLItalico, , , _
                        BrancoEscuro, "C")

    subXLSAgrupaCelulas(locLinhaXLS, 5, locLinhaXLS, 9)
    subXLSImprimeCelula("LIMITE NÃO CUMPRIDO", locLinhaXLS, 5, "C", locFonteXLS, XL_ESTILO.XLItalico, , , BrancoEscuro, "C")
    subXLSPoeBordas(locLinhaXLS, 5, locLinhaXLS, 9)

    ' Rows +1 to +4 are merged per column group, so the captions written at row +1 fill the rest
    ' of the block.
    subXLSAgrupaCelulas(locLinhaXLS + 1, 5, locLinhaXLS + 4, 5)
    subXLSAgrupaCelulas(locLinhaXLS + 1, 6, locLinhaXLS + 4, 7)
    subXLSAgrupaCelulas(locLinhaXLS + 1, 8, locLinhaXLS + 4, 9)

    subXLSImprimeCelula("Saldo Inicial", locLinhaXLS + 1, 5, "C", locFonteXLS, XL_ESTILO.XLItalico, , , BrancoEscuro, "C")
    subXLSImprimeCelula("Despesas custeadas" & vbNewLine & "no exercício de referência" & vbNewLine & "(k)", locLinhaXLS + 1, 6, "C", locFonteXLS, XL_ESTILO.XLItalico, , , BrancoEscuro, "C")
    subXLSImprimeCelula("Saldo Final (Não Aplicado)", locLinhaXLS + 1, 8, "C", locFonteXLS, XL_ESTILO.XLItalico, , , BrancoEscuro, "C")
    ' Only rows +1 to +3 get the explicit height of 7, and the first and last rows keep their
    ' default height.
    subXLSAjustaLinha(locLinhaXLS + 1, 7)
    subXLSAjustaLinha(locLinhaXLS + 2, 7)
    subXLSAjustaLinha(locLinhaXLS + 3, 7)
    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS + 4, 9)

  End Sub


  ''' <summary>
  ''' Uses the same five-row layout as the unmet-minimum header, but with a different caption and
  ''' heading and the (j) label. Failures here are caught and shown instead of reaching the caller.
  ''' </summary>
  Private Sub subCabecalhoControleRAPCancelados()

    Try
      subXLSPulaLinha(2, locLinhaXLS)
      subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 4, 4)
      subXLSImprimeCelula("CONTROLE DOS RESTOS A PAGAR CANCELADOS OU PRESCRITOS PARA FINS DE" & vbNewLine & _
                          "APLICAÇÃO DA DISPONIBILIDADE DE CAIXA CONFORME ARTIGO 24, §1º e 2º", _
                          locLinhaXLS, 1, "C", _
                          locFonteXLS, XL_ESTILO.XLItalico, , , _
                          BrancoEscuro, "C")
      subXLSAgrupaCelulas(locLinhaXLS, 5, locLinhaXLS, 9)
      subXLSImprimeCelula("RESTOS A PAGAR CANCELADOS OU PRESCRITOS", locLinhaXLS, 5, "C", locFonteXLS, XL_ESTILO.XLItalico, , , BrancoEscuro, "C")
      subXLSPoeBordas(locLinhaXLS, 5, locLinhaXLS, 9)

      subXLSAgrupaCelulas(locLinhaXLS + 1, 5, locLinhaXLS + 4, 5)
      subXLSAgrupaCelulas(locLinhaXLS + 1, 6, locLinhaXLS + 4, 7)
      subXLSAgrupaCelulas(locLinhaXLS + 1, 8, locLinhaXLS + 4, 9)

      subXLSImprimeCelula("Saldo Inicial", locLinhaXLS + 1, 5, "C", locFonteXLS, XL_ESTILO.XLItalico, , , BrancoEscuro, "C")
      subXLSImprimeCelula("Despesas custeadas no" & vbNewLine & "exercício de referência" & vbNewLine & "(j)", locLinhaXLS + 1, 6, "C", locFonteXLS, XL_ESTILO.XLItalico, , , BrancoEscuro, "C")
      subXLSImprimeCelula("Saldo Final (Não Aplicado)", locLinhaXLS + 1, 8, "C", locFonteXLS, XL_ESTILO.XLItalico, , , BrancoEscuro, "C")
      subXLSAjustaLinha(locLinhaXLS + 1, 7)
      subXLSAjustaLinha(locLinhaXLS + 2, 7)
      subXLSAjustaLinha(locLinhaXLS + 3, 7)
      ' The cursor is left on the block's first row, so the caller must move five rows down before
      ' writing beneath it.
      subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS + 4, 9)

    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err))
    End Try
  End Sub

End Module
