' Adds a "TCE" tab to the host contract form at runtime and keeps its three fields (two checkboxes
' and a situation combo) in step with the TCMG_FUNCIONARIO row keyed by CD_MATRICULA and
' SQ_CONTRATO. Init must run first, because it builds the tab and the controls that every other
' member reads or writes. Ler loads the row into the controls, Gravar inserts or updates it, and
' Excluir deletes it. Evento reacts to host-form events by enabling or clearing the checkboxes.
' The sala-de-aula box depends on EH_Cargo_Professor, and the pension box on the host's situação
' funcional being 3; Gravar writes NULL for whichever condition fails.
Imports GP.Dominio
Imports GP.DAO
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.DAO

Friend Class clsTriggerTCEMGRegEmpregado
    Implements ITriggerTCE
    Private Const HEIGHT_CAMPOS_CUSTOM As Int16 = 400

    ''' <summary>
    ''' These controls stay Nothing until Init creates them on the new tab, so Evento, Ler, Gravar
    ''' and LimparForm all depend on Init having been called.
    ''' </summary>
    Private WithEvents chkSalaDeAulaTCE As VB6CheckBox
    Private WithEvents chkPensaoNatPrev As VB6CheckBox
    Private WithEvents cboInSituacaoFuncional As VB6ComboBox
    Private WithEvents lblInSituacaoFuncional As VB6Label

    Private WithEvents picTCE As TabPage
    Private WithEvents SSTabContrato As VB6SSTab

    ''' <summary>
    ''' Holds the host form so Critica can look up the host's own controls by name after Init
    ''' returns.
    ''' </summary>
    Private WithEvents FORM_ME As VB6Form
    Private containerIndex As clsContainer


    Public Sub clsTriggerTCE_IncluirNovaAba(ByVal parArrayTabs As String())
    End Sub

    Public Function HeightCamposTCE() As Int16 Implements ITriggerTCE.HeightCamposTCE
        Return 0
    End Function

    ''' <summary>
    ''' Appends one tab to the host SSTab, places the controls on that tab's page, then selects the
    ''' first tab again.
    ''' </summary>
    Public Sub Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init

        FORM_ME = parForm

        SSTabContrato = parForm.Controls6("SSTab1")

        With SSTabContrato
            ' Grows both the tab count and the tabs per row by one; with 7 existing tabs, both
            ' become 8, and the new tab gets index 7.
            Dim qtdTabsPerRow As Int16 = .Tabs
            .TabsPerRow = qtdTabsPerRow + 1
            .Tabs = qtdTabsPerRow + 1
            .TabCaption(qtdTabsPerRow) = "TCE"
            ' The new tab is selected only so that SelectedTab on the next line returns its page
            ' as the parent for the added controls.
            .Tab = qtdTabsPerRow
        End With


        picTCE = SSTabContrato.SelectedTab

        chkSalaDeAulaTCE = parForm.Controls6.Add("VB.CheckBox", "SalaDeAulaTCE", picTCE)
        With chkSalaDeAulaTCE
            .Top = 300
            .Left = 150
            .Width = 4000
            .Enabled = True
            .Visible = True
            .Caption = "Não exerce atividade em sala de aula:"
            .Alignment = 1
        End With

        chkPensaoNatPrev = parForm.Controls6.Add("VB.CheckBox", "PensaoNatPrev", picTCE)
        With chkPensaoNatPrev
            .Top = 680
            .Left = 150
            .Width = 4000
            .Enabled = True
            .Visible = True
            .Caption = "Pensão Previdenciária por Morte:"
            .Alignment = 1
        End With

        lblInSituacaoFuncional = parForm.Controls6.Add("VB.Label", "lblInSituacaoFuncional", picTCE)
        With lblInSituacaoFuncional
            .Top = 1060
            .Left = 150
            .Width = 3750
            .Enabled = True
            .Visible = True
            .Text = "Situação Funcional:"
            .Alignment = 1
        End With

        cboInSituacaoFuncional = parForm.Controls6.Add("VB.ComboBox", "cboInSituacaoFuncional", picTCE)
        With cboInSituacaoFuncional
            .Top = 1060
            .Left = 3950
            .Width = 4000
            .Enabled = True
            .Visible = True
            ' Each item's ItemData equals its list position (blank = 0 through "Perda da Condição
            ' de Beneficiário" = 9), so the stored code and SelectedIndex are interchangeable.
            .Style = 2
            .AddItem("")
            .ItemData(.NewIndex) = 0
            .AddItem("Inativo/Reformado")
            .ItemData(.NewIndex) = 1
            .AddItem("Ativo")
            .ItemData(.NewIndex) = 2
            .AddItem("Pensionista")
            .ItemData(.NewIndex) = 3
            .AddItem("Reserva Remunerada")
            .ItemData(.NewIndex) = 4
            .AddItem("Demitido")
            .ItemData(.NewIndex) = 5
            .AddItem("Exonerado")
            .ItemData(.NewIndex) = 6
            .AddItem("Término de Contrato")
            .ItemData(.NewIndex) = 7
            .AddItem("Óbito")
            .ItemData(.NewIndex) = 8
            .AddItem("Perda da Condição de Beneficiário")
            .ItemData(.NewIndex) = 9
        End With

        SSTabContrato.Tab = 0

    End Sub

    ''' <summary>
    ''' Dispatches on the EVENTO name sent by the host form; any other event name is ignored.
    ''' </summary>
    Public Sub Evento(ByVal parParametros As clsContainer) Implements ITriggerTCE.Evento
        Select Case parParametros.FieldByName("EVENTO").AsString
            Case "mskCdCargo_LostFocus"
                ' The checkbox is enabled only for cargos whose lookup returns True, and it is
                ' unchecked whenever it is disabled.
                Me.chkSalaDeAulaTCE.Enabled = EH_Cargo_Professor(Val(parParametros.FieldByName("CdCargo").Value))
                If Not Me.chkSalaDeAulaTCE.Enabled Then
                    Me.chkSalaDeAulaTCE.Value = False
                End If

            Case "cboSituacaoFuncional_Leave"
                ' The pension checkbox is enabled only when the host's situação funcional is 3,
                ' and it is cleared otherwise.
                Me.chkPensaoNatPrev.Enabled = parParametros.Fields("inSituacaoFuncional").AsInteger = 3
                If Not Me.chkPensaoNatPrev.Enabled Then
                    Me.chkPensaoNatPrev.Value = False
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Fills the tab from the stored row and then recomputes which checkboxes are enabled from the
    ''' host's current cargo and situação.
    ''' </summary>
    Public Sub Ler(ByVal parParametros As clsContainer) Implements ITriggerTCE.Ler

        Dim rstDadosTCE As New clsContainer
        Dim strSQL As String = "SELECT * "
        strSQL &= " FROM TCMG_FUNCIONARIO "
        ' Val turns a non-numeric matrícula into 0, so the query then matches no row instead of
        ' failing.
        strSQL &= " WHERE CD_MATRICULA = " & Val(parParametros.FieldByName("CdMatricula").AsString)
        strSQL &= " AND SQ_CONTRATO = " & Val(parParametros.FieldByName("SqContrato").AsString)

        rstDadosTCE.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC)

        ' Clearing first means a contract with no stored row shows an unchecked, blank tab, not
        ' the previous contract's values.
        LimparForm()
        If rstDadosTCE.Count > 0 Then
            ' Any nonzero value counts as True, so only nonzero flags are copied; zero or NULL
            ' leaves the cleared state.
            If rstDadosTCE.Fields("IN_SALA_DE_AULA").AsInteger Then
                Me.chkSalaDeAulaTCE.Value = rstDadosTCE.Fields("IN_SALA_DE_AULA").AsInteger
            End If
            If rstDadosTCE.Fields("IN_PENSAO_NAT_PREVIDENCIARIA").AsInteger Then
                Me.chkPensaoNatPrev.Value = rstDadosTCE.Fields("IN_PENSAO_NAT_PREVIDENCIARIA").AsInteger
            End If
            ' Because ItemData mirrors position, a stored code of 3 selects "Pensionista".
            Me.cboInSituacaoFuncional.SelectedIndex = rstDadosTCE.Fields("IN_SITUACAO_FUNCIONAL").AsInteger
        End If

        ' These run even when no row exists, so the enabled state always follows the host form
        ' rather than the database.
        Me.chkSalaDeAulaTCE.Enabled = EH_Cargo_Professor(Val(parParametros.FieldByName("CdCargo").Value))

        Me.chkPensaoNatPrev.Enabled = parParametros.FieldByName("inSituacaoFuncional").AsInteger = 3

    End Sub

    ''' <summary>
    ''' Returns True only when the cargo row exists and its TP_REQ_TCMG equals 3; a failed query or
    ''' a missing row gives False.
    ''' </summary>
    Private Function EH_Cargo_Professor(parCdCargo As Int16) As Boolean
        Dim SgSQL As String = "Select TP_REQ_TCMG FROM TCMG_CARGO_GP Where CD_CARGO_GP = " & CInt(parCdCargo)
        Dim retorno As Boolean = False
        Dim RsCargo As DAORecordset
        If Not supConsultaSQL(SgSQL, 0, glbDatabaseEmpresaODBC, RsCargo) Then
            retorno = False
        Else
            If RsCargo.EOF = False Then
                retorno = RsCargo("TP_REQ_TCMG").Value = 3
            End If
            RsCargo.Close()
        End If
        Return retorno
    End Function


    ''' <summary>
    ''' Returns True after the SQL runs. It returns False if the existence check fails, if the write
    ''' fails, or if a runtime error jumps to Trata_Erro.
    ''' </summary>
    Public Function Gravar(ByVal parIncluir As Boolean, ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.Gravar
        Dim SQLAux As String = ""
        Dim RsAux As DAORecordset
        On Error GoTo Trata_Erro

        Gravar = True

        'Verifica se já existe dados inseridos para serem atualizados
        'caso contrário será feito o insert
        SQLAux = "SELECT * "
        SQLAux &= " FROM TCMG_FUNCIONARIO "
        SQLAux &= " WHERE CD_MATRICULA = " & Val(parParametros.FieldByName("CdMatricula").AsString)
        SQLAux &= " AND SQ_CONTRATO = " & Val(parParametros.FieldByName("SqContrato").AsString)

        If Not supConsultaSQL(SQLAux, 0, glbDatabaseEmpresaODBC, RsAux) Then
            ' Resets the mouse pointer before leaving, because no later step runs on this path.
            VB6Methods.Screen6.MousePointer = 0
            Gravar = False
            Exit Function
        End If

        If RsAux.EOF = True Then
            SQLAux = "INSERT INTO TCMG_FUNCIONARIO "
            SQLAux &= "   (CD_MATRICULA "
            SQLAux &= "   ,SQ_CONTRATO "
            SQLAux &= "   ,IN_SALA_DE_AULA "
            SQLAux &= "   ,IN_PENSAO_NAT_PREVIDENCIARIA  "
            SQLAux &= "   ,IN_SITUACAO_FUNCIONAL  "
            SQLAux &= "   ) VALUES ("
            SQLAux &= parParametros.FieldByName("CdMatricula").AsInteger
            SQLAux &= "," & parParametros.FieldByName("SqContrato").AsInteger
            ' The flag is written only when the cargo check passes; for example, a cargo whose
            ' TP_REQ_TCMG is 1 stores NULL whatever the checkbox shows.
            If EH_Cargo_Professor(Val(parParametros.FieldByName("CdCargo").Value)) Then
                SQLAux &= "," & Me.chkSalaDeAulaTCE.Value
            Else
                SQLAux &= ", NULL"
            End If
            ' With situação 2, IN_PENSAO_NAT_PREVIDENCIARIA is stored as NULL; only situação 3
            ' stores the checkbox value.
            If (parParametros.FieldByName("inSituacaoFuncional").AsInteger = 3) Then
                SQLAux &= "," & Me.chkPensaoNatPrev.Value
            Else
                SQLAux &= ", NULL"
            End If
            ' The combo position is stored directly as the code, since ItemData matches the index.
            SQLAux &= "," & Me.cboInSituacaoFuncional.SelectedIndex
            SQLAux &= " )"

        Else
            SQLAux = " UPDATE TCMG_FUNCIONARIO"
            ' Repeats the insert branch's NULL rules so that updates clear flags that no longer
            ' apply.
            If EH_Cargo_Professor(Val(parParametros.FieldByName("CdCargo").Value)) Then
                SQLAux &= " SET IN_SALA_DE_AULA = " & Me.chkSalaDeAulaTCE.Value
            Else
                SQLAux &= " SET IN_SALA_DE_AULA = NULL"
            End If
            If (parParametros.FieldByName("inSituacaoFuncional").AsInteger = 3) Then
                SQLAux &= ", IN_PENSAO_NAT_PREVIDENCIARIA = " & Me.chkPensaoNatPrev.Value
            Else
                SQLAux &= ", IN_PENSAO_NAT_PREVIDENCIARIA = NULL"
            End If
            SQLAux &= ", IN_SITUACAO_FUNCIONAL = " & Me.cboInSituacaoFuncional.SelectedIndex
            SQLAux &= " WHERE CD_MATRICULA = " & parParametros.FieldByName("CdMatricula").AsInteger
            SQLAux &= "   AND SQ_CONTRATO = " & parParametros.FieldByName("SqContrato").AsInteger
        End If

        If Not supExecutaSQL(SQLAux, 0, glbDatabaseEmpresaODBC) Then GoTo PadraoErro

        RsAux.Close()

        Exit Function

' Both the error handler and a failed execute land here and return False.
Trata_Erro:
PadraoErro:
        Gravar = False

    End Function

    ''' <summary>
    ''' Deletes the contract's TCE row. It returns True when the statement succeeds, even if no row
    ''' matched, and False on failure or a runtime error.
    ''' </summary>
    Public Function Excluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Excluir
        Dim retorno As Boolean = True
        On Error GoTo Trata_Erro

        Dim strSQL As String = "DELETE * FROM TCMG_FUNCIONARIO " &
                                    "WHERE CD_MATRICULA = " & Val(parParametros.FieldByName("CdMatricula").AsString) &
                                    " AND SQ_CONTRATO = " & Val(parParametros.FieldByName("SqContrato").AsString)

        If Not supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC) Then GoTo Trata_Erro

        Return retorno
Trata_Erro:
        Return False
    End Function

    ''' <summary>
    ''' Resets the tab to unchecked boxes and the blank combo entry (index 0).
    ''' </summary>
    Public Sub LimparForm() Implements ITriggerTCE.LimparForm
        Me.chkSalaDeAulaTCE.Value = False
        Me.chkPensaoNatPrev.Value = False
        Me.cboInSituacaoFuncional.SelectedIndex = 0
    End Sub

    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        Return True
    End Function

    ''' <summary>
    ''' Blocks saving when the host's situação combo is at list index 2 and the cargo mask is empty;
    ''' it shows a message, switches to tab 7 and puts focus on the cargo field.
    ''' </summary>
    Private Function Critica(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Critica
        Dim cboSituacaoFuncional As SUComboBox = FORM_ME.Controls6("cboSituacaoFuncional")
        Dim mskCdCargo As SUMask = FORM_ME.Controls6("mskcdCargoOrigem")

        If cboSituacaoFuncional.ListIndex = 2 AndAlso mskCdCargo.Text = String.Empty Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            Me.SSTabContrato.Tab = 7
            supVoltaCampo(mskCdCargo)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The members from here to the end impose no checks and load nothing: they accept every grid
    ''' edit and exclusion, and report no afastamento type.
    ''' </summary>
    Public Function PodeInserirExcluirLinhaNoGrid(grid As SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return True
    End Function

    Public Function CriticaExcluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    Public Function CarregaSituacaoIntervalos(parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return 0
    End Function
End Class
