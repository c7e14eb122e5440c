''' <summary>
''' Drives a two-tab form that produces files for a chosen exercise year, UG and bimestre, and then
''' sends selected files through ArquivoLC_Transmissao. On the generation tab the user picks a UG, a
''' bimestre (which fills the start and end dates), modalities and files, and cmdGerarArquivos_Click
''' packs these into a FiltroConsultaProcesso for GeracaoArquivosLC. On the transmission tab,
''' leaving the UG field loads web-service data and the file list, and btnTransmitirArquivos_Click
''' runs a fixed chain of checks before EnviaArquivos. Load fills the lists, then Shown calls Limpa,
''' so the resets rely on those lists already existing. _caminhoGeracao is shared by the path
''' controls on both tabs.
''' </summary>
Public Class frmGeracaoLC

    ''' <summary>
    ''' Exercise year set by the caller before the form loads. It supplies the year for the bimestre
    ''' dates, both exercise fields, the generation filter and the debug tooltip example.
    ''' </summary>
    Public Property AnoExercicio As Short
        Get
            Return _anoExercicio
        End Get
        Set(value As Short)
            _anoExercicio = value
        End Set
    End Property

    Dim _anoExercicio As Short

    ''' <summary>
    ''' UG chosen on the generation tab, set either by ConsultaUG or by leaving mskUnidadeGestora;
    ''' its cdUnidadeGestora goes into the generation filter.
    ''' </summary>
    Dim _unidadeGestora As UnidadeGestoraLC
    ''' <summary>
    ''' UG for the transmission tab, handed to ArquivoLC_Transmissao.ConsultaUG to be filled and
    ''' replaced when the code field is left.
    ''' </summary>
    Dim _unidadeGestoraTransmissao As New UnidadeGestoraLC
    ''' <summary>
    ''' Output or input folder shared by both tabs: the generation path box and the transmission
    ''' path box both overwrite it, so whichever was edited last wins.
    ''' </summary>
    Dim _caminhoGeracao As String
    Dim _arquivos As ListaArquivoTCE_Exercicio

    ''' <summary>
    ''' Last transmission UG whose web-service data was loaded, with -1 meaning none. Val("") is 0,
    ''' so an empty field never matches the sentinel and still clears the list.
    ''' </summary>
    Dim unidadeGestoraAux As Integer = -1

    ''' <summary>
    ''' Flag passed to Gera and read afterwards to pick the result message; it is reset to False
    ''' after every generation attempt that reaches the end of the Try block.
    ''' </summary>
    Dim gerouOcorre As Boolean
    ''' <summary>
    ''' Set by ArquivoLC_Transmissao.ConsultaUG when a UG was picked; read once to move focus and
    ''' then reset to False.
    ''' </summary>
    Dim mudouUG As Boolean

#Region "Enumeradores"

    ''' <summary>
    ''' Values are real month numbers (1 to 12), so AlimentaCamposPeriodo passes them straight to
    ''' the Date constructor.
    ''' </summary>
    Private Enum enuMes
        JAN = 1
        FEV = 2
        MAR = 3
        ABR = 4
        MAI = 5
        JUN = 6
        JUL = 7
        AGO = 8
        STE = 9
        OUT = 10
        NOV = 11
        DEZ = 12
    End Enum

    ''' <summary>
    ''' Compared with the selected page's TabIndex in TabControl1_Click, so page 0 must be
    ''' generation and page 1 transmission.
    ''' </summary>
    Private Enum enuTab
        GERACAO = 0
        TRANSMISSAO = 1
    End Enum

    ''' <summary>
    ''' Members take the default values 0 to 5; only MontaPeriodo reads them, and it maps each one
    ''' to a pair of months.
    ''' </summary>
    Private Enum enuBimestre

        B1
        B2
        B3
        B4
        B5
        B6

    End Enum

#End Region

