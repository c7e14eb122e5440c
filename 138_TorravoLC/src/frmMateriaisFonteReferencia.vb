' Edits one material or service that belongs to a TCE reference source. The user first picks the
' source, then types a material code; leaving the code field either loads an existing material
' into the form or leaves the fields blank so a new one is entered. Each field's Leave handler
' validates it, and Grava runs the same checks again. Grava then builds a new material object from
' the fields, keeps the loaded material's ID so an existing record is updated, applies the
' duplicate and change-history checks, persists, clears the form and, if someone is listening,
' raises the confirmation event and unloads. _FonteReferenciaSelecionada must be set before code
' lookup, save or delete. _MaterialEmEdicao tells edit from insert, and glfHistoricoMaterial feeds
' the history grid.
Imports [AS].Comum
Imports Newtonsoft.Json
Imports SULibrary.modSULIB
Imports VBLibrary

Public Class frmMateriaisFonteReferencia

#Region "Delegates/Enums"

    ''' <summary>
    ''' Tab indexes of tabMaterial. Material (0) holds the data fields; HistoricoAlteracao (1) stays
    ''' hidden unless a saved catalog material is loaded.
    ''' </summary>
    Private Enum enuAbas
        Material = 0
        HistoricoAlteracao = 1
    End Enum
#End Region

#Region "Eventos Públicos"
    ''' <summary>
    ''' Raised only after a successful save and only when a handler is attached; the form unloads
    ''' right after raising it.
    ''' </summary>
    Public Event ConfirmaGravacaoMaterialServico(parMaterialServico As clsMaterialFonteReferenciaTCE)
#End Region

#Region "Variáveis"

    ''' <summary>
    ''' Set only by InicializaInclusaoControlada. When True, Load enables the buttons and Limpa
    ''' keeps the reference source locked instead of clearing it.
    ''' </summary>
    Private _InclusaoControlada As Boolean
    ''' <summary>
    ''' Assigned only by a successful ValidaFonteReferencia or by InicializaInclusaoControlada, and
    ''' set to Nothing by Limpa in free mode. Code lookup, save and delete all dereference it.
    ''' </summary>
    Private _FonteReferenciaSelecionada As clsFonteReferenciaTCE
    ''' <summary>
    ''' Nothing means a new material is being entered. Set when the code lookup finds an existing
    ''' record and cleared by Limpa.
    ''' </summary>
    Private _MaterialEmEdicao As clsMaterialFonteReferenciaTCE
    ''' <summary>
    ''' Code supplied by the caller. It protects mskCodigoMaterial from being cleared by the first
    ''' Limpa only (the one Load runs), and that Limpa then resets it to "".
    ''' </summary>
    Private _CodigoAIncluir As String
    ''' <summary>
    ''' History rows of the loaded material, assigned only in CarregaDadosMaterialParaFormulario and
    ''' read by the grid's Fetch and FetchToolTip handlers.
    ''' </summary>
    Dim glfHistoricoMaterial As List(Of clsHistoricoAlteracaoMaterialFonteReferenciaTce)
#End Region

#Region "Enums"
    ''' <summary>
    ''' One-based grid column numbers, matched against the Col argument the grid passes to Fetch and
    ''' FetchToolTip.
    ''' </summary>
    Private Enum enuColunasGrid
        DataAlteracao = 1
        NumeroSequencia = 2
        DescricaoMaterial = 3
        UnidadeMedida = 4
        Justificativa = 5
        Usuario = 6
    End Enum
#End Region

