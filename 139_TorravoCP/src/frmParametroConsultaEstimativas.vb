' Collects the filters for a query of revenue estimates (management unit, revenue nature and
' resource source) in either the PPA or the LDO module, and then runs that query. Form_Load
' creates a view for this form and keeps its name suffix in glfnmView. Every lookup button, every
' Leave check and the final query read QueryPPAEstimativaReceita or QueryLDOEstimativaReceita with
' that suffix, and Form_Unload drops the view. Each Leave handler checks that at least one
' estimate row matches all the filters filled so far, so a value in one box narrows what the other
' boxes accept. The write-only properties must be set before the form loads, because the view is
' built from glfNrVersao and glfidPosicaoDados.
Imports System.ComponentModel
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio.Core
Public Class frmParametroConsultaEstimativas

    Private locTodasFonteRecurso As Integer
    ''' <summary>
    ''' Passed to supTiraMascara by the Enter and KeyPress handlers of txtcdCatEconomica whenever
    ''' they strip the mask from the revenue nature code.
    ''' </summary>
    Private locNivelRetorno As Short
#Region "Variáveis da Tela"

    ''' <summary>
    ''' Version number set through nrVersao; Form_Load passes it to funCriaViewsPPA or
    ''' funCriaViewsLDO, so it must be set before the form loads.
    ''' </summary>
    Private glfNrVersao As Integer
    ''' <summary>
    ''' Set through cdPPA; in the LDO module it seeds glbItemSelect before the resource-source
    ''' lookup runs.
    ''' </summary>
    Private glfcdPPA As Short
    ''' <summary>
    ''' Added as an idTipoRegistro condition to both the revenue and the deduction subqueries, but
    ''' only when glfidPosicaoDados is enuidPosicaoDados.ejecutado.
    ''' </summary>
    Private glfidTipoRegistro As Short
    ''' <summary>
    ''' Chooses how the view is built in Form_Load: ejecutado passes enuPosicaoDados.Orcamento and
    ''' any other value passes LOA, and the last argument is True only for Realizado. It also
    ''' decides whether glfidTipoRegistro filters the final query.
    ''' </summary>
    Private glfidPosicaoDados As Short
  ''' <summary>
  ''' Suffix returned by the view-creation call; it is appended to the estimate view name in every
  ''' query on this form, and it is dropped on unload using the same module branch.
  ''' </summary>
  Private glfnmView As String
    Private glfNivelCategoria As Short
    Private glfIndice As Short

    ' Constante para armazenar o valor das Receitas
    Const TIPO_RECEITA As Short = 0

    ' Constantes para armazenar o valor das Deduções
    Const TIPO_DEDUCAO_RENUNCIA As Short = 1
    Const TIPO_DEDUCAO_RESTITUICAO As Short = 2
    Const TIPO_DEDUCAO_DESCONTOS As Short = 3
    Const TIPO_DEDUCAO_FUNDEB As Short = 4
    Const TIPO_DEDUCAO_COMPENSACOES As Short = 5
    Const TIPO_DEDUCAO_RETIFICACOES As Short = 6
    Const TIPO_DEDUCAO_OUTRAS As Short = 7

    ' Constante para armazenar o valor das Deduções
    Const TIPO_DEDUCAO As Short = 99

    ' Constante para armazenar o número de Níveis da Categoria Econômica
    Const NiveisCategoriaEconomica As Short = 8

    ''' <summary>
    ''' In the PPA module this object supplies the UG condition: when Consolidado is True no UG
    ''' condition is added at all, otherwise inGrupoUnidadeGestora is appended after IN.
    ''' mskcdUG_Leave loads it for the typed group code.
    ''' </summary>
    Dim clsPPAGrupoUnidadeGestora As objPPAGrupoUnidadeGestora

