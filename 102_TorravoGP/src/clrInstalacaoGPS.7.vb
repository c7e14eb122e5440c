' Loads the GPS and FPAS installation settings into the form, either for the company's own
' registration or for the service taker's. LeituraInstalacaoGPS fills the verba codes and the
' value limit. LeituraInstalacao reads the InstalacaoFpas row for the chosen activity type, its
' RAT and FAP processes, the payment criteria and the third-party contributions, and it calls
' LeituraTerceiros to resolve one third party from the summed codes. State is shared through
' glbSQL, the form's recordsets and module fields such as locMatrizFpasTerceiros and the running
' totals. LeituraInstalacao deletes pending GPS rows above the value in txtVlLimite, so
' LeituraInstalacaoGPS should fill that field first.
Imports GPeSocial
Imports GARMETIX.eSocial.Layouts
Imports System.Windows.Forms
Imports VBLibrary
Imports SULibrary

Partial Public Class clrInstalacaoGPS
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' txtVlSat and TxtVlEmpresa show their stored values divided by 10, and txtvlRATReajustado
    ''' shows FAP times SAT.
    ''' </summary>
    Public WithEvents txtvlFAP As SUControls.ISUMask
    Public WithEvents txtvlRATReajustado As SUControls.ISUMask
    Public WithEvents txtVlSat As SUControls.ISUMask
    Public WithEvents TxtVlEmpresa As SUControls.ISUMask
    Public WithEvents LblDsTerceiros As SUControls.ISULabel
    ''' <summary>
    ''' Set from the enviaFap column, and left editable only while it is unchecked and the S1005
    ''' initial load has already been sent.
    ''' </summary>
    Public Property EnviarFAPCheckBox As SUControls.ISUCheckBox

    ''' <summary>
    ''' Re-enables the tabs first, so they stay enabled even when a failed query ends the routine
    ''' early. Each failed query resets the mouse pointer and returns without touching the fields
    ''' that come after it.
    ''' </summary>
    Private Sub LeituraInstalacao()

        picTabs.Enabled = True
        locCdFilial = 0
        ' Only the first Empresa row is used; its registration number is the filter applied when
        ' generating for the worker's own company.
        glbSQL = "SELECT TOP 1 CdFilial, NrInscricao, TpInscricao FROM Empresa"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' With no Empresa row, locCdFilial stays 0 and lofInscricao keeps whatever value it held
        ' before.
        If glbSnapShot.EOF = False Then
            locCdFilial = CType(glbSnapShot.Field("cdFilial").Value, Short)
            lofInscricao = CType(glbSnapShot.Field("nrInscricao").Value, Double)
            lofTpInscricao = CType(glbSnapShot.Field("tpInscricao").Value, Short)
        End If

        glbSnapShot.Close()


20:     glbSQL = "Select * From InstalacaoFpas Where "
        ' Filters on the first character of the activity combo, quoted, so "N" or "R" matches the
        ' TpAtividade codes mapped further down.
        glbSQL = glbSQL & " TpAtividade = " & Chr(34) & Left(CboTpAtividade.Text, 1) & Chr(34)

        ' The same registration choice (company or service taker) is repeated for
        ' ContribuicaoTerceiro, so both tables stay keyed alike.
        If OptInGeraTrabalhador.Value = True Then
            glbSQL = glbSQL & " AND (nrInscricao = " & lofInscricao & ")"
        Else
            glbSQL = glbSQL & " AND (nrInscricao = " & lofInscricaoTomador & ")"
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, SnpInstalacaoFpas) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' When other setups exist and this one is missing, the user may copy one; the jump back to
        ' label 20 re-runs the query so the copied row is loaded. Declining enables only saving
        ' and skips the field loading.
        If ExisteOutraParametrizacao() = True Then
            If SnpInstalacaoFpas.EOF Then
                If supFMsgBox("Parametrização da GPS não cadastrada, deseja copiar de uma já existente. Confirma?", MB_YESNO + MB_ICONQUESTION, 0) = IDYES Then
                    SnpInstalacaoFpas.Close()
                    Call CopiaGPS()
                    GoTo 20
                End If
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

                If CboTpAtividade.Text = "" Then
                    CboTpAtividade.ListIndex = 0
                End If
                GoTo 30
            End If

            ' Deleting is offered only when a row was found, and only when other setups exist.
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

        Else
            ' With no other setup, field loading is skipped entirely, even if a row was found, and
            ' the form goes straight to the pending GPS list.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

            If CboTpAtividade.Text = "" Then
                CboTpAtividade.ListIndex = 0
            End If
            GoTo 30

        End If

        ' Carrega Todos os campos do Banco de Dados 

        Me.EnviarFAPCheckBox.Enabled = True

        EnviarFAPCheckBox.Checked = Convert.ToBoolean(SnpInstalacaoFpas.Field("enviaFap").Value)

        ' Asks the eSocial queue whether the initial load of event S1005 has been sent.
        Dim lo_BL_EnvioIniciado As Boolean = modeSocial.eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S1005, 0)

        If EnviarFAPCheckBox.Checked Or Not lo_BL_EnvioIniciado Then
            Me.EnviarFAPCheckBox.Enabled = False
        End If

        Select Case SnpInstalacaoFpas.Field("TpAtividade").Value

            Case "N"
                CboTpAtividade.ListIndex = 0
            Case "R"
                CboTpAtividade.ListIndex = 1

        End Select

        ' RAT and FAP process fields follow. Each keeps the process id in Tag, with 0 meaning
        ' none. The type combo is positioned by the SCI.ID item data, using "0" when there is no
        ' process.
        MskCdFpas.Text = SnpInstalacaoFpas.Field("CdFpas").Value

        'RAT

        'Processo judicial (CI = Código Interno)
        ' numero do processo | código interno

        Dim lo_Aux As Short = 0

        If IsNull(SnpInstalacaoFpas.Field("ID_PROCESSO_RAT").Value) Then
            Me.mskNrProcessoRAT.Clear()
            Me.mskNrProcessoRAT.Tag = 0
        Else
            ' The same process id is looked up twice, once for the internal code and once for the
            ' process number.
            lo_Aux = Val(BuscaConteudoProcessoAdmJud(SnpInstalacaoFpas.Field("ID_PROCESSO_RAT").Value, "SCI.ID"))
            mskNrProcessoRAT.Text = BuscaConteudoProcessoAdmJud(SnpInstalacaoFpas.Field("ID_PROCESSO_RAT").Value, "PAJ.nrProcesso")
            mskNrProcessoRAT.Tag = SnpInstalacaoFpas.Field("ID_PROCESSO_RAT").Value
        End If

        Me.glfclseSocialValida.DefinirComboBoxIndexPorItemData(Me.cboTpProcessoRAT, If(IsNull(lo_Aux), 0, lo_Aux.ToString))

        'Processo judicial Suspensão
        If IsNull(SnpInstalacaoFpas.Field("ID_PROCESSO_SUSPENSAO_RAT").Value) Then
            Me.mskCodigoSuspensaoRAT.Clear()
            Me.mskCodigoSuspensaoRAT.Tag = 0
        Else
            ' The suspension number is resolved from both the suspension id and its parent process
            ' id.
            mskCodigoSuspensaoRAT.Text = BuscaNrProcessoAdmJudSuspensao(SnpInstalacaoFpas.Field("ID_PROCESSO_SUSPENSAO_RAT").Value, SnpInstalacaoFpas.Field("ID_PROCESSO_RAT").Value)
            mskCodigoSuspensaoRAT.Tag = SnpInstalacaoFpas.Field("ID_PROCESSO_SUSPENSAO_RAT").Value
        End If

        ' Records the process type as shown right after loading.
        Me.glfTpProcessoRATAnterior = Me.cboTpProcessoRAT.Text

        'FAP
        lo_Aux = 0

        If IsNull(SnpInstalacaoFpas.Field("ID_PROCESSO_FAP").Value) Then
            Me.mskNrProcessoFAP.Clear()
            Me.mskNrProcessoFAP.Tag = 0
        Else
            lo_Aux = Val(BuscaConteudoProcessoAdmJud(SnpInstalacaoFpas.Field("ID_PROCESSO_FAP").Value, "SCI.ID"))
            mskNrProcessoFAP.Text = BuscaConteudoProcessoAdmJud(SnpInstalacaoFpas.Field("ID_PROCESSO_FAP").Value, "PAJ.nrProcesso")
            mskNrProcessoFAP.Tag = SnpInstalacaoFpas.Field("ID_PROCESSO_FAP").Value
        End If

        Me.glfclseSocialValida.DefinirComboBoxIndexPorItemData(Me.cboTpProcessoFAP, If(IsNull(lo_Aux), 0, lo_Aux.ToString))

        'Processo judicial | Suspensão
        If IsNull(SnpInstalacaoFpas.Field("ID_PROCESSO_SUSPENSAO_FAP").Value) Then
            Me.mskCodigoSuspensaoFAP.Clear()
            Me.mskCodigoSuspensaoFAP.Tag = 0
        Else
            mskCodigoSuspensaoFAP.Text = BuscaNrProcessoAdmJudSuspensao(SnpInstalacaoFpas.Field("ID_PROCESSO_SUSPENSAO_FAP").Value, SnpInstalacaoFpas.Field("ID_PROCESSO_FAP").Value)
            mskCodigoSuspensaoFAP.Tag = SnpInstalacaoFpas.Field("ID_PROCESSO_SUSPENSAO_FAP").Value
        End If

        Me.glfTpProcessoFAPAnterior = Me.cboTpProcessoFAP.Text

        Call LeituraFpas()
        ' SAT and company percentages are stored in tenths; a CdSat of 30 shows as 3.
        txtVlSat.Text = SnpInstalacaoFpas.Field("CdSat").Value / 10
        TxtVlEmpresa.Text = SnpInstalacaoFpas.Field("PcContribuicaoEmpresa").Value / 10
        txtvlFAP.Text = SnpInstalacaoFpas.Field("vlFAP").Value
        ' Adjusted RAT is FAP times SAT; a FAP of 1.5 with SAT 3 gives 4.5, and that value is kept
        ' in locvlRATReajustado.
        txtvlRATReajustado.Text = SnpInstalacaoFpas.Field("vlFAP").Value * txtVlSat.Text
        If txtvlRATReajustado.Text = "" Then
            txtvlRATReajustado.Text = "0"
        End If
        locvlRATReajustado = txtvlRATReajustado.Text

        Select Case SnpInstalacaoFpas.Field("InEmissaoTransporte").Value
            Case "S"
                CboFpas620.ListIndex = 0
            Case "N"
                CboFpas620.ListIndex = 1
        End Select


        ' Any inPagamento other than "F", including null, falls back to criterion index 0 and "G".
        If IsNull(SnpInstalacaoFpas.Field("inPagamento").Value) Then
            CboCriterioPagto.ListIndex = 0
            lblPagto.Value = "G"
        Else
            If SnpInstalacaoFpas.Field("inPagamento").Value = "F" Then
                CboCriterioPagto.ListIndex = 1
                lblPagto.Value = SnpInstalacaoFpas.Field("inPagamento").Value
            Else
                CboCriterioPagto.ListIndex = 0
                lblPagto.Value = "G"
            End If
        End If

        MskCdPagamentoGps.Text = SnpInstalacaoFpas.Field("cdPagamentoGps").Value

        ' Exclui o arquivo temporario
        glbSQL = "Delete from GpsPendente "
        ' Removes only pending rows whose total exceeds the limit. A limit of "10,00" is formatted
        ' to two decimals and converted to "10.00" for the SQL text.
        glbSQL &= " WHERE "
        ' Alterado para  considerar somente os valores acima do valor padrao pois nao é cobrado "
        glbSQL = glbSQL & " VlTotal > " & supConverteNumeroFormatoAmericano(VB6Methods.Format6(txtVlLimite.Text, "0.00", 0, 0))


        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteSQL, glbPlataforma) Then
            Exit Sub
        End If

        ' This lookup only supplies the description shown beside the payment code.
        glbSQL = "Select * From PagamentoGps Where cDPagamentoGps = " & SnpInstalacaoFpas.Field("cdPagamentoGps").Value

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, SnpPagamentoGPS) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If Not SnpPagamentoGPS.EOF Then
            MskCdPagamentoGps.Description = SnpPagamentoGPS.Field("DSPagamentoGps").Value
        End If

        LocTTPcContribuicao = 0
        locTTCdTerceiro = 0
        ' Carrega Campos
        glbSQL = "Select * From ContribuicaoTerceiro Where "
        glbSQL = glbSQL & "TpAtividade = " & Chr(34) & Left(CboTpAtividade.Text, 1) & Chr(34)

        If OptInGeraTrabalhador.Value = True Then
            glbSQL = glbSQL & " AND (nrInscricao = " & lofInscricao & ")"
        Else
            glbSQL = glbSQL & " AND (nrInscricao = " & lofInscricaoTomador & ")"
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, SnpContribuicaoTerceiro) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If SnpContribuicaoTerceiro.EOF = False Then
            ' Index 0 is never filled; each row grows the array by one. For n rows the upper bound
            ' is n, which then becomes the grid's row count.
            ReDim locMatrizFpasTerceiros(0)
            Dim SnpConvenio As DAORecordset
            Do While Not SnpContribuicaoTerceiro.EOF
                ReDim Preserve locMatrizFpasTerceiros(VB6ArrayMethods.UBound6(locMatrizFpasTerceiros, 1) + 1)
                locMatrizFpasTerceiros(VB6ArrayMethods.UBound6(locMatrizFpasTerceiros, 1)).CdTerceiro = SnpContribuicaoTerceiro.Field("CdConvenio").Value

                ' Only non-agreement rows add their CdConvenio to locTTCdTerceiro. Codes 1 and 2
                ' give a total of 3, which LeituraTerceiros then looks up as a single Terceiro
                ' code.
                If SnpContribuicaoTerceiro.Field("InConvenio").Value = "N" Then
                    locTTCdTerceiro = locTTCdTerceiro + SnpContribuicaoTerceiro.Field("CdConvenio").Value
                End If

                glbSQL = "SELECT * FROM Convenio where cdConvenio = " & SnpContribuicaoTerceiro.Field("CdConvenio").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, SnpConvenio) Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If SnpConvenio.EOF = False Then
                    locMatrizFpasTerceiros(VB6ArrayMethods.UBound6(locMatrizFpasTerceiros, 1)).DSTerceiro = SnpConvenio.Field("DSConvenio").Value
                    locMatrizFpasTerceiros(VB6ArrayMethods.UBound6(locMatrizFpasTerceiros, 1)).PcContribuicaoterceiro = VB6Methods.Format6(SnpConvenio.Field("PcContribuinte").Value, "#0.00", 0, 0)
                    ' The percentage total sums every row found in Convenio, whatever its
                    ' InConvenio flag.
                    LocTTPcContribuicao = LocTTPcContribuicao + SnpConvenio.Field("PcContribuinte").Value
                End If
                SnpConvenio.Close()

                locMatrizFpasTerceiros(VB6ArrayMethods.UBound6(locMatrizFpasTerceiros, 1)).InConvenio = If(SnpContribuicaoTerceiro.Field("InConvenio").Value = "S", "Sim", "Não")
                SnpContribuicaoTerceiro.MoveNext()
            Loop
            LblTTCdTerceiro.Caption = VB6Methods.Format6(locTTCdTerceiro, "####", 0, 0)
            LblTTPcContribuicao.Caption = VB6Methods.Format6(LocTTPcContribuicao, "#0.00", 0, 0)

            Call LeituraTerceiros()

            trgFpasTerceiros.Rows = VB6ArrayMethods.UBound6(locMatrizFpasTerceiros, 1)
            trgFpasTerceiros.RowIndex = VB6ArrayMethods.UBound6(locMatrizFpasTerceiros, 1)
            trgFpasTerceiros.Refresh(0)
        Else
            ' With no contributions stored, an empty grid gets one blank line to edit.
            If trgFpasTerceiros.Rows = 0 Then
                Call IncluiNovaLinha()
            End If
            supTGPosicionaUltimaLinha(trgFpasTerceiros)
        End If

        SnpContribuicaoTerceiro.Close()

30:     Call CarregaGPSPendentes()

        ' The key fields are locked after loading, so the activity type and registration cannot
        ' change under a loaded setup.
        CboTpAtividade.Enabled = False
        OptInGeraTrabalhador.Enabled = False
        optinGeraTomador.Enabled = False
        If optinGeraTomador.Value = True Then
            mskcdTomador.Enabled = False
        End If
        trgFpasTerceiros.Enabled = True           ' Habilita GRIG
        ' The pending GPS grid is enabled only when the pending array has entries past index 0.
        If VB6ArrayMethods.UBound6(locMatrizGpsPendente, 1) > 0 Then
            Me.trgGPSPendente.Enabled = True
        End If
        Me.MskCdFpas.Enabled = True
        Me.CboCriterioPagto.Enabled = True
        Me.MskCdPagamentoGps.Enabled = True
        txtVlSat.Enabled = True
        TxtVlEmpresa.Enabled = True
        Me.CboFpas620.Enabled = True
        ' When either code is filled, cmdC_Click runs, and messages are pumped so its effects
        ' show. If the address panel is then visible, focus returns to the FPAS code.
        If Val(Me.MskCdPagamentoGps.Text) > 0 Or Val(Me.MskCdFpas.Text) > 0 Then
            Call cmdC_Click()
            VB6Methods.DoEvents6()
            If PicEndereco.Visible = True Then
                If MskCdFpas.Enabled = True Then
                    Call supVoltaCampo(MskCdFpas)
                End If
            End If
        End If

        ' Define tabela temporaria para ser usada
        LocNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        ' Copia registros da Empresa para tabela temporaria que será acessada através das Telas Cliente e Servidor 
        ' para poder retornar as alteracões ao estado anterior caso o usuario opte por nao gravar 
        glbSQL = "Select InstalacaoFPAS.* into " & LocNomeTabela & " from InstalacaoFPAS"

        ' The copy has no filter, so every InstalacaoFPAS row goes into the temporary table; the
        ' name comes from seconds since midnight, so 45296.2 becomes TMP045296. A failure here is
        ' ignored.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteSQL, glbPlataforma) Then
        End If
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        picTabs.Enabled = True
        TrocaTab(picTabs, 0)

    End Sub


    ''' <summary>
    ''' Starts from "0,00" so the limit field holds a value even when InstalacaoGPS has no row.
    ''' </summary>
    Private Sub LeituraInstalacaoGPS()

        ' Carrega Campos
        txtVlLimite.Text = "0,00"
        glbSQL = "Select cdverba,cdverbacovid19,vlLimite From InstalacaoGPS "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, SnpInstalacaoGPS) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If SnpInstalacaoGPS.EOF = False Then
            MskCdVerba.Text = SnpInstalacaoGPS.Field("cdverba").Value
            ' Each verba code shows the description returned by Procuraverba next to it.
            MskCdVerba.Description = Procuraverba(SnpInstalacaoGPS.Field("cdverba").Value, "")

            MskCdVerbaCovid19.Text = SnpInstalacaoGPS.Field("cdverbacovid19").Value
            MskCdVerbaCovid19.Description = Procuraverba(SnpInstalacaoGPS.Field("cdverbacovid19").Value, "")

            If IsNull(SnpInstalacaoGPS.Field("vlLimite").Value) Then
                txtVlLimite.Text = "0,00"
            Else
                txtVlLimite.Text = SnpInstalacaoGPS.Field("vlLimite").Value
            End If
        End If

        ' Keeps the limit as loaded; a failed query returns before this line, leaving
        ' locVlLimiteAnt unchanged.
        locVlLimiteAnt = CDec(txtVlLimite.Text)

        SnpInstalacaoGPS.Close()

    End Sub

    ''' <summary>
    ''' Shows the third party whose code equals the summed non-agreement codes, or an empty label
    ''' when that sum is 0 or no such code exists.
    ''' </summary>
    Private Sub LeituraTerceiros()


        LblDsTerceiros.Caption = ""

        If locTTCdTerceiro = 0 Then
            Exit Sub
        End If

        glbSQL = "Select TOP 1 * From Terceiro Where CdTerceiro = " & CStr(Val(locTTCdTerceiro))

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, SnpTerceiros) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If SnpTerceiros.EOF Then
            LblDsTerceiros.Caption = ""
        Else
            ' The caption is built as the code, a dash and the description, for example
            ' 3-description.
            LblDsTerceiros.Caption = SnpTerceiros.Field("CdTerceiro").Value & "-" & SnpTerceiros.Field("DSTerceiro").Value
        End If

    End Sub

End Class
