' Drives a screen that records, shows and undoes the reintegration of a dismissed employee,
' keeping the Funcionario row, HISTORICO_REINTEGRACAO and the eSocial S-2298 queue in step.
' Picking an employee raises SelecaoFuncionario_AposSelecaoCompleta, which validates the choice
' and calls ReabreArquivo; that method fills the loc* fields with the rescission data and the
' current reintegration date, and a TCE trigger then decides whether editing is allowed. The Leave
' handlers check each field against those loc* values. Exclui writes the saved rescission values
' back to Funcionario and deletes the matching history row in one transaction. The recordset
' snpHistReint is reused in turn by ReabreArquivo, ExibeHistorico and PossuiFichaAposReintegracao.
Imports GP
Imports GP.Menus
Imports SUControls
Imports VBLibrary
Imports LayoutsESocial
Imports SULibrary

Public Class clrReintegracao
  Inherits SUControlador
  Private Declare Function GetSystemMetrics Lib "User" (ByVal nIndex As Short) As Short
  ''' <summary>
  ''' Set in Form_Load and cleared on the first Form_Paint, so Limpa_form runs once, after the form
  ''' is first drawn.
  ''' </summary>
  Private locPrimeiraVez As Short

  Private snpFuncionario As DAORecordset
  Private snpHistReint As DAORecordset
  Private locContador As Short
  Private locLen As Short
  ''' <summary>
  ''' Rescission values read by ReabreArquivo; Exclui writes them back to Funcionario, and the date
  ''' checks compare against locdtRescisao.
  ''' </summary>
  Private locdtRescisao As String = ""
  Private locdtCalcRescisao As String = ""
  Private locCdTipoDesligamento As String = ""
  Private LocDtAdmissao As String = ""
  ''' <summary>
  ''' Reintegration date currently stored on Funcionario; it is the only one that Exclui deletes and
  ''' the only history row ExibeHistorico leaves editable. Empty means there is no current
  ''' reintegration.
  ''' </summary>
  Private locdtUltimaReintegracao As String = ""

  ''' <summary>
  ''' Handles the name, registration and contract inputs and raises AposSelecaoCompleta once an
  ''' employee has been chosen.
  ''' </summary>
  Friend WithEvents SelecaoFuncionario As clsSelecionarFuncionario


  ''' <summary>
  ''' Set by FactoryTriggerTCE_Initialize according to the company's state; its Critica result
  ''' decides whether the loaded record may be changed.
  ''' </summary>
  Dim triggerTCE As ITriggerTCE
  Private mParametrosTCE As clsContainer
  Private mOBJeSocialValida As clseSocialValida
  Private mLocFila2298 As clseSocialLayoutS2298

  Public WithEvents mskDtReintegracao As ISUMask
  Public WithEvents sbbButtonBar As ISUButtonBar
  Public WithEvents txtCdMatricula As ISUMask
  Public WithEvents mskSqContrato As ISUMask
  Public WithEvents cboindPagtoJuizo As ISUComboBox
  Public WithEvents cbocdTipoReintegracao As ISUComboBox
  Public WithEvents msknrProcessoJudicialReintegracao As ISUMask
  Public WithEvents cbonrLeiAnistia As ISUComboBox
  Public WithEvents CmdBotaoConsultaEspecifica As ISUCommandButton
  Public WithEvents txtNmFuncionario As ISUMask
  Public WithEvents Frame1 As ISUFrame
  Public WithEvents TextBoxGambiarraFocoSaidaMatricula As SUTextBox

  ''' <summary>
  ''' Created on first read, so callers never get Nothing; assigning Nothing makes the next read
  ''' create a fresh container.
  ''' </summary>
  Private Property parametrosTCE As clsContainer
    Get
      If mParametrosTCE Is Nothing Then
        mParametrosTCE = New clsContainer
      End If
      Return mParametrosTCE
    End Get
    Set(value As clsContainer)
      mParametrosTCE = value
    End Set
  End Property

  Private Property OBJeSocialValida As clseSocialValida
    Get
      If mOBJeSocialValida Is Nothing Then
        mOBJeSocialValida = New clseSocialValida
      End If
      Return mOBJeSocialValida
    End Get
    Set(value As clseSocialValida)
      mOBJeSocialValida = value
    End Set
  End Property

  ''' <summary>
  ''' Created on first read; used only by Exclui to queue the deletion of the reintegration event.
  ''' </summary>
  Private Property locFila2298 As clseSocialLayoutS2298
    Get
      If mLocFila2298 Is Nothing Then
        mLocFila2298 = New clseSocialLayoutS2298
      End If
      Return mLocFila2298
    End Get
    Set(value As clseSocialLayoutS2298)
      mLocFila2298 = value
    End Set
  End Property

  Public Sub mskDtReintegracao_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)

    On Error GoTo Trata_Erro

    ' Exclui always acts on locdtUltimaReintegracao, not on the typed date, so it is disabled as
    ' soon as the text differs from the stored date.
    If locdtUltimaReintegracao <> mskDtReintegracao.Text Then
      sbbButtonBar.Buttons("Exclui").Enabled = False
    End If

    Exit Sub

