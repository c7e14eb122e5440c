' Drives a form that issues social-security payment slips, reacting to the form's controls and
' running the queries behind them. The Leave and Click handlers validate each control with
' supValidaCampo and switch dependent controls on or off; carregaTpCalculo and
' cboTipoCalculo_Leave fill the calculation-type and sequence combos and set locTpCalculo.
' CarregaGPSPendentes lists earlier pending slips and prints each one, while BuscaDadosTomador
' loads an external entity's name, phone and address into the Loc fields. Every query is built in
' the shared glbSQL, and calls to supCreateRecordset without an output argument are followed by
' reads of glbSnapShot. Each handler routes any exception to supTrataErro.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrEmissaoGps
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' The form's controls are declared WithEvents so that this controller can handle their events.
    ''' </summary>
    Public WithEvents CboTpAtividade As SUControls.ISUComboBox
    Public WithEvents optinGeraTomador As SUControls.ISUOptionButton
    Public WithEvents mskdtCompetencia As SUControls.ISUMask
    Public WithEvents chkEmissaoGPSPendente As SUControls.ISUCheckBox
    Public WithEvents cboTipoCalculo As SUControls.ISUComboBox
    Public WithEvents cboSequenciaCalculo As SUControls.ISUComboBox
    Public WithEvents lblTipoCalculo As SUControls.ISULabel
    Public WithEvents lblSequenciaCalculo As SUControls.ISULabel
    Public WithEvents optGPSComplementar As SUControls.ISUOptionButton
    Public WithEvents chkConsideraMembro As SUControls.ISUCheckBox
    Public WithEvents chkCompetencia13 As SUControls.ISUCheckBox
    Public WithEvents optGPSNormal As SUControls.ISUOptionButton
    Public WithEvents chkAutonomo As SUControls.ISUCheckBox
    Public WithEvents chkVerifica13Anual As SUControls.ISUCheckBox
    Public WithEvents chkEmitirPorFilial As SUControls.ISUCheckBox
    Public WithEvents MskCdFilial As SUControls.ISUMask

    ''' <summary>
    ''' PTomador is untyped and is concatenated straight into the SQL, so it must hold a numeric
    ''' entity code. When the query fails, the mouse pointer is reset and the method exits. When no
    ''' entity matches, the Loc fields keep their previous values.
    ''' </summary>
    Private Sub BuscaDadosTomador(PTomador)
        Dim snpTomador As DAORecordset
        Dim snpLogradouroPosicao As DAORecordset

        ' Busca os dados da Empresa
        glbSQL = "select distinct * " &
                 "FROM EntidadeExterna " &
                 "WHERE Cdentidade = " & PTomador

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpTomador) Then
            VB6Methods.Screen6.MousePointer = 0
            Exit Sub
        End If
        If Not snpTomador.EOF Then
            locNmEmpresa = snpTomador!NmEntidade.Value
            ' funEditaTelefoneFax's result goes into glbItemSelect, and then supRetiraRetorno is
            ' called twice. The first call is assigned to the area code and the second to the
            ' number, so swapping these two lines swaps those values.
            glbItemSelect = CStr(funEditaTelefoneFax(snpTomador!NrFone.Value))
            LocDDD = supRetiraRetorno()
            LocFone = supRetiraRetorno()
            ' UF is read the same way, with the lookup result placed in glbItemSelect and then
            ' taken out through supRetiraRetorno.
            glbItemSelect = ProcuraUF(snpTomador!cdPais.Value, snpTomador!cdUF.Value)
            locUF = supRetiraRetorno()
            LocCidade = ProcuraMunicipio(snpTomador!cdPais.Value, snpTomador!cdUF.Value, snpTomador!cdMunicipio.Value)

            ' An entity with a street code above zero is joined to PosicaoLogradouro, Bairro and
            ' Logradouro to get the street type and neighbourhood. Otherwise only the
            ' neighbourhood is looked up, through the entity's own cdBairro.
            If snpTomador!cdLogradouro.Value > 0 Then
                glbSQL = " SELECT PosicaoLogradouro.dsSegmento, PosicaoLogradouro.cdCep, Bairro.nmBairro, EntidadeExterna.cdPais, "
                glbSQL = glbSQL & " EntidadeExterna.cdUF, EntidadeExterna.Cdentidade, Logradouro.naLogradouro, PosicaoLogradouro.CdTipoLogradouro, EntidadeExterna.NrEndereco "
                glbSQL = glbSQL + " FROM EntidadeExterna, PosicaoLogradouro, Bairro, Logradouro "
                glbSQL = glbSQL + " Where EntidadeExterna.CdLogradouro = PosicaoLogradouro.cdLogradouro "
                glbSQL = glbSQL + " AND EntidadeExterna.CdMunicipio = PosicaoLogradouro.cdMunicipio"
                glbSQL = glbSQL + " AND EntidadeExterna.NrSegmento = PosicaoLogradouro.NrSegmento"
                glbSQL = glbSQL + " AND EntidadeExterna.cdUF = PosicaoLogradouro.cdUF"
                glbSQL = glbSQL + " AND EntidadeExterna.cdPais = PosicaoLogradouro.cdPais"
                glbSQL = glbSQL + " AND PosicaoLogradouro.cdBairro = Bairro.cdBairro"
                glbSQL = glbSQL + " AND EntidadeExterna.CdMunicipio = Bairro.cdMunicipio AND EntidadeExterna.cdUF = Bairro.cdUF"
                glbSQL = glbSQL + " AND PosicaoLogradouro.cdBairro = Bairro.cdBairro"
                glbSQL = glbSQL + " AND EntidadeExterna.cdPais = Bairro.cdPais"
                glbSQL = glbSQL + " AND EntidadeExterna.CdLogradouro = Logradouro.cdLogradouro AND EntidadeExterna.cdUF = Logradouro.cdUF AND EntidadeExterna.CdMunicipio = Logradouro.cdMunicipio AND EntidadeExterna.cdPais = Logradouro.cdPais"
                glbSQL = glbSQL & " AND EntidadeExterna.Cdentidade = " & PTomador

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpLogradouroPosicao) Then
                    VB6Methods.Screen6.MousePointer = 0
                    Exit Sub
                End If
                ' The address joins the trimmed street-type description, the trimmed DsEndereco
                ' and the number with single spaces. For example, type "RUA", DsEndereco "Flores
                ' " and number 10 give "RUA Flores 10". The CEP comes from the entity row.
                LocEndereco = RTrim(ProcuraTpLogradouro(snpLogradouroPosicao!cdTipoLogradouro.Value)) &
                                    " " & RTrim(snpTomador!DsEndereco.Value) & " " & snpTomador!NrEndereco.Value
                LocCep = snpTomador!cdCep.Value
                LocBairro = snpLogradouroPosicao!NmBairro.Value
                snpLogradouroPosicao.Close()
            Else
                glbSQL = "SELECT "
                glbSQL = glbSQL + " Bairro.nmBairro "
                glbSQL = glbSQL + " FROM EntidadeExterna, Bairro"
                glbSQL = glbSQL + " Where EntidadeExterna.CdMunicipio = Bairro.cdMunicipio"
                glbSQL = glbSQL + " AND EntidadeExterna.cdUF = Bairro.cdUF"
                glbSQL = glbSQL + " AND EntidadeExterna.cdPais = Bairro.cdPais"
                glbSQL = glbSQL + " AND EntidadeExterna.cdBairro = Bairro.cdBairro"
                glbSQL = glbSQL & " AND EntidadeExterna.CdEntidade = " & PTomador

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpLogradouroPosicao) Then
                    VB6Methods.Screen6.MousePointer = 0
                    Exit Sub
                End If
                If Not snpLogradouroPosicao.EOF Then
                    ' In this branch the address has no street type, and address, CEP and
                    ' neighbourhood are set only when the neighbourhood row exists.
                    LocEndereco = snpTomador!DsEndereco.Value & " " & snpTomador!NrEndereco.Value
                    LocCep = snpTomador!cdCep.Value
                    LocBairro = snpLogradouroPosicao!NmBairro.Value
                End If
                ' fecha o snapshot de posicao
                snpLogradouroPosicao.Close()
            End If
        End If
        ' fecha o snapshot de entidade
        snpTomador.Close()
    End Sub

    Private Sub BuscaInstalacao13()
        ' The flag is reset first, so it stays False unless a row is found.
        LocNaoTransita13Folha = False
        ' Because of the Not, the comparison with 0 is true when supCreateRecordset returns True,
        ' so the body runs after a successful query. Only the first row of Instalacao13Salario is
        ' read.
        glbSQL = "Select * from Instalacao13Salario "
        ' cria snapshot da Instalacao13Salario
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
            ' Se tem registros
            If Not glbSnapShot.EOF Then
                LocNaoTransita13Folha = glbSnapShot!inNaoTransita13Folha.Value
                glbSnapShot.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pending rows are filtered by the first character of the activity combo. With
    ''' optinGeraTomador set, every inscription except locInscricao is taken; otherwise only
    ''' locInscricao is taken.
    ''' </summary>
    Private Sub CarregaGPSPendentes()
        locQtdPendente = 0
        glbSQL = "Select distinct * From GpsPendente Where "
        glbSQL = glbSQL & " TpAtividade = """ & Left(CboTpAtividade.Text, 1) & """"
        If optinGeraTomador.Value Then
            glbSQL = glbSQL & " AND NrInscricao <> " & CDbl(locInscricao)
        Else
            glbSQL = glbSQL & " AND NrInscricao = " & CDbl(locInscricao)
        End If
        ' The mask text "MM/YYYY" becomes "01/MM/YYYY" and is then formatted as #MM/01/YYYY#. This
        ' keeps competences before the selected month that were either emitted in that month or
        ' never emitted.
        glbSQL = glbSQL & " AND (dtCompetencia < #" & VB6Methods.Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " AND (dtCompetenciaEmitida = #" & VB6Methods.Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " or dtCompetenciaEmitida is null)"
        glbSQL = glbSQL & " order by NrInscricao, dtCompetencia, CdFilial"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpgpsPendente) Then
            VB6Methods.Screen6.MousePointer = 0
            Exit Sub
        End If
        Do While Not snpgpsPendente.EOF
            ' The array grows by one slot per row, starting after its current upper bound. So
            ' locQtdPendente is the index of the newest entry, not a count of this run's rows.
            ' Each entry has the form "DD/MM/YYYY@branch" and is passed to ImprimeGPSPendente.
            locQtdPendente = VB6ArrayMethods.UBound6(gpsPendentesSalva, 1) + 1
            ReDim Preserve gpsPendentesSalva(locQtdPendente)
            gpsPendentesSalva(locQtdPendente) = VB6Methods.Format6(snpgpsPendente!DtCompetencia.Value, "DD/MM/YYYY", 0, 0) & "@" & snpgpsPendente!cdFilial.Value
            locFilial1 = snpgpsPendente!cdFilial.Value

            If optinGeraTomador.Value Then
                ' The entity code comes from snpRelatorio, not from the pending row, so the caller
                ' must have snpRelatorio open and positioned. LeFpasTomador then works from the
                ' inscription fields set here.
                locCdEntidadeQuebra = snpRelatorio!cdEntidade.Value
                locTpInscricaoTom = snpgpsPendente!tpInscricao.Value
                locInscricaoTom = snpgpsPendente!nrInscricao.Value

                LeFpasTomador()
            End If

            ImprimeGPSPendente(gpsPendentesSalva(locQtdPendente))
            ' The cancel flag is checked only when the pending-emission box is ticked, and it is
            ' checked after the current row has been printed.
            If chkEmissaoGPSPendente.Value Then
                If glbRelatorioCancelado Then
                    Exit Do
                End If
            End If
            snpgpsPendente.MoveNext()
        Loop

        snpgpsPendente.Close()
    End Sub


    ''' <summary>
    ''' The combos are rebuilt from scratch with "00-Geral" at index 0 and an empty sequence item.
    ''' The other controls are then enabled or disabled according to the selected options.
    ''' </summary>
    Private Sub carregaTpCalculo()
        Dim snpTipoCalculo As DAORecordset

        cboTipoCalculo.Clear()
        cboSequenciaCalculo.Clear()

        cboTipoCalculo.AddItem("00-Geral", -1)
        cboSequenciaCalculo.AddItem("", -1)
        cboSequenciaCalculo.ListIndex = 0
        cboTipoCalculo.Enabled = True
        lblTipoCalculo.Enabled = True
        lblSequenciaCalculo.Enabled = False

        chkEmissaoGPSPendente.Enabled = True

        ' A complementary slip cannot consider members, so that box is cleared and locked.
        If optGPSComplementar.Value Then
            chkConsideraMembro.Enabled = False
            chkConsideraMembro.Value = 0
        Else
            chkConsideraMembro.Enabled = True
        End If

        If optGPSNormal.Value Or chkCompetencia13.Value Then
            cboTipoCalculo.Enabled = False
            cboSequenciaCalculo.Enabled = False
            lblTipoCalculo.Enabled = False
            lblSequenciaCalculo.Enabled = False

            ' The 13th check runs after the normal check, so when both are set locTpCalculo ends
            ' as 6, not 9.
            If optGPSNormal.Value Then
                locTpCalculo = 9
            End If
            If chkCompetencia13.Value Then
                locTpCalculo = 6
            End If
        Else

            ' Only the complementary path without the 13th competence reaches this point. Pending
            ' emission is switched off, and calculation codes 2 and 10 are loaded from
            ' glbDatabase, not the company database. Each item is shown as "code-description", for
            ' example "10-…".
            chkEmissaoGPSPendente.Value = 0
            chkEmissaoGPSPendente.Enabled = False

            glbSQL = "select * from TipoCalculo "
            glbSQL = glbSQL + " where cdTipoCalculo in(2,10) "
            glbSQL = glbSQL + " order by cdtipoCalculo"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, snpTipoCalculo) Then
                Exit Sub
            End If

            Do While Not snpTipoCalculo.EOF
                cboTipoCalculo.AddItem(VB6Methods.Format6(snpTipoCalculo!cdTipoCalculo.Value, "00", 0, 0) & "-" & snpTipoCalculo!dsTipoCalculo.Value, -1)
                snpTipoCalculo.MoveNext()
            Loop
            snpTipoCalculo.Close()
        End If

        ' If the query failed, the combo still holds "00-Geral", and this selects it.
        If cboTipoCalculo.ListIndex = -1 Then
            cboTipoCalculo.ListIndex = 0
        End If
    End Sub

    Public Sub cboSequenciaCalculo_Leave()
        Try
            supValidaCampo(cboSequenciaCalculo)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cboTipoCalculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            ' F2 is turned into F4, which opens a combo box's drop-down list.
            If (KeyCode = Keys.F2) Then
                SendKeys("{F4}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cboTipoCalculo_Leave()
        Try

            If Not supValidaCampo(cboTipoCalculo) Then Exit Sub

            ' Leaving toward optGPSNormal skips the sequence logic, so switching back to a normal
            ' slip does not run the enabled-calculation check.
            If Form.ActiveControl6 Is optGPSNormal Then Exit Sub

            cboSequenciaCalculo.Enabled = False
            lblSequenciaCalculo.Enabled = False

            ' Index 0 ("Geral") has no sequence. Index 1, the first type loaded by
            ' carregaTpCalculo, gets the fixed sequence "1". Any later index loads the enabled
            ' sequences of calculation 10 for the selected competence month.
            If cboTipoCalculo.ListIndex = 0 Then
                cboSequenciaCalculo.Clear()
            Else
                If cboTipoCalculo.ListIndex = 1 Then
                    cboSequenciaCalculo.Clear()
                    cboSequenciaCalculo.AddItem("1", -1)
                    cboSequenciaCalculo.ListIndex = 0
                Else
                    cboSequenciaCalculo.Clear()
                    glbSQL = "Select * from HabilitacaoCalculo"
                    glbSQL = glbSQL & " where dtCompetencia = #" & VB6Methods.Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "   and tpCalculo = 10"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                    ' With no enabled calculation for that month, the user is warned and focus
                    ' returns to the type combo before the sequence combo is enabled.
                    If glbSnapShot.EOF Then
                        Call supSMsgBox("Não existe cálculo de Folha Complementar habilitado.", vbExclamation)
                        supVoltaCampo(cboTipoCalculo)
                        glbSnapShot.Close()
                        Exit Sub
                    End If
                    cboSequenciaCalculo.Enabled = True
                    lblSequenciaCalculo.Enabled = True

                    Do While Not glbSnapShot.EOF
                        cboSequenciaCalculo.AddItem(glbSnapShot!sqHabilitacao.Value, -1)
                        glbSnapShot.MoveNext()
                    Loop
                    ' Fecha o snapshot
                    glbSnapShot.Close()
                    cboSequenciaCalculo.ListIndex = 0
                End If
            End If
            ' The first two characters hold the code, so "10-…" sets locTpCalculo to 10 through
            ' implicit conversion.
            locTpCalculo = Mid(cboTipoCalculo.Text, 1, 2)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub CboTpAtividade_Enter()
        Try
            ' Entering an empty activity combo selects its first item.
            If CboTpAtividade.ListIndex = -1 Then
                CboTpAtividade.ListIndex = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub CboTpAtividade_Leave()
        Try

            If Not supValidaCampo(CboTpAtividade) Then Exit Sub
            ' Leaving without a selection picks index 1, not 0, before LeituraInstalacao runs.
            If CboTpAtividade.ListIndex = -1 Then
                CboTpAtividade.ListIndex = 1
            End If
            LeituraInstalacao()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkAutonomo_Leave()
        Try
            If Not supValidaCampo(chkAutonomo) Then Exit Sub
            ' A ticked box in non-analytic mode opens the external-entity selector as a modal
            ' form. It uses entity type 0 plus the "gpstomador" marker in glbItemSelect in tomador
            ' mode, and type 1 otherwise.
            If optinGeraTomador.Value Then
                If Not dadosSelecaoFuncionario.inAnalitico Then
                    If chkAutonomo.Value Then
                        glbSelecaoAutonomo.inTipoEntidade = 0
                        glbItemSelect = "gpstomador"
                        supAbreFormModal(supInicializaFormModal(Of frmSelecionaEntidadeExterna, clrSelecionaEntidadeExterna)(), "", True)
                    End If
                End If
            Else
                If Not dadosSelecaoFuncionario.inAnalitico Then
                    If chkAutonomo.Value Then
                        glbSelecaoAutonomo.inTipoEntidade = 1
                        supAbreFormModal(supInicializaFormModal(Of frmSelecionaEntidadeExterna, clrSelecionaEntidadeExterna)(), "", True)
                    End If
                End If
            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub chkCompetencia13_Click()
        Try
            ' Ticking the 13th competence forces a normal slip, locks both slip options and the
            ' calculation combos, and enables the annual-13th check. Unticking releases the
            ' options but leaves the combos to carregaTpCalculo.
            If chkCompetencia13.Value = 1 Then
                chkVerifica13Anual.Value = 0
                chkVerifica13Anual.Enabled = True
                optGPSNormal.Value = True
                optGPSNormal.Enabled = False
                optGPSComplementar.Enabled = False
                cboTipoCalculo.Enabled = False
                cboSequenciaCalculo.Enabled = False
                lblTipoCalculo.Enabled = False
                lblSequenciaCalculo.Enabled = False
            Else
                chkVerifica13Anual.Value = 0
                chkVerifica13Anual.Enabled = False
                optGPSComplementar.Enabled = True
                optGPSNormal.Enabled = True
            End If


            ' Both branches leave the member box enabled; the box is cleared only when it and the
            ' 13th competence are both ticked.
            If chkConsideraMembro.Value And chkCompetencia13.Value Then
                chkConsideraMembro.Enabled = True
                chkConsideraMembro.Value = 0
            Else
                chkConsideraMembro.Enabled = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkCompetencia13_Leave()
        Try

            If Not supValidaCampo(chkCompetencia13) Then Exit Sub

            ' The combos are rebuilt on leave, because the click may have changed the slip options
            ' that carregaTpCalculo reads.
            carregaTpCalculo()

            If chkCompetencia13.Value Then
                chkEmissaoGPSPendente.Value = 0
                chkEmissaoGPSPendente.Enabled = False
            Else
                chkEmissaoGPSPendente.Enabled = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkEmissaoGPSPendente_Leave()
        Try

            supValidaCampo(chkEmissaoGPSPendente)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkEmitirPorFilial_Leave()
        Try

            If Not supValidaCampo(chkEmitirPorFilial) Then Exit Sub

            ' Unticking clears and locks the branch field. Ticking unlocks it and moves focus
            ' there so a branch can be entered.
            If chkEmitirPorFilial.Value = 0 Then
                MskCdFilial.Clear()
                MskCdFilial.Enabled = False
            Else
                MskCdFilial.Enabled = True
                supVoltaCampo(MskCdFilial)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optGPSComplementar_Click()
        Try

            ' Changing the slip kind rebuilds the calculation combos at once.
            carregaTpCalculo()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optGPSComplementar_Leave()
        Try

            supValidaCampo(optGPSComplementar)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optGPSNormal_Click()
        Try

            carregaTpCalculo()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optGPSNormal_Leave()
        Try

            supValidaCampo(optGPSNormal)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            ' Only the "Seleciona" event from the button bar is handled; any other event name is
            ' ignored.
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


End Class
