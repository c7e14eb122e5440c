' Maintains the Local table (work locations) behind one form: it loads and navigates records,
' searches them, saves, deletes, prints a listing and copies accounting locations from the main
' organogram. Lookups and navigation fill the controls and set LocInIncluir, and
' sbbButtonBar_Grava reads that flag to choose between INSERT and UPDATE. A TCE implementation
' chosen from the company's state in Form_Initialize receives the current CdLocal through
' locParametrosTCE on every read, check and save, and HabilitarAbaTCE decides whether its tab is
' enabled. Form_Load must run Form_Initialize first, because Limpa_Form and the navigation
' handlers call locFactoryTriggerTCE.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

''' <summary>
''' The WithEvents fields at the end of the class are the form controls this controller reads and
''' writes; the base controller receives the form in the constructor.
''' </summary>
Public Class clrLocal
  Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Report recordset, opened and walked only by sbbButtonBar_Imprime.
    ''' </summary>
    Dim SnpRelatorio As VBLibrary.DAORecordset
    ''' <summary>
    ''' Insert/update switch read by sbbButtonBar_Grava: -1 (Leitura found no row for the typed
    ''' code) makes it INSERT, and 0 (a record was loaded by Leitura or a navigation button) makes
    ''' it UPDATE.
    ''' </summary>
    Dim LocInIncluir As Short
  ''' <summary>
  ''' True only when FactoryTriggerTCE_Initialize picked the ES implementation; it gates
  ''' HabilitarAbaTCE and decides whether Form_Load removes the tab control.
  ''' </summary>
  Private possuiTCE As Boolean

  Private mlocParametrosTCE As SULibrary.clsContainer
  ''' <summary>
  ''' Either clsTriggerTCEESLocal or the default TriggerTCE, stays Nothing until Form_Initialize
  ''' runs, and is used through Init, Ler, ValidarCampos, Critica, Gravar and LimparForm.
  ''' </summary>
  Private locFactoryTriggerTCE As ITriggerTCE

  ''' <summary>
  ''' Lazily created, so Form_Initialize can call Insert and AddField on it without assigning a
  ''' container first.
  ''' </summary>
  Private Property locParametrosTCE As SULibrary.clsContainer
    Get
      If mlocParametrosTCE Is Nothing Then
        mlocParametrosTCE = New SULibrary.clsContainer
      End If
      Return mlocParametrosTCE
    End Get
    Set(value As SULibrary.clsContainer)
      mlocParametrosTCE = value
    End Set
  End Property


  ''' <summary>
  ''' Copies cdLocalContabil from each Lotacao row of the main organogram onto the Local row with
  ''' the same cdLocal; rows with cdLocal 0 or below are skipped, and Local rows with no Lotacao
  ''' match keep their value.
  ''' </summary>
  Public Sub CopiarLocaisContabeis()

    'verifica se usuario realmente quer copiar os locais contabeis
    If supFMsgBox("Confirma a cópia dos Locais Contábeis vinculados a cada Local de Trabalho no Organograma Principal?", vbYesNo + vbQuestion) = vbNo Then Exit Sub

    With Me.Form

      Screen6.MousePointer = vbHourglass

      'atualiza os locais contabeis dos locais a partir da lotacao do organograma principal
      If Not supCreateRecordset("Update Local set Local.cdLocalContabil = Lotacao.cdLocalContabil" &
                             " from Lotacao" &
                             " where cdOrganograma = " & CStr(glbcdOrganogramaPrincipal) &
                             "  and Lotacao.cdLocal > 0" &
                             "  and Lotacao.cdLocal = Local.cdLocal", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                             TipoRecordset.ExecutaSQL, glbPlataforma) Then
        ' Failure of the update clears the form, restores the pointer and leaves without logging.
        supRollback()
        supLimpaForm(Me.Form)
        Screen6.MousePointer = vbDefault
        Exit Sub
      End If

      ' The UPDATE above runs before this transaction opens, so the transaction covers only the
      ' log entry.
      supBeginTrans()

      supLogAtualizacao(Me.sbbButtonBar.Menu, "ALT Cópia Locais Contábeis")

      supCommitTrans()

      Screen6.MousePointer = vbDefault

      supSMsgBox("Cópia executada com sucesso.", vbInformation)

    End With

  End Sub

  ''' <summary>
  ''' After a valid, filled choice the TCE tab (index 1) is enabled, but only when HabilitarAbaTCE
  ''' accepts the name, risk factor and extended description.
  ''' </summary>
  Public Sub cboUtilizaEPC_Leave()
    On Error GoTo Trata_Erro

    If Not supValidaCampo(Me.cboUtilizaEPC) Then Exit Sub

    If Not supCampoPreenchido(Me.cboUtilizaEPC) Then Exit Sub

    ' HabilitarAbaTCE returns false when the company has no TCE, and when the name is blank it
    ' also moves focus to txtnmLocal, so this call can shift focus.
    If HabilitarAbaTCE() Then
      Me.sTabLocal.TabEnabled(1) = True
    End If


    Exit Sub
Trata_Erro:
    supTrataErro(Err)
  End Sub

    ''' <summary>
    ''' Opens the shared search dialog restricted to locations without an accounting location;
    ''' supConsultaTabela receives no query here, so the glb* values set below define the list and
    ''' the returned column.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()
        Try

            ' Lets pending UI messages run before the pointer changes and the dialog opens.
            DoEvents6()

            Screen6.MousePointer = vbHourglass

            'Let glbNomeDatabase be the current database
            glbNomeDatabase = ""

            'Let glbConnect equal the database connection string identifier for DATABASE
            glbConnect = glbDatabaseEmpresaODBC.Connect


            glbTituloConsulta = "Locais Ativos sem Local Contábil"
            glbNomeTabela = "Local"
            ' Fields, headers and widths pair by position: cdLocal is shown as "Código" at width
            ' 7, dsLocal as "Descrição" at 40, cdLocalContabil as "Local Contábil" at 15.
            glbCampo = "@[cdLocal] [dsLocal] [cdLocalContabil]"
            glbNomeColunas = "[Código] [Descrição] [Local Contábil]"
            glbTamanhoColunas = "7 40 15"
            glbRetorno = "cdLocal"

            'Let glbSQL equal the SQL statement required to populate the search
            glbSQL = "Select cdLocal, dsLocal, cdLocalContabil from LocaL"
            ' Only rows with cdLocalDestino = 0 are listed, and Grava always inserts that value,
            ' so records created here appear in the searches.
            glbSQL += " where cdLocalDestino = 0"
            glbSQL += " and cdLocalContabil = 0"
            glbSQL += " order by dsLocal"

            Call supConsultaTabela("", vbNullString)

            'If the user selected an item from the consultation
            If glbItemSelect <> "" Then
                Me.mskcdLocal.Text = glbItemSelect
            ElseIf Me.mskcdLocal.Enabled Then
                ' Reached only when nothing was picked and the code field is editable. If the
                ' field is locked because a record is loaded, control falls through and Leitura
                ' reloads that same code.
                Call supVoltaCampo(Me.mskcdLocal)
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            ' A non-empty code is loaded by Leitura, which either fills the form or marks the code
            ' as new, and the cursor then moves to the name.
            If Me.mskcdLocal.Text = "" Then
                Call supVoltaCampo(Me.mskcdLocal)
            Else
                Call Leitura()
                Call supVoltaCampo(Me.txtnmLocal)
            End If

            Screen6.MousePointer = vbDefault

        Catch
            supTrataErro(Err)
        End Try

    End Sub
    ''' <summary>
    ''' Loads the highest cdLocal. Unlike the first and previous buttons it fills only code, name
    ''' and extended description, so the accounting code, risk factor, EPC choice and TCE data keep
    ''' whatever the form held.
    ''' </summary>
    Sub cmdUltimoLocal_Click()
	
		Dim snpLocal As VBLibrary.DAORecordset
		
		On Error GoTo Trata_Erro
		
		' The button stays disabled while the query runs, so repeated clicks cannot stack, and it
		' is re-enabled on both normal exits.
		Me.cmdUltimoLocal.Enabled = False
		
		' 11 is the VB6 hourglass pointer value (vbHourglass) and 0 is the default pointer.
		Screen6.MousePointer = 11
		
		If Not supCreateRecordset("SELECT TOP 1 * FROM Local ORDER BY cdLocal DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma, snpLocal) Then Exit Sub
		
		' EOF here means the Local table is empty, so focus simply returns to the code field.
		If snpLocal.EOF Then
			snpLocal.Close()
			Call supVoltaCampo(Me.mskcdLocal)
			Screen6.MousePointer = 0
			Me.cmdUltimoLocal.Enabled = True
			Exit Sub
		End If
		
		Me.mskcdLocal.Text = snpLocal.Item("cdLocal").Value
		Me.txtnmLocal.Text = snpLocal.Item("DsLocal").Value
        Me.ocxDescricaoEstendida.Text = snpLocal.Item("DsLocalEstendido").Value
		
		
		' Delete and save follow the permission checks called with a third argument of 0, while
		' Grava and Exclui call them with 1 on entry.
		Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, 0, 0)
		Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, 0, 0)
		Me.sbbButtonBar.Buttons("Limpa").Enabled = True
		
		' The key of a loaded record is locked, so an edit cannot change which row the UPDATE
		' targets; Limpa_Form unlocks it.
		Me.mskcdLocal.Enabled = False
		
		Call supVoltaCampo(Me.txtnmLocal)
		
		Me.cmdUltimoLocal.Enabled = True
		
		' The shown record now exists, so the next save is an UPDATE.
		LocInIncluir = 0
		
		snpLocal.Close()
		
		Screen6.MousePointer = 0
		
		Exit Sub
