' Lookup dialogs and single-record fetchers for budget and banking codes: application codes, SIOPS
' natures, amendments, states, financial programming types, appropriation types, accounting rules,
' banks, agencies, and revenue/expense natures by validity date. Most dialog functions fill the
' shared glb* globals (connection, table, fields, titles, columns, widths, return field, SQL) and
' then call supConsultaTabela2 or subConsultaPadrao. They then read glbItemSelect and reset it to
' Null6, so the globals must be set before the dialog call. The fugRetorna* functions instead
' build a clsContainer holding the matching row, or no row. Nature lookups go through clsConsulta
' or the clsNaturezaReceita/clsNaturezaDespesa objects bound to the PA module, and always depend
' on a validity date.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.CP.Dominio
Imports Torravo.CP.clsFonteDespesa
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Dominio.Utils
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support

Partial Module modConsultas

#Region "Códigos Diversos da Tabela PPACodigoAplicacao"

    ''' <summary>
    ''' Consulta do Código de Aplicação
    ''' </summary>
    ''' <param name="parRetorno">Retorno: Valor selecionado</param>
    ''' <returns>True se selecionou uma opção na consulta ou false, caso contrário</returns>
    ''' <remarks></remarks>
    Public Function fugConsultaCodigoAplicacao(ByRef parRetorno As Integer, Optional ByRef parExercicio As Short = 0, Optional paridAplicacao As Short = -1, Optional parcdUG As Short = -1) As Boolean
        ' The SQL is built as text and also copied to glbSQL, so the dialog and any later reader
        ' of glbSQL see the same statement.
        Dim vsql As String

        ' parExercicio is ByRef, so when the caller passes 0 its own variable is overwritten with
        ' glbExercicio, not only the local filter.
        If parExercicio = 0 Then
            parExercicio = glbExercicio
        End If

        vsql = "SELECT cdAplicacao, idAplicacao, nmAplicacao" &
               " FROM " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao "
        vsql = vsql & " WHERE dtAnoExercicio = " & parExercicio

        ' The -1 default means no filter, and 0 or any negative value also skips it; only positive
        ' ids restrict the list to one idAplicacao.
        If paridAplicacao > 0 Then
            vsql = vsql & " AND idAplicacao = " & paridAplicacao
        End If

        ' Only rows with idSituacao 0 are offered, whatever the other filters.
        vsql = vsql & " AND idSituacao = " & 0

        'SP000078430
        If glbUsaAudesp AndAlso glbUFPrefeitura = "SP" AndAlso parcdUG <> -1 Then
            ' In Audesp/SP mode with a unit given, group 9999 rows are always kept; any other row
            ' is kept only when a GrupoUnidadeGestora with the same code lists parcdUG.
            vsql = vsql & "   AND (cdGrupoUnidadeGestora = 9999"
            vsql = vsql & "    OR (cdGrupoUnidadeGestora <> 9999"
            vsql = vsql & "   AND EXISTS (SELECT cdGrupoUnidadeGestora"
            ' The group table is read from a database named from ParametrosSistema.PrefixoSQL,
            ' "CPE" and ParametrosSistema.Exercicio, not from parExercicio.
            vsql = vsql & "                 FROM " & ParametrosSistema.PrefixoSQL & "CPE" & CStr(ParametrosSistema.Exercicio) & ".dbo.GrupoUnidadeGestora"
            ' The four LIKE patterns cover the unit in the middle, at the end, at the start, or
            ' alone in a parenthesised comma list. For parcdUG 5 they match "(3,5,7)", "(3,5)",
            ' "(5,7)" and "(5)", and the delimiters keep 5 from matching 15.
            vsql = vsql & "                WHERE (inGrupoUnidadeGestora LIKE '%," & CStr(parcdUG) & ",%'"
            vsql = vsql & "                   OR  inGrupoUnidadeGestora LIKE '%," & CStr(parcdUG) & ")'"
            vsql = vsql & "                   OR  inGrupoUnidadeGestora LIKE '(" & CStr(parcdUG) & ",%'"
            vsql = vsql & "                   OR  inGrupoUnidadeGestora LIKE '(" & CStr(parcdUG) & ")')"
            vsql = vsql & "                   AND GrupoUnidadeGestora.cdGrupoUnidadeGestora = PPACodigoAplicacao.cdGrupoUnidadeGestora) ) )"
        End If

        vsql = vsql & " ORDER BY cdAplicacao"
        ' The dialog reads its connection from glbConnect, so the PA database is selected here
        ' before the call.
        glbConnect = glbDataBasePAODBC.Connect
        glbNomeTabela = "CodigoAplicacao"

        ' Audesp mode adds the idAplicacao column as "Tipo". glbCampo, glbNomeColunas and
        ' glbTamanhoColunas must keep the same number of entries in each branch.
        If glbUsaAudesp Then
            glbCampo = "@cdAplicacao idAplicacao nmAplicacao"
            glbTituloConsulta = "Código de Aplicação"
            glbNomeColunas = "[Código] [Tipo] [Descrição]"
            glbTamanhoColunas = "10 4 52"
        Else
            glbCampo = "@cdAplicacao nmAplicacao"
            glbTituloConsulta = "Detalhamento da Fonte de Recursos"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "7 52"
        End If
        glbRetorno = "cdAplicacao"
        glbSQL = vsql

        supConsultaTabela2("SOMENTEPADRAO", vsql, 8000, Nothing)

        ' A non-empty glbItemSelect means the user picked a row. With Option Strict Off, the text
        ' is converted implicitly into the Integer parRetorno.
        If glbItemSelect <> "" Then
            parRetorno = glbItemSelect
            fugConsultaCodigoAplicacao = True
            ' Clearing the shared selection keeps a later lookup from mistaking this pick for its
            ' own. When nothing was picked the function keeps its default False.
            glbItemSelect = VB6VariantMethods.Null6
        End If
    End Function