#Region "Métodos internos"

    ''' <summary>
    ''' Maps a bimestre to its two months, for example B3 becomes May and June. Any value outside B1
    ''' to B6 matches no case and leaves the date fields unchanged.
    ''' </summary>
    Private Sub MontaPeriodo(ByVal pBimestre As enuBimestre)
        Select Case pBimestre
            Case enuBimestre.B1
                AlimentaCamposPeriodo(enuMes.JAN, enuMes.FEV)
            Case enuBimestre.B2
                AlimentaCamposPeriodo(enuMes.MAR, enuMes.ABR)
            Case enuBimestre.B3
                AlimentaCamposPeriodo(enuMes.MAI, enuMes.JUN)
            Case enuBimestre.B4
                AlimentaCamposPeriodo(enuMes.JUL, enuMes.AGO)
            Case enuBimestre.B5
                AlimentaCamposPeriodo(enuMes.STE, enuMes.OUT)
            Case enuBimestre.B6
                AlimentaCamposPeriodo(enuMes.NOV, enuMes.DEZ)
        End Select

    End Sub

    ''' <summary>
    ''' The start is always day 1 of the first month, and the end is the last day of the second
    ''' month from Date.DaysInMonth, so leap years are handled. Example: year 2024 with B1 gives
    ''' 01/01/2024 to 29/02/2024, and year 2023 gives 01/01/2023 to 28/02/2023.
    ''' </summary>
    Private Sub AlimentaCamposPeriodo(ByVal pMesInicial As enuMes, ByVal pMesFinal As enuMes)
        mskDtInicial.Text = (New Date(_anoExercicio, pMesInicial, 1)).ToString("dd/MM/yyyy")
        mskDtFinal.Text = (New Date(_anoExercicio, pMesFinal, Date.DaysInMonth(_anoExercicio, pMesFinal))).ToString("dd/MM/yyyy")
    End Sub

    ''' <summary>
    ''' Builds a new list on each call with twelve entries: nine LICITATORIO processes, each with
    ''' its own modality, and three processes (two dispensa types and inexigibilidade) whose
    ''' modality is NENHUMA. The text is the caption shown in lstModalidades.
    ''' </summary>
    Private Function MontaListaModalidades() As List(Of ModalidadeFENRETEC)

        Return New List(Of ModalidadeFENRETEC) From {
                                                    (New ModalidadeFENRETEC(ModalidadeFENRETEC.enuTipoProcesso.LICITATORIO, ModalidadeFENRETEC.enuTipoModalidade.CONCURSO, "Concurso")),
                                                    (New ModalidadeFENRETEC(ModalidadeFENRETEC.enuTipoProcesso.LICITATORIO, ModalidadeFENRETEC.enuTipoModalidade.CONVITE, "Convite")),
                                                    (New ModalidadeFENRETEC(ModalidadeFENRETEC.enuTipoProcesso.LICITATORIO, ModalidadeFENRETEC.enuTipoModalidade.TOMADA_PRECO, "Tomada de Preços")),
                                                    (New ModalidadeFENRETEC(ModalidadeFENRETEC.enuTipoProcesso.LICITATORIO, ModalidadeFENRETEC.enuTipoModalidade.ALIENACAO_BENS_TOMADA_PRECO, "Tomada de Preços - Alienação de Bens")),
                                                    (New ModalidadeFENRETEC(ModalidadeFENRETEC.enuTipoProcesso.LICITATORIO, ModalidadeFENRETEC.enuTipoModalidade.CONCORRENCIA, "Concorrência")),
                                                    (New ModalidadeFENRETEC(ModalidadeFENRETEC.enuTipoProcesso.LICITATORIO, ModalidadeFENRETEC.enuTipoModalidade.ALIENACAO_BENS_CONCORRENCIA, "Concorrência - Alienação de Bens")),
                                                    (New ModalidadeFENRETEC(ModalidadeFENRETEC.enuTipoProcesso.LICITATORIO, ModalidadeFENRETEC.enuTipoModalidade.LEILAO, "Leilão")),
                                                    (New ModalidadeFENRETEC(ModalidadeFENRETEC.enuTipoProcesso.LICITATORIO, ModalidadeFENRETEC.enuTipoModalidade.PREGAO_PRESENCIAL, "Pregão Presencial")),
                                                    (New ModalidadeFENRETEC(ModalidadeFENRETEC.enuTipoProcesso.LICITATORIO, ModalidadeFENRETEC.enuTipoModalidade.PREGAO_ELETRONICO, "Pregão Eletrônico")),
                                                    (New ModalidadeFENRETEC(ModalidadeFENRETEC.enuTipoProcesso.DISPENSA_POR_LIMITE, ModalidadeFENRETEC.enuTipoModalidade.NENHUMA, "Dispensa de Licitacao por Valor")),
                                                    (New ModalidadeFENRETEC(ModalidadeFENRETEC.enuTipoProcesso.DISPENSA_POR_JUSTIFICATIVA, ModalidadeFENRETEC.enuTipoModalidade.NENHUMA, "Dispensa de Licitacao por Justificativa")),
                                                    (New ModalidadeFENRETEC(ModalidadeFENRETEC.enuTipoProcesso.INEXIGIBILIDADE, ModalidadeFENRETEC.enuTipoModalidade.NENHUMA, "Inexigibilidade de Licitação"))
                                                    }

    End Function

    ''' <summary>
    ''' Runs once from Load. Every modality is added already checked in the list box; the object's
    ''' Selecionado flag is brought into line later, when Limpa sets the master modality box. The
    ''' file list comes from a ListaArquivoTCE_Exercicio built with the fixed value 2017, not with
    ''' AnoExercicio.
    ''' </summary>
    Private Sub CarregaDadosTela()

        For Each Modalidade As ModalidadeFENRETEC In MontaListaModalidades()
            lstModalidades.Items.Add(Modalidade, True)
        Next

        _arquivos = New ListaArquivoTCE_Exercicio(2017)

        For Each lArquivo As ArquivoTCE_Versao In _arquivos.Arquivos
            lstArquivos.Items.Add(lArquivo)
        Next

        mskExercicio.Text = CStr(AnoExercicio)
        mskExercicioTransmissao.Text = CStr(AnoExercicio)
        lblDescUGTransmissao.Text = String.Empty

        ProgressBar1.Value = 0
        ProgressBar2.Value = 0

        enviandoArquivo.Text = String.Empty
        gerandoArquivo.Text = String.Empty

        chkControleInterno.Checked = False

    End Sub

#End Region

    ''' <summary>
    ''' CarregaDadosTela must run here, before Shown calls Limpa, because Limpa unchecks lstArquivos
    ''' items and sets cbGeraDispensaSemContrato.SelectedIndex.
    ''' </summary>
    Private Sub frmGeracaoLC_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load


        Me.CenterToScreen()

        ' The competence-change box and button only appear while a debugger is attached; the
        ' tooltip explains the XXXXYY format, for example 202401 for year 2024, bimestre 1.
        If Debugger.IsAttached Then

            Dim toolTip As New ToolTip

            Me.mskCompetenciaAlterar.Visible = True
            Me.bntMudarCompetencia.Visible = True

            toolTip.AutoPopDelay = 10000
            toolTip.ShowAlways = True

            toolTip.SetToolTip(Me.mskCompetenciaAlterar, "Deverá ser alterado utilizando dados do controle interno e apenas para uma competência acima da que está pendente no TCE/SC." & Chr(13) & Chr(10) & " Passos: Utilizar a UG cadastrada com dados do controle interno e informar a competência no padrão XXXXYY (X = ano e Y = bimestre. Ex.: " & AnoExercicio & "01.")

        End If

        CarregaDadosTela()

    End Sub

#Region "Marcação dos bimestres no formulário"

    ''' <summary>
    ''' The bimestre handlers are wired to Click rather than CheckedChanged, so they run only on
    ''' user clicks; setting Checked from code, as Limpa does, does not fill the dates.
    ''' </summary>
    Private Sub optBimestre1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optBimestre1.Click
        If optBimestre1.Checked Then MontaPeriodo(enuBimestre.B1)
    End Sub

    Private Sub optBimestre2_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optBimestre2.Click
        If optBimestre2.Checked Then MontaPeriodo(enuBimestre.B2)
    End Sub

    Private Sub optBimestre3_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optBimestre3.Click
        If optBimestre3.Checked Then MontaPeriodo(enuBimestre.B3)
    End Sub

    Private Sub optBimestre4_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optBimestre4.Click
        If optBimestre4.Checked Then MontaPeriodo(enuBimestre.B4)
    End Sub

    Private Sub optBimestre5_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optBimestre5.Click
        If optBimestre5.Checked Then MontaPeriodo(enuBimestre.B5)
    End Sub

    Private Sub optBimestre6_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optBimestre6.Click
        If optBimestre6.Checked Then MontaPeriodo(enuBimestre.B6)
    End Sub

