' Defines the toolbar, navigation, lookup and lifecycle handlers of the leave-reason
' (MotivoAfastamento) maintenance controller. Form_Load fills the combos, reads the GPS verba and
' calls Init on whatever trigger object FactoryTriggerTCE_Initialize assigned by company state.
' The First, Next and Last buttons each pick one code by MIN/MAX subquery into the shared
' snpMotivoAfastamento, write it to mskcdAfastamento and hand off to Leitura. The print handler
' builds its own join of motives and their intervals. Form_Unload closes the shared recordset.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports GARMETIX.GP.DAO
Imports SULibrary.Enumeradores
Imports SULibrary.modRotinasForms
Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.AcessoDados
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN

Partial Public Class clrMotivoAfastamento
Inherits SULibrary.SUControlador

''' <summary>
''' Prints one fixed-width line per motive/interval pair, so a motive with three interval rows
''' prints three lines and a motive with none is absent because of the inner join.
''' </summary>
Public Sub sbbButtonBar_Imprime()

Dim snpMotivoAfastamentoIntervalo As VBLibrary.DAORecordset
Dim locImprimeString As String = ""

   Try

   Call supLimpaForm(Me.Form)
   glbSQL = "Select MotivoAfastamento.cdAfastamento , MotivoAfastamento.dsAfastamento, MotivoAfastamento.cdTipoMedia, MotivoAfastamento.inSexo, MotivoAfastamentoIntervalo.inPerdeValeTransporte, MotivoAfastamentoIntervalo.InPerdeTempoServico, MotivoAfastamentoIntervalo.InPerdeFerias, MotivoAfastamentoIntervalo.InPerde13Sal, MotivoAfastamentoIntervalo.inPerdeAdiantamento, MotivoAfastamentoIntervalo.inPerdeContribSindical, MotivoAfastamentoIntervalo.inPagaProporcional, MotivoAfastamentoIntervalo.inPagaProporcionalV, MotivoAfastamentoIntervalo.inDeduzHorasTrab, MotivoAfastamentoIntervalo.cdFGTS from MotivoAfastamento,MotivoAfastamentoIntervalo"
   glbSQL = glbSQL & " where MotivoAfastamento.cdAfastamento = MotivoAfastamentoIntervalo.cdAfastamento "
   glbSQL = glbSQL & " order by MotivoAfastamento.cdAfastamento"
   
   ' A failed open leaves before the hourglass is set, so nothing needs restoring here.
   If Not supCreateRecordset(glbSQL, eSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eReadOnly, glbPlataforma, snpMotivoAfastamentoIntervalo) Then Exit Sub
   ' With no rows the user is told and the jump to the label still closes the recordset and
   ' restores the pointer.
   If snpMotivoAfastamentoIntervalo.EOF Then
      Call supSMsgBox("Tabela Vazia.", eOk + eExclamation)
      GoTo LbFimPesquisa
   End If
   
   Screen6.MousePointer = MousePointerConstants.vbHourglass
   ' Report setup failure skips the loop but still reaches the cleanup at the label.
   If Not supInicializaRelatorio(16, "<@" & glbNomeEmpresa & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
      GoTo LbFimPesquisa
   End If
   
   Do While Not snpMotivoAfastamentoIntervalo.EOF
      ' Cancelling stops reading rows but still falls through to supFinalizaRelatorio.
      If glbRelatorioCancelado Then Exit Do
      
      ' The two header lines are reprinted after every page break so the columns below stay
      ' labelled.
      If glbSaltouPagina Then
         supImprimeLinha("                            _________________Considera para__________________ Paga Prop.   Deduz     Código ", "")
         supImprimeLinha("Código Descrição            Transporte  TpoS.  Férias  13º Sal  Adiant. C.Sin Prov. Vant. Hrs.Trab.  FGTS   Tipo de Média      Sexo", "")
      End If
      
      ' Each field is written at a fixed start column of this 152-character buffer to line up
      ' under the headers; e.g. the description is cut to its first 20 characters and starts at
      ' column 8.
      locImprimeString = Space(152)
      supMontaLinha(locImprimeString, snpMotivoAfastamentoIntervalo("cdAfastamento").Value, 5, "D", 1)
      supMontaLinha(locImprimeString, Mid(snpMotivoAfastamentoIntervalo("dsAfastamento").Value, 1, 20), 20, "E", 8)
      ' Only the value "S" prints "Sim"; any other stored value prints "Não".
      supMontaLinha(locImprimeString, If(snpMotivoAfastamentoIntervalo("inPerdeValeTransporte").Value = "S", "Sim", "Não"), 3, "E", 32)
      supMontaLinha(locImprimeString, If(snpMotivoAfastamentoIntervalo("InPerdeTempoServico").Value = "S", "Sim", "Não"), 3, "E", 42)
      supMontaLinha(locImprimeString, If(snpMotivoAfastamentoIntervalo("inPerdeFerias").Value = "S", "Sim", "Não"), 3, "E", 49)
      supMontaLinha(locImprimeString, If(snpMotivoAfastamentoIntervalo("InPerde13Sal").Value = "S", "Sim", "Não"), 3, "E", 58)
      supMontaLinha(locImprimeString, If(snpMotivoAfastamentoIntervalo("inPerdeAdiantamento").Value = "S", "Sim", "Não"), 3, "E", 67)
      supMontaLinha(locImprimeString, If(snpMotivoAfastamentoIntervalo("inPerdeContribSindical").Value = "S", "Sim", "Não"), 3, "E", 74)
      supMontaLinha(locImprimeString, If(snpMotivoAfastamentoIntervalo("inPagaProporcional").Value = "S", "Sim", "Não"), 3, "E", 80)
      supMontaLinha(locImprimeString, If(snpMotivoAfastamentoIntervalo("inPagaProporcionalV").Value = "S", "Sim", "Não"), 3, "E", 86)
      supMontaLinha(locImprimeString, If(snpMotivoAfastamentoIntervalo("inDeduzHorasTrab").Value = "S", "Sim", "Não"), 3, "E", 93)
      ' Tipo de Media prints as the code padded to two digits, a dash and up to 14 characters of
      ' its description, e.g. code 3 gives "03-" followed by the name.
      supMontaLinha(locImprimeString, snpMotivoAfastamentoIntervalo("cdFGTS").Value, 4, "E", 102)
      
      'Tipo de Media
      supMontaLinha(locImprimeString, Format6(snpMotivoAfastamentoIntervalo("cdTipoMedia").Value, "00", 0, 0) & "-" & Mid(BuscaTipoMedia(snpMotivoAfastamentoIntervalo("cdTipoMedia").Value), 1, 14), 17, "E", 109)
      
      'Sexo
      Select Case snpMotivoAfastamentoIntervalo("inSexo").Value
      ' "M" and "F" print short labels; any other value, including blank, prints "Ambos".
      Case "M"
         supMontaLinha(locImprimeString, "Masc", 4, "E", 127)
      Case "F"
         supMontaLinha(locImprimeString, "Fem", 4, "E", 127)
      Case Else
         supMontaLinha(locImprimeString, "Ambos", 5, "E", 127)
      End Select
      
      supImprimeLinha(locImprimeString, "")

      
      snpMotivoAfastamentoIntervalo.MoveNext()
   Loop
   
   Call supFinalizaRelatorio(Nothing)
 
LbFimPesquisa:
   
   snpMotivoAfastamentoIntervalo.Close()
   
   Screen6.MousePointer = MousePointerConstants.vbDefault
   
   Catch ex As Exception
   
   Call supTrataErro(Err, Nothing)
   
   End Try
   
End Sub

''' <summary>
''' Disables saving and deleting before clearing, since the form no longer holds a loaded record,
''' then resets the trigger object's own fields.
''' </summary>
Public Sub sbbButtonBar_Limpa()
   
   Try
   
   Me.sbbButtonBar.Buttons("Grava").Enabled = False
   Me.sbbButtonBar.Buttons("Exclui").Enabled = False
   
   Call Limpa_form
   
   locFactoryTriggerTCE.LimparForm()
   
   Catch ex As Exception
    
   Call supTrataErro(Err, Nothing)
   
   End Try
   
End Sub

''' <summary>
''' Loads the motive with the lowest code; the button is disabled while running to block repeat
''' clicks and re-enabled on every exit path.
''' </summary>
Public Sub cmdPrimeiroAfastamento_Click()
     
   Try
      
   cmdPrimeiroAfastamento.Enabled = False
   Screen6.MousePointer = MousePointerConstants.vbHourglass
   
   glbSQL = "Select * from MotivoAfastamento where CdAfastamento in"
   glbSQL = glbSQL & " (Select min(cdAfastamento) from MotivoAfastamento)"
   If Not supCreateRecordset(glbSQL, eSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eReadOnly, glbPlataforma, snpMotivoAfastamento) Then
      cmdPrimeiroAfastamento.Enabled = True
      Screen6.MousePointer = MousePointerConstants.vbDefault
      Exit Sub
   End If
   
   If snpMotivoAfastamento.EOF Then
      cmdPrimeiroAfastamento.Enabled = True
      Screen6.MousePointer = MousePointerConstants.vbDefault
      Exit Sub
   End If
   
   ' The code field drives Leitura, which reads the record from this value.
   mskcdAfastamento.Text = snpMotivoAfastamento("cdAfastamento").Value
   
   Call Leitura
    
   ' Delete and save follow the user's permissions; the key field is then locked so the loaded
   ' code cannot be edited.
   Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
   Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
   Me.sbbButtonBar.Buttons("Limpa").Enabled = True
   mskcdAfastamento.Enabled = False
   ' Only this navigation button also resets the maternity-extension box.
   ChkProrrogaMaternidade.Enabled = False
   ChkProrrogaMaternidade.Value = 0
   Call supVoltaCampo(txtdsAfastamento)
   
   cmdPrimeiroAfastamento.Enabled = True
   Screen6.MousePointer = MousePointerConstants.vbDefault
   
   Catch ex As Exception
   Call supTrataErro(Err, Nothing)
   End Try
   
End Sub

''' <summary>
''' Has no behaviour; it returns at once.
''' </summary>
Public Sub cmdPrimeiroAfastamento_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
   
   Exit Sub

End Sub

''' <summary>
''' Fetches the smallest code above the one on screen; Val of an empty field is 0, so from a blank
''' form this yields the first code above 0.
''' </summary>
Public Sub cmdProximoAfastamento_Click()
      
   Try
      
   cmdProximoAfastamento.Enabled = False
   Screen6.MousePointer = MousePointerConstants.vbHourglass
   
   glbSQL = "Select * from MotivoAfastamento where CdAfastamento in"
   glbSQL = glbSQL & " (Select min(cdAfastamento) from MotivoAfastamento where cdAfastamento > " & Val(mskcdAfastamento.Text) & ")"
   If Not supCreateRecordset(glbSQL, eSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eReadOnly, glbPlataforma, snpMotivoAfastamento) Then
      cmdProximoAfastamento.Enabled = True
      Screen6.MousePointer = MousePointerConstants.vbDefault
      Exit Sub
   End If
   
   ' No higher code means the current record stays on screen unchanged.
   If snpMotivoAfastamento.EOF Then
      cmdProximoAfastamento.Enabled = True
      Screen6.MousePointer = MousePointerConstants.vbDefault
      Exit Sub
   End If
   
   ' The subquery returns one row, so MoveNext from it reaches EOF and the MoveLast below returns
   ' to that same row.
   If mskcdAfastamento.Text = "" Then
      snpMotivoAfastamento.MoveFirst()
   Else
      snpMotivoAfastamento.MoveNext()
   End If
   
   If snpMotivoAfastamento.EOF Then snpMotivoAfastamento.MoveLast(0)
   
   mskcdAfastamento.Text = snpMotivoAfastamento("cdAfastamento").Value
   
   Call Leitura
   Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
   Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
   Me.sbbButtonBar.Buttons("Limpa").Enabled = True
   mskcdAfastamento.Enabled = False
   Call supVoltaCampo(txtdsAfastamento)
   
   cmdProximoAfastamento.Enabled = True
   Screen6.MousePointer = MousePointerConstants.vbDefault
   
   Catch ex As Exception
   Call supTrataErro(Err, Nothing)
   End Try
   
End Sub

''' <summary>
''' Same pattern as the First button but with MAX, loading the highest code.
''' </summary>
Public Sub cmdUltimoAfastamento_Click()
       
   Try
      
   
   cmdUltimoAfastamento.Enabled = False
   Screen6.MousePointer = MousePointerConstants.vbHourglass
   
   glbSQL = "Select * from MotivoAfastamento where CdAfastamento in"
   glbSQL = glbSQL & " (Select max(cdAfastamento) from MotivoAfastamento)"
   If Not supCreateRecordset(glbSQL, eSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eReadOnly, glbPlataforma, snpMotivoAfastamento) Then
      cmdUltimoAfastamento.Enabled = True
      Screen6.MousePointer = MousePointerConstants.vbDefault
      Exit Sub
   End If
   
   If snpMotivoAfastamento.EOF Then
      cmdUltimoAfastamento.Enabled = True
      Screen6.MousePointer = MousePointerConstants.vbDefault
      Exit Sub
   End If
   
   mskcdAfastamento.Text = snpMotivoAfastamento("cdAfastamento").Value
   
   Call Leitura
   Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
   Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
   Me.sbbButtonBar.Buttons("Limpa").Enabled = True
   
   mskcdAfastamento.Enabled = False
   Call supVoltaCampo(txtdsAfastamento)
   
   cmdUltimoAfastamento.Enabled = True
   Screen6.MousePointer = MousePointerConstants.vbDefault
   
   
   Catch ex As Exception
   Call supTrataErro(Err, Nothing)
   End Try
   
End Sub

''' <summary>
''' Counts interval rows for the code on screen; returns 0 if the query cannot run or returns no
''' row. A non-numeric code becomes 0 through Val.
''' </summary>
Private Function ContaIntervaloAfastamento() As Short
   Dim snpContaIntervalo As VBLibrary.DAORecordset
   
   ContaIntervaloAfastamento = 0
   
   glbSQL = "SELECT COUNT(*) AS SOMA FROM MOTIVOAFASTAMENTOINTERVALO WHERE cdAfastamento = " & Val(mskcdAfastamento.Text)
   
   If Not supCreateRecordset(glbSQL, eSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eReadOnly, glbPlataforma, snpContaIntervalo) Then
      Exit Function
   End If
   
   If snpContaIntervalo.EOF Then
      Exit Function
   End If
      
   ContaIntervaloAfastamento = snpContaIntervalo("SOMA").Value
End Function

'Função de carga do form
Public Sub Form_Load()
  
   Try
   
   Call Form_Initialize_VB6

   Call ajustaPropriedadesPadrao(Me.Form)
   
   locPrimeiraVez = True
   Screen6.MousePointer = MousePointerConstants.vbHourglass
   
   'Tratamento para o proximo botão
   glbSQL = "Select * from MotivoAfastamento"
   ' Opens the whole table into the shared recordset that Form_Unload later closes; the result of
   ' the open is not acted on.
   If Not supCreateRecordset(glbSQL, eSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eReadOnly, glbPlataforma, snpMotivoAfastamento) Then
   End If
   'Fim Próximo

   ChkConsideraAuxDoencaINSS.Value = 0
   ChkConsideraAuxDoencaINSS.Enabled = True
   ChkConsideraAuxDoencaINSS.Visible = True
   
   'Carrega o sexo dentro do combo.
   Call cboinSexo.AddItem("Ambos", -1)
   ' Items are appended in order, so Ambos, Masculino and Feminino take indexes 0, 1 and 2.
   Call cboinSexo.AddItem("Masculino", -1)
   Call cboinSexo.AddItem("Feminino", -1)
   If supAmbienteDesktop() Then
      CObj(cboinSexo).FontBold = False
   End If
   
   'Carrega o combo com as ações das ocorrências
   Call cboinAcaoOcorrencia.AddItem("Com Advertência", -1)
   ' ItemData ties each action text to a numeric code: 1 for advertência, 2 for bloqueio.
   cboinAcaoOcorrencia.ItemData(cboinAcaoOcorrencia.NewIndex) = 1
   Call cboinAcaoOcorrencia.AddItem("Com Bloqueio", -1)
   cboinAcaoOcorrencia.ItemData(cboinAcaoOcorrencia.NewIndex) = 2
   
   Call TrocaTab(SSTab1, 0)
   
   chkAlteracaoDtPeriodoAquisitivo.Value = 0
   chkAlteracaoDtPeriodoAquisitivo.Enabled = False
   
   ' Two separate containers hold the intervals as loaded and as being edited.
   glfIntervalosAtuais = New clsContainer
   glfIntervalosEdicao = New clsContainer
   
   If supAmbienteDesktop() Then
      CObj(fraPeriodoIntervalo).BackColor = SystemColors.ActiveCaption
   End If
   
   ChkProrrogaMaternidade.Enabled = False
   ChkProrrogaMaternidade.Value = 0

   glbSQL = "Select * from InstalacaoGPS"

   ' If this read fails the load stops here, before the trigger object is initialised and the form
   ' centred.
   If Not supCreateRecordset(glbSQL, eSnapShot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eReadOnly, glbPlataforma, SnpInstalacaoFpas) Then
      Exit Sub
   End If
   
   If Not SnpInstalacaoFpas.EOF Then
      ' Only the first InstalacaoGPS row supplies the GPS verba.
      locverbaGPS = SnpInstalacaoFpas("cdVerba").Value
   End If

   SnpInstalacaoFpas.Close()

   ' Init runs on the object chosen by FactoryTriggerTCE_Initialize, so that choice must already
   ' have been made.
   locFactoryTriggerTCE.Init(Me.Form)

   Call supCentralizaForm(Me.Form)
   Screen6.MousePointer = MousePointerConstants.vbDefault

   Catch ex As Exception
   
   Call supTrataErro(Err, Nothing)

   End Try

End Sub

''' <summary>
''' Chooses the trigger implementation by the company's state code: "SC" and "MG" get their own
''' classes, every other state gets the base TriggerTCE.
''' </summary>
Private Sub FactoryTriggerTCE_Initialize()
   
   Try
   
   Dim colGrade As clsContainer
   
   colGrade = New clsContainer

   If RetornaSiglaUFEmpresa() = "SC" Then
      locFactoryTriggerTCE = New clsTriggerFENRETECMotivoAfastVerba
   Else
      If RetornaSiglaUFEmpresa() = "MG" Then
         locFactoryTriggerTCE = New clsTriggerTCEMGMotivoAfastVerba
         ' Only the MG variant receives an Evento call, with an empty container, and sets
         ' bTCE_MinasGerais.
         locFactoryTriggerTCE.Evento(colGrade)
         bTCE_MinasGerais = True
      Else
         locFactoryTriggerTCE = New TriggerTCE
      End If
   End If

   Catch ex As Exception
   
   Call supTrataErro(Err, Nothing)
   End Try
End Sub

''' <summary>
''' Opens the Tipo de Media lookup; an empty glbItemSelect means nothing was picked and the field is
''' left as it was.
''' </summary>
Public Sub mskcdTipoMedia_ButtonClick()

   Try
   
   Call ConsultaTabela("Tipo de Media", "")
   Call supVoltaCampo(mskcdTipoMedia)
   If glbItemSelect <> "" Then
      mskcdTipoMedia.Text = glbItemSelect
      ' Sends Tab so focus moves on as if the user had left the field.
      Call SendKeys("{TAB}", False)
   End If

   Screen6.MousePointer = MousePointerConstants.vbDefault

   Catch ex As Exception
   Call supTrataErro(Err, Nothing)
   End Try

End Sub

''' <summary>
''' The shared recordset exists only if it was created earlier, hence the Nothing check before
''' closing.
''' </summary>
Public Sub Form_Unload(ByRef Cancel As Short)
   
   Try
   
   If Not snpMotivoAfastamento Is Nothing Then snpMotivoAfastamento.Close()

   Catch ex As Exception
   Call supTrataErro(Err, Nothing)
   End Try
End Sub

End Class
