' Drives a screen that writes a return file for a previous import sequence. The screen gathers a
' competence month, a calculation type, a calculation sequence, an import sequence number and a
' destination file name. Each field's Leave handler validates its own input and then calls
' VerificaCampos, which enables the "Exporta" button only when every field holds a usable value.
' The shared clsSequenciaImportacaoBLL object is filled from the form before each call: first to
' check that the sequence exists, then to generate the file. The lookup screen can fill all of
' these fields at once from a chosen row.
Imports SUControls
Imports GARMETIX.GP.Utils
Imports ESocialLayouts2_5
Imports SULibrary
Imports VBLibrary

Public Class clrRetornoArquivoImportacao

Inherits SULibrary.SUControlador

  ''' <summary>
  ''' Business object created in New and reused by every handler; its properties are overwritten
  ''' from the form just before each VerificaSequencia or GeraArquivoRetorno call.
  ''' </summary>
  Dim glfObjSequenciaImportacao As clsSequenciaImportacaoBLL

  ''' <summary>
  ''' Set at the end of Form_Load and cleared on the first Paint, so the initial focus is placed
  ''' only once.
  ''' </summary>
  Dim glfPrimeiraVez As Boolean
  Public WithEvents mskDataCompetencia As SUControls.ISUMask
  Public WithEvents cboTpCalculo As SUControls.ISUComboBox
  Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
  Public WithEvents cboSqCalculo As SUControls.ISUComboBox
  Public WithEvents msknrSequencia As SUControls.ISUMask
  Public WithEvents txtNMArquivoRetorno As SUControls.ISUMask
  Friend WithEvents cmd As SUControls.SUCommonDialog

Public Sub Form_Load()

  Dim lvfCdTpCalculo As String = ""
  
  Dim lvfobjContainer As New clsContainer

  Try
  
    ajustaPropriedadesPadrao(Me.Form)
    
    mskDataCompetencia.Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
    
    'Montagem do ComboBox tpCalculo
    lvfCdTpCalculo = "SELECT * FROM TipoCalculo"
    ' If the calculation-type query fails, the sub exits early, leaving the combo empty and
    ' glfPrimeiraVez False.
    If Not lvfobjContainer.LoadFromSQL(lvfCdTpCalculo, glbDataBaseODBC, 0, False) Then
      Exit Sub
    Else
      Do Until lvfobjContainer.EOF
        ' Each item's text starts with the code padded to two digits, e.g. code 3 gives
        ' "03-<description>"; later code reads the code back from the first two characters and
        ' rebuilds this text to find an item.
        cboTpCalculo.AddItem(VB6Methods.Format6(lvfobjContainer.FieldByName("cdTipoCalculo").asinteger, "00", 0, 0) & "-" & lvfobjContainer.FieldByName("dsTipoCalculo").asstring, -1)
        cboTpCalculo.ItemData(cboTpCalculo.NewIndex) = lvfobjContainer.FieldByName("cdTipoCalculo").asstring
        lvfobjContainer.MoveNext()
      Loop
      'Montagem do ComboBox tpCalculo
    End If
    
    ' Leaves no type selected, so VerificaCampos sees a type code of 0 and keeps "Exporta"
    ' disabled.
    cboTpCalculo.ListIndex = -1
    
    glfPrimeiraVez = True
    
    Call VerificaCampos()
  
  Catch ex As Exception
    Call supTrataErro(Err, Nothing)
  End Try
  
End Sub

Public Sub Form_Paint()
  Try
  
    If glfPrimeiraVez Then
      glfPrimeiraVez = False
      ' Runs on the first paint rather than in Form_Load, so focus goes to the date field once the
      ' form is on screen.
      supVoltaCampo(mskDataCompetencia)
    End If
  
  Catch ex As Exception
    Call supTrataErro(Err, Nothing)
  End Try
  
End Sub