#End Region

#Region "Marca e Desmarca modalidades e Arquivos"

    ''' <summary>
    ''' SetItemChecked raises lstModalidades_ItemCheck, which only updates the selected item, so
    ''' Selecionado is set here on each item to keep every object in step with its check.
    ''' </summary>
    Private Sub MarcaTodosModalidade(ByVal pMarca As Boolean)

        Dim lIndex As Integer

        For lIndex = 0 To lstModalidades.Items.Count - 1

            lstModalidades.SetItemChecked(lIndex, pMarca)
            CType(lstModalidades.Items(lIndex), ModalidadeFENRETEC).Selecionado = pMarca

        Next

    End Sub

    ''' <summary>
    ''' Same pattern as MarcaTodosModalidade: the check mark alone would only update the selected
    ''' item through ItemCheck, so each ArquivoTCE_Versao.Selecionado is set explicitly.
    ''' </summary>
    Private Sub MarcaTodosArquivos(ByVal pMarca As Boolean)
        Dim lIndex As Integer

        For lIndex = 0 To lstArquivos.Items.Count - 1

            lstArquivos.SetItemChecked(lIndex, pMarca)
            CType(lstArquivos.Items(lIndex), ArquivoTCE_Versao).Selecionado = pMarca

        Next
    End Sub

    ''' <summary>
    ''' Relabels the master box first and then applies its state to every file, so the caption
    ''' always names the next action.
    ''' </summary>
    Private Sub chkMarcaTodosArquivos_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkMarcaTodosArquivos.CheckedChanged

        AtualizaCheckBoxArquivosGeracao()
        MarcaTodosArquivos(chkMarcaTodosArquivos.Checked)

    End Sub

    Private Sub chkMarcaTodosModalidade_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkMarcaTodosModalidade.CheckedChanged
        AtualizaCheckBoxModalidadesGeracao()
        MarcaTodosModalidade(chkMarcaTodosModalidade.Checked)
    End Sub

#End Region

#Region "Métodos de limpar"

    ''' <summary>
    ''' Resets the generation tab and part of the transmission tab. optBimestre1.Checked = True
    ''' raises no Click, so MontaPeriodo(B1) is called directly to fill the dates.
    ''' </summary>
    Private Sub Limpa()

        Me.mskUnidadeGestora.Text = String.Empty
        Me.lblDescUG.Text = String.Empty
        Me.mskCodigoUgTceGeracao.Text = String.Empty
        optBimestre1.Checked = True
        MontaPeriodo(enuBimestre.B1)
        Me.txtCaminho.Clear()

        Me.chkMarcarTodosTransmissao.Checked = False
        Me.txtCaminhoTrasmissao.Clear()
        ProgressBar2.Value = 0
        Me.mskUnidadeGestora.Focus()

        ' Index 0 means "do not generate dispensa por limite without contract";
        ' cmdGerarArquivos_Click turns any other index into True.
        cbGeraDispensaSemContrato.SelectedIndex = 0

        ' Clears only the visible checks; the items' Selecionado flags are cleared when the master
        ' box change below runs MarcaTodosArquivos(False), which happens only if that box was
        ' checked.
        For lIndex As Integer = 0 To lstArquivos.Items.Count - 1
            lstArquivos.SetItemChecked(lIndex, False)
        Next
        lstArquivos.Refresh()
        chkMarcaTodosArquivos.Checked = False
        AtualizaCheckBoxArquivosGeracao()
        ' If this changes the box, its handler runs MarcaTodosModalidade(True), which marks every
        ' modality object Selecionado; the first Limpa after Load relies on this.
        chkMarcaTodosModalidade.Checked = True
        AtualizaCheckBoxArquivosTransmissao()


    End Sub

    ''' <summary>
    ''' Resets the transmission tab. Setting unidadeGestoraAux back to -1 makes the next UG Leave
    ''' reload the web-service data even when the same code is typed again.
    ''' </summary>
    Private Sub LimpaTransmissao()
        Me.mskUnidadeGestoraTransmissao.Text = String.Empty
        Me.lblDescUGTransmissao.Text = String.Empty
        Me.mskCodigoUgTceTransmissao.Text = String.Empty
        bimestre1.Checked = True
        Me.chkMarcarTodosTransmissao.Checked = False
        Me.txtCaminhoTrasmissao.Clear()
        Me.lstArquivoTransmissao.Items.Clear()
        Me.mskUnidadeGestoraTransmissao.Focus()

        Me.lstResultado.Items.Clear()
        Me.lstResultado.Refresh()

        Me.ProgressBar1.Value = 0

        unidadeGestoraAux = -1

        chkMarcarTodosTransmissao.Checked = False
        AtualizaCheckBoxArquivosTransmissao()

    End Sub

    Private Sub btnLimpaTrasmissao_Click(sender As System.Object, e As System.EventArgs) Handles btnLimpaTrasmissao.Click
        LimpaTransmissao()
    End Sub

    Private Sub btnLimpar_Click_1(sender As System.Object, e As System.EventArgs) Handles btnLimpar.Click
        Limpa()
    End Sub

#End Region

