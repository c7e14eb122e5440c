' Collects optional filters for a search of PPA or LDO government actions: order, unit,
' department, function, subfunction, program, project/activity, expense nature, resource source
' and application code. Each field is validated when focus leaves it. The search then runs a grid
' query of matching actions. Form_Load creates the PPA or LDO views and keeps their suffix in
' glfSufixoView, which the order, unit, department, program and project lookups and the final
' query append to view names, and Form_Unload drops those views. Callers must set nrVersao,
' idTipoRegistro and idPosicaoDados before the form loads, because view creation and the
' record-type filter read them. Handlers exchange data with the lookups and the grid through
' shared globals such as glbItemSelect, glbSQL and glbCampo, which each handler fills, passes on
' and resets.
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SUControls.Biblioteca
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods


Imports SULibrary.modSUFORMS
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Imports GARMETIX.Financeira.Aplicacao
Imports Torravo.CP.NaturezaDespesa
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.PL.Dominio.PPA
Imports GARMETIX.Financeira.PL.Aplicacao.PPA
Imports GARMETIX.Financeira.PL.Dominio.ConjuntoDados

Public Class frmParametroConsultaAcoes
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Functionality code passed to DetalhamentoUtilizacaoFuncionalidade; when detail is enabled
    ''' for it, the application-code field is shown.
    ''' </summary>
    Const FUNCIONALIDADE_DESPESA As Short = 2

    ''' <summary>
    ''' Filled in Form_Load with one 9 per character of the resource-source mask; for example, a
    ''' mask of length 4 gives 9999, built by string concatenation and converted back to Integer.
    ''' </summary>
    Dim locTodasFonteRecurso As Integer

    'Variável que armazena o nível de retorno
    Dim locNivelRetorno As Short

    ''' <summary>
    ''' Suffix returned by the view creation in Form_Load; appended to each Query view name used
    ''' here and passed to subExcluiViewsPPA on unload.
    ''' </summary>
    Dim glfSufixoView As String

    ''' <summary>
    ''' Set by subFormOrigemEh2010; while False, Form_Activate hides the resource-source field.
    ''' </summary>
    Dim glfEhForm2010 As Boolean

    ''' <summary>
    ''' Version number used when creating views and looking up projects; it must be set through
    ''' nrVersao before Form_Load runs.
    ''' </summary>
    Dim glfNrVersao As Integer
    ''' <summary>
    ''' Applied as an idTipoRegistro filter in the query only when the data position is Gravado.
    ''' </summary>
    Dim glfidTipoRegistro As Short
    ''' <summary>
    ''' Chooses the data position for the views; any value other than Gravado is treated as
    ''' AlteradoRemocao.
    ''' </summary>
    Dim glfidPosicaoDados As Short
    ''' <summary>
    ''' True from Form_Load until QueryUnload, and readable through EmExecucao so callers can tell
    ''' whether the form is still running.
    ''' </summary>
    Dim glfEmExecucao As Boolean
    Dim glfNaturezaDespesa As clsNaturezaDespesa
    Dim glfBDNaturezaDespesa As clsObjBancoDados
    ''' <summary>
    ''' Edit mask of the expense nature valid in the exercise year; its length caps the nature
    ''' field.
    ''' </summary>
    Dim glfMascaraDespesa As String
    ''' <summary>
    ''' Empty unless application detail is enabled; otherwise holds the application-code mask or the
    ''' source-detail mask, whose unmasked length limits and pads the application field.
    ''' </summary>
    Dim glfMascaraAplicacao As String
    ''' <summary>
    ''' Parameter set loaded for 1 January of the exercise year in subConfiguraMascara.
    ''' </summary>
    Dim glfParametrosMovimento As clsParametrosPL

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Public ReadOnly Property EmExecucao() As Boolean
        Get
            Return glfEmExecucao
        End Get

    End Property

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        glfEmExecucao = False 'formulário terminando
    End Sub

    ''' <summary>
    ''' Runs on every activation, so the source field stays hidden unless subFormOrigemEh2010 was
    ''' called with True beforehand.
    ''' </summary>
    Private Sub Form_Activate()
        If Not glfEhForm2010 Then
            Me.mskCdFonteRecurso.Visible = False
        End If
    End Sub

    Public Sub subFormOrigemEh2010(ByVal parEh2010 As Boolean)
        glfEhForm2010 = parEh2010
    End Sub

    ''' <summary>
    ''' Reads glfNrVersao and glfidPosicaoDados when building the views, so the property setters
    ''' must run before the form loads.
    ''' </summary>
    Private Sub Form_Load()
        glbContextIDFuncao = 3813
        subPoeHelpContexIdObjetos(Me)


        supAtribuiPermissaoBotoes(Me)

        'Centraliza o formulário na tela
        supCentralizaForm(Me)

        'Torna as labels transparentes
        supTornaLabelTransparente(Me)

        glfEmExecucao = True

        ' With glbPortaria42 = 2 the project field is relabelled as an action.
        If glbPortaria42 = 2 Then
            mskCdProjAtiv.Caption = "Ação:"
        End If
        subConfiguraMascara()

        Dim locCont As Short
        locTodasFonteRecurso = 9
        ' Starts at 9 and appends one 9 for each remaining mask character; for example, a mask
        ' length of 3 yields 999.
        For locCont = 1 To Len6(glbMascaraFonteRecurso) - 1
            locTodasFonteRecurso = CStr(locTodasFonteRecurso) & "9"
        Next

        ' The department field is shown only when departments are in use, captioned with the
        ' configured short name; otherwise it keeps its default visibility and a generic caption.
        If glbUsaDepartamento Then
            mskcdDepartamento.Visible = True
            mskcdDepartamento.Caption = Trim(glbDeptoReduzido)
        Else
            mskcdDepartamento.Caption = "Departamento"
        End If

        ' O "sufixo" das views de LDO/PPA já será definido aqui no Form_Load, e será usado
        ' no decorrer do preenchimento do form.
        If glbModuloPPA Then
            ' Gravado builds the views over saved data; any other position builds them with
            ' AlteradoRemocao and True as the last argument. The returned suffix identifies this
            ' form's views.
            glfSufixoView = funCriaViewsPPA(glbDadosPPA.cdPPA, glfNrVersao, IIf(glfidPosicaoDados = enuPosicaoDados.Gravado, enuPosicaoDados.Gravado, enuPosicaoDados.AlteradoRemocao), #1/1/1900#, enuBancoFinanceira.Oracle, glfidPosicaoDados = enuPosicaoDados.AlteradoRemocao)
        Else
            ' LDO mode keys the views by reference year instead of by PPA code.
            glfSufixoView = funCriaViewsLDO(glbDadosLDO.DtAnoReferencia, glfNrVersao, IIf(glfidPosicaoDados = enuPosicaoDados.Gravado, enuPosicaoDados.Gravado, enuPosicaoDados.AlteradoRemocao), #1/1/1900#, enuBancoFinanceira.Oracle, glfidPosicaoDados = enuPosicaoDados.AlteradoRemocao)
        End If

    End Sub

    ''' <summary>
    ''' Reads parameters and expense-nature rules valid on 1 January of glbExercicio and sizes the
    ''' fields from their masks.
    ''' </summary>
    Public Sub subConfiguraMascara()
        'Parametros
        glfParametrosMovimento.CarregaVigencia("01/01/" & glbExercicio)

        mskCdFonteRecurso.Mask = glfParametrosMovimento.MascaraFonteRecursos


        glfMascaraAplicacao = ""

        ' When the expense functionality uses detail, the application field takes the
        ' application-code mask, or the source-detail mask if only that is enabled; the
        ' application code wins when both are on, and with neither the field stays visible with an
        ' empty mask.
        If glfParametrosMovimento.DetalhamentoUtilizacaoFuncionalidade(FUNCIONALIDADE_DESPESA) Then
            mskCodigoAplicacao.Visible = True

            If glfParametrosMovimento.UtilizaCodigoAplicacao Then
                mskCodigoAplicacao.MaxLength = Len6(glfParametrosMovimento.MascaraCodigoAplicacao)
                mskCodigoAplicacao.Caption = "Código de Aplicação:"
                glfMascaraAplicacao = glfParametrosMovimento.MascaraCodigoAplicacao
            ElseIf glfParametrosMovimento.UtilizaDetalhamentoFR Then
                mskCodigoAplicacao.MaxLength = Len6(glfParametrosMovimento.MascaraDetalhamentoFR)
                glfMascaraAplicacao = glfParametrosMovimento.MascaraDetalhamentoFR
                mskCodigoAplicacao.Caption = "Detalhamento da Fonte:"
            End If
        Else
            mskCodigoAplicacao.Visible = False
        End If

        'Nivel 6
        ' Natureza de Despesas
        glfBDNaturezaDespesa.Inicializar(glfNaturezaDespesa, 6)
        glfNaturezaDespesa.VigenciaNaturezaDespesa.CarregaVigenciaData("01/01/" & glbExercicio)
        glfMascaraDespesa = glfNaturezaDespesa.VigenciaNaturezaDespesa.funRetornaMascaraEdicao
        mskCdCatEconomica.MaxLength = Len6(glfMascaraDespesa)

    End Sub

    ''' <summary>
    ''' Write-only; an error while storing the value is shown as a translated message instead of
    ''' being raised. The other two setters below follow the same pattern.
    ''' </summary>
    Public WriteOnly Property nrVersao() As Integer
        Set(ByVal Value As Integer)
            On Error GoTo Trata_Erro
            glfNrVersao = Value

            Exit Property
Trata_Erro:
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Set
    End Property

    Public WriteOnly Property idTipoRegistro() As Short
        Set(ByVal Value As Short)
            On Error GoTo Trata_Erro
            glfidTipoRegistro = Value

            Exit Property
Trata_Erro:
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Set
    End Property

    Public WriteOnly Property idPosicaoDados() As Short
        Set(ByVal Value As Short)
            On Error GoTo Trata_Erro
            glfidPosicaoDados = Value

            Exit Property
Trata_Erro:
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Set
    End Property

    ''' <summary>
    ''' Hides the form first, then releases the parameter and nature objects and drops the views
    ''' built under glfSufixoView; errors are reported but do not cancel the unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Me.Hide()

        On Error GoTo Trata_Erro

        glfParametrosMovimento = Nothing


        ' destroi classe de natureza da despesa
        glfNaturezaDespesa = Nothing
        glfBDNaturezaDespesa = Nothing


        subExcluiViewsPPA(glfSufixoView)

        Exit Sub

Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Sub

    ''' <summary>
    ''' Opens the expense-nature search for natures valid on 1 January of the exercise year, with
    ''' single selection; sending TAB moves focus on, so the Leave handler validates the chosen
    ''' code.
    ''' </summary>
    Private Sub mskCdCatEconomica_ButtonClick() Handles mskCdCatEconomica.ButtonClick
        Dim locConsultaCadastro As New clsConsulta
        Dim locCodigoCadastro As Short

        On Error GoTo Trata_Erro

        locConsultaCadastro.Tipo = cteConsultaNaturezaDespesa
        locConsultaCadastro.DataVigencia = "01/01/" & glbExercicio
        locConsultaCadastro.SelecaoMultipla = False
        If locConsultaCadastro.Consultar(0) Then
            ' The chosen code is stored without its mask characters.
            mskCdCatEconomica.Text = supTiraMascara(locConsultaCadastro.Registros.FieldByName("cdNaturezaDespesa").AsString, locCodigoCadastro)
            SendKeys("{TAB}", False)
        End If
        locConsultaCadastro = Nothing

        Exit Sub
Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Sub

    Private Sub mskcdCatEconomica_KeyPress(ByRef KeyAscii As Short) Handles mskCdCatEconomica.KeyPress
        ' Allows only backspace (8) and the digits 0 to 9; any other key is swallowed by setting
        ' KeyAscii to 0.
        If KeyAscii <> 8 AndAlso (KeyAscii < Asc(CStr(0)) Or KeyAscii > Asc(CStr(9))) Then KeyAscii = 0
    End Sub

    ''' <summary>
    ''' Empty means all natures. Otherwise the digits are reformatted with the edit mask, resolved
    ''' to an id under the loaded vigência, and described. An empty description means the code is
    ''' unknown, so focus returns to the field.
    ''' </summary>
    Private Sub mskcdCatEconomica_Leave() Handles mskCdCatEconomica.Leave
        Dim locCodigoNatureza As Integer

        If supValidaCampo(mskCdCatEconomica) Then

            ' Tratamento opcional
            If mskCdCatEconomica.Text = "" Then
                mskCdCatEconomica.Description = "Todas"

            ElseIf supNumericoPreenchido(mskCdCatEconomica, False) Then
                mskCdCatEconomica.Text = glfNaturezaDespesa.VigenciaNaturezaDespesa.EditaFormataConteudoMascara(mskCdCatEconomica.Text)

                locCodigoNatureza = fugRetornaidNaturezaDespesa(VB6SpecialMethods.ByVal6(mskCdCatEconomica.Text), VB6SpecialMethods.ByVal6(glfNaturezaDespesa.VigenciaBDNatDespesa.Dados.FieldByName(PPANaturezaDespesaVigencia.idNaturezaDespesaVigencia).AsInteger), #1/1/1900#)

                mskCdCatEconomica.Description = fugRetornadsNaturezaDespesa(locCodigoNatureza, #1/1/1900#)

                If mskCdCatEconomica.Description = "" Then
                    supSMsgBox("Natureza da Despesa não cadastrada!", 48)
                    supVoltaCampo(mskCdCatEconomica)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Requires a unit other than empty or 0. glbItemSelect carries caption@order@unit into the
    ''' lookup and brings the chosen department back.
    ''' </summary>
    Private Sub mskcdDepartamento_ButtonClick() Handles mskcdDepartamento.ButtonClick
        ' 30/04/2001
        If (mskCdUnidade.Text = "") Or (mskCdUnidade.Text = "0") Then
            supSMsgBox("Informe o código da Unidade!", 48)
            supVoltaCampo(mskCdUnidade)
            Exit Sub
        End If
        glbItemSelect = If(glbUsaDepartamento, Trim(glbDeptoReduzido), "Departamento") _
                 & "@" & mskCdOrgao.Text _
                 & "@" & mskCdUnidade.Text
        subConsultaCadastro("PPADepartamento", glfSufixoView, 0, False)

        If glbItemSelect <> "" Then
            mskcdDepartamento.Text = glbItemSelect
            glbItemSelect = Null6
            SendKeys("{TAB}", False)
        End If

        ' After the lookup, glbNomeDatabase is set to a database file chosen by SISTEMA_ENTRADA;
        ' for any other entry system it is left as the lookup left it.
        If SISTEMA_ENTRADA = "CPcetil" Then
            glbNomeDatabase = glbCaminhoDiretorio & "\CPC.MDB"
        ElseIf SISTEMA_ENTRADA = "STcetil" Then
            glbNomeDatabase = glbCaminhoDiretorio & "\CPT.MDB"
        ElseIf SISTEMA_ENTRADA = "ORcetil" Then
            glbNomeDatabase = glbCaminhoDiretorio & "\CPO.MDB"
        End If
    End Sub

    Private Sub mskcdDepartamento_Leave() Handles mskcdDepartamento.Leave
        If supValidaCampo(mskcdDepartamento) Then

            ' A null text becomes 0, which the next test then clears to empty.
            mskcdDepartamento.Text = IIf(IsNull(mskcdDepartamento.Text), 0, mskcdDepartamento.Text)

            If (mskcdDepartamento.Text = "") Or (mskcdDepartamento.Text = "0") Then
                mskcdDepartamento.Text = ""
            Else
                ' The description is looked up only when unit and order are both filled; otherwise
                ' the typed code is kept without a description.
                If supCampoPreenchido(mskCdUnidade) Then
                    If supCampoPreenchido(mskCdOrgao) Then

                        ' The key is order@unit@department; for example, order 2, unit 3 and
                        ' department 15 give 2@3@15.
                        mskcdDepartamento.Description = funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, _
                                                                             "QueryPPAOrgaoUnidade" & glfSufixoView, _
                                                                             "cdOrgao@cdUnidade@cdDepartamento", _
                                                                             Val(mskCdOrgao.Text) & _
                                                                             "@" & Val(mskCdUnidade.Text) & _
                                                                             "@" & Val(mskcdDepartamento.Text), _
                                                                             "dsOrgaoUnidade")
                        glbItemSelect = Null6
                        If mskcdDepartamento.Description = "" Then
                            ' The message uses the caption without its last character.
                            supSMsgBox(Strings.Left(mskcdDepartamento.Caption, Len6(mskcdDepartamento.Caption) - 1) & " não cadastrada!", 48)
                            supVoltaCampo(mskcdDepartamento)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The lookup receives the PPA code or the LDO year through glbItemSelect, and the first
    ''' returned value becomes the source code.
    ''' </summary>
    Private Sub mskcdFonteRecurso_ButtonClick() Handles mskCdFonteRecurso.ButtonClick
        ' Seleciona algum item
        If glbModuloPPA Then
            glbItemSelect = glbDadosPPA.cdPPA
            funConsultaTabela("PPAFonteRecurso", True)
        Else
            glbItemSelect = glbDadosLDO.DtAnoReferencia
            funConsultaTabela("LDOFonteRecurso", True)
        End If
        If glbItemSelect <> "" Then
            mskCdFonteRecurso.Text = supRetiraRetorno()
            glbItemSelect = Null6
            SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Codes above zero are checked against the PPA or LDO vigência; zero, empty or non-numeric
    ''' text just clears the description.
    ''' </summary>
    Private Sub mskcdFonteRecurso_Leave() Handles mskCdFonteRecurso.Leave
        If supValidaCampo(mskCdFonteRecurso) Then
            If Val(mskCdFonteRecurso.Text) > 0 Then
                If glbModuloPPA Then
                    mskCdFonteRecurso.Description = funBuscaFonteRecursoVigenciaPPA(glbDadosPPA.cdPPA, Val(mskCdFonteRecurso.Text))
                Else
                    mskCdFonteRecurso.Description = funBuscaFonteRecursoVigenciaLDO(glbDadosLDO.DtAnoReferencia, Val(mskCdFonteRecurso.Text))
                End If
                If mskCdFonteRecurso.Description = "" Then
                    supSMsgBox("Fonte de Recursos não cadastrada!", 48)
                    supVoltaCampo(mskCdFonteRecurso)
                End If
            Else
                mskCdFonteRecurso.Description = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' On return glbItemSelect holds the chosen order code, or is empty if nothing was picked.
    ''' </summary>
    Private Sub mskCdOrgao_ButtonClick() Handles mskCdOrgao.ButtonClick
        subConsultaCadastro("PPAOrgao", glfSufixoView, 0, False)

        If glbItemSelect <> "" Then
            mskCdOrgao.Text = glbItemSelect
            glbItemSelect = Null6
            SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Permission is checked first. Code 99 means all orders, so the unit is forced to 99 and focus
    ''' jumps to the project field.
    ''' </summary>
    Private Sub mskCdOrgao_Leave() Handles mskCdOrgao.Leave
        If supValidaCampo(mskCdOrgao) Then
            If mskCdOrgao.Text <> "" Then
                If funVerificaPermissaoNegadaOrgao(Val(mskCdOrgao.Text)) Then
                    supVoltaCampo(mskCdOrgao)
                    Exit Sub
                End If
                If mskCdOrgao.Text = "99" Then
                    mskCdOrgao.Description = "Todos"
                    mskCdUnidade.Text = "99"
                    supVoltaCampo(mskCdProjAtiv)
                Else
                    ' The five-part key is cdChavePrimaria@nrVersao@order@unit@department. In LDO
                    ' mode both leading parts are 0. In PPA mode the PPA code and version are sent
                    ' only when the PPA starts before 2010, and otherwise 0. For example, PPA 3,
                    ' version 2, start 2006 and order 5 give 3@2@5@0@0.
                    mskCdOrgao.Description = funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, _
                                                                     "QueryPPAOrgaoUnidade" & glfSufixoView, _
                                                                     "cdChavePrimaria@nrVersao@cdOrgao@cdUnidade@cdDepartamento", _
                                                                     If(Not glbModuloPPA, "0" & "@" & IIf(glbDadosLDO.DtAnoReferencia < 2010, 0, 0) & "@" & Val(mskCdOrgao.Text) & "@0@0", _
                                                                         IIf(glbDadosPPA.DataInicial < 2010, glbDadosPPA.cdPPA, 0) & "@" & IIf(glbDadosPPA.DataInicial < 2010, IIf(glbDadosPPA.DataInicial < 2010, glfNrVersao, 0), 0) & "@" & Val(mskCdOrgao.Text) & "@0@0"), _
                                                                     "dsOrgaoUnidade")
                    ' Clears the shared selection so a later lookup does not pick up this value.
                    glbItemSelect = Null6
                    If mskCdOrgao.Description = "" Then
                        supSMsgBox("Órgão não cadastrado!", 48)
                        supVoltaCampo(mskCdOrgao)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a generic grid lookup over the project view; platform 1 uses a database name, and any
    ''' other platform uses the ODBC connect string.
    ''' </summary>
    Private Sub mskCdProjAtiv_ButtonClick() Handles mskCdProjAtiv.ButtonClick
        If glbPlataforma <> 1 Then
            glbConnect = glbDataBasePAODBC.Connect
            glbNomeDatabase = ""
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBasePA
        End If

        If glbPortaria42 = 2 Then
            glbTituloConsulta = "Projeto/Atividade/Operações Especiais"
            glbNomeTabela = "Projeto/Atividade/Operações Especiais"
        Else
            glbTituloConsulta = "Projeto/Atividade"
            glbNomeTabela = "Projeto/Atividade"
        End If

        ' Grid display expression A.BBB.C, with B zero-padded to three digits; for example, 1, 7
        ' and 0 show as 1.007.0.
        glbCampo = "{Trim(Str(A)) & " & Chr(34) & "." & Chr(34) & " & " & _
                   "(String(3 - Len(Trim(Str(B))))," & Chr(34) & "0" & Chr(34) & ") & " & _
                   "Trim(Str(B)) & " & Chr(34) & "." & Chr(34) & " & " & _
                   "Trim(Str(C)))} @dsProjetoAtividade"

        If glbPortaria42 = 2 Then
            glbNomeColunas = "[Proj./Ativ/Op.Esp.] [Descrição]"
        Else
            glbNomeColunas = "[Proj./Ativ] [Descrição]"
        End If

        glbTamanhoColunas = "13 80"
        ' Two return columns, A and B, are read back in that order by successive supRetiraRetorno
        ' calls.
        glbRetorno = "A B"
        glbSQL = "SELECT cdDestino as A, cdProjetoAtividade as B, cdSubprojetoSubatividade as C, dsProjetoAtividade"
        glbSQL = glbSQL & " From QueryPPAProjetoAtividade" & glfSufixoView
        glbSQL = glbSQL & " ORDER BY cdDestino, cdProjetoAtividade, cdSubprojetoSubatividade, dsProjetoAtividade"
        sugConsultaTabela(glbSQL)

        If glbItemSelect <> "" Then
            mskCdProjAtiv.Clear()
            ' The field becomes destino followed by the project code padded to three digits; for
            ' example, A=1 and B=7 give 1007.
            mskCdProjAtiv.Text = supRetiraRetorno()
            mskCdProjAtiv.Text &= Format6(supRetiraRetorno(), "000", 0, 0)
            glbItemSelect = Null6
            SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Digits and backspace only, with at most 4 characters unless some text is selected to be
    ''' overwritten.
    ''' </summary>
    Private Sub mskCdProjAtiv_KeyPress(ByRef KeyAscii As Short) Handles mskCdProjAtiv.KeyPress
        If (KeyAscii < 48 Or KeyAscii > 58) And Not (KeyAscii = 8) Then KeyAscii = 0
        If (Len6(Trim(mskCdProjAtiv.Text)) = 4) And (mskCdProjAtiv.TextBox.SelLength = 0) And Not (KeyAscii = 8) Then KeyAscii = 0
    End Sub

    ''' <summary>
    ''' 99 means all, and anything shorter than 4 digits is rejected. Otherwise digit 1 is the
    ''' destino and digits 2 to 4 are the project, so 2015 gives destino 2 and project 15, looked up
    ''' with subproject 0.
    ''' </summary>
    Private Sub mskCdProjAtiv_Leave() Handles mskCdProjAtiv.Leave
        If supValidaCampo(mskCdProjAtiv) Then
            mskCdProjAtiv.Text = mskCdProjAtiv.Text

            If mskCdProjAtiv.Text = "" Then
                mskCdProjAtiv.Description = ""
            ElseIf supNumericoPreenchido(mskCdProjAtiv, False) Then
                If mskCdProjAtiv.Text = "99" Then
                    mskCdProjAtiv.Description = "Todos"
                ElseIf Len6(mskCdProjAtiv.Text) < 4 Then
                    supSMsgBox("Projeto/Atividade não cadastrado!", 48)
                    supVoltaCampo(mskCdProjAtiv)
                Else
                    mskCdProjAtiv.Description = funBuscaProjetoAtivPPA(glbDadosPPA.cdPPA, glfNrVersao, Val(Mid(mskCdProjAtiv.Text, 1, 1)), Val(Mid(mskCdProjAtiv.Text, 2, 3)), 0, True)
                    If mskCdProjAtiv.Description = "" Then
                        supVoltaCampo(mskCdProjAtiv)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works only with an order filled in; the order code reaches the lookup through glbItemSelect.
    ''' </summary>
    Private Sub mskCdUnidade_ButtonClick() Handles mskCdUnidade.ButtonClick
        If supCampoPreenchido(mskCdOrgao) Then
            glbItemSelect = Val(mskCdOrgao.Text)
            subConsultaCadastro("PPAUnidade", glfSufixoView, 0, False)
            If glbItemSelect <> "" Then
                mskCdUnidade.Text = glbItemSelect
                glbItemSelect = Null6
                SendKeys("{TAB}", False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both fields empty is accepted. A unit without an order is rejected, and so is order 99 with
    ''' any unit other than 99. After the permission check, 99 means all units, and any other code
    ''' is looked up with department 0.
    ''' </summary>
    Private Sub mskCdUnidade_Leave() Handles mskCdUnidade.Leave
        If supValidaCampo(mskCdUnidade) Then
            If Not (mskCdOrgao.Text = "" And mskCdUnidade.Text = "") Then
                If (mskCdOrgao.Text = "" And mskCdUnidade.Text <> "") Then
                    supSMsgBox("Órgão deve ser preenchido!", 48)
                    supVoltaCampo(mskCdOrgao)
                    Exit Sub
                ElseIf mskCdUnidade.Text <> "" Then
                    If (mskCdOrgao.Text = "99" And mskCdUnidade.Text <> "99") Then
                        supSMsgBox("Unidade deve ser 99!", 48)
                        supVoltaCampo(mskCdUnidade)
                        Exit Sub
                    End If
                    If funVerificaPermissaoNegadaUnidade(Val(mskCdOrgao.Text), Val(mskCdUnidade.Text)) Then
                        supVoltaCampo(mskCdUnidade)
                        Exit Sub
                    End If
                    If mskCdUnidade.Text = "99" Then
                        mskCdUnidade.Description = "Todas"
                    Else
                        mskCdUnidade.Description = funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, _
                                                                                 "QueryPPAOrgaoUnidade" & glfSufixoView, _
                                                                                 "cdOrgao@cdUnidade@cdDepartamento", _
                                                                                 Val(mskCdOrgao.Text) & _
                                                                                 "@" & Val(mskCdUnidade.Text) & _
                                                                                 "@0", _
                                                                                 "dsOrgaoUnidade")
                        glbItemSelect = Null6
                        If mskCdUnidade.Description = "" Then
                            supSMsgBox("Unidade não cadastrada!", 48)
                            supVoltaCampo(mskCdUnidade)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' glbWhere limits the lookup to rows with idAplicacao = 1.
    ''' </summary>
    Private Sub mskCodigoAplicacao_ButtonClick() Handles mskCodigoAplicacao.ButtonClick
        ' Seleciona algum item
        glbWhere = "idAplicacao = 1"
        funConsultaTabela("CodigoAplicacao", True)
        If glbItemSelect <> "" Then
            mskCodigoAplicacao.Text = glbItemSelect
            glbItemSelect = Null6
            SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Shows the code unmasked while editing.
    ''' </summary>
    Private Sub mskCodigoAplicacao_Enter() Handles mskCodigoAplicacao.Enter
        mskCodigoAplicacao.Text = supTiraMascara(mskCodigoAplicacao.Text, locNivelRetorno)
    End Sub

    ''' <summary>
    ''' Unmasks the text on each key, lets through digits and backspace, and blocks input once the
    ''' text reaches the unmasked mask length, unless some text is selected.
    ''' </summary>
    Private Sub mskCodigoAplicacao_KeyPress(ByRef KeyAscii As Short) Handles mskCodigoAplicacao.KeyPress
        mskCodigoAplicacao.Text = supTiraMascara(mskCodigoAplicacao.Text, locNivelRetorno)

        If (KeyAscii < Asc(0) Or KeyAscii > Asc(9)) And KeyAscii <> 8 Then KeyAscii = 0

        If (Len6(Trim(mskCodigoAplicacao.Text)) = Len6(supTiraMascara(glfMascaraAplicacao, locNivelRetorno))) And (mskCodigoAplicacao.TextBox.SelLength = 0) And (KeyAscii <> 8) Then KeyAscii = 0

    End Sub

    Private Sub mskCodigoAplicacao_Leave() Handles mskCodigoAplicacao.Leave
        If supValidaCampo(mskCodigoAplicacao) Then
            If mskCodigoAplicacao.Text = "" Then
                mskCodigoAplicacao.Description = "Todos"
            ElseIf mskCodigoAplicacao.Text <> "" Then
                mskCodigoAplicacao.Text = supTiraMascara(mskCodigoAplicacao.Text, locNivelRetorno)
                ' Pads on the right with zeros to the unmasked mask length, so a length of 6 with
                ' input 12 gives 120000. The padded code is then looked up and shown again in its
                ' edit format, and focus returns if no description is found.
                mskCodigoAplicacao.Text = Trim(mskCodigoAplicacao.Text) & String6(Len6(supTiraMascara(glfMascaraAplicacao, locNivelRetorno)) - Len6(mskCodigoAplicacao.Text), "0")
                mskCodigoAplicacao.Description = funBuscaCodigoAplicacao(Val(mskCodigoAplicacao.Text), True, 0, 1, 0)
                mskCodigoAplicacao.Text = funEditaCodigoAplicacao(mskCodigoAplicacao.Text)
                If mskCodigoAplicacao.Description = "" Then supVoltaCampo(mskCodigoAplicacao)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The chosen function code comes back in glbItemSelect.
    ''' </summary>
    Private Sub MskFuncao_ButtonClick() Handles MskFuncao.ButtonClick
        ' Seleciona algum item
        funConsultaTabela("Funcao", True)
        If glbItemSelect <> "" Then
            MskFuncao.Text = glbItemSelect
            glbItemSelect = Null6
            SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub MskFuncao_Leave() Handles MskFuncao.Leave
        If supValidaCampo(MskFuncao) Then
            If MskFuncao.Text <> "" Then
                ' CShort converts the typed text; an unknown code gives an empty description.
                MskFuncao.Description = funBuscaFuncao(CShort(MskFuncao.Text), False)
                If MskFuncao.Description = "" Then
                    supSMsgBox("Função não cadastrada!", 48)
                    supVoltaCampo(MskFuncao)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The lookup reads the program view under this form's suffix, and the chosen code comes back
    ''' in glbItemSelect.
    ''' </summary>
    Private Sub mskPrograma_ButtonClick() Handles mskPrograma.ButtonClick
        subConsultaCadastro("PPAPrograma", glfSufixoView, 0, False)
        If glbItemSelect <> "" Then
            mskPrograma.Text = glbItemSelect
            glbItemSelect = Null6
            SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' The lookup returns dsPrograma@dsObjetivo in glbItemSelect. supRetiraRetorno takes the
    ''' leading value as the description, and glbItemSelect is then emptied.
    ''' </summary>
    Private Sub mskPrograma_Leave() Handles mskPrograma.Leave
        If supValidaCampo(MskFuncao) Then
            If mskPrograma.Text <> "" Then

                glbItemSelect = funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, _
                                                                                 "QueryPPAPrograma" & glfSufixoView, _
                                                                                 "cdPrograma", mskPrograma.Text, "dsPrograma@dsObjetivo")
                mskPrograma.Description = supRetiraRetorno()
                glbItemSelect = ""

                If mskPrograma.Description = "" Then
                    supSMsgBox("Programa não cadastrado!", 48)
                    supVoltaCampo(mskPrograma)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the subfunction field from the Programa table lookup; Leave then describes it with
    ''' funBuscaPrograma.
    ''' </summary>
    Private Sub MskSubFuncao_ButtonClick() Handles MskSubFuncao.ButtonClick
        ' Seleciona algum item
        funConsultaTabela("Programa", True)
        If glbItemSelect <> "" Then
            MskSubFuncao.Text = glbItemSelect
            glbItemSelect = Null6
            SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub MskSubFuncao_Leave() Handles MskSubFuncao.Leave
        If supValidaCampo(MskSubFuncao) Then
            If MskSubFuncao.Text <> "" Then
                MskSubFuncao.Description = funBuscaPrograma(Val(MskSubFuncao.Text), False, 0)
                If MskSubFuncao.Description = "" Then
                    supSMsgBox("Subfunção não cadastrada!", 48)
                    supVoltaCampo(MskSubFuncao)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the action query from whichever filters are filled and shows it in the shared grid.
    ''' It closes the form when a row is chosen and clears the filters when none is.
    ''' </summary>
    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta
        Dim locPPAInicio As Short
        Dim locPPAFinal As Short

        Dim locTamMascaraUnidade As String
        Dim locTamMascaraDepartamento As String

        DoEvents6()

        ' In PPA mode the year range comes from the PPA row. If the read fails, the mouse pointer
        ' is reset and nothing runs. If the row is missing, both years stay 0.
        If glbModuloPPA Then
            glbSQL = "SELECT * FROM PPA WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA

            If Not supCreateRecordset(glbSQL, 0, _
                                  glbDataBasePA, glbDataBasePAODBC, _
                                  SULibrary.TipoRecordset.Recordset, glbPlataforma) Then

                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                locPPAInicio = glbSnapShot("dtInicioPPA").Value
                locPPAFinal = glbSnapShot("dtFinalPPA").Value
            End If

            glbSnapShot.Close()

        ElseIf glbModuloLDO Then
            locPPAInicio = glbDadosLDO.DtAnoReferencia
        End If

        ' Zero patterns: units take 2 digits when configured as 2 and 3 otherwise; departments
        ' take 2, 3 or, for any other setting, 4.
        locTamMascaraUnidade = IIf(glbTamMascaraUnidade = 2, "00", "000")
        locTamMascaraDepartamento = IIf(glbTamMascaraDepartamento = 2, "00", IIf(glbTamMascaraDepartamento = 3, "000", "0000"))

        If glbPlataforma <> 1 Then
            glbConnect = glbDataBasePAODBC.Connect
            glbNomeDatabase = ""
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBasePA
        End If

        glbTituloConsulta = "Metas das Ações do Programa de Governo"

        glbNomeTabela = "PPADefinicaoProjAtividade PPAValor PPACategoriaEconomica"

        If glbUsaDepartamento Then
            glbCampo = "UG Departamento "
        Else
            glbCampo = "UG Orgao  "
        End If

        ' Functional classification display, where A is function, B subfunction and C program.
        ' Portaria42 = 1 pads them as 2.2.3, and any other value as 2.3.4; for example, 4, 122 and
        ' 15 show as 04.122.0015.
        If glbPortaria42 = 1 Then
            glbCampo = glbCampo & "{(String$(2-Len(Trim(Str(A))),""0"")&Trim(Str(A)))&" & Chr(34) & "." & Chr(34) & "&" & _
                                     "(String$(2-Len(Trim(Str(B))),""0"")&Trim(Str(B)))&" & Chr(34) & "." & Chr(34) & "&" & _
                                     "(String$(3-Len(Trim(Str(C))),""0"")&Trim(Str(C)))} "
        Else
            glbCampo = glbCampo & "{(String$(2-Len(Trim(Str(A))),""0"")&Trim(Str(A)))&" & Chr(34) & "." & Chr(34) & "&" & _
                                     "(String$(3-Len(Trim(Str(B))),""0"")&Trim(Str(B)))&" & Chr(34) & "." & Chr(34) & "&" & _
                                     "(String$(4-Len(Trim(Str(C))),""0"")&Trim(Str(C)))} "
        End If

        ' Project display D.EEE.F; for example, destino 2, project 15 and subproject 0 show as
        ' 2.015.0.
        glbCampo = glbCampo & "{Trim(Str(D)) & " & Chr(34) & "." & Chr(34) & " & " & _
                               "(String(3 - Len(Trim(Str(E)))," & Chr(34) & "0" & Chr(34) & ") & " & _
                               "Trim(Str(E)) & " & Chr(34) & "." & Chr(34) & " & Trim(Str(F)))}"

        glbCampo = glbCampo & " @dsProjetoAtividade "
        glbCampo = glbCampo & " idOperacao "

        If glbUsaDepartamento Then
            ' The department column header is the text of glbDesCabDepartamento before its first
            ' dot.
            glbNomeColunas = "[U.G.] [" & Strings.Left(glbDesCabDepartamento.Value, InStr(1, glbDesCabDepartamento.Value, ".") - 1) & "]" & _
                             " [Funcional] [Proj/Ativ]" & _
                             " [Descrição]" & _
                             " [Situação]"

            glbTamanhoColunas = "5 12 12 8 35 5"

            ' Columns handed back on selection: program, destino, project and subproject, then the
            ' department or order key, then function and subfunction.
            glbRetorno = "C D E F" & _
                         " Departamento" & _
                         " A B "
        Else
            glbNomeColunas = "[U.G.] [Órgao] [Funcional] [Proj/Ativ] [Descrição] [Situação]"

            glbTamanhoColunas = "5 12 12 8 35 5"

            glbRetorno = "C D E F" & _
                         " Orgao" & _
                         " A B "
        End If

        ' COMPLETA is applied with zero patterns to build the UG, Orgao and Departamento keys;
        ' Departamento extends the Orgao expression with the department code.
        glbSQL = "SELECT DISTINCT COMPLETA(ACAO.cdUnidadeGestora, '0000') AS UG, COMPLETA(ACAO.cdOrgao,'00') & COMPLETA(ACAO.cdUnidade,'" & locTamMascaraUnidade & "') as Orgao,"
        glbSQL &= "       COMPLETA(ACAO.cdOrgao,'00') & COMPLETA(ACAO.cdUnidade,'" & locTamMascaraUnidade & "') & COMPLETA(ACAO.cdDepartamento, '" & locTamMascaraDepartamento & "') as Departamento, "

        glbSQL &= " ACAO.cdFuncao As A, ACAO.cdSubFuncao As B, "
        glbSQL &= " ACAO.cdPrograma As C, ACAO.cdDestino As D, ACAO.cdProjetoAtividade As E, "
        glbSQL &= " ACAO.cdSubProjetoSubAtividade As F, IIF(ISNULL(PROJ.dsProjetoAtividade), ' ', PROJ.dsProjetoAtividade) AS dsProjetoAtividade, "
        ' Operation codes O, I, A and E become readable labels; any other code yields null.
        glbSQL &= " (Case When ACAO.idOperacao = 'O' then 'Inicial'"
        glbSQL &= " When ACAO.idOperacao = 'I' then 'Incluído'"
        glbSQL &= " When ACAO.idOperacao = 'A' then 'Alterado'"
        glbSQL &= " When ACAO.idOperacao = 'E' then 'Extinto'"
        glbSQL &= " End) as idOperacao "
        If glbModuloPPA Then
            glbSQL &= " FROM QueryPPADefinicaoProjAtividade" & glfSufixoView & " ACAO INNER JOIN"
        ElseIf glbModuloLDO Then
            glbSQL &= " FROM QueryLDODefinicaoProjAtividade" & glfSufixoView & " ACAO INNER JOIN"
        End If

        ' Each action is joined to its project description on destino, project and subproject.
        glbSQL &= " QueryPPAProjetoAtividade" & glfSufixoView & " PROJ ON "

        glbSQL &= " ACAO.cdDestino = PROJ.cdDestino AND ACAO.cdProjetoAtividade = PROJ.cdProjetoAtividade AND"
        glbSQL &= " ACAO.cdSubProjetoSubAtividade = PROJ.cdSubprojetoSubatividade "

        ' The value view is joined only when a nature or source filter is set, and only in that
        ' case are extinct actions (E) left out.
        If mskCdCatEconomica.Text <> "" Or mskCdFonteRecurso.Text <> "" Then
            If glbModuloPPA Then
                glbSQL &= "  INNER JOIN QueryPPAValor" & glfSufixoView & " VALOR ON ACAO.cdChavePrimaria = VALOR.cdChavePrimaria "
            ElseIf glbModuloLDO Then
                glbSQL &= "  INNER JOIN QueryLDOValor" & glfSufixoView & " VALOR ON ACAO.dtAnoReferencia = VALOR.dtAnoReferencia"
            End If
            glbSQL &= " AND ACAO.nrVersao = VALOR.nrVersao AND ACAO.idTipoRegistro = VALOR.idTipoRegistro AND ACAO.dtExercicio = VALOR.DtAnoExercicio "

            If mskCdCatEconomica.Text <> "" Then
                ' The nature filter resolves the id the same way as the nature field's Leave
                ' handler.
                glbSQL &= " AND idNaturezaDespesa = " & fugRetornaidNaturezaDespesa(VB6SpecialMethods.ByVal6(mskCdCatEconomica.Text), VB6SpecialMethods.ByVal6(glfNaturezaDespesa.VigenciaBDNatDespesa.Dados.FieldByName(PPANaturezaDespesaVigencia.idNaturezaDespesaVigencia).AsInteger), #1/1/1900#)
            End If

            If mskCdFonteRecurso.Text <> "" Then
                glbSQL &= " AND valor.cdFonteREcurso = " & Val(mskCdFonteRecurso.Text)
            End If

            If glbModuloPPA Then
                glbSQL &= " AND ACAO.cdChavePrimaria = VALOR.cdChavePrimaria AND ACAO.nrVersao = VALOR.nrVersao AND ACAO.cdOrgao = VALOR.cdOrgao AND ACAO.cdUnidade = VALOR.cdUnidade"
            ElseIf glbModuloLDO Then
                glbSQL &= " AND ACAO.dtAnoReferencia = VALOR.dtAnoReferencia AND ACAO.nrVersao = VALOR.nrVersao AND ACAO.cdOrgao = VALOR.cdOrgao AND ACAO.cdUnidade = VALOR.cdUnidade"
            End If

            glbSQL &= " AND ACAO.cdDepartamento = VALOR.cdDepartamento AND ACAO.cdPrograma = VALOR.cdPrograma AND ACAO.cdDestino = VALOR.cdDestino " & _
                      " AND ACAO.cdProjetoAtividade = VALOR.cdProjetoAtividade"

            glbSQL &= " AND ACAO.cdSubProjetoSubAtividade = VALOR.cdSubProjetoSubAtividade " & _
                      " AND ACAO.cdFuncao = VALOR.cdFuncao " & _
                      " AND ACAO.cdSubFuncao = VALOR.cdSubFuncao " & _
                      " AND ACAO.idOperacao <> 'E'"

        End If

        ' PPA includes every exercise in its year range; LDO includes only its reference year.
        If glbModuloPPA Then
            glbSQL &= " And ACAO.dtExercicio between " & locPPAInicio & " AND " & locPPAFinal
        ElseIf glbModuloLDO Then
            glbSQL &= " And ACAO.dtExercicio = " & locPPAInicio
        End If

        ' Empty or 99 means no filter for order, unit, department and program; function and
        ' subfunction have no 99 shortcut.
        If mskCdOrgao.Text <> "" AndAlso mskCdOrgao.Text <> "99" Then
            glbSQL &= " And ACAO.cdOrgao = " & Val(mskCdOrgao.Text)
        End If

        If mskCdUnidade.Text <> "" AndAlso mskCdUnidade.Text <> "99" Then
            glbSQL &= " And ACAO.cdUnidade = " & Val(mskCdUnidade.Text)
        End If

        If mskcdDepartamento.Text <> "" AndAlso mskcdDepartamento.Text <> "99" Then
            glbSQL &= " And ACAO.cdDepartamento = " & Val(mskcdDepartamento.Text)
        End If

        If mskPrograma.Text <> "" AndAlso mskPrograma.Text <> "99" Then
            glbSQL &= " And ACAO.cdPrograma = " & Val(mskPrograma.Text)
        End If

        If MskFuncao.Text <> "" Then
            glbSQL &= " And ACAO.cdFuncao = " & Val(MskFuncao.Text)
        End If

        If MskSubFuncao.Text <> "" Then
            glbSQL &= " And ACAO.cdSubFuncao = " & Val(MskSubFuncao.Text)
        End If

        ' Same split as the project field: the first digit is the destino and the next three the
        ' project; the subproject is not filtered.
        If mskCdProjAtiv.Text <> "" Then
            glbSQL &= " And ACAO.cdDestino = " & Val(Mid(mskCdProjAtiv.Text, 1, 1))
            glbSQL &= " And ACAO.cdProjetoAtividade = " & Val(Mid(mskCdProjAtiv.Text, 2, 3))
        End If

        ' The record-type filter applies only to saved data.
        If glfidPosicaoDados = enuPosicaoDados.Gravado Then
            glbSQL &= " AND ACAO.idTipoRegistro = " & glfidTipoRegistro
        End If

        glbSQL &= " ORDER BY COMPLETA(ACAO.cdUnidadeGestora, '0000'), COMPLETA(ACAO.cdOrgao,'00') & COMPLETA(ACAO.cdUnidade,'" & locTamMascaraUnidade & "'),"
        glbSQL &= " COMPLETA(ACAO.cdOrgao,'00') & COMPLETA(ACAO.cdUnidade,'" & locTamMascaraUnidade & "') & COMPLETA(ACAO.cdDepartamento, '" & locTamMascaraDepartamento & "'),"
        glbSQL &= " ACAO.cdFuncao, ACAO.cdPrograma, ACAO.cdSubFuncao, "
        glbSQL &= " ACAO.cdDestino , ACAO.cdProjetoAtividade, ACAO.cdSubprojetoSubatividade,dsProjetoAtividade, idOperacao"

        ' Widens the shared grid before it is shown.
        frmConsultaTabela.Width = 8000

        sugConsultaTabela(glbSQL)

        ' Resets glbNomeDatabase for this entry system after the grid consult.
        If SISTEMA_ENTRADA = "CPcetil" Then
            glbNomeDatabase = glbCaminhoDiretorio & "\CPC.MDB"
        End If

        ' glbWhere is cleared so the next grid lookup is not restricted. A selection unloads the
        ' form with glbItemSelect still set, while an empty result clears the filters.
        glbWhere = ""
        If glbItemSelect <> "" Then
            Unload6(Me)
        Else
            sbbButtonBar_Limpa()
        End If
    End Sub


    ''' <summary>
    ''' Clears the filter fields and the shared selection, then puts focus back on the order field.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        mskCdOrgao.Clear()
        mskCdUnidade.Clear()
        mskcdDepartamento.Clear()
        MskFuncao.Clear()
        MskSubFuncao.Clear()
        mskPrograma.Clear()
        mskCdProjAtiv.Clear()
        mskCdProjAtiv.Description = ""
        mskCdCatEconomica.Clear()
        glbItemSelect = Null6
        mskCdFonteRecurso.Clear()
        mskCdFonteRecurso.Description = ""
        supVoltaCampo(mskCdOrgao)
    End Sub

End Class