Private Sub VerificaCampos()

  Dim lvfSqCalculo As Short
  
  Dim lvfCdTpCalculo As Short
  
  Dim lvfDtImportacao As String = ""

  ' The button is disabled first and only re-enabled below when every check passes, so any single
  ' missing field keeps it off.
  sbbButtonBar.Buttons("Exporta").Enabled = False
  sbbButtonBar.Buttons("Exporta").Visible = True
  
  
  ' The field holds month/year only, so "01/" is prefixed to get a full date, e.g. "05/2023"
  ' becomes "01/05/2023".
  lvfDtImportacao = "01/" & mskDataCompetencia.FormattedText
  If Not VB6Methods.IsDate6(lvfDtImportacao) Then
    ' "0" is used as a sentinel that IsDate6 rejects, so the check below treats invalid dates and
    ' dates rejected against glbDtRef the same way.
    lvfDtImportacao = "0"
  Else
    If lvfDtImportacao > glbDtRef Then
      lvfDtImportacao = "0"
    End If
  End If

  If VB6Methods.IsDate6(lvfDtImportacao) Then
    
    lvfCdTpCalculo = 0
    If cboTpCalculo.ListIndex > -1 Then
      lvfCdTpCalculo = cboTpCalculo.ItemData(cboTpCalculo.ListIndex)
    End If
    
    If (lvfCdTpCalculo > 0) Then
      
      lvfSqCalculo = 0
      If cboSqCalculo.ListIndex > -1 Then
        lvfSqCalculo = cboSqCalculo.ItemData(cboSqCalculo.ListIndex)
      End If
      
      If (lvfSqCalculo > 0) Then
        If (Val(msknrSequencia.Text) > 0) Then
          If txtNMArquivoRetorno.Text <> "" Then
            sbbButtonBar.Buttons("Exporta").Enabled = True
          End If
        End If
      End If
    End If
  End If
  
End Sub

Public Sub mskDataCompetencia_ButtonClick()

  Dim lvfDtImportacao As String = ""

  Try
  
    lvfDtImportacao = "01/" & mskDataCompetencia.FormattedText
    If Not VB6Methods.IsDate6(lvfDtImportacao) Then
      
      ' When the typed month is unusable, the calendar opens on glbDtRef instead.
      lvfDtImportacao = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
      
    Else
      
      If lvfDtImportacao > glbDtRef Then
        lvfDtImportacao = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
        Call mskDataCompetencia.Clear()
      End If
    End If

    ' The calendar form reads its starting date from this global and writes the chosen date back
    ' into it.
    glbdtCalendario = lvfDtImportacao
    
    ' Explicit placement of the calendar next to the date field happens only in the desktop
    ' environment.
    If supAmbienteDesktop() Then
      glbTopCalendario = Form.Top + CObj(mskDataCompetencia).Top + 1610
      glbLeftCalendario = Form.Left + CObj(mskDataCompetencia).Left + 10
    End If
    
    ' Opens the calendar modally, so glbdtCalendario is read back only after the user closes it.
    CType(GPForms.frmCalendario, frmBase).Show(1, Nothing)
    
    If VB6Methods.IsDate6(glbdtCalendario) Then
      mskDataCompetencia.Text = VB6Methods.Format6(glbdtCalendario, "mm/yyyy", 0, 0)
    End If
  
  Catch ex As Exception
    Call supTrataErro(Err, Nothing)
  End Try

End Sub

Public Sub mskDataCompetencia_Leave()

  Dim lvfDtImportacao As String = ""

  Try
  
    If Not supValidaCampo(mskDataCompetencia) Then
      Exit Sub
    End If

    ' An empty competence is allowed to pass here without messages or VerificaCampos, which keeps
    ' "Exporta" as it was.
    If Not supCampoPreenchido(mskDataCompetencia) Then
      Exit Sub
    End If

    lvfDtImportacao = "01/" & mskDataCompetencia.FormattedText
    If VB6Methods.IsDate6(lvfDtImportacao) Then
      ' Compares yyyymmdd strings, which sort in date order, so "01/12/1899" becomes "18991201"
      ' and is rejected.
      If VB6Methods.Format6(lvfDtImportacao, "yyyymmdd", 0, 0) < "19000101" Then
        supSMsgBox("Competência deve ser superior a 01/1900!", vbExclamation)
        supVoltaCampo(mskDataCompetencia)
        Exit Sub
      End If
    
      ' A zero result means the payroll calculation for this month is not closed, and the user is
      ' sent back to the date field.
      If VerificaCalculoFechadoData(0, lvfDtImportacao, 0, 9) = 0 Then
        supSMsgBox("Cálculo da folha não está fechado nesta competência!", vbExclamation)
        supVoltaCampo(mskDataCompetencia)
        Exit Sub
      End If
    End If
    
    Call VerificaCampos()
  
  Catch ex As Exception
    Call supTrataErro(Err, Nothing)
  End Try

