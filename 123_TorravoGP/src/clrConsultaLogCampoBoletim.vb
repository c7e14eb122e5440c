' Drives a three-tab query screen over the VAR_LOGCAMPOBOLETIM change log, filtering by register
' type and field number on tab 0, by a date range on tab 1, and by a user code with a date range
' on tab 2. Lookup buttons and Leave handlers validate each filter field in turn, then disable it
' once it is accepted. Finishing a date range runs the query and binds the result to that tab's
' grid. The print button re-runs a matching query and writes a text report through the global
' report routines. Clear re-enables every field.
Imports SULibrary
Imports VBLibrary

Public Class clrConsultaLogCampoBoletim
   Inherits SULibrary.SUControlador

   ''' <summary>
   ''' Shared by ImprimeCampo and by both date-range Leave handlers; each one reassigns it, so the
   ''' grid bound last and the tab-0 report reuse the same variable.
   ''' </summary>
   Private snpLogCampoBoletim As DAORecordset
   Private snpData As DAORecordset
   Private snpUsuario As DAORecordset
   ''' <summary>
   ''' First-paint flag: Form_Load sets it and Form_Paint clears it, so supLimpaForm runs only on
   ''' the first paint.
   ''' </summary>
   Private locPrimeiraVez As Short
   Private locdscampoboletim As String = ""
   Private locdscadastro As String = ""
   Private locdstipocadastro As String = ""
   Private locNmUsuario As String = ""
   Private LocParametro As String = ""
   Private locdtinicial   As String = ""
   Private locdtfinal As String = ""

#Region "Controles"
'BEGIN CONTROLS BLOCK : NÃO APAGUE ESTA LINHA

Public WithEvents mskcdcampoboletim As SUControls.ISUMask
    ''' <summary>
    ''' Opens the field lookup for the register type typed on tab 0; the choice comes back through
    ''' the global glbItemSelect.
    ''' </summary>
    Public Sub mskcdcampoboletim_ButtonClick()

        Try
            ' Lets pending UI messages run before the lookup dialog opens.
            VB6Methods.DoEvents6()
            ConsultaCampoBoletim(mskcdtipocadastro1.Text, False)
            supVoltaCampo(mskcdcampoboletim)
            ' An empty glbItemSelect means the lookup was closed without a choice, so the field
            ' keeps its text.
            If glbItemSelect <> "" Then
               mskcdcampoboletim.Text = glbItemSelect
               ' Resetting the global keeps a later lookup from picking up this selection again.
               glbItemSelect = VB6VariantMethods.Null6
               ' Tabbing out of the field moves focus on as if the user had left it, so its Leave
               ' validation runs on the chosen value.
               SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

Public WithEvents mskcdtipocadastro1 As SUControls.ISUMask
    ''' <summary>
    ''' Same lookup pattern as the field button, for the register type; no filter argument is
    ''' passed.
    ''' </summary>
    Public Sub mskcdtipocadastro1_ButtonClick()

        Try
            VB6Methods.DoEvents6()
            ConsultaTipoCadastroUsuario()
            supVoltaCampo(mskcdtipocadastro1)
            If glbItemSelect <> "" Then
               mskcdtipocadastro1.Text = glbItemSelect
               glbItemSelect = VB6VariantMethods.Null6
               SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

