' Handles the events of a legal-act movement screen. Leave handlers check typed codes and dates,
' look up descriptions with BuscaDescricao, show a warning through supSMsgBox with style 48
' (exclamation), and call supVoltaCampo when a value is rejected. Enter handlers fill empty fields
' with defaults: glbDtRef for dates and "999" for the occurrence count. The option-button click
' handlers switch between three modes (per registration, generate/select and occurrence) by
' changing field and grid-column visibility and calling Limpa_form. The validity dates and
' msknrOcor feed each other: the month count produces the final date, and a typed final date
' recomputes the count.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentoAtoLegal
   Inherits SULibrary.SUControlador

   ''' <summary>
   ''' An empty act code becomes "0", which means "all acts" unless occurrence mode is on. A
   ''' positive code must pass two checks: its movement type must allow the operation, and it must
   ''' have a description.
   ''' </summary>
   Public Sub mskcdTipoAto_Leave()
      Try
         If mskcdTipoAto.Text = "" Then mskcdTipoAto.Text = "0"
         ' If focus is moving to a mode option or to cmdAtoLegal, validation is skipped, so the
         ' user can switch mode without being held on this field. Several other Leave handlers
         ' repeat this guard.
         If Form.ActiveControl6 Is optMatricula Then Exit Sub
         If Form.ActiveControl6 Is optGeraSeleciona Then Exit Sub
         If Form.ActiveControl6 Is optOcorrencia Then Exit Sub
         If Form.ActiveControl6 Is cmdAtoLegal Then Exit Sub
         If Not supValidaCampo(mskcdTipoAto) Then Exit Sub

         ' Val yields 0 for "0" or for text that is not numeric, so such input takes the
         ' ElseIf/Else branches.
         If Val(mskcdTipoAto.Text) > 0 Then
            glbItemSelect = BuscaDescricao("AtoPessoal", mskcdTipoAto.Text, "cdAtoPessoal", "cdTipoMovimentoAto", "")
            ' The lookups are chained through the shared globals glbItemSelect and glbParametro,
            ' which are overwritten here. For example, act 12 gives its cdTipoMovimentoAto, and
            ' that type's inTabelaMovimento must equal "1" or the act is refused.
            glbParametro = BuscaDescricao("AtoTipoMovimento", Val(CStr(glbItemSelect)), "cdTipoMovimentoAto", "inTabelaMovimento", "")

            If glbParametro <> "1" Then
               supSMsgBox("Tipo do Movimento não permitido.", 48)
               supVoltaCampo(mskcdTipoAto)
               Exit Sub
            End If

            ' An empty trimmed description counts as an act code with no registration and sends
            ' the user back to the field.
            mskcdTipoAto.Description = Trim(BuscaDescricao("AtoPessoal", mskcdTipoAto.Text, "CdAtoPessoal", "DsAtoPessoal", ""))
            If mskcdTipoAto.Description = "" Then
               supSMsgBox("Tipo do Ato não cadastrado.", 48)
               supVoltaCampo(mskcdTipoAto)
               Exit Sub
            End If
         ElseIf optOcorrencia.Value = True Then
            supSMsgBox("Tipo do Ato deve ser informado.", 48)
            supVoltaCampo(mskcdTipoAto)
            Exit Sub
         Else
            mskcdTipoAto.Description = "Todos"
         End If
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   ''' <summary>
   ''' Follows the same pattern as the act code, but without the movement-type check.
   ''' </summary>
   Public Sub mskcdTipoDocumento_Leave()

      Try

         If mskcdTipoDocumento.Text = "" Then mskcdTipoDocumento.Text = "0"
         If Form.ActiveControl6 Is cmdAtoLegal Then Exit Sub
         If Form.ActiveControl6 Is optMatricula Then Exit Sub
         If Form.ActiveControl6 Is optGeraSeleciona Then Exit Sub
         If Form.ActiveControl6 Is optOcorrencia Then Exit Sub
         If Not supValidaCampo(mskcdTipoDocumento) Then Exit Sub

         If Val(mskcdTipoDocumento.Text) > 0 Then
            mskcdTipoDocumento.Description = Trim(BuscaDescricao("TipoDocumentoLegal", mskcdTipoDocumento.Text, _
               "cdTipoDocumentoLegal", "dsTipoDocumentoLegal", ""))
            If mskcdTipoDocumento.Description = "" Then
               supSMsgBox("Tipo do Documento não cadastrado.", 48)
               supVoltaCampo(mskcdTipoDocumento)
               Exit Sub
            End If
         Else
            If chkGera.Value <> 1 And optOcorrencia.Value <> True Then
               mskcdTipoDocumento.Description = "Todos"
            End If
         End If

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try

   End Sub

   ''' <summary>
   ''' Works like the document-type handler, but looks codes up in TipoEfetividade.
   ''' </summary>
   Public Sub mskcdTipoEfetividade_Leave()

      Try

         If mskcdTipoEfetividade.Text = "" Then mskcdTipoEfetividade.Text = "0"
         If Form.ActiveControl6 Is cmdAtoLegal Then Exit Sub
         If Form.ActiveControl6 Is optMatricula Then Exit Sub
         If Form.ActiveControl6 Is optGeraSeleciona Then Exit Sub
         If Form.ActiveControl6 Is optOcorrencia Then Exit Sub
         If Not supValidaCampo(mskcdTipoEfetividade) Then Exit Sub

         If Val(mskcdTipoEfetividade.Text) > 0 Then
            mskcdTipoEfetividade.Description = Trim(BuscaDescricao("TipoEfetividade", mskcdTipoEfetividade.Text, "cdTipoEfetividade", "dsTipoEfetividade", ""))
            If mskcdTipoEfetividade.Description = "" Then
               supSMsgBox("Tipo de Efetividade não cadastrado.", 48)
               supVoltaCampo(mskcdTipoEfetividade)
               Exit Sub
            End If
         Else
            If chkGera.Value <> 1 And optOcorrencia.Value <> True Then
               mskcdTipoEfetividade.Description = "Todos"
            End If
         End If

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try

   End Sub

   ''' <summary>
   ''' On entry, the final date is derived from the start date plus msknrOcor months. For example,
   ''' start 15/01 with count 3 gives 15/04. VB DateAdd clamps to the last day of the month, so
   ''' 31/01 plus 1 gives the end of February.
   ''' </summary>
   Public Sub mskDtFinalValidade_Enter()
      Try
         ' A zero or blank count means there is no end, so the final date is cleared.
         If Val(msknrOcor.Text) = 0 Then
            mskDtFinalValidade.Clear()
            Exit Sub
         End If

         ' An empty validity start is first copied from the movement start, so DateAdd has a base
         ' date.
         If mskDtInicioValidade.Text = "" Then
            mskDtInicioValidade.Text = mskdtInicioMovto.Text
         End If

         mskDtFinalValidade.Text = CStr(VB6VariantMethods.DateAdd6("m", Val(msknrOcor.Text), mskDtInicioValidade.FormattedText))
      Catch EX As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   ''' <summary>
   ''' After the final date passes the generic checks, it must be a real date no earlier than the
   ''' validity start. The count is then recomputed from it before the data is reopened.
   ''' </summary>
   Public Sub mskDtFinalValidade_Leave()
      Try
         If Form.ActiveControl6 Is cmdAtoLegal Then Exit Sub

         If Not supValidaCampo(mskDtFinalValidade) Then Exit Sub
         If Not supValidaData(mskDtFinalValidade) Then Exit Sub

         If mskDtFinalValidade.Text <> "" Then
            If Not VB6Methods.IsDate6(mskDtFinalValidade.FormattedText) Then
               supSMsgBox("Data Final inválida.", 48)
               supVoltaCampo(mskDtFinalValidade)
               Exit Sub
            End If

            If VB6Methods.CDate6(mskDtFinalValidade.FormattedText) < VB6Methods.CDate6(mskDtInicioValidade.FormattedText) Then
               supSMsgBox("Data Fim não deve ser menor do que a Data de Início.", 48)
               supVoltaCampo(mskDtFinalValidade)
               Exit Sub
            End If

            ' DateDiff with "m" counts month boundaries crossed and ignores the day. So 10/01 to
            ' 05/04 gives 3, and 31/01 to 01/02 gives 1. A typed final date therefore overrides
            ' the count that produced it.
            msknrOcor.Text = CStr(VB6VariantMethods.DateDiff6("m", VB6Methods.CDate6(mskDtInicioValidade.FormattedText), VB6Methods.CDate6(mskDtFinalValidade.FormattedText), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
         End If

         ' ReabreArquivo runs when generation is unchecked. When generation is checked, it runs
         ' only if the generate/select option is chosen.
         If chkGera.Value <> 1 Then
            ReabreArquivo()
         Else
            If optGeraSeleciona.Value Then
               ReabreArquivo()
            End If
         End If

      Catch EX As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   ''' <summary>
   ''' An empty movement start defaults to the reference date glbDtRef.
   ''' </summary>
   Public Sub mskdtInicioMovto_Enter()

      Try
         If mskdtInicioMovto.Text = "" Then
            mskdtInicioMovto.Text = glbDtRef
         End If
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try

   End Sub

   ''' <summary>
   ''' The date check only runs once an act code is filled in. On an invalid date, supVoltaCampo is
   ''' the last statement, so no Exit Sub is needed.
   ''' </summary>
   Public Sub mskdtInicioMovto_Leave()

      Try
         If Not supValidaCampo(mskdtInicioMovto) Then Exit Sub
         If Not supCampoPreenchido(mskcdTipoAto) Then Exit Sub
         If mskdtInicioMovto.Text <> "" Then
            If Not VB6Methods.IsDate6(mskdtInicioMovto.FormattedText) Then
               supSMsgBox("Data de Início de Movimento inválida.", 48)
               supVoltaCampo(mskdtInicioMovto)
            End If
         End If
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try

   End Sub

   ''' <summary>
   ''' An empty validity start defaults to glbDtRef.
   ''' </summary>
   Public Sub mskDtInicioValidade_Enter()

      Try
         If mskDtInicioValidade.Text = "" Then
            mskDtInicioValidade.Text = glbDtRef
         End If
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try

   End Sub

   ''' <summary>
   ''' A validity start is required here. Blank text that survives the generic checks is reported as
   ''' an invalid date.
   ''' </summary>
   Public Sub mskDtInicioValidade_Leave()

      Try
         If Form.ActiveControl6 Is cmdAtoLegal Then Exit Sub

         If Not supValidaCampo(mskDtInicioValidade) Then Exit Sub
         If Not supValidaData(mskDtInicioValidade) Then Exit Sub

         ' mskcdTipoAto_Leave turns a blank code into "0", so this exit only applies while the act
         ' field has not yet been left with a blank value.
         If mskcdTipoAto.Text = "" Then
            Exit Sub
         End If

         If mskDtInicioValidade.Text <> "" Then
            If Not VB6Methods.IsDate6(mskDtInicioValidade.FormattedText) Then
               supSMsgBox("Data de início inválida.", 48)
               supVoltaCampo(mskDtInicioValidade)
               Exit Sub
            End If
         Else
            supSMsgBox("Data inválida.", 48)
            supVoltaCampo(mskDtInicioValidade)
         End If
      Catch EX As Exception
         supTrataErro(Err, Nothing)
      End Try


   End Sub

   ''' <summary>
   ''' When a start date exists, an empty count defaults to 999 months. Entering the final date
   ''' field then computes a date 999 months ahead.
   ''' </summary>
   Public Sub mskNrOcor_Enter()

      Try
         If mskDtInicioValidade.Text <> "" Then
            If msknrOcor.Text = "" Then
               msknrOcor.Text = "999"
            End If
         End If
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try

   End Sub

   ''' <summary>
   ''' Apart from the focus guards, this handler only runs the generic field validation.
   ''' </summary>
   Public Sub mskNrOcor_Leave()
      Try
         If Form.ActiveControl6 Is optMatricula Then Exit Sub
         If Form.ActiveControl6 Is optGeraSeleciona Then Exit Sub
         If Form.ActiveControl6 Is cmdAtoLegal Then Exit Sub
         supValidaCampo(msknrOcor)
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   ''' <summary>
   ''' Switches to generate/select mode. It does nothing while glbDocumentoLegal.ChamaMovimento is
   ''' nonzero. Employee fields are hidden, the act and effectiveness filters are shown, and
   ''' trgDataControl columns 1 to 10 become visible and editable. The hourglass pointer covers the
   ''' whole switch.
   ''' </summary>
   Public Sub optGeraSeleciona_Click()
      Try
         If glbDocumentoLegal.ChamaMovimento <> 0 Then Exit Sub
         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
         fraGera.Enabled = True
         chkGera.Enabled = True
         txtNmFuncionario.Visible = False
         txtCdMatricula.Visible = False
         mskSqContrato.Visible = False
         CmdBotaoConsultaEspecifica.Visible = False

         chkTodasVencidas.Visible = True
         mskcdTipoAto.Visible = True
         mskcdTipoEfetividade.Visible = True

         trgDataControl.ColumnVisible(1) = True
         trgDataControl.ColumnVisible(2) = True
         trgDataControl.ColumnVisible(3) = True
         trgDataControl.ColumnVisible(4) = True
         trgDataControl.ColumnVisible(5) = True
         trgDataControl.ColumnVisible(6) = True
         trgDataControl.ColumnVisible(7) = True
         trgDataControl.ColumnVisible(8) = True
         trgDataControl.ColumnVisible(9) = True
         trgDataControl.ColumnVisible(10) = True
         trgDataControl.ColumnIndex = 1
         trgDataControl.Editable = True

         ' Limpa_form runs before the date fields are shown or hidden, so the visibility is set on
         ' a cleared form.
         Limpa_form()
         sbbButtonBar.Buttons.Item("Seleciona").Enabled = True

         ' The validity dates, count and movement start are visible only if generation was already
         ' checked when this option was clicked.
         If chkGera.Value = 1 Then
            mskDtInicioValidade.Visible = True
         Else
            mskDtInicioValidade.Visible = False
         End If


         If chkGera.Value = 1 Then
            mskDtFinalValidade.Visible = True
         Else
            mskDtFinalValidade.Visible = False
         End If

         If chkGera.Value = 1 Then
            mskDtFinalValidade.Visible = True
         Else
            mskDtFinalValidade.Visible = False
         End If

         If chkGera.Value = 1 Then
            msknrOcor.Visible = True
         Else
            msknrOcor.Visible = False
         End If

         If chkGera.Value = 1 Then
            mskdtInicioMovto.Visible = True
         Else
            mskdtInicioMovto.Visible = False
         End If

         mskcdTipoDocumento.Visible = True
         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   ''' <summary>
   ''' When generate/select is the active choice, focus is sent on to chkGera.
   ''' </summary>
   Public Sub optGeraSeleciona_Leave()
      Try
         If Form.ActiveControl6 Is optMatricula Then Exit Sub
         If Not supValidaCampo(optGeraSeleciona) Then Exit Sub
         If optGeraSeleciona.Value = True Then
            supVoltaCampo(chkGera)
         End If
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try

   End Sub

   ''' <summary>
   ''' The date-range fields are visible only while the start/end option is selected.
   ''' </summary>
   Public Sub optInicioFim_Click()
      Try
         mskDataDe.Visible = optInicioFim.Value
         mskDataAte.Visible = optInicioFim.Value
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   ''' <summary>
   ''' Switches to per-registration mode, again guarded by ChamaMovimento. chkGera is unchecked and
   ''' disabled, employee lookup fields are shown, and the act filters are hidden. In trgMovimento,
   ''' columns 1 to 3 are hidden and 4 to 11 are shown, with column styles set to match.
   ''' </summary>
   Public Sub optMatricula_Click()
      Try
         If glbDocumentoLegal.ChamaMovimento <> 0 Then Exit Sub
         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
         fraGera.Enabled = False
         chkGera.Value = 0
         chkGera.Enabled = False
         txtNmFuncionario.Visible = True
         txtCdMatricula.Visible = True
         mskSqContrato.Visible = True
         CmdBotaoConsultaEspecifica.Visible = True

         chkTodasVencidas.Visible = False
         ' Alignment is set through late binding (CObj), and only when supAmbienteDesktop reports
         ' a desktop environment.
         If supAmbienteDesktop() Then CObj(chkTodasVencidas).Alignment = 1
         mskcdTipoAto.Visible = False
         mskcdTipoEfetividade.Visible = False

         trgMovimento.ColumnVisible(1) = False
         trgMovimento.ColumnVisible(2) = False
         trgMovimento.ColumnVisible(3) = False
         trgMovimento.ColumnVisible(4) = True
         trgMovimento.ColumnVisible(5) = True
         trgMovimento.ColumnVisible(6) = True
         trgMovimento.ColumnVisible(7) = True
         trgMovimento.ColumnVisible(8) = True
         trgMovimento.ColumnVisible(9) = True
         trgMovimento.ColumnVisible(10) = True
         trgMovimento.ColumnVisible(11) = True

         trgMovimento.ColumnStyle(1) = 8226
         trgMovimento.ColumnStyle(4) = 34
         trgMovimento.ColumnStyle(5) = 8224
         trgMovimento.ColumnStyle(6) = 33
         trgMovimento.ColumnStyle(7) = 8224
         trgMovimento.ColumnStyle(8) = 33
         trgMovimento.ColumnStyle(9) = 33
         trgMovimento.ColumnStyle(10) = 33

         ' Once the form is cleared, all generation and date fields are hidden and focus moves to
         ' the registration field.
         Limpa_form()

         mskDtInicioValidade.Visible = False
         mskDtFinalValidade.Visible = False
         mskDtFinalValidade.Visible = False
         msknrOcor.Visible = False
         mskdtInicioMovto.Visible = False
         mskcdTipoDocumento.Visible = False
         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
         supVoltaCampo(txtCdMatricula)
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try

   End Sub

   Public Sub optMatricula_Leave()
      Try
         If Form.ActiveControl6 Is optGeraSeleciona Then Exit Sub
         ' Validation is skipped only when focus is moving to the generate/select option.
         supValidaCampo(optMatricula)
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try

   End Sub

   ''' <summary>
   ''' Switches to occurrence mode. Unlike the other mode handlers, it has no ChamaMovimento guard.
   ''' The trgMovimento layout is the reverse of registration mode: columns 1 to 3 are shown and 4
   ''' to 12 hidden. In this mode, mskcdTipoAto_Leave also rejects a zero act code.
   ''' </summary>
   Public Sub optOcorrencia_Click()

      Try
         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
         fraGera.Enabled = False

         chkGera.Enabled = False
         chkGera.Value = 0
         txtNmFuncionario.Visible = False
         txtCdMatricula.Visible = False
         mskSqContrato.Visible = False
         CmdBotaoConsultaEspecifica.Visible = False

         chkTodasVencidas.Visible = False
         mskcdTipoAto.Visible = True
         mskcdTipoEfetividade.Visible = True

         trgMovimento.ColumnVisible(1) = True
         trgMovimento.ColumnVisible(2) = True
         trgMovimento.ColumnVisible(3) = True
         trgMovimento.ColumnVisible(4) = False
         trgMovimento.ColumnVisible(5) = False
         trgMovimento.ColumnVisible(6) = False
         trgMovimento.ColumnVisible(7) = False
         trgMovimento.ColumnVisible(8) = False
         trgMovimento.ColumnVisible(9) = False
         trgMovimento.ColumnVisible(10) = False
         trgMovimento.ColumnVisible(11) = False
         trgMovimento.ColumnVisible(12) = False

         trgMovimento.ColumnStyle(1) = 34
         trgMovimento.ColumnStyle(4) = 8209
         trgMovimento.ColumnStyle(5) = 8224
         trgMovimento.ColumnStyle(6) = 8225
         trgMovimento.ColumnStyle(7) = 8224
         trgMovimento.ColumnStyle(8) = 8225
         trgMovimento.ColumnStyle(9) = 8225
         trgMovimento.ColumnStyle(10) = 8225

         Limpa_form()
         sbbButtonBar.Buttons.Item("Seleciona").Enabled = True
         ' The validity dates and count are shown because the occurrence period is entered here,
         ' while the movement start is hidden.
         mskDtInicioValidade.Visible = True
         mskDtFinalValidade.Visible = True
         mskDtFinalValidade.Visible = True
         msknrOcor.Visible = True
         mskdtInicioMovto.Visible = False
         mskcdTipoDocumento.Visible = True
         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try

   End Sub

   ''' <summary>
   ''' Only hides the range. Selecting this option does not clear mskDataDe or mskDataAte.
   ''' </summary>
   Public Sub optTodos_Click()
      Try
         If optTodos.Value = True Then
            mskDataDe.Visible = False
            mskDataAte.Visible = False
         End If
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   ''' <summary>
   ''' Like optInicioFim_Click, this shows the range fields for the validity filter.
   ''' </summary>
   Public Sub optValidade_Click()
      Try
         mskDataDe.Visible = optValidade.Value
         mskDataAte.Visible = optValidade.Value
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

End Class
