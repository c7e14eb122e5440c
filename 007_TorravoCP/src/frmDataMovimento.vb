' Lets the user set the working movement date, either as one date for the whole system or as one
' date per management unit (UG) and movement group stored in DataMovimentoUG. The global flag
' glbidDataMovtoGrupoUG picks the mode: Form_Load lays out the form and loads the current date,
' the Leave handlers validate each field as focus moves, and sbbButtonBar_Grava re-checks the date
' and writes it inside a transaction. Most queries go through supCreateRecordset using the shared
' glbSQL string; when no recordset argument is passed, the result lands in the global glbSnapShot,
' which each caller closes after reading. Form_Load sets a one-shot Tag that the first Form_Paint
' uses to clear the form, and in per-UG mode Form_QueryUnload stops the form from closing while
' any UG lacks a date for a group.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmDataMovimento
    ''' <summary>
    ''' Group-of-UGs object that supplies the UG filter for DataMovimentoUG queries. When
    ''' Consolidado is False, its inGrupoUnidadeGestora text is placed after "IN", so it has to be a
    ''' valid SQL list. Form_Load and limpa_form reload it whenever the UG field is reset.
    ''' </summary>
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
    ''' <summary>
    ''' Reused recordset, first for reading the parameter date in Form_Load and then for checking
    ''' whether a row exists before each insert or update in Grava. Each use closes it before the
    ''' next one opens it.
    ''' </summary>
    Dim snpParametrosMovimento As VBLibrary.DAORecordset
    ''' <summary>
    ''' Recordset over UnidadeGestora rows. It is walked with MoveNext in Form_QueryUnload and in
    ''' the all-UGs branch of Grava.
    ''' </summary>
    Dim snpUG               As VBLibrary.DAORecordset
    ''' <summary>
    ''' Six-character fixed buffer used by Form_KeyPress to track a typed word letter by letter. The
    ''' letters are right-padded with spaces, e.g. "rel   " after r, e, l.
    ''' </summary>
    Dim locChamaConfRel     As New VBLibrary.VB6FixedString(6)
    ''' <summary>
    ''' Date parsed by supValidaData from mskdtMovimento. It is set in mskdtMovimento_Leave and
    ''' again in Grava before writing, and it also seeds the calendar popup.
    ''' </summary>
    Dim locdtMovimento      As Date
    Dim locContador         As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#Region "Eventos"
    Private Sub cmbGrupo_DropDown() Handles cmbGrupo.DropDown
        cmbGrupo.Tag = "Drop Down"
    End Sub

    ''' <summary>
    ''' When the combo is entered with nothing selected, the first item is chosen. This keeps
    ''' ListIndex + 1 a valid group code (index 0 gives group 1) for the queries that follow.
    ''' </summary>
    Private Sub cmbGrupo_Enter() Handles cmbGrupo.Enter
        If cmbGrupo.ListIndex = -1 Then
            cmbGrupo.ListIndex = 0
        End If
    End Sub

    Private Sub cmbGrupo_Leave() Handles cmbGrupo.Leave
        If supValidaCampo(cmbGrupo) Then
            '*** verificar data de movimento ***
            glbSQL = "SELECT * FROM DataMovimentoUG"
            glbSQL = glbSQL & " WHERE cdGrupoMovimento = " & cmbGrupo.ListIndex + 1
            ' In a consolidated group every UG is included. Otherwise the query is limited to the
            ' UGs of the loaded group.
            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            glbSQL = glbSQL & " ORDER BY cdUnidadeGestora, cdGrupoMovimento"

            ' No recordset argument is passed, so the rows are read from glbSnapShot. A False
            ' return leaves the fields unchanged and Grava is not enabled.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Exit Sub
            Else
                If Not glbSnapShot.EOF Then
                    ' Only the first row is used. Because of the ORDER BY, that row belongs to the
                    ' lowest UG code in the filter. The group code is turned back into a combo
                    ' index by subtracting one.
                    cmbGrupo.ListIndex = glbSnapShot.Fields("cdGrupoMovimento").Value - 1
                    mskdtMovimento.Text = VBLibrary.VB6Methods.Format6(glbSnapShot.Fields("dtMovimento").Value, "DD/MM/YYYY")
                End If
                glbSnapShot.Close()
                ' Grava is enabled whenever the query succeeds, even when no row was found. In
                ' that case the date field keeps whatever it held.
                sbbButtonBar.ButtonEnabled("Grava") = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the generic table lookup over DataMovimentoUG by filling the shared glb* settings,
    ''' then spreads the chosen row over the UG, group and date fields.
    ''' </summary>
    Private Sub cmdConsulta_Click() Handles cmdConsulta.Click
        Dim locNomeColuna As String = ""

        ' Pending events are processed first so ActiveControl6 reflects focus after them. The
        ' lookup runs only when the button itself holds focus, which is also why mskcdUG_KeyDown
        ' moves focus here before clicking.
        VBLibrary.VB6Methods.DoEvents6()

        '*** identificar o idObjeto ativo ***
        If (Me.ActiveControl6 Is cmdConsulta) Then

            ' Without SQL Server, the lookup uses the Connect string of the ODBC movement database
            ' and an empty database name. With SQL Server, it uses the movement database name and
            ' an empty connect string.
            If glbPlataforma <> TipoPlataforma.SqlServer Then
                glbNomeDatabase = ""
            End If
            If glbPlataforma <> TipoPlataforma.SqlServer Then
                glbConnect = glbDatabaseMvtoODBC.Connect
            Else
                glbConnect = ""
                glbNomeDatabase = glbNomeDataBaseMvto
            End If
            glbTituloConsulta = "Data de Movimento por UG"
            glbNomeTabela = "DataMovimentoUG"
            ' glbCampo, glbNomeColunas and glbTamanhoColunas are parallel space-separated lists of
            ' four entries each: fields, headers, and widths 4, 5, 20 and 12. Chr(32) is the space
            ' separator.
            glbCampo = "[cdUnidadeGestora] [cdGrupoMovimento] [dsGrupo] [dtMovimento]"
            glbNomeColunas = "[UG] [Grupo] [Descrição] [Data]"
            glbTamanhoColunas = 4 & Chr(32) & 5 & Chr(32) & 20 & Chr(32) & 12
            ' Lists the three columns the lookup returns, in order: UG, group code and date. The
            ' parsing below reads them back in this same order.
            glbRetorno = "cdUnidadeGestora" & Chr(32) & _
                         "cdGrupoMovimento" & Chr(32) & _
                         "dtMovimento"
            ' The nested IIF gives a description for group codes 1 to 5. Any other code, 6
            ' included, is labelled 'Conciliação Bancária'. IIF is Access/Jet SQL syntax, not
            ' standard SQL.
            glbSQL = "SELECT cdUnidadeGestora, cdGrupoMovimento, dtMovimento,"
            glbSQL = glbSQL + " IIF(cdGrupoMovimento = 1, 'Emissões/Anulações',"
            glbSQL = glbSQL + " IIF(cdGrupoMovimento = 2, 'Liquidações/Estornos',"
            glbSQL = glbSQL + " IIF(cdGrupoMovimento = 3, 'Pagamentos/Estornos',"
            glbSQL = glbSQL + " IIF(cdGrupoMovimento = 4, 'Arrecadações/Restituições e Estornos',"
            glbSQL = glbSQL + " IIF(cdgrupoMovimento = 5, 'Lançamentos Contábeis/Estornos','Conciliação Bancária'))))) AS dsGrupo "
            glbSQL = glbSQL + " FROM DataMovimentoUG"
            glbSQL = glbSQL + " ORDER BY cdUnidadeGestora, cdGrupoMovimento"

            sugConsultaTabela((glbSQL))
            Call supVoltaCampo(mskcdUG)

            ' An empty glbItemSelect means the lookup was closed without a choice. Otherwise the
            ' values are read in glbRetorno order, with supRetiraRetorno called between reads: UG
            ' first (formatted to four digits, e.g. 7 becomes "0007"), then the group code, and
            ' what remains is the date.
            If glbItemSelect <> "" Then
                mskcdUG.Text = glbItemSelect
                mskcdUG.Text = VBLibrary.VB6Methods.Format6(Val(mskcdUG.Text), "0000")
                mskcdUG.Text = supRetiraRetorno()
                locNomeColuna = glbItemSelect
                locNomeColuna = supRetiraRetorno()
                ' Turns the returned group code into a combo index by subtracting one, e.g. code 4
                ' selects index 3.
                cmbGrupo.ListIndex = Val(locNomeColuna - 1)
                mskdtMovimento.Text = glbItemSelect
                ' The selection is cleared so a later lookup starts empty. The TAB keystroke moves
                ' focus on, which fires the Leave validations of the filled fields.
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                Call modRotinas.SendKeys("{TAB}", False)
            End If
        End If
    End Sub

    Private Sub cmdConsulta_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles cmdConsulta.MouseDown
        '****************************************************************************************
        ' ATENÇÃO : FAVOR NÃO COLOCAR NESTE EVENTO NENHUNA CODIFICAÇÃO, POIS É PERIGOSO QUANDO
        ' O USUARIO ESTA' NA SESSAO TERMINAL SERVER E PRESSIONA AO MESMO TEMPO O MOUSE E O TECLADO.
        '****************************************************************************************
    End Sub

    ''' <summary>
    ''' Form_Paint turns on KeyPreview, so every key typed on the form passes through here. For
    ''' CPcetil the buffer follows the letters r-e-l-a-t-o. Each expected letter moves it one step,
    ''' and any other key empties it, except "r", which restarts at "r     ". After the final "o"
    ''' the buffer goes back to empty.
    ''' </summary>
    Private Sub Form_KeyPress(ByRef KeyAscii As Short) Handles Me.KeyPress
        If SISTEMA_ENTRADA = "CPcetil" Then
            ' KeyAscii is compared with Asc of lowercase letters, so only lowercase keystrokes
            ' advance the sequence. For example, "R" is 82 while Asc("r") is 114.
            If locChamaConfRel.Value = "relat " And KeyAscii = Asc("o") Then
                locChamaConfRel.Value = ""
            ElseIf locChamaConfRel.Value = "rela  " And KeyAscii = Asc("t") Then
                locChamaConfRel.Value = "relat "
            ElseIf locChamaConfRel.Value = "rel   " And KeyAscii = Asc("a") Then
                locChamaConfRel.Value = "rela  "
            ElseIf locChamaConfRel.Value = "re    " And KeyAscii = Asc("l") Then
                locChamaConfRel.Value = "rel   "
            ElseIf locChamaConfRel.Value = "r     " And KeyAscii = Asc("e") Then
                locChamaConfRel.Value = "re    "
            ElseIf KeyAscii = Asc("r") Then
                locChamaConfRel.Value = "r     "
            Else
                locChamaConfRel.Value = ""
            End If
        End If
        ' The same stepping for ORcetil, but with the letters c-e-t-i-l, and comparing the
        ' character from Chr6 instead of the code.
        If SISTEMA_ENTRADA = "ORcetil" Then
            If (locChamaConfRel.Value = "ceti  " And VBLibrary.VB6VariantMethods.Chr6(KeyAscii) = "l") Then
                locChamaConfRel.Value = ""
            ElseIf (locChamaConfRel.Value = "cet   " And VBLibrary.VB6VariantMethods.Chr6(KeyAscii) = "i") Then
                locChamaConfRel.Value = "ceti  "
            ElseIf (locChamaConfRel.Value = "ce    " And VBLibrary.VB6VariantMethods.Chr6(KeyAscii) = "t") Then
                locChamaConfRel.Value = "cet   "
            ElseIf (locChamaConfRel.Value = "c     " And VBLibrary.VB6VariantMethods.Chr6(KeyAscii) = "e") Then
                locChamaConfRel.Value = "ce    "
            ElseIf VBLibrary.VB6VariantMethods.Chr6(KeyAscii) = "c" Then
                locChamaConfRel.Value = "c     "
            Else
                locChamaConfRel.Value = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the form up for one of two modes: a single date read from the parameter table of the
    ''' running system, or a date per UG and group. Both paths then place the form, apply help ids
    ''' and button permissions, and set the clear flag for the first paint.
    ''' </summary>
    Private Sub Form_Load() Handles Me.Load
        ' In single-date mode the UG and group controls are hidden. The date field is moved up and
        ' the form shrunk to fit.
        If glbidDataMovtoGrupoUG = False Then
            cmdConsulta.Visible = False
            mskcdUG.Visible = False
            lbldsUnidadeGestora.Visible = False
            lblGrupo.Visible = False
            cmbGrupo.Visible = False
            mskdtMovimento.Top = 660
            Me.Height = 1560
            Me.Width = 6165

            ' Each system keeps its date in its own parameter table: CPcetil in
            ' ParametrosMovimento.dtMovimento, STcetil in
            ' ParametrosTesouraria.dtMovimentoTesouraria, ORcetil in
            ' ParametrosOrcamento.dtMovimentoOrcamento. Any other SISTEMA_ENTRADA value keeps the
            ' current glbDtMovimento.
            If SISTEMA_ENTRADA = "CPcetil" Then
                glbSQL = "Select dtMovimento from ParametrosMovimento"
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpParametrosMovimento) Then
                    Exit Sub
                Else
                    If Not snpParametrosMovimento.EOF Then
                        glbDtMovimento = snpParametrosMovimento.Fields("dtMovimento").Value
                    End If
                    snpParametrosMovimento.Close()
                End If
            ElseIf SISTEMA_ENTRADA = "STcetil" Then
                glbSQL = "Select dtMovimentoTesouraria from ParametrosTesouraria"
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpParametrosMovimento) Then
                    Exit Sub
                Else
                    If Not snpParametrosMovimento.EOF Then
                        glbDtMovimento = snpParametrosMovimento.Fields("dtMovimentoTesouraria").Value
                    End If
                    snpParametrosMovimento.Close()
                End If
            ElseIf SISTEMA_ENTRADA = "ORcetil" Then
                glbSQL = "Select dtMovimentoOrcamento from ParametrosOrcamento"
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpParametrosMovimento) Then
                    Exit Sub
                Else
                    If Not snpParametrosMovimento.EOF Then
                        glbDtMovimento = snpParametrosMovimento.Fields("dtMovimentoOrcamento").Value
                    End If
                    snpParametrosMovimento.Close()
                End If
            End If

            ' Shows glbDtMovimento as day/month/year, whether it was just loaded or kept from
            ' before.
            mskdtMovimento.Text = VBLibrary.VB6Methods.Format6(glbDtMovimento, "dd/mm/yyyy")
        Else
            cmbGrupo.AddItem("1-Emissões/Anulações")
            cmbGrupo.AddItem("2-Liquidações/Estornos")
            cmbGrupo.AddItem("3-Pagamentos/Estornos")
            cmbGrupo.AddItem("4-Arrecadações/Restituições e respectivos estornos")
            cmbGrupo.AddItem("5-Lançamentos Contábeis/Estornos")
            cmbGrupo.AddItem("6-Conciliação Bancária")
            cmbGrupo.AddItem("9-Todos")
            cmbGrupo.ListIndex = 0

            ' Only when DataMovimentoUG has no rows at all does this reload glbDtMovimento from
            ' ParametrosMovimento and preset the UG to the creation UG, loading its group object.
            glbSQL = "SELECT * FROM DataMovimentoUG"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Exit Sub
            Else
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    glbSQL = "Select dtMovimento from ParametrosMovimento"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                        Exit Sub
                    Else
                        If Not glbSnapShot.EOF Then
                            glbDtMovimento = glbSnapShot.Fields("dtMovimento").Value
                        End If
                        glbSnapShot.Close()
                    End If
                    '*** carregar unidade Gestora ***
                    mskcdUG.Text = glbCdUgCriacao
                    mskcdUG.Description = glbdsUGCriacao
                    clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdUG.Text
                    Call clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)
                End If
            End If
        End If

        'TOPO e ESQUERDA DA TELA
        Me.Top = (VisualBasic6_Support.Screen6.Height - Me.Height) / 8
        Me.Left = (VisualBasic6_Support.Screen6.Width - Me.Width) / 2
        ' One-shot flag that the first Form_Paint consumes to clear the form.
        Me.Tag = "#LIMPAR#"

        Call subPoeHelpContexIdObjetos(Me)

        '*** acertar permissão dos botões ***
        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)

        Call supTornaLabelTransparente(Me)
    End Sub

    Private Sub Form_Paint() Handles Me.Paint
        ' The Tag is reset before clearing so the clear runs only on the first paint; later
        ' repaints keep what the user typed. KeyPreview is switched on here for Form_KeyPress.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            Call supLimpaForm(Me)
            Me.KeyPreview = True
        End If
    End Sub

    ''' <summary>
    ''' Resets the fields for a new entry. In per-UG mode, a permission of 9999 lets the user pick
    ''' any UG, so the creation UG is proposed. Otherwise the user's own UG is set (e.g. 12 becomes
    ''' "0012"). The group object is reloaded so query filters match the UG shown. In single-date
    ''' mode only focus is moved.
    ''' </summary>
    Private Sub limpa_form()
        If glbidDataMovtoGrupoUG Then
            cmdConsulta.Enabled = True
            If glbPermissaoUG = 9999 Then
                mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbCdUgCriacao, "0000")
                lbldsUnidadeGestora.Caption = glbdsUGCriacao
            Else
                mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbPermissaoUG, "0000")
                lbldsUnidadeGestora.Caption = glbdsPermissaoUG
            End If

            clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdUG.Text
            Call clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

            Call supVoltaCampo(mskcdUG)
            cmbGrupo.ListIndex = 0
            mskdtMovimento.Text = ""
        Else
            Call supVoltaCampo(mskdtMovimento)
        End If
    End Sub

    ''' <summary>
    ''' In per-UG mode, closing is refused until every UG below 9000 has DataMovimentoUG rows. For
    ''' institution type 1, only UGs with idFormaContabilizacao = 1 are checked. A UG with no rows,
    ''' or with fewer than 6 rows (e.g. only groups 1 to 5), disables Grava, shows a warning,
    ''' returns focus to the UG field and sets Cancel.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles Me.QueryUnload
        If glbidDataMovtoGrupoUG Then
            glbSQL = "SELECT cdUnidadeGestora FROM UnidadeGestora "
            glbSQL = glbSQL + " WHERE cdUnidadeGestora < 9000"
            If glbTipoInstituicao = 1 Then
                glbSQL = glbSQL + " AND idFormaContabilizacao = 1"
            End If
            glbSQL = glbSQL + " ORDER BY cdUnidadeGestora"

            ' If the UG list cannot be opened, the sub exits without setting Cancel, so the form
            ' closes.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpUG) Then Exit Sub

            '*** verificar se data de movimento está correta ***
            While Not snpUG.EOF
                '*** verificar data de movimento ***
                glbSQL = "SELECT cdUnidadeGestora, cdGrupoMovimento FROM DataMovimentoUG "
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpUG.Fields("cdUnidadeGestora").Value
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                If glbSnapShot.EOF Then
                    sbbButtonBar.ButtonEnabled("Grava") = False
                    supSMsgBox("Cadastre as datas para a unidade gestora " & snpUG.Fields("cdUnidadeGestora").Value & "!", vbOKOnly + vbExclamation)
                    glbSnapShot.Close()
                    snpUG.Close()
                    Call supVoltaCampo(mskcdUG)
                    ' Both recordsets are closed before leaving early, because the loop's normal
                    ' close further down is skipped.
                    Cancel = True
                    Exit Sub
                Else
                    If glbSnapShot.RecordCount < 6 Then
                        sbbButtonBar.ButtonEnabled("Grava") = False
                        supSMsgBox("Existem grupos de movimento sem cadastramento de data!", vbOKOnly + vbExclamation)
                        glbSnapShot.Close()
                        snpUG.Close()
                        Call supVoltaCampo(mskcdUG)
                        Cancel = True
                        Exit Sub
                    End If
                End If
                glbSnapShot.Close()
                snpUG.MoveNext()
            End While
            snpUG.Close()
        End If
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        ' Hides the form and drops the reference to the group object. The next New creates a fresh
        ' one.
        Me.Hide()
        clsGrupoUnidadeGestora = Nothing
    End Sub

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        Try
            ' The lookup button delegates to the group object, which fills mskcdUG with the chosen
            ' UG. Any exception is shown with the translated error text, plus the line from Erl
            ' when one is set.
            Call clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")

        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: mskcdUG_ClickButton" & vbNewLine & vbNewLine & _
                       vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbNewLine & "Linha: " & Erl, ""), vbCritical)
        End Try
    End Sub

    Private Sub mskcdUG_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdUG.KeyDown
        ' KeyCode 113 is F2. Focus goes to cmdConsulta before its Value is set, because
        ' cmdConsulta_Click only runs the lookup when the button is the active control.
        If KeyCode = 113 Then
            Call supVoltaCampo(cmdConsulta)
            cmdConsulta.Value = True
        End If
    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        Try
            ' The UG is checked through the group object first. Only a valid UG is then checked
            ' against the user's permission: with permission 12, typing 0013 is rejected and focus
            ' returns to the field. A permission of 9999 skips the check.
            If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then
                If glbPermissaoUG <> 9999 Then
                    If Val(mskcdUG.Text) <> glbPermissaoUG Then
                        supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbOKOnly + vbInformation)
                        Call supVoltaCampo(mskcdUG)
                    End If
                End If
            End If

        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: mskcdUG_LostFocus" & vbNewLine & vbNewLine & _
                       vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbNewLine & "Linha: " & Erl, ""), vbCritical)
        End Try
    End Sub

    Private Sub mskdtMovimento_ButtonClick() Handles mskdtMovimento.ButtonClick
        ' The calendar opens on the last validated date. It is placed level with the field and to
        ' its right, using the form's screen position.
        glbDtCalendario = locdtMovimento
        glbTopCalendario = mskdtMovimento.Top + Me.Top + 1350
        glbLeftCalendario = mskdtMovimento.Left + mskdtMovimento.Width + Me.Left + 100
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If

        ' The calendar is shown modally, so execution waits here until it closes and
        ' glbDtCalendario holds the choice.
        Call CPGeral.frmCalendario.Show(1)

        ' Only a real date is copied back. The TAB keystroke then leaves the field, so
        ' mskdtMovimento_Leave validates the picked date.
        If VBLibrary.VB6Methods.IsDate6(glbDtCalendario) Then
            mskdtMovimento.Text = glbDtCalendario
            Call modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Validates the typed date in a fixed order, and each failure refocuses the field: it must
    ''' parse into locdtMovimento, not fall after glbDataExpiracao, keep the year of glbDtMovimento,
    ''' and, if it is earlier than the comparison date, be confirmed by the user.
    ''' </summary>
    Private Sub mskdtMovimento_Leave() Handles mskdtMovimento.Leave
        If supValidaCampo(mskdtMovimento) Then
            If supCampoPreenchido(mskdtMovimento) Then
                If Not supValidaData(mskdtMovimento, locdtMovimento) Then
                    '*** data Invalida **
                    Call supVoltaCampo(mskdtMovimento)
                    Exit Sub
                End If

                ' DateDiff6("d", a, b) gives b minus a in days. If the new date is 3 days past the
                ' expiry date the result is -3, and the date is refused.
                If VBLibrary.VB6VariantMethods.DateDiff6("d", locdtMovimento, glbDataExpiracao) < 0 Then
                    supSMsgBox("M1600 - Data do Movimento maior que Data Expiração", vbOKOnly + vbExclamation)
                    Call supVoltaCampo(mskdtMovimento)
                    Exit Sub
                End If

                '*** verificar se mudar ano ***
                If VBLibrary.VB6VariantMethods.DateDiff6("yyyy", locdtMovimento, glbDtMovimento) <> 0 Then
                    supSMsgBox("Ano do Movimento não poderá ser diferente do exercício contábil!", vbOKOnly + vbExclamation)
                    Call supVoltaCampo(mskdtMovimento)
                    Exit Sub
                End If

                ' By default the new date is compared with the global movement date. In per-UG
                ' mode it is compared instead with the stored date of the selected group for the
                ' first UG in the filter, when such a row exists.
                Dim locDtComparação As Date
                locDtComparação = glbDtMovimento

                If glbidDataMovtoGrupoUG Then
                    '*** verificar data de movimento dentro do grupo de movimento data de INICIO ***
                    glbSQL = "SELECT dtMovimento FROM DataMovimentoUG"
                    glbSQL = glbSQL & " WHERE cdGrupoMovimento = " & cmbGrupo.ListIndex + 1
                    If Not clsGrupoUnidadeGestora.Consolidado Then
                        glbSQL = glbSQL & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If
                    glbSQL = glbSQL & " ORDER BY cdUnidadeGestora, cdGrupoMovimento"

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                    If Not glbSnapShot.EOF Then
                        locDtComparação = VBLibrary.VB6Methods.Format6(glbSnapShot.Fields("dtMovimento").Value, "DD/MM/YYYY")
                    End If
                    glbSnapShot.Close()
                End If

                ' A positive result means the new date is earlier than the comparison date.
                ' Answering No restores the text of glbDtMovimento, not the group's stored date.
                If VBLibrary.VB6VariantMethods.DateDiff6("d", locdtMovimento, locDtComparação) > 0 Then
                    If supFMsgBox("Data Anterior, Confirma?", vbQuestion + vbYesNo, 0) = vbNo Then
                        mskdtMovimento.Text = VBLibrary.VB6Methods.Format6(glbDtMovimento, "dd/mm/yyyy")
                        Call supVoltaCampo(mskdtMovimento)
                        Exit Sub
                    End If
                End If
                ' Once a date is accepted, the lookup button is disabled. limpa_form enables it
                ' again.
                cmdConsulta.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves the date in a fixed sequence: required-field and permission checks, re-parse the date,
    ''' enable the error handler, check authorization, begin a transaction and lock against other
    ''' users, write, then back up, commit and refresh the exercise data.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        VBLibrary.VB6Methods.DoEvents6()

        'Valida Campos Obrigatórios.
        If Not supPermiteGravacao(Me, False, True) OrElse
           Not supCampoPreenchido(mskdtMovimento) Then
            Exit Sub
        End If

        ' The date is parsed again here because Grava can be clicked without leaving the date
        ' field, so locdtMovimento might not reflect the text.
        If Not supValidaData(mskdtMovimento, locdtMovimento) Then
            '*** data Invalida **
            Call supVoltaCampo(mskdtMovimento)
            Exit Sub
        End If

' From here on, runtime errors jump to Trata_Erro2, which rolls back the transaction and shows the
' system messages.
On Error GoTo Trata_Erro2    'Ative o tratamento de erro local nesta rotina, pois ela pode
        'informar erros pertencentes ao BD e à Lógica do Programa. 

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

        Call sugBeginTrans()

        Call SugBloqueiaAcessoMultiUsuario()

        'verificar data de movimento
        If glbidDataMovtoGrupoUG Then
            glbFuncao = Me.Caption
            glbServico = "Alteração: UG: " & Val(mskcdUG.Text) & Space(1) & "Grupo: " & If(cmbGrupo.ListIndex <> 6, cmbGrupo.Text, "Todos") & Space(1) & "Data: " & VBLibrary.VB6Methods.Format6(locdtMovimento, "DD/MM/YYYY")
            If Not funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "A") Then Exit Sub

            ' A UG code of 9000 or more makes the date apply to every UnidadeGestora row, limited
            ' to the group's UGs unless the group is consolidated. Below 9000, only the typed UG
            ' is written.
            If Val(mskcdUG.Text) >= 9000 Then
                'gravar data para todas unidades gestoras ***
                glbSQL = "SELECT cdUnidadeGestora FROM UnidadeGestora "
                If Not clsGrupoUnidadeGestora.Consolidado Then
                    glbSQL = glbSQL + " WHERE cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpUG) Then Exit Sub

                While Not snpUG.EOF
                    ' A leading "9" in the combo text means all groups. Groups 1 to 6 are each
                    ' upserted: the row is selected first, inserted if missing, and updated
                    ' otherwise.
                    If Val(Mid(cmbGrupo.Text, 1, 1)) = 9 Then
                        locContador = 1
                        While locContador <> 7
                            '*** verificar data de movimento ***
                            glbSQL = "SELECT * FROM DataMovimentoUG"
                            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpUG.Fields("cdUnidadeGestora").Value
                            glbSQL = glbSQL & " AND cdGrupoMovimento = " & locContador
                            glbSQL = glbSQL & " ORDER BY cdUnidadeGestora, cdGrupoMovimento"
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpParametrosMovimento) Then Exit Sub
                            If snpParametrosMovimento.EOF Then
                                'inclusão DataMovimento
                                glbSQL = "INSERT INTO DataMovimentoUG (cdUnidadeGestora, cdGrupoMovimento, dtMovimento) "
                                glbSQL = glbSQL & "VALUES ("
                                glbSQL = glbSQL & snpUG.Fields("cdUnidadeGestora").Value
                                glbSQL = glbSQL & ", " & locContador
                                ' Dates are written as Jet #MM/DD/YYYY# literals, so the month
                                ' comes first even though the form shows day/month/year.
                                glbSQL = glbSQL & ", #" & VBLibrary.VB6Methods.Format6(locdtMovimento, "MM/DD/YYYY") & "#"
                                glbSQL = glbSQL & ")"
                                ' Insert and update statements are also run through
                                ' supCreateRecordset, with the Dynaset type.
                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                                    snpUG.Close()
                                    Exit Sub
                                End If
                            Else
                                'update DataMovimento
                                glbSQL = "UPDATE DataMovimentoUG SET"
                                glbSQL = glbSQL & " dtMovimento = #" & VBLibrary.VB6Methods.Format6(locdtMovimento, "MM/DD/YYYY") & "#"
                                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpUG.Fields("cdUnidadeGestora").Value
                                glbSQL = glbSQL & " AND cdGrupoMovimento = " & locContador
                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                                    Call sugRollback()
                                    snpParametrosMovimento.Close()
                                    Exit Sub
                                End If
                            End If
                            locContador += 1
                            snpParametrosMovimento.Close()
                        End While
                    Else
                        '*** verificar data de movimento ***
                        glbSQL = "SELECT * FROM DataMovimentoUG"
                        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpUG.Fields("cdUnidadeGestora").Value
                        glbSQL = glbSQL & " AND cdGrupoMovimento = " & cmbGrupo.ListIndex + 1
                        glbSQL = glbSQL & " ORDER BY cdUnidadeGestora, cdGrupoMovimento"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpParametrosMovimento) Then Exit Sub
                        If snpParametrosMovimento.EOF Then
                            'inclusão DataMovimento
                            glbSQL = "INSERT INTO DataMovimentoUG (cdUnidadeGestora, cdGrupoMovimento, dtMovimento) "
                            glbSQL = glbSQL & "VALUES ("
                            glbSQL = glbSQL & snpUG.Fields("cdUnidadeGestora").Value
                            glbSQL = glbSQL & ", " & cmbGrupo.ListIndex + 1
                            glbSQL = glbSQL & ", #" & VBLibrary.VB6Methods.Format6(locdtMovimento, "MM/DD/YYYY") & "#"
                            glbSQL = glbSQL & ")"
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                                snpUG.Close()
                                snpParametrosMovimento.Close()
                                Exit Sub
                            End If
                        Else
                            'update DataMovimento
                            glbSQL = "UPDATE DataMovimentoUG SET"
                            glbSQL = glbSQL & " dtMovimento = #" & VBLibrary.VB6Methods.Format6(locdtMovimento, "MM/DD/YYYY") & "#"
                            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpUG.Fields("cdUnidadeGestora").Value
                            glbSQL = glbSQL & " AND cdGrupoMovimento = " & cmbGrupo.ListIndex + 1
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                                snpUG.Close()
                                snpParametrosMovimento.Close()
                                Exit Sub
                            End If
                        End If
                        snpParametrosMovimento.Close()
                    End If
                    snpUG.MoveNext()
                End While
                snpUG.Close()
            Else
                '*** verificar se grupo é igual 9 ###
                If Val(Mid(cmbGrupo.Text, 1, 1)) = 9 Then
                    locContador = 1
                    While locContador <> 7
                        '*** verificar data de movimento ***
                        glbSQL = "SELECT * FROM DataMovimentoUG"
                        glbSQL = glbSQL + " WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)
                        glbSQL = glbSQL & " AND cdGrupoMovimento = " & locContador
                        glbSQL = glbSQL & " ORDER BY cdGrupoMovimento"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpParametrosMovimento) Then Exit Sub
                        If snpParametrosMovimento.EOF Then
                            'inclusão DataMovimento
                            glbSQL = "INSERT INTO DataMovimentoUG (cdUnidadeGestora, cdGrupoMovimento, dtMovimento) "
                            glbSQL = glbSQL & "VALUES ("
                            glbSQL = glbSQL & Val(mskcdUG.Text)
                            glbSQL = glbSQL & ", " & locContador
                            glbSQL = glbSQL & ", #" & VBLibrary.VB6Methods.Format6(locdtMovimento, "MM/DD/YYYY") & "#"
                            glbSQL = glbSQL & ")"
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                                snpParametrosMovimento.Close()
                                Exit Sub
                            End If
                        Else
                            'update DataMovimento
                            glbSQL = "UPDATE DataMovimentoUG SET"
                            glbSQL = glbSQL & " dtMovimento = #" & VBLibrary.VB6Methods.Format6(locdtMovimento, "MM/DD/YYYY") & "#"
                            glbSQL = glbSQL + " WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)
                            glbSQL = glbSQL & " AND cdGrupoMovimento = " & locContador
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                                Call sugRollback()
                                snpParametrosMovimento.Close()
                                Exit Sub
                            End If
                        End If
                        locContador += 1
                        snpParametrosMovimento.Close()
                    End While
                Else
                    '*** verificar data de movimento ***
                    glbSQL = "SELECT * FROM DataMovimentoUG"
                    glbSQL = glbSQL + " WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)
                    glbSQL = glbSQL & " AND cdGrupoMovimento = " & cmbGrupo.ListIndex + 1
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpParametrosMovimento) Then Exit Sub
                    If snpParametrosMovimento.EOF Then
                        'inclusão DataMovimento
                        glbSQL = "INSERT INTO DataMovimentoUG (cdUnidadeGestora, cdGrupoMovimento, dtMovimento) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & Val(mskcdUG.Text)
                        glbSQL = glbSQL & ", " & cmbGrupo.ListIndex + 1
                        glbSQL = glbSQL & ", #" & VBLibrary.VB6Methods.Format6(locdtMovimento, "MM/DD/YYYY") & "#"
                        glbSQL = glbSQL & ")"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                            snpParametrosMovimento.Close()
                        End If
                    Else
                        'update DataMovimento
                        glbSQL = "UPDATE DataMovimentoUG SET"
                        glbSQL = glbSQL & " dtMovimento = #" & VBLibrary.VB6Methods.Format6(locdtMovimento, "MM/DD/YYYY") & "#"
                        glbSQL = glbSQL + " WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)
                        glbSQL = glbSQL & " AND cdGrupoMovimento = " & cmbGrupo.ListIndex + 1
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                            Call sugRollback()
                            snpParametrosMovimento.Close()
                            Exit Sub
                        End If
                    End If
                    snpParametrosMovimento.Close()
                End If
            End If
        Else
            ' Single-date mode: the change is logged, and then the date is applied through
            ' fugAtualizaDataMovimento.
            glbFuncao = Me.Caption
            glbServico = "Alteração: " & VBLibrary.VB6Methods.Format6(locdtMovimento, "DD/MM/YYYY")
            If Not funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "A") Then
                GoTo Trata_Erro2
            End If

            ' If the new date is earlier than the current global date, glbDtMovimento is first set
            ' to the day before the new date. For a global date 10 days after the new one, it
            ' becomes the new date minus 1, before the update routine runs.
            If VBLibrary.VB6VariantMethods.DateDiff6("d", locdtMovimento, glbDtMovimento) > 0 Then
                glbDtMovimento = VBLibrary.VB6VariantMethods.DateAdd6("d", -1, locdtMovimento)
            End If

            'verificar se mudar data de movimento. 
            'Caso deu erro na atualização já executa o rollback e msg de erro em algumas funções
            If Not fugAtualizaDataMovimento(locdtMovimento) Then
                ' A failed update goes to the error handler, which rolls back and shows the queued
                ' messages.
                GoTo Trata_Erro2
            End If
        End If

        ' The backup step and the commit are reached only when no earlier step exited or jumped to
        ' the handler.
        Call supViabilizaBackup()
        Call sugCommitTrans()

        Call subPreencherExercicio()

        sbbButtonBar.ButtonEnabled("Grava") = False

        ' Per-UG mode stays open and resets for the next UG or group. Single-date mode confirms
        ' success and closes the form.
        If glbidDataMovtoGrupoUG Then
            Call limpa_form()
        Else
            Call supSMsgBox("Os dados foram gravados com sucesso.", vbOKOnly + vbInformation)
            ' 'supFechaForm2 - Procedimento que fecha o form. Caso esteja sendo chamado via SISTEMA,
            ' 'não aplica a CurrentProduct generica
            Call supFechaForm2(Me)
        End If

        ' Keeps the success path from falling into the error handler below.
        Exit Sub

        'trata o erro do banco
Trata_Erro2:
        ' Rolls back everything written since sugBeginTrans, then reports the error through the
        ' shared message routine.
        Call sugRollback()

        Call sugTrataMensagensSistema()
    End Sub

    ''' <summary>
    ''' Clears the form through limpa_form. In single-date mode, an empty date field is then filled
    ''' with "01/01/" plus the year of glbDtMovimento.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Call limpa_form()

        If (Not glbidDataMovtoGrupoUG) And (mskdtMovimento.Text = "") Then
            mskdtMovimento.Text = VBLibrary.VB6Methods.Format6("01/01/" + VBLibrary.VB6Methods.Str6(Year(glbDtMovimento)), "dd/mm/yyyy")
        End If

    End Sub
#End Region
End Class