End Sub

Public Sub cboTpCalculo_Leave()
  
  Try
  
    If Not supValidaCampo(cboTpCalculo) Then
      Exit Sub
    End If
    
    ' A ListIndex of -1 means nothing is selected, so the type is mandatory once the field has
    ' been entered.
    If cboTpCalculo.ListIndex <= -1 Then
      supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
      supVoltaCampo(cboTpCalculo)
      Exit Sub
    End If
    
    Call VerificaCampos()

  Catch ex As Exception
    Call supTrataErro(Err, Nothing)
  End Try
End Sub

Public Sub cboSqCalculo_Enter()

  Try
      
    If cboTpCalculo.ListIndex > -1 Then
      ' The sequence list depends on both the type code (the first two characters of the type
      ' text) and the competence, so it is reloaded each time the combo gains focus.
      cboSqCalculoCarregarTabela(cboSqCalculo, Mid(cboTpCalculo.Text, 1, 2), "01/" & mskDataCompetencia.FormattedText)
    End If

  Catch ex As Exception
    ' Errors here are only shown as a translated message instead of going through supTrataErro.
    supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
  End Try

End Sub

Public Sub cboSqCalculo_Leave()

  Try
  
    Call VerificaCampos()

  Catch ex As Exception
    Call supTrataErro(Err, Nothing)
  End Try

End Sub

Public Sub msknrSequencia_ButtonClick()

  Try
  
    ConsultaSequenciaImportacao()
  
  Catch ex As Exception
    Call supTrataErro(Err, Nothing)
  End Try

End Sub

Public Sub msknrSequencia_Leave()

  Dim lvfSqCalculo As Short
  Dim lvfCdTpCalculo As Short
  Dim lvfDtImportacao As String = ""

  Try
  
    If Not supValidaCampo(msknrSequencia) Then
      Exit Sub
    End If
    
    lvfDtImportacao = "01/" & mskDataCompetencia.FormattedText
    If Not VB6Methods.IsDate6(lvfDtImportacao) Then
      lvfDtImportacao = "0"
    Else
      If lvfDtImportacao > glbDtRef Then
        lvfDtImportacao = "0"
      End If
    End If

    lvfCdTpCalculo = 0
    If cboTpCalculo.ListIndex > -1 Then
      lvfCdTpCalculo = cboTpCalculo.ItemData(cboTpCalculo.ListIndex)
    End If
      
    lvfSqCalculo = 0
    If cboSqCalculo.ListIndex > -1 Then
      lvfSqCalculo = cboSqCalculo.ItemData(cboSqCalculo.ListIndex)
    End If

    ' All five keys are set before VerificaSequencia; unusable date, type or sequence values are
    ' passed as "0" or 0 instead of stopping here.
    glfObjSequenciaImportacao.DataReferencia = glbDtRef
    glfObjSequenciaImportacao.DataImportacao = lvfDtImportacao
    glfObjSequenciaImportacao.TipoCalculo = lvfCdTpCalculo
    glfObjSequenciaImportacao.SequenciaHabilitacao = lvfSqCalculo
    glfObjSequenciaImportacao.NumeroSequencia = Val(msknrSequencia.Text)
    
    ' On failure, focus returns to the sequence field, but VerificaCampos still runs, and it
    ' enables "Exporta" from the field values alone.
    If Not glfObjSequenciaImportacao.VerificaSequencia() Then
      supSMsgBox("Sequência de importação não encontrada ou não tem arquivo de retorno!", vbExclamation)
      supVoltaCampo(msknrSequencia)
    End If
      
    Call VerificaCampos()
      
  Catch ex As Exception
    Call supTrataErro(Err, Nothing)
  End Try

End Sub


