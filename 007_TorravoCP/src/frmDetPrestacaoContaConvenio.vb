' Records the detail of a convênio's prestação de contas: the result, the date of ciência dos
' fatos, whether the deadline was extended and the new date, and the responsible person with CPF
' and cargo. The caller sets the write-only properties, including Status, before the form loads.
' When Status is True the unidade gestora and convênio fields are pre-filled and locked, and Grava
' must succeed before the form can close. Selecting or leaving the convênio fills the hidden keys
' (sequence, empenho, year, date) and the visible fields from SQLObterDetalhamentoConvenios. Grava
' validates the fields, saves them by update-or-insert into DETALHAMENTO_PRESTACAO_CONTA_CONVENIO
' and exposes the saved values through the read-only properties.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSULIB

Public Class frmDetPrestacaoContaConvenio

    ''' <summary>
    ''' Used to look up and validate the unidade gestora code, and to reload its description when
    ''' limpa_form resets the code.
    ''' </summary>
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora

    'Propriedades 
    Private glfCdConvenio As String = ""
    Private glfCodigoUnidadeGestora As String = ""
    Private glfDescricaoUnidadeGestora As String = ""
    Private glfAnoConvenio As Short
    Private glfNumeroSequenciaPrestacaoConta As Integer
    Private glfAnoEmissaoEmpenho As Short
    Private glfNumeroEmpenho As String = ""
    Private glfDataPrestacaoConta As Date
    Private glfResultadoPrestacaoConta As Short
    Private glfResponsavelPrestacaoConta As Integer
    Private glfDataCienciaFatos As Date
    Private glfPrazoProrrogado As Short
    Private glfDataNovoPrazo As Date
    Private glfCPFResponsavel As String = ""
    Private glfCargoResponsavel As String = ""
    ''' <summary>
    ''' When True the caller has fixed the unidade gestora and convênio: Form_Load locks those
    ''' fields, Form_Activate fills them, Form_Paint focuses the result combo, and Form_QueryUnload
    ''' blocks closing until Grava sets this back to False.
    ''' </summary>
    Private glfStatus As Boolean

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

    ''' <summary>
    ''' The read-only properties return values captured by sbbButtonBar_Grava, or by
    ''' mskCdPessoa_Leave for CPF and cargo, so the caller should read them after the form has
    ''' closed.
    ''' </summary>
    ReadOnly Property CargoResponsavel() As String
        Get
            Return glfCargoResponsavel
        End Get
    End Property

    ReadOnly Property CPFResponsavel() As String
        Get
            Return glfCPFResponsavel
        End Get
    End Property

    ReadOnly Property ResultadoPrestacaoConta() As Short
        Get
            Return glfResultadoPrestacaoConta
        End Get
    End Property

    ReadOnly Property ResponsavelPrestacaoConta() As Integer
        Get
            Return glfResponsavelPrestacaoConta
        End Get
    End Property

    ''' <summary>
    ''' Set only when the result is not 1; if the result is 1, this keeps the Date default or an
    ''' earlier value.
    ''' </summary>
    ReadOnly Property DataCienciaFatos() As Date
        Get
            Return glfDataCienciaFatos
        End Get
    End Property

    ReadOnly Property PrazoProrrogado() As Short
        Get
            Return glfPrazoProrrogado
        End Get
    End Property

    ''' <summary>
    ''' Set only when the result is not 1, the extension combo is 1 and the date check passes.
    ''' </summary>
    ReadOnly Property DataNovoPrazo() As Date
        Get
            Return glfDataNovoPrazo
        End Get
    End Property

    ''' <summary>
    ''' The write-only properties must be assigned before the form loads, because Form_Load reads
    ''' glfStatus to decide which fields are locked.
    ''' </summary>
    WriteOnly Property AnoEmpenho() As Short
        Set(ByVal Value As Short)
            glfAnoEmissaoEmpenho = Value
        End Set
    End Property

    WriteOnly Property numeroEmpenho() As String
        Set(ByVal Value As String)
            glfNumeroEmpenho = Value
        End Set
    End Property

    WriteOnly Property AnoConvenio() As Short
        Set(ByVal Value As Short)
            glfAnoConvenio = Value
        End Set
    End Property

    WriteOnly Property NumeroSequenciaPrestacaoConta() As Integer
        Set(ByVal Value As Integer)
            glfNumeroSequenciaPrestacaoConta = Value
        End Set
    End Property

    WriteOnly Property DataPrestacaoConta() As Date
        Set(ByVal Value As Date)
            glfDataPrestacaoConta = Value
        End Set
    End Property

    ''' <summary>
    ''' Controls whether the form runs in the fixed-convênio mode described on glfStatus.
    ''' </summary>
    WriteOnly Property Status() As Boolean
        Set(ByVal Value As Boolean)
            glfStatus = Value
        End Set
    End Property

    WriteOnly Property codigoConvenio() As String
        Set(ByVal Value As String)
            glfCdConvenio = Value
        End Set
    End Property

    WriteOnly Property CodigoUnidadeGestora() As String
        Set(ByVal Value As String)
            glfCodigoUnidadeGestora = Value
        End Set
    End Property

    WriteOnly Property DescricaoUnidadeGestora() As String
        Set(ByVal Value As String)
            glfDescricaoUnidadeGestora = Value
        End Set
    End Property

    ''' <summary>
    ''' Enables the new-deadline field only when option 1 ("Sim") is chosen. The field is cleared on
    ''' every exit from the combo, even if the value did not change, so the date has to be typed
    ''' again afterwards.
    ''' </summary>
    Private Sub cboPrazoProrrogado_Leave() Handles cboPrazoProrrogado.Leave

        If supValidaCampo(cboPrazoProrrogado) = True Then

            ' ListIndex -1 means no option is selected; the focus is sent back so the combo cannot
            ' be left empty.
            If cboPrazoProrrogado.ListIndex = -1 Then
                supSMsgBox("Campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(cboPrazoProrrogado)
                Exit Sub
            End If

            mskDataNovoPrazo.Enabled = (fugRetornaValorCombo(cboPrazoProrrogado) = 1)
            mskDataNovoPrazo.Clear()

        End If

    End Sub

    ''' <summary>
    ''' Result 1 ("Regular") needs no ciência date and no extension. That case disables and clears
    ''' those fields and forces the extension combo to 2 ("Não"). Results 2 and 3 enable all of
    ''' them, including the new-deadline field, whatever the extension combo shows.
    ''' </summary>
    Private Sub cboResultadoPrestacaoConta_Leave() Handles cboResultadoPrestacaoConta.Leave

        If supValidaCampo(cboResultadoPrestacaoConta) = True Then

            If cboResultadoPrestacaoConta.ListIndex = -1 Then
                supSMsgBox("Campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(cboResultadoPrestacaoConta)
                Exit Sub
            End If

            If fugRetornaValorCombo(cboResultadoPrestacaoConta) <> 1 Then
                mskDataCienciaFatos.Enabled = True
                lblPrazoProrrogado.Enabled = True
                cboPrazoProrrogado.Enabled = True
                mskDataNovoPrazo.Enabled = True

            Else
                mskDataCienciaFatos.Enabled = False
                mskDataCienciaFatos.Clear()
                lblPrazoProrrogado.Enabled = False
                cboPrazoProrrogado.Enabled = False
                ' Keeping the extension at 2 means Grava stores prazoProrrogado 2 and writes no
                ' extension date for a regular result.
                sugPosicionaCombo(cboPrazoProrrogado, 2)
                mskDataNovoPrazo.Enabled = False
                mskDataNovoPrazo.Clear()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Runs each time the form is activated, so in fixed mode the UG and convênio fields are
    ''' written again from the properties every time. It also resets the mouse pointer, which the
    ''' caller may have set to busy before showing the form.
    ''' </summary>
    Private Sub Form_Activate() Handles MyBase.Activate

        If glfStatus = True Then
            mskCdUnidadeGestora.Text = glfCodigoUnidadeGestora
            mskCdUnidadeGestora.Description = glfDescricaoUnidadeGestora
            mskNumeroConvenio.Text = glfCdConvenio
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' The steps run in this order: help ids and button permissions, then centering and transparent
    ''' labels, then locking the key fields from glfStatus, and last filling the combos.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Call subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)

        Call supCentralizaForm(Me)

        'Transforma o backcolor dos labels em transparente
        Call supTornaLabelTransparente(Me)

        mskCdUnidadeGestora.Enabled = Not (glfStatus)
        mskNumeroConvenio.Enabled = Not (glfStatus)

        'Popula os combos 
        Call subPreencheCombos()

    End Sub

    ''' <summary>
    ''' Moves the focus on every paint. Without a preset convênio the user starts at the UG code; in
    ''' fixed mode the user starts at the result combo.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint

        If glfStatus = False Then
            subVoltaCampo(mskCdUnidadeGestora)
            Exit Sub
        End If

        subVoltaCampo(cboResultadoPrestacaoConta)

    End Sub

    ''' <summary>
    ''' The number passed with each item is the value fugRetornaValorCombo returns and Grava saves.
    ''' For example, "3 - Irregular" is saved as 3. The extension combo starts at 2 ("Não").
    ''' </summary>
    Private Sub subPreencheCombos()

        sugInsereRegistroCombo(cboResultadoPrestacaoConta, "1 - Regular", 1)
        sugInsereRegistroCombo(cboResultadoPrestacaoConta, "2 - Regular com Ressalvas", 2)
        sugInsereRegistroCombo(cboResultadoPrestacaoConta, "3 - Irregular", 3)

        sugInsereRegistroCombo(cboPrazoProrrogado, "1 - Sim", 1)
        sugInsereRegistroCombo(cboPrazoProrrogado, "2 - Não", 2)

        Call sugPosicionaCombo(cboPrazoProrrogado, 2)

    End Sub

    ''' <summary>
    ''' In VB6 a nonzero Cancel stops the unload. CShort(True) is -1, so the form cannot be closed
    ''' while glfStatus is True. CShort(False) is 0, so the form closes once Grava has succeeded.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles MyBase.QueryUnload
        Cancel = CShort(glfStatus)
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Opens the generic lookup over PPAPessoa. The glb* globals configure sugConsultaTabela, and
    ''' glbItemSelect holds the chosen code, or an empty string if the lookup was cancelled.
    ''' </summary>
    Private Sub mskCdPessoa_ButtonClick() Handles mskCdPessoa.ButtonClick

        glbConnect = glbDataBasePAODBC.Connect
        glbTituloConsulta = "Pessoa"
        glbNomeTabela = ""
        glbCampo = "cdPessoa nrCPF nmPessoa"
        glbRetorno = "cdPessoa"
        glbSQL = "SELECT cdPessoa, "
        ' The SQL formats the CPF for display. str(nrCPF,11,0) right-aligns the number in 11
        ' characters, REPLACE turns the leading spaces into zeros, and the four substrings add the
        ' dots and dash. For example, 1234567 becomes "00001234567" and then "000.012.345-67".
        glbSQL &= "SUBSTRING(REPLACE(str(nrCPF,11,0),' ', '0'),1,3) + '.' + "
        glbSQL &= "SUBSTRING(REPLACE(str(nrCPF,11,0),' ', '0'), 4,3) + '.' + "
        glbSQL &= "SUBSTRING(REPLACE(str(nrCPF,11,0),' ', '0'), 7,3) + '-' + "
        glbSQL &= "SUBSTRING(REPLACE(str(nrCPF,11,0),' ', '0'), 10,2) "
        glbSQL &= "nrCPF, nmPessoa FROM PPAPessoa ORDER BY nmPessoa"
        glbNomeColunas = "[Código] [CPF] [Nome]"
        glbTamanhoColunas = "8 13 67"

        'Chama a rotina de consulta.

        Call sugConsultaTabela(glbSQL)

        If glbItemSelect <> "" Then
            mskCdPessoa.Text = glbItemSelect
            ' Sending TAB moves focus out of the field, so mskCdPessoa_Leave validates the chosen
            ' code and loads the CPF and cargo.
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Opens the UG lookup for every type of group, with no filter.
    ''' </summary>
    Private Sub mskcdUnidadeGestora_ButtonClick() Handles mskCdUnidadeGestora.ButtonClick
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskCdUnidadeGestora, enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub

    Private Sub mskcdUnidadeGestora_Leave() Handles mskCdUnidadeGestora.Leave
        ' Validates the typed UG code. The False argument is passed as is.
        clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskCdUnidadeGestora, enuTipoGrupoUnidadeGestora.Todas, False)
    End Sub

    ''' <summary>
    ''' Opens the modal calendar at the field's current date. It is placed beside the field: the
    ''' same top, and 270 units to the right of the field's right edge, both offset by the form's
    ''' position. The result comes back through glbDtCalendario.
    ''' </summary>
    Private Sub mskDataCienciaFatos_ButtonClick() Handles mskDataCienciaFatos.ButtonClick

        glbDtCalendario = mskDataCienciaFatos.Text
        glbTopCalendario = mskDataCienciaFatos.Top + Me.Top
        glbLeftCalendario = mskDataCienciaFatos.Left + mskDataCienciaFatos.Width + Me.Left + 270.0!
        ' Show with 1 is modal, so the next line runs only after the calendar closes. The field
        ' changes only if the calendar left a valid date.
        frmCalendario.Show(1, Nothing)

        'Coloca data retornada no campo do formulário.

        If VB6Methods.IsDate6(glbDtCalendario) Then mskDataCienciaFatos.Text = glbDtCalendario

    End Sub

    ''' <summary>
    ''' Runs two queries. The first checks that the person exists. The second requires the person to
    ''' have at least one identificador row, and takes its type description as the cargo. Only when
    ''' both return rows are the CPF and cargo stored for Grava; otherwise focus returns to the
    ''' field.
    ''' </summary>
    Private Sub mskCdPessoa_Leave() Handles mskCdPessoa.Leave

        Dim cntr As New clsContainer
        Dim glfSQL As String = ""

        If supValidaCampo(mskCdPessoa) Then

            If supCampoPreenchido(mskCdPessoa) Then

                glbSQL = "SELECT nrCPF, nmPessoa "
                glbSQL &= "  FROM PPAPessoa "
                ' Val turns the typed text into a number, so non-numeric input becomes 0 before it
                ' reaches the SQL.
                glbSQL &= " WHERE cdPessoa = " & Val(mskCdPessoa.Text)

                cntr.LoadFromSQL(glbSQL, glbDataBasePAODBC, 0, False)

                If cntr.EOF Then
                    supSMsgBox("Pessoa não cadastrada.", vbExclamation)
                    supVoltaCampo(mskCdPessoa)
                Else
                    glfSQL = "SELECT dsTpIdentificadorPessoa,nrCPF, nmPessoa "
                    glfSQL &= "  FROM PPAPessoa  "
                    glfSQL &= "  INNER JOIN PPAIdentificadorPessoa ON PPAPessoa.cdPessoa = PPAIdentificadorPessoa.cdPessoa "
                    glfSQL &= "  Inner Join PPATipoIdentificadorPessoa on PPAIdentificadorPessoa.tpIdentificadorPessoa = PPATipoIdentificadorPessoa.tpIdentificadorPessoa "
                    glfSQL &= "  WHERE PPAPessoa.cdPessoa = " & Val(mskCdPessoa.Text)


                    cntr.LoadFromSQL(glfSQL, glbDataBasePAODBC, 0, False)
                    If cntr.EOF Then
                        supSMsgBox("Pessoa com cargo não cadastrado.", vbExclamation)
                        supVoltaCampo(mskCdPessoa)
                    Else
                        ' The description shows the CPF formatted with the "000000000-00" mask,
                        ' followed by the person's name.
                        mskCdPessoa.Description = VB6Methods.Format6(cntr.FieldByName("nrCPF").AsString, "000000000-00", 0, 0) & " " & cntr.FieldByName("nmPessoa").AsString
                        glfCPFResponsavel = cntr.FieldByName("nrCPF").AsString
                        glfCargoResponsavel = cntr.FieldByName("dsTpIdentificadorPessoa").AsString
                    End If
                End If

            End If

            cntr = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Checks that the ciência date is filled in. If both dates are present, it also checks the
    ''' order: a new deadline earlier than the ciência date gives a negative day count (for example,
    ''' -5 when it is five days earlier), and focus is sent to the new-deadline field.
    ''' </summary>
    Private Sub mskDataCienciaFatos_Leave() Handles mskDataCienciaFatos.Leave

        If supValidaCampo(mskDataCienciaFatos) = True Then

            If Not supCampoPreenchido(mskDataCienciaFatos) Then supVoltaCampo(mskDataCienciaFatos)

            If (Trim(mskDataCienciaFatos.Text) <> "" And (Trim(mskDataNovoPrazo.Text) <> "")) Then

                If VB6VariantMethods.DateDiff6("d", mskDataCienciaFatos.Text, mskDataNovoPrazo.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                    supSMsgBox("Data informada é menor que a data informada no " & vbCrLf & "campo 'Novo Prazo'.", vbInformation + vbOKOnly)
                    supVoltaCampo(mskDataNovoPrazo)
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Same calendar flow as mskDataCienciaFatos_ButtonClick, applied to the new-deadline field.
    ''' </summary>
    Private Sub mskDataNovoPrazo_ButtonClick() Handles mskDataNovoPrazo.ButtonClick

        glbDtCalendario = mskDataNovoPrazo.Text
        glbTopCalendario = mskDataNovoPrazo.Top + Me.Top
        glbLeftCalendario = mskDataNovoPrazo.Left + mskDataNovoPrazo.Width + Me.Left + 270.0!

        frmCalendario.Show(1, Nothing)

        'Coloca data retornada no campo do formulário.

        If VB6Methods.IsDate6(glbDtCalendario) Then mskDataNovoPrazo.Text = glbDtCalendario

    End Sub

    ''' <summary>
    ''' Same required-field and order check as mskDataCienciaFatos_Leave, run from the new-deadline
    ''' side so the pair is checked whichever field is edited last.
    ''' </summary>
    Private Sub mskDataNovoPrazo_Leave() Handles mskDataNovoPrazo.Leave

        If supValidaCampo(mskDataNovoPrazo) = True Then
            If Not supCampoPreenchido(mskDataNovoPrazo) Then supVoltaCampo(mskDataNovoPrazo)

            If (Trim(mskDataCienciaFatos.Text) <> "" And (Trim(mskDataNovoPrazo.Text) <> "")) Then
                If VB6VariantMethods.DateDiff6("d", mskDataCienciaFatos.Text, mskDataNovoPrazo.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                    supSMsgBox("Data informada é menor que a data informada " & vbCrLf & "no campo 'Data Ciência dos Fatos'.", vbInformation + vbOKOnly)
                    supVoltaCampo(mskDataNovoPrazo)
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Looks up the prestações de contas of the current UG. The query comes from
    ''' SQLObterDetalhamentoConvenios, so mskCdUnidadeGestora must hold a number before this runs,
    ''' or CInt fails.
    ''' </summary>
    Private Sub mskNumeroConvenio_ButtonClick() Handles mskNumeroConvenio.ButtonClick

        glbConnect = glbDatabaseMvtoODBC.Connect
        glbTituloConsulta = "Convênios"
        glbNomeTabela = ""
        glbCampo = "nrConvenioInicial dtAnoConvenioInicial tipoConvenio"
        glbRetorno = "nrConvenioInicial dtAnoConvenioInicial nrSequencia dtAnoEmissao nrEmpenho dtMovimento resultadoPrestacaoConta dataCienciaFatos prazoProrrogado dataPrazoProrrogado cdPessoa numeroCPFResponsavel descricaoCargoResponsavel"
        glbSQL = Me.SQLObterDetalhamentoConvenios
        glbNomeColunas = "[Número] [Ano] [Tipo Convênio]"
        glbTamanhoColunas = "30 10 30"

        'Chama a rotina de consulta.

        Call sugConsultaTabela(glbSQL)

        If glbItemSelect <> "" Then
            ' The values are read in the order their columns are listed in glbRetorno. Reordering
            ' either list would put values in the wrong fields. The last two listed columns (CPF
            ' and cargo) are not read here, because mskCdPessoa_Leave reloads them from the person
            ' code.
            mskNumeroConvenio.Text = supRetiraRetorno()
            glfAnoConvenio = CShort(supRetiraRetorno())
            glfNumeroSequenciaPrestacaoConta = CInt(supRetiraRetorno())
            glfAnoEmissaoEmpenho = CShort(supRetiraRetorno())
            glfNumeroEmpenho = supRetiraRetorno()
            glfDataPrestacaoConta = CDate(supRetiraRetorno())
            ' The saved result and extension codes select the matching combo items. The dates fill
            ' the masked fields as text.
            Call sugPosicionaCombo(cboResultadoPrestacaoConta, CInt(supRetiraRetorno()))
            mskDataCienciaFatos.Text = supRetiraRetorno()
            Call sugPosicionaCombo(cboPrazoProrrogado, CInt(supRetiraRetorno()))
            mskDataNovoPrazo.Text = supRetiraRetorno()
            mskCdPessoa.Text = supRetiraRetorno()
            ' Called directly so that glfCPFResponsavel and glfCargoResponsavel are loaded even if
            ' focus never passes through the person field.
            Call mskCdPessoa_Leave()
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Runs the same query as the lookup when the user types a number instead of picking one, and
    ''' reads the first row returned into the same fields and controls. With no rows it shows a
    ''' message and leaves the fields as they were.
    ''' </summary>
    Private Sub mskNumeroConvenio_Leave() Handles mskNumeroConvenio.Leave
        Dim rsre As DAORecordset

        If supValidaCampo(mskNumeroConvenio) Then

            If Not supCampoPreenchido(mskNumeroConvenio) Then
                supVoltaCampo(mskNumeroConvenio)
            End If

            If supConsultaSQL(SQLObterDetalhamentoConvenios, 128, glbDatabaseMvtoODBC, rsre) Then

                If rsre.EOF Then
                    supSMsgBox("Convênio não cadastrado!", vbInformation)
                    Exit Sub
                Else
                    glfAnoConvenio = CShort(rsre.Fields("dtAnoConvenioInicial").Value)
                    glfNumeroSequenciaPrestacaoConta = CInt(rsre.Fields("nrSequencia").Value)
                    glfAnoEmissaoEmpenho = CShort(rsre.Fields("dtAnoEmissao").Value)
                    glfNumeroEmpenho = CStr(rsre.Fields("nrEmpenho").Value)
                    glfDataPrestacaoConta = CDate(rsre.Fields("dtMovimento").Value)
                    Call sugPosicionaCombo(cboResultadoPrestacaoConta, CInt(rsre.Fields("ResultadoPrestacaoConta").Value))
                    ' The detail table is LEFT JOINed, so a prestação with no saved detail has
                    ' NULL dates. Those are skipped to keep the masked fields blank.
                    If Not IsNull(rsre.Fields("DataCienciaFatos").Value) Then mskDataCienciaFatos.Text = CStr(rsre.Fields("DataCienciaFatos").Value)

                    Call sugPosicionaCombo(cboPrazoProrrogado, CInt(rsre.Fields("PrazoProrrogado").Value))
                    If Not IsNull(rsre.Fields("dataPrazoProrrogado").Value) Then mskDataNovoPrazo.Text = CStr(rsre.Fields("dataPrazoProrrogado").Value)
                    mskCdPessoa.Text = CStr(rsre.Fields("cdPessoa").Value)
                    Call mskCdPessoa_Leave()

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Builds the lookup SQL for the UG typed in mskCdUnidadeGestora. It starts from movimento rows
    ''' with type and history 836. Each one is joined to its empenho on UG, number and year, and to
    ''' the convênio on UG, number and the year of the empenho's convênio date.
    ''' </summary>
    Private Function SQLObterDetalhamentoConvenios() As String
        ' Only the tipoConvenio row with idSituacao 0 and the latest vigência up to glbExercicio
        ' is kept. Rows for which a movimento (alias estornoPrestacaoConta) with type and history
        ' 837 refers to the same sequence are dropped. The saved detail and the responsible person
        ' are LEFT JOINed from the PPA database named with glbPrefixoPPA. The person join
        ' zero-pads both CPF values to 11 digits before comparing them, so values stored with
        ' different widths still match.
        SQLObterDetalhamentoConvenios = "SELECT convenio.nrConvenioInicial" & _
                                      " , convenio.dtAnoConvenioInicial" & _
                                      " , CAST(tipoConvenio.cdTipoConvenio  as VARCHAR(10)) + ' - ' + tipoConvenio.nmTipoConvenio as tipoConvenio" & _
                                      " , prestacaoConta.nrSequencia" & _
                                      " , empenho.dtAnoEmissao" & _
                                      " , empenho.nrEmpenho" & _
                                      " , prestacaoConta.dtMovimento" & _
                                      " , detalhamento.resultadoPrestacaoConta" & _
                                      " , detalhamento.dataCienciaFatos" & _
                                      " , detalhamento.prazoProrrogado" & _
                                      " , detalhamento.dataPrazoProrrogado" & _
                                      " , detalhamento.numeroCPFResponsavel" & _
                                      " , detalhamento.descricaoCargoResponsavel" & _
                                      " , responsavel.cdPessoa" & _
                                      " FROM movimento prestacaoConta" & _
                                      " INNER JOIN empenho ON (" & _
                                      "         empenho.cdUnidadeGestora = prestacaoConta.cdUnidadeGestora" & _
                                      "         AND empenho.nrEmpenho = prestacaoConta.nrEmpenho" & _
                                      "         AND empenho.dtAnoEmissao = prestacaoConta.dtAnoEmissao" & _
                                      "         )" & _
                                      " INNER JOIN convenioInicial convenio ON (" & _
                                      "         convenio.cdUnidadeGestora = Empenho.cdUnidadeGestora" & _
                                      "         AND convenio.nrConvenioInicial = empenho.cdConvenio" & _
                                      "         AND convenio.dtAnoConvenioInicial = YEAR(empenho.dtConvenio)" & _
                                      "         )" & _
                                      " INNER JOIN tipoConvenio ON (" & _
                                      "         tipoConvenio.cdTipoConvenio = convenio.cdTipoConvenio" & _
                                      "         )" & _
                                      " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.DETALHAMENTO_PRESTACAO_CONTA_CONVENIO detalhamento ON (" & _
                                      "         detalhamento.UnidadeGestora = convenio.cdUnidadeGestora" & _
                                      "         AND detalhamento.numeroSequenciaPrestacaoConta = prestacaoConta.nrSequencia" & _
                                      "         )" & _
                                      " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPessoa responsavel ON (" & _
                                      "        SUBSTRING(REPLICATE('0', 11 - LEN(CONVERT(DECIMAL,responsavel.nrCPF))) + CONVERT(VARCHAR,CONVERT(DECIMAL,responsavel.nrCPF)),1,3) +" & _
                                      "      + SUBSTRING(REPLICATE('0', 11 - LEN(CONVERT(DECIMAL,responsavel.nrCPF))) + CONVERT(VARCHAR,CONVERT(DECIMAL,responsavel.nrCPF)),4,3) +" & _
                                      "      + SUBSTRING(REPLICATE('0', 11 - LEN(CONVERT(DECIMAL,responsavel.nrCPF))) + CONVERT(VARCHAR,CONVERT(DECIMAL,responsavel.nrCPF)),7,3) +" & _
                                      "      + SUBSTRING(REPLICATE('0', 11 - LEN(CONVERT(DECIMAL,responsavel.nrCPF))) + CONVERT(VARCHAR,CONVERT(DECIMAL,responsavel.nrCPF)),10,2) = " & _
                                      "        SUBSTRING(REPLICATE('0', 11 - LEN(CONVERT(DECIMAL,detalhamento.numeroCPFResponsavel))) + CONVERT(VARCHAR,CONVERT(DECIMAL,detalhamento.numeroCPFResponsavel)),1,3) +" & _
                                      "      + SUBSTRING(REPLICATE('0', 11 - LEN(CONVERT(DECIMAL,detalhamento.numeroCPFResponsavel))) + CONVERT(VARCHAR,CONVERT(DECIMAL,detalhamento.numeroCPFResponsavel)),4,3) +" & _
                                      "      + SUBSTRING(REPLICATE('0', 11 - LEN(CONVERT(DECIMAL,detalhamento.numeroCPFResponsavel))) + CONVERT(VARCHAR,CONVERT(DECIMAL,detalhamento.numeroCPFResponsavel)),7,3) +" & _
                                      "      + SUBSTRING(REPLICATE('0', 11 - LEN(CONVERT(DECIMAL,detalhamento.numeroCPFResponsavel))) + CONVERT(VARCHAR,CONVERT(DECIMAL,detalhamento.numeroCPFResponsavel)),10,2)" & _
                                      "        )" & _
                                      " WHERE prestacaoConta.cdUnidadeGestora = " & CInt(mskCdUnidadeGestora.Text) & _
                                      "   AND prestacaoConta.cdTipoMovimento = 836" & _
                                      "   AND prestacaoConta.cdHistoricoSistema = 836" & _
                                      "   AND tipoConvenio.idSituacao = 0" & _
                                      "   AND tipoConvenio.dtVigencia = (SELECT MAX(dtVigencia)" & _
                                      "                                 FROM tipoConvenio dataVigencia" & _
                                      "                                 WHERE dataVigencia.cdTipoConvenio = tipoConvenio.cdTipoConvenio" & _
                                      "                                   AND YEAR(dataVigencia.dtVigencia) <= " & glbExercicio & ")" & _
                                      "   AND (SELECT TOP 1 1" & _
                                      "        FROM movimento estornoPrestacaoConta" & _
                                      "        WHERE estornoPrestacaoConta.cdUnidadeGestora = prestacaoConta.cdUnidadeGestora" & _
                                      "          AND estornoPrestacaoConta.nrsequenciaSistema = prestacaoConta.nrSequencia" & _
                                      "          AND estornoPrestacaoConta.cdTipoMovimento = 837" & _
                                      "          AND estornoPrestacaoConta.cdHistoricoSistema = 837) IS NULL"
    End Function

    ''' <summary>
    ''' Checks the fields in order: result, then person, then (for results other than 1) the ciência
    ''' date, then the new deadline and the date order when the extension is 1. Each failed check
    ''' returns focus to the field concerned, and the first three also stop the save.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava


        Try
            If cboResultadoPrestacaoConta.ListIndex = -1 Then
                supSMsgBox("Campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(cboResultadoPrestacaoConta)
                Exit Sub
            End If


            If Not supCampoPreenchido(mskCdPessoa) Then
                supVoltaCampo(mskCdPessoa)
                Exit Sub
            End If

            'Tratamento para Resultado da Prestação de Conta

            If fugRetornaValorCombo(cboResultadoPrestacaoConta) <> 1 Then

                If Not supCampoPreenchido(mskDataCienciaFatos) Then
                    supVoltaCampo(mskDataCienciaFatos)
                    Exit Sub
                End If

                If cboResultadoPrestacaoConta.ListIndex = -1 Then
                    supSMsgBox("Campo tem conteúdo obrigatório.", vbExclamation)
                    supVoltaCampo(cboResultadoPrestacaoConta)
                    Exit Sub
                End If

                'Tratamento para Prazo Prorrogado

                If fugRetornaValorCombo(cboPrazoProrrogado) = 1 Then

                    If supCampoPreenchido(mskDataNovoPrazo) = False Then
                        supVoltaCampo(mskDataNovoPrazo)
                        Exit Sub
                    End If

                    If VB6VariantMethods.DateDiff6("d", mskDataCienciaFatos.Text, mskDataNovoPrazo.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                        supSMsgBox("Data informada no campo 'Data Ciência dos Fatos' é menor que a data informada " & vbCrLf & _
                               "no campo 'Novo Prazo'.", vbInformation + vbOKOnly)
                        supVoltaCampo(mskDataNovoPrazo)
                    Else
                        glfDataNovoPrazo = CDate(mskDataNovoPrazo.Text)
                    End If

                End If

                glfDataCienciaFatos = CDate(mskDataCienciaFatos.Text)

            End If

            ' These copies feed the read-only properties that the caller reads after the form
            ' closes.
            glfResultadoPrestacaoConta = fugRetornaValorCombo(cboResultadoPrestacaoConta)
            glfPrazoProrrogado = fugRetornaValorCombo(cboPrazoProrrogado)

            Dim cntDetalhamentoConvenios As New clsContainerDB

            'Inicializa um novo container database

            cntDetalhamentoConvenios.Inicializar("DETALHAMENTO_PRESTACAO_CONTA_CONVENIO", enuBancoFinanceira.enumBancoPPA)

            'Cria manualmente os campos a serem passados para a procedure
            'Cria o container para checagem de chave primária 
            cntDetalhamentoConvenios.Servico = enumContainerDBServico.enuUpdateInsert
            cntDetalhamentoConvenios.CamposChave = "unidadeGestora,numeroSequenciaPrestacaoConta,numeroEmpenho,anoEmpenho"

            'Cria os campos de chave primária
            cntDetalhamentoConvenios.Data.FieldByName("unidadeGestora").AsInteger = CInt(mskCdUnidadeGestora.Text)
            cntDetalhamentoConvenios.Data.FieldByName("numeroSequenciaPrestacaoConta").AsInteger = glfNumeroSequenciaPrestacaoConta
            cntDetalhamentoConvenios.Data.FieldByName("anoEmpenho").AsInteger = glfAnoEmissaoEmpenho
            cntDetalhamentoConvenios.Data.FieldByName("numeroEmpenho").AsString = glfNumeroEmpenho
            cntDetalhamentoConvenios.Data.FieldByName("numeroConvenio").AsString = mskNumeroConvenio.Text
            cntDetalhamentoConvenios.Data.FieldByName("anoConvenio").AsInteger = glfAnoConvenio
            ' Every record saved from this form uses parcel 1, dated with the prestação's
            ' movimento date.
            cntDetalhamentoConvenios.Data.FieldByName("prestacaoContaParcela").AsInteger = 1
            cntDetalhamentoConvenios.Data.FieldByName("dataPrestacaoContaParcela").AsDate = glfDataPrestacaoConta

            'Cria os campos de gravação

            cntDetalhamentoConvenios.Data.FieldByName("resultadoPrestacaoConta").AsInteger = fugRetornaValorCombo(cboResultadoPrestacaoConta)
            cntDetalhamentoConvenios.Data.FieldByName("numeroCPFResponsavel").AsString = glfCPFResponsavel
            cntDetalhamentoConvenios.Data.FieldByName("descricaoCargoResponsavel").AsString = glfCargoResponsavel
            cntDetalhamentoConvenios.Data.FieldByName("prazoProrrogado").AsInteger = fugRetornaValorCombo(cboPrazoProrrogado)

            'Tratamento para Resultado da Prestação de Conta
            If fugRetornaValorCombo(cboResultadoPrestacaoConta) <> 1 Then

                'Tratamento para Prazo Prorrogado
                If fugRetornaValorCombo(cboPrazoProrrogado) = 1 Then
                    cntDetalhamentoConvenios.Data.FieldByName("dataPrazoProrrogado").AsDate = CDate(mskDataNovoPrazo.Text)

                End If

                cntDetalhamentoConvenios.Data.FieldByName("dataCienciaFatos").AsDate = CDate(mskDataCienciaFatos.Text)

            End If

            ' If Executar fails, the form stays open with glfStatus unchanged, so the user can
            ' correct the data and try again.
            If cntDetalhamentoConvenios.Executar() = False Then Exit Sub

            cntDetalhamentoConvenios = Nothing


            ' glfStatus is cleared first, so Form_QueryUnload lets Unload6 close the form.
            glfStatus = False
            VB6Methods.Unload6(Me)

        Catch ex As Exception
            ' If an exception happens while glbInTransacao is set, sugFinalizaEngrenagem(Nothing)
            ' is called before the generic failure message is shown.
            If glbInTransacao Then
                sugFinalizaEngrenagem(Nothing)
            End If
            supSMsgBox("Não foi possível gravar o detalhamento do convênio. Processo Cancelado.", vbInformation)
        End Try
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Call limpa_form()
    End Sub

    ''' <summary>
    ''' Resets the detail fields to their starting state, with the extension combo at 2. The UG and
    ''' convênio are reset only when they are editable, that is, when no convênio was preset through
    ''' Status.
    ''' </summary>
    Private Sub limpa_form()

        cboResultadoPrestacaoConta.ListIndex = -1
        mskCdPessoa.Clear()
        mskDataCienciaFatos.Clear()

        Call sugPosicionaCombo(cboPrazoProrrogado, 2)

        mskDataNovoPrazo.Clear()

        If mskCdUnidadeGestora.Enabled = True Then

            ' A permission of 9999 makes the form default to the UG of creation; any other value
            ' is used as the UG code itself. Both are formatted to four digits, so 12 becomes
            ' "0012".
            If glbPermissaoUG = 9999 Then
                mskCdUnidadeGestora.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
                mskCdUnidadeGestora.Description = glbdsUGCriacao
            Else
                mskCdUnidadeGestora.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
                mskCdUnidadeGestora.Description = glbdsPermissaoUG
            End If

            ' The group object is reloaded with the restored code so its state matches the UG
            ' shown in the field.
            clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = CInt(mskCdUnidadeGestora.Text)
            clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

            mskNumeroConvenio.Clear()

            Call subVoltaCampo(mskCdUnidadeGestora)

        Else
            Call subVoltaCampo(cboResultadoPrestacaoConta)
        End If


    End Sub


End Class