#Region "Métodos Públicos"

    ''' <summary>
    ''' Must run before the form loads, because Load reads _InclusaoControlada. It fixes and
    ''' disables the reference source. A code passed here, for example "123", is still in
    ''' mskCodigoMaterial after Load because _CodigoAIncluir is non-empty during the first Limpa.
    ''' </summary>
    Public Sub InicializaInclusaoControlada(parFonteRerefencia As clsFonteReferenciaTCE, Optional parCodigoMaterialIncluir As String = "")
        _InclusaoControlada = True
        _FonteReferenciaSelecionada = parFonteRerefencia
        Me.mskIdFonteReferencia.Text = _FonteReferenciaSelecionada.ID
        Me.mskIdFonteReferencia.Description = _FonteReferenciaSelecionada.Descricao
        Me.mskIdFonteReferencia.Enabled = False
        Me.mskCodigoMaterial.Enabled = True
        Me.mskCodigoMaterial.Text = parCodigoMaterialIncluir
        _CodigoAIncluir = parCodigoMaterialIncluir
    End Sub

    ''' <summary>
    ''' Grava and Exclui are enabled only when parHabilita is True and the permission checks for
    ''' this form also allow them.
    ''' </summary>
    Private Sub ConfiguraBotoesBarra(parHabilita As Boolean)
        Me.sbbButtonBar.ButtonEnabled("Grava") = parHabilita AndAlso supPermiteGravacao(Me, False, False)
        Me.sbbButtonBar.ButtonEnabled("Exclui") = parHabilita AndAlso supPermiteExclusao(Me, False, False)
    End Sub

#End Region

#Region "Métodos Private"
    ''' <summary>
    ''' Shows this form modally as an MDI child of parFormPai; any failure is reported through the
    ''' translated error display.
    ''' </summary>
    Public Sub ExibeModal(parFormPai As SUControls.SUForm)

        Try

            modXLIB.ChamaTelaModalMDIChild(parFormPai, Me)

        Catch ex As Exception
            ExibeErroTraduzido()
        End Try
    End Sub
    ''' <summary>
    ''' Initializes and centers the form, then resets all fields through Limpa before deciding which
    ''' buttons apply.
    ''' </summary>
    Private Sub frmMateriaisFonteReferencia_Load() Handles MyBase.Load
        Try
            Global.[AS].Comum.modXLIB.subInicializaForm(Me)
            Me.sbbButtonBar.CenterForm()
            sbbButtonBar_Limpa()

            ' In controlled mode the source is already known, so both buttons are enabled; in free
            ' mode they wait for mskIdFonteReferencia_Leave.
            If _InclusaoControlada Then
                ConfiguraBotoesBarra(True)
            Else
                Me.sbbButtonBar.ButtonEnabled("Exclui") = False
            End If
        Catch ex As Exception
            ExibeErroTraduzido()
        End Try

    End Sub
    ''' <summary>
    ''' Reset routine, run from the button bar, at load, after a save and after a delete.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Me.mskCodigoMaterial.Enabled = True
            ' Keeps the caller's pre-filled code on the first reset; _CodigoAIncluir is emptied
            ' right after, so later resets clear the code.
            If _CodigoAIncluir = "" Then
                Me.mskCodigoMaterial.Clear()
            End If
            _CodigoAIncluir = ""
            _MaterialEmEdicao = Nothing
            Me.txtDescricaoMaterial.Clear()
            Me.mskDescricaoAbreviada.Clear()
            Me.mskUnidadeMedida.Clear()
            Me.mskCodigoEnvioTCE.Clear()
            Me.mskDataAlteracao.Text = ""
            Me.mskJustificativa.Text = ""
            Me.tabMaterial.Tab = enuAbas.Material
            Me.tabMaterial.TabVisible(enuAbas.HistoricoAlteracao) = False
            ' In free mode the source is released too and the buttons are disabled until a new
            ' source is validated. In controlled mode only the material fields reset and focus
            ' goes to the code.
            If Not _InclusaoControlada Then
                Me.mskIdFonteReferencia.Clear()
                Me.mskIdFonteReferencia.Enabled = True
                _FonteReferenciaSelecionada = Nothing
                ConfiguraBotoesBarra(False)
                supVoltaCampoComSSTab(Me.tabMaterial, Me.mskIdFonteReferencia, enuAbas.Material)
            Else
                supVoltaCampoComSSTab(Me.tabMaterial, Me.mskCodigoMaterial, enuAbas.Material)
            End If

        Catch ex As Exception
            ExibeErroTraduzido()
        End Try
    End Sub

#Region "Informaçoes do Material "
#Region "Fonte de Referencia"
    ''' <summary>
    ''' After the field passes validation the source is locked and its description is shown. The
    ''' buttons are enabled only from this point.
    ''' </summary>
    Private Sub mskIdFonteReferencia_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskIdFonteReferencia.Leave
        Try

            If Not supValidaCampo(Me.mskIdFonteReferencia) Then
                Exit Sub
            End If

            If Not ValidaFonteReferencia() Then
                Exit Sub
            End If

            Me.mskIdFonteReferencia.Description = _FonteReferenciaSelecionada.Descricao
            Me.mskIdFonteReferencia.Enabled = False
            ConfiguraBotoesBarra(True)

        Catch ex As Exception
            ExibeErroTraduzido()
        End Try
    End Sub
    ''' <summary>
    ''' Rejects blank text or text whose Val is 0 (so "0" or "abc" gets the required-field message),
    ''' rejects IDs the repository cannot find, and rejects sources whose materials come from the
    ''' own-source origin. Only the success path assigns _FonteReferenciaSelecionada.
    ''' </summary>
    Private Function ValidaFonteReferencia() As Boolean

        If Trim(Me.mskIdFonteReferencia.Text) = "" OrElse Val(Me.mskIdFonteReferencia.Text) = 0 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
            supVoltaCampoComSSTab(Me.tabMaterial, Me.mskIdFonteReferencia, enuAbas.Material)
            Return False
        Else
            Dim FonteReferenciaTCE As clsFonteReferenciaTCE = clsFonteReferenciaTCERepository.RecuperaFonteReferencia(CInt(Me.mskIdFonteReferencia.Text))
            If IsNothing(FonteReferenciaTCE) Then
                supSMsgBox("Fonte de referência não encontrada.", MsgBoxStyle.Exclamation)
                supVoltaCampoComSSTab(Me.tabMaterial, Me.mskIdFonteReferencia, enuAbas.Material)
                Return False
            Else
                ' Materials of the own-source origin are kept by other screens, so this form
                ' refuses that source and returns focus without switching tabs.
                If FonteReferenciaTCE.OrigemCadastroMateriais = clsFonteReferenciaTCE.enuOrigemCadastroMateriais.FonteReferenciaPropria Then
                    supSMsgBox($"A inclusão de materiais na Fonte de referência Própria deve ser feita diretamente nas funcionalidades específicas: {System.Environment.NewLine}{System.Environment.NewLine}Material de Consumo{System.Environment.NewLine}Bens Patrimoniais{System.Environment.NewLine}Obras e Serviços", MsgBoxStyle.Exclamation)
                    supVoltaCampo(Me.mskIdFonteReferencia)
                    Return False
                Else
                    _FonteReferenciaSelecionada = FonteReferenciaTCE
                    Return True
                End If
            End If

        End If
    End Function
    ''' <summary>
    ''' The F2 lookup only fills mskIdFonteReferencia, filtered by the municipality's country and
    ''' state; validation still happens on Leave.
    ''' </summary>
    Private Sub mskIdFonteReferencia_ButtonClick() Handles mskIdFonteReferencia.ButtonClick
        Try
            Call clsFonteReferenciaTCERepository.FonteReferenciaTCE_ConsultaF2(Me, glbPrefeitura.cdPais, glbPrefeitura.cdUF, Me.mskIdFonteReferencia, False)
        Catch ex As Exception
            ExibeErroTraduzido()
        End Try
    End Sub
