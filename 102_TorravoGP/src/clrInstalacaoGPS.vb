' Handles the field events and database lookups of a screen that sets up GPS and FPAS parameters
' for an activity type. The activity-type combo and the worker/tomador option decide which
' inscription number, lofInscricao or lofInscricaoTomador, the GpsPendente and InstalacaoFpas
' queries filter on, and locDtCompetencia limits the pending-GPS search. Lookup buttons pass work
' to a shared table-query routine through globals such as glbSQL and glbItemSelect, copy the
' chosen code back and press Tab to move on. The FAP and RAT type combos keep their previous text
' in glfTpProcessoFAPAnterior/glfTpProcessoRATAnterior, so a later change can clear the dependent
' process fields.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrInstalacaoGPS
    Inherits SUControlador
    Private snpTerceiro As DAORecordset
    Private SnpPagamentoGPS As DAORecordset
    Private SnpFpas As DAORecordset
    Private SnpTerceiros As DAORecordset
    Private snpgpsPendente As DAORecordset
    Private SnpInstalacaoGPS As DAORecordset
    Private SnpContribuicaoTerceiro As DAORecordset
    Private SnpInstalacaoFpas As DAORecordset
    Private snpWk As DAORecordset
    Private locRegistroExiste As Short
    Private locMatrizFpasTerceiros() As TypFpasTerceiros
    ''' <summary>
    ''' CarregaGPSPendentes fills this from index 1 and leaves slot 0 empty, so its upper bound
    ''' equals both the number of loaded rows and the grid row count.
    ''' </summary>
    Private locMatrizGpsPendente() As typQualquer
    Private locMatrizGpsPendenteExcluida() As typQualquer
    Private x As Short
    Private LocinOk As Short
    Private locTTCdTerceiro As Object 'Codigo da Empresa que arrecadara o terceiro
    Private LocCdSat As Double
    Private loccdTerceiros As Double
    Private LocTTPcContribuicao As Double 'Percentual que a empresa descontara da Folha para o Terceiro 
    Private LocTTConvenios As Double
    Private LocPcContribuinteTerceiro As Double 'Percentual Quem contribui para o terceiro
    Private LocPcTerceiro As Double 'Percentual  devido para o terceiro
    Private locTabItens() As String
    Private snpNivel As DAORecordset
    Private locContador As Short
    Private locRetorno As Short
    Private locDtCompetencia As Object
    Private locCdFilial As Short
    Private lofTpInscricao As Short
    ''' <summary>
    ''' Inscription number used by the pending-GPS queries when OptInGeraTrabalhador is set;
    ''' lofInscricaoTomador is used otherwise.
    ''' </summary>
    Private lofInscricao As Double
    Private loftpInscricaoTomador As Short
    Private lofInscricaoTomador As Double
    Private locVlLimiteAnt As Decimal
    Private locprivez As Short
    Private locvlRATReajustado As Double

    Private glfclseSocialValida As clseSocialValida

    Private Const CONST_CATEGORIA_VERBA_PROVENTE As String = "P"
    Private Const CONST_CATEGORIA_VERBA_FORMADORA As String = "F"

    Public WithEvents picTabs As SUControls.ISUSSTab
    Public WithEvents mskNrProcessoFAP As SUControls.ISUMask
    Public WithEvents mskNrProcessoRAT As SUControls.ISUMask
    Public WithEvents trgGPSPendente As SUControls.ISUGrid
    Public WithEvents CboTpAtividade As SUControls.ISUComboBox
    Public WithEvents OptInGeraTrabalhador As SUControls.ISUOptionButton
    Public WithEvents CboCriterioPagto As SUControls.ISUComboBox
    Public WithEvents CboFpas620 As SUControls.ISUComboBox '2.4 - RE/RO/PV
    Public WithEvents mskcdTomador As SUControls.ISUMask
    Public WithEvents optinGeraTomador As SUControls.ISUOptionButton
    Public WithEvents cboTpProcessoFAP As SUControls.ISUComboBox
    Public WithEvents mskCodigoSuspensaoFAP As SUControls.ISUMask
    Public WithEvents cboTpProcessoRAT As SUControls.ISUComboBox
    Public WithEvents mskCodigoSuspensaoRAT As SUControls.ISUMask
    Public WithEvents MskCdFpas As SUControls.ISUMask
    Public WithEvents MskCdPagamentoGps As SUControls.ISUMask


    ''' <summary>
    ''' Rebuilds the pending-GPS matrix and grid for the current activity, inscription and
    ''' competence. The arrays and the grid are emptied first, so a failed query leaves an empty
    ''' grid rather than stale rows.
    ''' </summary>
    Private Sub CarregaGPSPendentes()
        ReDim locMatrizGpsPendente(0)
        ReDim locMatrizGpsPendenteExcluida(0)
        trgGPSPendente.Rows = 0

        glbSQL = "Select DISTINCT * From GpsPendente  "
        ' The activity code is the first character of the combo text.
        glbSQL = glbSQL & " Where TpAtividade = """ & Left((CboTpAtividade.text), 1) & """"
        If OptInGeraTrabalhador.Value = True Then
            glbSQL = glbSQL & " AND (nrInscricao = " & lofInscricao & ")"
        Else
            glbSQL = glbSQL & " AND (nrInscricao = " & lofInscricaoTomador & ")"
        End If

        ' Date literals are written month-first between # signs, as Jet SQL expects. The
        ' parentheses around the following OR keep the null test from bypassing the activity and
        ' inscription filters.
        glbSQL = glbSQL & " AND (dtCompetencia <= #" & VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " AND (dtCompetenciaEmitida = #" & VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " or dtCompetenciaEmitida is null)"

        glbSQL = glbSQL & " order by  dtCompetencia, CdFilial "

        ' If the recordset cannot be opened, the mouse pointer is restored and the already emptied
        ' matrix and grid stay that way.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpgpsPendente) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Do While Not snpgpsPendente.EOF

            ' Grows the matrix by one slot per record, so the new row is always at the current
            ' upper bound.
            ReDim Preserve locMatrizGpsPendente(VB6ArrayMethods.UBound6(locMatrizGpsPendente, 1) + 1)

            locMatrizGpsPendente(VB6ArrayMethods.UBound6(locMatrizGpsPendente, 1)).campo1 = snpgpsPendente("cdFilial").Value
            ' campo2 is left blank for every loaded row.
            locMatrizGpsPendente(VB6ArrayMethods.UBound6(locMatrizGpsPendente, 1)).campo2 = ""
            locMatrizGpsPendente(VB6ArrayMethods.UBound6(locMatrizGpsPendente, 1)).campo3 = VB6Methods.Format6(snpgpsPendente("DtCompetencia").Value, "mm/yyyy", 0, 0)
            locMatrizGpsPendente(VB6ArrayMethods.UBound6(locMatrizGpsPendente, 1)).campo4 = snpgpsPendente("TpAtividade").Value
            locMatrizGpsPendente(VB6ArrayMethods.UBound6(locMatrizGpsPendente, 1)).campo5 = VB6Methods.Format6(snpgpsPendente("dtCompetenciaEmitida").Value, "DD/MM/YYYY", 0, 0)
            locMatrizGpsPendente(VB6ArrayMethods.UBound6(locMatrizGpsPendente, 1)).campo6 = VB6Methods.Format6(snpgpsPendente("VlINSS").Value, "###,###,##0.00", 0, 0)
            locMatrizGpsPendente(VB6ArrayMethods.UBound6(locMatrizGpsPendente, 1)).campo7 = VB6Methods.Format6(snpgpsPendente("VlEntidades").Value, "###,###,##0.00", 0, 0)
            locMatrizGpsPendente(VB6ArrayMethods.UBound6(locMatrizGpsPendente, 1)).campo8 = VB6Methods.Format6(snpgpsPendente("VlJuros").Value, "###,###,##0.00", 0, 0)
            locMatrizGpsPendente(VB6ArrayMethods.UBound6(locMatrizGpsPendente, 1)).campo9 = VB6Methods.Format6(snpgpsPendente("VlTotal").Value, "###,###,##0.00", 0, 0)
            locMatrizGpsPendente(VB6ArrayMethods.UBound6(locMatrizGpsPendente, 1)).campo10 = snpgpsPendente("tpInscricao").Value
            locMatrizGpsPendente(VB6ArrayMethods.UBound6(locMatrizGpsPendente, 1)).campo11 = snpgpsPendente("nrInscricao").Value

            ' The row count follows the matrix bound. For example, three records give a bound of 3
            ' and therefore three grid rows, with slot 0 unused.
            trgGPSPendente.Rows = VB6ArrayMethods.UBound6(locMatrizGpsPendente, 1)
            trgGPSPendente.RowIndex = VB6ArrayMethods.UBound6(locMatrizGpsPendente, 1)

            snpgpsPendente.MoveNext()
        Loop
        snpgpsPendente.Close()
        trgGPSPendente.Refresh(0)

    End Sub

    ''' <summary>
    ''' Returns -1 when at least one GpsPendente row exists for the activity and inscription that
    ''' was not emitted or was emitted in the current competence. Unlike CarregaGPSPendentes, it
    ''' puts no upper limit on dtCompetencia. It returns 0 when there are no rows or the query
    ''' fails.
    ''' </summary>
    Private Function CarregaPendentes() As Short
        CarregaPendentes = 0
        glbSQL = "Select * From GpsPendente Where "
        glbSQL = glbSQL & " TpAtividade = """ & Left((CboTpAtividade.text), 1) & """"
        If OptInGeraTrabalhador.Value = True Then
            glbSQL = glbSQL & " AND (nrInscricao = " & lofInscricao & ")"
        Else
            glbSQL = glbSQL & " AND (nrInscricao = " & lofInscricaoTomador & ")"
        End If
        glbSQL = glbSQL & " AND (dtCompetenciaEmitida = #" & VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " or dtCompetenciaEmitida is null)"
        glbSQL = glbSQL & " order by  dtCompetencia, CdFilial "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpgpsPendente) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not snpgpsPendente.EOF Then
            CarregaPendentes = -1
        End If
        snpgpsPendente.Close()

    End Function

    ''' <summary>
    ''' Returns True if InstalacaoFpas holds at least one row for the activity and the inscription
    ''' rule below, and False when there is none or the query cannot be opened.
    ''' </summary>
    Private Function ExisteOutraParametrizacao() As Boolean
        ExisteOutraParametrizacao = False
        glbSQL = "Select top 1 * From InstalacaoFpas Where "
        ' The second list entry is always queried as activity "N" instead of the first character
        ' of its text.
        If CboTpAtividade.ListIndex = 1 Then
            glbSQL = glbSQL & " TpAtividade = ""N"""
        Else
            glbSQL = glbSQL & " TpAtividade = """ & Left((CboTpAtividade.text), 1) & """"
        End If

        If OptInGeraTrabalhador.Value = True Then
            glbSQL = glbSQL & " AND (nrInscricao = " & lofInscricao & ")"
        Else
            ' With the tomador option, any row whose inscription differs from the worker's
            ' inscription counts, whichever tomador it belongs to.
            glbSQL = glbSQL & " AND (nrInscricao <> " & lofInscricao & ")"
        End If
        Dim snpParametrizacao As DAORecordset = Nothing
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpParametrizacao) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not snpParametrizacao.EOF Then
            ExisteOutraParametrizacao = True
        End If
        snpParametrizacao.Close()

    End Function

    Public Sub CboCriterioPagto_Leave()
        Try
            If Not supValidaCampo(CboCriterioPagto) Then
                Exit Sub
            End If

            ' An empty selection falls back to the first list entry.
            If CboCriterioPagto.ListIndex = -1 Then
                CboCriterioPagto.ListIndex = 0
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    '2.4 - RE/RO/PV
    Public Sub CboFpas620_Leave()
        Try
            ' Empty text or text starting with S selects index 0. Any other text, for example one
            ' starting with N, selects index 1.
            If Left(Me.CboFpas620.Text, 1) = "" Or Left(UCase(Me.CboFpas620.Text), 1) = "S" Then
                Me.CboFpas620.ListIndex = 0
            ElseIf Left(UCase(Me.CboFpas620.Text), 1) <> "S" Then
                Me.CboFpas620.ListIndex = 1
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub CboTpAtividade_Leave()
        Try
            ' When focus moves to the tomador mask or either generation option, validation and the
            ' reload are skipped, so the user can set the inscription source first. The reload
            ' then runs on a later leave of this combo.
            If MyBase.Form.ActiveControl6 Is mskcdTomador Then
                Exit Sub
            ElseIf MyBase.Form.ActiveControl6 Is optinGeraTomador Then
                Exit Sub
            ElseIf MyBase.Form.ActiveControl6 Is OptInGeraTrabalhador Then
                Exit Sub
            End If

            If Not supValidaCampo(CboTpAtividade) Then
                Exit Sub
            End If

            If CboTpAtividade.ListIndex = -1 Then
                CboTpAtividade.ListIndex = 0
            End If

            ' The tabs are enabled only after a valid activity has been chosen, just before
            ' LeituraInstalacao loads its settings.
            Me.picTabs.Enabled = True
            LeituraInstalacao()
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cboTpProcessoFAP_Click()
        Try
            ' Clears the FAP process number and suspension code only when a previous type has
            ' already been recorded by the Leave handler and the new text differs. The first
            ' choice therefore keeps any values already typed.
            If Me.glfTpProcessoFAPAnterior <> "" And Me.glfTpProcessoFAPAnterior <> cboTpProcessoFAP.Text Then

                Me.glfTpProcessoFAPAnterior = cboTpProcessoFAP.Text

                mskNrProcessoFAP.Clear()
                mskNrProcessoFAP.Tag = 0 'O campo é limpado pois  existem três tipos de processos 
                mskCodigoSuspensaoFAP.Clear()
                mskCodigoSuspensaoFAP.Tag = 0

            End If

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Public Sub cboTpProcessoFAP_Leave()
        Try
            ' Records the first non-empty type, so the Click handler can detect later changes.
            If Me.glfTpProcessoFAPAnterior = "" And cboTpProcessoFAP.Text <> "" Then
                Me.glfTpProcessoFAPAnterior = cboTpProcessoFAP.Text
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cboTpProcessoRAT_Click()
        Try
            ' Same rule as the FAP combo: a change from a recorded RAT type clears the RAT process
            ' number and suspension code and resets their tags.
            If Me.glfTpProcessoRATAnterior <> "" And Me.glfTpProcessoRATAnterior <> cboTpProcessoRAT.Text Then
                Me.glfTpProcessoRATAnterior = cboTpProcessoRAT.Text

                mskNrProcessoRAT.Clear()
                mskNrProcessoRAT.Tag = 0 'O campo é limpado pois  existem três tipos de processos 
                mskCodigoSuspensaoRAT.Clear()
                mskCodigoSuspensaoRAT.Tag = 0

            End If
        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Public Sub cboTpProcessoRAT_Leave()
        Try
            If Me.glfTpProcessoRATAnterior = "" And Me.cboTpProcessoRAT.Text <> "" Then
                Me.glfTpProcessoRATAnterior = cboTpProcessoRAT.Text
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdC_Click()
    End Sub

    Private Sub cmdC_Enter()
    End Sub

    Private Sub cmdZ_Click()
    End Sub

    Private Sub cmdZ_Enter()
    End Sub

    Public Sub MskCdFpas_ButtonClick()
        Try
            ' Lets pending UI events run before the modal lookup opens.
            VB6Methods.DoEvents6()
            Call ConsultaTabela("Fpas", "")

            Call supVoltaCampo(MskCdFpas)

            If glbItemSelect <> "" Then
                MskCdFpas.Text = glbItemSelect
                ' Resets the shared selection so a later lookup does not reuse this code.
                glbItemSelect = VB6VariantMethods.Null6

                ' Tab moves focus out of the mask, as a typed entry would.
                modRotinas.SendKeys("{TAB}", False)
            End If
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdPagamentoGps_ButtonClick()
        Try
            VB6Methods.DoEvents6()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ConsultaTabela("PagamentoGps", "")

            ' On a selection the code is copied and checked by ConsistePagamentoGps before focus
            ' moves on. When the lookup is cancelled, focus returns to the mask and the pointer is
            ' restored.
            If glbItemSelect <> "" Then
                MskCdPagamentoGps.Text = glbItemSelect
                ConsistePagamentoGps()
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            Else
                Call supVoltaCampo(MskCdPagamentoGps)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdTomador_ButtonClick()
        Try
            VB6Methods.DoEvents6()

            ' The generic lookup reads its title, table, columns, widths and returned field from
            ' these globals, so all of them must be set before supConsultaTabela is called.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect ' cada modulo esta em um DataBase 
            glbTituloConsulta = "Entidade Externa/Tomador"
            glbNomeTabela = "EntidadeExterna"
            glbCampo = "[CdEntidade][NmEntidade]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "6 30"
            glbRetorno = "CdEntidade"

            ' Lists only external entities that have at least one HistoricoCedencia row with
            ' inCedido = 0.
            glbSQL = "Select cdEntidade, nmEntidade from EntidadeExterna "
            glbSQL &= " WHERE EXISTS (SELECT HistoricoCedencia.CdMatricula FROM HistoricoCedencia "
            glbSQL &= " WHERE   (EntidadeExterna.CdEntidade = HistoricoCedencia.CdEntidade) "
            glbSQL &= " and (HistoricoCedencia.inCedido = 0)"
            glbSQL &= ")"

            ' The chosen CdEntidade comes back in glbItemSelect and is copied into the tomador
            ' mask below.
            Call supConsultaTabela("", Nothing)
            Call supVoltaCampo(mskcdTomador)

            If glbItemSelect <> "" Then
                mskcdTomador.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6

                modRotinas.SendKeys("{TAB}", False)
            End If
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