Public WithEvents mskcdusuario As SUControls.ISUMask
    ''' <summary>
    ''' Same lookup pattern for the user code on tab 2.
    ''' </summary>
    Public Sub mskcdusuario_ButtonClick()

        Try
            VB6Methods.DoEvents6()
            ConsultaUsuario()
            supVoltaCampo(mskcdusuario)
            If glbItemSelect <> "" Then
               mskcdusuario.Text = glbItemSelect
               glbItemSelect = VB6VariantMethods.Null6
               SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

Public WithEvents picPrincipal As SUControls.ISUSSTab
    ''' <summary>
    ''' Runs after a tab switch: printing is allowed only when the newly shown tab's grid has rows,
    ''' and focus goes to that tab's first filter only while it is still editable.
    ''' </summary>
    Public Sub picPrincipal_Click(ByRef PreviousTab As Short)

        Try
            Select Case picPrincipal.Tab
               Case 0
                   If tgrCampo.Rows = 0 Then
                      sbbButtonBar.Buttons.Item("Imprime").Enabled = False
                   Else
                      sbbButtonBar.Buttons.Item("Imprime").Enabled = True
                   End If
                   ' A disabled field has already been accepted by its Leave handler, so focus is
                   ' not sent back to it.
                   If mskcdtipocadastro1.Enabled Then
                      supVoltaCampo(mskcdtipocadastro1)
                   End If
               Case 1
                  If tgrData.Rows = 0 Then
                      sbbButtonBar.Buttons.Item("Imprime").Enabled = False
                   Else
                      sbbButtonBar.Buttons.Item("Imprime").Enabled = True
                   End If
                   If mskdtinicial.Enabled Then
                      supVoltaCampo(mskdtinicial)
                   End If
               Case 2
                  If tgrUsuario.Rows = 0 Then
                      sbbButtonBar.Buttons.Item("Imprime").Enabled = False
                   Else
                      sbbButtonBar.Buttons.Item("Imprime").Enabled = True
                   End If
                   If mskcdusuario.Enabled Then
                      supVoltaCampo(mskcdusuario)
                   End If
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

Public WithEvents tgrCampo As SUControls.ISUGrid

Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

''' <summary>
''' Picks the report by the first visible page panel, checked in the order 1, 2, 3; Form_Load makes
''' all three visible, so this depends on the tab control hiding the inactive pages.
''' </summary>
Public Sub sbbButtonBar_Imprime()

    Try
        If panPagina1.Visible = True Then
            Call ImprimeCampo()
        ElseIf panPagina2.Visible = True Then
            Call ImprimeData()
        ElseIf panPagina3.Visible = True Then
            Call ImprimeUsuario()
        End If
    Catch ex As Exception
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
End  Sub

''' <summary>
''' Resets every filter field and grid on all three tabs, not just the current one.
''' </summary>
Public Sub sbbButtonBar_Limpa()

  On Error GoTo TRata_ErroLimpa
  mskcdtipocadastro1.Clear()
  mskcdcampoboletim.Clear()

  mskcdtipocadastro1.Description = ""
  mskcdcampoboletim.Description = ""

  On Error Resume Next
  tgrCampo.Clear()
  mskdtinicial.Clear()
  mskdtfinal.Clear()
  tgrData.Clear()
  mskcdusuario.Clear()
  mskcdusuario.Description = ""
  mskdtinicialU.Clear()
  mskdtfinalU.Clear()
  tgrUsuario.Clear()

  ' The Leave handlers disable each field once it is accepted, so every field must be re-enabled
  ' here before a new query can be entered.
  mskcdtipocadastro1.Enabled = True
  mskcdcampoboletim.Enabled = True
  mskdtinicial.Enabled = True
  mskdtfinal.Enabled = True
  mskcdusuario.Enabled = True
  mskdtinicialU.Enabled = True
  mskdtfinalU.Enabled = True
  picPrincipal.Enabled = True

  ' Focus returns to the first filter of whichever tab is showing.
  Select Case picPrincipal.Tab
     Case 0
        supVoltaCampo(mskcdtipocadastro1)
     Case 1
        supVoltaCampo(mskdtinicial)
     Case 2
        supVoltaCampo(mskcdusuario)
  End Select

  ' Printing stays off until a query fills a grid again.
  sbbButtonBar.Buttons.Item("Imprime").Enabled = False

  Exit Sub

TRata_ErroLimpa:
  supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
End  Sub

Public Sub Form_Load()

  Try
     supTornaLabelTransparente(Form)

     ajustaPropriedadesPadrao(Form)
     ' The fixed sizes apply only in the desktop environment; elsewhere the designer layout is
     ' kept.
     If supAmbienteDesktop() Then

        CObj(picPrincipal).Left = 60
        CObj(picPrincipal).Top = 865
        CObj(picPrincipal).Width = 9135
        CObj(picPrincipal).Height = 4095

        CObj(panPagina1).Width = 8900
        CObj(panPagina1).Height = 3650
        CObj(panPagina2).Width = 8900
        CObj(panPagina2).Height = 3650
        CObj(panPagina3).Width = 8900
        CObj(panPagina3).Height = 3650

     End If

     panPagina1.Visible = True
     panPagina2.Visible = True
     panPagina3.Visible = True
     locPrimeiraVez = True

     Dim iCont As Short

     ' Columns are numbered from 1. Switching on FetchAttributes for each visible column makes the
     ' grid raise the FetchAttributes events below, which colour the rows.
     For iCont = 1 To tgrCampo.Columns
         If tgrCampo.ColumnVisible(iCont) Then
            tgrCampo.Column(iCont).FetchAttributes = True
         End If
     Next iCont

     For iCont = 1 To tgrData.Columns
         If tgrData.ColumnVisible(iCont) Then
            tgrData.Column(iCont).FetchAttributes = True
         End If
     Next iCont

     For iCont = 1 To tgrUsuario.Columns
         If tgrUsuario.ColumnVisible(iCont) Then
            tgrUsuario.Column(iCont).FetchAttributes = True
         End If
     Next iCont

  Catch ex As Exception
     supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
  End Try
End Sub

Public Sub Form_Paint()

  Try
     ' Clearing the form on the first paint, not in Form_Load, lets the controls finish loading
     ' before supLimpaForm runs.
     If locPrimeiraVez = True Then
        locPrimeiraVez = False
        supLimpaForm(Form)
     End If
  Catch ex As Exception
     supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
  End Try