Trata_Erro: 
		Call supTrataErro(Err)
	End Sub
	''' <summary>
	''' Moves to the smallest code above the current one. Val of an empty field is 0, so from a
	''' cleared form this yields the lowest code; from "12" with codes 10, 15 and 20 it loads 15.
	''' </summary>
	Sub cmdProximoLocal_Click()
		
		Dim snpLocal As VBLibrary.DAORecordset
		
		On Error GoTo Trata_Erro
		
		Me.cmdProximoLocal.Enabled = False
		
		Screen6.MousePointer = 11
		
		If Not supCreateRecordset("SELECT TOP 1 * FROM Local WHERE cdLocal > " & CStr(Val(Me.mskcdLocal.Text)) & " ORDER BY cdLocal ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma, snpLocal) Then Exit Sub
		
		' There is no higher code. The current values stay on screen and focus returns to
		' whichever field is editable.
		If snpLocal.EOF Then
			snpLocal.Close()
			Screen6.MousePointer = 0
			Me.cmdProximoLocal.Enabled = True
            ' The TCE tab is disabled only when HabilitarAbaTCE returns true, so with no TCE the
            ' tab is left as it was.
            If HabilitarAbaTCE() Then
                Me.sTabLocal.TabEnabled(1) = False
            End If
            If Me.mskcdLocal.Enabled Then
				Call supVoltaCampo(Me.mskcdLocal)
			Else
				Call supVoltaCampo(Me.txtnmLocal)
			End If
			Exit Sub
		End If
        If HabilitarAbaTCE() Then
            Me.sTabLocal.TabEnabled(1) = True
        End If
		
		Me.mskcdLocal.Text = snpLocal.Item("cdLocal").Value
		Me.txtnmLocal.Text = snpLocal.Item("DsLocal").Value
        Me.ocxDescricaoEstendida.Text = snpLocal.Item("DsLocalEstendido").Value
		
		Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, 0, 0)
		Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, 0, 0)
		Me.sbbButtonBar.Buttons("Limpa").Enabled = True
		
		' Same locking and flag reset as cmdUltimoLocal_Click, so Grava will UPDATE this code.
		Me.mskcdLocal.Enabled = False
		
		Call supVoltaCampo(Me.txtnmLocal)
		
		Me.cmdProximoLocal.Enabled = True
		
		LocInIncluir = 0
		
		snpLocal.Close()
		
		Screen6.MousePointer = 0
		
		Exit Sub
Trata_Erro: 
		Call supTrataErro(Err)
	End Sub
    ''' <summary>
    ''' Must run before anything touches locFactoryTriggerTCE or locParametrosTCE: it picks the TCE
    ''' implementation and gives the container one row with a Long "CdLocal" field, which later
    ''' reads, checks and saves fill through FieldByName.
    ''' </summary>
    Protected Sub Form_Initialize()
        possuiTCE = False
        FactoryTriggerTCE_Initialize()

        ' Insert is called before AddField, and the container keeps this single row for the
        ' lifetime of the form.
        locParametrosTCE.Insert()

        locParametrosTCE.AddField("CdLocal", enuContainerDataType.cdtLong)
    End Sub
    ''' <summary>
    ''' Used when the company has no TCE: it takes the tab control off the form and puts the panel
    ''' that held the location fields directly on the form.
    ''' </summary>
    Private Sub RemoveTAB()

        Dim supMovePanelTab As SUControls.ISUPanel

        Dim supMoveButtonTAB As SUControls.ISUButtonBar

        'retira a tab caso nao seja ES

        'salva os objetos para depois adicionar novamente
        supMovePanelTab = Me.suPanelLocal
        ' References are kept before removal, so the same control instances are re-added rather
        ' than recreated.
        supMoveButtonTAB = Me.sbbButtonBar


        'remove a tab e o botao
        Me.Form.Controls6.Remove(Me.sTabLocal)
        ' The button bar is removed too and added back after the panel, so it ends up after the
        ' panel in the form's control collection.
        Me.Form.Controls6.Remove(Me.sbbButtonBar)
        If supAmbienteDesktop() Then
            'Atenção: as linhas do DESKTOP abaixo foram necessárias porque o Dock estava destruindo o AutoSize quando o Panel é removido com o Dock em Top
            CObj(supMovePanelTab).Dock = System.Windows.Forms.DockStyle.Top
            ' CObj switches to late binding, allowed by Option Strict Off, so Dock and AutoSize
            ' can be set on the concrete panel behind the ISUPanel interface.
            CObj(supMovePanelTab).AutoSize = True
        End If

        'adiciona o panel e o botao
        Me.Form.Controls6.Add(supMovePanelTab)

        Me.Form.Controls6.Add(supMoveButtonTAB)
    End Sub


    ''' <summary>
    ''' A company state of "ES" gets the ES implementation and sets possuiTCE; any other value,
    ''' including an empty one, gets the default TriggerTCE and leaves possuiTCE false.
    ''' </summary>
    Private Sub FactoryTriggerTCE_Initialize()

        Try

            Dim sigla As String

            sigla = RetornaSiglaUFEmpresa()

            If sigla = "ES" Then
                locFactoryTriggerTCE = New clsTriggerTCEESLocal()
                possuiTCE = True
            Else
                locFactoryTriggerTCE = New TriggerTCE()
            End If

        Catch
            supTrataErro(Err)
        End Try

    End Sub
    ''' <summary>
    ''' The same search as CmdBotaoConsultaEspecifica_Click without the cdLocalContabil = 0 filter;
    ''' here, when nothing is picked, the handler always returns without reloading.
    ''' </summary>
    Sub mskcdLocal_ButtonClick()

        Try

            DoEvents6()

            Screen6.MousePointer = vbHourglass

            'Let glbNomeDatabase be the current database
            glbNomeDatabase = ""

            'Let glbConnect equal the database connection string identifier for DATABASE
            glbConnect = glbDatabaseEmpresaODBC.Connect


            glbTituloConsulta = "Locais Ativos"
            glbNomeTabela = "Local"
            glbCampo = "@[cdLocal] [dsLocal] [cdLocalContabil]"
            glbNomeColunas = "[Código] [Descrição] [Local Contábil]"
            glbTamanhoColunas = "7 40 15"
            glbRetorno = "cdLocal"

            'Let glbSQL equal the SQL statement required to populate the search
            glbSQL = "Select cdLocal, dsLocal, cdLocalContabil from LocaL"
            glbSQL += " where cdLocalDestino = 0"
            glbSQL += " order by dsLocal"

            Call supConsultaTabela("", vbNullString)

            'If the user selected an item from the consultation
            If glbItemSelect <> "" Then
                Me.mskcdLocal.Text = glbItemSelect
            Else
                Call supVoltaCampo(Me.mskcdLocal)
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            If Me.mskcdLocal.Text = "" Then
                Call supVoltaCampo(Me.mskcdLocal)
            Else
                ' Leitura decides between showing an existing record and preparing a new one for
                ' the chosen code.
                Call Leitura()
                Call supVoltaCampo(Me.txtnmLocal)
            End If

            Screen6.MousePointer = vbDefault

        Catch
            supTrataErro(Err)
        End Try

    End Sub
    ''' <summary>
    ''' Lists every accounting location by description and puts the chosen code in
    ''' mskcdLocalContabil; its description is filled later by mskcdLocalContabil_Leave through
    ''' BuscaDescricao.
    ''' </summary>
    Sub mskcdLocalContabil_ButtonClick()

        Try

            DoEvents6()

            Screen6.MousePointer = vbHourglass

            'Let glbNomeDatabase be the current database
            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Local Contábil"
            glbNomeTabela = "LocalContabil"
            glbCampo = "@[cdLocalContabil] [dsLocalContabil]"
            glbNomeColunas = "[Local] [Descrição]"
            glbTamanhoColunas = "6 40"
            glbRetorno = "cdLocalContabil"

            glbSQL = "Select cdLocalContabil, dsLocalContabil from LocalContabil"
            glbSQL += " order by dsLocalContabil"


            Call supConsultaTabela("", vbNullString)

            'If the user selected an item from the consultation
            If glbItemSelect <> "" Then
                Me.mskcdLocalContabil.Text = glbItemSelect
            Else
                Call supVoltaCampo(Me.mskcdLocalContabil)
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            If Me.mskcdLocal.Text = "" Then
                Call supVoltaCampo(Me.mskcdLocalContabil)
            Else
                Call supVoltaCampo(Me.mskcdLocalContabil)
            End If

            'habilita a tab de eventos se prenchida
            If HabilitarAbaTCE() Then
                ' Choosing an accounting code can complete the TCE requirements, so the tab is
                ' re-evaluated here.
                Me.sTabLocal.TabEnabled(1) = True
            End If

            Screen6.MousePointer = vbDefault

        Catch
            supTrataErro(Err)
        End Try

    End Sub
    ''' <summary>
    ''' Validates the accounting code on exit, but not when focus went to one of the four navigation
    ''' buttons, whose handlers load a different record.
    ''' </summary>
    Sub mskcdLocalContabil_Leave()

        On Error GoTo Trata_Erro

        With Me.Form

            If .ActiveControl6 Is Me.cmdProximoLocal Then Exit Sub

            If .ActiveControl6 Is Me.cmdLocalAnterior Then Exit Sub

            If .ActiveControl6 Is Me.cmdPrimeiroLocal Then Exit Sub

            If .ActiveControl6 Is Me.cmdUltimoLocal Then Exit Sub

            If Not supValidaCampo(Me.mskcdLocalContabil) Then Exit Sub

            ' BuscaDescricao returns dsLocalContabil for the typed code, and an empty result is
            ' taken as "not registered" by the check below.
            Me.mskcdLocalContabil.Description = BuscaDescricao("LocalContabil", Me.mskcdLocalContabil.Text,
                        "cdLocalContabil", "dsLocalContabil", "")

            ' A code of 0 or blank (Val gives 0) counts as "no accounting location", so it passes
            ' even with an empty description; "25" with no LocalContabil row shows the message and
            ' keeps focus on the field.
            If Val(Me.mskcdLocalContabil.Text) > 0 And Me.mskcdLocalContabil.Description = "" Then

                supSMsgBox("Local Contábil não cadastrado!", vbExclamation)

                Call supVoltaCampo(Me.mskcdLocalContabil)

            End If

        End With

            'habilita a tab de eventos se prenchida
            If HabilitarAbaTCE() Then
                Me.sTabLocal.TabEnabled(1) = True
            End If

            Exit Sub