#End Region
#Region "Código do Material"
    Private Sub mskCodigoMaterial_ButtonClick() Handles mskCodigoMaterial.ButtonClick
        Try
            ' Lists materials of the selected source by its ID, so a source must have been chosen
            ' first.
            clsFonteReferenciaTCERepository.Material_ConsultaF2(Me, _FonteReferenciaSelecionada.ID, Me.mskCodigoMaterial)
        Catch ex As Exception
            ExibeErroTraduzido()
        End Try
    End Sub
    ''' <summary>
    ''' Looks up the typed code within the selected source. The code field is locked whether or not
    ''' a record is found, so the code stays fixed until Limpa. No match means a new material; a
    ''' match switches the form to editing it.
    ''' </summary>
    Private Sub mskCodigoMaterial_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskCodigoMaterial.Leave

        Try

            If Not supValidaCampo(Me.mskCodigoMaterial) Then
                Exit Sub
            End If

            If Not ValidaCodigoMaterial() Then
                Exit Sub
            End If

            Dim MaterialSegundoCodigo As clsMaterialFonteReferenciaTCE = clsFonteReferenciaTCERepository.RecuperaMaterial(_FonteReferenciaSelecionada, Me.mskCodigoMaterial.Text)
            Me.mskCodigoMaterial.Enabled = False
            If IsNothing(MaterialSegundoCodigo) Then
                Exit Sub
            Else
                _MaterialEmEdicao = MaterialSegundoCodigo
                CarregaDadosMaterialParaFormulario()
            End If

        Catch ex As Exception
            ExibeErroTraduzido()
        End Try
    End Sub
    Private Function ValidaCodigoMaterial() As Boolean
        If Trim(Me.mskCodigoMaterial.Text) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
            supVoltaCampoComSSTab(Me.tabMaterial, Me.mskCodigoMaterial, enuAbas.Material)
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Copies the loaded material into the fields and fetches its history by ID. The history tab is
    ''' shown only when the ID is positive and the source code equals the catalog type; the grid is
    ''' then resized to the fetched list.
    ''' </summary>
    Private Sub CarregaDadosMaterialParaFormulario()
        With _MaterialEmEdicao
            Me.mskCodigoMaterial.Text = .CodigoMaterial
            Me.txtDescricaoMaterial.Text = .DescricaoMaterial
            Me.mskDescricaoAbreviada.Text = .DescricaoAbreviada
            Me.mskUnidadeMedida.Text = .CodigoUnidadeMedida
            Me.mskUnidadeMedida.Description = .DescricaoUnidadeMedida
            Me.mskCodigoEnvioTCE.Text = .CodigoEnvioTCE

            glfHistoricoMaterial = clsFonteReferenciaTCERepository.RetornaHistoricoMaterial(_MaterialEmEdicao.ID)
            Me.tabMaterial.TabVisible(enuAbas.HistoricoAlteracao) = CBool(_MaterialEmEdicao.ID > 0 And _MaterialEmEdicao.CodigoFonteReferenciaTce = clsFonteReferenciaTCE.enuTipoFonteReferencia.CatalogoMateriaisObras)
            _atualizaGrid()

        End With
    End Sub
    ''' <summary>
    ''' True only when a saved catalog material is being edited and its stored unique description
    ''' differs from one rebuilt from the current code and description, using the same two
    ''' repository calls as PreencheMaterialComDadosDoForm. For example, if the user changes the
    ''' description text, the rebuilt value differs, so date and justification become mandatory.
    ''' </summary>
    Private Function ValidarHistoricoMaterial() As Boolean
        If Not _MaterialEmEdicao Is Nothing AndAlso (_MaterialEmEdicao.ID > 0 And _MaterialEmEdicao.CodigoFonteReferenciaTce = clsFonteReferenciaTCE.enuTipoFonteReferencia.CatalogoMateriaisObras) Then
            If _MaterialEmEdicao.DescricaoUnica <> clsFonteReferenciaTCERepository.retornaDescricaoUnica(clsFonteReferenciaTCERepository.retornaDescricaoEnvioTce(Me.mskCodigoMaterial.Text, Me.txtDescricaoMaterial.Text)) Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