#End Region

    ''' <summary>
    ''' Consulta as naturezas de receitas/despesas do SIOPS
    ''' </summary>
    ''' <param name="parTipo">1-Receita 2-Despesa</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function fugConsultaNaturezaRelacionaSIOPS(parTipo As Short, parMesReferencia As Short, ByRef parRetorno As String, Optional exibirNivel8 As Boolean = True) As Boolean
        ' glbNomeDatabase is cleared so the dialog relies on the PA connection set just above.
        glbConnect = glbDataBasePAODBC.Connect
        glbNomeDatabase = ""
        Dim vTexto As String

        ' 1 selects revenue natures; any other value, not only 2, falls to the expense branch.
        If parTipo = 1 Then
            glbTituloConsulta = "Naturezas de Receitas do SIOPS"
            glbNomeTabela = "[NaturezaReceitaSIOPS]"
            glbCampo = "[cdNaturezaReceitaSIOPS] [dsNaturezaReceitaSIOPS]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "17 80"
            glbRetorno = "cdNaturezaReceitaSIOPS"
            ' The SQL comes from funConsultaNaturezaReceitaSIOPS for the reference month. glbSQL
            ' is not set here, unlike the other lookups, so only the vTexto passed to the dialog
            ' is used.
            vTexto = funConsultaNaturezaReceitaSIOPS(parMesReferencia)
        Else
            glbTituloConsulta = "Naturezas de Despesas do SIOPS"
            glbNomeTabela = "[NaturezaDespesaSIOPS]"
            glbCampo = "[cdNaturezaDespesaSIOPS] [dsNaturezaDespesaSIOPS]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "17 80"
            glbRetorno = "cdNaturezaDespesaSIOPS"
            ' exibirNivel8 only affects the expense list; the revenue branch ignores it.
            vTexto = funConsultaNaturezaDespesaSIOPS(parMesReferencia, exibirNivel8)

        End If

        supConsultaTabela2(String.Empty, vTexto, 0, Nothing)

        ' The selected code is returned as text, so leading zeros or separators in the SIOPS code
        ' survive.
        If glbItemSelect <> "" Then
            parRetorno = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            fugConsultaNaturezaRelacionaSIOPS = True
        Else
            fugConsultaNaturezaRelacionaSIOPS = False
        End If

    End Function

    ''' <summary>
    ''' Consulta as emendas
    ''' </summary>
    ''' <param name="parRetorno">Retorno: Valor selecionado</param>
    ''' <returns>True se selecionou uma opção na consulta ou false, caso contrário</returns>
    ''' <remarks></remarks>
    Public Function fugConsultaCodigoEmenta(ByRef parRetorno As Integer) As Boolean
        ' EmentaServico runs its own modal and returns the chosen amendment or Nothing, so none of
        ' the glb* dialog globals are used here.
        Dim lEmenta = New GARMETIX.Financeira.PL.Aplicacao.EmentaServico(False).ObterModalEmenta(glbUFPrefeitura, glbExercicio, VariaveisGlobais.glbDtMovimento, glbUsaSICOM, glbDataBasePAODBC)
        If lEmenta IsNot Nothing Then
            ' A Nothing result means no selection, and the function returns False while leaving
            ' parRetorno untouched.
            parRetorno = lEmenta.CdEmenta
            fugConsultaCodigoEmenta = True
        Else
            fugConsultaCodigoEmenta = False
        End If

    End Function

    ''' <summary>
    ''' Retorna um Container com registro de Ementa.
    ''' </summary>
    ''' <param name="parValor">Código que identifica o registro na tabela.</param>
    ''' <returns>Container.</returns>
    ''' <remarks></remarks>
    Public Function fugRetornaCodigoEmenta(parValor As Integer) As clsContainer
        ' Fields are declared before the lookup, so a missing amendment still yields a container
        ' with the right schema and zero rows.
        Dim vContainer As New clsContainer
        vContainer.AddField("cdEmenta", enuContainerDataType.ctdInteger)
        vContainer.AddField("dsEmenta", enuContainerDataType.ctdString)

        ' ObterPorCodigo is given the PA connection; a row is inserted only when it returns an
        ' object.
        Dim lEmenta = New GARMETIX.Financeira.PL.Aplicacao.EmentaServico(False).ObterPorCodigo(parValor, glbDataBasePAODBC)
        If lEmenta IsNot Nothing Then
            vContainer.Insert()
            vContainer.FieldByName("cdEmenta").AsInteger = lEmenta.CdEmenta
            vContainer.FieldByName("dsEmenta").AsString = lEmenta.Descricao
        End If
        Return vContainer
    End Function

    ''' <summary>
    ''' Consulta dos estados brasileiros
    ''' </summary>
    ''' <param name="parRetorno">Retorno: Valor selecionado</param>
    ''' <returns>True se selecionou uma opção na consulta ou false, caso contrário</returns>
    ''' <remarks></remarks>
    Public Function fugConsultaUF(ByRef parRetorno As String) As Boolean

        Dim vSQL As String = "Select sgUF, nmUF from UnidadeFederacao ORDER BY sgUF"

        ' States are read through the CP connection, not the PA one used by the application-code
        ' lookup.
        glbConnect = glbDataBaseCPODBC.Connect
        glbNomeTabela = "UnidadeFederacao"
        glbCampo = "@sgUF nmUF"
        glbTituloConsulta = "Unidade da Federação"
        glbRetorno = "sgUF"
        glbSQL = vSQL
        glbNomeColunas = "[Sigla] [Descrição]"
        glbTamanhoColunas = "8 46"
        supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)

        ' parRetorno is a String here, so the state abbreviation is returned without conversion.
        If glbItemSelect <> "" Then
            parRetorno = glbItemSelect
            fugConsultaUF = True
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Function

