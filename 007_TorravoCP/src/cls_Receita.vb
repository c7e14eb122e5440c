' Validates and fills the fields of a revenue record form (unit, revenue code, economic
' category/nature of revenue, funding source and application code) for the "Receita" table, as an
' IContainerObjeto the form container drives. Inicializar must run first: it loads the movement
' parameters and the nature-of-revenue vigencia objects that later steps read.
' AssociaObjetosVinculados then takes the form controls from glfObjetosVinculados and sets their
' masks. After that, the container routes ClickButton, LostFocus and Evento calls by field name to
' private handlers, which open lookups or run validation queries built from SQL strings and global
' state. The nature handlers store glfIdNAturezaReceita, which the funding-source lookup and
' validation later use for their restrictions.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao

Public Class cls_Receita
    Implements IContainerObjeto

    ''' <summary>
    ''' Data service bound to the Receita table with the composite key cdUnidadeGestora,cdReceita;
    ''' Container and CarregaRegistro read and select through it.
    ''' </summary>
    Private glfServicosDB As New clsContainerDB
    ''' <summary>
    ''' Registry of form controls keyed by field name; subAssociaObjetos and subLimpaCampo fetch
    ''' controls from it, so it must be filled before AssociaObjetosVinculados runs.
    ''' </summary>
    Private glfObjetosVinculados As New clsObjetosVinculados
    ''' <summary>
    ''' Vigencia (validity period) of the nature-of-revenue structure, loaded for the first day of
    ''' glbExercicio; it supplies the edit mask, the level table and code formatting.
    ''' </summary>
    Private glfNaturezaReceitaVigencia As clsNaturezaRecVigencia
    Private glfBDVigNaturezaReceita As clsObjBancoDados
    ''' <summary>
    ''' Nature held before editing, paired with its data object below; Inicializar inserts one row
    ''' into that data so the code comparisons in LostFocus_idNaturezaReceita always have a row to
    ''' read.
    ''' </summary>
    Private glfNaturezaReceitaAnterior As clsNaturezaReceita
    Private glfBDNaturezaReceitaAnterior As clsObjBancoDados
    ''' <summary>
    ''' Nature looked up from the typed code; glfBDNaturezaReceita wraps it, so loading this object
    ''' fills that data object's rows.
    ''' </summary>
    Private glfNaturezaReceita As clsNaturezaReceita
    Private glfBDNaturezaReceita As clsObjBancoDados
    ''' <summary>
    ''' Movement parameters loaded for the first day of the exercise; they decide masks, whether
    ''' detailing and application codes are used, and which fields are mandatory.
    ''' </summary>
    Private glfParametrosMovimento As clsParametrosPL
    ''' <summary>
    ''' Form controls; they stay Nothing until subAssociaObjetos copies them from
    ''' glfObjetosVinculados, so every handler depends on that call having run.
    ''' </summary>
    Private glfmskcdUG As SUControls.SUMask
    Private glfmskcdReceita As SUControls.SUMask
    Private glftxtcdCatEconomica As SUControls.SUMask
    Private glfMskCdFonteRecurso As SUControls.SUMask
    Private glfmskCodigoAplicacao As SUControls.SUMask
    Private glfCboContaRedutora As VBLibrary.VB6ComboBox
    Private glfSSTab1 As VBLibrary.VB6SSTab
    Private glfBarraBotoes As SUControls.SUButtonBar
    ''' <summary>
    ''' True when the movement year is 2009 or later; when set, each validation failure switches
    ''' glfSSTab1 to tab 0 so the offending field is on screen.
    ''' </summary>
    Private glfInUsaRelacionamentos As Boolean
    ''' <summary>
    ''' Edit mask from the vigencia; Evento uses its unmasked length as the digit limit for the
    ''' category field.
    ''' </summary>
    Private glfMascaraReceita As String = ""
    Private glfMascaraCodigoAplicacao As String = ""
    ''' <summary>
    ''' True when the record being edited already exists (set through IdReceitaCadastrada); several
    ''' nature rules apply only to existing or only to new records.
    ''' </summary>
    Private glfIdContaCadastrada As Boolean
    Private glfUGRPPS As Boolean
    ''' <summary>
    ''' Highest level number of the nature structure; funNivelSuperiorCadastrado adds one condition
    ''' for each level from 2 up to this value.
    ''' </summary>
    Private glfMaiorNivel As Short
    Private glfNoLock As Boolean = False

    ''' <summary>
    ''' Labels indexed by the level-7 digit of a nature code, used in the duplicate-type messages;
    ''' slot 0 is empty so digit n maps to the label "n-…", e.g. a level-7 digit of 6 gives "6-Juros
    ''' de Mora".
    ''' </summary>
    Private glfTipoReceita As String() = {"", "1-Principal", "2-Multas e Juros de Mora", "3-Dívida Ativa", "4–Multas e Juros de Mora – Dívida Ativa", "5–Multas", "6-Juros de Mora", "7-Multas da Dívida Ativa", "8-Juros de Mora da Dívida Ativas"}

    ''' <summary>
    ''' Id of the chosen nature. It is set by the lookup button or by the nature's LostFocus and
    ''' reset to 0 when the nature is not found. The funding-source lookup and
    ''' ValidarNaturezaReceitaFR both use it.
    ''' </summary>
    Private glfIdNAturezaReceita As Integer

    Public Sub New()
        ' Starts with the flag on, so by default LostFocus_idNaturezaReceita skips the early exit
        ' on supValidaCampo and always reloads the nature occurrence for the end of the exercise.
        Me.PermitirValidarExclusaoNaturezaDesativada = True
    End Sub

    ''' <summary>
    ''' Functionality key passed to every per-functionality query on glfParametrosMovimento.
    ''' </summary>
    Const FUNCIONALIDADE_RECEITA As Short = 1