End Sub

''' <summary>
''' Prints the tab-0 report: all log entries for one register type and field number, ordered by
''' change date, time and user.
''' </summary>
Private Sub ImprimeCampo()

  Dim LocLinha As String = ""

  ' Val turns the mask text into a number before it is concatenated, so only digits reach the SQL;
  ' an empty field gives 0 and "12a" gives 12.
  glbSQL = "SELECT * FROM " & _
           "VAR_LOGCAMPOBOLETIM " & _
           "WHERE " & _
           "CDTIPOCADASTRO = " & Val(mskcdtipocadastro1.Text) & " AND " & _
           "NRCAMPOBOLETIM =" & Val(mskcdcampoboletim.Text) & _
           " ORDER BY CDTIPOCADASTRO,NRCAMPOBOLETIM,DTALTERACAO,HRALTERACAO,CDUSUARIO"

  ' A failed query clears the whole form rather than showing partial results.
  If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CreateForwardOnly, glbPlataforma, snpLogCampoBoletim) Then
     supLimpaForm(Form)
     Exit Sub
  End If

  ' An empty result closes the recordset here, because the Continua path below is never reached on
  ' this branch.
  If snpLogCampoBoletim.EOF Then
     snpLogCampoBoletim.Close()
     supSMsgBox("Não há histórico de acesso cadastrado!", 16 + 32)
     Exit Sub
  End If

  ' The report header values are packed as a sequence of <@value@> tokens: company name, type code
  ' and description, field code and description.
  LocParametro = "<@" & UCase(glbNomeEmpresa) & _
                 "@><@" & mskcdtipocadastro1.Text & _
                 "@><@" & mskcdtipocadastro1.Description & _
                 "@><@" & mskcdcampoboletim.Text & _
                 "@><@" & mskcdcampoboletim.Description & _
                 "@>"
  ' If the report cannot start, the loop and supFinalizaRelatorio are skipped, but the recordset
  ' is still closed at Continua.
  If supInicializaRelatorio(187, LocParametro, Nothing) = False Then
     GoTo Continua
  End If

  While snpLogCampoBoletim.EOF = False

        ' Each entry opens with a blank line; subImprimeLinha also puts the column heading before
        ' it whenever a new page has started.
        subImprimeLinha(1, "")
        ' Appending ten spaces and taking the first ten characters pads or cuts the text to a
        ' fixed ten-column field, for example "Inclusão" becomes "Inclusão  ".
        LocLinha = Mid(snpLogCampoBoletim("dsTipoManutencao").Value & Space(10), 1, 10) & Space(1)
        LocLinha = LocLinha & VB6Methods.Format6(snpLogCampoBoletim("dtAlteracao").Value, "dd/mm/yyyy", 0, 0) & Space(1)
        LocLinha = LocLinha & VB6Methods.Format6(snpLogCampoBoletim("hrAlteracao").Value, "hh:mm:ss", 0, 0) & Space(1)
        LocLinha = LocLinha & snpLogCampoBoletim("nmUsuario").Value & Space(1)
        subImprimeLinha(1, LocLinha)
        ' The "000" format zero-pads the number, for example 7 becomes "007". The "@@@" format
        ' then fits the result into three columns.
        LocLinha = "   Seq=" & VB6Methods.Format6(VB6Methods.Format6(snpLogCampoBoletim("nrSequenciaBoletim").Value, "000", 0, 0), "@@@", 0, 0) & Space(2)
        LocLinha = LocLinha & "T.C=" & snpLogCampoBoletim("tpCampo").Value & Space(2)
        LocLinha = LocLinha & "Tam=" & VB6Methods.Format6(VB6Methods.Format6(snpLogCampoBoletim("vlTamanhoCampo").Value, "000", 0, 0), "@@@", 0, 0) & Space(2)
        LocLinha = LocLinha & "Dec=" & VB6Methods.Format6(VB6Methods.Format6(snpLogCampoBoletim("vlDecimaisCampo").Value, "000", 0, 0), "@@@", 0, 0) & Space(2)
        ' Minimum and maximum values are zero-padded to fifteen digits, so for example 250 prints
        ' as twelve zeros followed by 250.
        LocLinha = LocLinha & "VMi=" & VB6Methods.Format6(VB6Methods.Format6(snpLogCampoBoletim("vlMinimo").Value, "000000000000000", 0, 0), "@@@@@@@@@@@@@@@", 0, 0) & Space(1)
        LocLinha = LocLinha & "VMa=" & VB6Methods.Format6(VB6Methods.Format6(snpLogCampoBoletim("vlMaximo").Value, "000000000000000", 0, 0), "@@@@@@@@@@@@@@@", 0, 0)
        subImprimeLinha(1, LocLinha)

        LocLinha = LocLinha & "Con=" & snpLogCampoBoletim("idConsistencia").Value & Space(2)
        LocLinha = LocLinha & "Log=" & snpLogCampoBoletim("idLog").Value & Space(2)
        LocLinha = LocLinha & "LTe=" & Mid(snpLogCampoBoletim("dsLabelTela").Value & Space(20), 1, 20) & Space(2)
        subImprimeLinha(1, LocLinha)

        LocLinha = "   Msg=" & snpLogCampoBoletim("dsMsgRodape").Value & Space(2)
        LocLinha = LocLinha & "Tab=" & snpLogCampoBoletim("nmTabela").Value
        subImprimeLinha(1, LocLinha)

        ' The cancel flag is checked only after a whole entry has printed, and leaving the loop
        ' still reaches supFinalizaRelatorio.
        If glbRelatorioCancelado Then
           Exit While
        End If

        snpLogCampoBoletim.MoveNext()
  End While
  supFinalizaRelatorio(Nothing)
