' Controller code for the formula maintenance screen. It prints a report of every stored formula
' with its composition, and it edits the parcel list held in glfGridParcela.Dados, whose rows
' match the visual grid trgParcela by 1-based position. Insertions rebuild the grid data from a
' container copy and place a blank row above or below the selected row, then call
' PopulaComponenteAPartirDaParcela so the component grid follows the selected parcel.
' cmdTraduz_Click renders every parcel field through Traduz_Componente into txtTraduz.
' Consiste_Componente_Grid decides, from the launch type and the current row's content, whether a
' range parcel is added above that row.
Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN
Imports VBLibrary
Imports VBLibrary.VB6Methods

Imports SULibrary.clsTextBox
Imports SULibrary.clsSQL
Imports SULibrary.clsSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SULibrary.clsBotoes
Imports SULibrary.clsColunas
Imports SULibrary.clsLinhas
Imports SULibrary.clsEntryField
Imports SULibrary.clsFrames
Imports SULibrary.clsLabel
Imports SULibrary.clsControleImagem
Imports SULibrary.clsAcessoDados
Imports SULibrary.clsAcessoDadosFB
Imports SULibrary.clsVBAuxTela
Imports SULibrary.clsValor
Imports SULibrary.clsGridData
Imports SULibrary.clsContainer
Imports SULibrary.clsConfiguracaoRelatorio
Imports SULibrary.clsControleDataSource
Imports SULibrary.clsParametro
Imports SULibrary.Constantes
Imports SULibrary.clsMemo
Partial Public Class clrFormula
  Inherits SULibrary.SUControlador

#Region " Declaracoes - declare" 'Declaracoes

#End Region

   Public WithEvents chkConsiderarRetificacaoMovimento As SUControls.ISUCheckBox
   Public WithEvents chkConsiderarRetificacaoMovimentoComplementar As SUControls.ISUCheckBox
   Public WithEvents lblVerba As SUControls.ISULabel
   Public WithEvents cmdConsultaVerbaFormula As SUControls.ISUCommandButton
   ''' <summary>
   ''' Receives the readable text built by cmdTraduz_Click, which hides it during the build and
   ''' shows it again afterwards.
   ''' </summary>
   Public WithEvents txtTraduz As SUControls.ISUMask

'Rotina de implementacao da impressao