#End Region
#Region "Descrição"
    ''' <summary>
    ''' After validation, an empty short description is filled from the start of the full
    ''' description.
    ''' </summary>
    Private Sub txtDescricaoMaterial_Leave(sender As Object, e As EventArgs) Handles txtDescricaoMaterial.Leave
        Try

            If Not supValidaCampo(Me.txtDescricaoMaterial) Then
                Exit Sub
            End If

            If Not ValidaDescricaoMaterial() Then
                Exit Sub
            End If

            If Trim(Me.mskDescricaoAbreviada.Text) = "" Then
                ' Caps the copy at 100 characters; a 150-character description gives its first
                ' 100, and a 40-character one is copied whole.
                Dim TamanhoStringFinal As Integer = If(Me.txtDescricaoMaterial.Text.Length > 100, 100, Me.txtDescricaoMaterial.Text.Length)

                Me.mskDescricaoAbreviada.Text = Me.txtDescricaoMaterial.Text.Substring(0, TamanhoStringFinal)
            End If

        Catch ex As Exception
            ExibeErroTraduzido()
        End Try
    End Sub
    Private Function ValidaDescricaoMaterial() As Boolean
        If Trim(Me.txtDescricaoMaterial.Text) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
            supVoltaCampoComSSTab(Me.tabMaterial, Me.txtDescricaoMaterial, enuAbas.Material)
            Return False
        Else
            Return True
        End If
    End Function
#End Region
#Region "Descrição Abreviada"
    Private Sub mskDescricaoAbreviada_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskDescricaoAbreviada.Leave
        Try

            If Not supValidaCampo(Me.mskDescricaoAbreviada) Then
                Exit Sub
            End If

            If Not ValidaDescricaoAbreviada() Then
                Exit Sub
            End If

        Catch ex As Exception
            ExibeErroTraduzido()
        End Try
    End Sub
    Private Function ValidaDescricaoAbreviada() As Boolean
        If Trim(Me.mskDescricaoAbreviada.Text) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
            supVoltaCampoComSSTab(Me.tabMaterial, Me.mskDescricaoAbreviada, enuAbas.Material)
            Return False
        Else
            Return True
        End If
    End Function