Continua:
  ' Reached on both the normal path and a failed report start, so the recordset is closed either
  ' way.
  snpLogCampoBoletim.Close()
End Sub

''' <summary>
''' Prints the tab-1 report: all entries whose change date falls in the chosen range. It uses its
''' own recordset rather than the one bound to tgrData.
''' </summary>
Private Sub ImprimeData()

  Dim LocLinha As String = ""

  ' The dates are rewritten month-first and wrapped in # signs, the date literal form the query
  ' text uses for BETWEEN; both ends of the range are included.
  glbSQL = "Select * from Var_LogCampoBoletim where Var_LogCampoBoletim.dtAlteracao between #" & _
           VB6Methods.Format6(mskdtinicial.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & _
           VB6Methods.Format6(mskdtfinal.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & _
           " order by cdTipoCadastro,nrCampoBoletim,dtAlteracao,hrAlteracao,cdUsuario"

  If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CreateForwardOnly, glbPlataforma, snpData) Then
     supLimpaForm(Form)
     Exit Sub
  End If

  If snpData.EOF Then
     snpData.Close()
     supSMsgBox("Não há histórico de acesso cadastrado!", 16 + 32)
     Exit Sub
  End If

  ' The raw mask text is first given day/month/year separators by the "##/##/####" format and is
  ' then formatted as a date for the report header.
  LocParametro = "<@" & UCase(glbNomeEmpresa) & _
                 "@><@" & VB6Methods.Format6(VB6Methods.Format6(mskdtinicial.Text, "##/##/####", 0, 0), "dd/mm/yyyy", 0, 0) & _
                 "@><@" & VB6Methods.Format6(VB6Methods.Format6(mskdtfinal.Text, "##/##/####", 0, 0), "dd/mm/yyyy", 0, 0) & _
                 "@>"

  ' The report is started with a different layout number from the tab-0 and tab-2 reports.
  If supInicializaRelatorio(188, LocParametro, Nothing) = False Then
     GoTo Continua
  End If

  While snpData.EOF = False

        ' Page 2 selects the heading with the user column.
        subImprimeLinha(2, "")
        LocLinha = Mid(snpData("dsTipoManutencao").Value & Space(10), 1, 10) & Space(1)
        LocLinha = LocLinha & VB6Methods.Format6(snpData("dtAlteracao").Value, "dd/mm/yyyy", 0, 0) & Space(1)
        LocLinha = LocLinha & VB6Methods.Format6(snpData("hrAlteracao").Value, "hh:mm:ss", 0, 0) & Space(1)
        LocLinha = LocLinha & snpData("nmUsuario").Value & Space(1)
        subImprimeLinha(2, LocLinha)
        LocLinha = "   Tca=" & snpData("cdTipoCadastro").Value & Space(1)
        ' Each row makes a register-type lookup; the description is padded or cut to fifteen
        ' characters.
        LocLinha = LocLinha & Mid(ProcuraTipoCadastroVar(snpData("cdTipoCadastro").Value) & Space(15), 1, 15) & Space(1)
        LocLinha = LocLinha & "Cbo=" & VB6Methods.Format6(snpData("nrCampoBoletim").Value, "@@@@@", 0, 0) & Space(1)
        ' The field lookup needs both the register type and the field number, and its result is
        ' padded or cut to twenty characters.
        LocLinha = LocLinha & Mid(ProcuraCampo(snpData("cdTipoCadastro").Value, snpData("nrCampoBoletim").Value) & Space(20), 1, 20) & Space(1)
        LocLinha = "   Seq=" & VB6Methods.Format6(VB6Methods.Format6(snpData("nrSequenciaBoletim").Value, "000", 0, 0), "@@@", 0, 0) & Space(2)
        LocLinha = LocLinha & "T.C=" & snpData("tpCampo").Value & Space(2)
        LocLinha = LocLinha & "Tam=" & VB6Methods.Format6(VB6Methods.Format6(snpData("vlTamanhoCampo").Value, "000", 0, 0), "@@@", 0, 0) & Space(2)
        LocLinha = LocLinha & "Dec=" & VB6Methods.Format6(VB6Methods.Format6(snpData("vlDecimaisCampo").Value, "000", 0, 0), "@@@", 0, 0) & Space(2)
        LocLinha = LocLinha & "VMi=" & VB6Methods.Format6(VB6Methods.Format6(snpData("vlMinimo").Value, "000000000000000", 0, 0), "@@@@@@@@@@@@@@@", 0, 0) & Space(1)
        LocLinha = LocLinha & "VMa=" & VB6Methods.Format6(VB6Methods.Format6(snpData("vlMaximo").Value, "000000000000000", 0, 0), "@@@@@@@@@@@@@@@", 0, 0)
        subImprimeLinha(2, LocLinha)

        LocLinha = LocLinha & "Con=" & snpData("idConsistencia").Value & Space(2)
        LocLinha = LocLinha & "Log=" & snpData("idLog").Value & Space(2)
        LocLinha = LocLinha & "LTe=" & Mid(snpData("dsLabelTela").Value & Space(20), 1, 20) & Space(2)
        subImprimeLinha(2, LocLinha)

        LocLinha = "   Msg=" & snpData("dsMsgRodape").Value & Space(2)
        LocLinha = LocLinha & "Tab=" & snpData("nmTabela").Value
        subImprimeLinha(2, LocLinha)

        If glbRelatorioCancelado Then
           Exit While
        End If

        snpData.MoveNext()
  End While
  supFinalizaRelatorio(Nothing)
Continua:
  snpData.Close()
End Sub

''' <summary>
''' Prints the tab-2 report: every entry by one user over all dates. The user is fixed, so the rows
''' carry no user column.
''' </summary>
Private Sub ImprimeUsuario()

  Dim LocLinha As String = ""

  ' Ordering leaves out cdUsuario because all rows share the same user.
  glbSQL = "SELECT * FROM " & _
           "VAR_LOGCAMPOBOLETIM " & _
           "WHERE " & _
           "CDUSUARIO = " & Val(mskcdusuario.Text) & _
           " ORDER BY CDTIPOCADASTRO,NRCAMPOBOLETIM,DTALTERACAO,HRALTERACAO"

  If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CreateForwardOnly, glbPlataforma, snpUsuario) Then
     supLimpaForm(Form)
     Exit Sub
  End If

  If snpUsuario.EOF Then
     snpUsuario.Close()
     supSMsgBox("Não há histórico de acesso cadastrado!", 16 + 32)
     Exit Sub
  End If

  ' Unlike the other reports, the user code and name share one header token, joined by " - ".
  LocParametro = "<@" & UCase(glbNomeEmpresa) & _
                 "@><@" & mskcdusuario.Text & _
                 " - " & mskcdusuario.Description & _
                 "@>"

  If supInicializaRelatorio(189, LocParametro, Nothing) = False Then
     GoTo Continua
  End If

  While snpUsuario.EOF = False

        ' Page 3 selects the heading without the user column, to match these rows.
        subImprimeLinha(3, "")
        LocLinha = Mid(snpUsuario("dsTipoManutencao").Value & Space(10), 1, 10) & Space(1)
        LocLinha = LocLinha & VB6Methods.Format6(snpUsuario("dtAlteracao").Value, "dd/mm/yyyy", 0, 0) & Space(1)
        LocLinha = LocLinha & VB6Methods.Format6(snpUsuario("hrAlteracao").Value, "hh:mm:ss", 0, 0) & Space(1)
        subImprimeLinha(3, LocLinha)
        LocLinha = "   Tca=" & snpUsuario("cdTipoCadastro").Value & Space(1)
        LocLinha = LocLinha & Mid(ProcuraTipoCadastroVar(snpUsuario("cdTipoCadastro").Value) & Space(15), 1, 15) & Space(1)
        LocLinha = LocLinha & "Cbo=" & VB6Methods.Format6(snpUsuario("nrCampoBoletim").Value, "@@@@@", 0, 0) & Space(1)
        LocLinha = LocLinha & Mid(ProcuraCampo(snpUsuario("cdTipoCadastro").Value, snpUsuario("nrCampoBoletim").Value) & Space(20), 1, 20) & Space(1)
        LocLinha = "   Seq=" & VB6Methods.Format6(VB6Methods.Format6(snpUsuario("nrSequenciaBoletim").Value, "000", 0, 0), "@@@", 0, 0) & Space(2)
        LocLinha = LocLinha & "T.C=" & snpUsuario("tpCampo").Value & Space(2)
        LocLinha = LocLinha & "Tam=" & VB6Methods.Format6(VB6Methods.Format6(snpUsuario("vlTamanhoCampo").Value, "000", 0, 0), "@@@", 0, 0) & Space(2)
        LocLinha = LocLinha & "Dec=" & VB6Methods.Format6(VB6Methods.Format6(snpUsuario("vlDecimaisCampo").Value, "000", 0, 0), "@@@", 0, 0) & Space(2)
        LocLinha = LocLinha & "VMi=" & VB6Methods.Format6(VB6Methods.Format6(snpUsuario("vlMinimo").Value, "000000000000000", 0, 0), "@@@@@@@@@@@@@@@", 0, 0) & Space(1)
        LocLinha = LocLinha & "VMa=" & VB6Methods.Format6(VB6Methods.Format6(snpUsuario("vlMaximo").Value, "000000000000000", 0, 0), "@@@@@@@@@@@@@@@", 0, 0)
        subImprimeLinha(3, LocLinha)

        LocLinha = LocLinha & "Con=" & snpUsuario("idConsistencia").Value & Space(2)
        LocLinha = LocLinha & "Log=" & snpUsuario("idLog").Value & Space(2)
        LocLinha = LocLinha & "LTe=" & Mid(snpUsuario("dsLabelTela").Value & Space(20), 1, 20) & Space(2)
        subImprimeLinha(3, LocLinha)

        LocLinha = "   Msg=" & snpUsuario("dsMsgRodape").Value & Space(2)
        LocLinha = LocLinha & "Tab=" & snpUsuario("nmTabela").Value
        subImprimeLinha(3, LocLinha)

        If glbRelatorioCancelado Then
           Exit While
        End If

        snpUsuario.MoveNext()
  End While
  supFinalizaRelatorio(Nothing)