#Region "Códigos Diversos da Tabela CodigoAplicacao"

    ''' <summary>
    ''' Retorna um container com código de aplicação.
    ''' </summary>
    ''' <param name="parValor">Valor do codigo de aplicacao</param>
    ''' <returns>Container com cod de aplicacao.</returns>
    ''' <remarks></remarks>
    Public Function fugRetornaCodigoAplicacao(parValor As Integer, Optional parInformouID As Boolean = False) As clsContainer
        ' parInformouID switches both the table and the key column. For parValor 12 with True, the
        ' query reads the prefixed PPA database's PPACodigoAplicacao WHERE idCodigoAplicacao = 12;
        ' with False, it reads local CodigoAplicacao WHERE cdAplicacao = 12.
        Dim vSQL As String = "SELECT cdAplicacao, idAplicacao, nmAplicacao, idCodigoAplicacao FROM " & If(parInformouID, glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao", "CodigoAplicacao")
        Dim vContainer As New clsContainer
        ' CarregaSQL_Mvto fills vContainer from the query; if no row matches, the container comes
        ' back empty.
        CarregaSQL_Mvto(vSQL & " WHERE " & If(parInformouID, "idCodigoAplicacao = " & parValor, "cdAplicacao = " & parValor), vContainer, False)
        Return vContainer
    End Function

#End Region

#Region "Códigos Diversos da Tabela de Tipos de Programação Financeira"

    ''' <summary>
    ''' Consulta dos tipos de programação financeira
    ''' </summary>
    ''' <param name="parRetorno">Retorno: Valor selecionado</param>
    ''' <returns>True se selecionou uma opção na consulta ou false, caso contrário</returns>
    ''' <remarks></remarks>
    Public Function fugConsultaTipoProgramacaoTransferencia(ByRef parRetorno As Integer) As Boolean

        Dim vSQL As String
        ' The three types are literal rows joined by UNION, with no table behind them. Codes 1–3
        ' and their texts must stay in step with fugRetornaTipoProgramacaoTransferencia.
        vSQL = "SELECT 1 Valor, 'Inicial' Descricao" & _
               " UNION " & _
               "SELECT 2 Valor, 'Adicional' Descricao" & _
               " UNION " & _
               "SELECT 3 Valor, 'Reduções' Descricao"

        ' A connection is still required because the literal SELECT is executed like any other
        ' dialog query.
        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = "SOMENTEPADRAO"
        glbCampo = "@Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = "Tipo de Programação Financeira"
        glbNomeColunas = "[Valor] [Descrição]"
        glbTamanhoColunas = "7 40"
        glbSQL = vSQL

        subConsultaPadrao(glbSQL)

        If glbItemSelect <> "" Then
            ' supRetiraRetorno supplies the chosen value as text and Val turns it into the numeric
            ' code; with Val, non-numeric text becomes 0.
            parRetorno = Val(supRetiraRetorno)
            fugConsultaTipoProgramacaoTransferencia = True
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Function

    ''' <summary>
    ''' Retorna um container com registro de Tipo de Programação Financeira.
    ''' </summary>
    ''' <param name="parValor">Código que identifica o registro na tabela.</param>
    ''' <returns>Container.</returns>
    ''' <remarks></remarks>
    Public Function fugRetornaTipoProgramacaoTransferencia(parValor As Integer) As clsContainer

        Dim vContainer As New clsContainer
        Dim vDescricao As String = ""

        vContainer.AddField("Valor", enuContainerDataType.ctdInteger)
        vContainer.AddField("Descricao", enuContainerDataType.ctdString)

        ' Only codes 1, 2 and 3 are known; any other value leaves vDescricao empty, so no row is
        ' inserted.
        Select Case parValor
            Case 1
                vDescricao = "Inicial"
            Case 2
                vDescricao = "Adicional"
            Case 3
                vDescricao = "Reduções"
        End Select

        ' The empty-description test is what distinguishes an unknown code, giving callers an
        ' empty container rather than a row with a blank text.
        If vDescricao <> "" Then
            vContainer.Insert()
            vContainer.FieldByName("Valor").AsInteger = parValor
            vContainer.FieldByName("Descricao").AsString = vDescricao
        End If

        Return vContainer

    End Function

#End Region

#Region "Códigos Diversos da Tabela de Tipo de Dotação"

    ''' <summary>
    ''' Consulta do tipo de dotação
    ''' </summary>
    ''' <param name="parRetorno">Retorno: Valor selecionado</param>
    ''' <returns>True se selecionou uma opção na consulta ou false, caso contrário</returns>
    ''' <remarks></remarks>
    Public Function fugConsultaTipoDotacao(ByRef parRetorno As Integer) As Boolean

        Dim vSQL As String

        ' Each description comes from fugBuscaTipoDotacao(n, 1) and is passed through
        ' funSQLAjustaString so it can be embedded as a SQL literal. Codes 1 to 5 are listed, so a
        ' new type needs another UNION branch.
        vSQL = "SELECT 1 Valor, " & funSQLAjustaString(fugBuscaTipoDotacao(1, 1)) & " Descricao" & _
               " UNION " & _
               "SELECT 2 Valor," & funSQLAjustaString(fugBuscaTipoDotacao(2, 1)) & " Descricao" & _
               " UNION " & _
               "SELECT 3 Valor," & funSQLAjustaString(fugBuscaTipoDotacao(3, 1)) & " Descricao" & _
               " UNION " & _
               "SELECT 4 Valor," & funSQLAjustaString(fugBuscaTipoDotacao(4, 1)) & " Descricao" & _
               " UNION " & _
               "SELECT 5 Valor," & funSQLAjustaString(fugBuscaTipoDotacao(5, 1)) & " Descricao"

        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = "SOMENTEPADRAO"
        glbCampo = "@Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = "Tipo de Dotação"
        glbNomeColunas = "[Valor] [Descrição]"
        glbTamanhoColunas = "7 40"
        glbSQL = vSQL

        subConsultaPadrao(glbSQL)

        If glbItemSelect <> "" Then
            parRetorno = Val(supRetiraRetorno)
            fugConsultaTipoDotacao = True
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Function

#End Region

#Region "Códigos Diversos da Tabela de Regras"

    ''' <summary>
    ''' Consulta das regras de contabilização
    ''' </summary>
    ''' <param name="parRetorno">Retorno: Valor selecionado</param>
    ''' <returns>True se selecionou uma opção na consulta ou false, caso contrário</returns>
    ''' <remarks></remarks>
    Public Function fugConsultaRegrasContabilizacao(ByRef parRetorno As Integer) As Boolean

        Dim vSQL As String
        ' The hourglass is shown during the query and reset at the end to vbDefault, not to the
        ' pointer that was active before.
        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' row_number ordered by nmRegra produces the Contador shown as "Código". It is a position
        ' in the alphabetical list, not a stored key, so it changes when rules are added or
        ' renamed.
        vSQL = "SELECT row_number() over (order by nmRegra) Contador,"
        glbNomeDatabase = ""
        glbConnect = glbDataBasePAODBC.Connect
        glbTituloConsulta = "Regras de Contabilização"
        glbNomeTabela = "Regra"
        glbCampo = "Contador @nmRegra nmChamada"
        ' Two return fields are listed, Contador and cdRegra; what parRetorno receives is what
        ' supRetiraRetorno extracts from them.
        glbRetorno = "Contador cdRegra"

        ' This completes the SELECT begun above, so the two assignments must stay in this order.
        vSQL = vSQL & "  nmRegra, nmChamada, cdRegra" & _
                         "  FROM Regra" & _
                         " ORDER by nmRegra"

        glbSQL = vSQL
        glbNomeColunas = "[Código] [Descrição] [Chamada]"
        glbTamanhoColunas = "7 40 40"

        subConsultaPadrao(glbSQL)

        If glbItemSelect <> "" Then
            parRetorno = Val(supRetiraRetorno)
            fugConsultaRegrasContabilizacao = True
            glbItemSelect = VB6VariantMethods.Null6
        End If
        Screen6.MousePointer = MousePointerConstants.vbDefault
    End Function

#End Region

#Region "Códigos Diversos da Tabela de Bancos"

    ''' <summary>
    ''' Consulta dos bancos
    ''' </summary>
    ''' <param name="parRetorno">Retorno: Valor selecionado</param>
    ''' <returns>True se selecionou uma opção na consulta ou false, caso contrário</returns>
    ''' <remarks></remarks>
    Public Function fugConsultaBanco(ByRef parRetorno As Integer) As Boolean

        glbConnect = glbDataBaseCPODBC.Connect
        glbTituloConsulta = "Banco"
        glbNomeTabela = "Banco"
        glbCampo = "cdBanco @nmBanco"
        glbRetorno = "cdBanco"
        ' The SELECT orders by name while the displayed fields put cdBanco first; the dialog
        ' arranges columns from glbCampo, not from the SELECT order.
        glbSQL = "Select nmBanco, cdBanco from Banco order by nmBanco"
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "7 40 "

        supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)

        If glbItemSelect <> "" Then
            parRetorno = Val(supRetiraRetorno)
            fugConsultaBanco = True
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Function

    ''' <summary>
    ''' Returns a container with the bank's code and name read through the CP module; it is empty
    ''' when the code does not exist.
    ''' </summary>
    Public Function fugRetornaBanco(parValor As Integer) As clsContainer

        Dim vSQL As String
        vSQL = "SELECT cdBanco, nmBanco FROM Banco "

        Dim vContainer As New clsContainer
        ' The module enum picks the CP database for CarregaSQL, matching the connection used by
        ' fugConsultaBanco.
        CarregaSQL(vSQL & " WHERE cdBanco = " & parValor, vContainer, enuBancoFinanceira.enuModuloCP, False, Nothing, Nothing)

        Return vContainer

    End Function