Trata_Erro:
    supTrataErro(Err, Nothing)
  End Sub

  ''' <summary>
  ''' Undoes the current reintegration. The payroll check and the user's confirmation both come
  ''' before the transaction, so a refusal leaves nothing to roll back. The eSocial queue is only
  ''' touched after the commit.
  ''' </summary>
  Public Sub sbbButtonBar_Exclui()

    Dim locCdMatricula As Integer
    Dim locSqContrato As Short
    Dim locSQL As String

    locSQL = ""

    ' Checked against the stored reintegration date, because that is the one about to be removed.
    If PossuiFichaAposReintegracao(locdtUltimaReintegracao) Then
      supSMsgBox("Funcionário possui Ficha Financeira após data de Reintegração. Exclusão não permitida.", MsgBoxStyle.Exclamation)
      Exit Sub
    End If

    If supConfirmaExclusao() = False Then
      Exit Sub
    End If

    On Error GoTo Trata_Erro

    ' A registration with a check digit, such as "12345-6", keeps everything before the last two
    ' characters plus the last character, giving "123456"; text without a hyphen is converted as
    ' typed.
    If InStr(Me.txtCdMatricula.Text, "-") Then
      locCdMatricula = CDbl(Trim(Mid(Me.txtCdMatricula.Text, 1, VB6Methods.Len6(Me.txtCdMatricula.Text) - 2) & Mid(Me.txtCdMatricula.Text, VB6Methods.Len6(Me.txtCdMatricula.Text), 1)))
    Else
      locCdMatricula = CDbl(Trim(Me.txtCdMatricula.Text))
    End If

    locSqContrato = CShort(Me.mskSqContrato.Text)

    If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
      Exit Sub
    End If

    supBeginTrans()

    locSQL = "UPDATE FUNCIONARIO "
    locSQL = locSQL & " SET  "
    locSQL = locSQL & " dtReintegracao = null"

    ' With no rescission date to restore, all rescission dates are cleared. Otherwise they are
    ' restored as #mm/dd/yyyy# date literals, and dtCalcRescisao falls back to dtRescisao when no
    ' calculation date was saved.
    If Not VB6Methods.IsDate6(locdtRescisao) Then
      locSQL = locSQL & ", DtAvisoPrevio = null"
      locSQL = locSQL & ", dtRescisao = null"
      locSQL = locSQL & ", dtCalcRescisao = null"
    Else
      locSQL = locSQL & ", dtRescisao = #" & VB6Methods.Format6(locdtRescisao, "mm/dd/yyyy", 0, 0) & "#"

      If Not VB6Methods.IsDate6(locdtCalcRescisao) Then
        locSQL = locSQL & ", dtCalcRescisao = #" & VB6Methods.Format6(locdtRescisao, "mm/dd/yyyy", 0, 0) & "#"
      Else
        locSQL = locSQL & ", dtCalcRescisao = #" & VB6Methods.Format6(locdtCalcRescisao, "mm/dd/yyyy", 0, 0) & "#"
      End If

    End If

    ' The reintegration columns go back to neutral values: type 0, process number a single space,
    ' law 0 and paid-in-court flag 0.
    locSQL = locSQL & ", CdDesligamento = " & TrataNulo(locCdTipoDesligamento, "V")
    locSQL = locSQL & ", cdTipoReintegracao = 0"
    locSQL = locSQL & ", nrProcessoJudicialReintegracao = ' '"
    locSQL = locSQL & ", nrLeiAnistia = 0 "
    locSQL = locSQL & ", inReintegracaoPagaJuizo = 0 "
    locSQL = locSQL & " WHERE cdMatricula = " & locCdMatricula
    locSQL = locSQL & "   AND SqContrato = " & locSqContrato

    ' A failed statement jumps to Trata_Erro, which rolls back the whole transaction, including
    ' the Funcionario update.
    If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
      GoTo Trata_Erro
    End If

    ' Only the history row of the latest reintegration is deleted; older reintegrations of the
    ' same contract stay in the history.
    locSQL = "DELETE HISTORICO_REINTEGRACAO "
    locSQL = locSQL & "  WHERE cdMatricula = " & locCdMatricula
    locSQL = locSQL & "    AND SqContrato = " & locSqContrato
    locSQL = locSQL & "    AND dtReintegracao = #" & VB6Methods.Format6(locdtUltimaReintegracao, "mm/dd/yyyy", 0, 0) & "#"

    If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
      GoTo Trata_Erro
    End If

    supLogAtualizacao(sbbButtonBar.Menu, "EXCHistorico Reintegração - Matrícula: " & locCdMatricula & "; Contrato: " & locSqContrato)

    supCommitTrans()
    ' The deletion is queued only when eSocial events are enabled and the S-2200 initial load was
    ' already sent.
    If funHabilitaeSocial("Eventos", False) And eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2200, 0) Then
      locFila2298.Excluir(locdtUltimaReintegracao, locCdMatricula, locSqContrato)
    End If

    supLimpaForm(Me.Form)

    Exit Sub

Trata_Erro:
    ' The rollback runs before the error is examined. Result 1 retries the failing statement,
    ' result 2 falls through to clear the form, and any other result leaves the form as it is.
    supRollback()
    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    Select Case supVerificaErro(Err)
      Case 1
        Resume
      Case 2
      Case Else
        Exit Sub
    End Select

    supLimpaForm(Me.Form)

  End Sub

  Public Sub sbbButtonBar_Limpa()

    On Error GoTo Trata_Erro

    Call Limpa_form()
    Exit Sub

Trata_Erro:
    supTrataErro(Err, Nothing)
  End Sub

  ''' <summary>
  ''' Opens the generic lookup, configured through the glb* variables that supConsultaTabela reads.
  ''' It lists only employees whose Funcionario row has a reintegration date.
  ''' </summary>
  Public Sub CmdBotaoConsultaEspecifica_Click()

    On Error GoTo Trata_Erro

    Me.CmdBotaoConsultaEspecifica.Enabled = False
    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


    ' Platform 1 passes the database by name; any other platform passes the ODBC connect string.
    If glbPlataforma = 1 Then
      glbConnect = ""
      glbNomeDatabase = glbDataBaseEmpresa.Name
    Else
      glbNomeDatabase = ""
      glbConnect = glbDatabaseEmpresaODBC.Connect
    End If

    glbTituloConsulta = "Reintegração"
    glbNomeTabela = "Funcionario"
    glbCampo = "@[nmFuncionario][cdMatricula][sqContrato][dtReintegracao]"
    glbNomeColunas = "[Nome] [Matr.] [Contr.] [Reintegração]  "
    glbTamanhoColunas = "30 9 5 9"
    glbRetorno = "cdmatricula sqContrato nmFuncionario cdPessoa"

    glbSQL = "Select Distinct Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.cdPessoa, Pessoa.nmFuncionario, Funcionario.dtReintegracao from Pessoa, Funcionario"
    glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
    glbSQL = glbSQL & " and not Funcionario.dtReintegracao is null"

    supConsultaTabela("", Nothing)

    Me.CmdBotaoConsultaEspecifica.Enabled = True

    ' The three supRetiraRetorno calls take values in the order given in glbRetorno, and what is
    ' left in glbItemSelect is read as cdPessoa.
    If glbItemSelect <> "" Then
      glbCdMatricula = supRetiraRetorno()
      glbSqContrato = supRetiraRetorno()
      glbnmFuncionario = supRetiraRetorno()
      glbCdPessoa = CDbl(glbItemSelect)

      SelecaoFuncionario.CarregarFuncionario(glbCdPessoa, glbCdMatricula, glbSqContrato)
    End If

    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    Exit Sub

Trata_Erro:
    supTrataErro(Err, Nothing)
  End Sub

  ''' <summary>
  ''' The selector must exist before anything else, because Limpa_form and the event handler use it.
  ''' The combos are filled, and the TCE trigger is chosen here. The Finally block restores the
  ''' cursor on success and on error alike.
  ''' </summary>
  Public Sub Form_Load()

    Try


      SelecaoFuncionario = New clsSelecionarFuncionario(Me.Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "Registro de Reintegração", False)
      SelecaoFuncionario.MensagemMatriculaNaoLocalizada = "Selecione um Funcionário rescindido ou reintegrado."

      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

      ' True is stored in a Short here and tested against True in Form_Paint.
      locPrimeiraVez = True

      OBJeSocialValida.CarregaItensList(cbocdTipoReintegracao, "tpReint", True)
      OBJeSocialValida.CarregaItensList(cbonrLeiAnistia, "nrLeiAnistia", True)
      OBJeSocialValida.CarregaItensList(cboindPagtoJuizo, "indPagtoJuizo", True)

      ajustaPropriedadesPadrao(Me.Form)
      FactoryTriggerTCE_Initialize()

      glbCdAtivo = 0

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    Finally
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Try
  End Sub

  ''' <summary>
  ''' Clears the form only on the first paint.
  ''' </summary>
  Public Sub Form_Paint()

    On Error GoTo Trata_Erro

    If locPrimeiraVez = True Then
      locPrimeiraVez = False

      Call Limpa_form()

    End If

    Exit Sub

Trata_Erro:
    supTrataErro(Err, Nothing)
  End Sub

  Public Sub Form_Unload(ByRef Cancel As Short)

    ' Errors are ignored so that a recordset that was never opened, or is already closed, does not
    ' stop the form from unloading.
    On Error Resume Next

    snpFuncionario.Close()
    SelecaoFuncionario.Finalize()

  End Sub

  ''' <summary>
  ''' Rejects an employee only when the Funcionario row exists and has neither a rescission date nor
  ''' a reintegration date. A missing row still returns True.
  ''' </summary>
  Private Function ValidaFuncionario()

    ValidaFuncionario = Nothing

    ' The registration is rebuilt the same way as in Exclui, through Val, so "12345-6" becomes
    ' 123456.
    If Not supCreateRecordset("SELECT DtRescisao, DtReintegracao " & _
                                  " FROM Funcionario" & _
                                  " WHERE   cdMatricula = " & Val(Mid(txtCdMatricula.Text, 1, VB6Methods.Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, VB6Methods.Len6(txtCdMatricula.Text), 1)) & _
                                  " AND   SqContrato = " & Val(Me.mskSqContrato.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpFuncionario) Then Exit Function

    If Not snpFuncionario.EOF Then
      If IsNull(snpFuncionario!dtRescisao.Value) And IsNull(snpFuncionario!dtReintegracao.Value) Then
        supSMsgBox("Selecione um Funcionário rescindido ou reintegrado.", MsgBoxStyle.Exclamation)
        ValidaFuncionario = False
        snpFuncionario.Close()
        Exit Function
      End If
    End If

    snpFuncionario.Close()

    ValidaFuncionario = True


  End Function

  ''' <summary>
  ''' Resets the screen for a new selection. When both selector fields are enabled, nothing was
  ''' selected and they are simply cleared. Otherwise the fields are unlocked and the selector
  ''' clears its own state. Either way the buttons, the loc* fields and the combos are reset.
  ''' </summary>
  Private Sub Limpa_form()

    On Error GoTo Trata_Erro

    ' Lets pending window messages be processed before the controls are changed.
    VB6Methods.DoEvents6()

    If txtCdMatricula.Enabled And txtNmFuncionario.Enabled Then


      Me.txtNmFuncionario.Clear()
      Me.txtCdMatricula.Clear()
      Me.mskSqContrato.Clear()
      glbnmFuncionario = ""
      glbCdMatricula = ""
      glbSqContrato = 0
      txtNmFuncionario.Enabled = True
      supVoltaCampo(txtNmFuncionario)


    Else
      txtNmFuncionario.Enabled = True
      txtCdMatricula.Enabled = True
      SelecaoFuncionario.LimparObjetos(True)
      supVoltaCampo(txtCdMatricula)


    End If

    sbbButtonBar.Buttons("Grava").Enabled = False
    sbbButtonBar.Buttons("Exclui").Enabled = False

    Me.mskDtReintegracao.Clear()
    Me.msknrProcessoJudicialReintegracao.Clear()

    locdtRescisao = ""
    locdtCalcRescisao = ""
    locCdTipoDesligamento = ""
    locdtUltimaReintegracao = ""

    cbocdTipoReintegracao.Clear()

    ' Each combo gets a blank first entry, so ListIndex 0 means nothing was chosen and the
    ' numbered items start at index 1.
    cbocdTipoReintegracao.AddItem(" ", -1)
    OBJeSocialValida.CarregaItensList(cbocdTipoReintegracao, "tpReint", True)
    cbocdTipoReintegracao.ListIndex = 0

    cbonrLeiAnistia.Clear()

    cbonrLeiAnistia.AddItem(" ", -1)
    OBJeSocialValida.CarregaItensList(cbonrLeiAnistia, "nrLeiAnistia", True)

    cbonrLeiAnistia.ListIndex = 0
    ' The law combo stays disabled until reintegration type index 2 is chosen.
    cbonrLeiAnistia.Enabled = False

    cboindPagtoJuizo.Clear()
    cboindPagtoJuizo.AddItem(" ", -1)
    OBJeSocialValida.CarregaItensList(cboindPagtoJuizo, "indPagtoJuizo", True)
    cboindPagtoJuizo.ListIndex = 0

    glbCdAtivo = 0

    Me.CmdBotaoConsultaEspecifica.Enabled = True
    Me.Frame1.Enabled = False


    Exit Sub