#End Region
#Region "Unidade de Medida"
    Private Sub mskUnidadeMedida_ButtonClick() Handles mskUnidadeMedida.ButtonClick
        Try
            ' F2 lookup on the UNIDADEMEDIDA table showing code, description and acronym, keyed by
            ' cdUnidadeMedida and filling mskUnidadeMedida.
            clsConsultaF2Wrapper.ExecutaConsulta("Unidades de Medida", "UNIDADEMEDIDA", _
                                                    "cdUnidadeMedida dsUnidadeMedida sgUnidadeMedida", _
                                                    "[Código] [Descrição] [Sigla]", "", "cdUnidadeMedida", clsUnidadeMedidaRepository.MontaSQLConsultaF2, Me.mskUnidadeMedida, "")

        Catch ex As Exception
            ExibeErroTraduzido()
        End Try
    End Sub
    Private Sub mskUnidadeMedida_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskUnidadeMedida.Leave
        Try

            If Not supValidaCampo(Me.mskUnidadeMedida) Then
                Exit Sub
            End If

            ' Passes the field itself so that on success its description is filled in.
            ValidaUnidadeMedida(Me.mskUnidadeMedida)

        Catch ex As Exception
            ExibeErroTraduzido()
        End Try
    End Sub
    ''' <summary>
    ''' Rejects blank or zero codes, and codes for which the repository returns an empty
    ''' description. For a loaded catalog material it also rejects any change of unit. The optional
    ''' control gets the description only on success; the save path calls this without it, so
    ''' nothing is filled there.
    ''' </summary>
    Private Function ValidaUnidadeMedida(Optional parControlePreencheDescricao As SUControls.SUMask = Nothing) As Boolean
        If Trim(Me.mskUnidadeMedida.Text) = "" OrElse Val(Me.mskUnidadeMedida.Text) = 0 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
            supVoltaCampoComSSTab(Me.tabMaterial, Me.mskUnidadeMedida, enuAbas.Material)
            Return False
        Else
            Dim DescricaoUnidadeMedida As String = clsUnidadeMedidaRepository.ConsultaDescricaoUnidadeMedida(CInt(Me.mskUnidadeMedida.Text))
            If DescricaoUnidadeMedida = "" Then
                supSMsgBox("Unidade de Medida não encontrada.", MsgBoxStyle.Exclamation)
                supVoltaCampoComSSTab(Me.tabMaterial, Me.mskUnidadeMedida, enuAbas.Material)
                Return False
            Else
                ' For example, a loaded catalog material with unit 5 and the user typing 7 is
                ' refused. A new material (_MaterialEmEdicao is Nothing) skips this rule.
                If Not _MaterialEmEdicao Is Nothing AndAlso (_MaterialEmEdicao.CodigoFonteReferenciaTce = clsFonteReferenciaTCE.enuTipoFonteReferencia.CatalogoMateriaisObras And _MaterialEmEdicao.CodigoUnidadeMedida <> CInt(Me.mskUnidadeMedida.Text)) Then
                    supSMsgBox("Conforme regra de negócio descrita no Caso de Uso UC098 do TCE/MG, é permitida apenas a alteração da descrição do item, não sendo possível alterar a unidade de medida." & vbCrLf & "No caso de cadastro incorreto, exclua e cadastre novamente.", MsgBoxStyle.Exclamation)
                    supVoltaCampoComSSTab(Me.tabMaterial, Me.mskUnidadeMedida, enuAbas.Material)
                    Return False
                Else
                    If Not IsNothing(parControlePreencheDescricao) Then
                        parControlePreencheDescricao.Description = DescricaoUnidadeMedida
                    End If
                    Return True
                End If

            End If

        End If
    End Function