#End Region

#Region "Consulta de Agencia"

    ''' <summary>
    ''' Consulta das agências
    ''' </summary>
    ''' <param name="parCdBanco">Código do banco</param>
    ''' <param name="parRetorno">Retorno: Valor selecionado</param>
    ''' <returns>True se selecionou uma opção na consulta ou false, caso contrário</returns>
    ''' <remarks></remarks>
    Public Function fugConsultaAgencia(parCdBanco As Int16, ByRef parRetorno As Integer) As Boolean

        glbConnect = glbDataBaseCPODBC.Connect
        glbTituloConsulta = "Agência"
        glbNomeTabela = "Agencia"
        glbCampo = "@cdAgencia dgAgencia nmAgencia"
        ' Both the agency code and its check digit are named as return fields, but parRetorno is
        ' an Integer filled through Val.
        glbRetorno = "cdAgencia dgAgencia"
        ' Only agencies of the given bank are listed, sorted by code and then digit.
        glbSQL = "Select nmAgencia, dgAgencia,cdAgencia from Agencia where CdBanco =" & parCdBanco & " order by cdAgencia,dgAgencia"
        glbNomeColunas = "[Código] [Dígito] [Descrição]"
        glbTamanhoColunas = "7 7 45"

        supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)

        If glbItemSelect <> "" Then
            parRetorno = Val(supRetiraRetorno)
            fugConsultaAgencia = True
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Function

    ''' <summary>
    ''' Cria um Container contendo as informações de uma agência
    ''' </summary>
    ''' <param name="parCdBanco"></param>
    ''' <param name="parcdAgencia"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function fugRetornaAgencia(parCdBanco As Integer, parcdAgencia As Integer) As clsContainer

        Dim vSQL As String
        vSQL = "SELECT * FROM Agencia "

        Dim vContainer As New clsContainer
        ' dgAgencia is not part of the filter, so every row sharing bank and agency code is
        ' loaded, with all columns.
        CarregaSQL(vSQL & " WHERE cdBanco = " & parCdBanco & _
                          "   AND cdAgencia = " & parcdAgencia, _
                          vContainer, enuBancoFinanceira.enuModuloCP, False, Nothing, Nothing)

        Return vContainer

    End Function

