' Adds a "Informações para o TCE" tab to a host verba form, with two text fields for a law number
' and description and two combos for health incidence and health discount indicators, and stores
' them in SELLEBEX_VERBAS_LEIS and SELLEBEX_VERBAS_SAUDE keyed by the CdVerba field of the
' parameter container. Init must run first: it appends the tab, picks up host controls and creates
' the new fields, and Ler, Gravar, Excluir, LimparForm and ValidarCampos all rely on those
' references. Reading and saving translate combo list positions to and from stored codes through
' small mapping functions. Validation checks the chosen indicators against the host's category
' combo.
Imports System.Windows.Forms
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports SULibrary
Friend Class clsTriggerTCERSVerba
    Implements ITriggerTCE

    ''' <summary>
    ''' Handed to the host through HeightCamposTCE; nothing else in this class reads it.
    ''' </summary>
    Const HEIGHT_CAMPOS_TCE As Short = 400

    ''' <summary>
    ''' The new tab page that receives every created control, taken from picTabs.SelectedTab right
    ''' after IncluirNovaAba selects the appended tab.
    ''' </summary>
    Private WithEvents picTCE As TabPage
    Private WithEvents mskNumLeiSELLEBEX As SUMask
    Private WithEvents mskDescLeiSELLEBEX As SUMask
    ''' <summary>
    ''' The host's tab control, looked up in IncluirNovaAba and also passed to supVoltaCampoComSSTab
    ''' when validation fails.
    ''' </summary>
    Private WithEvents picTabs As SUTab
    Private WithEvents picIncidencia As VB6PictureBox
    Private WithEvents picProcesso As VB6PictureBox
    Private WithEvents picDefinicao As VB6PictureBox
    Private WithEvents picProporcional As VB6PictureBox
    Private WithEvents picRubrica As VB6PictureBox
    ''' <summary>
    ''' Items are NSA, Sim and Não; list positions 0, 1 and 2 are stored as the characters X, S and
    ''' N by BuscarIndicadorIncidencia and read back by BuscarIndexIndIncidencia.
    ''' </summary>
    Private WithEvents cboIncideVerbaSaude As VB6ComboBox
    Private WithEvents lblIndicadorIncSaude As VB6Label
    ''' <summary>
    ''' Items carry ItemData codes 0, 1, 3 and 4, so the list position and the stored code differ
    ''' from position 2 onward.
    ''' </summary>
    Private WithEvents cboIndiciadorDescSaude As VB6ComboBox
    Private WithEvents lblIndicadorDescontoSaude As VB6Label
    Private WithEvents cboTipoVerba As VB6ComboBox
    ''' <summary>
    ''' The host form's "cboCategoria" combo, read only by list position in ValidarCampos.
    ''' </summary>
    Private WithEvents cboCategoriaVerba As VB6ComboBox
    Private WithEvents FORM_ME As VB6Form
    ''' <summary>
    ''' Index of the appended tab, so validation can switch back to it before focusing the offending
    ''' combo.
    ''' </summary>
    Dim currentTabIndex As Short

    Public Sub Evento(ByVal parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Evento
    End Sub

    Private Function Critica(parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Critica
        Return True
    End Function

    ''' <summary>
    ''' IncluirNovaAba must run before picTCE is read, because it both assigns picTabs and selects
    ''' the new tab; with the order reversed picTabs would still be Nothing.
    ''' </summary>
    Private Sub Inic(ByRef parForm As VBLibrary.VB6Form) Implements ITriggerTCE.Init
        FORM_ME = parForm
        IncluirNovaAba(FORM_ME)
        picIncidencia = parForm.Controls6.Item("picIncidencia")
        picProcesso = parForm.Controls6.Item("picProcesso")
        picDefinicao = parForm.Controls6.Item("picDefinicao")
        picProporcional = parForm.Controls6.Item("picProporcional")
        picRubrica = parForm.Controls6.Item("picRubrica")
        cboCategoriaVerba = parForm.Controls6.Item("cboCategoria")


        Me.picTCE = picTabs.SelectedTab


        ' Each control is created through Controls6.Add with picTCE as its container, so it
        ' appears on the new tab and not on the form's existing pages.
        Me.mskNumLeiSELLEBEX = parForm.Controls6.Add("suMask.ocxMask", "mskNumLeiSELLEBEX", Me.picTCE)

        With Me.mskNumLeiSELLEBEX
            .Visible = True
            .Caption = "Número da Lei:"
            .Top = 240
            .Left = 620
            .Width = 6200
            .Height = 285
            .Alignment = 0
            .DataType = 0
            .MaxLength = 50
        End With

        ' adiciona campos da coluna da esquerda
        Me.mskDescLeiSELLEBEX = parForm.Controls6.Add("suMask.ocxMask", "mskDescLeiSELLEBEX", Me.picTCE)

        With Me.mskDescLeiSELLEBEX
            .Visible = True
            .Caption = "Descrição da Lei:"
            .Top = 600
            .Left = 440
            .Width = 8000
            .Height = 520
            .Alignment = 0
            .DataType = 0
            .MaxLength = 100
            .MultiLine = True
        End With

        ' The label Top of 1250 sits slightly below the combo's 1200 so the caption lines up with
        ' the combo text on the same row.
        Me.lblIndicadorIncSaude = parForm.Controls6.Add("VB.Label", "lblIndicadorIncSaude", Me.picTCE)

        With Me.lblIndicadorIncSaude
            .Caption = "Ind. Incidência Saúde:"
            .Top = 1250
            .Left = 100
            .Width = 1710
            .Height = 255
            .Visible = True
        End With

        Me.cboIncideVerbaSaude = parForm.Controls6.Add("VB.ComboBox", "cboIncideVerbaSaude", Me.picTCE)

        With Me.cboIncideVerbaSaude
            .Top = 1200
            .Left = 1820
            .Width = 2100
            .Enabled = True
            .Visible = True
            .DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            ' AddItem with -1 appends the item, and NewIndex then points at that item so its
            ' ItemData can be set; here codes equal positions, but reading and saving go through
            ' X/S/N characters rather than these values.
            .AddItem("NSA", -1)
            .ItemData(.NewIndex) = 0
            .AddItem("Sim", -1)
            .ItemData(.NewIndex) = 1
            .AddItem("Não", -1)
            .ItemData(.NewIndex) = 2
        End With


        Me.lblIndicadorDescontoSaude = parForm.Controls6.Add("VB.Label", "lblIndicadorDescontoSaude", Me.picTCE)

        With Me.lblIndicadorDescontoSaude
            .Caption = "Ind. Desconto Saúde:"
            .Top = 1630
            .Left = 150
            .Width = 1658
            .Height = 255
            .Visible = True
        End With

        Me.cboIndiciadorDescSaude = parForm.Controls6.Add("VB.ComboBox", "cboIndiciadorDescSaude", Me.picTCE)

        With Me.cboIndiciadorDescSaude
            .Top = 1600
            .Left = 1820
            .Width = 2100
            .Enabled = True
            .Visible = True
            .DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            ' Code 2 is skipped, so "Regime Próprio" at position 2 carries 3 and "Outros" at
            ' position 3 carries 4; GravaSaude writes this ItemData directly.
            .AddItem("NSA", -1)
            .ItemData(.NewIndex) = 0
            .AddItem("IPE", -1)
            .ItemData(.NewIndex) = 1
            .AddItem("Regime Próprio", -1)
            .ItemData(.NewIndex) = 3
            .AddItem("Outros", -1)
            .ItemData(.NewIndex) = 4
        End With



    End Sub

    Private Function HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        HeightCamposTCE = HEIGHT_CAMPOS_TCE
    End Function

    ''' <summary>
    ''' Runs the query into the shared glbSQL and reads the result from glbSnapShot; if the query
    ''' fails it only resets the mouse pointer and returns, leaving the fields unchanged.
    ''' </summary>
    Private Sub LerLei(ByVal parParametros As SULibrary.clsContainer)

        glbSQL = ""
        glbSQL = glbSQL & "  SELECT SELLEBEX_VERBAS_LEIS.*  "
        glbSQL = glbSQL & " FROM SELLEBEX_VERBAS_LEIS  "
        glbSQL = glbSQL & " INNER JOIN VERBA ON VERBA.cdVerba = SELLEBEX_VERBAS_LEIS.CD_VERBA  "
        ' Val turns the CdVerba text into a number, so leading digits are kept ("12a" gives 12)
        ' and non-numeric text gives 0.
        glbSQL = glbSQL & " WHERE SELLEBEX_VERBAS_LEIS.CD_VERBA = " & Val(parParametros.FieldByName("CdVerba").AsString)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clpDynaset, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Cleared only after the query succeeds, so a verba with no law row shows empty fields
        ' instead of those of the previously read verba.
        Call clsTriggerTCE_LimparForm()

        If Not glbSnapShot.EOF Then

            ' Only the first returned row is used.
            mskNumLeiSELLEBEX.Text = glbSnapShot!NR_LEI_VERBA.Value
            mskDescLeiSELLEBEX.Text = glbSnapShot!DS_LEI_VERBA.Value

        End If

        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Converts a stored incidence character to a list position: "X" gives 0, "S" gives 1, and
    ''' anything else, including "N" or an empty value, gives 2.
    ''' </summary>
    Private Function BuscarIndexIndIncidencia(ByVal Indicador As String) As Short

        If Indicador = "X" Then
            BuscarIndexIndIncidencia = 0
        ElseIf Indicador = "S" Then
            BuscarIndexIndIncidencia = 1
        Else
            BuscarIndexIndIncidencia = 2
        End If

    End Function

    ''' <summary>
    ''' Converts a discount list position to its stored code, matching the ItemData layout: 2
    ''' becomes 3, 3 becomes 4, and 0 and 1 pass through.
    ''' </summary>
    Private Function BuscarIndDescontoSaude(ByVal Index As Short) As Short


        BuscarIndDescontoSaude = Index
        If Index = 2 Then
            BuscarIndDescontoSaude = 3
        ElseIf Index = 3 Then
            BuscarIndDescontoSaude = 4
        End If


    End Function

    ''' <summary>
    ''' Inverse of the position-to-code mapping: stored 3 selects position 2 and stored 4 selects
    ''' position 3, for example a saved "Outros" comes back at position 3; 0 and 1 pass through, as
    ''' does any other value.
    ''' </summary>
    Private Function BuscarIdexIndDescontoSaude(ByVal Indicador As Short) As Short

        BuscarIdexIndDescontoSaude = Indicador

        If Indicador = 3 Then
            BuscarIdexIndDescontoSaude = 2
        ElseIf Indicador = 4 Then
            BuscarIdexIndDescontoSaude = 3
        End If


    End Function

    ''' <summary>
    ''' Uses a clsContainer instead of glbSnapShot; when the verba has no health row both combos are
    ''' set to NSA at position 0.
    ''' </summary>
    Private Sub LerSaude(ByVal parParametros As SULibrary.clsContainer)
        Dim SQL As String = "  SELECT INDICADOR_INCIDENCIA,INDICADOR_DESCONTO"

        Dim Container As clsContainer = New clsContainer

        SQL = SQL & " FROM SELLEBEX_VERBAS_SAUDE  "
        SQL = SQL & " WHERE SELLEBEX_VERBAS_SAUDE.CD_VERBA = " & Val(parParametros.FieldByName("CdVerba").AsString)

        Container.LoadFromSQL(SQL, glbDatabaseEmpresaODBC, 0, False)

        If Container.Count = 0 Then
            cboIncideVerbaSaude.ListIndex = 0
            cboIndiciadorDescSaude.ListIndex = 0
        Else

            cboIncideVerbaSaude.ListIndex = BuscarIndexIndIncidencia(Container.Fields("INDICADOR_INCIDENCIA").AsString)
            cboIndiciadorDescSaude.ListIndex = BuscarIdexIndDescontoSaude(CShort(Container.Fields("INDICADOR_DESCONTO").AsInteger))

        End If


    End Sub

    ''' <summary>
    ''' LerLei runs first and may exit early on a failed query, but LerSaude is still called
    ''' afterwards.
    ''' </summary>
    Private Sub Ler(ByVal parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Ler

        LerLei(parParametros)
        LerSaude(parParametros)

    End Sub


    ''' <summary>
    ''' Returns False on any runtime error through L0 and also when either statement fails, since
    ''' the function value is only set to True at the end.
    ''' </summary>
    Private Function GravaLeis(ByVal parIncluir As Boolean, ByVal parParametros As SULibrary.clsContainer) As Boolean

        On Error GoTo L0
        glbSQL = "SELECT * FROM SELLEBEX_VERBAS_LEIS WHERE CD_VERBA = " & Val(parParametros.FieldByName("CdVerba").AsString)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clpDynaset, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        ' The caller's flag is ignored: insert or update is decided solely by whether a row for
        ' this CdVerba already exists.
        parIncluir = False
        If glbSnapShot.EOF Then
            parIncluir = True
        End If


        If parIncluir = True Then

            glbSQL = " INSERT INTO SELLEBEX_VERBAS_LEIS(CD_VERBA,NR_LEI_VERBA,DS_LEI_VERBA) VALUES(" & Val(parParametros.FieldByName("CdVerba").AsString)
            ' Text values pass through supDuplicaAspas and are then enclosed in Chr(34) double
            ' quotes inside the statement.
            glbSQL = glbSQL & "," & Chr(34) & supDuplicaAspas(mskNumLeiSELLEBEX.Text) & Chr(34)
            glbSQL = glbSQL & "," & Chr(34) & supDuplicaAspas(mskDescLeiSELLEBEX.Text) & Chr(34) & ")"

        Else
            glbSQL = " UPDATE SELLEBEX_VERBAS_LEIS SET "
            glbSQL = glbSQL & " NR_LEI_VERBA = " & Chr(34) & supDuplicaAspas(mskNumLeiSELLEBEX.Text) & Chr(34)
            glbSQL = glbSQL & " ,DS_LEI_VERBA = " & Chr(34) & supDuplicaAspas(mskDescLeiSELLEBEX.Text) & Chr(34)
            glbSQL = glbSQL & " WHERE CD_VERBA = " & Val(parParametros.FieldByName("CdVerba").AsString)

        End If

        ' The INSERT or UPDATE is executed through the same supCreateRecordset helper used for
        ' queries.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clpSnapShot, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        GravaLeis = True
        Exit Function

L0:
        GravaLeis = False
    End Function


    ''' <summary>
    ''' Position 0 gives "X", 1 gives "S", and any other position, including -1 when nothing is
    ''' selected, gives "N".
    ''' </summary>
    Private Function BuscarIndicadorIncidencia() As String

        If cboIncideVerbaSaude.ListIndex = 0 Then
            BuscarIndicadorIncidencia = "X"
        ElseIf cboIncideVerbaSaude.ListIndex = 1 Then
            BuscarIndicadorIncidencia = "S"
        Else
            BuscarIndicadorIncidencia = "N"
        End If

    End Function

    ''' <summary>
    ''' Checks for an existing health row through a container query, then issues an INSERT or
    ''' UPDATE; the discount column gets the selected item's ItemData, so choosing "Regime Próprio"
    ''' writes 3.
    ''' </summary>
    Private Function GravaSaude(ByVal parParametros As SULibrary.clsContainer) As Boolean

        Dim Container As New clsContainer
        Dim SQL As String = ""

        On Error GoTo L0
        SQL = "SELECT CD_VERBA FROM SELLEBEX_VERBAS_SAUDE WHERE CD_VERBA = " & Val(parParametros.FieldByName("CdVerba").AsString)

        Container.LoadFromSQL(SQL, glbDatabaseEmpresaODBC, 0, False)

        If Container.Count = 0 Then
            SQL = " INSERT INTO SELLEBEX_VERBAS_SAUDE(CD_VERBA,INDICADOR_INCIDENCIA,INDICADOR_DESCONTO) VALUES ( "
            SQL = SQL & Val(parParametros.FieldByName("CdVerba").AsString)
            SQL = SQL & "," & Chr(34) & supDuplicaAspas(BuscarIndicadorIncidencia()) & Chr(34)
            SQL = SQL & "," & cboIndiciadorDescSaude.ItemData(cboIndiciadorDescSaude.ListIndex) & " )"
        Else
            SQL = " UPDATE SELLEBEX_VERBAS_SAUDE SET "
            SQL = SQL & " INDICADOR_INCIDENCIA = " & Chr(34) & supDuplicaAspas(BuscarIndicadorIncidencia()) & Chr(34)
            SQL = SQL & " ,INDICADOR_DESCONTO = " & cboIndiciadorDescSaude.ItemData(cboIndiciadorDescSaude.ListIndex)
            SQL = SQL & " WHERE CD_VERBA = " & Val(parParametros.FieldByName("CdVerba").AsString)

        End If

        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clpSnapShot, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        GravaSaude = True
        Exit Function

L0:
        GravaSaude = False
    End Function

    ''' <summary>
    ''' Both saves run because VB's And does not short-circuit, so the health row is still written
    ''' when the law save fails; the result is True only when both succeed.
    ''' </summary>
    Private Function ClsTriggerTCE_Gravar(parIncluir As Boolean, ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Gravar
        Dim Leis = GravaLeis(parIncluir, parParametros)

        Dim Saude = GravaSaude(parParametros)

        Return Leis And Saude
    End Function

    ''' <summary>
    ''' Starts as True and is switched to False when the statement fails or an error jumps to L0.
    ''' </summary>
    Private Function ExcluirLei(ByVal parParametros As SULibrary.clsContainer) As Boolean
        ExcluirLei = True

        On Error GoTo L0
        glbSQL = "DELETE * FROM SELLEBEX_VERBAS_LEIS WHERE CD_VERBA = " & Val(parParametros.FieldByName("CdVerba").AsString)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clpSnapShot, glbPlataforma) Then
            ExcluirLei = False
            Exit Function
        End If
        Exit Function

L0:
        ExcluirLei = False
    End Function

    Private Function ExcluirSaude(ByVal parParametros As SULibrary.clsContainer) As Boolean
        ExcluirSaude = True

        On Error GoTo L0
        glbSQL = "DELETE * FROM SELLEBEX_VERBAS_SAUDE WHERE CD_VERBA = " & Val(parParametros.FieldByName("CdVerba").AsString)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clpSnapShot, glbPlataforma) Then
            ExcluirSaude = False
            Exit Function
        End If
        Exit Function

L0:
        ExcluirSaude = False
    End Function

    ''' <summary>
    ''' And does not short-circuit here either, so the health delete is attempted even if the law
    ''' delete fails.
    ''' </summary>
    Private Function ClsTriggerTCE_Excluir(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Excluir
        Return ExcluirLei(parParametros) And ExcluirSaude(parParametros)
    End Function

    ''' <summary>
    ''' Clears only the two law fields; the combos are set by LerSaude instead.
    ''' </summary>
    Private Sub ClsTriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm
        mskNumLeiSELLEBEX.Text = ""
        mskDescLeiSELLEBEX.Text = ""
    End Sub

    ''' <summary>
    ''' Only the first failing rule is reported: it shows a message, switches back to the TCE tab,
    ''' focuses the offending combo and returns False. For example, incidence "Sim" at position 1
    ''' with the category at position 1 fails the first rule.
    ''' </summary>
    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        ValidarCampos = True


        ' Incidence must be NSA when the category is at position 1 or 2, which the message names
        ' as 'Desconto' or 'Formadora'.
        If (cboIncideVerbaSaude.ListIndex = 1 Or cboIncideVerbaSaude.ListIndex = 2) AndAlso (cboCategoriaVerba.ListIndex = 1 Or cboCategoriaVerba.ListIndex = 2) Then
            supSMsgBox("Verbas com categoria 'Desconto' ou 'Formadora' a Incidência da Saúde TCE deve ser do tipo 'NSA' ", vbExclamation + vbOKOnly)
            supVoltaCampoComSSTab(picTabs, cboIncideVerbaSaude, currentTabIndex)
            ValidarCampos = False
        ElseIf (cboIndiciadorDescSaude.ListIndex = 1 Or cboIndiciadorDescSaude.ListIndex = 2 Or cboIndiciadorDescSaude.ListIndex = 3) AndAlso (cboCategoriaVerba.ListIndex = 0 Or cboCategoriaVerba.ListIndex = 2 Or cboCategoriaVerba.ListIndex = 3) Then
            supSMsgBox("Verbas com categoria 'Provento' ,'Formadora','Vantagem' Indicador de Desconto Saúde TCE deve ser do tipo 'NSA' ", vbExclamation + vbOKOnly)
            supVoltaCampoComSSTab(picTabs, cboIndiciadorDescSaude, currentTabIndex)
            ValidarCampos = False
        End If

    End Function

    ''' <summary>
    ''' Issues the CREATE TABLE only when AuditaBaseDados returns False for
    ''' PELDEVEXCargoRegimeJuridico; the table has an identity primary key and a unique pair of
    ''' CdCargo and CdRegimeJuridicoCargoTC.
    ''' </summary>
    Private Sub CriaTabelaCargoTCERO()

        If Not AuditaBaseDados("GP", "PELDEVEXCargoRegimeJuridico", "", "", 0) Then
            glbSQL = ""
            glbSQL = glbSQL & " CREATE TABLE PELDEVEXCargoRegimeJuridico                            "
            glbSQL = glbSQL & " (                                                               "
            glbSQL = glbSQL & "  PKID int IDENTITY(1,1),                                        "
            glbSQL = glbSQL & "  CdCargo int,                                                   "
            glbSQL = glbSQL & "  CdRegimeJuridicoCargoTC int,                                   "
            glbSQL = glbSQL & "  CdGrauInstrucaoTC int,                                         "
            glbSQL = glbSQL & "  CONSTRAINT [PK_PELDEVEXCargoRegimeJuridico] PRIMARY KEY CLUSTERED  "
            glbSQL = glbSQL & "  (                                                              "
            glbSQL = glbSQL & "  PKID ASC                                                       "
            glbSQL = glbSQL & "  ),                                                             "
            glbSQL = glbSQL & "  CONSTRAINT [UQ_PELDEVEXCargoRegimeJuridico] UNIQUE NONCLUSTERED    "
            glbSQL = glbSQL & "  (                                                              "
            glbSQL = glbSQL & "  CdCargo, CdRegimeJuridicoCargoTC                               "
            glbSQL = glbSQL & "  )                                                              "
            glbSQL = glbSQL & " )                                                               "

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clpSnapShot, glbPlataforma)
        End If

    End Sub

    ''' <summary>
    ''' Adds one tab at the end and selects it; with 3 existing tabs, Tabs becomes 4 and the new tab
    ''' and currentTabIndex are both 3. Setting TabsPerRow to the tab count keeps every tab on a
    ''' single row.
    ''' </summary>
    Public Sub IncluirNovaAba(ByVal parForm As VB6Form)

        picTabs = parForm.Controls6.Item("picTabs")

        With picTabs
            .Tabs += 1
            .TabsPerRow = .Tabs
            .TabCaption(.Tabs - 1) = "Informações para o TCE"
            .Tab = .Tabs - 1
            currentTabIndex = .Tabs - 1
        End With

    End Sub

    ''' <summary>
    ''' Always allows grid rows to be inserted or removed.
    ''' </summary>
    Public Function PodeInserirExcluirLinhaNoGrid(grid As SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return True
    End Function

    ''' <summary>
    ''' Always allows deletion; the actual removal happens in ClsTriggerTCE_Excluir.
    ''' </summary>
    Public Function CriticaExcluir(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    Public Function CarregaSituacaoIntervalos(parIntervalos As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function


    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return 0 'Todos
    End Function

End Class