'Rotinas de impressão

   Public Sub sbbButtonBar_Imprime()

      ' locTexto holds the part of the composition still to be printed, locLim the segment being
      ' printed, and locCampo the position where an over-long segment is cut.
      Dim locTexto As String = ""
      Dim locLim As String = ""
      Dim locCampo As Short

      Try

         If locProcessando Then
            Exit Sub
         End If

         glbSQL = "SELECT * FROM Formula ORDER BY cdFormula"

         Dim rsFON As DAORecordset = Nothing
         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SoLeitura, glbPlataforma, rsFON) Then
            Exit Sub
         End If

         ' An empty table only shows a message, and no report is started.
         If rsFON.EOF Then
            supSMsgBox("Tabela Fórmula vazia.", vbExclamation + vbOKOnly)
         Else

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The header values are each wrapped in <@ @>: the company name, the ordering, and the
            ' reference month/year.
            If supInicializaRelatorio(114, "<@" + glbNomeEmpresa + "@><@Ordem Numérica@><@" + Format6(glbDtRef, "mm/yyyy") + "@>", Nothing) Then

               Dim locQuebra As Short = 0

               Do While Not rsFON.EOF

                  ' locQuebra = -1 marks text staged in glbColunas(1) that still has to be printed
                  ' after the composition is parsed.
                  locQuebra = 0

                  ' The code is right-aligned in six characters, then followed by three spaces and
                  ' the description.
                  glbColunas(1).dsTexto = Format6((rsFON("CdFormula").Value), "@@@@@@")

                  glbColunas(1).dsTexto &= "   " & rsFON("dsFormula").Value

                  supMontaImprimeLinhaDetalhe()

                  locTexto = rsFON("dsComposicaoFormula").Value

                  ' The first two characters are dropped, leaving segments separated by "&" and
                  ' ended by "#"; e.g. "xxA+B&C*D#" becomes "A+B&C*D#", which prints "A+B" and
                  ' then "C*D".
                  locTexto = Trim$(Mid(locTexto, 3))

                  ' A lone "#" means the formula has no components; the text is staged here and
                  ' printed by the locQuebra check below.
                  If Trim(locTexto) = "#" Then
                     glbColunas(1).dsTexto = "         Sem componentes"
                     locQuebra = -1
                  Else

                     Do While InStr(locTexto, "&") > 0

                        locLim = Trim(Mid(locTexto, 1, InStr(locTexto, "&") - 1))

                        locTexto = Trim(Mid(locTexto, InStr(locTexto, "&") + 1))

                        If Len6(locLim) > 70 Then

                           locQuebra = -1

                           ' Segments longer than 70 characters are cut repeatedly until the
                           ' remainder fits on one line.
                           Do While Len6(locLim) > 70

                              ' Scans back from column 70 to the last operator; e.g. an
                              ' 85-character segment with "+" at column 60 prints columns 1-59,
                              ' and the next line starts with "+" (26 characters).
                              For locCampo = 70 To 1 Step -1
                                 If Mid$(locLim, locCampo, 1) = "+" Or Mid$(locLim, locCampo, 1) = "-" _
                                    Or Mid$(locLim, locCampo, 1) = "/" Or Mid$(locLim, locCampo, 1) = "*" Then
                                    Exit For
                                 End If
                              Next locCampo

                              glbColunas(1).dsTexto = "         " & Mid(locLim, 1, locCampo - 1)

                              locLim = Mid$(locLim, locCampo)
                              supMontaImprimeLinhaDetalhe()

                           Loop

                           ' Prints the remainder of the wrapped segment, which is now 70
                           ' characters or fewer.
                           glbColunas(1).dsTexto = "         " & locLim
                           supMontaImprimeLinhaDetalhe()
                        Else

                           glbColunas(1).dsTexto = "         " & locLim

                           supMontaImprimeLinhaDetalhe()
                        End If

                     Loop

                     ' The last segment is the text before the closing "#", since the "&" loop has
                     ' consumed all earlier segments.
                     locLim = Trim(Mid(locTexto, 1, InStr(locTexto, "#") - 1))

                     If Len6(locLim) > 70 Then

                        locQuebra = -1

                        ' Same wrapping as above, but the remainder is not printed here; it is
                        ' staged by the assignment after the If and printed through locQuebra.
                        Do While Len6(locLim) > 70

                           For locCampo = 70 To 1 Step -1
                              If Mid$(locLim, locCampo, 1) = "+" Or Mid$(locLim, locCampo, 1) = "-" _
                                 Or Mid$(locLim, locCampo, 1) = "/" Or Mid$(locLim, locCampo, 1) = "*" Then
                                 Exit For
                              End If
                           Next locCampo

                           glbColunas(1).dsTexto = "         " & Mid(locLim, 1, locCampo - 1)

                           locLim = Mid$(locLim, locCampo)
                           supMontaImprimeLinhaDetalhe()
                        Loop

                     Else

                        glbColunas(1).dsTexto = "         " & locLim

                        supMontaImprimeLinhaDetalhe()

                        ' Reset so the short final segment, already printed, is not printed a
                        ' second time when an earlier long "&" segment left locQuebra at -1.
                        locQuebra = 0
                     End If

                     glbColunas(1).dsTexto = "         " & locLim

                  End If

                  If locQuebra Then
                     supMontaImprimeLinhaDetalhe()
                  End If

                  ' A blank line separates consecutive formulas.
                  supImprimeLinha(" ", " ")

                  rsFON.MoveNext()

               Loop

               supFinalizaRelatorio(Nothing)

            End If

         End If

         ' Reached whether or not the table was empty, so the recordset is closed on both normal
         ' paths.
         rsFON.Close()

         Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

      Catch ex As Exception

         supTrataErro(Err, Nothing)

      End Try

   End Sub
   Public Sub cmdInsere_Click()
      Try

         ' Parcel edits need a formula code.
         If mskcdFormula.Text = "" Then
            Exit Sub
         End If

         LimpaCamposComponente()

         IncluiParcelaAcima()

      Catch ex As Exception

         supTrataErro(Err, Nothing)

      End Try

   End Sub

   ''' <summary>
   ''' Inserts a blank parcel at the selected row, pushing that row and the rows after it down; e.g.
   ''' rows A,B,C with RowIndex 2 become A, blank, B, C, and Dados.Index is left on the blank row.
   ''' </summary>
   Private Sub IncluiParcelaAcima()

      Dim locCont As Short
      Dim ct As Short = 0
      Dim locConteudo As New clsContainer

      locConteudo.LoadFromContainer(glfGridParcela.Dados, "", False)

      locCont = trgParcela.RowIndex

      ' The grid data is emptied and refilled from the copy, because new rows are added only by
      ' Insert in sequence.
      glfGridParcela.Dados.DeleteAll()

      locConteudo.MoveFirst()

      Do While Not locConteudo.EOF

         ct = ct + 1
         ' The blank row is inserted before the copy of row ct; if RowIndex is 0 or beyond the row
         ' count, no blank row is added.
         If locCont = ct Then
            glfGridParcela.Dados.Insert()
         End If
         glfGridParcela.Dados.Insert()
         glfGridParcela.Dados.LoadRecordFromContainer(locConteudo)
         locConteudo.MoveNext()
      Loop

      glfGridParcela.Atualiza()

      glfGridParcela.Dados.Index = trgParcela.RowIndex

      PopulaComponenteAPartirDaParcela()

   End Sub

   ''' <summary>
   ''' Works like IncluiParcelaAcima, but the blank row goes after the selected row; e.g. A,B,C with
   ''' RowIndex 3 become A,B,C, blank.
   ''' </summary>
   Private Sub IncluiParcelaAbaixo()

      Dim locCont As Short
      Dim ct As Short = 0
      Dim locConteudo As New clsContainer
      Dim locPosicao As Short

      locConteudo.LoadFromContainer(glfGridParcela.Dados, "", False)

      locCont = trgParcela.RowIndex

      glfGridParcela.Dados.DeleteAll()

      locConteudo.MoveFirst()

      Do While Not locConteudo.EOF

         ct = ct + 1
         glfGridParcela.Dados.Insert()
         glfGridParcela.Dados.LoadRecordFromContainer(locConteudo)
         If locCont = ct Then
            glfGridParcela.Dados.Insert()
            ' Records the position right after the blank row's Insert, so the selection can be
            ' restored even when the blank row is the last one; locPosicao stays 0 if no row
            ' matched.
            locPosicao = glfGridParcela.Dados.Index 'Pra dar certo no derno registro
         End If
         locConteudo.MoveNext()
      Loop

      glfGridParcela.Atualiza()

      glfGridParcela.Dados.Index = locPosicao
      trgParcela.RowIndex = locPosicao

      PopulaComponenteAPartirDaParcela()

   End Sub
   Public Sub sbbButtonBar_Limpa()
      Try

         If locProcessando Then
            Exit Sub
         End If

         ' Saving and deleting stay disabled until a formula is loaded again.
         sbbButtonBar.Buttons.Item("Grava").Enabled = False
         sbbButtonBar.Buttons.Item("Exclui").Enabled = False

         Limpa_form()
         sequencia()
         InicializaGradeParcela()
         glfGridComponente.Dados.DeleteAll()
         glfGridVerbas.Dados.DeleteAll()
         glfGridComponente.Atualiza()
         glfGridVerbas.Atualiza()
         lblIncidenciaPessoa.Visible = False
         lblVerba.Visible = False
         cmdConsultaVerbaFormula.Visible = False
         cmdConsultaVerbaFormula.Text = ""
         supVoltaCampo(mskcdFormula)

      Catch ex As Exception

         supTrataErro(Err, Nothing)

      End Try

   End Sub
   Public Sub cmdNova_Click()

      Try

         If mskcdFormula.Text = "" Then
            Exit Sub
         End If

         LimpaCamposComponente()

         ' Appends a blank parcel and selects it as the last row, Count being the 1-based index of
         ' that row.
         glfGridParcela.Dados.Insert()
         glfGridParcela.Atualiza()

         trgParcela.RowIndex = glfGridParcela.Dados.Count

         PopulaComponenteAPartirDaParcela()

         glfGridParcela.Atualiza()

      Catch ex As Exception

         supTrataErro(Err, Nothing)

      End Try

   End Sub
   Private Sub cmdTraduz_Click()
      Try

         Dim locCont As Short
         Dim locConta As Short = 0

         Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

         ' Hidden while the text is being built, and shown again once the whole text is ready.
         txtTraduz.Text = "Fórmula: " + mskcdFormula.Text + " " + txtdsFormula.Text + vbCrLf + vbCrLf
         txtTraduz.Visible = False
         glfGridParcela.Dados.MoveFirst()

         Do While Not glfGridParcela.Dados.EOF
            ' Every field C1..C{FieldCount} of each parcel row is translated, and empty fields are
            ' skipped.
            For locCont = 1 To glfGridParcela.Dados.FieldCount
               If glfGridParcela.Dados.get_FieldByName("C" & locCont).AsString <> "" Then
                  ' locConta is -1 only for the first field of every row after the first, because
                  ' it is reset to 0 after each field and set to -1 at the end of each row.
                  txtTraduz.Text += Traduz_Componente(glfGridParcela.Dados.get_FieldByName("C" & locCont).AsString, locConta) & vbCrLf
               End If
               locConta = 0
            Next locCont
            txtTraduz.Text += vbCrLf
            locConta = -1
            glfGridParcela.Dados.MoveNext()
         Loop

         ' The traversal moved the data cursor, so it is put back on the row selected in the grid.
         glfGridParcela.Dados.Index = trgParcela.RowIndex

         Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

         txtTraduz.Visible = True
         If supAmbienteDesktop() Then
            ' CObj makes this a late-bound property set on the underlying control.
            CObj(txtTraduz).Scrollbars = SUControls.SUMaskScrollbars.Horizontal
         End If
         'Zera Pois Com a seta para cima e para baixo ele permanece habilitada.
         chkConsiderarRetificacaoMovimento.Visible = False
         chkConsiderarRetificacaoMovimentoComplementar.Visible = False

      Catch ex As Exception

         supTrataErro(Err, Nothing)

      End Try

   End Sub

   ''' <summary>
   ''' Returns "OK" when a range parcel was added above the current row, or whatever
   ''' Inclui_Faixa_Grid returns for range-type launches; otherwise it returns "".
   ''' </summary>
   Private Function Consiste_Componente_Grid() As String

      Dim locCont As Short

      Dim locInclusao As String = ""
      ' The checks read fields of the row selected in the grid.
      glfGridParcela.Dados.Index = trgParcela.RowIndex

      If cboLancamento.Text = "AR - Arredondamento" Or _
         cboLancamento.Text = "TR - Trunca Resultado" Or _
         cboLancamento.Text = "FI - Filtro" Or _
         cboLancamento.Text = "FC - Faixa de Comparação" Or _
         cboLancamento.Text = "MC - Memória de Cálculo" Or _
         cboLancamento.Text = "FT - Faixa de Tempo" Or _
         cboLancamento.Text = "IR - Imposto de Renda" Or _
         cboLancamento.Text = "IF - INSS Funcionário" Or _
         cboLancamento.Text = "II - INSS IR" Or _
         cboLancamento.Text = "ZN - Zera Negativo" Or _
         cboLancamento.Text = "ZP - Zera Positivo" Or _
         cboLancamento.Text = "CD - Casas Decimais" Then

         ' These launch types are handled entirely by Inclui_Faixa_Grid.
         locInclusao = Inclui_Faixa_Grid()

      Else

         ' Looks for the first field of the current row that already holds one of the listed
         ' codes, using plain substring tests.
         For locCont = 1 To glfGridParcela.Dados.FieldCount
            If InStr(glfGridParcela.Dados.get_FieldByName("C" & locCont).AsString, "F") <> 0 Or _
               InStr(glfGridParcela.Dados.get_FieldByName("C" & locCont).AsString, "AR - Arredondamento") <> 0 Or _
               InStr(glfGridParcela.Dados.get_FieldByName("C" & locCont).AsString, "TR - Trunca Resultado") <> 0 Or _
               InStr(glfGridParcela.Dados.get_FieldByName("C" & locCont).AsString, "MC") <> 0 Or _
               InStr(glfGridParcela.Dados.get_FieldByName("C" & locCont).AsString, "IR") <> 0 Or _
               InStr(glfGridParcela.Dados.get_FieldByName("C" & locCont).AsString, "IF") <> 0 Or _
               InStr(glfGridParcela.Dados.get_FieldByName("C" & locCont).AsString, "II") <> 0 Or _
               InStr(glfGridParcela.Dados.get_FieldByName("C" & locCont).AsString, "ZN") <> 0 Or _
               InStr(glfGridParcela.Dados.get_FieldByName("C" & locCont).AsString, "ZP") <> 0 Then
               ' Colocado 3 para resolver o item 22 da Ligação 8472 Nome Field CFC
               If locSelecionouComponente And locCont = locIndiceComponente - 1 Then
               ElseIf cboLancamento.Text = "QD - Dependentes" And InStr(glfGridParcela.Dados.get_FieldByName("C" & locCont).AsString, "FC") = 3 Then
               Else
                  ' Only the first matching field triggers an insert, so at most one parcel is
                  ' added per call.
                  Inclui_Acima_Faixa_Grid()
                  locInclusao = "OK"
                  Exit For
               End If
            End If

         Next locCont

      End If

      Return locInclusao

   End Function
   ''' <summary>
   ''' Builds the C1 value for a new parcel from the combo boxes: first operation, space, two-letter
   ''' launch code, content padded to four digits, month padded to two, then a space; e.g. content
   ''' "12" and month "3" give the code part "AR001203 ".
   ''' </summary>
   Private Sub Inclui_Acima_Faixa_Grid()

      Dim st_cdformula As String = ""

      ' The first operation item is selected before its text is read.
      cboOperacao.ListIndex = 0

      st_cdformula = cboOperacao.Text & " "

      st_cdformula += Mid$(cboLancamento.Text, 1, 2)

      st_cdformula += Format6(mskCdConteudo.Text, "0000")
      st_cdformula += Format6(cboMes.Text, "00") & " "

      ' Leaves Dados.Index on the new blank row, so the C1 assignment that follows fills that row.
      IncluiParcelaAcima()

      'na coluna 1 da grid de componentes
      'é colocado as informações da colunas
      'da grid de vigência

      'parcela de vigência

      glfGridParcela.Dados.get_FieldByName("C1").AsString = st_cdformula

      glfGridParcela.Atualiza()

      ' The new row came from the combos and not from edited component fields, so the change flag
      ' is cleared.
      locAlterouComponente = False

      LimpaCamposComponente()

      ' Re-syncs the data cursor with the grid selection before the component grid is repopulated
      ' from it.
      glfGridParcela.Dados.Index = trgParcela.RowIndex

      'componente

      PopulaComponenteAPartirDaParcela()
      glfGridComponente.Atualiza()

   End Sub
End Class