#End Region

  ''' <summary>
  ''' The four write-only properties only copy their value into the matching glf field. The caller
  ''' must set them before Form_Load runs, since the view is created there.
  ''' </summary>
  Public WriteOnly Property nrVersao As Integer
    Set(ByVal Value As Integer)
      Try
        glfNrVersao = Value
      Catch ex As Exception
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try
    End Set
  End Property
  ''' <summary>
  ''' Stored in glfcdPPA; of the shown code, only the LDO branch of the resource-source lookup reads
  ''' it.
  ''' </summary>
  Public WriteOnly Property cdPPA As Short
    Set(ByVal Value As Short)
      Try
        glfcdPPA = Value
      Catch ex As Exception
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try
    End Set
  End Property
  ''' <summary>
  ''' Stored in glfidPosicaoDados, which picks the data position for the view and gates the
  ''' idTipoRegistro filter.
  ''' </summary>
  Public WriteOnly Property idPosicaoDados As Short
    Set(ByVal Value As Short)
      Try
        glfidPosicaoDados = Value
      Catch ex As Exception
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try
    End Set
  End Property
  ''' <summary>
  ''' Stored in glfidTipoRegistro, which is applied only when the data position is ejecutado.
  ''' </summary>
  Public WriteOnly Property idTipoRegistro As Short
    Set(ByVal Value As Short)
      Try
        glfidTipoRegistro = Value
      Catch ex As Exception
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try
    End Set
  End Property

  ''' <summary>
  ''' Edit mask of the revenue nature code, valid for the exercise year. The filter builders reapply
  ''' it to the nature text before converting the code to an id, and KeyPress uses its digit count
  ''' to cap how many digits can be typed.
  ''' </summary>
  Dim glfMascaraReceita As String
  ''' <summary>
  ''' Loaded with the parameters valid on 1 January of glbExercicio; it supplies the mask of the
  ''' resource-source box.
  ''' </summary>
  Dim glfParametrosMovimento As clsParametrosPL
  ''' <summary>
  ''' Objeto de Natureza da Receita
  ''' </summary>
  Dim glfNaturezaReceita As clsNaturezaReceita
  ''' <summary>
  ''' Acesso ao banco de dados do objeto de Natureza da Receita
  ''' </summary>
  Dim glfBDNaturezaReceita As clsObjBancoDados
    ''' <summary>
    ''' Prepares the form in a fixed order. It loads the movement parameters and the revenue nature
    ''' validity for 1 January of the exercise year (year Y gives the string "01/01/Y"), takes both
    ''' masks from them, and then creates the estimate view. glfNaturezaReceita is initialised
    ''' through glfBDNaturezaReceita before its validity is loaded, and later handlers read
    ''' VigenciaBDNaturezaReceita.Dados from it to turn codes into ids.
    ''' </summary>
    Private Sub Form_Load()
        Call subPoeHelpContexIdObjetos(Me)

        glbContextIDFuncao = 0
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)

        glfParametrosMovimento.CarregaVigencia("01/01/" & glbExercicio)
        mskCdFonteRecurso.Mask = glfParametrosMovimento.MascaraFonteRecursos
        glfBDNaturezaReceita.Inicializar(glfNaturezaReceita, enuBancoFinanceira.FIPLAN)
        glfNaturezaReceita.VigenciaNaturezaReceita.CarregaVigenciaData("01/01/" & glbExercicio)
        glfMascaraReceita = glfNaturezaReceita.VigenciaNaturezaReceita.funRetornaMascaraEdicao()

    ' The resource-source box is shown unless glbidUtilizaFonteRecurso is enuNao. Every filter
    ' builder adds a cdFonteRecurso condition only when the box text is not empty.
    mskCdFonteRecurso.Visible = glbidUtilizaFonteRecurso <> enuidUtilizaFonteRecurso.enuNao

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Only one module branch creates a view. If neither glbModuloPPA nor glbModuloLDO is set,
        ' glfnmView keeps its default and no suffix is appended to the view names.
        If glbModuloPPA Then
            glfnmView = funCriaViewsPPA(glbDadosPPA.cdPPA, glfNrVersao, If(glfidPosicaoDados = enuidPosicaoDados.ejecutado, enuPosicaoDados.Orcamento, enuPosicaoDados.LOA), #12/30/1899#, 0, glfidPosicaoDados = enuidPosicaoDados.Realizado)
        ElseIf glbModuloLDO Then
            glfnmView = funCriaViewsLDO(glbDadosLDO.DtAnoReferencia, glfNrVersao, If(glfidPosicaoDados = enuidPosicaoDados.ejecutado, enuPosicaoDados.Orcamento, enuPosicaoDados.LOA), #12/30/1899#, 0, glfidPosicaoDados = enuidPosicaoDados.Realizado)
        End If
        ' Clears the shared filter string so that text left in it by earlier code is not carried
        ' into this form's lookups.
        glbWhere = ""
    End Sub

    ''' <summary>
    ''' Hides the form first and then drops the view created on load, choosing the PPA or LDO
    ''' routine by the same flags Form_Load used. It then releases the three objects. Any error is
    ''' shown in a message box, and Cancel is never set, so the unload goes ahead.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Me.Hide()
        Try
            If glbModuloPPA Then
                subExcluiViewsPPA(glfnmView)
            ElseIf glbModuloLDO Then
                subExcluiViewsLDO(glfnmView)
            End If

            glfParametrosMovimento = Nothing
            glfNaturezaReceita = Nothing
            glfBDNaturezaReceita = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the revenue nature lookup, restricted to natures that have estimate rows in the view.
    ''' The filter is an EXISTS subquery correlated on PPANATREC.idNaturezaReceita, narrowed by
    ''' whatever UG, nature and source are already filled in. Example in LDO with UG 12 and source
    ''' 100: EXISTS (SELECT 1 FROM QueryLDOEstimativaReceita&lt;suffix&gt; WHERE idNaturezaReceita =
    ''' PPANATREC.idNaturezaReceita AND CDUNIDADEGESTORA =12 AND cdFonteRecurso = 100).
    ''' </summary>
    Private Sub txtcdCatEconomica_ButtonClick() Handles txtcdCatEconomica.ButtonClick
        Dim objNatureza As New clsConsulta
        Dim intNivelRetorn As Short
        Dim strfiltro As String = ""

        Try
            strfiltro = ""
            If glbModuloPPA Then
                strfiltro = " EXISTS (SELECT 1 FROM QueryPPAEstimativaReceita" & glfnmView & " WHERE idNaturezaReceita = PPANATREC.idNaturezaReceita"
            ElseIf glbModuloLDO Then
                strfiltro = " EXISTS (SELECT 1 FROM QueryLDOEstimativaReceita" & glfnmView & " WHERE idNaturezaReceita = PPANATREC.idNaturezaReceita"
            End If

            ' UG rule shared by every builder. In PPA a consolidated group adds nothing, so all
            ' units match, and any other group adds an IN list. In LDO the typed code is compared
            ' directly through Val, so "0012" becomes 12.
            If mskcdUG.Text <> "" Then
                If glbModuloPPA Then
                    If Not clsPPAGrupoUnidadeGestora.Consolidado Then
                        strfiltro = strfiltro & " AND CDUNIDADEGESTORA IN " & clsPPAGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If
                Else
                    strfiltro = strfiltro & " AND CDUNIDADEGESTORA =" & Val(mskcdUG.Text)
                End If

            End If

            If txtcdCatEconomica.Text <> "" Then
                ' The typed code is turned into an internal id by fugRetornaIdNaturezaReceita,
                ' using the validity id currently held in glfNaturezaReceita's data.
                strfiltro = strfiltro & " AND idNaturezaReceita = " & fugRetornaIdNaturezaReceita(VB6SpecialMethods.ByVal6(txtcdCatEconomica.Text), glfNaturezaReceita.VigenciaBDNaturezaReceita.Dados.FieldByName(PPANaturezaReceita.idNaturezaReceitaVigencia).AsInteger, 0)
            End If

            If mskCdFonteRecurso.Text <> "" Then
                strfiltro = strfiltro & " AND cdFonteRecurso  = " & Val(mskCdFonteRecurso.Text)
            End If

            ' Closes the parenthesis opened by EXISTS; the optional AND conditions above must all
            ' stay inside it.
            strfiltro = strfiltro & ")"

            With objNatureza

                .Tipo = enuTipoConsulta.enuConsNaturezaReceita_CP
                .DataVigencia = CDate("01/01/" & glbExercicio)
                .SelecaoMultipla = False
                .ConsideraRegistrosDesativados = True
                .Where = strfiltro
                ' Consultar returns True when a row was chosen. The code is stored unmasked and
                ' TAB is sent so that focus leaves the box and the Leave handler formats and
                ' validates it.
                If .Consultar(0) Then
                    txtcdCatEconomica.Text = supTiraMascara(.Registros.FieldByName("cdNaturezaReceita").AsString, intNivelRetorn)
                    modRotinas.SendKeys("{TAB}", False)
                End If

            End With
            objNatureza = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the raw digits while editing; the Leave handler puts the mask back.
    ''' </summary>
    Private Sub txtcdCatEconomica_Enter() Handles txtcdCatEconomica.Enter

        'Recebe campo conta desmascarado
        txtcdCatEconomica.Text = supTiraMascara(txtcdCatEconomica.Text, locNivelRetorno)

    End Sub
    ''' <summary>
    ''' Strips the mask on every key so that the length check below counts digits only. Character
    ''' codes 48 through 58 and backspace (8) pass; any other key is cancelled by setting KeyAscii
    ''' to 0.
    ''' </summary>
    Private Sub txtcdCatEconomica_KeyPress(ByRef KeyAscii As Short) Handles txtcdCatEconomica.KeyPress

        'Recebe campo conta desmascarado
        txtcdCatEconomica.Text = supTiraMascara(txtcdCatEconomica.Text, locNivelRetorno)

        'Faz verificação e trata os eventos
        If (KeyAscii < 48 Or KeyAscii > 58) And KeyAscii <> 8 Then
            KeyAscii = 0
        End If

        'Desativado ou não ativado neste exerício não permite mais que a mascara
        If (VB6Methods.Len6(Trim(txtcdCatEconomica.Text)) = VB6Methods.Len6(supTiraMascara(glfMascaraReceita, locNivelRetorno))) And txtcdCatEconomica.TextBox.SelLength = 0 And KeyAscii <> 8 Then
            ' Once the digits typed equal the number of digits in the unmasked edit mask, and no
            ' text is selected, any key except backspace is dropped. For example, a mask holding 8
            ' digits stops the ninth key, while selected text can still be typed over.
            KeyAscii = 0
        End If

    End Sub
    ''' <summary>
    ''' Validates the nature code in two steps. First it must exist: the text is masked and its
    ''' description looked up, with " (DESATIVADA)" appended when the lookup sets i to 1, and an
    ''' empty description is rejected. Then at least one estimate row must match it together with
    ''' the current UG and source; if none does, the box is cleared and focus returns to it.
    ''' </summary>
    Private Sub txtcdCatEconomica_Leave() Handles txtcdCatEconomica.Leave
        Dim strNaturezaReceita As String = ""
        Dim i As Short
        ' When supValidaCampo returns False the handler stops without any lookup.
        If Not supValidaCampo(txtcdCatEconomica) Then
            Exit Sub
        End If

        If txtcdCatEconomica.Text <> "" Then

            txtcdCatEconomica.Text = glfNaturezaReceita.VigenciaNaturezaReceita.EditaFormataConteudoMascara(txtcdCatEconomica.Text)

            strNaturezaReceita = fugRetornadsCatNaturezaReceita(txtcdCatEconomica.Text, "", True, i)
            txtcdCatEconomica.Description = strNaturezaReceita & If(i = 1, " (DESATIVADA)", "")

            If txtcdCatEconomica.Description = "" Then
                supSMsgBox("Natureza da Receita não cadastrada!", vbExclamation)
                supVoltaCampo(txtcdCatEconomica)
                Exit Sub
            End If

            ' The query starts with WHERE 1=1 so that each optional filter can simply append an
            ' AND condition.
            glbSQL = "SELECT 1 FROM "
            If glbModuloPPA Then
                glbSQL = glbSQL & " QueryPPAEstimativaReceita"
            ElseIf glbModuloLDO Then
                glbSQL = glbSQL & " QueryLDOEstimativaReceita"
            End If
            glbSQL = glbSQL & glfnmView & " WHERE 1=1 "

            If mskcdUG.Text <> "" Then
                If glbModuloPPA Then
                    If Not clsPPAGrupoUnidadeGestora.Consolidado Then
                        glbSQL = glbSQL & " AND CDUNIDADEGESTORA IN " & clsPPAGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If
                Else
                    glbSQL = glbSQL & " AND CDUNIDADEGESTORA  =" & Val(mskcdUG.Text)
                End If

            End If

            glbSQL = glbSQL & " AND idNaturezaReceita = " & fugRetornaIdNaturezaReceita(VB6SpecialMethods.ByVal6(txtcdCatEconomica.Text), glfNaturezaReceita.VigenciaBDNaturezaReceita.Dados.FieldByName(PPANaturezaReceita.idNaturezaReceitaVigencia).AsInteger, 0)

      If mskCdFonteRecurso.Text <> "" Then
        glbSQL = glbSQL & " and cdFonteRecurso  = " & Val(mskCdFonteRecurso.Text)
      End If

            ' The branch runs when Not applied to the returned value equals 0. The rows are then
            ' read from the global glbSnapShot, where EOF means no estimate matches, and that
            ' recordset is closed in either case.
            If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
                'Nenhum Registro encontrado nas Estimativas
                If glbSnapShot.EOF = True Then
                    txtcdCatEconomica.Clear()
                    supSMsgBox("Natureza da Receita não possui estimativas cadastradas!", vbExclamation)
                    supVoltaCampo(txtcdCatEconomica)
                End If
                glbSnapShot.Close()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Opens the resource-source lookup through the global filter glbWhere, which here starts with
    ''' WHERE EXISTS and is correlated on PPAFonteRecurso.cdFonteRecurso. glbItemSelect is seeded
    ''' with the PPA code (PPA) or glfcdPPA (LDO) before funConsultaTabela runs. Afterwards, a
    ''' non-empty glbItemSelect means a row was picked; its value is read through supRetiraRetorno
    ''' and glbItemSelect is reset to Null.
    ''' </summary>
    Private Sub mskcdFonteRecurso_ButtonClick() Handles mskCdFonteRecurso.ButtonClick
        If glbModuloPPA Then
            glbItemSelect = glbDadosPPA.cdPPA
            glbWhere = " WHERE EXISTS (SELECT 1 FROM QueryPPAEstimativaReceita" & glfnmView
            glbWhere = glbWhere & " WHERE QueryPPAEstimativaReceita" & glfnmView & ".cdFonteRecurso=PPAFonteRecurso.cdFonteRecurso "
        ElseIf glbModuloLDO Then
            glbItemSelect = glfcdPPA
            glbWhere = " WHERE EXISTS (SELECT 1 FROM QueryLDOEstimativaReceita" & glfnmView
            glbWhere = glbWhere & " WHERE QueryLDOEstimativaReceita" & glfnmView & ".cdFonteRecurso=PPAFonteRecurso.cdFonteRecurso "
        End If


        If mskcdUG.Text <> "" Then
            If glbModuloPPA Then
                If Not clsPPAGrupoUnidadeGestora.Consolidado Then
                    glbWhere = glbWhere & " AND CDUNIDADEGESTORA IN " & clsPPAGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If
            Else
                glbWhere = glbWhere & " AND CDUNIDADEGESTORA  =" & Val(mskcdUG.Text)
            End If

        End If

        ' The nature box may still hold the unmasked digits left by its Enter handler, so the mask
        ' is reapplied before the code is converted to an id. The same step appears in the other
        ' builders that read the nature.
        txtcdCatEconomica.Text = supEditaMascara(txtcdCatEconomica.Text, glfMascaraReceita)
        If txtcdCatEconomica.Text <> "" Then
            glbWhere = glbWhere & " AND idNaturezaReceita = " & fugRetornaIdNaturezaReceita(VB6SpecialMethods.ByVal6(txtcdCatEconomica.Text), glfNaturezaReceita.VigenciaBDNaturezaReceita.Dados.FieldByName(PPANaturezaReceita.idNaturezaReceitaVigencia).AsInteger, 0)
        End If

        glbWhere = glbWhere & ")"

        funConsultaTabela("PPAFonteRecurso", True)
        ' Cleared right after the lookup so that this filter is not reused by the next query built
        ' from glbWhere.
        glbWhere = ""

        If glbItemSelect <> "" Then
            mskCdFonteRecurso.Text = supRetiraRetorno()
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Validates the resource source. A positive code must have a description valid for the PPA
    ''' code or the LDO reference year. Empty or zero codes skip that check but still run the
    ''' estimate check, which then tests only the UG and nature. If no estimate row matches, the box
    ''' is cleared and focus returns to it.
    ''' </summary>
    Private Sub mskcdFonteRecurso_Leave() Handles mskCdFonteRecurso.Leave
        If supValidaCampo(mskCdFonteRecurso) Then

            mskCdFonteRecurso.Description = ""
            If Val(mskCdFonteRecurso.Text) > 0 Then
                If glbModuloPPA Then
                    mskCdFonteRecurso.Description = funBuscaFonteRecursoVigenciaPPA(glbDadosPPA.cdPPA, mskCdFonteRecurso.Text)
                ElseIf glbModuloLDO Then
                    mskCdFonteRecurso.Description = funBuscaFonteRecursoVigenciaLDO(glbDadosLDO.DtAnoReferencia, mskCdFonteRecurso.Text)
                End If
                If mskCdFonteRecurso.Description = "" Then
                    supSMsgBox("Fonte de Recursos não cadastrada!", vbExclamation)
                    supVoltaCampo(mskCdFonteRecurso)
                    Exit Sub
                End If
            End If

            glbSQL = "SELECT 1 FROM "
            If glbModuloPPA Then
                glbSQL = glbSQL & " QueryPPAEstimativaReceita"
            ElseIf glbModuloLDO Then
                glbSQL = glbSQL & " QueryLDOEstimativaReceita"
            End If
            glbSQL = glbSQL & glfnmView & " WHERE 1=1 "

            If mskcdUG.Text <> "" Then
                If glbModuloPPA Then
                    If Not clsPPAGrupoUnidadeGestora.Consolidado Then
                        glbSQL = glbSQL & " AND CDUNIDADEGESTORA IN " & clsPPAGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If
                Else
                    glbSQL = glbSQL & " AND CDUNIDADEGESTORA =" & Val(mskcdUG.Text)
                End If
            End If
            txtcdCatEconomica.Text = supEditaMascara(txtcdCatEconomica.Text, glfMascaraReceita)
            If txtcdCatEconomica.Text <> "" Then
                glbSQL = glbSQL & " AND idNaturezaReceita = " & fugRetornaIdNaturezaReceita(VB6SpecialMethods.ByVal6(txtcdCatEconomica.Text), glfNaturezaReceita.VigenciaBDNaturezaReceita.Dados.FieldByName(PPANaturezaReceita.idNaturezaReceitaVigencia).AsInteger, 0)
            End If

            If mskCdFonteRecurso.Text <> "" Then
                glbSQL = glbSQL & " and cdFonteRecurso  = " & Val(mskCdFonteRecurso.Text)
            End If

            'Se Fonte de Recursos informada deve possuir estimativa cadastrada
            If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
                'Nenhum Registro encontrado nas Estimativas
                If glbSnapShot.EOF = True Then
                    mskCdFonteRecurso.Clear()
                    supSMsgBox("Fonte de Recursos não possui estimativas cadastradas!", vbExclamation)
                    supVoltaCampo(mskCdFonteRecurso)
                End If
                glbSnapShot.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the management-unit group lookup. Its filter starts with AND EXISTS, unlike the
    ''' resource-source lookup, and is correlated on cdUnidadeGestora =
    ''' PPAGrupoUnidadeGestora.cdGrupoUnidadeGestora. It is handed unchanged to
    ''' subConsulta_GrupoUnidadeGestora together with the box.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        If glbModuloPPA Then

            glbWhere = " AND EXISTS (SELECT 1 FROM QueryPPAEstimativaReceita" & glfnmView
            glbWhere = glbWhere & " WHERE QueryPPAEstimativaReceita" & glfnmView & ".cdUnidadeGestora=PPAGrupoUnidadeGestora.cdGrupoUnidadeGestora "
        ElseIf glbModuloLDO Then

            glbWhere = " AND EXISTS (SELECT 1 FROM QueryLDOEstimativaReceita" & glfnmView
            glbWhere = glbWhere & " WHERE QueryLDOEstimativaReceita" & glfnmView & ".cdUnidadeGestora=PPAGrupoUnidadeGestora.cdGrupoUnidadeGestora "
        End If
        txtcdCatEconomica.Text = supEditaMascara(txtcdCatEconomica.Text, glfMascaraReceita)
        If txtcdCatEconomica.Text <> "" Then
            glbWhere = glbWhere & " AND idNaturezaReceita = " & fugRetornaIdNaturezaReceita(VB6SpecialMethods.ByVal6(txtcdCatEconomica.Text), glfNaturezaReceita.VigenciaBDNaturezaReceita.Dados.FieldByName(PPANaturezaReceita.idNaturezaReceitaVigencia).AsInteger, 0)
        End If

        If mskCdFonteRecurso.Text <> "" Then
            glbWhere = glbWhere & " and cdFonteRecurso  = " & Val(mskCdFonteRecurso.Text)
        End If

        glbWhere = glbWhere & ")"

        ' The validity date is 1 January of the PPA's DataInicial in the PPA module, or of the LDO
        ' reference year otherwise.
        clsPPAGrupoUnidadeGestora.dtVigencia = "01/01/" & CInt(If(glbModuloPPA, glbDadosPPA.DataInicial, glbDadosLDO.DtAnoReferencia))
        clsPPAGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoPPAGrupoUnidadeGestora.Redefinido, glbWhere)

    End Sub

  ''' <summary>
  ''' Validates the UG or group code and then requires estimate rows for it. In PPA, the group
  ''' record is read through clsPPAGrupoUnidadeGestora, with 9999 used as the code when the box is
  ''' empty. When the record exists the code is padded to four digits, so 12 is shown as "0012". In
  ''' LDO the description comes from funBuscaUGVigenciaLDO (an empty box is passed as 0), and a
  ''' blank description is rejected.
  ''' </summary>
  Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
    If supValidaCampo(mskcdUG) Then
      If glbModuloPPA Then
        clsPPAGrupoUnidadeGestora.dtVigencia = funGrupoUnidadeGestoraVigencia(glbDadosPPA.cdPPA, CInt(IIf(mskcdUG.Text = "", 9999, mskcdUG.Text)))
        clsPPAGrupoUnidadeGestora.cdGrupoUnidadeGestora = CInt(IIf(mskcdUG.Text = "", 9999, mskcdUG.Text))

        ' A False result from funLeRegistro_GrupoUnidadeGestora returns focus without any message
        ' here. A True result with ExisteRegistro False is reported as an unknown unit.
        If Not clsPPAGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False) Then
          supVoltaCampo(mskcdUG)
          Exit Sub
        Else
          If clsPPAGrupoUnidadeGestora.ExisteRegistro Then
            mskcdUG.Text = VB6Methods.Format6(clsPPAGrupoUnidadeGestora.cdGrupoUnidadeGestora, "0000", 0, 0)
            mskcdUG.Description = clsPPAGrupoUnidadeGestora.dsGrupoUnidadeGestora
          Else
            mskcdUG.Clear()
            supSMsgBox("Unidade Gestora não cadastrada!", vbExclamation)
            supVoltaCampo(mskcdUG)
            Exit Sub
          End If
        End If
      Else
        clsPPAGrupoUnidadeGestora.dtVigencia = "01/01/" & CInt(glbDadosLDO.DtAnoReferencia)
        mskcdUG.Description = funBuscaUGVigenciaLDO(glbDadosLDO.DtAnoReferencia, IIf(mskcdUG.Text = "", 0, mskcdUG.Text))
        If Trim(mskcdUG.Description) = "" Then
          supSMsgBox("Unidade Gestora não cadastrada!", 48)
          supVoltaCampo(mskcdUG)
          Exit Sub
        Else
          mskcdUG.Text = VB6Methods.Format6(mskcdUG.Text, "0000", 0, 0)
        End If
      End If

      ' Same existence check as the other Leave handlers, but run after the group is loaded, so in
      ' PPA the Consolidado and inGrupoUnidadeGestora values describe the group just typed.
      If glbModuloPPA Then
        glbSQL = "SELECT 1 FROM QueryPPAEstimativaReceita" & glfnmView & " WHERE 1=1 "
      ElseIf glbModuloLDO Then
        glbSQL = "SELECT 1 FROM QueryLDOEstimativaReceita" & glfnmView & " WHERE 1=1 "
      End If

      If mskcdUG.Text <> "" Then
        If glbModuloPPA Then
          If Not clsPPAGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND CDUNIDADEGESTORA IN " & clsPPAGrupoUnidadeGestora.inGrupoUnidadeGestora
          End If
        Else
          glbSQL = glbSQL & " AND CDUNIDADEGESTORA = " & Val(mskcdUG.Text)
        End If
      End If

      txtcdCatEconomica.Text = supEditaMascara(txtcdCatEconomica.Text, glfMascaraReceita)
      If txtcdCatEconomica.Text <> "" Then
        glbSQL = glbSQL & " AND idNaturezaReceita = " & fugRetornaIdNaturezaReceita(VB6SpecialMethods.ByVal6(txtcdCatEconomica.Text), glfNaturezaReceita.VigenciaBDNaturezaReceita.Dados.FieldByName(PPANaturezaReceita.idNaturezaReceitaVigencia).AsInteger, 0)
      End If

      If mskCdFonteRecurso.Text <> "" Then
        glbSQL = glbSQL & " and cdFonteRecurso  = " & Val(mskCdFonteRecurso.Text)
      End If

      'Se Unidade Gestora informada deve possuir estimativa cadastrada
      If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
        'Nenhum Registro encontrado nas Estimativas
        If glbSnapShot.EOF = True Then
          supSMsgBox("Unidade Gestora não possui estimativas cadastradas!", vbExclamation)
          mskcdUG.Clear()
          supVoltaCampo(mskcdUG)
        End If
        glbSnapShot.Close()
      End If
    End If
  End Sub

    ''' <summary>
    ''' Runs the final query. It builds glbWhere from the filled boxes starting with " 1=1", sets
    ''' the connection, title, table, fields, headers, widths and return columns as globals, builds
    ''' glbSQL and calls sugConsultaTabela. If no row was chosen, the filters are cleared and focus
    ''' goes back to the UG box; otherwise the form unloads, which drops the view.
    ''' </summary>
    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta
        glbWhere = " 1=1"

        If mskcdUG.Text <> "" Then
            If glbModuloPPA Then
                If Not clsPPAGrupoUnidadeGestora.Consolidado Then
                    glbWhere = glbWhere & " AND CDUNIDADEGESTORA IN " & clsPPAGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If
            Else
                glbWhere = glbWhere & " AND CDUNIDADEGESTORA =" & Val(mskcdUG.Text)
            End If
        End If

        txtcdCatEconomica.Text = supEditaMascara(txtcdCatEconomica.Text, glfMascaraReceita)
        If txtcdCatEconomica.Text <> "" Then
            glbWhere = glbWhere & " AND idNaturezaReceita = " & fugRetornaIdNaturezaReceita(VB6SpecialMethods.ByVal6(txtcdCatEconomica.Text), glfNaturezaReceita.VigenciaBDNaturezaReceita.Dados.FieldByName(PPANaturezaReceita.idNaturezaReceitaVigencia).AsInteger, 0)
        End If

        If mskCdFonteRecurso.Text <> "" Then
            glbWhere = glbWhere & " and cdFonteRecurso  = " & Val(mskCdFonteRecurso.Text)
        End If


        ' Platforms other than Access reuse the ODBC connect string of glbDataBasePAODBC; Access
        ' uses an empty connect string and the database name instead.
        If glbPlataforma <> enuPlataforma.Access Then
            glbConnect = glbDataBasePAODBC.Connect
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBasePA
        End If

        glbTituloConsulta = "Estimativas das Receitas Orçamentárias"
        If glbModuloPPA Then
            glbNomeTabela = "PPAEstimativaReceita"
        ElseIf glbModuloLDO Then
            glbNomeTabela = "LDOEstimativaReceita"
        End If

        If glbModuloPPA Then
            ' In PPA the eight fields, eight headers and eight widths match one to one. The four
            ' year headers are DataInicial through DataInicial + 3, so a plan starting in year Y
            ' shows the columns Y, Y+1, Y+2 and Y+3.
            glbCampo = "@[cdNaturezaReceita] [cdUnidadeGestora] [cdFonteRecurso] [Ano1] [Ano2] [Ano3] [Ano4] [idOperacao1]"

            glbNomeColunas = "[Natureza da Receita] [UG] [FR] [" & glbDadosPPA.DataInicial & "] [" & glbDadosPPA.DataInicial + 1 & "] [" & glbDadosPPA.DataInicial + 2 & "] [" & glbDadosPPA.DataInicial + 3 & "] [ Situação]"

            glbTamanhoColunas = "25 5 5 20 20 20 20 10"
            glbRetorno = "cdNaturezaReceita cdUnidadeGestora cdFonteRecurso"

            ' Net estimates per nature, UG and source. Subquery Rec sums vlReceitaDireta +
            ' vlReceitaIndireta per year over rows whose idTipoDeducao equals TIPO_RECEITA, and
            ' subquery Ded sums the same over every other idTipoDeducao. The LEFT JOIN on nature,
            ' UG and source keeps revenue rows that have no deduction, and COALESCE turns the
            ' missing deduction into 0. For example, Rec.Ano1 1000 with Ded.Ano1 150 gives 850,
            ' and with no Ded row gives 1000.
            glbSQL = " SELECT rec.cdNaturezaReceita, "

            glbSQL = glbSQL & " Rec.cdUnidadeGestora as cdUnidadeGestora, Rec.cdFonteRecurso as cdFonteRecurso, Rec.Ano1-COALESCE(Ded.Ano1,0) As Ano1, Rec.Ano2-COALESCE(Ded.Ano2,0) As Ano2,"
            glbSQL = glbSQL & " Rec.Ano3-COALESCE(Ded.Ano3,0) As Ano3, Rec.Ano4-COALESCE(Ded.Ano4,0) As Ano4, Rec.idOperacao1 FROM ("

            glbSQL = glbSQL & " SELECT " & glbPrefixoPPA _
                     & "ppa.dbo.funRetornacdNaturezaReceita(idNaturezaReceita) as cdNaturezaReceita, "
            glbSQL = glbSQL & " idNaturezaReceita, "
            glbSQL = glbSQL & " cdUnidadeGestora, "
            glbSQL = glbSQL & " cdFonteRecurso, "
            ' Each row falls into exactly one year column: a row with dtAnoExercicio = DataInicial
            ' + 1 adds to Ano2 only and adds 0 to the other three.
            glbSQL = glbSQL & " SUM(IIF(dtAnoExercicio = " & glbDadosPPA.DataInicial & ", vlReceitaDireta+vlReceitaIndireta, 0)) As Ano1,"
            glbSQL = glbSQL & " SUM(IIF(dtAnoExercicio = " & (glbDadosPPA.DataInicial + 1) & ", vlReceitaDireta+vlReceitaIndireta, 0)) As Ano2,"
            glbSQL = glbSQL & " SUM(IIF(dtAnoExercicio = " & (glbDadosPPA.DataInicial + 2) & ", vlReceitaDireta+vlReceitaIndireta, 0)) As Ano3,"
            glbSQL = glbSQL & " SUM(IIF(dtAnoExercicio = " & (glbDadosPPA.DataInicial + 3) & ", vlReceitaDireta+vlReceitaIndireta, 0)) As Ano4,"
            ' Maps the operation codes O, I, A and E to labels for the Situação column; any other
            ' code yields NULL from the CASE.
            glbSQL = glbSQL & " CASE WHEN idOperacao = 'O' then 'Inicial'"
            glbSQL = glbSQL & " WHEN idOperacao = 'I' then 'Incluído'"
            glbSQL = glbSQL & " WHEN idOperacao = 'A' then 'Alterado'"
            glbSQL = glbSQL & " WHEN idOperacao = 'E' then 'Extinto'"
            glbSQL = glbSQL & " END AS idOperacao1 "
            glbSQL = glbSQL & " FROM QueryPPAEstimativaReceita" & glfnmView


            glbSQL = glbSQL & " WHERE "

            ' glbWhere is set to " 1=1" at the start of this handler, so the condition reads " 1=1
            ' AND ... AND idTipoDeducao = 0" when only the revenue type is added.
            If glbWhere <> "" Then
                glbSQL = glbSQL & glbWhere & " AND "
            End If
            glbSQL = glbSQL & " idTipoDeducao = " & Val(TIPO_RECEITA)

            If glfidPosicaoDados = enuidPosicaoDados.ejecutado Then
                glbSQL = glbSQL & " AND idTipoRegistro = " & glfidTipoRegistro
            End If

            ' The function call is repeated in the GROUP BY instead of its alias, since SQL Server
            ' does not accept a SELECT alias there. Grouping also includes idOperacao, so one
            ' nature, UG and source can produce one row per operation.
            glbSQL = glbSQL & " GROUP BY " & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(idNaturezaReceita), idNaturezaReceita,"
            glbSQL = glbSQL & " cdUnidadeGestora, cdFonteRecurso, idOperacao) Rec LEFT JOIN ("
            glbSQL = glbSQL & " SELECT " & glbPrefixoPPA _
                     & "ppa.dbo.funRetornacdNaturezaReceita(idNaturezaReceita) as cdNaturezaReceita, "
            glbSQL = glbSQL & " idNaturezaReceita, "
            glbSQL = glbSQL & " cdUnidadeGestora, "
            glbSQL = glbSQL & " cdFonteRecurso, "
            glbSQL = glbSQL & " SUM(IIF(dtAnoExercicio = " & glbDadosPPA.DataInicial & ", vlReceitaDireta+vlReceitaIndireta, 0)) As Ano1,"
            glbSQL = glbSQL & " SUM(IIF(dtAnoExercicio = " & (glbDadosPPA.DataInicial + 1) & ", vlReceitaDireta+vlReceitaIndireta, 0)) As Ano2,"
            glbSQL = glbSQL & " SUM(IIF(dtAnoExercicio = " & (glbDadosPPA.DataInicial + 2) & ", vlReceitaDireta+vlReceitaIndireta, 0)) As Ano3,"
            glbSQL = glbSQL & " SUM(IIF(dtAnoExercicio = " & (glbDadosPPA.DataInicial + 3) & ", vlReceitaDireta+vlReceitaIndireta, 0)) As Ano4,"
            glbSQL = glbSQL & " CASE WHEN idOperacao = 'O' then 'Inicial'"
            glbSQL = glbSQL & " WHEN idOperacao = 'I' then 'Incluído'"
            glbSQL = glbSQL & " WHEN idOperacao = 'A' then 'Alterado'"
            glbSQL = glbSQL & " WHEN idOperacao = 'E' then 'Extinto'"
            glbSQL = glbSQL & " END AS idOperacao "
            glbSQL = glbSQL & " FROM QueryPPAEstimativaReceita" & glfnmView


            glbSQL = glbSQL & " WHERE "

            If glbWhere <> "" Then
                glbSQL = glbSQL & glbWhere & " AND "
            End If
            ' Same filters as Rec but with <>, so every deduction type (renúncia, restituição,
            ' FUNDEB and the others) is summed together into Ded.
            glbSQL = glbSQL & " idTipoDeducao <> " & Val(TIPO_RECEITA)

            If glfidPosicaoDados = enuidPosicaoDados.ejecutado Then
                glbSQL = glbSQL & " AND idTipoRegistro = " & glfidTipoRegistro
            End If

            glbSQL = glbSQL & " GROUP BY " & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaReceita(idNaturezaReceita), idNaturezaReceita, "
            glbSQL = glbSQL & " cdUnidadeGestora, cdFonteRecurso, idOperacao) Ded"
            glbSQL = glbSQL & " ON Rec.idNaturezaReceita = Ded.idNaturezaReceita"
            glbSQL = glbSQL & " AND Rec.cdUnidadeGestora = Ded.cdUnidadeGestora "
            glbSQL = glbSQL & " AND Rec.cdFonteRecurso = Ded.cdFonteRecurso"

            glbSQL = glbSQL & " ORDER BY rec.cdNaturezaReceita"
        ElseIf glbModuloLDO Then
            glbCampo = "@[cdNaturezaReceita] [cdUnidadeGestora] [cdFonteRecurso] [Ano1] [idOperacao1]"

            glbNomeColunas = "[Natureza da Receita] [UG] [FR] [" & glbDadosLDO.DtAnoReferencia & "] [Situação]"

            glbTamanhoColunas = "25 5 5 20 10"
            glbRetorno = "cdNaturezaReceita cdUnidadeGestora cdFonteRecurso"

            glbSQL = " SELECT Rec.cdNaturezaReceita, "

            glbSQL = glbSQL & " Rec.cdUnidadeGestora as cdUnidadeGestora, Rec.cdFonteRecurso as cdFonteRecurso, Rec.Ano1-COALESCE(Ded.Ano1,0) As Ano1, Rec.idOperacao1 "
            glbSQL = glbSQL & " FROM ("

            glbSQL = glbSQL & " SELECT " & glbPrefixoPPA _
                     & "ppa.dbo.funRetornacdNaturezaReceita(idNaturezaReceita) as cdNaturezaReceita, "
            glbSQL = glbSQL & " idNaturezaReceita, "
            glbSQL = glbSQL & " cdUnidadeGestora, "
            glbSQL = glbSQL & " cdFonteRecurso, "
            glbSQL = glbSQL & " SUM(IIF(dtAnoExercicio = " & glbDadosLDO.DtAnoReferencia & ", vlReceitaDireta+vlReceitaIndireta, 0)) As Ano1, "
            glbSQL = glbSQL & " CASE WHEN idOperacao = 'O' then 'Inicial'"
            glbSQL = glbSQL & " WHEN idOperacao = 'I' then 'Incluído'"
            glbSQL = glbSQL & " WHEN idOperacao = 'A' then 'Alterado'"
            glbSQL = glbSQL & " WHEN idOperacao = 'E' then 'Extinto'"
            glbSQL = glbSQL & " END AS idOperacao1 "
            glbSQL = glbSQL & " FROM QueryLDOEstimativaReceita" & glfnmView

            glbSQL = glbSQL & " WHERE "

            If glbWhere <> "" Then
                glbSQL = glbSQL & glbWhere & " AND "
            End If
            glbSQL = glbSQL & " idTipoDeducao = " & Val(TIPO_RECEITA)

            If glfidPosicaoDados = enuidPosicaoDados.ejecutado Then
                glbSQL = glbSQL & " AND idTipoRegistro = " & glfidTipoRegistro
            End If

            glbSQL = glbSQL & " GROUP BY " & glbPrefixoPPA _
                     & "ppa.dbo.funRetornacdNaturezaReceita(idNaturezaReceita), idNaturezaReceita, "
            glbSQL = glbSQL & " cdUnidadeGestora, cdFonteRecurso, idOperacao) Rec LEFT JOIN ("
            glbSQL = glbSQL & " SELECT " & glbPrefixoPPA _
                     & "ppa.dbo.funRetornacdNaturezaReceita(idNaturezaReceita) as cdNaturezaReceita, "
            glbSQL = glbSQL & " idNaturezaReceita, "
            glbSQL = glbSQL & " cdUnidadeGestora, "
            glbSQL = glbSQL & " cdFonteRecurso, "
            glbSQL = glbSQL & " SUM(IIF(dtAnoExercicio = " & glbDadosLDO.DtAnoReferencia & ", vlReceitaDireta+vlReceitaIndireta, 0)) As Ano1, "
            glbSQL = glbSQL & " CASE WHEN idOperacao = 'O' then 'Inicial'"
            glbSQL = glbSQL & " WHEN idOperacao = 'I' then 'Incluído'"
            glbSQL = glbSQL & " WHEN idOperacao = 'A' then 'Alterado'"
            glbSQL = glbSQL & " WHEN idOperacao = 'E' then 'Extinto'"
            glbSQL = glbSQL & " END AS idOperacao "
            glbSQL = glbSQL & " FROM QueryLDOEstimativaReceita" & glfnmView


            glbSQL = glbSQL & " WHERE "

            If glbWhere <> "" Then
                glbSQL = glbSQL & glbWhere & " AND "
            End If
            glbSQL = glbSQL & " idTipoDeducao <> " & Val(TIPO_RECEITA)

            If glfidPosicaoDados = enuidPosicaoDados.ejecutado Then
                glbSQL = glbSQL & " AND idTipoRegistro = " & glfidTipoRegistro
            End If

            glbSQL = glbSQL & " GROUP BY " & glbPrefixoPPA _
                     & "ppa.dbo.funRetornacdNaturezaReceita(idNaturezaReceita), idNaturezaReceita, "
            glbSQL = glbSQL & " cdUnidadeGestora, cdFonteRecurso, idOperacao) Ded"
            glbSQL = glbSQL & " ON Rec.idNaturezaReceita = Ded.idNaturezaReceita"
            glbSQL = glbSQL & " AND Rec.cdUnidadeGestora = Ded.cdUnidadeGestora"
            glbSQL = glbSQL & " AND Rec.cdFonteRecurso = Ded.cdFonteRecurso"

            glbSQL = glbSQL & " ORDER BY rec.cdNaturezaReceita"
        End If
        ' sugConsultaTabela reads the globals set above. An empty or Null glbItemSelect afterwards
        ' means the user chose nothing.
        Call sugConsultaTabela(glbSQL)

        If Trim(glbItemSelect) = "" Or IsNull(glbItemSelect) Then
            Call sbbButtonBar_Limpa
            supVoltaCampo(mskcdUG)
        Else
            VB6Methods.Unload6(Me)
        End If

        ' Cleared on both paths so that the next lookup starts from an empty filter.
        glbWhere = ""
    End Sub


  ''' <summary>
  ''' Empties the three filter boxes and glbWhere, then puts focus on the UG box, the first filter
  ''' in the query.
  ''' </summary>
  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    mskcdUG.Text = ""
    txtcdCatEconomica.Text = ""
    mskCdFonteRecurso.Text = ""
    glbWhere = ""
    supVoltaCampo(mskcdUG)
  End Sub
  ''' <summary>
  ''' Returns cdChavePrimaria of the first PPA whose period (dtInicioPPA to dtFinalPPA) contains the
  ''' LDO reference year, or 0 when no row is found or the query branch is not taken. The MAX of
  ''' nrVersao is selected and grouped but does not affect the returned value.
  ''' </summary>
  Private Function funBuscaCodigoPPA() As Short
    Dim rsPPA As DAORecordset

    funBuscaCodigoPPA = 0
    glbSQL = "SELECT ppa.cdChavePrimaria, PPA.dtInicioPPA, PPA.dtFinalPPA, MAX(PPAVersao.nrVersao) AS Versao"
    glbSQL = glbSQL & " FROM PPA INNER JOIN"
    glbSQL = glbSQL & " PPAVersao ON dbo.PPA.cdChavePrimaria = dbo.PPAVersao.cdChavePrimaria"
    glbSQL = glbSQL & " WHERE " & glbDadosLDO.DtAnoReferencia & " BETWEEN PPA.dtInicioPPA AND PPA.dtFinalPPA"
    glbSQL = glbSQL & " Group by PPA.cdChavePrimaria, PPA.dtInicioPPA, PPA.dtFinalPPA"

    ' Unlike the handlers above, this passes its own recordset variable rsPPA to
    ' supCreateRecordset and reads and closes that variable instead of glbSnapShot.
    If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, rsPPA)) = 0 Then

      If Not rsPPA.EOF Then
        funBuscaCodigoPPA = CShort(rsPPA("cdChavePrimaria").Value)
      End If
      rsPPA.Close()

    End If
  End Function
End Class