Continua:
  snpUsuario.Close()
End Sub

''' <summary>
''' Once a field number is accepted, the screen goes back to tab 0 with focus on the same field.
''' </summary>
Public Sub mskcdcampoboletim_Leave()

  Try
     If mskcdcampoboletim.Text <> "" Then
        If supValidaCampo(mskcdcampoboletim) = False Then Exit Sub
        TrocaTab(picPrincipal, 0)
        supVoltaCampo(mskcdcampoboletim)
     End If
  Catch ex As Exception
     supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
  End Try

End Sub

''' <summary>
''' Acts only while tab 0 is showing, so leaving this field during a tab change does not validate
''' it.
''' </summary>
Public Sub mskcdtipocadastro1_Leave()

  Try
     If mskcdtipocadastro1.Text <> "" Then
        If picPrincipal.Tab <> 0 Then Exit Sub
        If supValidaCampo(mskcdtipocadastro1) = False Then Exit Sub
        ' The lookup returns the register type's description, and an empty result means the code
        ' does not exist.
        locdstipocadastro = ProcuraTipoCadastroVar(mskcdtipocadastro1.Text)
        If locdstipocadastro <> "" Then
           mskcdtipocadastro1.Description = locdstipocadastro
           mskcdtipocadastro1.Enabled = False
        Else
           supSMsgBox("Tipo de cadastro inexistente!", 48)
           mskcdtipocadastro1.Clear()
           supVoltaCampo(mskcdtipocadastro1)
           Exit Sub
        End If

        ' The permission check runs after the description lookup. Failing it clears the whole
        ' form, not only this field.
        If Not PermissaoTipoCadastro(mskcdtipocadastro1.Text) Then
           supSMsgBox("Usuário não possui acesso para este tipo de cadastro!", 64)
           supLimpaForm(Form)
           Exit Sub
        End If
        mskcdtipocadastro1.Enabled = False
     End  If
  Catch ex As Exception
     supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
  End Try
End  Sub

''' <summary>
''' ProcuraUsuario returns the user name, and an empty name means the code is unknown; a known user
''' is locked in by disabling the field.
''' </summary>
Public Sub mskcdUsuario_Leave()

  Try
     If mskcdusuario.Text <> "" Then
        If supValidaCampo(mskcdusuario) = False Then Exit Sub
        locNmUsuario = ProcuraUsuario(mskcdusuario.Text, 1)

        If locNmUsuario <> "" Then
           mskcdusuario.Description = locNmUsuario
           mskcdusuario.Enabled = False
        Else
           supSMsgBox("Usuário não cadastrado!", 16 + 32)
           mskcdusuario.Clear()
           supVoltaCampo(mskcdusuario)
        End If

     End If
  Catch ex As Exception
     supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
  End Try
End Sub

''' <summary>
''' Entering the end date pre-fills it with the start date, so a one-day range needs no extra
''' typing.
''' </summary>
Public Sub mskDtFinal_Enter()

  Try
     mskdtfinal.Text = mskdtinicial.Text
  Catch ex As Exception
     supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
  End Try
End Sub

''' <summary>
''' Completing the end date on tab 1 checks the range and runs the grid query; unlike the start-date
''' handler, it has no tab check.
''' </summary>
Public Sub mskDtFinal_Leave()

  Try
     If mskdtfinal.Text = "" Then Exit Sub

     If supValidaCampo(mskdtfinal) = False Then
        Exit Sub
     End If


     ' supValidaData receives locdtfinal as well as the field; the same variable is used by the
     ' tab-2 end date.
     If supValidaData(mskdtfinal, locdtfinal) = False Then
        Exit Sub
     End If

     ' DateDiff counts days from start to end, so a negative result means the start is later, for
     ' example a start on day 10 and an end on day 5 gives -5.
     If VB6VariantMethods.DateDiff6("d", mskdtinicial.FormattedText, mskdtfinal.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
        supSMsgBox("Data inicial é maior que data final!", 48)
        supVoltaCampo(mskdtfinal)
        Exit Sub
     End If

     ' Both dates are locked so the grid stays tied to the range it was queried with; Clear
     ' unlocks them.
     mskdtinicial.Enabled = False
     mskdtfinal.Enabled = False

     'Monta SELECT de acordo com os parâmetros do usuário
     glbSQL = "Select * from Var_LogCampoBoletim where Var_LogCampoBoletim.dtAlteracao between #" & _
              VB6Methods.Format6(mskdtinicial.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & _
              VB6Methods.Format6(mskdtfinal.FormattedText, "mm/dd/yyyy", 0, 0) & "# order by dtAlteracao,hrAlteracao,cdTipoCadastro,nrCampoBoletim,cdUsuario"

     ' The grid query sorts by date and time first, unlike the report query, which sorts by
     ' register type first.
     If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CreateForwardOnly, glbPlataforma, snpLogCampoBoletim) Then
        supLimpaForm(Form)
        Exit Sub
     End If

     If snpLogCampoBoletim.EOF Then
        supSMsgBox("Não há dados a serem consultados!", 16 + 32)
        snpLogCampoBoletim.Close()
        Exit Sub
     End If

     ' The grid is bound to the shared recordset and redrawn, and printing becomes available
     ' because rows exist.
     tgrData.Recordset = snpLogCampoBoletim
     tgrData.Refresh(0)
     sbbButtonBar.Buttons.Item("Imprime").Enabled = True
  Catch ex As Exception
     supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
  End Try
End Sub

''' <summary>
''' Same default as on tab 1: the end date starts as a copy of the start date.
''' </summary>
Public Sub mskdtfinalU_Enter()

  Try
     mskdtfinalU.Text = mskdtinicialU.Text
  Catch ex As Exception
     supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
  End Try