Trata_Erro:
        supTrataErro(Err)
    End Sub

  ''' <summary>
  ''' Same pattern as cboUtilizaEPC_Leave: a valid, filled risk factor may enable the TCE tab.
  ''' </summary>
  Sub mskFatorDeRisco_Leave()
    On Error GoTo Trata_Erro

    If Not supValidaCampo(Me.mskFatorDeRisco) Then Exit Sub

    If Not supCampoPreenchido(Me.mskFatorDeRisco) Then Exit Sub

    If HabilitarAbaTCE() Then
      Me.sTabLocal.TabEnabled(1) = True
    End If


    Exit Sub
Trata_Erro:
    supTrataErro(Err)
  End Sub

  ''' <summary>
  ''' On entry an empty extended description is prefilled with the short name, so a user who only
  ''' typed the name gets a default that also satisfies the required-field checks.
  ''' </summary>
  Sub ocxDescricaoEstendida_Enter()
    Try
      If (Me.ocxDescricaoEstendida.Text = "") Then
        Me.ocxDescricaoEstendida.Text = Me.txtnmLocal.Text
      End If

      If HabilitarAbaTCE() Then
        Me.sTabLocal.TabEnabled(1) = True
      End If

    Catch ex As Exception
      supTrataErro(Err)
    End Try
  End Sub

  ''' <summary>
  ''' Same pattern as the other Leave handlers, since the extended description is one of the three
  ''' fields HabilitarAbaTCE requires.
  ''' </summary>
  Sub ocxDescricaoEstendida_Leave()
    On Error GoTo Trata_Erro

    If Not supValidaCampo(Me.ocxDescricaoEstendida) Then Exit Sub

    If Not supCampoPreenchido(Me.ocxDescricaoEstendida) Then Exit Sub

    If HabilitarAbaTCE() Then
      Me.sTabLocal.TabEnabled(1) = True
    End If


    Exit Sub
Trata_Erro:
    supTrataErro(Err)
  End Sub
  ''' <summary>
  ''' Deletes the shown location only after checking that no row in the referencing tables uses it.
  ''' Each check sets the shared glbErro to -1 and shows its own message, and the routine stops at
  ''' the next glbErro test.
  ''' </summary>
  Sub sbbButtonBar_Exclui()

        Dim snpAux As VBLibrary.DAORecordset

        Try

            ' The permission check with third argument 1 runs before anything else, so a denied
            ' user never reaches the queries.
            If Not supPermiteExclusao(Me.Form, 0, 1) Then Exit Sub

            ' A blank name is treated as "no record loaded", and the routine returns silently with
            ' focus on the name.
            If Trim(Me.txtnmLocal.Text) = "" Then
                Call supVoltaCampo(Me.txtnmLocal)
                Exit Sub
            End If

            'zera o controle de erro para os pontos de veirifacao abaixo
            glbErro = 0

            ' glbErro was reset to 0 just above because it is shared program-wide. CInt turns the
            ' code into an integer literal: code "7" gives "where cdLocal = 7 or cdLocalCCheque =
            ' 7", and non-numeric text raises an error handled by the outer Catch.
            If Not supCreateRecordset("SELECT cdLocal, cdLocalCCheque from Funcionario" &
                                   " where cdLocal = " & CStr(CInt(Me.mskcdLocal.Text)) &
                                   " or cdLocalCCheque = " & CStr(CInt(Me.mskcdLocal.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                   TipoRecordset.Recordset, glbPlataforma, snpAux) Then Exit Sub

            If Not snpAux.EOF Then
                glbErro = -1
                supSMsgBox("Existe Funcionário cadastrado neste Local!", vbExclamation)
            End If

            snpAux.Close()

            ' Under Option Strict Off the Integer converts to Boolean: -1 stops the routine and 0
            ' continues.
            If glbErro Then Exit Sub

            If Not supCreateRecordset("SELECT cdLocal from Lotacao" &
                                   " where cdLocal = " & CStr(CInt(Me.mskcdLocal.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                   TipoRecordset.Recordset, glbPlataforma, snpAux) Then Exit Sub

            If Not snpAux.EOF Then
                glbErro = -1
                supSMsgBox("Existe Lotação cadastrada neste Local!", vbExclamation)
            End If

            snpAux.Close()

            If glbErro Then Exit Sub

            If Not supCreateRecordset("SELECT CdLocalTransf from HistoricoLotacao" &
                                   " where CdLocalTransf = " & CStr(CInt(Me.mskcdLocal.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                   TipoRecordset.Recordset, glbPlataforma, snpAux) Then Exit Sub

            If Not snpAux.EOF Then
                glbErro = -1
                supSMsgBox("Existe Histórico de Lotação Cadastrada neste Local!", vbExclamation)
            End If

            snpAux.Close()

            If glbErro Then Exit Sub

            If Not supCreateRecordset("SELECT cdLocalCedencia from HistoricoCedencia" &
                                   " where cdLocalCedencia = " & CStr(CInt(Me.mskcdLocal.Text)) &
                                   " or cdLocalOrigem = " & CStr(CInt(Me.mskcdLocal.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                   TipoRecordset.Recordset, glbPlataforma, snpAux) Then Exit Sub

            If Not snpAux.EOF Then
                glbErro = -1
                supSMsgBox("Existe Histórico Cedência com este Local cadastrado!", vbExclamation)
            End If

            ' A hit in HistoricoCedencia is acted on only at the glbErro test after the
            ' EntidadeExternaPagamento query, so both messages can appear before the exit.
            snpAux.Close()
            If Not supCreateRecordset("SELECT cdLocal from EntidadeExternaPagamento" &
                                   " where cdLocal = " & CStr(CInt(Me.mskcdLocal.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                   TipoRecordset.Recordset, glbPlataforma, snpAux) Then Exit Sub

            If Not snpAux.EOF Then
                glbErro = -1
                supSMsgBox("Existe Entidade Externa/Pagamentos cadastrada neste Local!", vbExclamation)
            End If

            snpAux.Close()

            If glbErro Then Exit Sub

            If Not supCreateRecordset("SELECT cdLocal from MOVIMENTOFUNCAO" &
                                   " where cdLocal = " & CStr(CInt(Me.mskcdLocal.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                   TipoRecordset.Recordset, glbPlataforma, snpAux) Then Exit Sub

            If Not snpAux.EOF Then
                glbErro = -1
                supSMsgBox("Existe Movimento de Função cadastrado neste Local!", vbExclamation)
            End If

            snpAux.Close()

            If glbErro Then Exit Sub

            Dim daofunclocaladicional = New Global.GP.DAO.FuncLocalAdicionalDAO(glbDatabaseEmpresaODBC)
            Dim funclocaladicional = New Global.GP.Dominio.FuncLocalAdicionalModel()

            funclocaladicional.CdLocal = Me.mskcdLocal.Text

            ' func_local_adicional is queried by CdLocal, and any non-Nothing result counts as an
            ' additional location that blocks the delete.
            If daofunclocaladicional.ObterValorCampos(funclocaladicional, "func_local_adicional", {"CdLocal"}, {"CdLocal"}) IsNot Nothing Then
                glbErro = -1
                supSMsgBox("Exitem locais adicionais cadastrado nesse Local!", MsgBoxStyle.Exclamation)
            End If

            If glbErro Then Exit Sub

            ' The confirmation comes only after every dependency check passed, so the user is
            ' never asked to confirm a delete that would be refused.
            If Not supConfirmaExclusao() Then Exit Sub

            Screen6.MousePointer = vbHourglass

            ' The EPC combo must also be filled, otherwise the routine returns before the
            ' authorization check.
            If Not supCampoPreenchido(Me.cboUtilizaEPC) Then Exit Sub

            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") Then Exit Sub

            ' Inner block: any exception rolls back the transaction and is rethrown to the outer
            ' Catch, which reports it through supTrataErro; the outer Finally restores the
            ' pointer.
            Try

                supBeginTrans()

                ' Local and then UsuarioLocal are deleted inside one transaction, so a failure of
                ' either statement rolls back both.
                If Not supCreateRecordset("DELETE * FROM Local WHERE CdLocal = " & CStr(CInt(Me.mskcdLocal.Text)),
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma, snpAux) Then
                    supRollback()
                    Exit Sub
                End If

                If Not supCreateRecordset("DELETE * FROM UsuarioLocal WHERE CdLocal = " & CStr(CInt(Me.mskcdLocal.Text)),
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma, snpAux) Then
                    supRollback()
                    Exit Sub
                End If

                ' Only when AuditaBaseDados returns nonzero for ICLotacaoWork are its rows with
                ' cdNivelEstruturaLancamento 5, 12, 16 or 20 deleted; Grava runs the same step.
                If AuditaBaseDados("GP", "ICLotacaoWork", " ", " ") <> 0 Then
                    If Not supCreateRecordset("Delete * from ICLotacaoWork" &
                        " where cdNivelEstruturaLancamento in(5,12,16,20)",
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma, snpAux) Then Exit Sub
                End If

                ' For code 7 the log text is "EXC Local-cdLocal:7".
                supLogAtualizacao(Me.sbbButtonBar.Menu, "EXC" + " Local" & "-cdLocal:" & Me.mskcdLocal.Text)

                ' Called with the same arguments as in Grava, inside the transaction and before
                ' the commit.
                DeletaFiltroResultadoCod(0, 0, 4)

                supCommitTrans()
            Catch ex As Exception
                supRollback()
                Throw
            End Try


            ' Clears the form and proposes the next free code through sequencia.
            Call sbbButtonBar_Limpa()

            Screen6.MousePointer = vbDefault

            Exit Sub

        Catch
            supTrataErro(Err)
        Finally
            If Not snpAux Is Nothing Then
                snpAux.Close()
            End If
            Screen6.MousePointer = vbDefault
        End Try

    End Sub

  ''' <summary>
  ''' Saves the shown location. Checks run in order: permission, name, risk factor, EPC, extended
  ''' description, TCE ValidarCampos, TCE Critica. The Local INSERT or UPDATE and the TCE Gravar
  ''' then share one transaction, so a TCE failure also undoes the Local change.
  ''' </summary>
  Public Sub sbbButtonBar_Grava()

    Dim snpGrava As VBLibrary.DAORecordset
    Dim Opcao As Short
    Dim cmdLocal As String

    Try

    If Not supPermiteGravacao(Me.Form, 0, 1) Then Exit Sub

    If Trim(Me.txtnmLocal.Text) = "" Then
      supSMsgBox("Informe o Nome do Local.", vbExclamation)
      Call supVoltaCampo(Me.txtnmLocal)
      Exit Sub
    End If

    ' supCampoPreenchido returns false for an unfilled control, and the save stops there.
    If Not supCampoPreenchido(Me.mskFatorDeRisco) Then Exit Sub

    If Not supCampoPreenchido(Me.cboUtilizaEPC) Then Exit Sub

    If Not supCampoPreenchido(Me.ocxDescricaoEstendida) Then Exit Sub

    If Not locFactoryTriggerTCE.ValidarCampos Then Exit Sub

    ' Critica receives the code as a Double; Val of an empty field gives 0.
    Me.locParametrosTCE.FieldByName("CdLocal").Value = CDbl(Val(Me.mskcdLocal.Text))
    If Me.locFactoryTriggerTCE.Critica(Me.locParametrosTCE) = False Then
      Exit Sub
    End If

    Screen6.MousePointer = vbHourglass

    If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then Exit Sub
        Try
            supBeginTrans()

            ' LocInIncluir is -1 or 0, and under Option Strict Off -1 converts to True, so -1
            ' selects the INSERT.
            If LocInIncluir Then

                Opcao = 0

                ' Text values are wrapped in double quotes, and supDuplicaAspas doubles embedded
                ' quotes, so the name Sala "A" becomes "Sala ""A""". cdLocalDestino is always
                ' inserted as 0.
                cmdLocal = "INSERT INTO Local (CdLocal, DsLocal,dsLocalEstendido, cdLocalContabil,codFatorRisco,utilizaEPC, cdLocalDestino) VALUES ("
                cmdLocal = cmdLocal & CInt(Me.mskcdLocal.Text) & ", "
                cmdLocal = cmdLocal & Chr(34) & supDuplicaAspas(Me.txtnmLocal.Text) & Chr(34) & ","
                cmdLocal = cmdLocal & Chr(34) & supDuplicaAspas(Me.ocxDescricaoEstendida.Text) & Chr(34) & ","
                cmdLocal = cmdLocal & CStr(Val(Me.mskcdLocalContabil.Text)) & ","
                ' An empty risk factor is stored as an empty string literal, not as NULL.
                cmdLocal = cmdLocal & IIf(Me.mskFatorDeRisco.Text = "", Chr(34) & Chr(34), Chr(34) + supDuplicaAspas(Me.mskFatorDeRisco.Text) + Chr(34)) & ","
                ' The stored EPC value is the numeric ItemData of the selected combo item, not its
                ' displayed text.
                cmdLocal += CStr(Me.cboUtilizaEPC.ItemData(Me.cboUtilizaEPC.ListIndex))
                cmdLocal += ",0)"

            Else

                Opcao = -1
                cmdLocal = "UPDATE Local SET "

                ' The UPDATE changes neither CdLocal, which is locked in the form, nor
                ' cdLocalDestino.
                cmdLocal = cmdLocal & "DsLocal = " & Chr(34) & supDuplicaAspas(Me.txtnmLocal.Text) & Chr(34) & ","
                cmdLocal = cmdLocal & "dsLocalEstendido = " & Chr(34) & supDuplicaAspas(Me.ocxDescricaoEstendida.Text) & Chr(34)
                cmdLocal = cmdLocal & " ,cdLocalContabil =" & CStr(Val(Me.mskcdLocalContabil.Text))
                cmdLocal = cmdLocal & " ,codFatorRisco =" & IIf(Me.mskFatorDeRisco.Text = "", Chr(34) & Chr(34), Chr(34) + supDuplicaAspas(Me.mskFatorDeRisco.Text) + Chr(34))
                cmdLocal = cmdLocal & " ,utilizaEPC =" & CStr(Me.cboUtilizaEPC.ItemData(Me.cboUtilizaEPC.ListIndex))

                cmdLocal = cmdLocal & " WHERE CdLocal = " & CInt(Me.mskcdLocal.Text)

            End If

            If Not supCreateRecordset(cmdLocal, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma, snpGrava) Then
                supRollback()
                Exit Sub
            End If

            If AuditaBaseDados("GP", "ICLotacaoWork", " ", " ") <> 0 Then
                cmdLocal = "Delete * from ICLotacaoWork"
                cmdLocal += " where cdNivelEstruturaLancamento in(5,12,16,20)"
                If Not supCreateRecordset(cmdLocal, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma, snpGrava) Then Exit Sub
            End If

            ' Opcao only picks the log prefix: code 12 being updated logs "ALT Local-cdLocal:12",
            ' a new one "INC Local-cdLocal:12".
            supLogAtualizacao(Me.sbbButtonBar.Menu, IIf(Opcao = 0, "INC", "ALT") + " Local" & "-cdLocal:" & Me.mskcdLocal.Text)


            'Faz a gravação do script que está no locParameTCE, neste caso é o CDLOCAL
            Me.locParametrosTCE.FieldByName("CdLocal").Value = CDbl(Val(Me.mskcdLocal.Text))
            ' CdLocal is written again before Gravar, which saves the TCE data for this code
            ' inside the still-open transaction; a False result rolls back the Local write too.
            Dim ValorGravado = Me.locFactoryTriggerTCE.Gravar(False, Me.locParametrosTCE)

            If ValorGravado = False Then
                supRollback()
                Exit Sub
            End If

            DeletaFiltroResultadoCod(0, 0, 4)

            supCommitTrans()
        Catch ex As Exception
            supRollback()
            Throw
        End Try

    ' Runs after the commit and only for updates: with LocInIncluir = 0, Not 0 is -1, which is
    ' True; with -1, Not -1 is 0 and the block is skipped.
    If Not LocInIncluir Then
        ' Updated data is regenerated only if the initial load for event S2200 or S2300 was
        ' already sent; Or evaluates both checks.
        If eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2200) Or eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2300) Then
            EnviaeSocial(Val(Me.mskcdLocal.Text))
        End If
    End If

        ' Clears the form and proposes the next free code, as after a delete.
        Call sbbButtonBar_Limpa()

        Catch
            supTrataErro(Err)
        Finally
            If Not snpGrava Is Nothing Then
                snpGrava.Close()
            End If
            Screen6.MousePointer = vbDefault
        End Try


  End Sub

    ''' <summary>
    ''' Shows a progress window and builds S2200 data for the employees whose CdLocal equals the
    ''' saved code; Finally removes the window even when an exception propagates to Grava's Catch.
    ''' </summary>
    Private Sub EnviaeSocial(ByVal parcdLocal As Integer)
        Try
            InstanciaProgressoCria("Aguarde...", 3, False, "Gerando informações para o eSocial...")
            Dim eSocialS2200 = New clseSocialLayoutS2200()
            eSocialS2200.ObtemFuncionario("CdLocal", parcdLocal)
        Finally
            InstanciaProgressoDestroi()
        End Try
    End Sub

    ''' <summary>
    ''' Prints every location with its accounting location and employee count, optionally only those
    ''' with employees, followed by a grand total of the counted employees.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Try


            Dim tam As String
            Dim StrAux As String
            Dim RelatorioLocal As Boolean

            Dim intTotalGeral As Integer

            ' A 132-character line buffer that supMontaLinha fills by column and supImprimeLinha
            ' prints.
            tam = Space(132)

            If supFMsgBox("Imprimir somente local em uso?", vbYesNo + vbQuestion) = vbYes Then
                RelatorioLocal = True
            Else
                RelatorioLocal = False
            End If

            Screen6.MousePointer = vbHourglass

            ' The correlated subquery counts Funcionario rows per location, and the left join
            ' keeps locations without an accounting location, whose dsLocalContabil is then null.
            StrAux = "SELECT Local.*, dsLocalContabil, (Select count(cdlocal) from funcionario where funcionario.cdlocal = local.cdlocal) as totalfuncionarios FROM Local " &
                     " left join LocalContabil on LocalContabil.cdLocalContabil = Local.cdLocalContabil" &
                     " ORDER BY CdLocal "

            If Not supCreateRecordset(StrAux, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma, SnpRelatorio) Then Exit Sub

            If SnpRelatorio.EOF Then
                supSMsgBox("Não há dados para impressão.", vbExclamation)
                SnpRelatorio.Close()
                Exit Sub
            End If

            ' Report 60 is opened with the company name and the reference date as mm/yyyy in <@ @>
            ' markers; on failure the recordset is closed and nothing prints.
            If Not supInicializaRelatorio(60, "<@" & glbNomeEmpresa & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>") Then
                SnpRelatorio.Close()
                Exit Sub
            End If

            StrAux = Space(7) & "Código Descrição Reduzida             Estendida                                          Local Contábil Descrição      Func."
            Call supImprimeLinha((StrAux))

            Do While Not SnpRelatorio.EOF 'vai ate o fim da tabela

                ' Checked on every row, so a cancelled report stops at the next record.
                If glbRelatorioCancelado Then Exit Do

                ' With the "in use only" answer, rows with zero employees are skipped; OrElse
                ' reads totalfuncionarios only when that filter is on.
                If RelatorioLocal = False OrElse SnpRelatorio.Item("totalfuncionarios").Value <> 0 Then
                    ' Arguments are value, width, alignment and start column: the code is 5 wide
                    ' from column 9, and the count ends the line at column 127 + 5 = 132. Numeric
                    ' columns use "D", text columns "E".
                    Call supMontaLinha(tam, SnpRelatorio.Item("cdlocal").Value, 5, "D", 9)
                    Call supMontaLinha(tam, SnpRelatorio.Item("dsLocal").Value, 30, "E", 15)
                    Call supMontaLinha(tam, SnpRelatorio.Item("dsLocalEstendido").Value, 50, "E", 46)
                    Call supMontaLinha(tam, SnpRelatorio.Item("cdLocalContabil").Value, 5, "D", 97)
                    Call supMontaLinha(tam, Mid(SnpRelatorio.Item("DsLocalContabil").Value, 1, 23), 23, "E", 103)
                    Call supMontaLinha(tam, SnpRelatorio.Item("totalfuncionarios").Value, 5, "D", 127)

                    ' Zero-count rows add nothing, so with counts 3, 0 and 5 the total is 8
                    ' whether the filter is on or off.
                    intTotalGeral += SnpRelatorio.Item("totalfuncionarios").Value

                    Call supImprimeLinha(tam)

                    ' After a page break the column header is printed again at the top of the new
                    ' page.
                    If glbSaltouPagina Then
                        StrAux = Space(7) & "Código Descrição Reduzida             Estendida                                          Local Contábil Descrição      Func."
                        Call supImprimeLinha((StrAux))
                    End If
                End If
                SnpRelatorio.MoveNext()

            Loop

            SnpRelatorio.Close()

            'imprime total geral
            Call supMontaLinha(tam, "-----", 5, "D", 102)
            ' The dashes under the count column are printed, then "Total Geral" and the sum are
            ' laid out on the next line.
            Call supImprimeLinha(tam)
            Call supMontaLinha(tam, "Total Geral", 30, "E", 62)
            Call supMontaLinha(tam, intTotalGeral, 5, "D", 102)

            Call supImprimeLinha(tam)

            Call supFinalizaRelatorio()

            ' The form is cleared after printing.
            Call supLimpaForm(Me.Form)

            Exit Sub

        Catch
            supTrataErro(Err)
        Finally
            Screen6.MousePointer = 0
        End Try

    End Sub
    ''' <summary>
    ''' Resets the form for a new entry: clears it, proposes the next free code and puts focus on
    ''' the code.
    ''' </summary>
    Sub sbbButtonBar_Limpa()

    On Error GoTo Trata_Erro

    Me.sbbButtonBar.Buttons("Grava").Enabled = False
    Me.sbbButtonBar.Buttons("Exclui").Enabled = False

    Call Limpa_Form()

    Call sequencia()

    Call supVoltaCampo(Me.mskcdLocal)

    Exit Sub
Trata_Erro:
    supTrataErro(Err)
  End Sub


  ''' <summary>
  ''' Loads the largest code below the current one. No recordset is passed, so the result is read
  ''' from the shared glbSnapShot; from 12 with codes 5, 10 and 15 it loads 10.
  ''' </summary>
  Sub cmdLocalAnterior_Click()

    Dim eSocialValida = New clseSocialValida()

    On Error GoTo Trata_Erro

    Me.cmdLocalAnterior.Enabled = False

    Screen6.MousePointer = 11

    ' From the lowest code, MAX over no rows is NULL and "IN (NULL)" matches nothing, so the EOF
    ' branch below keeps the current record.
    If Not supCreateRecordset("SELECT * FROM Local WHERE CdLocal in" &
                          "(SELECT max(cdLocal) FROM Local WHERE CdLocal < " & CStr(Val(Me.mskcdLocal.Text)) & ")",
                          0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma) Then Exit Sub

    If glbSnapShot.EOF Then
      glbSnapShot.Close()
      Screen6.MousePointer = 0
      Me.cmdLocalAnterior.Enabled = True
            If HabilitarAbaTCE() Then
                Me.sTabLocal.TabEnabled(1) = False
            End If
            If Me.mskcdLocal.Enabled Then
        Call supVoltaCampo(Me.mskcdLocal)
      Else
        Call supVoltaCampo(Me.txtnmLocal)
      End If
      Exit Sub
    End If
        If HabilitarAbaTCE() Then
            Me.sTabLocal.TabEnabled(1) = True
        End If

    ' The accounting fields are cleared first, so a null cdLocalContabil does not leave the
    ' previous record's value on screen.
    Me.mskcdLocalContabil.Text = ""
    Me.mskcdLocalContabil.Description = ""

    Me.mskcdLocal.Text = glbSnapShot.Item("cdlocal").Value
    Me.txtnmLocal.Text = glbSnapShot.Item("dsLocal").Value
    Me.ocxDescricaoEstendida.Text = glbSnapShot.Item("dsLocalEstendido").Value

    If Not IsNull(glbSnapShot.Item("cdLocalContabil").Value) Then
      Me.mskcdLocalContabil.Text = glbSnapShot.Item("cdLocalContabil").Value

      Me.mskcdLocalContabil.Description = BuscaDescricao("LocalContabil", Me.mskcdLocalContabil.Text,
                                        "cdLocalContabil", "dsLocalContabil", "")
    End If
        Me.mskFatorDeRisco.Text = glbSnapShot.Item("codFatorRisco").Value

    ' The combo starts at the first item before DefinirComboBoxIndexPorItemData selects the item
    ' whose ItemData equals the stored utilizaEPC.
    Me.cboUtilizaEPC.ListIndex = 0
        eSocialValida.DefinirComboBoxIndexPorItemData(Me.cboUtilizaEPC, glbSnapShot.Item("utilizaEPC").Value)
    eSocialValida = Nothing
    ' The record named "DESATIVADOS-9999" is shown read-only: save and delete stay disabled for
    ' it.
    If Trim(Me.txtnmLocal.Text) <> "DESATIVADOS-9999" Then

      Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, 0, 0)
      Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, 0, 0)
    Else
      Me.sbbButtonBar.Buttons("Exclui").Enabled = False
      Me.sbbButtonBar.Buttons("Grava").Enabled = False
    End If
    Me.sbbButtonBar.Buttons("Limpa").Enabled = True

    Me.mskcdLocal.Enabled = False

    Call supVoltaCampo(Me.txtnmLocal)

    Me.cmdLocalAnterior.Enabled = True

    ' The record exists, so the next save is an UPDATE.
    LocInIncluir = 0

    glbSnapShot.Close()

    ' The TCE implementation reads its data for the shown code, keeping the TCE tab in step with
    ' the main fields.
    Me.locParametrosTCE.FieldByName("CdLocal").Value = CDbl(Val(Me.mskcdLocal.Text))
    Me.locFactoryTriggerTCE.Ler(Me.locParametrosTCE)

    Screen6.MousePointer = 0

    Exit Sub
Trata_Erro:
    supTrataErro(Err)
  End Sub

  ''' <summary>
  ''' Loads the lowest code and fills every field, including accounting code, risk factor, EPC and
  ''' TCE data, as cmdLocalAnterior_Click does.
  ''' </summary>
  Sub cmdPrimeiroLocal_Click()
    Dim eSocialValida = New clseSocialValida()

    On Error GoTo Trata_Erro

    Me.cmdPrimeiroLocal.Enabled = False

    Screen6.MousePointer = 11

    If Not supCreateRecordset("SELECT TOP 1 * FROM Local ORDER BY CdLocal", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                          TipoRecordset.Recordset, glbPlataforma) Then Exit Sub

    ' EOF means the Local table is empty; unlike the previous-record handler, focus always returns
    ' to the code field.
    If glbSnapShot.EOF Then
      glbSnapShot.Close()
      Call supVoltaCampo(Me.mskcdLocal)
      Screen6.MousePointer = 0
      Me.cmdPrimeiroLocal.Enabled = True
            If HabilitarAbaTCE() Then
                Me.sTabLocal.TabEnabled(1) = False
            End If
            Exit Sub
    End If
        If HabilitarAbaTCE() Then
            Me.sTabLocal.TabEnabled(1) = True
        End If

        Me.mskcdLocalContabil.Text = ""
    Me.mskcdLocalContabil.Description = ""

    Me.mskcdLocal.Text = glbSnapShot.Item("cdlocal").Value
    Me.txtnmLocal.Text = glbSnapShot.Item("dsLocal").Value
    Me.ocxDescricaoEstendida.Text = glbSnapShot.Item("dsLocalEstendido").Value

    If Not IsNull(glbSnapShot.Item("cdLocalContabil").Value) Then
      Me.mskcdLocalContabil.Text = glbSnapShot.Item("cdLocalContabil").Value

      Me.mskcdLocalContabil.Description = BuscaDescricao("LocalContabil", Me.mskcdLocalContabil.Text,
                                        "cdLocalContabil", "dsLocalContabil", "")
    End If
        Me.mskFatorDeRisco.Text = glbSnapShot.Item("codFatorRisco").Value

        Me.cboUtilizaEPC.ListIndex = 0
        eSocialValida.DefinirComboBoxIndexPorItemData(Me.cboUtilizaEPC, glbSnapShot.Item("utilizaEPC").Value)
    eSocialValida = Nothing
    If Trim(Me.txtnmLocal.Text) <> "DESATIVADOS-9999" Then

      Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, 0, 0)
      Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, 0, 0)
    Else
      Me.sbbButtonBar.Buttons("Exclui").Enabled = False
      Me.sbbButtonBar.Buttons("Grava").Enabled = False
    End If
    Me.sbbButtonBar.Buttons("Limpa").Enabled = True

    Me.mskcdLocal.Enabled = False

    Call supVoltaCampo(Me.txtnmLocal)

    Me.cmdPrimeiroLocal.Enabled = True

    LocInIncluir = 0

    glbSnapShot.Close()

    Me.locParametrosTCE.FieldByName("CdLocal").Value = CDbl(Val(Me.mskcdLocal.Text))
    Me.locFactoryTriggerTCE.Ler(Me.locParametrosTCE)

    Screen6.MousePointer = 0

    Exit Sub
Trata_Erro:
    supTrataErro(Err)
  End Sub


    ''' <summary>
    ''' Setup order matters: Form_Initialize creates the TCE objects before Limpa_Form and Init use
    ''' them, the EPC combo is filled before Limpa_Form sets its ListIndex, and sequencia runs after
    ''' the clear so its proposed code is what remains in the field.
    ''' </summary>
    Sub Form_Load()
        Dim eSocialValida = New clseSocialValida()

        On Error GoTo Trata_Erro

        Me.Form_Initialize()

        Me.cboUtilizaEPC.Clear()
        ' Loads the EPC items that Leitura and navigation later match by ItemData.
        eSocialValida.CarregaItensCombo(Me.cboUtilizaEPC, "utilizEPC")
        eSocialValida = Nothing
        If Not supCreateRecordset("select * from Empresa", 0,
                 glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma) Then Exit Sub

        ' Only the first Empresa row is checked; with cdOrganograma = 0 the form will not open for
        ' editing.
        If Not glbSnapShot.EOF Then
            If glbSnapShot.Item("cdOrganograma").Value = 0 Then
                supSMsgBox("Falta Cadastrar o Organograma Principal", vbExclamation)
                glbSnapShot.Close()
                ' Sends the Ctrl+F4 keystroke without waiting (second argument False) and returns
                ' before any control is prepared.
                SendKeys("^{F4}", False)
                Exit Sub
            End If
        End If

        glbSnapShot.Close()

        ' Init gets the form so the TCE implementation can work with its controls, and it runs
        ' before Limpa_Form calls LimparForm.
        Me.locFactoryTriggerTCE.Init(Me.Form)

        'Acerta propriedades default em tempo de executação
        Call ajustaPropriedadesPadrao(Me.Form)

        If supAmbienteDesktop() Then
            CObj(Me.lbldsLocalContabil).FontBold = False
        End If

        Screen6.MousePointer = 11

        Call Limpa_Form()

        Call sequencia()

        ' These queries use glbDatabase rather than the company database.
        If Not supCreateRecordset("select * from ColunasRelatorio" &
                        " Where cdRelatorio = 60", 0, glbDatabase, glbDataBaseODBC,
                          TipoRecordset.Recordset, glbPlataforma) Then Exit Sub

        ' Only when column definitions for report 60 exist are they deleted and the header
        ' rewritten with nrColunas = 0, so after the first load this block changes nothing.
        If Not glbSnapShot.EOF Then

            If Not supCreateRecordset("Delete * from ColunasRelatorio" &
                        " Where cdRelatorio = 60", 0, glbDatabase, glbDataBaseODBC,
                          TipoRecordset.ExecutaSQL, glbPlataforma) Then Exit Sub


            ' The header and title contain <@ @> slots, the same markers sbbButtonBar_Imprime
            ' passes with company name and reference date.
            If Not supCreateRecordset("Update ParametrosRelatorio" &
                       " set dsCabecalho1 = """ & supDuplicaAspas("Tabela de Local - Ordem Numérica                                                                               Data Ref. <@       @>") & """" &
                       ",dsTituloPrincipal = """ & supDuplicaAspas("<@                                         @>                                                                        Pag. " & ChrW(14) & "#### ") & """" &
                       ",nrColunas = 0" &
                       " Where cdRelatorio = 60", 0, glbDatabase, glbDataBaseODBC,
                          TipoRecordset.ExecutaSQL, glbPlataforma) Then Exit Sub
        End If

        glbSnapShot.Close()

        Screen6.MousePointer = 0

        ' Without TCE the tab control is removed; with it, the first tab is selected and the TCE
        ' tab stays disabled until HabilitarAbaTCE allows it.
        If possuiTCE = False Then
            RemoveTAB()
        Else
            Me.sTabLocal.Tab = 0
            If HabilitarAbaTCE() Then
                Me.sTabLocal.TabEnabled(1) = False
            End If
        End If

        Exit Sub
Trata_Erro:
        supTrataErro(Err)
    End Sub
    ''' <summary>
    ''' Loads the row for the typed code. If none exists, LocInIncluir is set to -1 and the fields
    ''' the user typed stay, so the next save inserts that code.
    ''' </summary>
    Private Sub Leitura()
        Dim eSocialValida = New clseSocialValida()

        On Error GoTo Trata_Erro

        ' Grava is enabled and the code locked before the query, so a new code can be saved right
        ' away.
        LocInIncluir = 0
        Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, 0, 0)


        Me.mskcdLocal.Enabled = False

        If Not supCreateRecordset("SELECT * FROM Local WHERE CdLocal = " & CStr(Val(Me.mskcdLocal.Text)), 0, glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma) Then Exit Sub

        If glbSnapShot.EOF Then
            ' A missing code marks a new record; the TCE tab stays disabled while HabilitarAbaTCE
            ' accepts, and the TCE Ler step is skipped.
            LocInIncluir = -1
            If HabilitarAbaTCE() Then
                Me.sTabLocal.TabEnabled(1) = False
            End If
            glbSnapShot.Close()
            Exit Sub
        End If
        If HabilitarAbaTCE() Then
            Me.sTabLocal.TabEnabled(1) = True
        End If

        Me.txtnmLocal.Text = glbSnapShot.Item("dsLocal").Value
        Me.ocxDescricaoEstendida.Text = glbSnapShot.Item("dsLocalEstendido").Value

        ' A null cdLocalContabil leaves the accounting fields as they were, since this routine
        ' does not clear them first.
        If Not IsNull(glbSnapShot.Item("cdLocalContabil").Value) Then
            Me.mskcdLocalContabil.Text = glbSnapShot.Item("cdLocalContabil").Value
            Me.mskcdLocalContabil.Description = BuscaDescricao("LocalContabil", Me.mskcdLocalContabil.Text,
                                            "cdLocalContabil", "dsLocalContabil", "")
        End If

        Me.mskFatorDeRisco.Text = glbSnapShot.Item("codFatorRisco").Value

        Me.cboUtilizaEPC.ListIndex = 0
        eSocialValida.DefinirComboBoxIndexPorItemData(Me.cboUtilizaEPC, glbSnapShot.Item("utilizaEPC").Value)
        eSocialValida = Nothing
        ' Delete permission is set only for existing rows, and the "DESATIVADOS-9999" record then
        ' loses both save and delete.
        Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, 0, 0)

        If Trim(Me.txtnmLocal.Text) = "DESATIVADOS-9999" Then
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
        End If

        glbSnapShot.Close()

        ' Passes the loaded code to the TCE implementation, as the navigation handlers do.
        Me.locParametrosTCE.FieldByName("CdLocal").Value = CDbl(Val(Me.mskcdLocal.Text))
        Me.locFactoryTriggerTCE.Ler(Me.locParametrosTCE)

        Exit Sub
Trata_Erro:
        supTrataErro(Err)
    End Sub


    ''' <summary>
    ''' Empties every field, disables save and delete, unlocks the code and resets the TCE part;
    ''' LocInIncluir is left as it was.
    ''' </summary>
    Private Sub Limpa_Form()

        Try

            Me.mskcdLocal.Text = ""
            Me.txtnmLocal.Text = ""
            Me.ocxDescricaoEstendida.Text = ""

            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False


            Me.mskcdLocal.Enabled = True

            Me.mskcdLocalContabil.Text = ""
            Me.mskcdLocalContabil.Description = ""

            ' Index 0 assumes Form_Load already filled the combo.
            Me.cboUtilizaEPC.ListIndex = 0
            Me.mskFatorDeRisco.Text = ""

            Me.locFactoryTriggerTCE.LimparForm()

        Catch
            supTrataErro(Err)
        End Try

    End Sub

  ''' <summary>
  ''' Loads the typed code when focus leaves the field, but not when focus went to a navigation
  ''' button, the search button or the button bar, whose own handlers decide what is loaded.
  ''' </summary>
  Public Sub mskcdLocal_Leave()
    On Error GoTo Trata_Erro

    With Me.Form
      If .ActiveControl6 Is Me.cmdProximoLocal Then Exit Sub

      If .ActiveControl6 Is Me.cmdLocalAnterior Then Exit Sub

      If .ActiveControl6 Is Me.cmdPrimeiroLocal Then Exit Sub

      If .ActiveControl6 Is Me.cmdUltimoLocal Then Exit Sub

      If .ActiveControl6 Is Me.CmdBotaoConsultaEspecifica Then Exit Sub
      If .ActiveControl6 Is Me.sbbButtonBar Then Exit Sub

      If Not supValidaCampo(Me.mskcdLocal) Then Exit Sub
      ' Runs before the filled-field check; on a cleared form with TCE the blank name makes
      ' HabilitarAbaTCE move focus to txtnmLocal.
      If HabilitarAbaTCE() Then
        Me.sTabLocal.TabEnabled(1) = True
      End If
      If Not supCampoPreenchido(Me.mskcdLocal) Then Exit Sub

      Call Leitura()
    End With

    Exit Sub
Trata_Erro:
    supTrataErro(Err)
  End Sub

  ''' <summary>
  ''' Proposes the smallest unused code: the first SELECT gives 1 when code 1 is absent from a
  ''' non-empty table, the second gives the lowest code whose successor is missing. With codes 1, 2,
  ''' 3 and 5 the result is 4.
  ''' </summary>
  Private Sub sequencia()

        Dim SnpCod As VBLibrary.DAORecordset

        If Not supCreateRecordset(" Select 1 AS ProximoCod FROM Local WHERE NOT EXISTS (SELECT 1 FROM Local WHERE CdLocal = 1) UNION" &
                        " Select MIN(CdLocal)+1 as ProximoCod" &
                        " From Local L1" &
                        " Where Not Exists (Select 1" &
                                           " From Local L2" &
                                           " Where (L1.CdLocal+1) = L2.CdLocal)", 0,
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma, SnpCod) Then Exit Sub

        ' An empty table makes MIN return NULL, which lands in the Else branch and gives "1".
        If Not SnpCod.EOF And Not IsNull(SnpCod.Item("ProximoCod").Value) Then
            ' Values above 9999 are capped: with every code from 1 to 9999 taken, the query gives
            ' 10000 and the field shows "9999".
            If SnpCod.Item("ProximoCod").Value <= 9999 Then
                Me.mskcdLocal.Text = SnpCod.Item("ProximoCod").Value
            Else
                Me.mskcdLocal.Text = "9999"
            End If
        Else
            Me.mskcdLocal.Text = "1"
        End If

    End Sub
    ''' <summary>
    ''' Probes codes one at a time from cdAnalisar and returns the first one not in Local, or -1
    ''' after limite occupied codes. With start 10, limite 3 and 10, 11 used, it returns 12; if 12
    ''' is used too, the count reaches 3 and it returns -1.
    ''' </summary>
    Private Function disponibilidadeCodigo(ByVal cdAnalisar As Integer, ByVal limite As Integer) As Integer
        Dim flagsaida As Boolean = False
        Dim analisado As Integer = cdAnalisar
        Dim contador As Integer = 0
        While flagsaida = False
            If Not supCreateRecordset("SELECT cdLocal FROM Local WHERE cdLocal = " & analisado, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma) Then
                Screen6.MousePointer = 0
                ' A failed query leaves the function with the default Integer result 0.
                Exit Function
            Else
                If glbSnapShot.EOF = True Then
                    flagsaida = True
                Else
                    flagsaida = False
                    analisado = analisado + 1
                    contador = contador + 1
                    ' The test is for equality after an increment, so a limite of 0 or below never
                    ' ends the search early.
                    If contador = limite Then
                        'a limite encerra a execução, indicando que não foi possível achar um código disponivel
                        'pode-se assim indicar uma maneira diferença de gerar um código, maos nesse caso
                        'apenas avisa que foi impossível achar um código disponível
                        flagsaida = True
                        analisado = -1
                    End If
                End If
            End If
        End While
        glbSnapShot.Close()
        Return analisado
    End Function
    ''' <summary>
    ''' Counts characters of the decimal text: 9999 with tamanho 4 gives True, 10000 gives False,
    ''' and for negatives the minus sign counts ("-5" is 2).
    ''' </summary>
    Private Function verificaTamanhoCodigo(ByVal cdAnalisar As Integer, ByVal tamanho As Short) As Boolean
        If Len(CStr(cdAnalisar)) <= tamanho Then
            Return True
        End If
        Return False
    End Function

  ''' <summary>
  ''' Custom button-bar actions arrive as caption text; only the copy action is handled and any
  ''' other text is ignored.
  ''' </summary>
  Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

    Try

      Select Case parEvento

        Case "Copiar Locais Contábeis"

                If Not supPermiteGravacao(Me.Form, 0, 1) Then Exit Sub

                CopiarLocaisContabeis()

      End Select

    Catch
      ' Errors are shown as a translated critical message box here instead of going through
      ' supTrataErro.
      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Try

  End Sub

  Public Sub txtnmLocal_Enter()

    Try
      ' Entering the name enables save by permission, except on the "DESATIVADOS-9999" record,
      ' which stays read-only.
      If Trim(Me.txtnmLocal.Text) <> "DESATIVADOS-9999" Then
        Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, 0, 0)
                If HabilitarAbaTCE() Then
                    Me.sTabLocal.TabEnabled(1) = True
                End If
            End If
    Catch
      supTrataErro(Err)
    End Try

  End Sub
  Sub txtNmLocal_Leave()
    On Error GoTo Trata_Erro

    ' Only validation is applied on exit; the name may be left blank here, and Grava refuses to
    ' save a blank name.
    If Not supValidaCampo(Me.txtnmLocal) Then Exit Sub

    If HabilitarAbaTCE() Then
      Me.sTabLocal.TabEnabled(1) = True
    End If

    Exit Sub
Trata_Erro:
    supTrataErro(Err)

  End Sub

  ''' <summary>
  ''' habilita a aba dos eventos do TCE-ES caso esteja prenchido
  ''' </summary>
  Function HabilitarAbaTCE()

        'habilita ou nao a tab de eventos para o TCE-ES
        If possuiTCE = False Then
            ' Without TCE the tab is never enabled by any caller.
            Return False
        ElseIf Trim(Me.txtnmLocal.Text) = "" Then
            ' A blank name also moves focus to txtnmLocal, a side effect every caller of this
            ' function inherits.
            Call supVoltaCampo(Me.txtnmLocal)
            Return False
        ElseIf Not supCampoPreenchido(Me.mskFatorDeRisco) Then
            Return False
        ElseIf Not supCampoPreenchido(Me.ocxDescricaoEstendida) Then
            Return False
        Else
            ' True only when the company has TCE and name, risk factor and extended description
            ' are all filled; the return type is Object under Option Strict Off.
            Return True
        End If

    End Function


  ''' <summary>
  ''' Only hands the form to the base controller; control setup happens in Form_Load.
  ''' </summary>
  Public Sub New(ByVal parForm As SUControls.ISUForm)
    MyBase.New(parForm)
  End Sub

#Region "Designer Variables"

  ''' <summary>
  ''' Buttons are addressed by key ("Grava", "Exclui", "Limpa"), and its Menu is what logging and
  ''' authorization receive.
  ''' </summary>
  Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
  Public WithEvents cboUtilizaEPC As SUControls.ISUComboBox
  Public WithEvents CmdBotaoConsultaEspecifica As SUControls.ISUCommandButton
  Public WithEvents mskcdLocal As SUControls.ISUMask
  Public WithEvents txtnmLocal As SUControls.ISUMask
  ''' <summary>
  ''' Tab index 1 is the TCE tab that the handlers enable and disable; RemoveTAB takes the whole
  ''' control off the form when there is no TCE.
  ''' </summary>
  Public WithEvents sTabLocal As SUControls.ISUSSTab
  ''' <summary>
  ''' The panel RemoveTAB re-adds directly to the form when the tab control is removed.
  ''' </summary>
  Public WithEvents suPanelLocal As SUControls.ISUPanel
  Public WithEvents mskcdLocalContabil As SUControls.ISUMask
  Public WithEvents cmdProximoLocal As SUControls.ISUCommandButton
  Public WithEvents cmdLocalAnterior As SUControls.ISUCommandButton
  Public WithEvents cmdPrimeiroLocal As SUControls.ISUCommandButton
  Public WithEvents cmdUltimoLocal As SUControls.ISUCommandButton
  Public WithEvents mskFatorDeRisco As SUControls.ISUMask
  Public WithEvents ocxDescricaoEstendida As SUControls.ISUMask
  Public WithEvents lbldsLocalContabil As SUControls.ISULabel

#End Region 'Designer Variables

End Class
