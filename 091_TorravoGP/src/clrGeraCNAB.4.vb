' Event handlers for a form that picks a bank and agency, an output file (.TXT or .REM), a credit
' date and a range of payment dates, and that prints a layout report. The handlers talk to shared
' lookup and calendar routines only through global variables. Before each call to ConsultaTabela
' or supConsultaTabela they set fields such as glbSQL, glbParametro and glbTituloConsulta, and
' afterwards they read the choice from glbItemSelect. The calendar pickers pass their start date
' and get the chosen date back through glbdtCalendario. The agency lookup depends on the bank
' field already being filled, because the bank code is what filters it.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrGeraCNAB
  Inherits SUControlador

  ''' <summary>
  ''' Mask controls declared WithEvents so their events can be handled here; txtNmArquivo ends up
  ''' holding the full path chosen in the save dialog.
  ''' </summary>
  Public WithEvents mskcdBanco As ISUMask
  Public WithEvents mskcdAgencia As ISUMask
  Public WithEvents txtNmArquivo As ISUMask

  Sub txtIndFuncional_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
    Try
      If KeyCode = 114 Or KeyCode = 115 Then
      End If
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Validates the functional indicator on leaving the field. An empty field is normalised to "0",
  ''' meaning no indicator, and the lookup is skipped. Otherwise IndicadorFuncional is queried by
  ''' the numeric value, so "12" gives "cdIndicador = 12".
  ''' </summary>
  Sub txtIndFuncional_Leave()
    Dim dtbIndFuncional As DAORecordset
    Try
      If Not supValidaCampo(txtIndFuncional) Then Exit Sub

      If txtIndFuncional.Text = "" Then txtIndFuncional.Text = "0"

      If txtIndFuncional.Text = "0" Then Exit Sub

      glbSQL = "Select * from IndicadorFuncional where "
      glbSQL = glbSQL & " cdIndicador = " & Val(txtIndFuncional.Text)
      If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supRecOpenNavegacao, glbPlataforma, dtbIndFuncional) Then
        ' EOF and BOF both true means the query returned no rows, so the code is unknown; the user
        ' is warned and focus goes back to the field.
        If dtbIndFuncional.EOF And dtbIndFuncional.BOF Then
          supSMsgBox("Indicador não Cadastrado!", MB_ICONEXCLAMATION)
          dtbIndFuncional.Close()
          supVoltaCampo(txtIndFuncional)
          Exit Sub
        End If
        dtbIndFuncional.Close()
      End If
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Sub txtNmArquivo_ButtonClick()

    ' CancelError is set to True below, so cancelling the dialog raises an error. Resume Next
    ' swallows it and leaves Err.Number nonzero, so the text box keeps its old value.
    On Error Resume Next

    cmdAchaArquivo.FileName = If(locNmArquivo <> "", locNmArquivo, "*.TXT")
    cmdAchaArquivo.Filter = "Arq. créd. Banc. (*.TXT)|*.TXT|Arq. créd. Banc. (*.REM)|*.REM|Todos os arquivos (*.*)|*.*"
    cmdAchaArquivo.FilterIndex = 1
    cmdAchaArquivo.CancelError = True
    cmdAchaArquivo.DefaultExt = ".txt;.rem"

    cmdAchaArquivo.InitDir = If(locnmDir <> "", locnmDir, VB6VariantMethods.CurDir6(""))
    cmdAchaArquivo.FileName = locNmArquivo
    cmdAchaArquivo.DialogTitle = "Salvar Como"

    ' Action 2 opens the common dialog as a Save dialog.
    cmdAchaArquivo.Action = 2

    If Err.Number = 0 Then txtNmArquivo.Text = cmdAchaArquivo.FileName

    ' Both parts are reset to a single space. When the path has no backslash, the Trim checks
    ' further down replace them.
    locnmDir = " " : locNmArquivo = " "

    ' Walks i from the end of the path towards the start. The first i at which InStr finds a
    ' backslash at or after i is the position of the last backslash. For "C:\dados\arq.txt" (16
    ' chars) this stops at i=9, giving directory "C:\dados\" and file "arq.txt".
    For i As Short = CShort(VB6Methods.Len6(txtNmArquivo.Text)) To 1 Step -1
      If InStr(i, txtNmArquivo.Text, "\", CompareMethod.Text) > 0 Then
        locnmDir = Mid(txtNmArquivo.Text, 1, InStr(i, txtNmArquivo.Text, "\", CompareMethod.Text))
        locNmArquivo = Mid(txtNmArquivo.Text, VB6Methods.Len6(locnmDir) + 1, VB6Methods.Len6(txtNmArquivo.Text))
        Exit For
      End If
    Next
    If locNmArquivo = "" Then locNmArquivo = txtNmArquivo.Text
    ' Names that begin with a dot have no base name, such as ".txt", and are rejected.
    If Left(locNmArquivo, 1) = "." Or Left(locNmArquivo, 2) = "\." Then
      supSMsgBox("Nome do arquivo inválido.", MB_ICONEXCLAMATION)
      supVoltaCampo(txtNmArquivo)
      Exit Sub
    Else
      ' Without a directory part the current directory is used, and the whole text becomes the
      ' file name.
      If Trim(locnmDir) = "" Then
        locnmDir = CStr(VB6VariantMethods.CurDir6(""))
      End If
      If Trim(locNmArquivo) = "" Then
        locNmArquivo = txtNmArquivo.Text
      End If
      supVoltaCampo(txtNmArquivo)
      Exit Sub
    End If

  End Sub

  ''' <summary>
  ''' The bank code is passed to the agency lookup through glbParametro, so nothing happens until a
  ''' bank is entered.
  ''' </summary>
  Sub mskcdAgencia_ButtonClick()
    Try
      VB6Methods.DoEvents6()
      If Not supCampoPreenchido(mskcdBanco) Then Exit Sub
      glbParametro = mskcdBanco.Text
      ConsultaTabela("Agência", "")
      If CBool(glbItemSelect <> "") Then
        mskcdAgencia.Text = CStr(glbItemSelect)
        ' glbItemSelect is cleared so a later lookup cannot reuse this choice; the TAB keystroke
        ' then moves focus to the next field.
        glbItemSelect = VB6VariantMethods.Null6
        modRotinas.SendKeys("{TAB}", False)
      End If
      supVoltaCampo(mskcdAgencia)
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Sub mskcdBanco_ButtonClick()
    Try
      VB6Methods.DoEvents6()
      ConsultaTabela("Banco", "")
      If CBool(glbItemSelect <> "") Then
        mskcdBanco.Text = CStr(glbItemSelect)
        glbItemSelect = VB6VariantMethods.Null6
        modRotinas.SendKeys("{TAB}", False)
      End If
      supVoltaCampo(mskcdBanco)
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Opens the calendar form modally, positioned from the form and the field when running on the
  ''' desktop. The field is only overwritten when a date came back in glbdtCalendario.
  ''' </summary>
  Sub mskDtCredito_ButtonClick()
    Try
      If supAmbienteDesktop() Then
        glbTopCalendario = Form.Top + Form.Top + CObj(mskdtCredito).Top
        glbLeftCalendario = Form.Left + Form.Left + CObj(mskdtCredito).Left
      End If

      CType(GPForms.frmCalendario, frmBase).Show(1, Nothing)

      If glbdtCalendario <> "" Then mskdtCredito.Text = VB6Methods.Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)

      supVoltaCampo(mskdtCredito)

      modRotinas.SendKeys("{TAB}", False)
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Lists the distinct payment dates in Liquido for the current movement month and calculation
  ''' type, newest first, and fills the "up to" field with the choice. The button is disabled while
  ''' the lookup runs.
  ''' </summary>
  Sub cmdDataLiquidoAte_Click()
    Try
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

      cmdDataLiquidoAte.Enabled = False

      glbNomeDatabase = ""
      glbConnect = glbDatabaseEmpresaODBC.Connect
      glbTituloConsulta = "Data de Pagamento"
      glbNomeTabela = "Liquido"
      glbCampo = "[dtPagamento]"
      glbTamanhoColunas = "10"
      glbNomeColunas = "[Data Pagamento]"

      glbRetorno = "dtPagamento"

      glbSQL = "Select DISTINCT dtPagamento from Liquido "
      ' The movement field holds month/year. Prefixing "01/" makes the first day of that month,
      ' reformatted as a #mm/dd/yyyy# literal for the competence comparison.
      glbSQL = glbSQL & " where dtCompetencia = " & "#" & VB6Methods.Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
      glbSQL = glbSQL & " and "
      ' When retroactive vacations are allowed and the calculation type is 3, the query is rebuilt
      ' to match on the payment date's own month and year instead of on the competence.
      If locinPermiteFeriasRetroativa And locTpCalculo = 3 Then
        glbSQL = "Select DISTINCT dtPagamento from Liquido "
        glbSQL = glbSQL & " where month(dtPagamento) =" & Month(CDate(mskdtMovimento.FormattedText))
        glbSQL = glbSQL & " and year(dtPagamento) =" & Year(CDate(mskdtMovimento.FormattedText))
        glbSQL = glbSQL & " and "
      End If
      glbSQL = glbSQL & " tpCalculo = " & locTpCalculo
      ' Calculation types 8, 9 and 10 are further narrowed by the sequence number chosen in
      ' cboSqCalculo.
      If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
      glbSQL = glbSQL & " order by dtPagamento Desc"

      supConsultaTabela("", Nothing)
      cmdDataLiquidoAte.Enabled = True

      If CBool(glbItemSelect <> "") Then
        mskDataPagamentoAte.Text = CStr(glbItemSelect)
        supVoltaCampo(mskDataPagamentoAte)
      Else
        supVoltaCampo(mskDataPagamentoAte)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
      End If
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Same lookup as cmdDataLiquidoAte_Click, but sorted oldest first, and it fills the "from"
  ''' field.
  ''' </summary>
  Sub cmdDataLiquidoDe_Click()
    Try
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

      cmdDataLiquidoDe.Enabled = False

      glbNomeDatabase = ""
      glbConnect = glbDatabaseEmpresaODBC.Connect
      glbTituloConsulta = "Data de Pagamento"
      glbNomeTabela = "Liquido"
      glbCampo = "[dtPagamento]"
      glbNomeColunas = "Data Pagamento"
      glbTamanhoColunas = "10"
      glbRetorno = "[dtPagamento]"

      glbSQL = "Select DISTINCT dtPagamento from Liquido "
      glbSQL = glbSQL & " where dtCompetencia = " & "#" & VB6Methods.Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
      glbSQL = glbSQL & " and "
      If locinPermiteFeriasRetroativa And locTpCalculo = 3 Then
        glbSQL = "Select DISTINCT dtPagamento from Liquido "
        glbSQL = glbSQL & " where month(dtPagamento) =" & Month(CDate(mskdtMovimento.FormattedText))
        glbSQL = glbSQL & " and year(dtPagamento) =" & Year(CDate(mskdtMovimento.FormattedText))
        glbSQL = glbSQL & " and "
      End If
      glbSQL = glbSQL & " tpCalculo = " & locTpCalculo
      If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)

      glbSQL = glbSQL & " order by dtPagamento"

      supConsultaTabela("", Nothing)
      cmdDataLiquidoDe.Enabled = True

      If CBool(glbItemSelect <> "") Then
        mskDataPagamentoDe.Text = CStr(glbItemSelect)
        ' Choosing a new start date clears the end date, so the range has to be completed again.
        mskDataPagamentoAte.Clear()
        supVoltaCampo(mskDataPagamentoDe)
      Else
        supVoltaCampo(mskDataPagamentoDe)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
      End If
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Starts the calendar on the first day of the movement month, or on glbDtRef when no month is
  ''' entered. The picker opens below and to the right of the field.
  ''' </summary>
  Sub mskDataPagamentoAte_ButtonClick()
    Try
      If mskdtMovimento.Text <> "" Then
        glbdtCalendario = "01/" & mskdtMovimento.FormattedText
      Else
        glbdtCalendario = VB6Methods.CDate6(glbDtRef)
      End If

      If supAmbienteDesktop() Then
        glbTopCalendario = Form.Top + CObj(mskDataPagamentoAte).Top + CObj(mskDataPagamentoAte).Height
        glbLeftCalendario = Form.Left + CObj(mskDataPagamentoAte).Left + CObj(mskDataPagamentoAte).Width
      End If

      CType(GPForms.frmCalendario, frmBase).Show(1, Nothing)

      ' The returned date is written back in dd/mm/yyyy form.
      mskDataPagamentoAte.Text = VB6Methods.Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)

      supVoltaCampo(mskDataPagamentoAte)
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Sub mskDataPagamentoDe_ButtonClick()
    Try
      If mskdtMovimento.Text <> "" Then
        glbdtCalendario = "01/" & mskdtMovimento.FormattedText
      Else
        glbdtCalendario = VB6Methods.CDate6(glbDtRef)
      End If

      If supAmbienteDesktop() Then
        glbTopCalendario = Form.Top + CObj(mskDataPagamentoDe).Top + CObj(mskDataPagamentoDe).Height
        glbLeftCalendario = Form.Left + CObj(mskDataPagamentoDe).Left + CObj(mskDataPagamentoDe).Width
      End If

      CType(GPForms.frmCalendario, frmBase).Show(1, Nothing)
      VB6Methods.DoEvents6()

      mskDataPagamentoDe.Text = VB6Methods.Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)

      supVoltaCampo(mskDataPagamentoDe)
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Opens report 179 with the company name and the reference month/year as &lt;@...@&gt;
  ''' parameters, then writes the seven layout sections in order and closes the report. If opening
  ''' the report fails, the code jumps straight to Trata, skipping the sections and finalisation.
  ''' </summary>
  Private Sub CmdLayout_Click()
    If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" & "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then GoTo Trata

    Call Layout()
    Call Layout1()
    Call Layout2()
    Call Layout3()
    Call Layout4()
    Call Layout5()
    Call Layout6()

    Call supFinalizaRelatorio(Nothing)

' Reached on both the success and the failure path; it restores the mouse pointer and returns
' focus to the form.
Trata:
    On Error Resume Next
    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    supVoltaCampo(Form)
  End Sub

End Class