End Sub

''' <summary>
''' Completing the tab-2 end date runs the grid query for one user within the date range.
''' </summary>
Public Sub mskdtfinalU_Leave()

  Try
     If mskdtfinalU.Text = "" Then Exit Sub
     If supValidaCampo(mskdtfinalU) = False Then
        Exit Sub
     End If
     If supValidaData(mskdtfinalU, locdtfinal) = False Then
        Exit Sub
     End If
     ' A missing start date is filled from the end date, which makes a one-day range.
     If mskdtinicialU.Text = "" Then
        mskdtinicialU.Text = mskdtfinalU.Text
     End If
     If VB6VariantMethods.DateDiff6("d", mskdtinicialU.FormattedText, mskdtfinalU.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
        supSMsgBox("Data inicial é maior que data final!", 48)
        ' On a reversed range, focus goes back to the start date, not the end date as on tab 1.
        supVoltaCampo(mskdtinicialU)
        Exit Sub
     End If

     mskdtinicialU.Enabled = False
     mskdtfinalU.Enabled = False

     'Monta SELECT de acordo com os parâmetros do usuário
     glbSQL = "Select * from Var_LogCampoBoletim "
     ' The user code goes through Val as well, so an empty user field filters on cdUsuario = 0.
     glbSQL = glbSQL & "WHERE Var_LogCampoBoletim.cdUsuario =" & Val(mskcdusuario.Text)
     glbSQL = glbSQL & " AND Var_LogCampoBoletim.dtAlteracao between #" & VB6Methods.Format6(mskdtinicialU.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(mskdtfinalU.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
     glbSQL = glbSQL & " ORDER BY dtAlteracao,hrAlteracao,cdTipoCadastro,nrCampoBoletim"

     If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CreateForwardOnly, glbPlataforma, snpLogCampoBoletim) Then
        supLimpaForm(Form)
        Exit Sub
     End If

     If snpLogCampoBoletim.EOF Then
        supSMsgBox("Não há dados a serem consultados!", 16 + 32)
        snpLogCampoBoletim.Close()
        Exit Sub
     End If

     ' tgrUsuario gets the same shared recordset variable that the tab-1 grid query also assigns.
     tgrUsuario.Recordset = snpLogCampoBoletim
     tgrUsuario.Refresh(0)
     sbbButtonBar.Buttons.Item("Imprime").Enabled = True
  Catch ex As Exception
     supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
  End Try
End Sub

''' <summary>
''' Acts only while tab 1 is showing; an accepted start date is locked by disabling it.
''' </summary>
Public Sub mskDtInicial_Leave()

  Try
     If mskdtinicial.Text = "" Then Exit Sub
     If picPrincipal.Tab <> 1 Then Exit Sub
     If supValidaCampo(mskdtinicial) = False Then
        Exit Sub
     End If

     If supValidaData(mskdtinicial, locdtinicial) = False Then
        Exit Sub
     End If
     mskdtinicial.Enabled = False
  Catch ex As Exception
     supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
  End Try
