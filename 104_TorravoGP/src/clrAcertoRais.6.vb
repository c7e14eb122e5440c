' Handles the screen's toolbar and button actions: jumping to the identification tab, switching to
' print mode, looking up an education-level code and clearing the form. Print mode hides the main
' panel, protects the key fields and disables the print, save and delete buttons. Clearing
' reverses this, returning the form to key entry and re-enabling the value fields. The handlers
' pass errors to supTrataErro.
Imports SMQLib
Imports SMQLib.modSMQLib
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VBRUN
Imports RDOLib
Imports VBLibrary.GPBatch.modGPBatch
Imports SUControls
Imports SULibrary
Imports SULibrary.modSULIB

Partial Public Class clrAcertoRais
    Inherits SUControlador

    ''' <summary>
    ''' Declared WithEvents so this controller can handle their events; the two combos belong to the
    ''' print panel, and the masks are re-enabled whenever the form is cleared.
    ''' </summary>
    Public WithEvents cboCGCImp As SUControls.ISUComboBox
    Public WithEvents cboFiltro As SUControls.ISUComboBox
    Public WithEvents mskqtHoras As SUControls.ISUMask
    Public WithEvents panPagina2 As SUControls.ISUPictureBox
    Public WithEvents mskdtMesAdto As SUControls.ISUMask
    Public WithEvents txtvlAdto As SUControls.ISUMask
    Public WithEvents mskdtMesFinal As SUControls.ISUMask
    Public WithEvents txtvlDecimo As SUControls.ISUMask

    Public Sub cmdIdentificacao_Click()
        Try
            ' The switch happens only when tab 0 is visible, so a hidden tab is never selected.
            If Me.picPrincipal.TabVisible(0) Then
                TrocaTab(Me.picPrincipal, 0)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Imprime()
        Try
            ' Records which field to return to afterwards: the registration field if it holds
            ' text, otherwise the base year. When that field is disabled, LocControle keeps its
            ' earlier value.
            If Me.txtCdMatricula.Enabled Then
                If txtCdMatricula.Text <> "" Then
                    LocControle = "txtCdMatricula"
                Else
                    LocControle = "mskAnoBase"
                End If
            End If
            Me.picPrincipal.Visible = False
            Me.msknrPrefixo.Enabled = False
            ProtegeChave()
            Me.panImpressao.Visible = True
            Me.sbbButtonBar.Buttons.Item("Imprime").Enabled = False
            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = False
            Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            ' The three print combos go back to their first entries each time print mode opens,
            ' before the filter-dependent objects are hidden.
            Me.cboClassImp.ListIndex = 0
            Me.cboFiltro.ListIndex = 0
            Me.cboCGCImp.ListIndex = 0
            EscondeObjetoFiltro()
            supVoltaCampo(Me.cboCGCImp)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdInstrucao_ButtonClick()
        Try

            ' Pending UI messages are processed before the hourglass appears and the lookup opens.
            VB6Methods.DoEvents6()

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            ConsultaTabela("Grau de Instrucao", "")

            ' An empty glbItemSelect means nothing was picked, so focus goes back to the code
            ' field. Otherwise the chosen code is written into the field and then read by
            ' LeituraInstrucao.
            If glbItemSelect <> "" Then
                Me.mskcdInstrucao.Text = glbItemSelect
                LeituraInstrucao()
            Else
                supVoltaCampo(Me.mskcdInstrucao)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' Runs on both success and error, so the pointer never stays as an hourglass.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()

        VB6Methods.DoEvents6()

        DesProtegeChave()
        Me.picPrincipal.Visible = True
        Me.picPrincipal.Enabled = True
        Me.panImpressao.Visible = False
        Me.sbbButtonBar.Buttons.Item("Imprime").Enabled = True
        Me.panPagina1.Enabled = False
        Me.panPagina2.Enabled = False
        Me.sbbButtonBar.Buttons.Item("Grava").Enabled = False
        Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = False
        ' The current base year is appended to the table name, so later reads use the year last
        ' set.
        LocNometabelaRAIS = "RaisValor" & locAnoBase
        LocControle = ""
        Me.txtCGC.Clear()
        Me.mskNrCpf.Clear()
        Me.msknrPrefixo.Clear()
        locDtInicioTrab = ""
        locdtFimTrab = ""

        ' If both key fields are still editable, no employee is loaded and only the identity
        ' fields are cleared. The base year is reopened and restored from locAnoBaseAnt only when
        ' locPrimeiraVez is 0.
        If txtCdMatricula.Enabled And txtNmFuncionario.Enabled Then
            txtNmFuncionario.Clear()
            glbnmFuncionario = ""
            txtCdMatricula.Clear()
            mskSqContrato.Clear()
            txtCGC.Clear()
            msknrPrefixo.Clear()

            If locPrimeiraVez = 0 Then
                mskAnoBase.Enabled = True
                locAnoBase = locAnoBaseAnt
                supVoltaCampo(mskAnoBase)
            End If
        Else
            ' The selection objects are made editable so Limpa_Campos can clear them, then locked
            ' again and emptied.
            Me.SelecaoFuncionario.HabilitarAlterarDadosNosObjetos()
            Limpa_Campos(Me.Form)
            Me.SelecaoFuncionario.DesabilitarAlterarDadosNosObjetos()
            Me.SelecaoFuncionario.LimparObjetos(True)

            msktpDesligamento.Clear()
            mskcdInstrucao.Description = ""
            msktpAdmissao.Description = ""
            mskCdGrupoCboCargo.Description = ""
            mskcdCboCargo.Description = ""
            mskcdVinculoRais.Description = ""
            mskqtHoras.Clear()
            mskcdNacionalidade.Clear()
            mskqtHoras.DataType = SUMaskDataType.Text
            locDias1 = 0
            locDias2 = 0
            locDias3 = 0
            lblnrdias1.Caption = ""
            lblnrdias2.Caption = ""
            lblnrdias3.Caption = ""
            mskqtDias.Clear()
            mskcdMotivo1.Clear()
            mskcdMotivo2.Clear()
            mskcdMotivo3.Clear()
            cboTpPagamento.ListIndex = -1
            cboSexo.ListIndex = -1
            ' The arrays shrink to one element and both grids drop to zero rows, so no previous
            ' employee's data remains.
            ReDim locTabelaCampo(0)
            ReDim locTabelaHoras(0)
            tgrnrCampo.Rows = 0
            trgHoras.Rows = 0
            tgrnrCampo.Clear()
            trgHoras.Clear()
            tgrnrCampo.Refresh(0)
            trgHoras.Refresh(0)

            mskAnoBase.Enabled = True
            txtNmFuncionario.Enabled = True
            txtCdMatricula.Enabled = True
            CmdBotaoConsultaEspecifica.Enabled = True
            supVoltaCampo(txtCdMatricula)

        End If
        ' Both branches end here: the base year is shown again and the value fields are re-enabled
        ' for the next record.
        mskAnoBase.Text = locAnoBase
        Me.panImpressao.Visible = False
        Me.cboTpPagamento.Enabled = False
        Me.mskdtMesAdto.Enabled = True
        Me.txtvlAdto.Enabled = True
        Me.mskdtMesFinal.Enabled = True
        Me.txtvlDecimo.Enabled = True
        Me.txtVlIndenizado.Enabled = True
        Me.mskFeriasIndenizadas.Enabled = True
        Me.mskBancoHoras.Enabled = True
        Me.mskqtBancoHoras.Enabled = True
        Me.mskDissidio.Enabled = True
        Me.mskqtDissidio.Enabled = True
        Me.mskGratificacoes.Enabled = True
        Me.mskqtGratificacoes.Enabled = True
        Me.mskMultaRescisao.Enabled = True
        On Error GoTo RotErro
        Exit Sub
RotErro:
        Resume Next

    End Sub

End Class