#Region " Propriedades "

    ''' <summary>
    ''' Data object for the previous nature; LostFocus_idNaturezaReceita compares its
    ''' cdNaturezaReceita with the typed code to tell whether the nature changed.
    ''' </summary>
    Public Property BDNatReceitaAnt As clsObjBancoDados
        Get
            Return glfBDNaturezaReceitaAnterior
        End Get
        Set(ByVal Value As clsObjBancoDados)
            glfBDNaturezaReceitaAnterior = Value
        End Set
    End Property

    Public Property BDNaturezaReceita As clsObjBancoDados
        Get
            Return glfBDNaturezaReceita
        End Get
        Set(ByVal Value As clsObjBancoDados)
            glfBDNaturezaReceita = Value
        End Set
    End Property

    ''' <summary>
    ''' When False and supValidaCampo rejects the category field, LostFocus_idNaturezaReceita only
    ''' reformats the text with the mask and fails. When True, the end-of-exercise occurrence check
    ''' runs even if the code did not change.
    ''' </summary>
    Public Property PermitirValidarExclusaoNaturezaDesativada As Boolean

    ''' <summary>
    ''' Opens the application-code lookup. On a pick it writes the code into the field, clears
    ''' glbItemSelect, returns focus to the field and sends a Tab keystroke. Returns False only when
    ''' an exception is caught.
    ''' </summary>
    Private Function ClickButton_cdAplicacao() As Boolean
        Try

            ' The filtered lookup applies only when glbUsaAudesp is on, the movement year is 2010
            ' or later and glbUFPrefeitura is "SP"; otherwise the generic table lookup runs with a
            ' type filter added to glbWhere.
            If glbUsaAudesp AndAlso Year(VariaveisGlobais.glbDtMovimento) >= 2010 AndAlso glbUFPrefeitura = "SP" Then

                ' Non-Access platforms connect through the ODBC connect string with no database
                ' name; Access uses the movement database file name and an empty connect string.
                If glbPlataforma <> SULibrary.enumPlataforma.ACCESS Then
                    glbConnect = glbDatabaseMvtoODBC.Connect
                    glbNomeDatabase = ""
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBaseMvto
                End If

                glbTituloConsulta = "Código de Aplicação"
                glbNomeTabela = "CodigoAplicacao"
                glbNomeColunas = "[Código] [Tipo] [Descrição]"
                glbCampo = "[cdAplicacao] [idAplicacao] [nmAplicacao]"
                glbRetorno = "cdAplicacao"
                glbTamanhoColunas = "10 4 52"
                ' Lists type-1 codes, excluding those that start with 264 or 265 (which
                ' LostFocus_cdAplicacao also rejects). It keeps codes of group 9999 and codes
                ' whose group's inGrupoUnidadeGestora list contains the current unit.
                glbSQL = "SELECT * FROM CodigoAplicacao WHERE idAplicacao = 1"
                glbSQL = glbSQL & " AND NOT (Left(cdAplicacao, 3) = 264 Or Left(cdAplicacao, 3) = 265)"
                glbSQL = glbSQL & " AND (cdGrupoUnidadeGestora = 9999"
                glbSQL = glbSQL & " OR (cdGrupoUnidadeGestora <> 9999"
                glbSQL = glbSQL & " AND EXISTS (SELECT cdGrupoUnidadeGestora FROM GrupoUnidadeGestora"
                ' The four LIKE patterns match the unit as a middle, last, first or only item of a
                ' parenthesised comma list. With unit 12, "(3,12,40)" matches the first pattern,
                ' "(3,12)" the second, "(12,40)" the third and "(12)" the fourth, while "(112)"
                ' matches none.
                glbSQL = glbSQL & " WHERE (inGrupoUnidadeGestora LIKE '%," & Val(glfmskcdUG.Text) & ",%'"
                glbSQL = glbSQL & " OR inGrupoUnidadeGestora LIKE '%," & Val(glfmskcdUG.Text) & ")'"
                glbSQL = glbSQL & " OR inGrupoUnidadeGestora LIKE '(" & Val(glfmskcdUG.Text) & ",%'"
                glbSQL = glbSQL & " OR inGrupoUnidadeGestora LIKE '(" & Val(glfmskcdUG.Text) & ")')"
                glbSQL = glbSQL & " AND GrupoUnidadeGestora.cdGrupoUnidadeGestora = CodigoAplicacao.cdGrupoUnidadeGestora) ) )"
                glbSQL = glbSQL & " ORDER BY cdAplicacao"

                frmConsultaTabela.Width = 8000
                sugConsultaTabela(glbSQL)
            Else
                glbWhere = glbWhere & " idAplicacao = 1"
                funConsultaTabela("CodigoAplicacao", True)
            End If

            ' glbItemSelect is non-empty only when the user picked a row in the lookup.
            If glbItemSelect <> "" Then
                glfmskCodigoAplicacao.Text = CStr(glbItemSelect)
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                supVoltaCampo(glfmskCodigoAplicacao)
                SendKeys("{TAB}", False)
            End If
            ClickButton_cdAplicacao = True
        Catch excSystem As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
            ClickButton_cdAplicacao = False
        End Try
    End Function

    ''' <summary>
    ''' Opens the funding-source lookup. glbWhere starts with "WHERE 1=1" so every filter can be
    ''' appended as an AND clause. Always returns True.
    ''' </summary>
    Private Function ClickButton_CdFonteRecurso() As Boolean
        glbWhere = " WHERE 1=1 "

        If glbUsaAudesp Then
            ' The glbUsaAudesp path limits codes to 1..8 from exercise 2018 and to 1..7 before it,
            ' which are the same ranges LostFocus_cdFonteRecurso enforces.
            If glbExercicio >= 2018 Then
                glbWhere = glbWhere & " AND (cdFonteRecurso BETWEEN 1 AND 8) "
            Else
                glbWhere = glbWhere & " AND (cdFonteRecurso BETWEEN 1 AND 7) "
            End If
        Else
            ' Without glbUsaAudesp, the restriction service adds SQL for the current nature id;
            ' the id is 0 when no nature has been chosen yet.
            glbWhere = glbWhere & ObterSqlComRestricoes(glfIdNAturezaReceita)
        End If

        funConsultaTabela("FonteRecurso", True)
        If glbItemSelect <> "" Then
            glfMskCdFonteRecurso.Text = CStr(glbItemSelect)
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If

        ClickButton_CdFonteRecurso = True

    End Function

    ''' <summary>
    ''' Opens a single-selection nature lookup dated at the vigencia reference date, but only after
    ''' the revenue code is filled (it returns False otherwise). A pick writes the unmasked code
    ''' into the category field and stores the nature id.
    ''' </summary>
    Private Function ClickButton_idNaturezaReceita() As Boolean
        Dim intNivel As Short


        Dim objConsulta As clsConsulta
        Try
            If supCampoPreenchido(glfmskcdReceita) Then
                objConsulta = New clsConsulta

                objConsulta.Tipo = enuTipoConsulta.NaturezaReceita
                objConsulta.DataVigencia = glfBDVigNaturezaReceita.Dados(PPANaturezaReceitaVigencia.DtReferencia).AsString
                objConsulta.SelecaoMultipla = False
                If objConsulta.Consultar(0) Then

                    glftxtcdCatEconomica.Text = supTiraMascara(objConsulta.Registros("cdNaturezaReceita").AsString, intNivel)
                    Me.glfIdNAturezaReceita = objConsulta.Registros("idNaturezaReceita").AsInteger
                    glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                    SendKeys("{TAB}", False)
                End If

                objConsulta = Nothing
                ClickButton_idNaturezaReceita = True
            Else
                ClickButton_idNaturezaReceita = False
            End If
        Catch excSystem As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
            ClickButton_idNaturezaReceita = False
        End Try

    End Function

    Public ReadOnly Property DetalhamentoObrigatorio() As Boolean
        Get
            Return funValidaUtilizacaoDFFuncionalidade()
        End Get
    End Property

    Public ReadOnly Property FRObrigatorio() As Boolean
        Get
            Return funValidaObrigatoriedadeFRFuncionalidade()
        End Get
    End Property

    ''' <summary>
    ''' Checks that every parent level of the typed nature is registered, from the level just above
    ''' the nature's own level up to level 1. On the first miss it shows the parent code, returns
    ''' focus to the category field and returns False. Any exception also yields False.
    ''' </summary>
    Private Function funNivelSuperiorCadastrado() As Boolean
        Dim strNaturezaNivelSuperior As String = ""
        Dim intCont As Short
        Dim intNivel As Short
        Dim intMaiorNivelDisponivel As Short
        Dim sbrSQL As New System.Text.StringBuilder
        funNivelSuperiorCadastrado = False

        Try
            ' Reads NrNivel for the nature already loaded in glfBDNaturezaReceita, so it relies on
            ' LostFocus_idNaturezaReceita having loaded it first.
            glfNaturezaReceitaVigencia.BDNatReceitaNiveis.CarregaRegistro(PPANaturezaReceitaNivel.idNaturezaReceitaNivel & "=" & glfBDNaturezaReceita.Dados(PPANaturezaReceita.idNaturezaReceitaNivel).AsInteger, True, False)
            intMaiorNivelDisponivel = glfNaturezaReceitaVigencia.BDNatReceitaNiveis.Dados(PPANaturezaReceitaNivel.NrNivel).AsInteger
            ' Each pass appends to sbrSQL a TOP 1 query that keeps levels 1..intNivel of the typed
            ' code and requires 0 for the deeper levels up to glfMaiorNivel, then runs the builder
            ' text through supExisteSQL. For example, with intNivel 2 and glfMaiorNivel 4 the pass
            ' appends level1 = typed, level2 = typed, level3 = 0 and level4 = 0.
            For intNivel = intMaiorNivelDisponivel - 1 To 1 Step -1
                sbrSQL.AppendLine("SELECT TOP 1 cdnaturezaReceita FROM PPANaturezaReceita ")
                sbrSQL.AppendLine(" WHERE dbo.funRetornaNivel(cdnaturezaReceita, 1) = " & funRetornaNivel(glftxtcdCatEconomica.Text, 1))
                For intCont = 2 To glfMaiorNivel
                    If intNivel >= intCont Then
                        sbrSQL.AppendLine(" AND dbo.funRetornaNivel(cdnaturezaReceita, " & intCont & ") = " & funRetornaNivel(glftxtcdCatEconomica.Text, intCont) & Space(1))
                    Else
                        sbrSQL.AppendLine(" AND dbo.funRetornaNivel(cdnaturezaReceita, " & intCont & ") = 0 ")
                    End If
                Next intCont
                If Not supExisteSQL(sbrSQL.ToString, 0, glbDataBasePAODBC) Then
                    strNaturezaNivelSuperior = ""
                    ' The message code joins levels 1 to intMaiorNivelDisponivel-1 of the typed
                    ' code and formats them with the vigencia mask.
                    For intCont = 1 To intMaiorNivelDisponivel - 1
                        strNaturezaNivelSuperior = strNaturezaNivelSuperior & funRetornaNivel(glftxtcdCatEconomica.Text, intCont)
                    Next intCont
                    strNaturezaNivelSuperior = glfNaturezaReceitaVigencia.EditaFormataConteudoMascara(strNaturezaNivelSuperior)
                    supSMsgBox("M1098 - Não existe cadastrado este nível superior no cadastro da categoria econômica " & strNaturezaNivelSuperior & "!", vbOKOnly + vbExclamation)
                    supVoltaCampo(glftxtcdCatEconomica)
                    If glfInUsaRelacionamentos Then
                        glfSSTab1.Tab = 0
                    End If
                    funNivelSuperiorCadastrado = False
                    Exit Function
                End If
            Next
            funNivelSuperiorCadastrado = True
        Catch excSystem As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Answers from UtilizaDetalhamentoFuncionalidade, which DetalhamentoObrigatorio exposes; the
    ''' mandatory check is the next function.
    ''' </summary>
    Private Function funValidaUtilizacaoDFFuncionalidade() As Boolean
        Return glfParametrosMovimento.UtilizaDetalhamentoFuncionalidade(FUNCIONALIDADE_RECEITA)
    End Function

    ''' <summary>
    ''' When true, LostFocus_cdAplicacao requires the application or detail field to be filled.
    ''' </summary>
    Private Function funValidaObrigatoriedadeDFFuncionalidade() As Boolean
        Return glfParametrosMovimento.DetalhamentoObrigatoriaFuncionalidade(FUNCIONALIDADE_RECEITA)
    End Function

    ''' <summary>
    ''' When true, LostFocus_cdFonteRecurso requires a numeric source, with zero accepted according
    ''' to fugExisteFonteRecursoZero.
    ''' </summary>
    Private Function funValidaObrigatoriedadeFRFuncionalidade() As Boolean
        Return glfParametrosMovimento.FonteObrigatoriaFuncionalidade(FUNCIONALIDADE_RECEITA)
    End Function


    ''' <summary>
    ''' Removes the dots from the masked text, converts the rest to a number and looks up its id.
    ''' For example "1.10.00" becomes 11000 before the lookup.
    ''' </summary>
    Public ReadOnly Property idCodigoAplicacao() As Integer
        Get
            Return fugRetornaidCdAplicacao(CInt(Val(Replace(glfmskCodigoAplicacao.Text, ".", ""))), 0)
        End Get
    End Property

    Public Property IdReceitaCadastrada As Boolean
        Get
            Return glfIdContaCadastrada
        End Get
        Set(ByVal Value As Boolean)
            glfIdContaCadastrada = Value
        End Set
    End Property

    Public Property NatReceitaAnt As clsNaturezaReceita
        Get
            Return glfNaturezaReceitaAnterior
        End Get
        Set(ByVal Value As clsNaturezaReceita)
            glfNaturezaReceitaAnterior = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs the source checks in order and stops at the first failure, returning False and normally
    ''' returning focus to a field: mandatory value, glbUsaAudesp range, the "PR" duplicate check,
    ''' registered and active source, duplicate fine/interest type, and the nature/source
    ''' restriction.
    ''' </summary>
    Private Function LostFocus_cdFonteRecurso() As Boolean
        Dim objFonteRecurso As clsPPAFonteRecurso
        Dim strMsgRetorno As String = ""

        LostFocus_cdFonteRecurso = True
        Try
            If Not supValidaCampo(glfMskCdFonteRecurso) Then
                LostFocus_cdFonteRecurso = False
                Exit Function
            End If
            If funValidaObrigatoriedadeFRFuncionalidade() Then
                If Not supNumericoPreenchido(glfMskCdFonteRecurso, fugExisteFonteRecursoZero) Then
                    LostFocus_cdFonteRecurso = False
                    Exit Function
                End If
            End If
            ' Range rule for glbUsaAudesp from exercise 2007: in exercise 2019 code 8 passes,
            ' while in exercise 2017 code 8 fails with the "1 a 7" message.
            If glbUsaAudesp AndAlso glbExercicio >= 2007 Then
                Dim blnValida As Boolean
                If glbExercicio >= 2018 Then
                    blnValida = (Val(glfMskCdFonteRecurso.Text) >= 1 AndAlso Val(glfMskCdFonteRecurso.Text) <= 8)
                    strMsgRetorno = "Código da fonte de recursos deverá ser de 1 a 8 para o exercício de "
                Else
                    blnValida = (Val(glfMskCdFonteRecurso.Text) >= 1 AndAlso Val(glfMskCdFonteRecurso.Text) <= 7)
                    strMsgRetorno = "Código da fonte de recursos deverá ser de 1 a 7 para o exercício de "
                End If

                If Not blnValida Then
                    supSMsgBox(strMsgRetorno & glbExercicio & ".", vbExclamation)
                    supVoltaCampo(glfMskCdFonteRecurso)
                    If glfInUsaRelacionamentos Then
                        glfSSTab1.Tab = 0
                    End If

                    LostFocus_cdFonteRecurso = False
                    Exit Function
                End If
            End If

            ' From movement year 2009 with glbUFPrefeitura "PR", another revenue with the same
            ' unit, nature and source is refused.
            If glbUFPrefeitura = "PR" AndAlso VariaveisGlobais.glbDtMovimento.Year >= 2009 Then
                If Not funVerificaReceita_PR() Then
                    supVoltaCampo(glfMskCdFonteRecurso)
                    LostFocus_cdFonteRecurso = False
                    Exit Function
                End If
            End If

            ' Turns an empty or zero entry into "0" so that the lookup below and the later CInt
            ' conversion receive a digit string.
            If Val(glfMskCdFonteRecurso.Text) = 0 Then
                glfMskCdFonteRecurso.Text = "0"
            End If

            objFonteRecurso = New clsPPAFonteRecurso()
            ' Loads the source valid at the movement date; an empty description afterwards means
            ' the code is not registered.
            objFonteRecurso.CarregaFonteVigenciaMovimento(Val(glfMskCdFonteRecurso.Text))

            glfMskCdFonteRecurso.Description = objFonteRecurso.dsFonteRecurso
            If glfMskCdFonteRecurso.Description = "" Then
                supSMsgBox("Fonte de recurso não cadastrada!", vbExclamation)
                supVoltaCampo(glfMskCdFonteRecurso)
                LostFocus_cdFonteRecurso = False
                Exit Function
            End If
            ' A nonzero idSituacao is treated as an inactive source.
            If objFonteRecurso.idSituacao Then
                objFonteRecurso = Nothing
                supSMsgBox("Fonte de recurso inativa!", vbExclamation)
                supVoltaCampo(glfMskCdFonteRecurso)
                LostFocus_cdFonteRecurso = False
                Exit Function
            End If

            ' When application codes are off, the duplicate fine/interest check runs here with
            ' application id 0. Otherwise LostFocus_cdAplicacao runs it with the real id.
            If Not glfParametrosMovimento.UtilizaCodigoAplicacao Then
                If funReceitaMultaJurosDuplicados(glfmskcdUG.Text, Me.glftxtcdCatEconomica.Text, Me.glfMskCdFonteRecurso.Text, 0, "", True, True) Then
                    supVoltaCampo(Me.glftxtcdCatEconomica)
                    Return False
                End If
            End If


            objFonteRecurso = Nothing
            ' Final check against the nature/source restriction service; the service fills the
            ' message.
            If Not Me.ValidarNaturezaReceitaFR(Me.glfIdNAturezaReceita, CInt(Me.glfMskCdFonteRecurso.Text), strMsgRetorno) Then
                supSMsgBox(strMsgRetorno, vbExclamation)
                supVoltaCampo(Me.glfMskCdFonteRecurso)
                Return False
            End If
        Catch excSystem As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Function

    ''' <summary>
    ''' Validates the application code or source-detail field and returns False at the first
    ''' failure. It checks the mandatory value, then the blocked prefixes, then the application-code
    ''' rules, the "SC" duplicate check and the duplicate fine/interest type.
    ''' </summary>
    Private Function LostFocus_cdAplicacao() As Boolean
        Dim sFonteRecursos As String
        Dim intIdContaAplicacao As Short
        Dim strMsgRetorno As String = ""

        LostFocus_cdAplicacao = True
        Try
            If Not supValidaCampo(glfmskCodigoAplicacao) Then
                LostFocus_cdAplicacao = False
                Exit Function
            End If
            ' Both modes call supNumericoPreenchido, but with a different second argument: True
            ' for application codes, fugExisteDetalhamentoFonteZero for source detailing.
            If funValidaObrigatoriedadeDFFuncionalidade() Then
                If glfParametrosMovimento.UtilizaCodigoAplicacao Then
                    If Not supNumericoPreenchido(glfmskCodigoAplicacao, True) Then
                        LostFocus_cdAplicacao = False
                        Exit Function
                    End If
                ElseIf glfParametrosMovimento.UtilizaDetalhamentoFR Then
                    If Not supNumericoPreenchido(glfmskCodigoAplicacao, fugExisteDetalhamentoFonteZero) Then
                        LostFocus_cdAplicacao = False
                        Exit Function
                    End If
                End If
            End If
            ' Codes starting with 264 or 265 are never accepted for a revenue; the lookup filters
            ' them out too.
            If Left(glfmskCodigoAplicacao.Text, 3) = "264" OrElse Left(glfmskCodigoAplicacao.Text, 3) = "265" Then
                supSMsgBox("Atenção. Esse código de aplicação não pode ser vinculado a uma receita.", vbExclamation)
                supVoltaCampo(glfmskCodigoAplicacao)
                LostFocus_cdAplicacao = False
                Exit Function
            End If

            If glfParametrosMovimento.UtilizaCodigoAplicacao AndAlso Val(glbExercicio) >= 2010 Then
                ' A True result from funTrataLostFocusCdAplicacao means the shared handler
                ' rejected the value.
                If funTrataLostFocusCdAplicacao(glfmskCodigoAplicacao, Nothing, -1, -1, 0, 0, False, False) Then
                    If glfInUsaRelacionamentos Then
                        glfSSTab1.Tab = 0
                    End If
                    LostFocus_cdAplicacao = False
                    Exit Function
                End If

                ' sFonteRecursos is the unmasked code. When it is 100 or more, starts with 200,
                ' 300, 400, 500, 600, or with 100 (except where glbUFPrefeitura is "ES"), and
                ' every digit after the first three is zero, it is refused. For example "2000000"
                ' is refused, "2000001" passes, and "1000000" passes only for "ES".
                sFonteRecursos = supTiraMascara(glfmskCodigoAplicacao.Text, intIdContaAplicacao)
                If Val(sFonteRecursos) >= 100 AndAlso ((Left(sFonteRecursos, 3) = "100" AndAlso glbUFPrefeitura <> "ES") OrElse Left(sFonteRecursos, 3) = "200" OrElse Left(sFonteRecursos, 3) = "300" OrElse Left(sFonteRecursos, 3) = "400" OrElse Left(sFonteRecursos, 3) = "500" OrElse Left(sFonteRecursos, 3) = "600") Then
                    If Val(Right(sFonteRecursos, Len(sFonteRecursos) - 3)) = 0 Then
                        supSMsgBox("M1030 - Código de Aplicação não poder ser utilizado!", vbExclamation)
                        supVoltaCampo(glfmskCodigoAplicacao)
                        LostFocus_cdAplicacao = False
                        Exit Function
                    End If
                End If
                ' The unit must be allowed to use this code; funValidaUGCodigoAplicacao is asked
                ' to show its own message.
                If Not funValidaUGCodigoAplicacao(CInt(Val(glfmskcdUG.Text)), Val(sFonteRecursos), True) Then
                    supVoltaCampo(glfmskCodigoAplicacao)
                    LostFocus_cdAplicacao = False
                    Exit Function
                End If
            Else
                If funTrataLostFocusCdAplicacao(glfmskCodigoAplicacao, Nothing, -1, -1, 0, 0, False, False) Then
                    If glfInUsaRelacionamentos Then
                        glfSSTab1.Tab = 0
                    End If
                    LostFocus_cdAplicacao = False
                    Exit Function
                End If
            End If

            ' With glbUFPrefeitura "SC", both the duplicate check and the parent/child category
            ' check must pass.
            If glbUFPrefeitura = "SC" AndAlso Not funVerificaReceita_SC() Then
                supVoltaCampo(glfmskCodigoAplicacao)
                LostFocus_cdAplicacao = False
                Exit Function
            End If

            ' Unlike the call in LostFocus_cdFonteRecurso, this one passes the resolved
            ' application id.
            If funReceitaMultaJurosDuplicados(glfmskcdUG.Text, Me.glftxtcdCatEconomica.Text, Me.glfMskCdFonteRecurso.Text, Me.idCodigoAplicacao, "", True, True) Then
                supVoltaCampo(Me.glftxtcdCatEconomica)
                Return False
            End If
        Catch excSystem As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
            LostFocus_cdAplicacao = False
        End Try
    End Function

    ''' <summary>
    ''' Returns False when the query cannot be built or another revenue (different cdReceita)
    ''' already has the same unit, nature, source and application. With no such row it also rejects
    ''' when funExisteCategoriaSuperiorInferior finds a revenue in a related category.
    ''' </summary>
    Public Function funVerificaReceita_SC() As Boolean
        Dim rstDados As VBLibrary.DAORecordset = Nothing

        If Not supCreateRecordset("SELECT * FROM Receita " & _
                              " WHERE cdUnidadeGestora = " & Val(glfmskcdUG.Text) & _
                              " AND idNaturezaReceita = " & Val(BDNaturezaReceita.Dados(PPANaturezaReceita.idNaturezaReceita).AsString) & _
                              " AND cdFonteRecurso = " & Val(glfMskCdFonteRecurso.Text) & _
                              " AND cdAplicacao = " & fugRetornaidCdAplicacao(CInt(Val(glfmskCodigoAplicacao.Text)), 0) & _
                              " AND cdReceita <> " & Val(glfmskcdReceita.Text), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot0, glbPlataforma, rstDados) Then
            funVerificaReceita_SC = False
        Else
            If rstDados.EOF Then
                rstDados.Close()
                funVerificaReceita_SC = Not funExisteCategoriaSuperiorInferior()
            Else
                supSMsgBox("Já existe uma Receita " & rstDados("cdReceita").Value & " cadastrada para esta Categoria Econômica/Unidade Gestora/Fonte de Recurso.", vbExclamation)
                rstDados.Close()
                funVerificaReceita_SC = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True (block) when another revenue uses one of the parent natures, or one of the
    ''' natures listed by ObjNegNaturezaReceita(0), whose match the message calls more detailed. The
    ''' two queries run in that order, and an exception returns False.
    ''' </summary>
    Public Function funExisteCategoriaSuperiorInferior() As Boolean
        Dim nrm As SULibrary.clsContainer
        Dim recNaturezas As SULibrary.clsContainer
        Dim strNaturezas As String
        Dim strSql As String
        Dim rstRegistro As New RecordSetFinanceira

        Try
            'CATEGORIAS SUPERIORES
            recNaturezas = ObjNegNaturezaReceita.NaturezaReceitaPai(0)
            If recNaturezas.Count > 0 Then
                ' The ids are joined into a comma list for the IN clause, e.g. ids 10 and 11 give
                ' "IN (10,11)".
                strNaturezas = recNaturezas(PPANaturezaReceita.idNaturezaReceita).Join(",")
                recNaturezas = Nothing
                rstRegistro = New RecordSetFinanceira
                strSql = "SELECT TOP 1 Receita.cdReceita FROM Receita "
                strSql = strSql & " WHERE IdNaturezaReceita in (" & strNaturezas & ") "
                strSql = strSql & " AND cdReceita <> " & Val(glfmskcdReceita.Text)
                rstRegistro.ExecSQL(strSql, enuBancoFinanceira.Orcamento)
                If Not rstRegistro.EOF Then
                    supSMsgBox("Já existe uma Receita " & rstRegistro("cdReceita") & " cadastrada em Categoria Econômica superior (pai). Cadastramento não permitido.", vbExclamation)
                    rstRegistro = Nothing
                    Return True
                End If
            End If
            recNaturezas = Nothing

            nrm = ObjNegNaturezaReceita(0)
            If nrm.Count > 0 Then
                strNaturezas = nrm(PPANaturezaReceita.idNaturezaReceita).Join(",")

                nrm = Nothing
                strSql = "SELECT TOP 1 Receita.cdReceita FROM Receita "
                strSql = strSql & " WHERE IdNaturezaReceita in (" & strNaturezas & ") "
                strSql = strSql & " AND cdReceita <> " & Val(glfmskcdReceita.Text)
                rstRegistro = New RecordSetFinanceira
                rstRegistro.ExecSQL(strSql, enuBancoFinanceira.Orcamento)
                If Not rstRegistro.EOF Then
                    supSMsgBox("Já existe uma Receita " & rstRegistro("cdReceita") & " cadastrada em uma Natureza mais detalhada. Cadastramento não permitido!", vbExclamation)
                    rstRegistro = Nothing
                    Return True
                End If
            End If
            rstRegistro = Nothing
            Return False
        Catch excSystem As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns True when no other revenue shares this unit, nature and source; the application code
    ''' is not compared here.
    ''' </summary>
    Private Function funVerificaReceita_PR() As Boolean
        Dim rstDados As New RecordSetFinanceira
        funVerificaReceita_PR = False

        SULibrary.modSULIB.glbSQL = "SELECT * FROM Receita "
        SULibrary.modSULIB.glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(glfmskcdUG.Text)
        SULibrary.modSULIB.glbSQL = glbSQL & " AND idNaturezaReceita = " & BDNaturezaReceita.Dados(PPANaturezaReceita.idNaturezaReceita).AsString
        SULibrary.modSULIB.glbSQL = glbSQL & " AND cdFonteRecurso = " & Val(glfMskCdFonteRecurso.Text)
        SULibrary.modSULIB.glbSQL = glbSQL & " AND cdReceita <> " & Val(glfmskcdReceita.Text)

        rstDados.ExecSQL(SULibrary.modSULIB.glbSQL, enuBancoFinanceira.Orcamento)
        If Not rstDados.EOF Then
            supSMsgBox("Já existe a Receita " & rstDados("cdReceita") & " cadastrada para esta Categoria Econômica/Unidade Gestora/Fonte de Recurso.", vbExclamation)
            rstDados = Nothing
            Return False
        End If
        rstDados = Nothing

        Return True
    End Function

    ''' <summary>
    ''' Validates the typed nature code and loads it. The method formats the code, checks the rules
    ''' that apply only to "PR" and to deductions, and confirms the nature exists and is active and
    ''' analytical. It then checks its parent levels, sets the reducer combo and guards a change of
    ''' a linked nature. It returns True only when all steps pass.
    ''' </summary>
    Private Function LostFocus_idNaturezaReceita() As Boolean
        Dim intNivel As Short
        Dim objPPANaturezaReceita As NaturezaReceitaSistemaSrv


        LostFocus_idNaturezaReceita = False

        If Not PermitirValidarExclusaoNaturezaDesativada AndAlso Not SULibrary.modSULIB.supValidaCampo(glftxtcdCatEconomica) Then
            glftxtcdCatEconomica.Text = SULibrary.modSULIB.supEditaMascara(glftxtcdCatEconomica.Text, glfMascaraReceita)
            Return False
        End If

        On Error GoTo Trata_Erro

        If Not SULibrary.modSULIB.supCampoPreenchido(glftxtcdCatEconomica) Then
            Exit Function
        End If
        If Not SULibrary.modSULIB.supCampoPreenchido(glfmskcdReceita) Then
            Exit Function
        End If
        If Not SULibrary.modSULIB.supNumericoPreenchido(glftxtcdCatEconomica, False) Then
            If glfInUsaRelacionamentos Then
                glfSSTab1.Tab = 0
            End If
            Exit Function
        End If

        glftxtcdCatEconomica.Text = Me.glfNaturezaReceitaVigencia.EditaFormataConteudoMascara(glftxtcdCatEconomica.Text)
        SULibrary.modSULIB.supTiraMascara(glftxtcdCatEconomica.Text, intNivel)

        If Not SULibrary.modSULIB.supCampoPreenchido(glftxtcdCatEconomica) Then
            If glfInUsaRelacionamentos Then
                glfSSTab1.Tab = 0
            End If
            Exit Function
        End If

        ' With glbUFPrefeitura "PR", movement year 2004 or later, an approved budget and an
        ' existing record, the first three levels cannot change. For example, going from 1.1.2… to
        ' 1.1.3… differs at level 3, so the previous code is written back.
        If glbUFPrefeitura = "PR" AndAlso Year(VariaveisGlobais.glbDtMovimento) >= 2004 AndAlso funOrcamentoAprovado() AndAlso glfIdContaCadastrada Then
            If (funRetornaNivel(glfBDNaturezaReceitaAnterior.Dados(PPANaturezaReceita.cdNaturezaReceita).AsString, 1) <> funRetornaNivel(Me.glftxtcdCatEconomica.Text, 1)) OrElse (funRetornaNivel(glfBDNaturezaReceitaAnterior.Dados(PPANaturezaReceita.cdNaturezaReceita).AsString, 2) <> funRetornaNivel(Me.glftxtcdCatEconomica.Text, 2)) OrElse (funRetornaNivel(glfBDNaturezaReceitaAnterior.Dados(PPANaturezaReceita.cdNaturezaReceita).AsString, 3) <> funRetornaNivel(Me.glftxtcdCatEconomica.Text, 3)) Then
                supSMsgBox("M9999 - Orçamento já aprovado não permite alterar os 3 primeiros níveis da Categoria Econômica!", vbExclamation)
                glftxtcdCatEconomica.Text = glfBDNaturezaReceitaAnterior.Dados(PPANaturezaReceita.cdNaturezaReceita).AsString
                supVoltaCampo(glftxtcdCatEconomica)
                If glfInUsaRelacionamentos Then
                    glfSSTab1.Tab = 0
                End If
                Exit Function
            End If
        End If
        If Not glfIdContaCadastrada AndAlso glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
            If CInt(funRetornaNivel(Me.glftxtcdCatEconomica.Text, 1)) = 9 AndAlso Mid(Me.glftxtcdCatEconomica.Text, 1, 7) <> "9.9.9.0" Then
                supSMsgBox("Natureza Inválida com parâmetro de Dedução da Receita setado como utiliza Portaria Conjunta 2/2007!", vbExclamation)
                supVoltaCampo(glftxtcdCatEconomica)
                If glfInUsaRelacionamentos Then
                    glfSSTab1.Tab = 0
                End If
                Exit Function
            End If
        End If

        'CARREGA A DESCRIÇÃO DA NATUREZA DA RECEITA
        glfNaturezaReceita.CarregaNaturezaReceita(VBLibrary.VB6SpecialMethods.ByVal6(glftxtcdCatEconomica.Text), True, 0, #12/30/1899#, False)
        If glfBDNaturezaReceita.Dados.Count = 0 Then
            supSMsgBox("M1031 - Natureza da Receita não cadastrada!", vbExclamation)
            supVoltaCampo(glftxtcdCatEconomica)
            glfIdNAturezaReceita = 0
            If glfInUsaRelacionamentos Then
                glfSSTab1.Tab = 0
            End If
            Exit Function
        Else
            glfIdNAturezaReceita = glfBDNaturezaReceita.Dados("idNaturezaReceita").AsInteger
        End If

        ' The occurrence at 31/12 of the exercise is reloaded when the code changed, when the
        ' constructor flag is on, or for a new record. No row means the nature is unregistered or
        ' inactive.
        If glfBDNaturezaReceitaAnterior.Dados(PPANaturezaReceita.cdNaturezaReceita).AsString <> glftxtcdCatEconomica.Text OrElse PermitirValidarExclusaoNaturezaDesativada OrElse Not glfIdContaCadastrada Then
            glfNaturezaReceita.CarregaOcorrenciaData("31/12/" & glbExercicio, False, False)
            If glfNaturezaReceita.OcorrenciaObjBD.Dados.Count = 0 Then
                supSMsgBox("Natureza da Receita não cadastrada ou a mesma encontra-se inativa.", vbExclamation)
                supVoltaCampo(glftxtcdCatEconomica)
                glfIdNAturezaReceita = 0
                If glfInUsaRelacionamentos Then
                    glfSSTab1.Tab = 0
                End If
                Exit Function
            End If
        End If

        ' Only natures whose occurrence idTipo is 0 are accepted; the description shown comes from
        ' that occurrence.
        If glfNaturezaReceita.OcorrenciaObjBD.Dados(PPANaturezaReceitaOcorrencia.idTipo).AsInteger <> 0 Then
            supSMsgBox("Natureza de Receita deve ser analítica.", vbExclamation)
            supVoltaCampo(glftxtcdCatEconomica)
            If glfInUsaRelacionamentos Then
                glfSSTab1.Tab = 0
            End If
            Exit Function
        Else
            'ANALÍTICA
            glftxtcdCatEconomica.Description = glfNaturezaReceita.OcorrenciaObjBD.Dados(PPANaturezaReceitaOcorrencia.dsNaturezaReceita).AsString
        End If

        ' Natures whose level 1 is 9 skip the parent-level check.
        If funRetornaNivel(Me.glftxtcdCatEconomica.Text, 1) <> 9 Then
            If Not funNivelSuperiorCadastrado() Then
                Exit Function
            End If
        End If

        ' The reducer combo gets index 1 only for a level-1 digit of 9 when deductions are not
        ' used, and index 0 in every other case.
        If funRetornaNivel(Me.glftxtcdCatEconomica.Text, 1) = 9 AndAlso glbidDeducaoReceita = enuidDeducaoReceita.enuNaoUtilizaDeducaoReceita Then
            glfCboContaRedutora.ListIndex = 1
        Else
            glfCboContaRedutora.ListIndex = 0
        End If

        objPPANaturezaReceita = New NaturezaReceitaSistemaSrv
        ' A changed code is refused when the service reports that this revenue has a related
        ' nature and is also the last linked revenue.
        If glfBDNaturezaReceitaAnterior.Dados(PPANaturezaReceita.cdNaturezaReceita).AsString <> glftxtcdCatEconomica.Text Then
            If objPPANaturezaReceita.naturezaReceitaRelacionada(CInt(Me.glfmskcdReceita.Text)) AndAlso objPPANaturezaReceita.ultimaReceitaVinculada(CInt(Me.glfmskcdReceita.Text)) Then
                supSMsgBox("Não é possível alterar a natureza da receita, pois a mesma possui relacionamento com as naturezas de receitas do SIOPE.", vbExclamation)
                supVoltaCampo(glftxtcdCatEconomica)
                Return False
            End If
        End If

        Return True

Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Resume
    End Function

    ''' <summary>
    ''' True when no revenue with this code exists in this unit; it also returns False when the
    ''' recordset cannot be created, and the Finally block closes the recordset either way.
    ''' </summary>
    Private Function NaoExisteUGReceita() As Boolean
        Dim rst As VBLibrary.DAORecordset = Nothing

        glbSQL = "SELECT CDRECEITA CONTADOR FROM RECEITA  " &
                 " WHERE CDRECEITA = " & Val(glfmskcdReceita.Text) &
                 " AND CDUNIDADEGESTORA = " & Val(glfmskcdUG.Text)

        Try

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot0, glbPlataforma, rst) Then
                Return False
            Else
                Return rst.EOF
            End If
        Finally
            If rst IsNot Nothing Then
                rst.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Returns True when the record must not be saved because a revenue of the same unit, levels
    ''' 1–6, source and application already uses a conflicting level-7 type. Before exercise 2019,
    ''' and for level-7 digits 0, 1, 3 and 9, it returns False without querying.
    ''' </summary>
    Public Function funReceitaMultaJurosDuplicados(parcdUnidadeGestora As Short, _
                                                   parcdNaturezaReceita As String, _
                                                   parcdFonteRecurso As Integer, _
                                                   paridCodigoAplicacao As Integer, _
                                                   Optional ByRef parMensagemErro As String = "", _
                                                   Optional parMostraMsg As Boolean = True, _
                                                   Optional parMostraReceita As Boolean = True) As Boolean
        Dim rstRegistro As VBLibrary.DAORecordset = Nothing

        If glbExercicio < 2019 OrElse funRetornaNivel(parcdNaturezaReceita, 7) = 0 OrElse _
                funRetornaNivel(parcdNaturezaReceita, 7) = 1 OrElse _
                funRetornaNivel(parcdNaturezaReceita, 7) = 3 OrElse _
                funRetornaNivel(parcdNaturezaReceita, 7) = 9 Then
            Return False
        End If

        glbSQL = "SELECT cdReceita, cdNaturezaReceita FROM RECEITA INNER JOIN DATAVIEW_NATUREZA_RECEITA "
        glbSQL = glbSQL & " ON RECEITA.IDNATUREZARECEITA = DATAVIEW_NATUREZA_RECEITA.IDNATUREZARECEITA"
        glbSQL = glbSQL & " WHERE CDUNIDADEGESTORA = " & parcdUnidadeGestora
        glbSQL = glbSQL & " AND CDCATEGORIANIVEL1 = " & funRetornaNivel(parcdNaturezaReceita, 1)
        glbSQL = glbSQL & " AND CDCATEGORIANIVEL2 = " & funRetornaNivel(parcdNaturezaReceita, 2)
        glbSQL = glbSQL & " AND CDCATEGORIANIVEL3 = " & funRetornaNivel(parcdNaturezaReceita, 3)
        glbSQL = glbSQL & " AND CDCATEGORIANIVEL4 = " & funRetornaNivel(parcdNaturezaReceita, 4)
        glbSQL = glbSQL & " AND CDCATEGORIANIVEL5 = " & funRetornaNivel(parcdNaturezaReceita, 5)
        glbSQL = glbSQL & " AND CDCATEGORIANIVEL6 = " & funRetornaNivel(parcdNaturezaReceita, 6)


        ' Conflicts are paired both ways: type 2 looks for 5 or 6, type 4 looks for 7 or 8, types
        ' TP5_Multas and TP6_JurosMora look for 2, and any other type looks for 4. For example,
        ' typing …2 finds an existing …5 with the same levels 1–6, source and application.
        If funRetornaNivel(parcdNaturezaReceita, 7) = 2 Then
            glbSQL = glbSQL & " AND CDCATEGORIANIVEL7 IN (5,6)"
        ElseIf funRetornaNivel(parcdNaturezaReceita, 7) = 4 Then
            glbSQL = glbSQL & " AND CDCATEGORIANIVEL7 IN (7,8)"
        ElseIf funRetornaNivel(parcdNaturezaReceita, 7) = enuTipoReceita.TP5_Multas OrElse funRetornaNivel(parcdNaturezaReceita, 7) = enuTipoReceita.TP6_JurosMora Then
            glbSQL = glbSQL & " AND CDCATEGORIANIVEL7 = 2 "
        Else
            glbSQL = glbSQL & " AND CDCATEGORIANIVEL7 = 4"
        End If

        glbSQL = glbSQL & " AND CDFONTERECURSO = " & parcdFonteRecurso
        glbSQL = glbSQL & " AND CDAPLICACAO = " & paridCodigoAplicacao

        ' If the recordset cannot be created the check does not block.
        If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot0, glbPlataforma, rstRegistro) Then
            Return False
        End If

        If Not rstRegistro.EOF Then
            ' When glbBloqueiaReceitaMultaJurosDuplicados is set, a conflict always blocks, and
            ' parMostraReceita chooses whether the message names the revenue code. Otherwise the
            ' user is asked to confirm: "No" blocks and clears the message, while "Yes", or
            ' parMostraMsg False, falls through to return False.
            If (glbBloqueiaReceitaMultaJurosDuplicados = True) Then
                'MENSAGEM DE BLOQUEIO
                'Inclusão em 01/04/2020 conforme Portaria Interministerial SOF/STN nº 01/2018
                If parMostraReceita Then
                    parMensagemErro = "Este cadastro não pode ser realizado, pois a Receita " & rstRegistro("cdReceita").Value & " - " & rstRegistro("cdNaturezaReceita").Value & " está utilizando o Tipo de Receita " & glfTipoReceita(funRetornaNivel(rstRegistro("cdNaturezaReceita").Value, 7)) & "." & vbCrLf & vbCrLf
                Else
                    parMensagemErro = "Este cadastro não pode ser realizado, pois a Natureza da Receita " & rstRegistro("cdNaturezaReceita").Value & " está utilizando o Tipo de Receita " & glfTipoReceita(funRetornaNivel(rstRegistro("cdNaturezaReceita").Value, 7)) & "." & vbCrLf & vbCrLf
                End If
                ' The explanatory paragraph depends on the found record's type: types 2, 5 and 6
                ' get the fine/interest text, any other type gets the overdue-debt text.
                If funRetornaNivel(rstRegistro("cdNaturezaReceita").Value, 7) = enuTipoReceita.TP2_MultaJurosMora OrElse funRetornaNivel(rstRegistro("cdNaturezaReceita").Value, 7) = enuTipoReceita.TP5_Multas OrElse funRetornaNivel(rstRegistro("cdNaturezaReceita").Value, 7) = enuTipoReceita.TP6_JurosMora Then
                    parMensagemErro = parMensagemErro & "Conforme Portaria Interministerial SOF/STN nº 01/2018, as entidades públicas que utilizarem os Tipos de Receita 5–Multas e 6-Juros de Mora não podem utilizar o Tipo de Receita 2-Multas e Juros de Mora."
                Else
                    parMensagemErro = parMensagemErro & "Conforme Portaria Interministerial SOF/STN nº 01/2018, as entidades públicas que utilizarem os Tipos de Receita 7–Multas da Dívida Ativa e 8-Juros de Mora da Dívida Ativa não podem utilizar o Tipo de Receita 4–Multas e Juros de Mora – Dívida Ativa."
                End If

                'MENSAGEM DE RETORNO COM BLOQUEIO
                If parMostraMsg Then supSMsgBox(parMensagemErro, vbExclamation)
                rstRegistro.Close()
                Return True
            Else
                'MENSAGEM DE OPÇÃO SIM / NAO
                If parMostraMsg Then
                    'Inclusão em 01/04/2020 conforme Portaria Interministerial SOF/STN nº 01/2018
                    parMensagemErro = "Já existe a Receita " & rstRegistro("cdReceita").Value & " - " & rstRegistro("cdNaturezaReceita").Value & " que está utilizando o Tipo de Receita " & glfTipoReceita(funRetornaNivel(rstRegistro("cdNaturezaReceita").Value, 7)) & "." & vbCrLf & vbCrLf
                    If funRetornaNivel(rstRegistro("cdNaturezaReceita").Value, 7) = enuTipoReceita.TP2_MultaJurosMora OrElse funRetornaNivel(rstRegistro("cdNaturezaReceita").Value, 7) = enuTipoReceita.TP5_Multas OrElse funRetornaNivel(rstRegistro("cdNaturezaReceita").Value, 7) = enuTipoReceita.TP6_JurosMora Then
                        parMensagemErro = parMensagemErro & "Conforme Portaria Interministerial SOF/STN nº 01/2018, as entidades públicas que utilizarem os Tipos de Receita 5–Multas e 6-Juros de Mora não podem utilizar o Tipo de Receita 2-Multas e Juros de Mora."
                    Else
                        parMensagemErro = parMensagemErro & "Conforme Portaria Interministerial SOF/STN nº 01/2018, as entidades públicas que utilizarem os Tipos de Receita 7–Multas da Dívida Ativa e 8-Juros de Mora da Dívida Ativa não podem utilizar o Tipo de Receita 4–Multas e Juros de Mora – Dívida Ativa."
                    End If

                    If supFMsgBox(parMensagemErro & vbNewLine & vbNewLine & _
                                  "Deseja continuar?", vbYesNo + vbQuestion + vbDefaultButton2, 0) = vbNo Then
                        parMensagemErro = ""
                        rstRegistro.Close()
                        Return True
                    End If
                End If
            End If
        End If

        If rstRegistro IsNot Nothing Then
            rstRegistro.Close()
        End If

        Return False
    End Function
    ''' <summary>
    ''' The mask chosen for the application or detail field in subConfiguraControles; it stays empty
    ''' when detailing is off.
    ''' </summary>
    Public ReadOnly Property MascaraDetalhamentoCA() As String
        Get
            Return glfMascaraCodigoAplicacao
        End Get
    End Property

    'PROPRIEDADES ACESSÍVEIS A OUTROS OBJETOS DE NEGÓCIO
    Public Property ObjNegNaturezaReceita() As clsNaturezaReceita
        Get
            Return glfNaturezaReceita
        End Get
        Set(ByVal RHS As clsNaturezaReceita)
            glfNaturezaReceita = RHS
        End Set
    End Property

    ''' <summary>
    ''' Most controls are keyed by TabReceita field names; the category field, tab control, button
    ''' bar and reducer combo are keyed by their control names.
    ''' </summary>
    Private Sub subAssociaObjetos()

        glfmskcdUG = glfObjetosVinculados.Objeto(TabReceita.cdUnidadeGestora)
        glfmskcdReceita = glfObjetosVinculados.Objeto(TabReceita.cdReceita)
        glftxtcdCatEconomica = glfObjetosVinculados.Objeto("txtcdCatEconomica")
        glfMskCdFonteRecurso = glfObjetosVinculados.Objeto(TabReceita.cdFonteRecurso)
        glfmskCodigoAplicacao = glfObjetosVinculados.Objeto(TabReceita.cdAplicacao)
        glfSSTab1 = glfObjetosVinculados.Objeto("SSTab1")
        glfBarraBotoes = glfObjetosVinculados.Objeto("sbbButtonBar")
        glfCboContaRedutora = glfObjetosVinculados.Objeto("cboContaRedutora")

    End Sub

    ''' <summary>
    ''' Sets the source mask. It shows the application field only when detailing is used, and sets
    ''' its caption and MaxLength from the application-code mask or the source-detail mask.
    ''' MaxLength is the mask length, so the mask characters count toward it.
    ''' </summary>
    Private Sub subConfiguraControles()
        Try

            Me.glfMskCdFonteRecurso.Mask = Me.glfParametrosMovimento.MascaraFonteRecursos
            If glfParametrosMovimento.UtilizaDetalhamentoFuncionalidade(FUNCIONALIDADE_RECEITA) Then
                Me.glfmskCodigoAplicacao.Visible = True
                If Me.glfParametrosMovimento.UtilizaCodigoAplicacao Then
                    Me.glfMascaraCodigoAplicacao = Me.glfParametrosMovimento.MascaraCodigoAplicacao
                    Me.glfmskCodigoAplicacao.MaxLength = Len(Me.glfParametrosMovimento.MascaraCodigoAplicacao)
                    Me.glfmskCodigoAplicacao.Caption = "Código de Aplicação:"
                ElseIf glfParametrosMovimento.UtilizaDetalhamentoFR Then
                    Me.glfMascaraCodigoAplicacao = Me.glfParametrosMovimento.MascaraDetalhamentoFR
                    Me.glfmskCodigoAplicacao.MaxLength = Len(Me.glfParametrosMovimento.MascaraDetalhamentoFR)
                    Me.glfmskCodigoAplicacao.Caption = "Detalhamento da Fonte:"
                End If
            Else
                Me.glfmskCodigoAplicacao.Visible = False
            End If
        Catch excSystem As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' GeraId False means the key comes from the unit and revenue fields the user enters, not from
    ''' a generated id.
    ''' </summary>
    Private Sub subInicializarBD(ByVal parDataBase As enuBancoFinanceira)
        glfServicosDB.Inicializar("Receita", parDataBase, TipoParametro.Orcamento)
        glfServicosDB.CamposChave = "cdUnidadeGestora,cdReceita"
        glfServicosDB.GeraId = False
    End Sub

    Private Sub subLimpaCamposVinculados()

        Me.subLimpaCampo(TabReceita.cdUnidadeGestora)
        Me.subLimpaCampo(TabReceita.cdReceita)
        Me.subLimpaCampo("txtcdCatEconomica")
        Me.subLimpaCampo(TabReceita.cdFonteRecurso)
        Me.subLimpaCampo(TabReceita.cdAplicacao)

    End Sub

    ''' <summary>
    ''' Clears a mask control's text or unchecks a checkbox; other control types are left unchanged.
    ''' </summary>
    Private Sub subLimpaCampo(ByVal parCampo As String)
        Dim objObjeto As Object

        objObjeto = glfObjetosVinculados.Objeto(parCampo)
        If TypeOf objObjeto Is SUControls.SUMask Then
            CType(objObjeto, SUControls.SUMask).Text = ""
        ElseIf TypeOf objObjeto Is VBLibrary.VB6CheckBox Then
            objObjeto.Value = vbUnchecked
        End If
    End Sub

    ''' <summary>
    ''' Reads the blocked-month row with dtMesMovimento 0 for the creation unit. The budget counts
    ''' as approved only when idMesBloqueado is 2; a missing row or a failed query gives False.
    ''' </summary>
    Private Function funOrcamentoAprovado() As Boolean
        Dim rstDados As VBLibrary.DAORecordset = Nothing
        funOrcamentoAprovado = False

        glbSQL = "Select idMesBloqueado from MovimentoBloqueado"
        glbSQL = glbSQL & " WHERE cdunidadeGestora = " & Val(glbCdUgCriacao)
        glbSQL = glbSQL & " And dtMesMovimento = 0"
        Try
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot0, glbPlataforma, rstDados) Then
                funOrcamentoAprovado = False
            Else
                If Not rstDados.EOF Then
                    If rstDados("idMesBloqueado").Value = 2 Then
                        funOrcamentoAprovado = True
                    Else
                        funOrcamentoAprovado = False
                    End If
                End If
            End If
        Finally
            If rstDados IsNot Nothing Then
                rstDados.Close()
            End If
        End Try

    End Function

    Public WriteOnly Property UGRPPS As Boolean
        Set(ByVal Value As Boolean)
            glfUGRPPS = Value
        End Set
    End Property

    Public ReadOnly Property VigNatReceita() As clsNaturezaRecVigencia
        Get
            Return Me.glfNaturezaReceitaVigencia
        End Get
    End Property

    Public Property NoLock As Boolean Implements IContainerObjeto.NoLock
        Get
            Return glfNoLock
        End Get
        Set(ByVal Value As Boolean)
            glfNoLock = Value
        End Set
    End Property

#End Region

#Region " Métodos Interface Container de Objetos "

    Private Function AntesExcluir() As Boolean Implements IContainerObjeto.AntesExcluir
        AntesExcluir = True
    End Function

    Private Function AntesGravar() As Boolean Implements IContainerObjeto.AntesGravar
        AntesGravar = True
    End Function

    Private Function ValidarDadosObrigatorio(ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.ValidarDadosObrigatorio
        ValidarDadosObrigatorio = True
    End Function

    ''' <summary>
    ''' The controls must be fetched before subConfiguraControles writes masks and captions to them.
    ''' </summary>
    Private Sub AssociaObjetosVinculados() Implements IContainerObjeto.AssociaObjetosVinculados
        Me.subAssociaObjetos()
        Me.subConfiguraControles()
    End Sub

    ''' <summary>
    ''' The NoLock flag selects the lock-free select service; the result is whether the selection
    ''' with parWhere succeeded.
    ''' </summary>
    Private Function CarregaRegistro(ByRef parWhere As String) As Boolean Implements IContainerObjeto.CarregaRegistro
        Dim lngQuantReg As Integer
        If glfNoLock Then
            Me.glfServicosDB.Servico = enumContainerDBServico.enuSelectNoLock
        Else
            Me.glfServicosDB.Servico = enumContainerDBServico.enuSelect
        End If

        If Not Me.glfServicosDB.Selecionar(parWhere, "") Then
            CarregaRegistro = False
        Else
            lngQuantReg = Me.glfServicosDB.Data.Count
            CarregaRegistro = True
        End If
    End Function

    ''' <summary>
    ''' Routes a lookup button by field name; the idNaturezaReceita key opens the category lookup.
    ''' </summary>
    Private Function ClickButton(ByRef parCampo As String) As Boolean Implements IContainerObjeto.ClickButton
        ClickButton = True
        Select Case parCampo
            Case TabReceita.idNaturezaReceita
                Me.ClickButton_idNaturezaReceita()
            Case TabReceita.cdFonteRecurso
                Me.ClickButton_CdFonteRecurso()
            Case TabReceita.cdAplicacao
                Me.ClickButton_cdAplicacao()
        End Select

    End Function

    Private Function Consulta(ByRef parWhere As String) As Boolean Implements IContainerObjeto.Consulta
        Consulta = True
    End Function

    Private ReadOnly Property Container() As SULibrary.clsContainer Implements IContainerObjeto.Container
        Get
            Container = Me.glfServicosDB.Data
        End Get
    End Property

    Private ReadOnly Property DataView() As SULibrary.clsGridData Implements IContainerObjeto.DataView
        Get
            Dim objgdtGridData As SULibrary.clsGridData
            Return objgdtGridData
        End Get
    End Property

    Private Function DepoisExcluir() As Boolean Implements IContainerObjeto.DepoisExcluir
        DepoisExcluir = True
    End Function

    Private Function DepoisGravar(ByVal parValidarDados As Boolean, ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.DepoisGravar
        DepoisGravar = True
    End Function

    ''' <summary>
    ''' On KeyPress in the nature field, it strips the mask and zeroes KeyAscii for codes outside
    ''' 48..58, except backspace (8). It also blocks further keys once the raw text is as long as
    ''' the unmasked mask and nothing is selected. For example, with an 8-digit mask, 8 typed digits
    ''' and no selection, pressing "5" is discarded.
    ''' </summary>
    Private Function Evento(ByRef parCampo As String, ByRef parTipoEvento As enuTipoEvento, Optional ByRef parParametros As SULibrary.clsContainer = Nothing) As Boolean Implements IContainerObjeto.Evento

        Dim intNivel As Short


        Evento = False
        Try

            Select Case parTipoEvento
                Case enuTipoEvento.enuTEKeyPress
                    If parCampo = TabReceita.idNaturezaReceita Then
                        Me.glftxtcdCatEconomica.Text = supTiraMascara(Me.glftxtcdCatEconomica.Text, intNivel)

                        If parParametros("KeyAscii").AsInteger < 48 OrElse parParametros("KeyAscii").AsInteger > 58 Then
                            If parParametros("KeyAscii").AsInteger <> 8 Then
                                parParametros("KeyAscii").AsInteger = 0
                            End If
                        End If
                        If Len(Trim(Me.glftxtcdCatEconomica.Text)) = Len(supTiraMascara(Me.glfMascaraReceita, intNivel)) AndAlso Me.glftxtcdCatEconomica.TextBox.SelLength = 0 AndAlso parParametros("KeyAscii").AsInteger <> 8 Then
                            parParametros("KeyAscii").AsInteger = 0
                        End If
                    End If
                Case enuTipoEvento.enuTEKeyDown
                Case enuTipoEvento.enuTEGotFocus
                    ' GotFocus shows raw digits for editing; LostFocus_idNaturezaReceita puts the
                    ' mask back.
                    If parCampo = TabReceita.idNaturezaReceita Then
                        Me.glftxtcdCatEconomica.Text = supTiraMascara(Me.glftxtcdCatEconomica.Text, intNivel)
                    End If
            End Select
            Evento = True
        Catch excSystem As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Function

    Private Function Exclui(ByVal parWhere As String, ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.Exclui
        Exclui = True
    End Function

    ''' <summary>
    ''' Releases the data and nature references; the object cannot be used afterwards without a new
    ''' Inicializar.
    ''' </summary>
    Private Sub Finalizar() Implements IContainerObjeto.Finalizar
        glfServicosDB = Nothing
        glfObjetosVinculados = Nothing
        glfNaturezaReceitaVigencia = Nothing
        glfBDVigNaturezaReceita = Nothing
        glfNaturezaReceitaAnterior = Nothing
        glfBDNaturezaReceitaAnterior = Nothing
        glfNaturezaReceita = Nothing
        glfBDNaturezaReceita = Nothing
        glfParametrosMovimento = Nothing

    End Sub

    ''' <summary>
    ''' The order matters. The vigencia must be loaded for 01/01 of the exercise before the nature's
    ''' vigencia record is fetched by the id read from glfBDVigNaturezaReceita. The mask and highest
    ''' level are read from that loaded vigencia.
    ''' </summary>
    Private Sub Inicializar(ByRef parDataBase As enuBancoFinanceira) Implements IContainerObjeto.Inicializar
        Try
            Me.subInicializarBD(parDataBase)
            Me.glfInUsaRelacionamentos = Year(VariaveisGlobais.glbDtMovimento) >= 2009
            glfParametrosMovimento = New clsParametrosPL
            Me.glfParametrosMovimento.CarregaVigencia("01/01/" & glbExercicio)

            glfNaturezaReceitaAnterior = New clsNaturezaReceita
            glfBDNaturezaReceitaAnterior = New clsObjBancoDados
            Me.glfBDNaturezaReceitaAnterior.Inicializar(Me.glfNaturezaReceitaAnterior, enuBancoFinanceira.Pessoal)
            Me.glfBDNaturezaReceitaAnterior.Dados.Insert()

            'VIGENCIA DA NATUREZA DE RECEITAS - A PARTIR DE 2009
            Me.glfNaturezaReceitaVigencia = New clsNaturezaRecVigencia
            glfBDVigNaturezaReceita = New clsObjBancoDados
            Me.glfBDVigNaturezaReceita.Inicializar(Me.glfNaturezaReceitaVigencia, enuBancoFinanceira.Pessoal)
            glfNaturezaReceita = New clsNaturezaReceita

            'NATUREZA DA RECEITA
            glfBDNaturezaReceita = New clsObjBancoDados
            Me.glfBDNaturezaReceita.Inicializar(Me.glfNaturezaReceita, enuBancoFinanceira.Pessoal)
            Me.glfNaturezaReceitaVigencia.CarregaVigenciaData("01/01/" & glbExercicio)
            Me.glfNaturezaReceita.VigenciaBDNaturezaReceita.CarregaRegistro(PPANaturezaReceitaVigencia.idNaturezaReceitaVigencia & " = " & Me.glfBDVigNaturezaReceita.Dados(PPANaturezaReceitaVigencia.idNaturezaReceitaVigencia).AsString, True, False)
            glfMascaraReceita = Me.glfNaturezaReceitaVigencia.funRetornaMascaraEdicao
            glfIdContaCadastrada = False
            Me.glfMaiorNivel = Me.glfNaturezaReceitaVigencia.NaturezaReceitaNiveis.funNrMaiorNivel

        Catch excSystem As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the bound controls and deletes all rows of the data container.
    ''' </summary>
    Private Function Limpa() As Boolean Implements IContainerObjeto.Limpa
        subLimpaCamposVinculados()
        glfServicosDB.Data.DeleteAll()
        Limpa = True
    End Function

    ''' <summary>
    ''' Returns the handler's result for the three validated fields, and False for any other field
    ''' name.
    ''' </summary>
    Private Function LostFocus(ByRef parCampo As String) As Boolean Implements IContainerObjeto.LostFocus
        LostFocus = False

        Select Case parCampo
            Case TabReceita.idNaturezaReceita
                LostFocus = Me.LostFocus_idNaturezaReceita()
            Case TabReceita.cdFonteRecurso
                LostFocus = Me.LostFocus_cdFonteRecurso()
            Case TabReceita.cdAplicacao
                LostFocus = Me.LostFocus_cdAplicacao()
        End Select
    End Function

    Private ReadOnly Property ObjetosVinculados() As clsObjetosVinculados Implements IContainerObjeto.ObjetosVinculados
        Get
            ObjetosVinculados = Me.glfObjetosVinculados
        End Get
    End Property

    Private ReadOnly Property ServicoDB() As clsContainerDB Implements IContainerObjeto.ServicoDB
        Get
            ServicoDB = Me.glfServicosDB
        End Get
    End Property

    Private Function ValidarDados(ByVal parCancelarGravacao As Boolean, ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDados
        ValidarDados = True
    End Function

    Private Function ValidarDadosExclusao(ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosExclusao
        ValidarDadosExclusao = True
    End Function

    ''' <summary>
    ''' True when the revenue of this unit has any movement of type ConfirmacaoReceitaPrevista or
    ''' EstornoReceitaPrevista. A revenue code of 0, a failed query or an exception all give False.
    ''' </summary>
    Public Function funExisteMovimentoDeContabilizacao() As Boolean
        Dim rstMovimento As VBLibrary.DAORecordset = Nothing
        Dim strSql As String

        Try
            If Val(glfmskcdReceita.Text) = 0 Then
                funExisteMovimentoDeContabilizacao = False
                Exit Function
            End If

            strSql = ""
            strSql = strSql & " SELECT TOP 1 1 FROM MOVIMENTO "
            strSql = strSql & " WHERE cdTipoMovimento IN (" & TipoMovimento.ConfirmacaoReceitaPrevista & "," & TipoMovimento.EstornoReceitaPrevista & ")"
            strSql = strSql & "   AND cdReceita = " & Val(glfmskcdReceita.Text)
            strSql = strSql & "   AND cdUnidadeGestora = " & Val(glfmskcdUG.Text)

            If Not supConsultaSQL(strSql, 0, glbDatabaseMvtoODBC, rstMovimento) Then
                funExisteMovimentoDeContabilizacao = False
                Exit Function
            End If

            funExisteMovimentoDeContabilizacao = Not rstMovimento.EOF
        Catch excSystem As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
            funExisteMovimentoDeContabilizacao = False
        End Try
    End Function

    ''' <summary>
    ''' Delegates to the restriction service with the exercise and the PA ODBC database; the service
    ''' writes the reason into parMensagemErro.
    ''' </summary>
    Private Function ValidarNaturezaReceitaFR(ByVal parIdNaturezaReceitaPPA As Integer, ByVal parCdFonteRecurso As Integer, ByRef parMensagemErro As String) As Boolean
        Dim objService As INaturezaReceitaRestricaoFonteRecursoServico = New NaturezaReceitaRestricaoFonteRecursoServico(False)

        If Not objService.ValidarFonteRecurso(parIdNaturezaReceitaPPA, parCdFonteRecurso, glbExercicio, glbDataBasePAODBC, parMensagemErro) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Public form of the check that uses the nature id stored by the nature handlers.
    ''' </summary>
    Public Function ValidarNaturezaReceitaFR(ByVal parCdFonteRecurso As Integer, ByRef parMensagemErro As String) As Boolean
        Return Me.ValidarNaturezaReceitaFR(Me.glfIdNAturezaReceita, parCdFonteRecurso, parMensagemErro)
    End Function

    ''' <summary>
    ''' The returned text is appended directly after " WHERE 1=1 " in ClickButton_CdFonteRecurso.
    ''' </summary>
    Private Function ObterSqlComRestricoes(ByVal parIdNaturezaReceitaPPA As Integer) As String
        Dim objService As INaturezaReceitaRestricaoFonteRecursoServico = New NaturezaReceitaRestricaoFonteRecursoServico(False)
        Return objService.ObterSqlComRestricoes(parIdNaturezaReceitaPPA, glbExercicio, glbDataBasePAODBC)
    End Function

#End Region

End Class