End Sub

''' <summary>
''' Tab-2 start date; unlike the tab-1 version it has no tab check, and it shares locdtinicial with
''' it.
''' </summary>
Public Sub mskdtinicialU_Leave()

  Try
     If mskdtinicialU.Text = "" Then Exit Sub
     If supValidaCampo(mskdtinicialU) = False Then
        Exit Sub
     End If

     If supValidaData(mskdtinicialU, locdtinicial) = False Then
        Exit Sub
     End If
     mskdtinicialU.Enabled = False
  Catch ex As Exception
     supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
  End Try
End Sub

''' <summary>
''' pPagina picks the column heading: 1 and 2 include the user column, 3 leaves it out. Any other
''' value prints no heading. The heading is printed only when glbSaltouPagina reports a page break,
''' and always comes before the line itself.
''' </summary>
Private Sub subImprimeLinha(ByVal pPagina As Short, ByRef pLinha As String)

   If glbSaltouPagina = True Then
      Select Case pPagina
          Case 1
             supImprimeLinha("Manutenção Data       Hora     Usuário", "<N>")
          Case 2
             supImprimeLinha("Manutenção Data       Hora     Usuário", "<N>")
          Case 3
             supImprimeLinha("Manutenção Data       Hora", "<N>")
      End Select
   End If
   supImprimeLinha(pLinha, "")

End Sub

''' <summary>
''' Raised for each cell of a visible column once FetchAttributes is enabled in Form_Load. Setting
''' ReferenceRow makes ColumnText(1) read the first column of the row being drawn, so every cell of
''' an "Exclusão" row gets the same colours.
''' </summary>
Public Sub tgrCampo_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)

  Try
     tgrCampo.ReferenceRow = Row
     If tgrCampo.ColumnText(1) = "Exclusão" Then
         FgColor = 65535
         BgColor = 255
     End If
  Catch ex As Exception
     supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
  End Try