Trata_Erro:
    supTrataErro(Err, Nothing)
  End Sub

  ''' <summary>
  ''' Loads the selected contract into the loc* fields and the controls. It expects glbCdMatricula
  ''' and glbSqContrato to be set by the selector. After the data is loaded, the TCE critique can
  ''' lock the whole record.
  ''' </summary>
  Private Sub ReabreArquivo()

    Dim locmsgErro As String

    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)

    locmsgErro = ""

    ' The latest rescission date in the history serves as the fallback rescission date when the
    ' Funcionario row no longer has one of its own.
    If Not supCreateRecordset("Select MAX(dtRescisao) dtRescisao from HISTORICO_REINTEGRACAO" &
                          " where cdMatricula =" & Val(glbCdMatricula) & _
                          "   and sqContrato =" & glbSqContrato, 0, glbDataBaseEmpresa, _
                          glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpWork) Then Exit Sub

    If Not snpWork.EOF Then
      If Not IsNull(snpWork!dtRescisao.Value) Then
        locmsgErro = snpWork!dtRescisao.Value
      End If
    End If

    snpWork.Close()

    If Not supCreateRecordset("SELECT  DtRescisao, DtReintegracao, dtCalcRescisao, nrProcessoJudicialReintegracao, nrLeiAnistia, " & _
                          "cdTipoReintegracao, inReintegracaoPagaJuizo, cdDesligamento, dtAdmissao FROM FUNCIONARIO " & _
                          " WHERE cdMatricula = " & Val(glbCdMatricula) & _
                          "   AND SqContrato = " & glbSqContrato, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpHistReint) Then Exit Sub

    If Not snpHistReint.EOF Then
      If VB6Methods.IsDate6(snpHistReint!dtRescisao.Value) Then
        locdtRescisao = snpHistReint!dtRescisao.Value
        ' A missing calculation date takes the rescission date's value.
        If IsNull(snpHistReint!dtcalcrescisao.Value) Then
          locdtCalcRescisao = snpHistReint!dtRescisao.Value
        Else
          locdtCalcRescisao = snpHistReint!dtcalcrescisao.Value
        End If
        locCdTipoDesligamento = snpHistReint!cdDesligamento.Value
      Else
        locdtRescisao = ""
        locdtCalcRescisao = ""
        locCdTipoDesligamento = ""
      End If

      If Not VB6Methods.IsDate6(locdtRescisao) Then
        locdtRescisao = locmsgErro
      End If

      LocDtAdmissao = snpHistReint("dtAdmissao").Value

      If VB6Methods.IsDate6(snpHistReint!dtReintegracao.Value) Then

        locdtUltimaReintegracao = snpHistReint!dtReintegracao.Value

        ' And binds tighter than Or, so the reintegration is shown when it falls after the
        ' rescission date or when there is no rescission date. Formatting both dates as yyyy/mm/dd
        ' makes the text order match the date order.
        If VB6Methods.IsDate6(locdtRescisao) And VB6Methods.Format6(snpHistReint!dtReintegracao.Value, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(locdtRescisao, "yyyy/mm/dd", 0, 0) Or Not VB6Methods.IsDate6(locdtRescisao) Then
          Me.mskDtReintegracao.Text = snpHistReint!dtReintegracao.Value
          OBJeSocialValida.DefinirComboBoxIndexPorItemData(cbocdTipoReintegracao, snpHistReint!cdTipoReintegracao.Value)
          Me.msknrProcessoJudicialReintegracao.Text = snpHistReint!nrProcessoJudicialReintegracao.Value
          OBJeSocialValida.DefinirComboBoxIndexPorItemData(cbonrLeiAnistia, snpHistReint!nrLeiAnistia.Value)
          OBJeSocialValida.DefinirComboBoxIndexPorItemData(cboindPagtoJuizo, snpHistReint!inReintegracaoPagaJuizo.Value)
        Else
          ' A reintegration older than the rescission is treated as no current reintegration, so
          ' Exclui and the edit check in ExibeHistorico have nothing to match.
          locdtUltimaReintegracao = ""
        End If
      Else
        Me.mskDtReintegracao.Clear()
        sbbButtonBar.Buttons("Exclui").Enabled = False
      End If

      ' Same rule as in cbocdTipoReintegracao_Leave: only type index 2 uses the law combo.
      If cbocdTipoReintegracao.ListIndex = 2 Then
        cbonrLeiAnistia.Enabled = True
      End If
    End If

    ' The parameter fields were created in FactoryTriggerTCE_Initialize. If the critique fails,
    ' the record stays read-only.
    parametrosTCE.FieldByName("Matricula").AsInteger = SelecaoFuncionario.Matricula
    parametrosTCE.FieldByName("Contrato").AsInteger = SelecaoFuncionario.Contrato
    parametrosTCE.FieldByName("Evento").AsString = "ValidarEnvioAoTce"

    If Not triggerTCE.Critica(parametrosTCE) Then
      sbbButtonBar.Buttons("Grava").Enabled = False
      sbbButtonBar.Buttons("Exclui").Enabled = False
      Me.Frame1.Enabled = False
    Else
      Me.Frame1.Enabled = True
      supVoltaCampo(mskDtReintegracao)
    End If

    snpHistReint.Close()


  End Sub

  ''' <summary>
  ''' Uses clsTriggerFENRETECReintegracao when the company's state code is "SC", and TriggerTCE
  ''' otherwise. The container gets one row with the three fields that ReabreArquivo fills before
  ''' each critique.
  ''' </summary>
  Private Sub FactoryTriggerTCE_Initialize()
    Try
      Dim Sigla As String = RetornaSiglaUFEmpresa()

      If (Sigla = "SC") Then
        triggerTCE = New clsTriggerFENRETECReintegracao()
      Else
        triggerTCE = New TriggerTCE()
      End If

      ' Inicializa as variáveis.
      parametrosTCE.Insert()
      parametrosTCE.AddField("Matricula", enuContainerDataType.cdbCurrency)
      parametrosTCE.AddField("Contrato", enuContainerDataType.cdbCurrency)
      parametrosTCE.AddField("Evento", enuContainerDataType.cdbCurrency)

      triggerTCE.Init(Me.Form)
    Catch
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Exits without a message when the field is rejected or the frame is locked. Otherwise the date
  ''' is checked in order: within the rescission-to-30-days window, not before the admission month,
  ''' not before the rescission, not past the payroll month in glbDtRef, and no payroll record from
  ''' that month on. A failed check returns focus to the field.
  ''' </summary>
  Public Sub mskDtReintegracao_Leave()

    On Error GoTo Trata_Erro

    If Not supValidaCampo(mskDtReintegracao) Then
      Exit Sub
    End If

    If Not ValidaData(Me.mskDtReintegracao) Then
      Exit Sub
    End If

    If Not Frame1.Enabled Then
      Exit Sub
    End If

    If VB6Methods.IsDate6(Me.mskDtReintegracao.Text) Then

      If Not IsDataReintegracaoValida(Me.mskDtReintegracao.Text) Then
        supSMsgBox("Data de Reintegração não pode ser posterior a 30 dias da data atual.", MsgBoxStyle.Exclamation)
        supVoltaCampo(mskDtReintegracao)
        Exit Sub
      End If

      If VB6Methods.IsDate6(LocDtAdmissao) Then
        ' Compared at month precision, so an earlier day in the admission month still passes.
        If VB6Methods.Format6(Me.mskDtReintegracao.Text, "yyyy/mm", 0, 0) < VB6Methods.Format6(LocDtAdmissao, "yyyy/mm", 0, 0) Then
          supSMsgBox("Data de Reintegração menor que a Data de Admissão (" & VB6Methods.Format6(LocDtAdmissao, "dd/mm/yyyy", 0, 0) & ").", MsgBoxStyle.Exclamation)
          supVoltaCampo(mskDtReintegracao)
          Exit Sub
        End If
      End If

      If VB6Methods.Format6(Me.mskDtReintegracao.Text, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(Me.locdtRescisao, "yyyy/mm/dd", 0, 0) Then

        supSMsgBox("Data de Reintegração menor que a Data de Rescisão (" & VB6Methods.Format6(Me.locdtRescisao, "dd/mm/yyyy", 0, 0) & ").", MsgBoxStyle.Exclamation)
        supVoltaCampo(mskDtReintegracao)
        Exit Sub
      End If

      ' Also compared by month, so any day in the current payroll month is accepted.
      If VB6Methods.Format6(Me.mskDtReintegracao.Text, "yyyy/mm", 0, 0) > VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
        supSMsgBox("Data de Reintegração não pode ser maior que a competência atual da folha.", MsgBoxStyle.Exclamation)
        supVoltaCampo(mskDtReintegracao)
        Exit Sub
      End If

      If PossuiFichaAposReintegracao(Me.mskDtReintegracao.Text) Then
        supSMsgBox("Funcionário possui Ficha Financeira após esta data.", MsgBoxStyle.Exclamation)
        supVoltaCampo(mskDtReintegracao)
        Exit Sub
      End If

      If Not VB6Methods.IsDate6(locdtRescisao) Then
        locdtRescisao = ""
        locdtCalcRescisao = ""
        locCdTipoDesligamento = ""
      End If

    Else
      supSMsgBox("Informe a Data de Reintegração.", MsgBoxStyle.Exclamation)
      supVoltaCampo(mskDtReintegracao)
    End If

    Exit Sub

Trata_Erro:
    supTrataErro(Err, Nothing)
  End Sub

  ''' <summary>
  ''' Requires a type once a reintegration date is entered. Indexes 3 to 5 are rejected unless the
  ''' company's tax classification code is 85. Because the blank entry sits at index 0, the list
  ''' index matches the type numbers named in the message.
  ''' </summary>
  Public Sub cbocdTipoReintegracao_Leave()

    On Error GoTo Trata_Erro

    If Not supValidaCampo(cbocdTipoReintegracao) Then
      Exit Sub
    End If

    If VB6Methods.IsDate6(Me.mskDtReintegracao.Text) Then
      If Not supCampoPreenchido(cbocdTipoReintegracao) Then
        Exit Sub
      End If
    End If


    If Not supCreateRecordset("Select cdClassificacaoTributaria from Empresa", 0, glbDataBaseEmpresa, _
                          glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then Exit Sub

    ' The Empresa column holds the PKID of a row in eSocial_CLASSIFICACAO_TRIBUTARIA, which is
    ' read from the main database rather than the company database.
    glbParametro = glbSnapShot!cdClassificacaoTributaria.Value

    glbSnapShot.Close()

    If Not supCreateRecordset("Select * from eSocial_CLASSIFICACAO_TRIBUTARIA" &
                          " where PKID =" & glbParametro, 0, glbDatabase, _
                          glbDataBaseODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then Exit Sub

    If Not glbSnapShot.EOF Then
      If glbSnapShot!CD_CLASSIFICACAO.Value <> 85 Then
        Select Case cbocdTipoReintegracao.ListIndex
          Case 3, 4, 5
            supSMsgBox("Os Tipos de Reintegração 3, 4 e 5 só podem ser informados por órgãos públicos.", MsgBoxStyle.Exclamation)
            supVoltaCampo(cbocdTipoReintegracao)
        End Select
      End If
    End If
    glbSnapShot.Close()

    ' Leaving any other type clears the law back to the blank entry, so a stale law is never kept.
    If cbocdTipoReintegracao.ListIndex = 2 Then
      cbonrLeiAnistia.Enabled = True
    Else
      cbonrLeiAnistia.Enabled = False
      cbonrLeiAnistia.ListIndex = 0
    End If

    Exit Sub

Trata_Erro:
    supTrataErro(Err, Nothing)
  End Sub

  Public Sub cbonrLeiAnistia_Leave()

    On Error GoTo Trata_Erro

    If Not supValidaCampo(cbonrLeiAnistia) Then
      Exit Sub
    End If

    ' The law is only required for type index 2.
    If cbocdTipoReintegracao.ListIndex = 2 Then
      supCampoPreenchido(cbonrLeiAnistia)
    End If

    Exit Sub

Trata_Erro:
    supTrataErro(Err, Nothing)
  End Sub

  Public Sub msknrProcessoJudicialReintegracao_Leave()

    On Error GoTo Trata_Erro

    If Not supValidaCampo(msknrProcessoJudicialReintegracao) Then
      Exit Sub
    End If

    ' A lone "0" counts as no process number.
    If Trim(Me.msknrProcessoJudicialReintegracao.Text) = "0" Then
      Me.msknrProcessoJudicialReintegracao.Text = ""
    End If

    ' The process number is only required for type index 1.
    If cbocdTipoReintegracao.ListIndex = 1 Then
      supCampoPreenchido(msknrProcessoJudicialReintegracao)
    End If

    Exit Sub

Trata_Erro:
    supTrataErro(Err, Nothing)
  End Sub

  ''' <summary>
  ''' Lists every reintegration date in the history of the contract on screen. The value left in
  ''' glbItemSelect after the two supRetiraRetorno calls is that date, which goes to ExibeHistorico.
  ''' </summary>
  Public Sub mskDtReintegracao_ButtonClick()

    On Error GoTo Trata_Erro

    Me.CmdBotaoConsultaEspecifica.Enabled = False
    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


    If glbPlataforma = 1 Then
      glbConnect = ""
      glbNomeDatabase = glbDataBaseEmpresa.Name
    Else
      glbNomeDatabase = ""
      glbConnect = glbDatabaseEmpresaODBC.Connect
    End If

    glbTituloConsulta = "Registro de Reintegração"
    glbNomeTabela = "Funcionario"
    glbCampo = "@[nmFuncionario][cdMatricula][sqContrato][dtReintegracao]"
    glbNomeColunas = "[Nome] [Matr.] [Contr.] [Reintegração]  "
    glbTamanhoColunas = "30 9 5 9"
    glbRetorno = "cdmatricula sqContrato dtReintegracao"

    glbSQL = "Select Distinct Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario, Historico_Reintegracao.dtReintegracao from Pessoa, Funcionario, Historico_Reintegracao"
    glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
    glbSQL = glbSQL & " and Funcionario.cdMatricula = " & Val(Mid(txtCdMatricula.Text, 1, VB6Methods.Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, VB6Methods.Len6(txtCdMatricula.Text), 1))
    glbSQL = glbSQL & " and Funcionario.sqContrato = " & Val(mskSqContrato.Text)
    glbSQL = glbSQL & " and Funcionario.cdMatricula = Historico_Reintegracao.cdMatricula"
    glbSQL = glbSQL & " and Funcionario.sqContrato = Historico_Reintegracao.sqContrato"

    supConsultaTabela("", Nothing)

    Me.CmdBotaoConsultaEspecifica.Enabled = True

    If glbItemSelect <> "" Then
      glbCdMatricula = supRetiraRetorno()
      glbSqContrato = supRetiraRetorno()
      Call ExibeHistorico(glbItemSelect)
    Else
      ' When the lookup is cancelled, the function exits before the cursor is reset.
      If txtCdMatricula.Enabled Then
        supVoltaCampo(txtCdMatricula)
      End If
      Exit Sub
    End If

    If Me.mskSqContrato.Enabled Then
      supVoltaCampo(mskSqContrato)
    End If

    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    Exit Sub

Trata_Erro:
    supTrataErro(Err, Nothing)
  End Sub

  ''' <summary>
  ''' Shows one history row. Only the row whose date matches locdtUltimaReintegracao stays editable;
  ''' any older reintegration is shown read-only with both buttons disabled.
  ''' </summary>
  Private Sub ExibeHistorico(ByVal dtReintegracao As String)

    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)

    If Not supCreateRecordset("SELECT  DtRescisao, DtReintegracao, nrProcessoJudicialReintegracao, nrLeiAnistia, " & _
                          "cdTipoReintegracao, inReintegracaoPagaJuizo FROM HISTORICO_REINTEGRACAO " & _
                          " WHERE cdMatricula = " & Val(glbCdMatricula) & _
                          "   AND SqContrato = " & glbSqContrato & _
                          "   AND dtReintegracao = #" & VB6Methods.Format6(dtReintegracao, "mm/dd/yyyy", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpHistReint) Then Exit Sub

    If Not snpHistReint.EOF Then
      Me.mskDtReintegracao.Text = snpHistReint!dtReintegracao.Value
      OBJeSocialValida.DefinirComboBoxIndexPorItemData(cbocdTipoReintegracao, snpHistReint!cdTipoReintegracao.Value)
      Me.msknrProcessoJudicialReintegracao.Text = snpHistReint!nrProcessoJudicialReintegracao.Value
      OBJeSocialValida.DefinirComboBoxIndexPorItemData(cbonrLeiAnistia, snpHistReint!nrLeiAnistia.Value)
      OBJeSocialValida.DefinirComboBoxIndexPorItemData(cboindPagtoJuizo, snpHistReint!inReintegracaoPagaJuizo.Value)

      ' Appending "" turns a null column into text before the comparison.
      If locdtUltimaReintegracao <> snpHistReint!dtReintegracao.Value & "" Then
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False
        Me.Frame1.Enabled = False
      Else
        Me.Frame1.Enabled = True
        supVoltaCampo(mskDtReintegracao)
      End If
    End If

    snpHistReint.Close()
  End Sub

  ''' <summary>
  ''' Locks the screen when payroll records exist from the given reintegration month on.
  ''' </summary>
  Private Sub VerificaFichaAposReintegracao(ByVal dtReintegracao As String)
    If PossuiFichaAposReintegracao(dtReintegracao) Then
      supSMsgBox("Funcionário possui Ficha Financeira após reintegração. Não é possível alterar os dados.", MsgBoxStyle.Exclamation)
      sbbButtonBar.Buttons("Grava").Enabled = False
      sbbButtonBar.Buttons("Exclui").Enabled = False
      Me.Frame1.Enabled = False
    End If
  End Sub

  ''' <summary>
  ''' Looks for payroll records from the first day of the reintegration month. Records with
  ''' tpCalculo 1 count only in later months; all other records count in that month too. Only the
  ''' first row found is examined. If it falls in the rescission month, the function returns False;
  ''' otherwise the result is whether any row was found.
  ''' </summary>
  Private Function PossuiFichaAposReintegracao(ByVal dtReintegracao As String) As Boolean
    If Not supCreateRecordset("SELECT TOP 1 dtCompetencia FROM FICHAFINANCEIRA " & _
                      " WHERE cdMatricula = " & Val(Mid(txtCdMatricula.Text, 1, VB6Methods.Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, VB6Methods.Len6(txtCdMatricula.Text), 1)) & _
                      "   AND SqContrato = " & Val(mskSqContrato.Text) & _
                      "   AND ((tpCalculo <> 1 and dtCompetencia >= #" & VB6Methods.Format6("01/" & VB6Methods.Format6(dtReintegracao, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#)" & _
                      "    OR  (tpCalculo = 1 and dtCompetencia > #" & VB6Methods.Format6("01/" & VB6Methods.Format6(dtReintegracao, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#))", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpHistReint) Then Exit Function

    'Diferença entre Meses
    If snpHistReint.EOF OrElse VB6Methods.Format6(locdtRescisao, "mm/yyyy", 0, 0) <> VB6Methods.Format6(snpHistReint!DtCompetencia.Value, "mm/yyyy", 0, 0) Then
      PossuiFichaAposReintegracao = Not snpHistReint.EOF
      snpHistReint.Close()
    End If
  End Function

  ''' <summary>
  ''' Runs after the selector finishes. A rejected employee or, with eSocial active, a worker
  ''' without an employment bond sends focus back to the registration. Otherwise ReabreArquivo loads
  ''' the record, and a loaded reintegration date is checked against the payroll records.
  ''' </summary>
  Public Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
    Try
      If Not ValidaFuncionario() Then
        txtNmFuncionario.Enabled = True
        txtCdMatricula.Enabled = True
        supVoltaCampo(txtCdMatricula)
      Else

        Frame1.Enabled = True
        supVoltaCampo(Me.mskDtReintegracao)

        If funHabilitaeSocial("Eventos", False) And eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2200, 0) Then
          If eSocial_EhFuncionarioSemVinculoEmpregaticioComAEmprera(CInt(glbCdMatricula), glbSqContrato) Then
            supSMsgBox("Atenção! Não é permitido a Reintegração de trabalhadores que não possuem vínculo empregatício. Para que ocorra uma Reintegração é obrigatório que tenha ocorrido o vínculo de emprego anteriormente.", MsgBoxStyle.Exclamation)

            txtNmFuncionario.Enabled = True
            txtCdMatricula.Enabled = True
            supVoltaCampo(txtCdMatricula)

            Exit Sub
          End If
        End If

        Call ReabreArquivo()

        SelecaoFuncionario.MostrarSituacao("", "", 242, 68)
        Me.CmdBotaoConsultaEspecifica.Enabled = False

        If VB6Methods.IsDate6(mskDtReintegracao.Text) Then
          VerificaFichaAposReintegracao(Me.mskDtReintegracao.Text)
        End If

        ' txtCdMatricula_Enter enables it again, so it is enabled only between entering the
        ' registration field and a completed selection.
        TextBoxGambiarraFocoSaidaMatricula.Enabled = False
      End If
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Public Sub txtCdMatricula_Enter(sender As Object, e As EventArgs)
    TextBoxGambiarraFocoSaidaMatricula.Enabled = True
  End Sub

  ''' <summary>
  ''' True only when the date is strictly after the rescission date and strictly before today plus
  ''' 30 days; both strings are parsed with the current culture.
  ''' </summary>
  Private Function IsDataReintegracaoValida(ByVal dtReintegracao As String) As Boolean
    Return DateTime.Parse(dtReintegracao) > DateTime.Parse(locdtRescisao) And DateTime.Parse(dtReintegracao) < DateTime.Parse(CStr(DateTime.Today.AddDays(30)))
  End Function

  ''' <summary>
  ''' Hands the form to SUControlador.
  ''' </summary>
  Public Sub New(ByVal parForm As ISUForm)
    MyBase.New(parForm)
  End Sub
End Class