#Region "Métodos de chamada a interface de consulta"

    ''' <summary>
    ''' Opens frmConsultaLC over the UGs returned by the DAO and copies the chosen UG into the
    ''' generation fields. With no selection, focus returns to the code box when it is empty and
    ''' otherwise moves on to the bimestres. Any exception is shown in an error box.
    ''' </summary>
    Private Sub ConsultaUG()
        Dim lFormConsulta As New frmConsultaLC
        Dim transmissao As New ArquivoLC_Transmissao
        Try
            mskUnidadeGestora.Focus()

            ' If Open returns Nothing, no dialog opens and the fields stay unchanged.
            Dim lConsultas As IEnumerable(Of IConsultaLC) = Torravo.AdmDados.Common.AdmDadosController.GetDAO(Of UnidadeGestoraLC)().Open(New Boolean() {False, True})

            If lConsultas IsNot Nothing Then

                lFormConsulta.DataSource = lConsultas

                lFormConsulta.ShowDialog()

                If lFormConsulta.ItemSelecionado Is Nothing Then
                    If mskUnidadeGestora.Text = String.Empty Then
                        mskUnidadeGestora.Focus()
                    Else
                        panBimestres.Focus()
                    End If

                Else
                    _unidadeGestora = CType(lFormConsulta.ItemSelecionado, UnidadeGestoraLC)

                    lblDescUG.Text = _unidadeGestora.Descricao

                    mskUnidadeGestora.Text = _unidadeGestora.Codigo

                    mskCodigoUgTceGeracao.Text = _unidadeGestora.cdUgTCE.ToString

                    Me.panBimestres.Focus()

                End If

            End If

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "ERRO", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        Finally
            lFormConsulta = Nothing
        End Try
    End Sub

    Private Sub btnFiltrar_Click(sender As System.Object, e As System.EventArgs) Handles btnFiltrar.Click
        ConsultaUG()
    End Sub

    ''' <summary>
    ''' Unlike ConsultaUG, the lookup for the transmission tab is delegated to
    ''' ArquivoLC_Transmissao.ConsultaUG, which receives the controls to fill and reports through
    ''' mudouUG whether a UG was picked.
    ''' </summary>
    Private Sub btnFiltrarTransmissao_Click(sender As System.Object, e As System.EventArgs) Handles btnFiltrarTransmissao.Click

        Dim arquivo As New ArquivoLC_Transmissao

        mskUnidadeGestoraTransmissao.Focus()

        arquivo.ConsultaUG(_unidadeGestoraTransmissao, mskUnidadeGestoraTransmissao, lblDescUGTransmissao, mudouUG, mskCodigoUgTceTransmissao)

        If mudouUG Then
            bimestre1.Focus()
        End If

        mudouUG = False


    End Sub

