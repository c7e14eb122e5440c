' Event handlers for an external-entity payment entry form. Leaving the payment-form code loads
' that form's rates from EntidadeExternaFormaPagamento into shared glf fields and their text
' boxes. It then sets the INSS ceiling and the maximum contribution discount, and recalculates
' when the code has changed. Leaving the date picks the next free sequence number for the entity
' on that day, and leaving the sequence loads the record through Leitura. The tgrDescricaoValores
' grid is backed by the glfDescricaoValores array, which the insert, delete, fetch and validate
' handlers keep in step with the grid's row count. The grid's total is pushed into txtVlBruto when
' the grid loses focus.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrEntidadeExternaPagtoDirf
  Inherits SULibrary.SUControlador

  ''' <summary>
  ''' The date is validated here too because the INSS lookup below builds its query from the month
  ''' of mskDtPagamento. Each rate comes from its own BuscaDescricao call on the same code and is
  ''' kept in a shared field that the calculation routines read.
  ''' </summary>
  Public Sub mskcdFormaPagamento_Leave()

    Dim sCF As String = ""

    Try
      If SULibrary.supValidaCampo(mskcdFormaPagamento) = False Then Exit Sub

      If SULibrary.supValidaData(mskDtPagamento, mskDtPagamento) = False Then Exit Sub

      ' Val returns 0 for blank or non-numeric text, so both are rejected as a missing value.
      If Val(mskcdFormaPagamento.Text) = 0 Then
        SULibrary.supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
        SULibrary.supVoltaCampo(mskcdFormaPagamento)
        Exit Sub
      End If

      ' BuscaDescricao returning an empty string is taken to mean the code has no row in the
      ' table.
      mskcdFormaPagamento.Description = modComum.BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "dsFormaPagamento", "")
      If mskcdFormaPagamento.Description = "" Then
        SULibrary.supSMsgBox("Forma de Pagamento não cadastrada.", MsgBoxStyle.Exclamation)
        SULibrary.supVoltaCampo(mskcdFormaPagamento)
        Exit Sub
      Else

        ' If a rate column comes back as non-numeric text, CDbl raises and control jumps to the
        ' Catch, so the fields after that point keep their previous values.
        sCF = modComum.BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaDescontoContribuicao", "")
        glfAliquotaDescContrib = CDbl(sCF)
        txtAliquotaDescContrib.Text = VB6Methods.Format6(glfAliquotaDescContrib, "0.00", 0, 0)

        glfTPRzSocial = modComum.BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "inRazaoSocial", "")
        glfTpRazaoSocial = CDbl(glfTPRzSocial)

        glfAliquotaDescRAT = CDbl(modComum.BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaRat", ""))
        txtAliquotaDescRAT.Text = VB6Methods.Format6(glfAliquotaDescRAT, "0.00", 0, 0)

        glfAliquotaISS = CDbl(modComum.BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaISS", ""))
        txtPercISS.Text = VB6Methods.Format6(glfAliquotaISS, "0.00", 0, 0)

        glfAliquotaPIS = CDbl(modComum.BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaPis", ""))
        txtPercPIS.Text = VB6Methods.Format6(glfAliquotaPIS, "0.00", 0, 0)

        glfAliquotaIRPJ = CDbl(modComum.BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaIRPJ", ""))
        txtPercIRPJ.Text = VB6Methods.Format6(glfAliquotaIRPJ, "0.00", 0, 0)

        glfAliquotaCofins = CDbl(modComum.BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaCofins", ""))
        txtPercCofins.Text = VB6Methods.Format6(glfAliquotaCofins, "0.00", 0, 0)

        glfAliquotaCSLL = CDbl(modComum.BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaCSLL", ""))
        txtPercCSLL.Text = VB6Methods.Format6(glfAliquotaCSLL, "0.00", 0, 0)

        ' The INSS and IRRF base rates are kept only in fields, with no text box showing them.
        glfAliquotaINSS = CDbl(modComum.BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaBaseINSS", ""))
        glfAliquotaIRRF = CDbl(modComum.BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaBaseIRRF", ""))

        glfAliquotaOutrasEntidades = CDbl(modComum.BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaOutrasEntidades", ""))
        mskvlAliquotaOutrasEntidades.Text = VB6Methods.Format6(glfAliquotaOutrasEntidades, "0.00", 0, 0)

        ' The INSS table is read only while no ceiling is known and
        ' glbcdFormaPagamentoPessoaFisica is set. The query takes the first day of the payment
        ' month, rewritten month-first between # delimiters, and orders by sqIntervalo descending
        ' so TOP 1 is the highest interval, whose VlFinalIntervalo becomes the ceiling.
        If glfVlTetoINSS = 0 And glbcdFormaPagamentoPessoaFisica = True Then
          If Not SULibrary.supCreateRecordset("SELECT TOP 1 * " & vbCrLf & _
                                          "                            FROM INSS " & vbCrLf & _
                                          "                           WHERE DtReferencia =#" & VB6Methods.Format6("01/" & VB6Methods.Format6(mskDtPagamento.Text, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#" & vbCrLf & _
                                          "                        ORDER BY sqIntervalo DESC",
                                           0,
                                           glbDataBaseEmpresa,
                                           glbDatabaseEmpresaODBC,
                                           SULibrary.TipoRecordset.Snapshot,
                                           glbPlataforma,
                                           snpINSS) Then
            ' Restores the normal pointer when the query cannot be opened.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
          Else
            ' With no INSS rows for that month the form is cleared and focus goes back to the
            ' date, so another date can be tried.
            If snpINSS.EOF Then
              SULibrary.supSMsgBox("Tabela de INSS não cadastrada.", MsgBoxStyle.Exclamation)
              snpINSS.Close()
              LimpaForm()
              supVoltaCampo(mskDtPagamento)
              Exit Sub
            Else
              glfVlTetoINSS = snpINSS("VlFinalIntervalo").Value
              ' For example, a ceiling of 5000 at a 11 rate gives a maximum discount of 5000 * 11
              ' / 100 = 550.
              glfVlDescontoContribMax = glfVlTetoINSS * glfAliquotaDescContrib / 100
              snpINSS.Close()
            End If
          End If
        Else
          ' A blank gross INSS value clears the ceiling. Otherwise the gross value replaces the
          ' ceiling when it is lower or no ceiling exists; for example, a ceiling of 5000 and a
          ' gross of 3000 leave 3000.
          If Trim(mskvlBrutoINSS.Text) = "" Then
            glfVlTetoINSS = 0
          Else
            If CDbl(mskvlBrutoINSS.Text) < glfVlTetoINSS Or glfVlTetoINSS = 0 Then
              glfVlTetoINSS = CDbl(mskvlBrutoINSS.Text)
            End If
          End If

          ' The maximum discount is computed only if still zero, so a value already set from the
          ' INSS table is not overwritten.
          If glfVlDescontoContribMax = 0 Then
            glfVlDescontoContribMax = glfVlTetoINSS * glfAliquotaDescContrib / 100
          End If
        End If

        VerificaDespesasFormaPagto(mskcdFormaPagamento.Text)

        ' The fee default is loaded only when the text is exactly "0", so any other entry the user
        ' typed is kept. Val turns non-numeric code text into 0 inside the query.
        If mskVlTxExpediente.Text = "0" Then
          Dim snpFormaPagto As DAORecordset

          If Not SULibrary.supCreateRecordset("SELECT VlTxExpediente " & vbCrLf & _
                                           "                            FROM EntidadeExternaFormaPagamento" & vbCrLf & _
                                           "                           WHERE cdFormaPagamento =" & Val(mskcdFormaPagamento.Text),
                                            0,
                                            glbDataBaseEmpresa,
                                            glbDatabaseEmpresaODBC,
                                            SULibrary.TipoRecordset.Snapshot,
                                            glbPlataforma,
                                            snpFormaPagto) Then
            Exit Sub
          Else
            mskVlTxExpediente.Text = snpFormaPagto("VlTxExpediente").Value
            snpFormaPagto.Close()
          End If
        End If


        ' The recalculation runs only when the code differs from glbcdFormaPagamentoAnterior, so
        ' leaving the field again with the same code keeps the values already calculated.
        If glbcdFormaPagamentoAnterior <> mskcdFormaPagamento.Text Then
          CalculaDescContribRAT(True)
        End If
      End If

    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' A blank or zero local code is rejected. An empty result from ProcuraLocalLotacao means the
  ''' local was not found, and focus is sent back to the field.
  ''' </summary>
  Public Sub mskcdLocal_Leave()
    Try
      If supValidaCampo(mskcdLocal) = False Then Exit Sub

      If Val(mskcdLocal.Text) = 0 Then
        supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
        supVoltaCampo(mskcdLocal)
        Exit Sub
      End If


      mskcdLocal.Description = ProcuraLocalLotacao(mskcdLocal.Text)
      If mskcdLocal.Description = "" Then
        supSMsgBox("Local não cadastrado.", vbExclamation)
        supVoltaCampo(mskcdLocal)
      End If

      Exit Sub
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  Public Sub mskDtPagamento_Leave()
    Try
      ' Leaving toward the lookup or navigation buttons skips validation, so those buttons can
      ' still be clicked while the date is blank or invalid.
      If Form.ActiveControl6 Is cmdConsultaDataPagamento Then Exit Sub
      If Form.ActiveControl6 Is cmdPrimeiroForma Then Exit Sub
      If Form.ActiveControl6 Is cmdFormaAnterior Then Exit Sub
      If Form.ActiveControl6 Is cmdProximoForma Then Exit Sub
      If Form.ActiveControl6 Is cmdUltimoForma Then Exit Sub

      If supValidaCampo(mskDtPagamento) = False Then Exit Sub
      ' A blank date leaves silently, without a message.
      If supCampoPreenchido(mskDtPagamento) = False Then Exit Sub
      If supValidaData(mskDtPagamento, mskDtPagamento) = False Then
        supVoltaCampo(mskDtPagamento)
        Exit Sub
      End If

      If Not VB6Methods.IsDate6(mskDtPagamento.Text) Then
        supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
        supVoltaCampo(mskDtPagamento)
        Exit Sub
      End If

      ' Only while the date field is enabled does leaving it overwrite msksqPagamento with a new
      ' sequence number.
      If mskDtPagamento.Enabled = True Then
        sequencia()
      End If

    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  Public Sub msksqPagamento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
    Try
      ' F2 moves focus to the sequence lookup button and runs it.
      If KeyCode = Keys.F2 Then
        supVoltaCampo(cmdConsultaSequencia)
        cmdConsultaSequencia_Click()
      End If
      ' The flag is set on the Alt key and cleared on any other key. The Leave handler below reads
      ' it to skip its checks once.
      glfLimpando = (KeyCode = Keys.Menu)
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  Public Sub msksqPagamento_Leave()
    Try

      If supValidaCampo(msksqPagamento) = False Then Exit Sub
      If supCampoPreenchido(msksqPagamento) = False Then Exit Sub
      ' This check comes before the button checks and resets the flag, so only the first Leave
      ' after Alt is skipped.
      If glfLimpando = True Then
        glfLimpando = False
        Exit Sub
      End If

      If Form.ActiveControl6 Is cmdConsultaSequencia Then Exit Sub
      If Form.ActiveControl6 Is cmdPrimeiroForma Then Exit Sub
      If Form.ActiveControl6 Is cmdFormaAnterior Then Exit Sub
      If Form.ActiveControl6 Is cmdProximoForma Then Exit Sub
      If Form.ActiveControl6 Is cmdUltimoForma Then Exit Sub

      If Not VB6Methods.IsDate6(mskDtPagamento.Text) Then
        supVoltaCampo(mskDtPagamento)
        Exit Sub
      End If

      ' A blank or zero sequence is replaced by the next free number before Leitura loads the
      ' record.
      If Val(msksqPagamento.Text) = 0 Then
        sequencia()
      End If

      Leitura()

    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  Public Sub picTabs_Click(ByRef PreviousTab As Short)

    Try

      ' Each tab sends focus to its first field. Tabs 2 and 4 do this only when their target is
      ' enabled.
      Select Case picTabs.Tab
        Case 0
          supVoltaCampo(txtdsServico)
        Case 1
          supVoltaCampo(txtnrDependentes)
        Case 2
          If picIRRF.Enabled = True Then
            supVoltaCampo(txtVlrISS)
          End If
        Case 3
          supTGGotFocus(tgrDescricaoValores)
        Case 4
          If mskvlDespesasMateriais.Enabled = True Then
            supVoltaCampo(mskvlDespesasMateriais)
          End If
      End Select

      Exit Sub

    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try

  End Sub

  ''' <summary>
  ''' Reads the payments of the entity on the same day, month and year, highest sqPagamento first.
  ''' The next number is the highest plus one, or 1 when there are none; for example, a highest of
  ''' 41 gives 42. Day, month and year are inserted unquoted, so a day of "05" is compared as the
  ''' number 5.
  ''' </summary>
  Private Sub sequencia()
    Dim snpsequencia As DAORecordset

    If Not supCreateRecordset(String.Format("SELECT * " & vbCrLf & _
                                         "                         FROM ENTIDADEEXTERNAPAGAMENTOOUTROS" & vbCrLf & _
                                         "                        WHERE cdEntidade         = {0}" & vbCrLf & _
                                         "                          AND DAY(dtPagamento)   = {1}" & vbCrLf & _
                                         "                          AND MONTH(dtPagamento) = {2}" & vbCrLf & _
                                         "                          AND YEAR(dtPagamento)  = {3}" & vbCrLf & _
                                         "                     ORDER BY sqPagamento DESC",
                                               Val(mskcdEntidade.Text), VB6Methods.Format6(mskDtPagamento.Text, "dd", 0, 0), VB6Methods.Format6(mskDtPagamento.Text, "mm", 0, 0), VB6Methods.Format6(mskDtPagamento.Text, "YYYY", 0, 0)),
                          0,
                          glbDataBaseEmpresa,
                          glbDatabaseEmpresaODBC,
                          SULibrary.TipoRecordset.Snapshot,
                          glbPlataforma,
                          snpsequencia) Then
      ' When the query cannot be opened, msksqPagamento is left unchanged.
      Exit Sub
    ElseIf Not snpsequencia.EOF Then
      ' Numbers are capped at 9999. At the cap the field is cleared so the user must type a lower
      ' number or choose another date.
      If snpsequencia("sqPagamento").Value >= 9999 Then
        supSMsgBox("Sequência máxima foi atingida. Digite sequência inferior a 9999 ou insira em outra data de pagamento.", MsgBoxStyle.Exclamation)
        msksqPagamento.Clear()
        supVoltaCampo(msksqPagamento)
        Exit Sub
      End If
      msksqPagamento.Text = CStr(snpsequencia("sqPagamento").Value + 1)
    Else
      msksqPagamento.Text = "1"
    End If

    snpsequencia.Close()
  End Sub

  Public Sub tgrDescricaoValores_CellChange()
    Try
      supTGCellChange(tgrDescricaoValores)
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  Public Sub tgrDescricaoValores_RowDelete(ByVal Row As Integer)
    Try
      ExcluiLinhaDescricaoValores()
      ' The total is recomputed after the array has shrunk so the deleted amount is no longer
      ' counted.
      CalculaTotalPagto()
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Rows start at index 1, with grid Rows equal to the array's upper bound. For example, with 3
  ''' rows, deleting row 2 copies entry 3 into slot 2, and the ReDim drops slot 3, leaving 2 rows.
  ''' If nothing remains, a blank row is added so the grid never has zero rows.
  ''' </summary>
  Private Sub ExcluiLinhaDescricaoValores()
    If tgrDescricaoValores.RowIndex > 0 Then

      Dim i As Short
      For i = tgrDescricaoValores.RowIndex + 1 To tgrDescricaoValores.Rows
        glfDescricaoValores(i - 1).campo1 = glfDescricaoValores(i).campo1
        glfDescricaoValores(i - 1).campo2 = glfDescricaoValores(i).campo2
      Next

      ReDim Preserve glfDescricaoValores(VB6ArrayMethods.UBound6(glfDescricaoValores, 1) - 1)

      If VB6ArrayMethods.UBound6(glfDescricaoValores, 1) = 0 Then
        IncluiLinhaDescricaoValor()
      Else
        tgrDescricaoValores.Rows = VB6ArrayMethods.UBound6(glfDescricaoValores, 1)
        tgrDescricaoValores.Refresh(0)
      End If
    End If

  End Sub

  Public Sub tgrDescricaoValores_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)
    Try
      Select Case Col
        Case 1
          ' The grid row number is used directly as the array index. Columns other than 1 and 2
          ' leave Value unchanged.
          Value = Trim(glfDescricaoValores(Row).campo1)

        Case 2
          Value = Trim(glfDescricaoValores(Row).campo2)

      End Select

    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  Public Sub tgrDescricaoValores_Enter()
    Try
      supTGGotFocus(tgrDescricaoValores)
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  Public Sub tgrDescricaoValores_RowInsert(ByVal Row As Integer)
    Try
      IncluiLinhaDescricaoValor()
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' No new row is added while any entry, slot 0 included, still has "0" in its first field.
  ''' Otherwise the array grows by one and the grid row count follows its new upper bound.
  ''' </summary>
  Private Sub IncluiLinhaDescricaoValor()
    Dim i As Short

    For i = 0 To VB6ArrayMethods.UBound6(glfDescricaoValores, 1)
      If Trim(glfDescricaoValores(i).campo1) = "0" Then
        Exit Sub
      End If
    Next i

    ReDim Preserve glfDescricaoValores(VB6ArrayMethods.UBound6(glfDescricaoValores, 1) + 1)
    tgrDescricaoValores.Rows = VB6ArrayMethods.UBound6(glfDescricaoValores, 1)
    tgrDescricaoValores.Refresh(0)

  End Sub

  Public Sub tgrDescricaoValores_Leave()
    Try
      If supValidaCampo(tgrDescricaoValores) = False Then Exit Sub

      ' The grid total is applied only when positive. If it already equals the gross value,
      ' nothing happens. A zero gross is overwritten and recalculated without asking; otherwise
      ' the gross is overwritten before the question, so answering No keeps the new gross but
      ' skips the recalculation.
      If glfTotalPagto > 0 Then
        If CDbl(txtVlBruto.Text) = glfTotalPagto And txtVlBruto.Text <> "0" Then Exit Sub

        If Val(txtVlBruto.Text) = 0 Then
          txtVlBruto.Text = CStr(glfTotalPagto)
          CalculaDescContribRAT(True)
        Else
          txtVlBruto.Text = CStr(glfTotalPagto)
          If supFMsgBox("Confirma o Recálculo dos Valores?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) = MsgBoxResult.No Then Exit Sub
          CalculaDescContribRAT(True)
        End If

      End If

      Exit Sub
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  Public Sub tgrDescricaoValores_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)

    Try

      If supValidaCampo(tgrDescricaoValores) = False Then
        Exit Sub
      End If

      Select Case Col
        Case 1
          glfDescricaoValores(Row).campo1 = Value
        Case 2
          ' A zero amount, such as "0,00", is stored as plain "0". Non-numeric text makes CDbl
          ' raise, which is handled by the Catch.
          If CDbl(Value) = 0 Then
            glfDescricaoValores(Row).campo2 = "0"
          Else
            glfDescricaoValores(Row).campo2 = Value
          End If
      End Select

    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try

  End Sub

  Public Sub txtnrDependentes_Enter()
    Try
      If txtnrDependentes.Text = "" Then txtnrDependentes.Text = "0"
      ' Keeps the count as it was on entry so Leave can tell whether it changed. The mask is then
      ' removed for editing.
      glfnrDependentesAnt = CDbl(txtnrDependentes.Text)
      txtnrDependentes.Text = supTiraMascara(txtnrDependentes.Text, glfRetorno)
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  Public Sub txtnrDependentes_Leave()
    Try
      If supValidaCampo(txtnrDependentes) = False Then Exit Sub
      If txtnrDependentes.Text = "" Then txtnrDependentes.Text = "0"
      ' CShort raises on text that is not a whole number in range, ending the handler in the
      ' Catch.
      glcDependentesIRRF = CShort(txtnrDependentes.Text)

      If CDbl(txtnrDependentes.Text) = glfnrDependentesAnt Then Exit Sub
      ' The question is shown only when a nonzero count changes; for example, going from 0 to 2
      ' asks nothing, while going from 1 to 2 asks.
      If (CDbl(txtnrDependentes.Text) <> glfnrDependentesAnt) And glfnrDependentesAnt = 0 Then Exit Sub

      supFMsgBox("Confirma o Recálculo dos Valores?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0)

    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  Public Sub txtvlAdiantamento_Enter()
    Try
      txtvlAdiantamento.Text = supTiraMascara(txtvlAdiantamento.Text, glfRetorno)
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  Public Sub txtvlAdiantamento_Leave()
    Try
      If supValidaCampo(txtvlAdiantamento) = False Then Exit Sub

      ' A blank advance becomes "0,00" before the net value is computed.
      If txtvlAdiantamento.Text = "" Then txtvlAdiantamento.Text = "0,00"

      ' For a rural producer the net field is first reset to the formatted gross, and only then
      ' does calculaValorLiquido run.
      If glfProdutorRural = True Then
        txtvlLiquido.Text = VB6Methods.Format6(txtVlBruto.Text, "0.00", 0, 0)
      End If
      calculaValorLiquido()
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

End Class
