' Provides the lookup screens and record fetches that other forms use to pick or load financial
' codes. Interactive lookups share one pattern. They assign the glb* globals (connection, title,
' table, field list, return column, headers, widths, SQL), call subConsultaPadrao, treat a
' non-empty glbItemSelect as a user choice, and read the chosen key through supRetiraRetorno. The
' fetch functions build SQL and fill a new clsContainer through CarregaSQL against either the
' CP_COMUM or the CP_PRIVADA database. Fixed option lists are built in memory, and some lookups
' turn them into a UNION of constant SELECTs so the same screen can show them.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support

Partial Public Module modConsultas

    ''' <summary>
    ''' Opens the accounting-fact lookup over a fixed set of codes and returns the chosen code in
    ''' parRetorno. The return value is True only when the user picked a row.
    ''' </summary>
    Function fugConsultaFatoContabilAlteracaoOrcamentaria(ByRef parRetorno As Integer, paridEstorno As Integer) As Boolean

        Try
            ' The hourglass is restored in Finally, so the cursor is reset even if the lookup
            ' throws.
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' IIF in the query changes the label of a reversal row: a row with idEstorno other
            ' than 0 is shown as "Estorno de " followed by its name.
            Dim sql As String = "SELECT cdFatoContabil, IIF(idEstorno = 0, nmFatoContabil, 'Estorno de ' + nmFatoContabil) as nmFatoContabil, nmGrupo"

            ' These globals configure the shared lookup screen, so they must all be assigned
            ' before subConsultaPadrao is called.
            glbNomeDatabase = ""
            glbConnect = glbDataBasePAODBC.Connect
            glbTituloConsulta = "Fato Contábil"
            glbNomeTabela = "PPAFatoContabil"
            glbCampo = "cdFatoContabil @nmFatoContabil nmGrupo"
            glbRetorno = "cdFatoContabil"

            sql = sql & "  FROM PPAFatoContabil"
            ' Only the codes listed here can be selected, and they appear in ascending code order.
            sql = sql & " WHERE cdFatoContabil IN (41, 42, 19, 20, 21, 22, 17, 18, 25, 26, 75, 76)"
            sql = sql & " ORDER by cdFatoContabil"
            glbSQL = sql
            glbNomeColunas = "[Código] [Descrição] [Grupo]"
            glbTamanhoColunas = "7 40 40"
            subConsultaPadrao(glbSQL)

            If glbItemSelect <> "" Then
                ' Val parses the leading numeric text of the chosen key; text with no number gives
                ' 0.
                parRetorno = Val(supRetiraRetorno)
                Return True
            Else
                Return False
            End If

        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
            ' Clearing the selection in Finally keeps a stale choice from making the next lookup
            ' look successful, on both the normal and the exception path.
            glbItemSelect = VB6VariantMethods.Null6
        End Try

    End Function

    ''' <summary>
    ''' Loads the fact row that matches both the code and the reversal flag. The container is empty
    ''' when no row has that pair.
    ''' </summary>
    Function fugRetornaFatoContabil(parcdFatoContabil As Integer, paridEstorno As Integer) As clsContainer

        Dim pcoContainer As New clsContainer
        Dim sql As String

        sql = "SELECT cdFatoContabil, nmFatoContabil, nmGrupo"
        sql = sql & "  FROM PPAFatoContabil"
        sql = sql & " WHERE cdFatoContabil = " & parcdFatoContabil
        sql = sql & "   AND idEstorno = " & paridEstorno

        CarregaSQL(sql, pcoContainer, enuBancoFinanceira.CP_COMUM)

        Return pcoContainer

    End Function

    ''' <summary>
    ''' Loads the standardized entry version in force on parDtVigencia for one idLancamento.
    ''' </summary>
    Function fugRetornaLancamentoPadronizado(paridLancamento As Integer, parDtVigencia As Date) As clsContainer

        Dim pcoContainer As New clsContainer
        Dim sql As String

        sql = "SELECT B.idLancamento, B.dsLancamento, B.dtVigencia"
        ' The derived table keeps, for each entry, the latest dtVigencia on or before the given
        ' date. For example, with versions at T1 < T2 and a reference date between them, T1 is
        ' chosen.
        sql = sql & "  FROM ( SELECT UG.idLancamento , MAX ( UG.dtVigencia ) dtVigencia"
        sql = sql & "           FROM PPALancamentoPadronizado UG WHERE UG.dtVigencia <= " & funSQLAjustaData(parDtVigencia)
        sql = sql & "          GROUP BY UG.idLancamento ) A"
        sql = sql & " INNER JOIN PPALancamentoPadronizado B ON A.idLancamento = B.idLancamento "
        sql = sql & "   AND A.dtVigencia = B.dtVigencia "
        sql = sql & "   AND A.idLancamento = " & paridLancamento
        ' The situation filter runs after the latest version has been picked. If that version's
        ' idSituacao is not 0, nothing is returned, even when an older version is active.
        sql = sql & " WHERE B.idSituacao = 0"
        sql = sql & " ORDER BY B.dsLancamento"

        CarregaSQL(sql, pcoContainer, enuBancoFinanceira.CP_COMUM)

        Return pcoContainer

    End Function

    ''' <summary>
    ''' Opens the agreement-type lookup on the movement database, ordered by name. It returns the
    ''' chosen code and True, or False when nothing was picked.
    ''' </summary>
    Function fugConsultaTipoConvenio(ByRef parRetorno As Integer) As Boolean

        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbTituloConsulta = "Tipo de Convênio"
            glbNomeTabela = ""
            glbNomeColunas = "[Código] [Nome]"
            glbCampo = "[cdTipoConvenio] [nmTipoConvenio]"
            glbRetorno = "cdTipoConvenio"
            glbTamanhoColunas = "16 40"
            glbSQL = "SELECT cdTipoConvenio, nmTipoConvenio FROM TipoConvenio "
            glbSQL = glbSQL & " ORDER BY nmTipoConvenio"
            subConsultaPadrao(glbSQL)

            If glbItemSelect <> "" Then
                parRetorno = Val(supRetiraRetorno)
                Return True
            Else
                Return False
            End If

        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
            glbItemSelect = VB6VariantMethods.Null6
        End Try

    End Function

    ''' <summary>
    ''' Runs the generic typed lookup for creditor-institution types, filtered by parFiltro. On a
    ''' selection it copies the view model's Id into parRetorno.
    ''' </summary>
    Function fugConsultaTipoInstituicaoCredora(parFiltro As String, ByRef parRetorno As Integer) As Boolean

        Dim mTipoInstituicaoCredoraServico As TipoInstituicaoCredoraServico
        Dim mTipoInstituicaoCredoraViewModel As TipoInstituicaoCredoraViewModel

        Try
            ' Cria instància para manipulação do serviço
            mTipoInstituicaoCredoraServico = New TipoInstituicaoCredoraServico()
            mTipoInstituicaoCredoraViewModel = New TipoInstituicaoCredoraViewModel()

            ' fugExecutaTelaConsulta fills the view model passed in and returns whether a row was
            ' confirmed. The view model must exist before the call.
            If PesquisaTabela.fugExecutaTelaConsulta(Of TipoInstituicaoCredoraViewModel)(mTipoInstituicaoCredoraServico.ObterParametroConsulta(parFiltro, glbDataBasePAODBC),
                                                             mTipoInstituicaoCredoraViewModel) Then
                parRetorno = mTipoInstituicaoCredoraViewModel.Id
                fugConsultaTipoInstituicaoCredora = True
            Else
                fugConsultaTipoInstituicaoCredora = False
            End If

        Catch ex As Exception
            ' Any exception is shown as a translated critical message and reported as "no
            ' selection". The mouse pointer is not touched here.
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)
            fugConsultaTipoInstituicaoCredora = False
        End Try

    End Function

    ''' <summary>
    ''' Fetches one agreement type by code from the private database. When parTodosRegistros is True
    ''' the WHERE clause is dropped, parTipoConvenio is ignored, and every type is returned sorted
    ''' by name.
    ''' </summary>
    Function fugRetornaTipoConvenio(parTipoConvenio As Integer, Optional parTodosRegistros As Boolean = False) As clsContainer

        Dim pcoContainer As New clsContainer
        Dim sql As String

        sql = "SELECT * FROM TipoConvenio"
        If Not parTodosRegistros Then
            sql = sql & " WHERE cdTipoConvenio = " & parTipoConvenio
        End If
        sql = sql & " ORDER BY nmTipoConvenio"

        CarregaSQL(sql, pcoContainer, enuBancoFinanceira.CP_PRIVADA)

        Return pcoContainer
    End Function

    ''' <summary>
    ''' Same lookup pattern as the agreement-type lookup, applied to contracting types. The cursor
    ''' and the selection are reset in Finally.
    ''' </summary>
    Function fugConsultaTipoContratacao(ByRef parRetorno As Integer) As Boolean
        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbTituloConsulta = "Tipo da Contratação"
            glbNomeTabela = ""
            glbNomeColunas = "[Código] [Nome]"
            glbCampo = "[cdTipoContratacao] [nmTipoContratacao]"
            glbRetorno = "cdTipoContratacao"
            glbTamanhoColunas = "16 40"
            glbSQL = "SELECT cdTipoContratacao, nmTipoContratacao FROM TipoContratacao "
            glbSQL = glbSQL & " ORDER BY nmTipoContratacao"
            subConsultaPadrao(glbSQL)

            If CBool(glbItemSelect <> "") Then
                parRetorno = Val(supRetiraRetorno)
                fugConsultaTipoContratacao = True
            Else
                fugConsultaTipoContratacao = False
            End If
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
            glbItemSelect = VB6VariantMethods.Null6
        End Try
    End Function

    ''' <summary>
    ''' Standard-history lookup that goes through supConsultaTabela2 rather than subConsultaPadrao.
    ''' Only codes below 400 are offered, sorted by description.
    ''' </summary>
    Function fugConsultaHistoricoPadrao(ByRef parcdHistoricoPadrao As Short) As Boolean

        Dim sql As String

        glbConnect = glbDataBaseCPODBC.Connect
        glbTituloConsulta = "Histórico Padrão"
        glbNomeTabela = "HistoricoPadrao"
        glbCampo = "cdHistoricoPadrao @dsHistoricoRelato"
        glbRetorno = "cdHistoricoPadrao"
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "7 55"

        sql = "SELECT cdHistoricoPadrao, dsHistoricoRelato FROM HistoricoPadrao WHERE cdHistoricoPadrao < 400 "
        sql = sql & " ORDER BY dsHistoricoRelato"
        supConsultaTabela2("", sql)
        If CBool(glbItemSelect <> "") Then
            ' The selection itself is converted to Short here, not the value from
            ' supRetiraRetorno. It is cleared only on this success path.
            parcdHistoricoPadrao = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            fugConsultaHistoricoPadrao = True
        Else
            fugConsultaHistoricoPadrao = False
        End If
    End Function

    Function fugRetornaTipoContratacao(parTipoContratacao As Integer, Optional parTodosRegistros As Boolean = False) As clsContainer
        Dim pcoContainer As New clsContainer
        Dim sql As String

        sql = "SELECT * FROM TipoContratacao"
        If Not parTodosRegistros Then
            sql = sql & " WHERE cdTipoContratacao = " & parTipoContratacao
        End If
        sql = sql & " ORDER BY nmTipoContratacao"

        CarregaSQL(sql, pcoContainer, enuBancoFinanceira.CP_PRIVADA)

        Return pcoContainer
    End Function

    ''' <summary>
    ''' Fetches the TCE checking-account row that matches both the code and the exact dtAlteracao
    ''' date given.
    ''' </summary>
    Function fugRetornaContaCorrenteTCE(parCdContaCorrenteTCE As Integer,
                                         pardtAlteracao As Date) As clsContainer

        Dim pcoContainer As New clsContainer
        Dim sql As String

        sql = "SELECT * FROM PPACC_TCE" &
              " WHERE cdContaCorrenteTCE = " & parCdContaCorrenteTCE &
                "   AND dtAlteracao = " & funSQLAjustaData(pardtAlteracao)

        CarregaSQL(sql, pcoContainer, enuBancoFinanceira.CP_COMUM)

        Return pcoContainer
    End Function

    ''' <summary>
    ''' Builds the source-system lookup from the in-memory enum list rather than from a table.
    ''' </summary>
    Function fugConsultaSistemaOrigem(ByRef parRetorno As Integer) As Boolean

        Dim sql As String
        Dim coConta As New clsContainer

        sql = ""

        ' Passing True returns every enum value, so the 1 has no effect on the rows.
        coConta = fugRetornaSistemaOrigem(1, True)
        Call coConta.MoveFirst()
        Do While Not coConta.EOF
            ' UNION is added only between terms. Two rows therefore give "SELECT 1 Valor, <desc>
            ' Descricao  UNION SELECT 2 Valor, <desc> Descricao".
            If Trim(sql) <> "" Then sql = sql & " UNION "
            sql = sql & "SELECT " &
                         coConta.FieldByName("Valor").AsString & " Valor, " &
                         funSQLAjustaString(coConta.FieldByName("Descricao").AsString) & " Descricao "
            Call coConta.MoveNext()
        Loop
        coConta = Nothing

        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = ""
        glbCampo = "@Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = "Sistema de Origem"
        glbSQL = sql

        glbNomeColunas = "[Valor] [Descrição]"
        glbTamanhoColunas = "7 40"
        subConsultaPadrao(glbSQL)
        ' When nothing is chosen, the function keeps its default False and parRetorno is left
        ' unchanged.
        If CBool(glbItemSelect <> "") Then
            parRetorno = Val(supRetiraRetorno)
            fugConsultaSistemaOrigem = True
            glbItemSelect = VB6VariantMethods.Null6
        End If
    End Function

    ''' <summary>
    ''' User lookup over the DATAVIEW_USUARIO view, ordered by user name. It returns the chosen user
    ''' code.
    ''' </summary>
    Function fugConsultaUsuarioSistema(ByRef parRetorno As Integer) As Boolean

        Dim sql As String

        sql = "SELECT cdUsuarioSistema, nmUsuarioSistema FROM DATAVIEW_USUARIO ORDER BY nmUsuarioSistema"

        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = ""
        glbCampo = "cdUsuarioSistema @nmUsuarioSistema"
        glbRetorno = "cdUsuarioSistema"

        glbTituloConsulta = "Usuário"
        glbNomeColunas = "[Código] [Usuário]"
        glbTamanhoColunas = "7 40"

        subConsultaPadrao(sql)
        If CBool(glbItemSelect <> "") Then
            parRetorno = Val(supRetiraRetorno)
            glbItemSelect = VB6VariantMethods.Null6
            fugConsultaUsuarioSistema = True
        Else
            fugConsultaUsuarioSistema = False
        End If
    End Function

    ''' <summary>
    ''' Delegates the complement-of-source lookup to ComplementoFonteServico.ConsultarMSC. A Nothing
    ''' result means no choice.
    ''' </summary>
    Function fugConsultaComplementoFonte(ByRef parRetorno As Integer) As Boolean

        Dim coComplementoFonteServico As ComplementoFonteServico
        Dim coComplementoFonteViewModel As ComplementoFonteViewModel

        coComplementoFonteServico = New ComplementoFonteServico()

        ' parRetorno is reset first, so callers read 0 when nothing is selected.
        parRetorno = 0

        coComplementoFonteViewModel = coComplementoFonteServico.ConsultarMSC(glbDataBasePAODBC)

        If coComplementoFonteViewModel IsNot Nothing Then
            parRetorno = coComplementoFonteViewModel.cdComplemento
            fugConsultaComplementoFonte = True
        Else
            fugConsultaComplementoFonte = False
        End If
    End Function
    ''' <summary>
    ''' Same pattern as fugConsultaComplementoFonte, but it uses the service's revenue variant,
    ''' ConsultarReceita.
    ''' </summary>
    Function fugConsultaComplementoFonteReceita(ByRef parRetorno As Integer) As Boolean

        Dim coComplementoFonteServico As ComplementoFonteServico
        Dim coComplementoFonteViewModel As ComplementoFonteViewModel

        coComplementoFonteServico = New ComplementoFonteServico()

        parRetorno = 0

        coComplementoFonteViewModel = coComplementoFonteServico.ConsultarReceita(glbDataBasePAODBC)

        If coComplementoFonteViewModel IsNot Nothing Then
            parRetorno = coComplementoFonteViewModel.cdComplemento
            fugConsultaComplementoFonteReceita = True
        Else
            fugConsultaComplementoFonteReceita = False
        End If
    End Function
    ''' <summary>
    ''' Same pattern as fugConsultaComplementoFonte, but it uses the service's expense variant,
    ''' ConsultarDespesa.
    ''' </summary>
    Function fugConsultaComplementoFonteDespesa(ByRef parRetorno As Integer) As Boolean

        Dim coComplementoFonteServico As ComplementoFonteServico
        Dim coComplementoFonteViewModel As ComplementoFonteViewModel

        coComplementoFonteServico = New ComplementoFonteServico()

        parRetorno = 0

        coComplementoFonteViewModel = coComplementoFonteServico.ConsultarDespesa(glbDataBasePAODBC)

        If coComplementoFonteViewModel IsNot Nothing Then
            parRetorno = coComplementoFonteViewModel.cdComplemento
            fugConsultaComplementoFonteDespesa = True
        Else
            fugConsultaComplementoFonteDespesa = False
        End If
    End Function

    ''' <summary>
    ''' Builds a Valor/Descricao container from enumSistemaOrigem, with descriptions taken from
    ''' EnumHelper.GetEnumDescription.
    ''' </summary>
    Function fugRetornaSistemaOrigem(ByVal parValor As Integer, Optional ByVal parTodosRegistros As Boolean = False) As clsContainer

        Dim pcoContainer As New clsContainer
        Dim sistemaOrigem As Array

        sistemaOrigem = System.[Enum].GetValues(GetType(enumSistemaOrigem))

        pcoContainer.AddField("Valor", enuContainerDataType.Integer)
        pcoContainer.AddField("Descricao", enuContainerDataType.String)

        For Each sistema As enumSistemaOrigem In sistemaOrigem

            ' A value is included when it equals parValor or when all records are requested. An
            ' unmatched parValor gives an empty container.
            If sistema = parValor OrElse parTodosRegistros Then
                pcoContainer.Insert()

                pcoContainer.FieldByName("Valor").AsInteger = sistema
                pcoContainer.FieldByName("Descricao").AsString = EnumHelper.GetEnumDescription(sistema)
            End If
        Next

        ' Rows are sorted by description, not by numeric value.
        pcoContainer.OrderBy("Descricao")

        Return pcoContainer
    End Function

    'retorna opções para onde achar a classificação
    Function fugConsultaClassificacao(ByVal parDescricao As String, ByRef parRetorno As Integer) As Boolean

        ' Offers the fixed ownership classification: 1 for Própria and 2 for Terceiros. The lookup
        ' title comes from the caller.
        Dim sql As String
        Dim parConsulta As String
        Dim R As Boolean

        parConsulta = ""
        R = False

        ' parConsulta is always empty here, so the query is just the two constant SELECTs joined
        ' by UNION.
        sql = parConsulta & "SELECT 1 Código , 'Própria' Classificação"
        sql = sql & " UNION "
        sql = sql & "SELECT 2 Código , 'Terceiros' Classificação"

        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = "SOMENTEPADRAO"
        glbCampo = "@Código Classificação"
        glbRetorno = "Código"
        glbTituloConsulta = parDescricao
        glbSQL = sql
        glbNomeColunas = "[Código] [Classificação]"
        glbTamanhoColunas = "7 30"
        subConsultaPadrao(glbSQL)
        If CBool(glbItemSelect <> "") Then
            parRetorno = Val(supRetiraRetorno)
            R = True
            glbItemSelect = VB6VariantMethods.Null6
        End If

        ' R stays False unless a row was chosen, so the result is False when the lookup is
        ' cancelled.
        fugConsultaClassificacao = R
    End Function

    'retorna tipo de ind. de superavit financeiro
    Function fugConsultaIndSuperavitFinanceiro(ByVal parDescricao As String, ByVal parDebito As Boolean, ByVal parRetencao As Boolean, ByRef parRetorno As String) As Boolean

        ' Offers the superávit indicator codes 'F' and 'P'. The returned code is a String, so Val
        ' is not applied.
        Dim sql As String
        Dim parConsulta As String
        Dim parLit1 As String
        Dim R As Boolean

        parConsulta = ""
        parLit1 = ""
        R = False

        If parDebito Then
            parLit1 = "Débito "
        Else
            parLit1 = "Crédito "
        End If

        ' The label prefix depends on the flags. With parRetencao set, the labels are plain
        ' "Financeiro" and "Permanente". Otherwise parDebito picks "Débito " or "Crédito ", giving
        ' for example "Débito Financeiro".
        sql = parConsulta & "SELECT 'F' Código , '" & If(parRetencao, "", parLit1) & "Financeiro' Indicador"
        sql = sql & " UNION "
        sql = sql & "SELECT 'P' Código , '" & If(parRetencao, "", parLit1) & "Permanente' Indicador"

        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = "SOMENTEPADRAO"
        glbCampo = "@Código Indicador"
        glbRetorno = "Código"
        glbTituloConsulta = parDescricao
        glbSQL = sql
        glbNomeColunas = "[Código] [Ind. de Superávit Financeiro]"
        glbTamanhoColunas = "7 30"
        subConsultaPadrao(glbSQL)
        If CBool(glbItemSelect <> "") Then
            parRetorno = supRetiraRetorno()
            R = True
            glbItemSelect = VB6VariantMethods.Null6
        End If

        fugConsultaIndSuperavitFinanceiro = R
    End Function

    ''' <summary>
    ''' Uses/does-not-use lookup built from fugRetornaUtiliza, turned into UNION SELECTs in the same
    ''' way as the source-system lookup.
    ''' </summary>
    Function fugConsultaUtiliza(ByVal parDescricao As String, ByRef parRetorno As Integer) As Boolean
        Dim parConsulta As String
        Dim coConta As New clsContainer

        parConsulta = ""

        ' Starting at 0 with all records requested yields 0 "Não Utiliza" and 1 "Utiliza".
        coConta = fugRetornaUtiliza(0, True)
        coConta.MoveFirst()
        Do While Not coConta.EOF
            If Trim(parConsulta) <> "" Then parConsulta = parConsulta & " UNION "
            parConsulta = parConsulta & "SELECT " & coConta.FieldByName("Valor").AsString & " Valor, " & funSQLAjustaString(coConta.FieldByName("Descricao").AsString) & " Descricao "
            coConta.MoveNext()
        Loop
        coConta = Nothing

        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = "SOMENTEPADRAO"
        glbCampo = "@Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = parDescricao
        glbSQL = parConsulta
        glbNomeColunas = "[Valor] [Descrição]"
        glbTamanhoColunas = "7 40"
        subConsultaPadrao(glbSQL)
        If CBool(glbItemSelect <> "") Then
            parRetorno = Val(supRetiraRetorno)
            fugConsultaUtiliza = True
            glbItemSelect = VB6VariantMethods.Null6
        End If
    End Function

    ''' <summary>
    ''' Returns the three revenue-origin options, 0, 1 and 2, in insertion order without sorting.
    ''' Both the description helper and the lookup rely on this list.
    ''' </summary>
    Function fugObterTodasOrigemArrecadacao() As clsContainer

        Dim pcoContainer As New clsContainer

        pcoContainer.AddField("Valor", enuContainerDataType.Integer)
        pcoContainer.AddField("Descricao", enuContainerDataType.String)

        pcoContainer.Insert()
        pcoContainer.FieldByName("Valor").AsInteger = 0
        pcoContainer.FieldByName("Descricao").AsString = "Não se Aplica"

        pcoContainer.Insert()
        pcoContainer.FieldByName("Valor").AsInteger = 1
        pcoContainer.FieldByName("Descricao").AsString = "Retenção Orçamentária"

        pcoContainer.Insert()
        pcoContainer.FieldByName("Valor").AsInteger = 2
        pcoContainer.FieldByName("Descricao").AsString = "Retenção Extraorçamentária"


        Return pcoContainer
    End Function

    ''' <summary>
    ''' Maps an origin value to its description through Locate. Any value outside 0–2, such as 3,
    ''' gives an empty string.
    ''' </summary>
    Function fugObterDescricaoOrigemArrecadacao(parValor As Integer) As String

        Dim pcoContainer As clsContainer

        pcoContainer = fugObterTodasOrigemArrecadacao()

        If pcoContainer.Locate("Valor", parValor) Then
            fugObterDescricaoOrigemArrecadacao = pcoContainer.FieldByName("Descricao").AsString
        Else
            fugObterDescricaoOrigemArrecadacao = ""
        End If
    End Function
    ''' <summary>
    ''' Revenue-origin lookup that turns the fixed option list into UNION SELECTs and returns the
    ''' chosen value.
    ''' </summary>
    Function fugConsultaOrigemArrecadacao(ByRef parRetorno As Integer) As Boolean

        Dim parConsulta As String
        Dim coConta As New clsContainer

        parConsulta = ""

        coConta = fugObterTodasOrigemArrecadacao()
        coConta.MoveFirst()
        Do While Not coConta.EOF
            ' Here the separator test uses Length instead of Trim. It has the same effect because
            ' every term starts with "SELECT".
            If parConsulta.Length > 0 Then parConsulta = parConsulta & " UNION "

            parConsulta = parConsulta &
                          "SELECT " &
                          coConta.FieldByName("Valor").AsString & " Valor, " &
                          funSQLAjustaString(coConta.FieldByName("Descricao").AsString) & " Descricao "

            coConta.MoveNext()
        Loop

        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = "SOMENTEPADRAO"
        glbCampo = "@Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = "Origem da Arrecadação"
        glbSQL = parConsulta
        glbNomeColunas = "[Valor] [Descrição]"
        glbTamanhoColunas = "7 40"
        subConsultaPadrao(glbSQL)
        If CBool(glbItemSelect <> "") Then
            parRetorno = Val(supRetiraRetorno)
            glbItemSelect = VB6VariantMethods.Null6
            fugConsultaOrigemArrecadacao = True
        Else
            fugConsultaOrigemArrecadacao = False
        End If
    End Function

    ''' <summary>
    ''' Builds the use-flag option rows by counting up from parValor until a value has no name.
    ''' </summary>
    Function fugRetornaUtiliza(ByVal parValor As Integer, Optional ByVal parTodosRegistros As Boolean = False) As clsContainer

        Dim pcoContainer As New clsContainer
        Dim sNome As String

        sNome = ""

        pcoContainer.AddField("Valor", enuContainerDataType.Integer)
        pcoContainer.AddField("Descricao", enuContainerDataType.String)

        ' With parTodosRegistros set, the loop continues upward. Starting at 0 gives two rows,
        ' starting at 1 gives only "Utiliza", and any other start gives an empty container.
        Do
            sNome = ""
            Select Case parValor
                Case 0 : sNome = "Não Utiliza"
                Case 1 : sNome = "Utiliza"
            End Select
            If sNome = "" Then Exit Do

            pcoContainer.Insert()
            pcoContainer.FieldByName("Valor").AsInteger = parValor
            pcoContainer.FieldByName("Descricao").AsString = sNome

            ' Sorting runs after each insert, so the rows end up ordered by description.
            pcoContainer.OrderBy("Descricao")

            If Not parTodosRegistros Then Exit Do

            parValor = parValor + 1
        Loop

        Return pcoContainer
    End Function

    ''' <summary>
    ''' Same counting pattern as fugRetornaUtiliza for the ownership classification. Only 1 and 2
    ''' have names, so a start of 0 returns nothing even when all records are requested.
    ''' </summary>
    Function fugRetornaClassificacao(ByVal parValor As Integer, Optional ByVal parTodosRegistros As Boolean = False) As clsContainer

        Dim pcoContainer As New clsContainer
        Dim sNome As String

        sNome = ""

        pcoContainer.AddField("Código", enuContainerDataType.Integer)
        pcoContainer.AddField("Classificação", enuContainerDataType.String)

        Do
            sNome = ""
            Select Case parValor
                Case 1 : sNome = "Própria"
                Case 2 : sNome = "Terceiros"
            End Select
            If sNome = "" Then Exit Do

            pcoContainer.Insert()
            pcoContainer.FieldByName("Código").AsInteger = parValor
            pcoContainer.FieldByName("Classificação").AsString = sNome

            pcoContainer.OrderBy("Código")

            If Not parTodosRegistros Then Exit Do

            parValor = parValor + 1
        Loop

        Return pcoContainer
    End Function

    ''' <summary>
    ''' Counts the listed entries whose version in force on parDtVigencia is active and has option
    ''' parOpcao configured. The count goes to parQuantidadeMarcada, and the function returns True
    ''' when it is above zero.
    ''' </summary>
    Function fugOpcaoMarcadaLCP(paridLancamentos As String, parDtVigencia As Date, parOpcao As enumTipoLancamentoPadronizado, Optional ByRef parQuantidadeMarcada As Short = 0) As Boolean


        Dim sql As String

        sql = "SELECT COUNT(1) Total FROM PPALancamentoPadronizado Lancto, PPALancamentoPadronizadoConfiguracoes Configuracao "
        sql = sql & " WHERE Lancto.idSituacao = 0 "
        sql = sql & "   AND Lancto.idLancamento = Configuracao.idLancamento"
        sql = sql & "   AND Lancto.dtVigencia = Configuracao.dtVigencia"
        ' paridLancamentos is inserted verbatim, so it must already be a comma-separated list of
        ' ids.
        sql = sql & "   AND Lancto.idLancamento IN (" & paridLancamentos & ") "
        sql = sql & "   AND Configuracao.idOpcao = " & parOpcao
        ' The correlated subquery pins each entry to its latest version on or before the date, and
        ' the configuration join uses that same version.
        sql = sql & "   AND Lancto.dtVigencia = (SELECT MAX(dtVigencia) dtVigencia FROM PPALancamentoPadronizado Lancto2 "
        sql = sql & "                             WHERE Lancto2.idLancamento = Lancto.idLancamento"
        sql = sql & "                               AND Lancto2.dtvigencia <= " & funSQLAjustaData_SQLSemConversao(parDtVigencia) & ")"


        parQuantidadeMarcada = supValorSQL(sql, , glbDataBasePAODBC, "TOTAL")

        Return If(parQuantidadeMarcada > 0, True, False)

    End Function

    ''' <summary>
    ''' Returns True when the number of listed entries whose in-force version is active equals
    ''' parQuantidadeSelecionada. For example, with three ids where one latest version is inactive,
    ''' the count is 2 and a quantity of 3 gives False.
    ''' </summary>
    Function fugTodosLCPAtivos(paridLancamentos As String, parDtVigencia As Date, parQuantidadeSelecionada As Short) As Boolean
        Return supValorSQL("SELECT COALESCE(COUNT(1),0) Total FROM PPALancamentoPadronizado Lancto" &
                   " WHERE Lancto.idSituacao = 0 " &
                   "   AND Lancto.idLancamento IN (" & paridLancamentos & ") " &
                   "   AND Lancto.dtVigencia = (SELECT MAX(dtVigencia) dtVigencia FROM PPALancamentoPadronizado Lancto2 " &
                   "                             WHERE Lancto2.idLancamento = Lancto.idLancamento" &
                   "                               AND Lancto2.dtvigencia <= " & funSQLAjustaData_SQLSemConversao(parDtVigencia) & ")", , glbDataBasePAODBC, "TOTAL") = parQuantidadeSelecionada


    End Function

End Module