Private Sub ConsultaSequenciaImportacao()
  
  Dim lvfComboCdTpCalculo As String = ""
  
  Dim lvfSqCalculo As Short
  Dim lvfCdTpCalculo As Short
  Dim lvfDtImportacao As String


  'Carrega SQL para a tela de consulta.
  lvfDtImportacao = "01/" & mskDataCompetencia.FormattedText
  If Not VB6Methods.IsDate6(lvfDtImportacao) Then
    lvfDtImportacao = "0"
  Else
    If lvfDtImportacao > glbDtRef Then
      lvfDtImportacao = "0"
    End If
  End If

  lvfCdTpCalculo = 0
  If cboTpCalculo.ListIndex > -1 Then
    lvfCdTpCalculo = cboTpCalculo.ItemData(cboTpCalculo.ListIndex)
  End If
  
  lvfSqCalculo = 0
  If cboSqCalculo.ListIndex > -1 Then
    lvfSqCalculo = cboSqCalculo.ItemData(cboSqCalculo.ListIndex)
  End If
   
  VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
  
  ' The lookup runs against the company database connection, not the one used for the type combo
  ' in Form_Load.
  glbConnect = glbDatabaseEmpresaODBC.Connect
  
  'Prepara os parâmetros para consulta.
  glbTituloConsulta = "Consulta de Sequência de importação"

  glbNomeTabela = "SequenciaImportacao"
  ' The bracketed field names, widths and headers line up by position: five columns, with the
  ' widths given in the same order.
  glbCampo = "[dtImportacao][tpCalculo][sqHabilitacao][nrSequencia][dsSequencia]"
  glbTamanhoColunas = "11 15 10 10 35"
  glbNomeColunas = "[Competência][Tipo de Cálculo][Seq. Cálculo][Sequência][Descrição Sequência]"
  ' Sets the order in which the four supRetiraRetorno calls below receive the selected row's
  ' values: date, type, calculation sequence, number.
  glbRetorno = "dtImportacao tpCalculo sqHabilitacao nrSequencia"

  ' An unusable date becomes "0" before CDate6, and empty combos pass 0, so the filter takes
  ' whatever values the form currently holds.
  glbSQL = glfObjSequenciaImportacao.Consulta(CStr(lvfCdTpCalculo), VB6Methods.CDate6(lvfDtImportacao), lvfSqCalculo, Val(msknrSequencia.Text))
 
  supConsultaTabela("", Nothing)

  If glbItemSelect <> "" Then
    mskDataCompetencia.Text = VB6Methods.Format6(supRetiraRetorno(), "mm/yyyy", 0, 0)
    lvfCdTpCalculo = CShort(supRetiraRetorno())
    ' Rebuilds the "NN-description" text used in Form_Load so the type combo can be positioned by
    ' text match.
    lvfComboCdTpCalculo = VB6Methods.Format6(lvfCdTpCalculo, "00", 0, 0) & "-" & BuscaDescricao("TipoCalculo", CStr(lvfCdTpCalculo), "cdTipoCalculo", "dsTipoCalculo", "")
    cboTpCalculo.ListIndex = Procura_listindex(cboTpCalculo, lvfComboCdTpCalculo)
  
    lvfSqCalculo = CShort(Val(supRetiraRetorno()))
 
    'carrega combos
    cboSqCalculoCarregarTabela(cboSqCalculo, Mid(cboTpCalculo.Text, 1, 2), "01/" & mskDataCompetencia.FormattedText)
  
    'Seta combos
    cboSqCalculo.ListIndex = Procura_listindex(cboSqCalculo, CStr(lvfSqCalculo))
    msknrSequencia.Text = supRetiraRetorno()
    
    supVoltaCampo(mskDataCompetencia)
    
    ' After focus is put back on the date field, four TABs are queued, so focus moves forward
    ' through the following controls.
    SendKeys("{TAB}", False)
    SendKeys("{TAB}", False)
    SendKeys("{TAB}", False)
    SendKeys("{TAB}", False)
  End If
  
  VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

End Sub

Public Sub sbbButtonBar_Consulta()
 
  Try
  
    ConsultaSequenciaImportacao()
  
  Catch ex As Exception
    Call supTrataErro(Err, Nothing)
  End Try
End Sub