#End Region
#End Region
#End Region
#Region "Aba de Histórico do Material"
    ''' <summary>
    ''' The date checks apply only when ValidarHistoricoMaterial reports a description change;
    ''' otherwise the result is True. The date must be filled, must parse, must not be after today,
    ''' and must be accepted by the repository against the material's last alteration.
    ''' </summary>
    Private Function DataAlteracaoEhValido() As Boolean

        If ValidarHistoricoMaterial() Then
            If Not supCampoPreenchidoTab(Me.mskDataAlteracao, Me.tabMaterial, enuAbas.HistoricoAlteracao) Then
                Return False
            End If
            If Not supValidaData(Me.mskDataAlteracao, Me.mskDataAlteracao) Then
                Return False
            End If
            ' CDate relies on the format check just above having passed.
            If CDate(Me.mskDataAlteracao.Text) > Today Then
                supSMsgBox("A data da alteração não pode ser maior que a data atual.", MsgBoxStyle.Exclamation)
                Return False
            End If
            If Not clsFonteReferenciaTCERepository.DataUltimaAlteracaoEhValido(_MaterialEmEdicao.ID, CDate(Me.mskDataAlteracao.Text)) Then
                supVoltaCampoComSSTab(Me.tabMaterial, Me.mskDataAlteracao, enuAbas.HistoricoAlteracao)
                Return False
            End If

        End If
        Return True

    End Function

    ''' <summary>
    ''' Justification is mandatory only when the description-change history applies; otherwise the
    ''' result is True.
    ''' </summary>
    Private Function JustificativaEhValido() As Boolean
        If ValidarHistoricoMaterial() Then
            If Not supCampoPreenchidoTab(Me.mskJustificativa, Me.tabMaterial, enuAbas.HistoricoAlteracao) Then
                Return False
            End If

        End If

        Return True
    End Function

#End Region

#Region "Histórico do Material"
    ''' <summary>
    ''' Save flow: field checks, then building the object, then the duplicate and history checks,
    ''' then persisting. Each check shows its own message and stops the save.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Try
            If Not ValidaDadosObrigatoriosParaGravacao() Then
                Exit Sub
            End If
            Dim Material As clsMaterialFonteReferenciaTCE = Me.PreencheMaterialComDadosDoForm()
            If Not IsNothing(_MaterialEmEdicao) Then 'Caso esteja gravando um material que já existe, deve ser realizada a alteração, atrelando seu ID preservado
                Material.ID = _MaterialEmEdicao.ID
            End If
            ' Runs after the ID is copied because the duplicate check receives the material's own
            ' ID along with its unique description and unit.
            If Not ValidaDadosObrigatoriosHistoricoAlteracao(Material) Then
                Exit Sub
            End If
            clsFonteReferenciaTCERepository.GravaMaterial(Material)
            If Not IsNothing(_MaterialEmEdicao) Then 'Caso o material já exista, não deve ser mostrado o Código para Envio ao TCE/MG gerado
                supSMsgBox("Material/Serviço gravado com sucesso.", MsgBoxStyle.Information)
            Else
                supSMsgBox("Material/Serviço gravado com sucesso com o código para envio ao TCE: " & Material.CodigoEnvioTCE, MsgBoxStyle.Information)
            End If

            Me.mskCodigoEnvioTCE.Text = Material.CodigoEnvioTCE
            sbbButtonBar_Limpa()

            ' The event's delegate field is Nothing when no handler is attached. Only when a
            ' handler exists does the form disable its buttons, pass the saved material and
            ' unload; otherwise it stays open for the next entry.
            If IsNothing(ConfirmaGravacaoMaterialServicoEvent) = False Then
                ConfiguraBotoesBarra(False)
                RaiseEvent ConfirmaGravacaoMaterialServico(Material)
                VB6Methods.Unload6(Me)

            End If

        Catch ex As Exception
            ExibeErroTraduzido()
        End Try
    End Sub
    ''' <summary>
    ''' Builds a fresh object on each save rather than changing _MaterialEmEdicao. The "Anterior"
    ''' fields carry the loaded material's previous values, or "" and 0 for a new material.
    ''' DescricaoEnvioTce comes from the code and description, and DescricaoUnica is derived from
    ''' it.
    ''' </summary>
    Private Function PreencheMaterialComDadosDoForm() As clsMaterialFonteReferenciaTCE
        Dim Material As clsMaterialFonteReferenciaTCE = New clsMaterialFonteReferenciaTCE
        With Material
            .IdFonteReferencia = _FonteReferenciaSelecionada.ID
            .DescricaoFonteReferencia = _FonteReferenciaSelecionada.Descricao
            .CodigoMaterial = Trim(Me.mskCodigoMaterial.Text)
            .DescricaoMaterial = Me.txtDescricaoMaterial.Text
            .DescricaoEnvioTce = clsFonteReferenciaTCERepository.retornaDescricaoEnvioTce(Me.mskCodigoMaterial.Text, Me.txtDescricaoMaterial.Text)
            .DescricaoUnica = clsFonteReferenciaTCERepository.retornaDescricaoUnica(.DescricaoEnvioTce)
            .DescricaoAbreviada = Me.mskDescricaoAbreviada.Text
            .CodigoUnidadeMedida = Me.mskUnidadeMedida.Text
            .DescricaoUnidadeMedida = Me.mskUnidadeMedida.Description
            .CodigoFonteReferenciaTce = _FonteReferenciaSelecionada.CodigoTCE
            ' An empty date field gives a fixed date literal so CDate is never called on empty
            ' text.
            .DataAlteracao = If(Me.mskDataAlteracao.Text = "", #12/30/1899#, CDate(Me.mskDataAlteracao.Text))
            .DescricaoJustificativa = Me.mskJustificativa.Text
            .DescricaoMaterialAnterior = If(_MaterialEmEdicao Is Nothing, "", _MaterialEmEdicao.DescricaoMaterial)
            .DescricaoEnvioTceAnterior = If(_MaterialEmEdicao Is Nothing, "", _MaterialEmEdicao.DescricaoEnvioTce)
            .DescricaoUnicaAnterior = If(_MaterialEmEdicao Is Nothing, "", _MaterialEmEdicao.DescricaoUnica)
            .CodigoUnidadeMedidaAnterior = If(_MaterialEmEdicao Is Nothing, 0, _MaterialEmEdicao.CodigoUnidadeMedida)
            .CodigoUsuario = glbCdUsuario
        End With
        Return Material
    End Function
    ''' <summary>
    ''' Builds a history record whose date and justification come from the form and whose previous
    ''' description, unit and user come from the parameters. CDate needs mskDataAlteracao to hold a
    ''' valid date.
    ''' </summary>
    Private Function PreencheHistoricoAlteracaoComDadosDoForm(pIdMaterialFonteReferenciaTce As Integer, pDescricaoMaterialAnterior As String, pCodigoUnidadeMedidaAnterior As Integer, pCodigoUsuario As Integer) As clsHistoricoAlteracaoMaterialFonteReferenciaTce
        Dim HistoricoAlteracaoMaterialFonteReferenciaTce As clsHistoricoAlteracaoMaterialFonteReferenciaTce = New clsHistoricoAlteracaoMaterialFonteReferenciaTce
        With HistoricoAlteracaoMaterialFonteReferenciaTce
            .IdMaterialFonteReferenciaTce = pIdMaterialFonteReferenciaTce
            .DataAlteracao = CDate(Me.mskDataAlteracao.Text)
            .DescricaoMaterial = pDescricaoMaterialAnterior
            .CodigoUnidadeMedida = pCodigoUnidadeMedidaAnterior
            .DescricaoJustificativa = Me.mskJustificativa.Text
            .CodigoUsuario = pCodigoUsuario
        End With
        Return HistoricoAlteracaoMaterialFonteReferenciaTce
    End Function

    ''' <summary>
    ''' Checks run in field order (code, description, short description, unit) and stop at the first
    ''' failure, which also moves focus to that field.
    ''' </summary>
    Private Function ValidaDadosObrigatoriosParaGravacao() As Boolean
        If Not ValidaCodigoMaterial() Then
            Return False
        End If
        If Not ValidaDescricaoMaterial() Then
            Return False
        End If
        If Not ValidaDescricaoAbreviada() Then
            Return False
        End If
        If Not ValidaUnidadeMedida() Then
            Return False
        End If
        Return True
    End Function

    Private Function ValidaDadosObrigatoriosHistoricoAlteracao(pMaterial As clsMaterialFonteReferenciaTCE) As Boolean
        ' The material is identified by the source's TCE code, its own ID, its unique description
        ' and its unit; a True result means another material already matches, and the save stops.
        If ExisteMaterialComMesmaDescricaoUnidadeMedida(CInt(_FonteReferenciaSelecionada.CodigoTCE), 0, pMaterial.ID, pMaterial.DescricaoUnica, pMaterial.CodigoUnidadeMedida) Then
            Return False
        End If
        If Not DataAlteracaoEhValido() Then
            Return False
        End If
        If Not JustificativaEhValido() Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Asks for confirmation and refuses if budget spreadsheet items are linked to this source and
    ''' code. Otherwise it deletes the record by _MaterialEmEdicao.ID and clears the form.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Try
            Dim CodigoMaterial As String = Me.mskCodigoMaterial.Text
            If supFMsgBox("Confirma a exclusão do Material/Serviço?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) = MsgBoxResult.No Then
                Exit Sub
            End If
            If clsFonteReferenciaTCERepository.ExistePlanilhaOrcamentariaVinculadaMaterial(_FonteReferenciaSelecionada.ID, CodigoMaterial) Then
                supSMsgBox("Não é possível excluir o Material/Serviço.Há itens de Planilha Orçamentária vinculados a ele.", MsgBoxStyle.Exclamation)
                Exit Sub
            Else
                clsFonteReferenciaTCERepository.ExcluirMaterialServico(_MaterialEmEdicao.ID)
                supSMsgBox("Material/Serviço excluído com sucesso.", MsgBoxStyle.Information)
                sbbButtonBar_Limpa()
            End If
        Catch ex As Exception
            ExibeErroTraduzido()
        End Try
    End Sub
    ''' <summary>
    ''' The grid is virtual and asks for each cell here. Row is one-based and is turned into a
    ''' zero-based list index; for example, Row 1 and Col 3 return the first entry's
    ''' DescricaoMaterial. Dates are shown as dd/MM/yyyy.
    ''' </summary>
    Private Sub trgHistorico_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgHistorico.Fetch
        Try
            If glfHistoricoMaterial.Count = 0 Then
                Exit Sub
            End If

            Dim Indice As Integer = Row - 1

            Select Case Col
                Case enuColunasGrid.DataAlteracao
                    Value = VB6Methods.Format6(glfHistoricoMaterial.Item(Indice).DataAlteracao, "dd/MM/yyyy", 0, 0)
                Case enuColunasGrid.NumeroSequencia
                    Value = glfHistoricoMaterial.Item(Indice).NumeroSequencia.ToString
                Case enuColunasGrid.DescricaoMaterial
                    Value = glfHistoricoMaterial.Item(Indice).DescricaoMaterial.ToString
                Case enuColunasGrid.UnidadeMedida
                    Value = glfHistoricoMaterial.Item(Indice).SiglaUnidadeMedida.ToString
                Case enuColunasGrid.Justificativa
                    Value = glfHistoricoMaterial.Item(Indice).DescricaoJustificativa.ToString
                Case enuColunasGrid.Usuario
                    Value = glfHistoricoMaterial.Item(Indice).NomeUsuario.ToString
            End Select

        Catch
            ExibeException(Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the grid's row count from glfHistoricoMaterial, so the list must already be assigned.
    ''' It then redraws the grid so Fetch runs again for the new rows.
    ''' </summary>
    Private Sub _atualizaGrid()
        Me.trgHistorico.Rows = glfHistoricoMaterial.Count
        Me.trgHistorico.Refresh(0)

        ' Controla posicionamento da primeira linha
        Me.trgHistorico.RowIndex = 1
    End Sub

    ''' <summary>
    ''' Validates the alteration date on exit; the history rules apply only when the description
    ''' changed.
    ''' </summary>
    Private Sub mskDataAlteracao_Leave(sender As Object, e As EventArgs) Handles mskDataAlteracao.Leave
        Try

            If Not supValidaCampo(Me.mskDataAlteracao) Then
                Exit Sub
            End If
            If Not DataAlteracaoEhValido() Then
                Exit Sub
            End If
        Catch
            ExibeException(Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the justification on exit; it is required only when the description changed.
    ''' </summary>
    Private Sub mskJustificativa_Leave(sender As Object, e As EventArgs) Handles mskJustificativa.Leave
        Try

            If Not supValidaCampo(Me.mskJustificativa) Then
                Exit Sub
            End If
            If Not JustificativaEhValido() Then
                Exit Sub
            End If
        Catch
            ExibeException(Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Tooltips show the full text for the description, justification and user columns; other
    ''' columns leave Value unchanged.
    ''' </summary>
    Private Sub trgHistorico_FetchToolTip(Row As Integer, Col As Short, ColumnText As String, ByRef Value As String) Handles trgHistorico.FetchToolTip
        Try
            If glfHistoricoMaterial.Count = 0 Then
                Exit Sub
            End If

            Dim Indice As Integer = Row - 1

            Select Case Col
                Case enuColunasGrid.DescricaoMaterial
                    Value = glfHistoricoMaterial.Item(Indice).DescricaoMaterial.ToString
                Case enuColunasGrid.Justificativa
                    Value = glfHistoricoMaterial.Item(Indice).DescricaoJustificativa.ToString
                Case enuColunasGrid.Usuario
                    Value = glfHistoricoMaterial.Item(Indice).NomeUsuario.ToString
            End Select

        Catch
            ExibeException(Nothing)
        End Try
    End Sub

#End Region

End Class
