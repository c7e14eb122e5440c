' Adds an extra tab to a host form's tab control and builds the fields for one person's TCE record
' on it. Those fields are a date, a year, a process number and two Não/Sim combos. The class
' reads, writes and deletes the matching TCEESPessoaGP row, keyed by the CdPessoa value taken from
' the parameter container. Init must run before Ler, Gravar, LimparForm or ValidarCampos, because
' those methods use the controls it creates. Every query is built in the shared glbSQL string and
' run through supCreateRecordset, and reads come back through the shared glbSnapShot recordset.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports LayoutsESocial
Partial Friend Class clsTriggerTCEESPessoa

    Implements ITriggerTCE
    '-- Constantes
    Private Const HEIGHT_CAMPOS_TCE As Short = 400

    '-- Variáveis Locais
    Private WithEvents mskDtCalculoAtuarial As SUControls.SUMask
    Private WithEvents mskDtAnoProcessoDenegacao As SUControls.SUMask
    Private WithEvents mskDtnumeroProecessoDenegacao As SUControls.SUMask
    Private WithEvents mskNumeroProecessoDenegacao As SUControls.SUMask
    Private WithEvents lblLaudoMedicoAptidaoCargo As VB6Label
    Private WithEvents cboLaudoMedicoAptidaoCargo As VB6ComboBox
    Private WithEvents lblDECLARACAOAPOSENTADORIA As VB6Label
    Private WithEvents cboDECLARACAOAPOSENTADORIA As VB6ComboBox

    ''' <summary>
    ''' Backing field for glfclseSocialValida, left Nothing until the property is first read.
    ''' </summary>
    Private glfclseSocialValida_lazy As clseSocialValida

    '-- Variáveis Globais do Módulo
    Private WithEvents cmdTCE As VB6CommandButton
    Private WithEvents picTCEE As SUTab
    Private WithEvents picTabs As SUTab
    ''' <summary>
    ''' Holds the host form passed to Init.
    ''' </summary>
    Private WithEvents FORM_ME As VB6Form
    ''' <summary>
    ''' Receives a copy of the tab caption array in clsTriggerTCE_IncluirNovaAba.
    ''' </summary>
    Dim locTabItens() As String

    ''' <summary>
    ''' The getter creates the validator on first use. Setting Nothing makes the next read create a
    ''' fresh instance.
    ''' </summary>
    Private Property glfclseSocialValida As clseSocialValida
        Get
            If glfclseSocialValida_lazy Is Nothing Then
                glfclseSocialValida_lazy = New clseSocialValida
            End If
            Return glfclseSocialValida_lazy
        End Get
        Set(ByVal value As clseSocialValida)
            glfclseSocialValida_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' The event hook has an empty body, so events passed to this trigger cause no action.
    ''' </summary>
    Sub Evento(ByVal parParametros As clsContainer) Implements ITriggerTCE.Evento

    End Sub

    ''' <summary>
    ''' Setting KeyAscii to 0 discards the typed character, so the key has no effect on the control.
    ''' </summary>
    Private Sub cboIndicadorDORVOLIX_KeyPress(ByRef KeyAscii As Short)
        KeyAscii = 0
    End Sub


    ''' <summary>
    ''' The critique always passes for this trigger.
    ''' </summary>
    Private Function ITriggerTCE_Critica(ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.Critica
        ITriggerTCE_Critica = True
    End Function

    ''' <summary>
    ''' Creates the tab and all five inputs once. The fields the other members use are only assigned
    ''' here.
    ''' </summary>
    Private Sub ITriggerTCE_Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init

        Dim mctrControl As Object
        FORM_ME = parForm
        '-- Recupera referência dos objetos e cria novas abas.
        picTabs = parForm.Controls6("picTabs")
        '-- Inclusão das linhas abaixo irá disponibilizar uma aba extra para ser utilizada pelo desenvolvedor.

        With picTabs
            ' Adds one tab and selects it. For example, with 7 tabs the count becomes 8, and the
            ' new tab at index 7 gets the caption.
            .Tabs = .Tabs + 1
            .Tab = .Tabs - 1
            .TabCaption(.Tabs - 1) = "Informações para o TCE"
        End With

        ' The selected tab is the new one, so it becomes the container for every control added
        ' below.
        mctrControl = picTabs.SelectedTab

        mskDtCalculoAtuarial = parForm.Controls6.Add("suMask.ocxMask", "mskDtCalculoAtuarial", mctrControl)
        With mskDtCalculoAtuarial
            .Caption = "Data do Último Cadastramento para o Cálculo Atuarial:"
            ' Move takes left, top, width and height. Rows sit 400 units apart, at tops 400, 800,
            ' 1200, 1600 and 2000.
            .Move(200, 400, 5205, 285)
            .Alignment = SUMaskAlignment.taLeftBottom
            .DataType = SUMaskDataType.sutDate
            .Mask = "DD/MM/YYYY"
            .Visible = True
        End With


        mskDtAnoProcessoDenegacao = parForm.Controls6.Add("suMask.ocxMask", "mskDtAnoProcessoDenegacao", mctrControl)
        With mskDtAnoProcessoDenegacao
            .Caption = "Ano do Processo de Denegação:"
            .Move(1650, 800, 3200, 285)
            .Alignment = SUMaskAlignment.taLeftBottom
            .DataType = SUMaskDataType.sutDate
            ' Only a four-digit year is typed here, although the data type is date.
            .Mask = "YYYY"
            .Visible = True
        End With

        mskNumeroProecessoDenegacao = parForm.Controls6.Add("suMask.ocxMask", "mskNumeroProecessoDenegacao", mctrControl)
        With mskNumeroProecessoDenegacao
            .Caption = "Número do Processo de Denegação:"
            .Move(1400, 1200, 5610, 285)
            .Alignment = SUMaskAlignment.taLeftBottom
            .Visible = True
            .CausesValidation = True
            ' Limits the process number to 16 characters.
            .MaxLength = 16

        End With

        '-- Laudo Médico para Aptidão do Cargo
        lblLaudoMedicoAptidaoCargo = parForm.Controls6.Add("VB.Label", "lblLaudoMedicoAptidaoCargo", mctrControl)

        With lblLaudoMedicoAptidaoCargo
            .Caption = "Laudo Médico para Aptidão do Cargo:"
            ' Right alignment places the label's text close to the combo, which starts at left
            ' 4150, just after the label ends at 4050.
            .Alignment = 1
            .Top = 1650
            .Left = 1050
            .Width = 3000
            .Height = 255
            .Visible = True
        End With

        '-- Laudo Médico para Aptidão do Cargo
        cboLaudoMedicoAptidaoCargo = parForm.Controls6.Add("VB.ComboBox", "cboLaudoMedicoAptidaoCargo", mctrControl)

        With cboLaudoMedicoAptidaoCargo
            .Appearance = 0
            .Top = 1600
            .Left = 4150
            .Width = 1000
            .Enabled = True
            .Visible = True
            .AddItem("Não")
            ' The ItemData codes are 0 for Não and 1 for Sim. Gravar stores these codes, and Ler
            ' selects an item by matching them.
            .ItemData(.NewIndex) = 0
            .AddItem("Sim")
            .ItemData(.NewIndex) = 1

        End With

        '-- Acumula aposentadoria
        lblDECLARACAOAPOSENTADORIA = parForm.Controls6.Add("VB.Label", "lblDECLARACAOAPOSENTADORIA", mctrControl)

        With lblDECLARACAOAPOSENTADORIA
            .Caption = "Acumula Aposentadoria:"
            .Top = 2050
            .Left = 2330
            .Width = 1725
            .Height = 255
            .Visible = True
        End With

        '-- Acumula aposentadoria
        cboDECLARACAOAPOSENTADORIA = parForm.Controls6.Add("VB.ComboBox", "cboDECLARACAOAPOSENTADORIA", mctrControl)

        With cboDECLARACAOAPOSENTADORIA
            .Appearance = 0
            .Top = 2000
            .Left = 4150
            .Width = 1000
            .Enabled = True
            .Visible = True
            .AddItem("Não")
            .ItemData(.NewIndex) = 0
            .AddItem("Sim")
            .ItemData(.NewIndex) = 1

        End With
    End Sub

    ''' <summary>
    ''' Exposes the constant so the host can size the TCE area.
    ''' </summary>
    Private Function ITriggerTCE_HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        ITriggerTCE_HeightCamposTCE = HEIGHT_CAMPOS_TCE
    End Function

    ''' <summary>
    ''' Loads the person's saved TCE values into the tab's controls.
    ''' </summary>
    Private Sub ITriggerTCE_Ler(ByVal parParametros As clsContainer) Implements ITriggerTCE.Ler

        glbSQL = ""

        glbSQL = glbSQL & " SELECT TCP.DT_RECADASTRAMENTO_ATUARIAL,TCP.ANO_PROCESSO_DENEGACAO"
        glbSQL = glbSQL & "        ,TCP.NUMERO_PROCESSO_DENEGACAO,TCP.LAUDO_MEDICO_APTIDAO_CARGO,TCP.IN_DECLARACAO_APOSENTADORIA "
        glbSQL = glbSQL & " FROM TCEESPessoaGP TCP"
        glbSQL = glbSQL & "    INNER JOIN PESSOA PE ON PE.CdPessoa = TCP.CD_PESSOA "
        ' Val turns the person code into a number, so text with no leading digits becomes 0.
        glbSQL = glbSQL + " WHERE TCP.CD_PESSOA = " & Val(parParametros.FieldByName("CdPessoa").AsString)
        ' If the query fails, only the mouse pointer is reset, and the controls keep whatever they
        ' showed before.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tsOpenStatic, glbPlataforma) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        '-- Limpa forçadamente o form do TCE.
        ITriggerTCE_LimparForm()
        ' The form was cleared first, so a person with no row ends with empty fields rather than
        ' the previous person's values.
        If Not glbSnapShot.EOF Then
            ' Appending "" turns a Null column into an empty string before it is assigned to Text.
            Me.mskDtCalculoAtuarial.Text = glbSnapShot!DT_RECADASTRAMENTO_ATUARIAL.Value & ""
            Me.mskDtAnoProcessoDenegacao.Text = glbSnapShot!ANO_PROCESSO_DENEGACAO.Value & ""
            Me.mskNumeroProecessoDenegacao.Text = glbSnapShot!NUMERO_PROCESSO_DENEGACAO.Value & ""
            ' A combo is only set when its column is not Null; otherwise it stays cleared.
            If Not IsNull(glbSnapShot!LAUDO_MEDICO_APTIDAO_CARGO.Value) Then
                glfclseSocialValida.DefinirComboBoxIndexPorItemData(Me.cboLaudoMedicoAptidaoCargo, glbSnapShot!LAUDO_MEDICO_APTIDAO_CARGO.Value)
            End If
            If Not IsNull(glbSnapShot!IN_DECLARACAO_APOSENTADORIA.Value) Then
                glfclseSocialValida.DefinirComboBoxIndexPorItemData(Me.cboDECLARACAOAPOSENTADORIA, glbSnapShot!IN_DECLARACAO_APOSENTADORIA.Value)
            End If
        End If

        ' Closes the shared recordset so later queries can reuse glbSnapShot.
        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Saves the tab's values, returning True only after the final statement runs without failure.
    ''' </summary>
    Private Function ITriggerTCE_Gravar(ByVal parIncluir As Boolean, ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.Gravar

        On Error GoTo TratarErro

        glbSQL = "SELECT * FROM TCEESPessoaGP WHERE CD_PESSOA = " & Val(parParametros.FieldByName("CdPessoa").AsString)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tsOpenStatic, glbPlataforma) Then
            Screen6.MousePointer = vbDefault
            Exit Function
        End If
        ' The caller's flag is ignored. The row lookup alone decides between INSERT (no row) and
        ' UPDATE (row found).
        parIncluir = False
        If glbSnapShot.EOF Then
            parIncluir = True
        End If

        'Insert
        If parIncluir Then
            glbSQL = " INSERT INTO TCEESPessoaGP(CD_PESSOA,DT_RECADASTRAMENTO_ATUARIAL,ANO_PROCESSO_DENEGACAO,NUMERO_PROCESSO_DENEGACAO,LAUDO_MEDICO_APTIDAO_CARGO, IN_DECLARACAO_APOSENTADORIA)"
            glbSQL = glbSQL & " VALUES(" & Val(parParametros.FieldByName("CdPessoa").AsString)

            If Trim(Me.mskDtCalculoAtuarial.Text) <> "" Then
                ' Swaps the date to month-first inside # delimiters, so a typed 25/03/2020 becomes
                ' #03/25/2020#.
                glbSQL = glbSQL & ",#" & Format6(Me.mskDtCalculoAtuarial.Text, "mm/dd/yyyy", 0, 0) & "#"
            Else
                glbSQL = glbSQL & ",NULL"
            End If

            If Trim(Me.mskDtAnoProcessoDenegacao.Text) <> "" Then
                ' The year goes in as a number, so "2019" becomes 2019.
                glbSQL = glbSQL & "," & Val(Me.mskDtAnoProcessoDenegacao.Text)
            Else
                glbSQL = glbSQL & ",NULL"
            End If

            If Trim(Me.mskNumeroProecessoDenegacao.Text) <> "" Then
                ' Any # and ' characters are removed from the number before it is wrapped in #
                ' delimiters.
                glbSQL = glbSQL & ",#" & Replace(Replace(Me.mskNumeroProecessoDenegacao.Text, "#", ""), "'", "") & "#"
            Else
                glbSQL = glbSQL & ",NULL"
            End If


            If Me.cboLaudoMedicoAptidaoCargo.ListIndex <> -1 Then
                ' Stores the selected item's code (0 or 1), or NULL when nothing is selected.
                glbSQL = glbSQL & ", " & Val(Me.cboLaudoMedicoAptidaoCargo.ItemData(Me.cboLaudoMedicoAptidaoCargo.ListIndex))
            Else
                glbSQL = glbSQL & ",NULL"
            End If


            If Me.cboDECLARACAOAPOSENTADORIA.ListIndex <> -1 Then
                glbSQL = glbSQL & ", " & Val(Me.cboDECLARACAOAPOSENTADORIA.ItemData(Me.cboDECLARACAOAPOSENTADORIA.ListIndex)) & ")"
            Else
                ' This last column closes the VALUES list in both branches.
                glbSQL = glbSQL & ",NULL)"
            End If


        Else
            'Update
            glbSQL = " UPDATE TCEESPessoaGP SET "
            ' Each column uses If() to choose Null or the same formatted value that the INSERT
            ' branch would write.
            glbSQL = glbSQL & " DT_RECADASTRAMENTO_ATUARIAL = " & If(Trim(Me.mskDtCalculoAtuarial.Text) = "", "Null", "#" & Format6(Me.mskDtCalculoAtuarial.Text, "mm/dd/yyyy", 0, 0) & "#")
            glbSQL = glbSQL & ", ANO_PROCESSO_DENEGACAO = " & If(Trim(Me.mskDtAnoProcessoDenegacao.Text) = "", "Null", CStr(Val(Me.mskDtAnoProcessoDenegacao.Text)))
            glbSQL = glbSQL & ", NUMERO_PROCESSO_DENEGACAO = " & If(Trim(Me.mskNumeroProecessoDenegacao.Text) = "", "Null", "#" & Replace(Replace(Me.mskNumeroProecessoDenegacao.Text, "#", ""), "'", "") & "#")


            If Me.cboLaudoMedicoAptidaoCargo.ListIndex <> -1 Then
                glbSQL = glbSQL & ", LAUDO_MEDICO_APTIDAO_CARGO = " & Val(Me.cboLaudoMedicoAptidaoCargo.ItemData(Me.cboLaudoMedicoAptidaoCargo.ListIndex))
            Else
                glbSQL = glbSQL & ",LAUDO_MEDICO_APTIDAO_CARGO = NULL"
            End If


            If Me.cboDECLARACAOAPOSENTADORIA.ListIndex <> -1 Then
                glbSQL = glbSQL & ", IN_DECLARACAO_APOSENTADORIA = " & Val(Me.cboDECLARACAOAPOSENTADORIA.ItemData(Me.cboDECLARACAOAPOSENTADORIA.ListIndex))
            Else
                glbSQL = glbSQL & ",IN_DECLARACAO_APOSENTADORIA = NULL"
            End If


            ' Restricts the update to the same person code used in the lookup.
            glbSQL = glbSQL & " WHERE CD_PESSOA = " & Val(parParametros.FieldByName("CdPessoa").AsString)
        End If

        ' Runs the INSERT or UPDATE in dynamic mode. A failure leaves the return value False.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tsOpenDynamic, glbPlataforma) Then
            Screen6.MousePointer = vbDefault
            Exit Function
        End If

        ITriggerTCE_Gravar = True

        Exit Function

' Any runtime error ends here and returns the default False.
TratarErro:
        Exit Function

    End Function

    Private Sub mskDtCalculoAtuarial_Leave() Handles mskDtCalculoAtuarial.Leave

        ' The date check only runs when supValidaCampo accepts the field.
        If supValidaCampo(mskDtCalculoAtuarial) Then
            'Critica data
            If Not ValidaData_Suplementar(mskDtCalculoAtuarial, "", True) Then
            End If
        End If

    End Sub


    ''' <summary>
    ''' The year and the process number must be filled together or left empty together, and both
    ''' combos need a selection. The checks run in order, and only the first failing one is
    ''' reported. For example, a number with no year sends focus to the year field.
    ''' </summary>
    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos

        'Verifica se todos os campos foram preenchidos obrigatóriamente
        ValidarCampos = False

        If Trim(mskDtAnoProcessoDenegacao.Text) = "" And Trim(mskNumeroProecessoDenegacao.Text) <> "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            ' Switches to tab index 7 before focusing the field, so the field is visible when the
            ' message closes.
            picTabs.Tab = 7
            supVoltaCampo(mskDtAnoProcessoDenegacao)
            Exit Function
        ElseIf Trim(mskNumeroProecessoDenegacao.Text) = "" And Trim(mskDtAnoProcessoDenegacao.Text) <> "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            picTabs.Tab = 7
            supVoltaCampo(mskNumeroProecessoDenegacao)
            Exit Function
        ElseIf cboLaudoMedicoAptidaoCargo.ListIndex < 0 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            picTabs.Tab = 7
            supVoltaCampo(cboLaudoMedicoAptidaoCargo)
            Exit Function
        ElseIf cboDECLARACAOAPOSENTADORIA.ListIndex < 0 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            picTabs.Tab = 7
            supVoltaCampo(cboDECLARACAOAPOSENTADORIA)
            Exit Function
        Else
            ValidarCampos = True
        End If

    End Function

    ''' <summary>
    ''' Starts at True and becomes False only on a failed statement or a runtime error. Deleting a
    ''' person who has no row still returns True.
    ''' </summary>
    Private Function ITriggerTCE_Excluir(ByVal parParametros As clsContainer) As Boolean _
        Implements ITriggerTCE.Excluir

        ITriggerTCE_Excluir = True

        On Error GoTo TratarErro

        ' Removes every TCEESPessoaGP row for the person.
        glbSQL = "DELETE * FROM TCEESPessoaGP WHERE CD_PESSOA = " & Val(parParametros.FieldByName("CdPessoa").AsString)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tsOpenDynamic, glbPlataforma) Then
            ITriggerTCE_Excluir = False
            Exit Function
        End If

        Exit Function