Public Sub sbbButtonBar_OutrosEventos(parEvento As String)

  Dim lvfSqCalculo As Short
  Dim lvfCdTpCalculo As Short
  Dim lvfDtImportacao As String = ""
  
  Try
  
    ' Uses the same date rules as VerificaCampos, but each failed check gets its own message, in
    ' field order.
    lvfDtImportacao = "01/" & mskDataCompetencia.FormattedText
    If Not VB6Methods.IsDate6(lvfDtImportacao) Then
      lvfDtImportacao = "0"
    Else
      If lvfDtImportacao > glbDtRef Then
        lvfDtImportacao = "0"
      End If
    End If

    If Not VB6Methods.IsDate6(lvfDtImportacao) Then
      supSMsgBox("Data de importação deve ser preenchida!", vbExclamation)
      Exit Sub
    Else
      
      lvfCdTpCalculo = 0
      If cboTpCalculo.ListIndex > -1 Then
        lvfCdTpCalculo = cboTpCalculo.ItemData(cboTpCalculo.ListIndex)
      End If
    
      If lvfCdTpCalculo <= 0 Then
        supSMsgBox("Tipo de cálculo deve ser preenchido!", vbExclamation)
        Exit Sub
      Else
        
        lvfSqCalculo = 0
        If cboSqCalculo.ListIndex > -1 Then
          lvfSqCalculo = cboSqCalculo.ItemData(cboSqCalculo.ListIndex)
        End If
      
        If lvfSqCalculo <= 0 Then
          supSMsgBox("Sequência de cálculo deve ser preenchido!", vbExclamation)
          Exit Sub
          
        Else
          If Val(msknrSequencia.Text) <= 0 Then
            supSMsgBox("Número de sequência deve ser preenchido!", vbExclamation)
            Exit Sub
          Else
            
            If txtNMArquivoRetorno.Text = "" Then
              supSMsgBox("Arquivo de destino deve ser preenchido!", vbExclamation)
              Exit Sub
            End If
            
            glfObjSequenciaImportacao.DataReferencia = glbDtRef
            glfObjSequenciaImportacao.DataImportacao = lvfDtImportacao
            glfObjSequenciaImportacao.TipoCalculo = lvfCdTpCalculo
            glfObjSequenciaImportacao.SequenciaHabilitacao = lvfSqCalculo
            glfObjSequenciaImportacao.NumeroSequencia = Val(msknrSequencia.Text)
            ' Arquivo is set only for generation; VerificaSequencia in msknrSequencia_Leave runs
            ' without it.
            glfObjSequenciaImportacao.Arquivo = txtNMArquivoRetorno.Text
            
            If glfObjSequenciaImportacao.GeraArquivoRetorno() Then
              ' The success message repeats the full path that was passed to GeraArquivoRetorno.
              supSMsgBox("Arquivo de retorno gerado com sucesso!" & vbCr & "Arquivo: " & txtNMArquivoRetorno.Text, vbExclamation)
            Else
              supSMsgBox("Arquivo de retorno não foi gerado!", vbExclamation)
            End If
            
          End If
        End If
      End If
    End If
  
  Catch ex As Exception
    Call supTrataErro(Err, Nothing)
  End Try

End Sub

Public Sub sbbButtonBar_Limpa()

  Try

    Call mskDataCompetencia.Clear()
    cboTpCalculo.ListIndex = -1
    cboSqCalculo.ListIndex = -1
    Call msknrSequencia.Clear()
    Call txtNMArquivoRetorno.Clear()
    supVoltaCampo(mskDataCompetencia)

  Catch ex As Exception
    Call supTrataErro(Err, Nothing)
  End Try

End Sub

Private Function Seleciona_Arquivo(pFlags As Integer, pDefaultExt As String, pFilename As String, pDialogTitle As String, pFilterIndex As Short, pFilter As String, pAction As Short) As Short

  ' Returns -1 (True) on success; failure paths assign False, which becomes 0 in this Short
  ' result, so callers test it with Not.
  Seleciona_Arquivo = -1

' The extension check jumps back here, so the dialog opens again until the user gives a name
' containing the extension or cancels.
Existe_inconsistencia:
  On Error Resume Next
  ' With CancelError on, Cancel raises an error; On Error Resume Next turns that into the
  ' Err.Number check below.
  cmd.CancelError = True
  cmd.Flags = pFlags
  cmd.DefaultExt = pDefaultExt
  cmd.FileName = pFilename
  cmd.DialogTitle = pDialogTitle
  cmd.FilterIndex = pFilterIndex
  cmd.Filter = pFilter
  cmd.Action = pAction
    
  If Err.Number <> 0 Then
    Seleciona_Arquivo = False
    Exit Function
  End If
  
  If cmd.FileName = "" Then
    Seleciona_Arquivo = False
    Exit Function
  End If
   
  ' Tests that the extension appears anywhere in the name, ignoring case, e.g. "ret.txt" passes
  ' for "TXT".
  If InStr(1, cmd.FileName, pDefaultExt, vbTextCompare) <= 0 Then
    supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt, vbExclamation)
    GoTo Existe_inconsistencia
  End If
   
  On Error Resume Next
  
  ' The existence check is skipped for action 2, so a file that does not exist yet is accepted
  ' there.
  If pAction <> 2 Then
    If VB6Methods.Dir6(cmd.FileName, FileAttribute.Normal) = "" Then
      Seleciona_Arquivo = False
    End If
  End If