#End Region

    ''' <summary>
    ''' Shown runs after Load, so Limpa finds the lists filled and the controls ready to take focus.
    ''' </summary>
    Private Sub frmGeracaoLC_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown

        Limpa()


    End Sub

    ''' <summary>
    ''' The chosen folder becomes the generation path at once, without the existence check done in
    ''' txtCaminho_Leave.
    ''' </summary>
    Private Sub btnCaminhoGeracao_Click(sender As System.Object, e As System.EventArgs) Handles btnCaminhoGeracao.Click

        fbdCaminho.ShowDialog()

        _caminhoGeracao = fbdCaminho.SelectedPath

        txtCaminho.Text = _caminhoGeracao

        txtCaminho.Focus()

    End Sub

    ''' <summary>
    ''' When focus is leaving toward Limpar or Filtrar, the click is performed and validation is
    ''' skipped, so an empty or invalid code can't block those two buttons.
    ''' </summary>
    Private Sub mskUnidadeGestora_Leave(sender As System.Object, e As System.EventArgs) Handles mskUnidadeGestora.Leave

        Select Case Me.ActiveControl.Name

            Case btnLimpar.Name
                btnLimpar.PerformClick()
                Exit Sub

            Case btnFiltrar.Name
                btnFiltrar.PerformClick()
                Exit Sub
        End Select

        Dim lArquivo As New ArquivoLC_Transmissao

        If (mskUnidadeGestora.Text <> String.Empty) Then

            ' KeyPress limits the box to at most four digits, so CInt gets a short numeric string;
            ' a UG whose cdUnidadeGestora is Nothing was not found.
            _unidadeGestora = New UnidadeGestoraLC(CInt(mskUnidadeGestora.Text))

            If _unidadeGestora.cdUnidadeGestora Is Nothing Then
                MessageBox.Show("Unidade Gestora não cadastrada.", "Advertência", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                mskUnidadeGestora.Focus()
                Exit Sub
            End If

            If _unidadeGestora.InPossuiPermissao = False Then
                MessageBox.Show("Este usuário não tem permissão de acesso à Unidade Gestora " & Format(_unidadeGestora.cdUnidadeGestora, "0000") & " - " & _unidadeGestora.dsUnidadeGestora & ".", "Advertência", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                mskUnidadeGestora.Focus()
                Exit Sub
            Else
                lblDescUG.Text = _unidadeGestora.Descricao

                ' Loads this UG's web-service settings and writes its folder into txtCaminho,
                ' which then becomes the generation path.
                lArquivo.CarregaDadosWebService(Val(mskUnidadeGestora.Text), txtCaminho)

                _caminhoGeracao = txtCaminho.Text

                mskUnidadeGestora.Text = _unidadeGestora.Codigo.ToString

                mskCodigoUgTceGeracao.Text = _unidadeGestora.cdUgTCE.ToString

                ' An empty TCE code means the UG lacks web-service parameters; the user is warned
                ' and kept in the field, although _unidadeGestora and the path are already set.
                If mskCodigoUgTceGeracao.Text = Nothing Then
                    MessageBox.Show("Parâmetros do Web Service não preenchidos para esta Unidade Gestora. Informe os parâmetros no TORRAVO LC - Informações > Relatórios > Prestações de Contas > Parâmetros do e-SFINGE Web Service - TCE-SC.", "Advertência", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    mskUnidadeGestora.Focus()
                    Exit Sub
                End If

            End If
        Else
            lblDescUG.Text = String.Empty
        End If

        lArquivo = Nothing
    End Sub

    ''' <summary>
    ''' Reloads web-service data only when the typed code differs from unidadeGestoraAux. Example:
    ''' with 12 loaded, leaving with 12 changes nothing, while 15 clears the file list, validates
    ''' 15, reloads and stores 15.
    ''' </summary>
    Private Sub mskUnidadeGestoraTransmissao_Leave(sender As System.Object, e As System.EventArgs) Handles mskUnidadeGestoraTransmissao.Leave
        Dim lArquivo As New ArquivoLC_Transmissao

        'Limpa a lista de arquivos e o caminho se mudar a UG
        If Val(unidadeGestoraAux) <> Val(mskUnidadeGestoraTransmissao.Text) Then
            lstArquivoTransmissao.Items.Clear()
            lstArquivoTransmissao.Refresh()
        End If

        ' An empty code hides the internal-control option and resets the sentinel so any later
        ' code counts as new.
        If mskUnidadeGestoraTransmissao.Text = String.Empty Then
            lblDescUGTransmissao.Text = String.Empty
            mskCodigoUgTceTransmissao.Text = String.Empty
            chkControleInterno.Enabled = False
            chkControleInterno.Visible = False
            unidadeGestoraAux = -1
        Else

            _unidadeGestoraTransmissao = New UnidadeGestoraLC(CInt(mskUnidadeGestoraTransmissao.Text))

            ' On a not-found or no-permission exit the file list has already been cleared and
            ' unidadeGestoraAux keeps its old value.
            If _unidadeGestoraTransmissao.cdUnidadeGestora Is Nothing Then
                MessageBox.Show("Unidade Gestora não cadastrada.", "Advertência", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                mskUnidadeGestoraTransmissao.Focus()
                Exit Sub
            End If

            If _unidadeGestoraTransmissao.InPossuiPermissao = False Then
                MessageBox.Show("Este usuário não tem permissão de acesso à Unidade Gestora " & Format(_unidadeGestoraTransmissao.cdUnidadeGestora, "0000") & " - " & _unidadeGestoraTransmissao.dsUnidadeGestora & ".", "Advertência", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                mskUnidadeGestoraTransmissao.Focus()
                Exit Sub
            Else
                ' Codes of 9990 and above enable the internal-control check box, for example 9995
                ' shows it and 42 hides it; its state is later passed to CarregaFiltros.
                If Val(_unidadeGestoraTransmissao.Codigo) >= 9990 Then
                    chkControleInterno.Enabled = True
                    chkControleInterno.Visible = True
                    chkControleInterno.Focus()
                Else
                    chkControleInterno.Enabled = False
                    chkControleInterno.Visible = False
                End If
            End If

            mskUnidadeGestoraTransmissao.Text = _unidadeGestoraTransmissao.Codigo.ToString
            lblDescUGTransmissao.Text = _unidadeGestoraTransmissao.Descricao
            mskCodigoUgTceTransmissao.Text = _unidadeGestoraTransmissao.cdUgTCE.ToString

            If Val(unidadeGestoraAux) <> Val(mskUnidadeGestoraTransmissao.Text) Then

                txtCaminhoTrasmissao.Text = String.Empty

                lArquivo.CarregaDadosWebService(Val(mskUnidadeGestoraTransmissao.Text), txtCaminhoTrasmissao, lstArquivoTransmissao)

                ' Passing False only loads the web-service data; the full validation runs with
                ' True in btnTransmitirArquivos_Click.
                lArquivo.ValidaDadosWebService(False) 'Apenas carrega os dados do WS, sem efetuar validações

            End If

            unidadeGestoraAux = Val(_unidadeGestoraTransmissao.Codigo.ToString)

        End If


    End Sub

    ''' <summary>
    ''' F2 opens the UG lookup from the code box.
    ''' </summary>
    Private Sub mskUnidadeGestora_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles mskUnidadeGestora.KeyUp
        If e.KeyData = Keys.F2 Then
            ConsultaUG()
        End If
    End Sub

    Private Sub mskUnidadeGestora_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles mskUnidadeGestora.KeyDown
        If (((e.KeyCode < Keys.D0) And (e.KeyCode > Keys.D9)) And (Not (e.Modifiers = Keys.Shift))) Or (e.KeyValue = Keys.Space) Then e.SuppressKeyPress = True
    End Sub

    ''' <summary>
    ''' F2 on the transmission code box runs the same delegated lookup as
    ''' btnFiltrarTransmissao_Click and resets mudouUG afterward.
    ''' </summary>
    Private Sub mskUnidadeGestoraTransmissao_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles mskUnidadeGestoraTransmissao.KeyUp
        If e.KeyData = Keys.F2 Then

            Dim arquivo As New ArquivoLC_Transmissao

            mskUnidadeGestoraTransmissao.Focus()

            arquivo.ConsultaUG(_unidadeGestoraTransmissao, mskUnidadeGestoraTransmissao, lblDescUGTransmissao, mudouUG, mskCodigoUgTceTransmissao)


            If mudouUG Then
                bimestre1.Focus()
            End If

            mudouUG = False


        End If
    End Sub

    Private Sub mskUnidadeGestoraTransmissao_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles mskUnidadeGestoraTransmissao.KeyDown
        If (((e.KeyCode < Keys.D0) And (e.KeyCode > Keys.D9)) And (Not (e.Modifiers = Keys.Shift))) Or (e.KeyValue = Keys.Space) Then e.SuppressKeyPress = True
    End Sub

    ''' <summary>
    ''' Alt+L resets the generation tab.
    ''' </summary>
    Private Sub frmGeracaoLC_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyData = (Keys.L Or Keys.Alt) Then
            Limpa()
        End If
    End Sub

    ''' <summary>
    ''' Runs the checks in order (modalities picked, UG, path, at least one modality, at least one
    ''' file), exits at the first failure, then builds the filter and calls Gera. Afterward it
    ''' clears the transmission tab. Errors go to a message box, and LCLIB.LiberarMemoria runs in
    ''' every case.
    ''' </summary>
    Private Sub cmdGerarArquivos_Click(sender As System.Object, e As System.EventArgs) Handles cmdGerarArquivos.Click

        Dim listaModalidades As New List(Of ModalidadeFENRETEC)
        Dim lArquivo As New ArquivoLC_Transmissao

        Try

            ' Reads the Selecionado flag, not the list's check marks, so the two must be kept in
            ' step by the marking methods.
            For Each lModalidade As ModalidadeFENRETEC In lstModalidades.Items

                If lModalidade.Selecionado Then listaModalidades.Add(lModalidade)

            Next
            'Valida Unidade Gestora
            If lArquivo.VerificaUnidadeGestora(mskUnidadeGestora.Text, False) = False Then
                lArquivo = Nothing
                mskUnidadeGestora.Focus()
                Exit Sub
            End If

            If String.IsNullOrEmpty(_caminhoGeracao) Then
                MessageBox.Show("Informe o diretório de geração dos arquivos.", "Advertência", MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtCaminho.Focus()
                Exit Sub
            Else
                If lArquivo.ExisteCaminho(_caminhoGeracao) = False Then
                    txtCaminho.Focus()
                    Exit Sub
                End If
            End If

            ' Publishes the folder through clsBO_ParametrosSistema so code outside this form can
            ' read it.
            clsBO_ParametrosSistema.enderecoArquivoXML = _caminhoGeracao

            If listaModalidades.Count = 0 Then
                MessageBox.Show("Selecione ao menos uma modalidade.", "Advertência", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' The old Ocorre.txt and each selected file are deleted before generation, so
            ' leftovers from an earlier run can't be mistaken for new output.
            If My.Computer.FileSystem.FileExists(_caminhoGeracao & "\Ocorre.txt") Then
                My.Computer.FileSystem.DeleteFile(_caminhoGeracao & "\Ocorre.txt")
            End If


            Dim lArquivos As New List(Of ArquivoTCE_Versao)

            For Each lArquivo2 As ArquivoTCE_Versao In lstArquivos.Items
                If lArquivo2.Selecionado Then

                    If My.Computer.FileSystem.FileExists(_caminhoGeracao & "\" & lArquivo2.ToString) Then
                        My.Computer.FileSystem.DeleteFile(_caminhoGeracao & "\" & lArquivo2.ToString)
                    End If

                    lArquivos.Add(lArquivo2)

                End If

            Next

            If lArquivos.Count = 0 Then
                MessageBox.Show("Selecione ao menos um arquivo.", "Advertência", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Else
                ' The LC parameters are loaded only when IsLC reports the INI as an LC
                ' configuration.
                If IADataController.IsLC(clsBO_ParametrosSistema.ParametroIniLC) Then
                    IADataController.LoadLC(clsBO_ParametrosSistema.ParametroIniLC)
                End If

                Me.Cursor = Cursors.WaitCursor

                Dim lFiltroConsultaProcesso As New FiltroConsultaProcesso
                lFiltroConsultaProcesso.AnoExercicio = _anoExercicio
                lFiltroConsultaProcesso.ListaModalidades = listaModalidades
                ' The dates come back from the text boxes that AlimentaCamposPeriodo filled in
                ' dd/MM/yyyy form.
                lFiltroConsultaProcesso.DataInicio = CDate(mskDtInicial.Text)
                lFiltroConsultaProcesso.DataFim = CDate(mskDtFinal.Text)
                lFiltroConsultaProcesso.CodigoUsuario = clsBO_ParametrosSistema.CdUsuarioSistema
                lFiltroConsultaProcesso.CodigoUnidadeGestoraTce = mskCodigoUgTceGeracao.Text
                lFiltroConsultaProcesso.GerarDispensaPorLimiteSemContrato = (If(cbGeraDispensaSemContrato.SelectedIndex = 0, False, True))
                lFiltroConsultaProcesso.UnidadeGestora = _unidadeGestora.cdUnidadeGestora

                Dim generatingFiles As New GeracaoArquivosLC(lArquivos, lFiltroConsultaProcesso, _caminhoGeracao)
                ' Returns False when generation fails; gerouOcorre then says whether Ocorre.txt
                ' holds inconsistencies, which changes the success message.
                Dim result As Boolean = generatingFiles.Gera(gerouOcorre, ProgressBar2, gerandoArquivo)

                If result Then
                    If gerouOcorre = False Then
                        MessageBox.Show("Arquivos gerados com sucesso.", "Mensagem Informativa", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        MessageBox.Show("Foram identificadas inconsistências durante a geração dos arquivos. " &
                                    "Favor verificar o arquivo de ocorrências (Ocorre.txt) que foi gerado no mesmo diretório dos arquivos.", "Mensagem Informativa", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If

            End If

            gerouOcorre = False

            gerandoArquivo.Text = String.Empty

            LimpaTransmissao()

            Me.Cursor = Cursors.Default

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "ERRO", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        Finally
            lArquivo = Nothing
            LCLIB.LiberarMemoria()
        End Try
    End Sub

#Region "Seleção de itens das Listas"

    ''' <summary>
    ''' Updates the selected item, not e.Index, so it assumes the click that checked an item also
    ''' selected it; e.NewValue is used because ItemCheck fires before the check changes.
    ''' </summary>
    Private Sub lstModalidades_ItemCheck(sender As System.Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles lstModalidades.ItemCheck
        If CType(sender, CheckedListBox).SelectedItem IsNot Nothing Then
            CType(CType(sender, CheckedListBox).SelectedItem, ModalidadeFENRETEC).Selecionado = CBool(IIf(e.NewValue = CheckState.Checked, True, False))
        End If
    End Sub

    ''' <summary>
    ''' When the item in question is ArquivoTexto.xml, gives ArquivoFisico.xml the same check state
    ''' so the pair always stays together. For lstArquivos the name comes from the item's Objeto,
    ''' and for other lists from the item's own text.
    ''' </summary>
    Private Sub selecionaItemComposto(ByVal parValor As CheckState, ByVal parSender As Object)

        'Selecionar automaticamente o item ArquivoFísico.xml quando o ArquivoTexto.xml for selecionado ou deselecionado
        Try
            ' Saved so the selection can be put back after the partner item is briefly selected.
            Dim lItemAtual As Integer = CType(parSender, CheckedListBox).SelectedIndex

            Dim sItem As String = String.Empty

            If Object.Equals(parSender, lstArquivos) Then
                sItem = CType(CType(parSender, CheckedListBox).SelectedItem, ArquivoTCE_Versao).Objeto.ToString

            Else

                ' Esse problema está ocorrendo somente na geração do LC. É gerada
                ' a exception abaixo em alguns computadores.
                '
                ' System.NullReferenceException' was thrown. An unhandled exception of type 'System.NullReferenceException' occurred in mscorlib.dll.

                '              Additional information: Object reference not set to an instance of an object.

                If CType(parSender, CheckedListBox).SelectedItem Is Nothing Then
                    ' Selecting the first item guarantees SelectedItem is not Nothing before
                    ' ToString is called.
                    CType(parSender, CheckedListBox).SetSelected(0, True)
                End If
                sItem = CType(parSender, CheckedListBox).SelectedItem.ToString
            End If

            If sItem = "ArquivoTexto.xml" Then
                For lAtual As Integer = 0 To CType(parSender, CheckedListBox).Items.Count - 1

                    If CType(parSender, CheckedListBox).Items.Item(lAtual).ToString = "ArquivoFisico.xml" Then

                        ' The partner must be selected, because the handlers update SelectedItem.
                        ' Its own ItemCheck then runs again with ArquivoFisico.xml selected, which
                        ' does not match ArquivoTexto.xml, so nothing recurses further.
                        CType(parSender, CheckedListBox).SetSelected(lAtual, True)

                        If Object.Equals(parSender, lstArquivos) Then
                            CType(CType(parSender, CheckedListBox).SelectedItem, ArquivoTCE_Versao).Selecionado = CBool(parValor)
                        End If

                        CType(parSender, CheckedListBox).SetItemCheckState(lAtual, parValor)   'O checkBoxListItem ArquivoFisico.xml acompanhará, por acaso, o mesmo estado que o ArquivoTexto.xml

                        ' Restores the selection to the item the user clicked.
                        CType(parSender, CheckedListBox).SetSelected(lItemAtual, True)

                        Exit For

                    End If
                Next
            End If
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "ERRO", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the object's Selecionado flag in step with the check and then applies the
    ''' ArquivoTexto/ArquivoFisico pairing.
    ''' </summary>
    Private Sub lstArquivos_ItemCheck(sender As System.Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles lstArquivos.ItemCheck

        If CType(sender, CheckedListBox).SelectedItem IsNot Nothing Then

            CType(CType(sender, CheckedListBox).SelectedItem, ArquivoTCE_Versao).Selecionado = CBool(IIf(e.NewValue = CheckState.Checked, True, False))

            selecionaItemComposto(e.NewValue, sender)

        End If

    End Sub

#End Region

#Region "Leave TextBoxes"

    ''' <summary>
    ''' An empty path is accepted; a path that ExisteCaminho rejects keeps focus and leaves
    ''' _caminhoGeracao unchanged.
    ''' </summary>
    Private Sub txtCaminho_Leave(sender As System.Object, e As System.EventArgs) Handles txtCaminho.Leave

        Dim lArquivo As New ArquivoLC_Transmissao

        If (Not txtCaminho.Text.Equals(String.Empty)) Then
            If (lArquivo.ExisteCaminho(txtCaminho.Text) = False) Then
                txtCaminho.Focus()
                Exit Sub
            End If
        End If
        _caminhoGeracao = txtCaminho.Text

        lArquivo = Nothing

    End Sub

    ''' <summary>
    ''' Writes the chosen folder into the shared _caminhoGeracao as well as the transmission path
    ''' box.
    ''' </summary>
    Private Sub btnCaminhoTransmissao_Click(sender As System.Object, e As System.EventArgs) Handles btnCaminhoTransmissao.Click

        fbdCaminho.ShowDialog()
        _caminhoGeracao = fbdCaminho.SelectedPath
        txtCaminhoTrasmissao.Text = _caminhoGeracao
        txtCaminhoTrasmissao.Focus()
        lstArquivoTransmissao.Focus()

    End Sub

    ''' <summary>
    ''' A valid path rebuilds lstArquivoTransmissao from the web-service data; an invalid one clears
    ''' both the box and the shared path.
    ''' </summary>
    Private Sub txtCaminhoTrasmissao_Leave(sender As System.Object, e As System.EventArgs) Handles txtCaminhoTrasmissao.Leave

        Dim lArquivo As New ArquivoLC_Transmissao

        If lArquivo.VerificaCaminho(txtCaminhoTrasmissao.Text) Then

            Me.lstArquivoTransmissao.Items.Clear()

            lArquivo.CarregaDadosWebService(Val(mskUnidadeGestoraTransmissao.Text), txtCaminhoTrasmissao, lstArquivoTransmissao)

            lArquivo.ValidaDadosWebService(False) 'Apenas carrega os dados do WS, sem efetuar validações

        Else
            txtCaminhoTrasmissao.Clear()
            Me._caminhoGeracao = txtCaminhoTrasmissao.Text
            Exit Sub
        End If

        _caminhoGeracao = txtCaminhoTrasmissao.Text

    End Sub

#End Region


    ''' <summary>
    ''' Check marks alone are enough here: each raises lstArquivoTransmissao_ItemCheck, which only
    ''' applies the file pairing, since these items carry no Selecionado flag.
    ''' </summary>
    Private Sub MarcaTodosArquivosTransmissao(ByVal pMarca As Boolean)
        Dim lIndex As Integer

        For lIndex = 0 To lstArquivoTransmissao.Items.Count - 1

            lstArquivoTransmissao.SetItemChecked(lIndex, pMarca)

        Next
    End Sub

    Private Sub chkMarcarTodosTransmissao_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkMarcarTodosTransmissao.CheckedChanged

        AtualizaCheckBoxArquivosTransmissao()
        MarcaTodosArquivosTransmissao(chkMarcarTodosTransmissao.Checked)

    End Sub

    Private Sub TabControl1_Click(sender As Object, e As System.EventArgs) Handles TabControl1.Click

        If TabControl1.SelectedTab.TabIndex = enuTab.GERACAO Then

            Me.mskUnidadeGestora.Focus()

        ElseIf TabControl1.SelectedTab.TabIndex = enuTab.TRANSMISSAO Then

            Me.mskUnidadeGestoraTransmissao.Focus()

        End If

    End Sub

#Region "Transmissão de Arquivos"

    ''' <summary>
    ''' Each check stops the send when it fails: UG, full web-service validation, connection data,
    ''' path, selection and user confirmation. Exit Subs inside the Try leave the cursor and buttons
    ''' as they were.
    ''' </summary>
    Private Sub btnTransmitirArquivos_Click(sender As System.Object, e As System.EventArgs) Handles btnTransmitirArquivos.Click

        Try

            Dim lArquivo As New ArquivoLC_Transmissao

            'Valida Unidade Gestora
            If lArquivo.VerificaUnidadeGestora(mskUnidadeGestoraTransmissao.Text, True) = False Then
                mskUnidadeGestoraTransmissao.Focus()
                Exit Sub
            End If

            If lArquivo.ValidaDadosWebService(True) = False Then
                Exit Sub
            End If

            lArquivo.CarregaDadosConexaoWebService(Val(mskUnidadeGestoraTransmissao.Text))

            ' Here a True result stops the transmission.
            If lArquivo.ValidaCaminhoWebService() Then
                Exit Sub
            End If

            If lArquivo.VerificaSelecionado(Me.lstArquivoTransmissao) = False Then
                Exit Sub
            End If

            If lArquivo.ConfirmaEnvio() = False Then
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor

            lArquivo.CarregaArquivosSelecionados(txtCaminhoTrasmissao.Text, lstArquivoTransmissao)

            Dim competencia As String
            ' Competence is worked out from which bimestre radio is checked and then passed to
            ' CarregaFiltros with the folder, exercise year and internal-control flag.
            competencia = lArquivo.VerificaBimestre(bimestre1, bimestre2, bimestre3, bimestre4, bimestre5, bimestre6)

            lArquivo.CarregaFiltros(Me.txtCaminhoTrasmissao.Text, competencia, Me.mskExercicioTransmissao.Text, Me.chkControleInterno.Checked)

            ' Disables transmit and toggles the cancel button while the files are sent; the call
            ' with True restores them.
            lArquivo.HabilitarDesabilitarBotes(Me.btnTransmitirArquivos, Me.btnCancelarToken, False)

            lArquivo.EnviaArquivos(Me.mskUnidadeGestoraTransmissao.Text, Me.mskExercicio.Text, Me.lstResultado, Me.ProgressBar1, Me.enviandoArquivo)

            enviandoArquivo.Text = String.Empty

            lArquivo.HabilitarDesabilitarBotes(Me.btnTransmitirArquivos, Me.btnCancelarToken, True)

            Me.Cursor = Cursors.Default

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "ERRO", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Uses a new ArquivoLC_Transmissao instance and passes an empty string.
    ''' </summary>
    Private Sub btnCancelarToken_Click(sender As System.Object, e As System.EventArgs) Handles btnCancelarToken.Click

        Try
            Dim lArquivo As New ArquivoLC_Transmissao

            lArquivo.CancelarToken("")

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "ERRO", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Lets backspace (Chr(8)) through, and otherwise takes only digits while fewer than four are
    ''' present. Example: "123" accepts "4", "1234" rejects "5", and a letter is always rejected.
    ''' </summary>
    Private Sub mskUnidadeGestora_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles mskUnidadeGestora.KeyPress
        If (e.KeyChar <> Chr(8)) AndAlso ((Not IsNumeric(e.KeyChar)) Or mskUnidadeGestora.TextLength >= 4) Then e.Handled = True
    End Sub

    Private Sub mskUnidadeGestoraTransmissao_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles mskUnidadeGestoraTransmissao.KeyPress
        If (e.KeyChar <> Chr(8)) AndAlso ((Not IsNumeric(e.KeyChar)) Or mskUnidadeGestoraTransmissao.TextLength >= 4) Then e.Handled = True
    End Sub

    Private Sub lstArquivoTransmissao_ItemCheck(sender As System.Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles lstArquivoTransmissao.ItemCheck

        selecionaItemComposto(e.NewValue, sender)

    End Sub

    ''' <summary>
    ''' Reachable only under a debugger (see Load). Uses the transmission UG's connection data and
    ''' the XXXXYY text, and locks the buttons while MudarCompetencia runs.
    ''' </summary>
    Private Sub bntMudarCompetencia_Click(sender As System.Object, e As System.EventArgs) Handles bntMudarCompetencia.Click
        Try

            Dim lArquivo As New ArquivoLC_Transmissao

            Me.Cursor = Cursors.WaitCursor

            lArquivo.CarregaDadosConexaoWebService(Val(mskUnidadeGestoraTransmissao.Text))

            lArquivo.HabilitarDesabilitarBotes(Me.btnTransmitirArquivos, Me.btnCancelarToken, False)

            lArquivo.MudarCompetencia(Me.mskCompetenciaAlterar.Text, Me.ProgressBar1, True)

            lArquivo.HabilitarDesabilitarBotes(Me.btnTransmitirArquivos, Me.btnCancelarToken, True)

            Me.Cursor = Cursors.Default

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "ERRO", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The caption names the action the next click performs: when checked it offers to uncheck all.
    ''' </summary>
    Private Sub AtualizaCheckBoxArquivosGeracao()

        If chkMarcaTodosArquivos.Checked = True Then
            chkMarcaTodosArquivos.Text = "Desmarcar todos os Arquivos"

        Else
            chkMarcaTodosArquivos.Text = "Selecionar todos os Arquivos"

        End If

    End Sub

    Private Sub AtualizaCheckBoxArquivosTransmissao()

        If chkMarcarTodosTransmissao.Checked = True Then
            chkMarcarTodosTransmissao.Text = "Desmarcar todos os Arquivos"

        Else
            chkMarcarTodosTransmissao.Text = "Selecionar todos os Arquivos"

        End If

    End Sub

    Private Sub AtualizaCheckBoxModalidadesGeracao()

        If chkMarcaTodosModalidade.Checked = True Then
            chkMarcaTodosModalidade.Text = "Desmarcar todas as Modalidades"

        Else
            chkMarcaTodosModalidade.Text = "Selecionar todas as Modalidades"

        End If

    End Sub

#Region "Fim da classe"

    ''' <summary>
    ''' Rows whose column 4 holds "0" open nothing. Otherwise the file path is the transmission
    ''' folder plus column 5, with a backslash added only when the folder lacks one; for example
    ''' "C:\Saida" and "r.xml" give "C:\Saida\r.xml".
    ''' </summary>
    Private Sub lstResultado_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lstResultado.DoubleClick

        'Apresentar tela de resultado completo
        If lstResultado.SelectedItems(0).SubItems(4).Text <> "0" Then

            Dim openForm As New frmVisualizarRetorno

            frmVisualizarRetorno.EnderecoFisico = txtCaminhoTrasmissao.Text & IIf(Mid(txtCaminhoTrasmissao.Text, Len(txtCaminhoTrasmissao.Text), 1) = "\", "", "\") & lstResultado.SelectedItems(0).SubItems(5).Text
            OpenXML.idRetorno = lstResultado.SelectedItems(0).SubItems(4).Text

            OpenXML.ShowDialog()

        End If

    End Sub

#End Region

#End Region

End Class
