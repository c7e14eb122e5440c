' Dialog that records one step in the history of a legal amendment: it takes a process date and
' motive or, for approvals, the legal basis of the PPA and of one or two LDO years. The caller
' sets the write-only properties and then calls funRegistraHistorico with the process, which shows
' the form. Form_Load binds three FundamentoLegalPadraoCamposTela helpers to the frame controls,
' checks whether the amendment spans two LDOs, and then subAjustaFormulario sets captions,
' visibility, size and enabled state for that process. Each helper raises a validation event that
' the handlers at the end answer, and saving goes through the Grava event wired in the
' constructor.
Option Explicit On
Option Strict Off

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Class frmHistoricoAlteracoesLegais
    Inherits SUControls.SUForm

    Const TITULO_FORM As String = "Histórico das Alterações Legais"

    ''' <summary>
    ''' Set True in Form_Load and back to False in Form_Unload, so EmExecucao tells callers whether
    ''' the dialog is still open.
    ''' </summary>
    Dim glfEmExecucao As Boolean
    ''' <summary>
    ''' Reset to 0 in Form_Load; funRegistraHistorico returns its value to the caller.
    ''' </summary>
    Dim glfStatusProcesso As Short
    Dim glfProcesso As enuidProcessos
    ''' <summary>
    ''' Version number of the amendment. It is used as nrVersao in the queries, and the value 1
    ''' hides the LDO approval frame in the PPA module.
    ''' </summary>
    Dim glfNrAlteracao As Short
    Dim glfAlteraLDO As Boolean
    Dim glfDecreto As Boolean
    ''' <summary>
    ''' When set, the LDO1 basis copies whatever basis is accepted for the PPA, and its own number
    ''' field stays disabled.
    ''' </summary>
    Dim glfLDOUtilizaMesmoFundamentoLDO1 As Boolean
    Dim glfLDOUtilizaMesmoFundamentoLDO2 As Boolean
    Dim glfAnoLDO As Short
    Dim glfPropriedadesProcesso As Boolean

    ''' <summary>
    ''' Computed once in Form_Load, before subAjustaFormulario reads it to decide whether the second
    ''' LDO frame is shown, the form grows and the second LDO basis is prefilled or locked.
    ''' </summary>
    Dim glfAlteracaoLegalComDuasLDOs As Boolean

    ''' <summary>
    ''' Each helper owns one frame's number, combo, dates and summary controls, and raises
    ''' ValidacoesAdicionaisLeaveFundamentoLegal, which the handlers at the end of the class answer.
    ''' </summary>
    WithEvents glfFundamentoLegalPPA As FundamentoLegalPadraoCamposTela
    WithEvents glfFundamentoLegalLDO1 As FundamentoLegalPadraoCamposTela
    WithEvents glfFundamentoLegalLDO2 As FundamentoLegalPadraoCamposTela

    ' Variáveis que guardarão os Id´s do fundamento Legal do último histórico das Alterações Legais
    Dim _ID_FUNDAMENTO_LEGAL As Integer
    Dim _ID_FUNDAMENTO_LDO As Integer
    Dim _ID_FUNDAMENTO_LDO2 As Integer

    ''' <summary>
    ''' Grava is wired by hand here instead of through a Handles clause, so the save handler is
    ''' attached as soon as the form object exists.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        AddHandler sbbButtonBar.Grava, AddressOf sbbButtonBar_Grava
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Public ReadOnly Property EmExecucao() As Boolean
        Get
            EmExecucao = glfEmExecucao
        End Get
    End Property
    Public ReadOnly Property StatusProcesso() As Short
        Get
            StatusProcesso = glfStatusProcesso
        End Get
    End Property

    ''' <summary>
    ''' The only property with both a getter and a setter besides the fundamento IDs;
    ''' funRegistraHistorico also overwrites it before showing the form.
    ''' </summary>
    Public Property Processo() As enuidProcessos
        Get
            Processo = glfProcesso
        End Get
        Set(ByVal Value As enuidProcessos)
            glfProcesso = Value
        End Set
    End Property

    Public WriteOnly Property NrAlteracao() As Short
        Set(ByVal Value As Short)
            glfNrAlteracao = Value
        End Set
    End Property
    Public WriteOnly Property AlteraLDO() As Boolean
        Set(ByVal Value As Boolean)
            glfAlteraLDO = Value
        End Set
    End Property
    Public WriteOnly Property Decreto() As Boolean
        Set(ByVal Value As Boolean)
            glfDecreto = Value
        End Set
    End Property

    ''' <summary>
    ''' These write-only flags and values are read only in Form_Load and subAjustaFormulario, so
    ''' they must be set before the form is shown.
    ''' </summary>
    Public WriteOnly Property LDOUtilizaMesmoFundamentoLDO1() As Boolean
        Set(ByVal Value As Boolean)
            glfLDOUtilizaMesmoFundamentoLDO1 = Value
        End Set
    End Property

    Public WriteOnly Property LDOUtilizaMesmoFundamentoLDO2() As Boolean
        Set(ByVal Value As Boolean)
            glfLDOUtilizaMesmoFundamentoLDO2 = Value
        End Set
    End Property

    Public WriteOnly Property AnoLDO() As Short
        Set(ByVal Value As Short)
            glfAnoLDO = Value
        End Set
    End Property

    ''' <summary>
    ''' For a decree approval, subAjustaFormulario loads the PPA, LDO1 and LDO2 frames from these
    ''' IDs instead of letting the user type them.
    ''' </summary>
    Public Property ID_FUNDAMENTO_LEGAL() As Integer
        Get
            Return _ID_FUNDAMENTO_LEGAL
        End Get
        Set(ByVal value As Integer)
            _ID_FUNDAMENTO_LEGAL = value
        End Set
    End Property

    Public Property ID_FUNDAMENTO_LDO() As Integer
        Get
            Return _ID_FUNDAMENTO_LDO
        End Get
        Set(ByVal value As Integer)
            _ID_FUNDAMENTO_LDO = value
        End Set
    End Property

    Public Property ID_FUNDAMENTO_LDO2() As Integer
        Get
            Return _ID_FUNDAMENTO_LDO2
        End Get
        Set(ByVal value As Integer)
            _ID_FUNDAMENTO_LDO2 = value
        End Set
    End Property

    ''' <summary>
    ''' When True, the date and motive are prefilled from glbHistoricoAlteracaoLegal, and
    ''' funBuscaDataUltimoProcessoAlteracaoLegal ignores that history record.
    ''' </summary>
    Public WriteOnly Property PropriedadesProcesso() As Boolean
        Set(ByVal Value As Boolean)
            glfPropriedadesProcesso = Value
        End Set
    End Property
    ''' <summary>
    ''' The order matters: the helpers and the two-LDO flag must exist before subAjustaFormulario
    ''' runs, because the decree path calls subPreencherDadosFundamentoID on the helpers.
    ''' </summary>
    Private Sub Form_Load()

        Call subPoeHelpContexIdObjetos(Me)

        Call supAtribuiPermissaoBotoes(Me)

        Call supCentralizaForm(Me)

        Call supTornaLabelTransparente(Me)

        sbbButtonBar.ClosingMessage = False

        sbbButtonBar.ButtonEnabled("Grava") = True

        ' A fresh load always starts with status 0 and the running flag on, whatever an earlier
        ' use of the form left.
        glfStatusProcesso = 0
        glfEmExecucao = True

        ' Uses the current PPA key and the version set through NrAlteracao. If NrAlteracao was not
        ' set, the value is 0.
        glfAlteracaoLegalComDuasLDOs = funAlteracaoLegalComDuasLDOs(glbDadosPPA.cdPPA, glfNrAlteracao)

        ' All three helpers share the creation unit and require a number, and they differ only in
        ' the controls they are bound to.
        glfFundamentoLegalPPA = New FundamentoLegalPadraoCamposTela
        glfFundamentoLegalPPA.UnidadeGestora = CShort(glbCdUgCriacao)
        glfFundamentoLegalPPA.NumeroFundamentoObrigatorio = True
        glfFundamentoLegalPPA.subAssociaCamposTela(Nothing, msknrFundamentoPPA, cboIdFundamentoLegalPPA, mskdtCriacaoFundamentoPPA, mskdtPublicacaoFundamentoPPA, mskdtInicioVigenciaFundamentoPPA, mskCdEmentaFundamentoPPA, enumTipoPesquisaFundamentoLegal.pesquisaSulib)

        glfFundamentoLegalLDO1 = New FundamentoLegalPadraoCamposTela
        glfFundamentoLegalLDO1.UnidadeGestora = CShort(glbCdUgCriacao)
        glfFundamentoLegalLDO1.NumeroFundamentoObrigatorio = True
        glfFundamentoLegalLDO1.subAssociaCamposTela(Nothing, msknrFundamentoLDO1, cboidFundamentoLegalLDO1, mskdtCriacaoFundamentoLDO1, mskdtPublicacaoFundamentoLDO1, mskdtInicioVigenciaFundamentoLDO1, mskcdEmentaFundamentoLDO1, enumTipoPesquisaFundamentoLegal.pesquisaSulib)

        glfFundamentoLegalLDO2 = New FundamentoLegalPadraoCamposTela
        glfFundamentoLegalLDO2.UnidadeGestora = CShort(glbCdUgCriacao)
        glfFundamentoLegalLDO2.NumeroFundamentoObrigatorio = True
        glfFundamentoLegalLDO2.subAssociaCamposTela(Nothing, msknrFundamentoLDO2, cboidFundamentoLegalLDO2, mskdtCriacaoFundamentoLDO2, mskdtPublicacaoFundamentoLDO2, mskdtInicioVigenciaFundamentoLDO2, mskcdEmentaFundamentoLDO2, enumTipoPesquisaFundamentoLegal.pesquisaSulib)


        Call subAjustaFormulario()

    End Sub

    ''' <summary>
    ''' Returns True only when the version has more than one PPAVersao row and no row's year is one
    ''' for which fugLDOEmElaboracao returns True. Example: two rows with neither year in
    ''' elaboration gives True; a single row gives False; any row in elaboration exits at once with
    ''' False.
    ''' </summary>
    Private Function funAlteracaoLegalComDuasLDOs(parcdChavePrimaria As Short, parNrAlteracao As Short) As Boolean

        Dim rdoTemp As VBLibrary.DAORecordset
        Dim strSQL As String
        Dim DtAnoPPA As Short

        strSQL = "SELECT dtAnoReferencia "
        ' Set before the query so that the early Exit Function and a failed recordset both leave
        ' False.
        funAlteracaoLegalComDuasLDOs = False
        strSQL = strSQL & " FROM PPAVersao "
        strSQL = strSQL & "  WHERE cdChavePrimaria = " & parcdChavePrimaria & " and nrVersao = " & parNrAlteracao

        If supCreateRecordset(strSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.estRecordsetSnapShot, glbPlataforma, rdoTemp) Then
            While Not rdoTemp.EOF
                DtAnoPPA = rdoTemp("DtAnoReferencia").Value
                ' A single year whose LDO is still in elaboration stops the scan and the result
                ' stays False.
                If fugLDOEmElaboracao(DtAnoPPA) Then
                    rdoTemp.Close()
                    Exit Function
                End If
                rdoTemp.MoveNext()
            End While
            ' Reached only after every row passed the elaboration check, so here the count of rows
            ' alone decides the result.
            funAlteracaoLegalComDuasLDOs = (rdoTemp.RecordCount > 1)
        End If


    End Function
    ''' <summary>
    ''' Starts from a compact layout that shows only the date and motive frame, then each process
    ''' case adjusts captions, and Aprovação swaps in the fundamento frames.
    ''' </summary>
    Private Sub subAjustaFormulario()


        ' Base size used by every process except Aprovação, which replaces it below.
        Me.Size = New System.Drawing.Size(681, 189)
        Me.fraAprovacaoLDO.Caption = "Aprovação da LDO Exercício " & glfAnoLDO & "- Fundamento Legal"
        ' The second LDO frame is captioned with the following year: with glfAnoLDO = N the first
        ' frame reads N and the second N + 1, matching the year passed when validating LDO2.
        Me.fraAprovacaoLDO2.Caption = "Aprovação da LDO Exercício " & glfAnoLDO + 1 & "- Fundamento Legal"

        Me.fraPadrao.Visible = True
        Me.mskdsMotivo.Visible = True
        Me.mskdsMotivo.Caption = "Motivo:"
        Me.fraAprovacaoPPA.Visible = False
        Me.fraAprovacaoLDO.Visible = False
        Me.fraAprovacaoLDO2.Visible = False

        Select Case glfProcesso
            Case enuidProcessos.prcConcluirProcesso
                Me.Caption = "Histórico das Alterações Legais - Concluir Processo"
                Me.mskdtProcesso.Caption = "Data da Conclusão:"
                ' Conclusion and sending to the legislature record only a date, so the motive
                ' field is hidden; the other processes keep it visible.
                Me.mskdsMotivo.Visible = False

            Case enuidProcessos.prcEnviaLegislativo
                Me.Caption = "Histórico das Alterações Legais - Envio ao Legislativo"
                Me.mskdtProcesso.Caption = "Data de Envio:"
                Me.mskdsMotivo.Visible = False


            Case enuidProcessos.prcArquivamentoLegislativo
                Me.Caption = "Histórico das Alterações Legais - Arquivamento Pelo Legislativo"
                Me.mskdtProcesso.Caption = "Data do Arquivamento:"

            Case enuidProcessos.prcArquivamentoExecutivo
                Me.Caption = "Histórico das Alterações Legais - Arquivamento Pelo Executivo"
                Me.mskdtProcesso.Caption = "Data do Arquivamento:"

            Case enuidProcessos.prcAprovacao
                If glfDecreto Then
                    Me.Caption = "Histórico das Alterações Legais - Aprovação DECRETO"
                Else
                    Me.Caption = "Histórico das Alterações Legais - Aprovação"
                End If
                ' Approval replaces the date and motive frame with the PPA and LDO fundamento
                ' frames.
                Me.fraPadrao.Visible = False

                Me.fraAprovacaoPPA.Visible = glbModuloPPA
                ' And binds tighter than Or, so glbModuloLDO alone makes the frame visible. In the
                ' PPA module it also needs a version other than 1, AlteraLDO set, and glfAnoLDO
                ' not in elaboration.
                Me.fraAprovacaoLDO.Visible = glbModuloPPA And (glfNrAlteracao <> 1) And glfAlteraLDO And Not fugLDOEmElaboracao(glfAnoLDO) Or glbModuloLDO
                ' Shown only in the PPA module for an amendment covering two LDOs.
                Me.fraAprovacaoLDO2.Visible = glbModuloPPA And glfAlteracaoLegalComDuasLDOs

                ' Height grows with the frames in use: 424 when two LDOs are shown, 310 when an
                ' LDO year is given, otherwise 194. Example: a PPA module with glfAnoLDO = 0 and
                ' one LDO gets 194.
                If glbModuloPPA Then
                    If glbModuloPPA And glfAlteracaoLegalComDuasLDOs Then
                        Me.Size = New System.Drawing.Size(681, 424)

                    ElseIf glbModuloPPA And glfAnoLDO > 0 Then
                        Me.Size = New System.Drawing.Size(681, 310)
                    Else
                        Me.Size = New System.Drawing.Size(681, 194)
                    End If
                    ' Each frame moves up into the slot of the one above it, and the hidden
                    ' fraPadrao's slot goes to the PPA frame. The statements run bottom-up so that
                    ' each reads a Top before it is overwritten.
                    Me.fraAprovacaoLDO2.Top = Me.fraAprovacaoLDO.Top
                    Me.fraAprovacaoLDO.Top = Me.fraAprovacaoPPA.Top
                    Me.fraAprovacaoPPA.Top = Me.fraPadrao.Top
                ElseIf glbModuloLDO Then
                    Me.Size = New System.Drawing.Size(681, 194)
                    ' In the LDO module only the LDO frame is shown, so it takes the hidden
                    ' default frame's place.
                    Me.fraAprovacaoLDO.Top = Me.fraPadrao.Top
                End If

                ' When the PPA amendment also changes the LDO, the emendas checkboxes of both LDO
                ' frames are hidden, and only the PPA one stays.
                If glbModuloPPA And glfAlteraLDO Then
                    Me.chkPossuiEmendasLDO.Visible = False
                    Me.chkPossuiEmendasLDO2.Visible = False

                End If

                msknrFundamentoPPA.Enabled = True
                chkPossuiEmendas.Enabled = True

                ' A decree reuses the stored fundamento IDs: each frame is filled from its ID,
                ' emendas are cleared, and the number fields are locked. LDO2 is filled or locked
                ' only when its frame is shown.
                If glfDecreto Then
                    glfFundamentoLegalPPA.subPreencherDadosFundamentoID(ID_FUNDAMENTO_LEGAL)
                    chkPossuiEmendas.Value = 0

                    glfFundamentoLegalLDO1.subPreencherDadosFundamentoID(ID_FUNDAMENTO_LDO)
                    chkPossuiEmendasLDO.Value = 0

                    If glbModuloPPA And glfAlteracaoLegalComDuasLDOs Then
                        glfFundamentoLegalLDO2.subPreencherDadosFundamentoID(ID_FUNDAMENTO_LDO2)
                        chkPossuiEmendasLDO2.Value = 0
                    End If

                    msknrFundamentoPPA.Enabled = False
                    chkPossuiEmendas.Enabled = False

                    msknrFundamentoLDO1.Enabled = False
                    chkPossuiEmendasLDO.Enabled = False

                    If glbModuloPPA And glfAlteracaoLegalComDuasLDOs Then
                        msknrFundamentoLDO2.Enabled = False
                        chkPossuiEmendasLDO2.Enabled = False
                    End If
                Else
                    ' Outside a decree, LDO1 is editable in the LDO module, or in the PPA module
                    ' when it does not reuse the PPA basis. Its emendas checkbox follows the same
                    ' state.
                    msknrFundamentoLDO1.Enabled = glbModuloLDO Or (glbModuloPPA And Not glfLDOUtilizaMesmoFundamentoLDO1)
                    chkPossuiEmendasLDO.Enabled = msknrFundamentoLDO1.Enabled

                    If glbModuloPPA And glfAlteracaoLegalComDuasLDOs Then
                        ' LDO2 is editable unless it copies the PPA basis.
                        msknrFundamentoLDO2.Enabled = Not glfLDOUtilizaMesmoFundamentoLDO2
                        chkPossuiEmendasLDO2.Enabled = msknrFundamentoLDO2.Enabled
                    End If
                End If

            Case enuidProcessos.prcReabertura
                Me.Caption = "Histórico das Alterações Legais - Reabertura"
                Me.mskdtProcesso.Caption = "Data da Reabertura:"
            Case enuidProcessos.prcRevisao
                Me.Caption = "Histórico das Alterações Legais - Revisão"
                Me.mskdtProcesso.Caption = "Data do Revisão:"
        End Select

        ' When an existing history record is being edited, its date and motive are shown. This
        ' runs after the Select, for every process.
        If glfPropriedadesProcesso Then
            Me.mskdtProcesso.Text = glbHistoricoAlteracaoLegal.dtProcesso
            Me.mskdsMotivo.Text = glbHistoricoAlteracaoLegal.dsHistorico
        End If

    End Sub

    ''' <summary>
    ''' Stores the process so that Form_Load lays out the form for it, calls Show(0), and returns
    ''' glfStatusProcesso as it stands when Show returns.
    ''' </summary>
    Public Function funRegistraHistorico(parProcesso As enuidProcessos) As Short

        glfProcesso = parProcesso

        Call Me.Show(0)
        funRegistraHistorico = glfStatusProcesso

    End Function

    ''' <summary>
    ''' Clears the running flag so callers polling EmExecucao see the dialog has closed.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        glfEmExecucao = False
    End Sub

    Private Sub mskdsMotivo_Leave() Handles mskdsMotivo.Leave

        ' The filled check runs only when the general field validation passes.
        If supValidaCampo(mskdsMotivo) Then
            Call supCampoPreenchido(mskdsMotivo)
        End If

    End Sub

    ''' <summary>
    ''' The calendar form talks through globals: glbDtCalendario is seeded with now and read back
    ''' after the modal Show(1), and glbTopCalendario and glbLeftCalendario place it beside the date
    ''' field.
    ''' </summary>
    Private Sub mskdtProcesso_ButtonClick() Handles mskdtProcesso.ButtonClick

        glbDtCalendario = Now
        glbTopCalendario = mskdtProcesso.Top + Me.Top + 1350
        glbLeftCalendario = mskdtProcesso.Left + mskdtProcesso.Width + Me.Left + 100

        ' If the computed left position is greater than Screen6.Height, the calendar is moved 2655
        ' units to the left.
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If

        CPGeral.frmCalendario.Show(1)

        ' The date is copied back only if the global still holds a valid date after the calendar
        ' closes.
        If VBLibrary.VB6Methods.IsDate6(glbDtCalendario) Then
            mskdtProcesso.Text = glbDtCalendario
        End If

    End Sub

    ''' <summary>
    ''' Prefills today's date when the field is entered empty, except when sending to the
    ''' legislature.
    ''' </summary>
    Private Sub mskdtProcesso_Enter() Handles mskdtProcesso.Enter

        If glfProcesso <> enuidProcessos.prcEnviaLegislativo Then
            ' Val of an empty field or of text that starts with a non-digit is 0, so both cases
            ' are replaced with today's date.
            If Val(mskdtProcesso.Text) = 0 Then
                mskdtProcesso.Text = VBLibrary.VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Checks a date only when the field passes general validation and is filled. On an invalid
    ''' date, focus goes back to the field.
    ''' </summary>
    Private Sub mskdtProcesso_Leave() Handles mskdtProcesso.Leave

        Dim strData As String

        strData = ""

        If supValidaCampo(mskdtProcesso) Then
            If supCampoPreenchido(mskdtProcesso) Then
                Try
                    ' Any exception raised while validating is shown as a translated error message
                    ' and is not raised again.
                    If Not supValidaData(mskdtProcesso, strData) Then Call supVoltaCampo(mskdtProcesso)
                Catch ex As Exception
                    Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
                End Try
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the latest dtAlteracao among PPAVersao rows whose idStatusPPA is 1, 1300 or 3,
    ''' filtered by PPA key or by reference year. If there is no row or only NULL, it returns the
    ''' sentinel set first.
    ''' </summary>
    Private Function funBuscaDataUltimaAlteracaoLegal(parDtAnoReferencia As Short) As Date

        Dim rdoTemp As VBLibrary.DAORecordset

        ' This sentinel is the result whenever the query fails or finds nothing.
        funBuscaDataUltimaAlteracaoLegal = #12/30/1899#

        glbSQL = "SELECT MAX(dtAlteracao) AS dtAlteracao FROM PPAVersao"
        glbSQL = glbSQL & "  WHERE idStatusPPA in (" & 1 & "," & 1300 & "," & 3 & ")"
        ' A year of 0 in the PPA module filters by the current PPA. In the LDO module, or with any
        ' positive year, the filter is by year. Example: PPA module with year 5 filters only by
        ' dtAnoReferencia = 5.
        If glbModuloPPA And parDtAnoReferencia = 0 Then glbSQL = glbSQL & "    AND cdChavePrimaria = " & glbDadosPPA.cdPPA
        If glbModuloLDO Or parDtAnoReferencia > 0 Then glbSQL = glbSQL & "    AND dtAnoReferencia = " & parDtAnoReferencia

        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.estRecordsetSnapShot, glbPlataforma, rdoTemp) Then
            If Not rdoTemp.EOF Then
                ' MAX over no matching rows yields NULL, which maps to the sentinel. Otherwise the
                ' formatted dd/mm/yyyy text is converted back to Date under Option Strict Off.
                funBuscaDataUltimaAlteracaoLegal = If(IsNull(rdoTemp("dtAlteracao").Value), #12/30/1899#, VBLibrary.VB6Methods.Format6(rdoTemp("dtAlteracao").Value, "dd/mm/yyyy", 0, 0))
            End If
            rdoTemp.Close()
        End If

    End Function

    ''' <summary>
    ''' Returns the dtProcesso of the newest history record, the one with the highest cdHistorico,
    ''' for this version of the current PPA (PPA module) or LDO year (LDO module). The sentinel is
    ''' returned when there is none.
    ''' </summary>
    Private Function funBuscaDataUltimoProcessoAlteracaoLegal() As Date

        Dim rdoTemp As VBLibrary.DAORecordset

        funBuscaDataUltimoProcessoAlteracaoLegal = #12/30/1899#

        glbSQL = "SELECT dtProcesso AS dtAlteracao FROM PPAVersaoHistorico"
        glbSQL = glbSQL & "  WHERE nrVersao = " & glfNrAlteracao
        If glbModuloPPA Then
            glbSQL = glbSQL & "    AND cdChavePrimaria = " & glbDadosPPA.cdPPA
        ElseIf glbModuloLDO Then
            glbSQL = glbSQL & "    AND dtAnoReferencia = " & glbDadosLDO.DtAnoReferencia

        End If
        ' The correlated subquery picks, per key, year and version, the highest cdHistorico, so
        ' only the latest record of this amendment matches.
        glbSQL = glbSQL & "  AND cdHistorico = (SELECT MAX(ANT.cdHistorico) As cdHistoricoMAX FROM PPAVersaoHistorico ANT "
        glbSQL = glbSQL & "  WHERE ANT.cdChavePrimaria = PPAVersaoHistorico.cdChavePrimaria "
        glbSQL = glbSQL & "    AND ANT.dtAnoReferencia = PPAVersaoHistorico.dtAnoReferencia "
        glbSQL = glbSQL & "    AND ANT.nrVersao = PPAVersaoHistorico.nrVersao "
        ' When editing, the record being edited is excluded, so the date returned is that of the
        ' record before it.
        If glfPropriedadesProcesso Then glbSQL = glbSQL & "    AND ANT.cdHistorico <> " & glbHistoricoAlteracaoLegal.cdHistorico
        glbSQL = glbSQL & " )"

        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.estRecordsetSnapShot, glbPlataforma, rdoTemp) Then
            If Not rdoTemp.EOF Then
                funBuscaDataUltimoProcessoAlteracaoLegal = If(IsNull(rdoTemp("dtAlteracao").Value), #12/30/1899#, VBLibrary.VB6Methods.Format6(rdoTemp("dtAlteracao").Value, "dd/mm/yyyy", 0, 0))
            End If
            rdoTemp.Close()
        End If

    End Function


    ''' <summary>
    ''' Clearing depends on the process: the date alone, the date plus the motive, or the visible
    ''' fundamento frames. Focus then returns to the first editable field.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Select Case glfProcesso
            Case enuidProcessos.prcEnviaLegislativo, enuidProcessos.prcConcluirProcesso
                mskdtProcesso.Clear()
                Call supVoltaCampo(mskdtProcesso)

            Case enuidProcessos.prcArquivamentoLegislativo, enuidProcessos.prcArquivamentoExecutivo, enuidProcessos.prcReabertura, enuidProcessos.prcRevisao

                mskdtProcesso.Clear()
                mskdsMotivo.Clear()
                Call supVoltaCampo(mskdtProcesso)

            Case enuidProcessos.prcAprovacao
                ' Decree fundamentos are prefilled and locked, so Limpa leaves them untouched.
                If glfDecreto = False Then
                    If fraAprovacaoPPA.Visible Then
                        chkPossuiEmendas.Value = 0
                        glfFundamentoLegalPPA.subLimpaCampos()
                        Call supVoltaCampo(msknrFundamentoPPA)
                    End If
                    If fraAprovacaoLDO.Visible Then
                        glfFundamentoLegalLDO1.subLimpaCampos()
                        chkPossuiEmendasLDO.Value = 0
                        ' Focus moves to the LDO number only when it is the first field, that is
                        ' in the LDO module without the PPA frame.
                        If glbModuloLDO And Not Me.fraAprovacaoPPA.Visible Then
                            Call supVoltaCampo(Me.msknrFundamentoLDO1)
                        End If
                    End If
                End If
        End Select

    End Sub


    ''' <summary>
    ''' Rejecting the basis sets e.CancelaExecucao, and e.Mensagem carries the text back to the
    ''' helper. An accepted PPA basis is copied into each LDO frame flagged to reuse it.
    ''' </summary>
    Private Sub glfFundamentoLegalPPA_ValidacoesAdicionaisLeaveFundamentoLegal(sender As Object, e As FundamentoLegalPadraoCamposEventArgs) Handles glfFundamentoLegalPPA.ValidacoesAdicionaisLeaveFundamentoLegal

        ' The PPA basis is validated with year 0, while the LDO handlers pass their exercise year.
        e.CancelaExecucao = Not funFundamentoLegalValido("PPA", 0, e.Mensagem)

        If Not e.CancelaExecucao Then
            ' Copying happens only in the PPA module, because these flags are what lock the LDO
            ' number fields there.
            If Me.glfLDOUtilizaMesmoFundamentoLDO1 And glbModuloPPA Then
                glfFundamentoLegalLDO1.subPreencherDadosFundamentoID(e.FundamentoLegal.Id)
            End If

            If Me.glfLDOUtilizaMesmoFundamentoLDO2 And glbModuloPPA Then
                glfFundamentoLegalLDO2.subPreencherDadosFundamentoID(e.FundamentoLegal.Id)
            End If
        End If
    End Sub

    Private Sub glfFundamentoLegalLDO1_ValidacoesAdicionaisLeaveFundamentoLegal(sender As Object, e As FundamentoLegalPadraoCamposEventArgs) Handles glfFundamentoLegalLDO1.ValidacoesAdicionaisLeaveFundamentoLegal
        ' LDO1 is validated against glfAnoLDO.
        e.CancelaExecucao = Not funFundamentoLegalValido("LDO1", glfAnoLDO, e.Mensagem)
    End Sub

    Private Sub glfFundamentoLegalLDO2_ValidacoesAdicionaisLeaveFundamentoLegal(sender As Object, e As FundamentoLegalPadraoCamposEventArgs) Handles glfFundamentoLegalLDO2.ValidacoesAdicionaisLeaveFundamentoLegal
        ' LDO2 is validated against the next year, matching the caption built in
        ' subAjustaFormulario.
        e.CancelaExecucao = Not funFundamentoLegalValido("LDO2", glfAnoLDO + 1, e.Mensagem)
    End Sub
End Class