End Function

Public Sub txtNMArquivoRetorno_ButtonClick()
       
  Dim lvfFlags As Integer
  Dim lvfDefaultExt, lvfFilename As String
  Dim lvfDialogTitle, lvfFilter As String
  Dim lvfFilterIndex As Short
  Dim lvfAction As Short
  
  Try
  
    ' Monta box para busca do arquivo
     
    lvfFlags = 2048
    lvfDefaultExt = "TXT"
    lvfFilename = "*.TXT"
    lvfDialogTitle = "Nome do Arquivo de retorno de importação"
    lvfFilterIndex = 1
    lvfFilter = "Arquivo de retorno de importação (*.TXT)"
    ' Action 2 opens the save dialog, so the destination file need not exist.
    lvfAction = 2
     
    ' A failed or cancelled selection clears the field instead of keeping the old name.
    If Not Seleciona_Arquivo(lvfFlags, lvfDefaultExt, lvfFilename, lvfDialogTitle, lvfFilterIndex, lvfFilter, lvfAction) Then
      Call txtNMArquivoRetorno.Clear()
    Else
      txtNMArquivoRetorno.Text = cmd.FileName
    End If
    supVoltaCampo(txtNMArquivoRetorno)

  Catch ex As Exception
    Call supTrataErro(Err, Nothing)
  End Try

End Sub

Public Sub txtNMArquivoRetorno_Leave()
     
  Dim I As Short
  Dim lvfNMDiretorio, lvfNMArquivo As String

  If Not supValidaCampo(txtNMArquivoRetorno) Then
    Exit Sub
  End If
  
  If txtNMArquivoRetorno.Text = "" Then
    supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
    supVoltaCampo(txtNMArquivoRetorno)
    Exit Sub
  Else
    lvfNMDiretorio = ""
    lvfNMArquivo = ""
    For I = VB6Methods.Len6(txtNMArquivoRetorno.Text) To 1 Step -1
      If InStr(I, txtNMArquivoRetorno.Text, "\", vbTextCompare) > 0 Then
        lvfNMDiretorio = Mid(txtNMArquivoRetorno.Text, 1, InStr(I, txtNMArquivoRetorno.Text, "\", vbTextCompare))
        lvfNMArquivo = Mid(txtNMArquivoRetorno.Text, VB6Methods.Len6(lvfNMDiretorio) + 1, VB6Methods.Len6(txtNMArquivoRetorno.Text))
        Exit For
      End If
    Next I
    ' A name without a backslash is treated as the file name in full.
    If lvfNMArquivo = "" Then
      lvfNMArquivo = txtNMArquivoRetorno.Text
    End If
    If Left(lvfNMArquivo, 1) = "." Or Left(lvfNMArquivo, 2) = "\." Then
      supSMsgBox("Nome do arquivo inválido.", vbExclamation)
      supVoltaCampo(txtNMArquivoRetorno)
      Exit Sub
    End If
    On Error Resume Next
    If VB6Methods.Dir6(txtNMArquivoRetorno.Text, FileAttribute.Normal) <> "" Then
      ' Answering No only sends focus back; the name is kept and VerificaCampos still runs.
      If supFMsgBox("Arquivo já existe, sobrepor?", vbYesNo, 0) = vbNo Then
        supVoltaCampo(txtNMArquivoRetorno)
      End If
    End If
  End If
  
  Call VerificaCampos()

End Sub

Public Sub New(parForm As SUControls.ISUForm)
  MyBase.New(parForm)
  
  ' Created here so the handlers never meet an unset business object.
  glfObjSequenciaImportacao = New clsSequenciaImportacaoBLL
End Sub

End Class