End Sub

''' <summary>
''' Same row colouring as tgrCampo, applied to the tab-1 grid.
''' </summary>
Public Sub tgrData_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)

  Try
     tgrData.ReferenceRow = Row
     If tgrData.ColumnText(1) = "Exclusão" Then
         FgColor = 65535
         BgColor = 255
     End If
  Catch ex As Exception
     supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
  End Try
End Sub

''' <summary>
''' Same row colouring as tgrCampo, applied to the tab-2 grid.
''' </summary>
Public Sub tgrUsuario_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)

  Try
     tgrUsuario.ReferenceRow = Row
     If tgrUsuario.ColumnText(1) = "Exclusão" Then
         FgColor = 65535
         BgColor = 255
     End If
  Catch ex As Exception
     supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
  End Try
End Sub

''' <summary>
''' Cancelling here keeps the current tab open whenever ValidaTab rejects the form's state for the
''' switch.
''' </summary>
Public Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)

  Try
     If ValidaTab(Form, picPrincipal) = False Then
        Cancel = True
     End If
  Catch ex As Exception
     supTrataErro(Err, Nothing)
  End Try
End Sub

Public WithEvents tgrData As SUControls.ISUGrid

Public WithEvents mskdtinicial As SUControls.ISUMask

Public WithEvents tgrUsuario As SUControls.ISUGrid

Public WithEvents panPagina1 As SUControls.ISUPictureBox

Public WithEvents panPagina2 As SUControls.ISUPictureBox

Public WithEvents panPagina3 As SUControls.ISUPictureBox

Public WithEvents mskdtfinal As SUControls.ISUMask

Public WithEvents mskdtinicialU As SUControls.ISUMask

Public WithEvents mskdtfinalU As SUControls.ISUMask

'END CONTROLS BLOCK : NÃO APAGUE ESTA LINHA
#End Region   '"Controles"


''' <summary>
''' Hands the hosting form to the SUControlador base, which exposes it as Form to the handlers
''' above.
''' </summary>
Public Sub New(ByVal parForm As SUControls.ISUForm)

   MyBase.New(parForm)

End Sub
End Class