TratarErro:
        ITriggerTCE_Excluir = False
        Exit Function

    End Function

    ''' <summary>
    ''' Empties the three masks and the combos' text. Ler relies on this so stale values do not
    ''' carry over.
    ''' </summary>
    Private Sub ITriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm

        Me.mskDtCalculoAtuarial.Text = ""
        Me.mskDtAnoProcessoDenegacao.Text = ""
        Me.mskNumeroProecessoDenegacao.Text = ""
        Me.cboLaudoMedicoAptidaoCargo.Text = ""
        Me.cboDECLARACAOAPOSENTADORIA.Text = ""

    End Sub

    ''' <summary>
    ''' Grows the caller's array by one and puts the caption in the new last slot. For example, an
    ''' upper bound of 6 becomes 7, and the caption goes at index 7. A copy is then kept in
    ''' locTabItens.
    ''' </summary>
    Public Sub clsTriggerTCE_IncluirNovaAba(ByRef parArrayTabs() As String)
        ReDim Preserve parArrayTabs(VB6ArrayMethods.UBound6(parArrayTabs, 1) + 1)
        parArrayTabs(VB6ArrayMethods.UBound6(parArrayTabs, 1)) = "Informações para o TCE"

        locTabItens = VB6Support.CloneArray6(Of String)(parArrayTabs, False)
    End Sub

    ''' <summary>
    ''' Grid row insertion and deletion are always allowed.
    ''' </summary>
    Public Function PodeInserirExcluirLinhaNoGrid(ByVal grid As SUControls.SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        PodeInserirExcluirLinhaNoGrid = True
    End Function

    ''' <summary>
    ''' The pre-delete critique always passes.
    ''' </summary>
    Public Function CriticaExcluir(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        CriticaExcluir = True
    End Function

    ''' <summary>
    ''' Reports success without reading the intervals.
    ''' </summary>
    Public Function CarregaSituacaoIntervalos(ByVal parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    ''' <summary>
    ''' Reports that this trigger has no leave-type screen.
    ''' </summary>
    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return enumTipoAfastamento.SemTela
    End Function
End Class