#End Region

#Region "Consultar Natureza de Receita e Despesa (Vigência de Natureza - SP000038265)"

    ''' <summary>
    ''' Retorna a máscara da natureza de Receita ou Despesa na data
    ''' </summary>
    ''' <param name="parTipoNatureza">Tipo Natureza Receita ou Despesa</param>
    ''' <returns>Máscara da natureza de Receita ou Despesa</returns>
    ''' <remarks></remarks>
    Public Function fugRetornaMascaraNaturezaReceitaDespesaVigencia(parTipoNatureza As enuTipoConsulta, parDtVigencia As Date) As String
        ' If the type is neither revenue nor expense, vMascara is never assigned and the function
        ' returns Nothing.
        Dim vMascara As String
        If parTipoNatureza = enuTipoConsulta.NaturezaDespesa Then
            Dim vICNatureza As New clsNaturezaDespesa
            Dim vObjeto As New clsObjBancoDados
            ' Inicializar binds the nature object to the PA database. This must happen before the
            ' validity is loaded, since the load uses that binding.
            vObjeto.Inicializar(vICNatureza, enuBancoFinanceira.enuModuloPA)
            ' The date is passed as text through CStr, so its format follows the current culture.
            vICNatureza.VigenciaNaturezaDespesa.CarregaVigenciaData(CStr(parDtVigencia))
            vMascara = vICNatureza.VigenciaNaturezaDespesa.funRetornaMascaraEdicao()
        ElseIf parTipoNatureza = enuTipoConsulta.NaturezaReceita Then
            Dim vICNatureza As New clsNaturezaReceita
            Dim vObjeto As New clsObjBancoDados
            vObjeto.Inicializar(vICNatureza, enuBancoFinanceira.enuModuloPA)
            vICNatureza.VigenciaNaturezaReceita.CarregaVigenciaData(CStr(parDtVigencia))
            vMascara = vICNatureza.VigenciaNaturezaReceita.funRetornaMascaraEdicao()
        End If

        Return vMascara
    End Function

    ''' <summary>
    ''' Consulta a Categoria por Vigência.
    ''' </summary>
    ''' <param name="parTipoNatureza">Receita ou Despesa</param>
    ''' <param name="parSelecionaNivelSuperior">Seleciona Nível Superior</param>
    ''' <param name="parDtVigencia">Data da Vigência</param>
    ''' <param name="parWhere">Where Personalizado</param>
    ''' <param name="parContainerRetorno">Container Retorno</param>
    ''' <returns>Retorno Boolean (True ou False)</returns>
    ''' <remarks>SP000006592</remarks>
    Public Function fugConsultaNaturezaReceitaDespesaVigencia(parTipoNatureza As enuTipoConsulta, parSelecionaNivelSuperior As Boolean, parDtVigencia As Date, parWhere As String, parContainerRetorno As clsContainer, Optional pardtAlteracao As Date = #1/1/1900#, Optional ByVal parExercicio As Integer = 0) As Boolean

        Dim vClsConsulta As New clsConsulta
        Dim vMousePointer As Integer
        Dim vExercicio As Integer

        ' The current pointer is saved so it can be restored exactly at the end, unlike the rules
        ' lookup.
        vMousePointer = Screen6.MousePointer
        ' 0 means "use the current exercise"; any other value queries that exercise instead.
        vExercicio = If(parExercicio = 0, glbExercicio, parExercicio)

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        vClsConsulta.Tipo = parTipoNatureza
        vClsConsulta.SelecaoMultipla = False
        vClsConsulta.PermiteSelecionarNivelSuperior = parSelecionaNivelSuperior
        vClsConsulta.MostraTipoRegistro = True
        vClsConsulta.DataVigencia = parDtVigencia
        ' 1/1/1900 is the "not given" value; only later dates are used as the change date,
        ' otherwise the validity date stands in for it.
        vClsConsulta.DataAlteracao = If(pardtAlteracao > #1/1/1900#, pardtAlteracao, parDtVigencia)

        If parWhere <> "" Then
            vClsConsulta.Where = parWhere
        End If

        ' On a successful pick the records are copied into the caller's container, which must
        ' already exist. Otherwise the function returns its default False and the container is
        ' left untouched.
        If vClsConsulta.Consultar(vExercicio) = True Then
            parContainerRetorno.LoadFromContainer(vClsConsulta.Registros, "", False)
            fugConsultaNaturezaReceitaDespesaVigencia = True
        End If

        vClsConsulta = Nothing

        Screen6.MousePointer = vMousePointer

    End Function

    ''' <summary>
    ''' Consulta de Natureza de Receita ou Despesa Vigente na data de alteração do cadastro
    ''' </summary>
    ''' <param name="parTipoNatureza">Tipo de Natureza de Receita ou Despesa</param>
    ''' <param name="parRetorno">Valor selecionado</param>
    ''' <param name="parClausulaWhere">Cláusula Where</param>
    ''' <param name="parPermiteSelecionarNivelSuperior">Habilita ou Desabilita a seleção de nível superior</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function fugConsultaNaturezaReceitaDespesa(parTipoNatureza As enuTipoConsulta, ByRef parRetorno As String, Optional ByVal parClausulaWhere As String = "", Optional parPermiteSelecionarNivelSuperior As Boolean = True) As Boolean

        Dim vClsConsulta As New clsConsulta
        Dim vMousePointer As Integer

        vMousePointer = Screen6.MousePointer
        Screen6.MousePointer = MousePointerConstants.vbHourglass

        vClsConsulta.Tipo = parTipoNatureza
        vClsConsulta.SelecaoMultipla = False
        ' The validity date is fixed at 1 January of glbExercicio, built as "01/01/" text and
        ' parsed by CDate6.
        vClsConsulta.DataVigencia = VB6Methods.CDate6("01/01/" & glbExercicio)
        vClsConsulta.Where = parClausulaWhere
        vClsConsulta.PermiteSelecionarNivelSuperior = parPermiteSelecionarNivelSuperior

        ' The code field read depends on the nature type; any other type still returns True but
        ' leaves parRetorno unchanged.
        If vClsConsulta.Consultar(0) = True Then
            If parTipoNatureza = enuTipoConsulta.NaturezaReceita Then
                parRetorno = vClsConsulta.Registros.FieldByName("cdNaturezaReceita").AsString
            ElseIf parTipoNatureza = enuTipoConsulta.NaturezaDespesa Then
                parRetorno = vClsConsulta.Registros.FieldByName("cdNaturezaDespesa").AsString
            End If
            fugConsultaNaturezaReceitaDespesa = True
        End If

        vClsConsulta = Nothing
        Screen6.MousePointer = vMousePointer

    End Function

    ''' <summary>
    ''' Cria um Container contendo as informações de uma Natureza de Receita ou Despesa.
    ''' </summary>
    ''' <param name="parTipoNatureza">Tipo de Natureza de Receita ou Despesa (Enumerador)</param>
    ''' <param name="parIdNatureza">ID Natureza de Receita ou Despesa</param>
    ''' <param name="parDtVigencia">Data Vigência</param>
    ''' <param name="parExibeMsg">Exibe Mensagem</param>
    ''' <param name="parConsideraDesativada">Considera Desativada</param>
    ''' <returns>Container</returns>
    ''' <remarks>SP000057593</remarks>
    Public Function fugRetornaNaturezaReceitaDespesaID(parTipoNatureza As enuTipoConsulta, parIdNatureza As Integer, Optional parDtVigencia As Date = #1/1/1900#, Optional ByVal parExibeMsg As Boolean = True, Optional ByVal parConsideraDesativada As Boolean = False) As clsContainer

        Dim vContainer As New clsContainer

        vContainer.AddField("Valor", enuContainerDataType.ctdInteger)
        vContainer.AddField("Descricao", enuContainerDataType.ctdString)
        vContainer.AddField("ValorUsuario", enuContainerDataType.ctdString)

        ' Dates on or before 1/1/1900 count as not given and become 31 December of glbExercicio,
        ' so the nature in force at year end is read.
        If parDtVigencia <= #1/1/1900# Then
            parDtVigencia = VB6Methods.CDate6("31/12/" & glbExercicio)
        End If

        ' Both revenue and expense objects are created up front, but only the pair matching
        ' parTipoNatureza is initialised and used.
        Dim vICNatureza As New clsNaturezaReceita
        Dim vObjeto As New clsObjBancoDados
        Dim vICNaturezaDespesa As New clsNaturezaDespesa
        Dim vObjetoDespesa As New clsObjBancoDados

        If parTipoNatureza = enuTipoConsulta.NaturezaReceita Then

            'POPULA A NATUREZA => SP000057593
            vObjeto.Inicializar(vICNatureza, enuBancoFinanceira.enuModuloPA)
            ' The validity must be loaded before the record, since CarregaOcorrenciaData below
            ' reads the occurrence for that date.
            vICNatureza.CarregaVigenciaNatureza(CStr(parDtVigencia))

            ' The record is looked up by its id. Valor receives that id, Descricao comes from the
            ' dated occurrence, and ValorUsuario receives the code the user sees.
            If vObjeto.CarregaRegistro("idNaturezaReceita = " & parIdNatureza, True, False) Then
                ' parExibeMsg and parConsideraDesativada are passed through, so inactive natures
                ' appear only when the caller asks for them.
                vICNatureza.CarregaOcorrenciaData(CStr(parDtVigencia), parExibeMsg, parConsideraDesativada)
                vContainer.Insert()
                vContainer.FieldByName("Valor").AsInteger = vObjeto.Dados.FieldByName("idNaturezaReceita").AsInteger
                vContainer.FieldByName("Descricao").AsString = vICNatureza.OcorrenciaObjBD.Dados.FieldByName("dsNaturezaReceita").AsString
                vContainer.FieldByName("ValorUsuario").AsString = vObjeto.Dados.FieldByName("cdNaturezaReceita").AsString
            End If

            vICNatureza = Nothing
            vObjeto = Nothing

        ElseIf parTipoNatureza = enuTipoConsulta.NaturezaDespesa Then

            'POPULA A NATUREZA => SP000057593
            vObjetoDespesa.Inicializar(vICNaturezaDespesa, enuBancoFinanceira.enuModuloPA)
            vICNaturezaDespesa.CarregaVigenciaNatureza(CStr(parDtVigencia))

            ' This mirrors the revenue branch with the expense table and columns; an id not found
            ' leaves the container with fields but no row.
            If vObjetoDespesa.CarregaRegistro("idNaturezaDespesa = " & parIdNatureza, True, False) Then
                vICNaturezaDespesa.CarregaOcorrenciaData(CStr(parDtVigencia), parExibeMsg, parConsideraDesativada)
                vContainer.Insert()
                vContainer.FieldByName("Valor").AsInteger = vObjetoDespesa.Dados.FieldByName("idNaturezaDespesa").AsInteger
                vContainer.FieldByName("Descricao").AsString = vICNaturezaDespesa.OcorrenciaObjBD.Dados.FieldByName("dsNaturezaDespesa").AsString
                vContainer.FieldByName("ValorUsuario").AsString = vObjetoDespesa.Dados.FieldByName("cdNaturezaDespesa").AsString
            End If

            vICNaturezaDespesa = Nothing
            vObjetoDespesa = Nothing

        End If

        Return vContainer

    End Function

    ''' <summary>
    ''' Valida a máscara de Despesa ou Receita
    ''' </summary>
    ''' <param name="parTipoNatureza">Tipo de Natureza</param>
    ''' <param name="parCdCategoria">Categoria</param>
    ''' <param name="parRetornaComMascara">Retorna Com Máscara</param>
    ''' <returns>Categoria com ou sem máscara</returns>
    ''' <remarks></remarks>
    Public Function fugAjustaMascaraReceitaDespesa(parTipoNatureza As enuTipoConsulta, parCdCategoria As String, parRetornaComMascara As Boolean, Optional parDtVigencia As String = "") As String
        Try

            ' An empty date falls back to 1 January of glbExercicio, the same default the nature
            ' lookup uses.
            If String.IsNullOrEmpty(parDtVigencia) Then
                parDtVigencia = "01/01/" & glbExercicio
            End If

            ' Only revenue and expense types are adjusted; any other type returns parCdCategoria
            ' unchanged.
            Select Case parTipoNatureza
                Case enuTipoConsulta.NaturezaReceita
                    parCdCategoria = fugAjustaMascaraVigenciaNaturezaReceita(parCdCategoria, CDate(parDtVigencia), parRetornaComMascara)
                Case enuTipoConsulta.NaturezaDespesa
                    parCdCategoria = fugAjustaMascaraVigenciaNaturezaDespesa(parCdCategoria, CDate(parDtVigencia), parRetornaComMascara)
            End Select

            Return parCdCategoria
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try
    End Function

#End Region

End Module
