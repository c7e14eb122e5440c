' Turns numeric codes used in budget accounting into small Valor/Descricao containers. The
' descriptions come from fixed lists in the code, from service objects, or from SQL queries on the
' Mvto and CP connections. Most fugRetorna functions count upward from a start code and add rows
' until a code has no description, so a start of 1 with parTodosRegistros True returns the whole
' list. The fugConsulta functions build a UNION of literal SELECTs from such a list, or use a
' table query, and fill the shared glb* search globals before calling subConsultaPadrao.
' Afterwards they read the user's choice from glbItemSelect and reset it to Null6, so each search
' overwrites whatever the previous one left in those globals.
Partial Public Module modConsultas

    ''' <summary>
    ''' Finds one revenue or expense nature by its user code, as valid on pardtAlteracao, and
    ''' returns a container with at most one row. If supConsultaSQL returns False, the function
    ''' result is never assigned and stays Nothing. If parTipoNatureza is neither NaturezaReceita
    ''' nor NaturezaDespesa, parSQL stays empty and goes to supConsultaSQL as it is.
    ''' </summary>
    Function fugRetornaNaturezaReceitaDespesa(parTipoNatureza As enuTipoConsulta, parCdCategoria As String, Optional pardtAlteracao As Date = #12/30/1899#, Optional parCarregaNaturezaDesativada As Boolean = False) As clsContainer
        Dim parSQL As String = ""
        Dim regNatureza As DAORecordset
        Dim conNatureza As New clsContainer
        ' The six field names and their order match the column aliases of both SELECTs below, so
        ' one container layout serves revenue and expense.
        conNatureza.AddField("Valor", enuContainerDataType.ftInteger)
        conNatureza.AddField("Descricao", enuContainerDataType.ftString)
        conNatureza.AddField("ValorUsuario", enuContainerDataType.ftString)
        conNatureza.AddField("idTipo", enuContainerDataType.ftInteger)
        conNatureza.AddField("idSituacao", enuContainerDataType.ftInteger)
        conNatureza.AddField("idOrigemNatureza", enuContainerDataType.ftInteger)
        'Caso a data enviada, seja menor ou igual a data padrão, assumir 31/12 do exercício
        If pardtAlteracao <= #12/30/1899# Then
            ' The date string is built in day/month/year order from glbExercicio and then
            ' converted by CDate6, so an omitted date means the last day of the current fiscal
            ' year.
            pardtAlteracao = CDate6("31/12/" & glbExercicio)
        End If
        ' The flag is concatenated into the table-function call as a literal, so the Boolean is
        ' mapped to 0 or 1 first.
        Dim shortCarregaNaturezaDesativada As Short = 0
        If parCarregaNaturezaDesativada = True Then
            shortCarregaNaturezaDesativada = 1
        End If
        'Ajusta de acordo com a nova estrutura da Natureza, conforme já acontece no Mvto
        parCdCategoria = fugAjustaMascaraReceitaDespesa(parTipoNatureza, parCdCategoria, True, pardtAlteracao)
        ' The two branches differ only in column names and table function. Both pass the same date
        ' and flag, and both compare the code after the mask adjustment above.
        If parTipoNatureza = enuTipoConsulta.NaturezaReceita Then
            parSQL = "SELECT    idNaturezaReceita Valor, dsNaturezaReceita Descricao, cdNaturezaReceita ValorUsuario,"
            parSQL = parSQL & " idTipo, idSituacao, idOrigemNatureza "
            parSQL = parSQL & "  FROM FC_PPANaturezaReceitaVigencia(" & funSQLAjustaData(pardtAlteracao) & "," & shortCarregaNaturezaDesativada & ") Natureza"
            parSQL = parSQL & " WHERE cdNaturezaReceita = " & funSQLAjustaString(parCdCategoria)
        ElseIf parTipoNatureza = enuTipoConsulta.NaturezaDespesa Then
            parSQL = "SELECT    idNaturezaDespesa Valor, dsNaturezaDespesa Descricao, cdNaturezaDespesa ValorUsuario,"
            parSQL = parSQL & " idTipo, idSituacao, idOrigemNatureza "
            parSQL = parSQL & "  FROM FC_PPANaturezaDespesaVigencia(" & funSQLAjustaData(pardtAlteracao) & "," & shortCarregaNaturezaDesativada & ") Natureza"
            parSQL = parSQL & " WHERE cdNaturezaDespesa = " & funSQLAjustaString(parCdCategoria)
        End If
        If supConsultaSQL(parSQL, 0, glbDataBasePAODBC, regNatureza) = True Then
            ' Only the first returned row is copied; an empty result still yields a container,
            ' just with no rows.
            If Not regNatureza.EOF Then
                conNatureza.Insert()
                conNatureza.LoadRecordFromRecordset(regNatureza)
            End If
            regNatureza.Close()
            fugRetornaNaturezaReceitaDespesa = conNatureza
        End If
    End Function
    ''' <summary>
    ''' Asks fugBuscaTipoDotacao, with second argument 1, for the description of each code from
    ''' parValor upward and stops at the first empty description. For example, a start of 1 with
    ''' parTodosRegistros True gives three rows if codes 1 to 3 have descriptions and 4 returns "".
    ''' </summary>
    Function fugRetornaTipoDotacao(parValor As Integer, Optional parTodosRegistros As Boolean = False) As clsContainer
        Dim conTemp As New clsContainer
        Dim parDescricao As String = ""
        conTemp.AddField("Valor", enuContainerDataType.ftInteger)
        conTemp.AddField("Descricao", enuContainerDataType.ftString)
        Do
            parDescricao = fugBuscaTipoDotacao(parValor, 1)
            If parDescricao = "" Then Exit Do
            conTemp.Insert()
            conTemp.FieldByName("Valor").AsInteger = parValor
            conTemp.FieldByName("Descricao").AsString = parDescricao
            ' OrderBy runs after every insert, so the finished container is sorted by description,
            ' not by code.
            conTemp.OrderBy("Descricao")
            If Not parTodosRegistros Then Exit Do
            parValor = parValor + 1
        Loop
        fugRetornaTipoDotacao = conTemp
    End Function
    ''' <summary>
    ''' Same counting loop as fugRetornaTipoDotacao but backed by fugBuscaTipoVinculo, and the rows
    ''' are kept sorted by Valor.
    ''' </summary>
    Function fugRetornaTipoVinculo(parValor As Integer, Optional parTodosRegistros As Boolean = False) As clsContainer
        Dim conTemp As New clsContainer
        Dim parDescricao As String = ""
        conTemp.AddField("Valor", enuContainerDataType.ftInteger)
        conTemp.AddField("Descricao", enuContainerDataType.ftString)
        Do
            parDescricao = fugBuscaTipoVinculo(parValor)
            If parDescricao = "" Then Exit Do
            conTemp.Insert()
            conTemp.FieldByName("Valor").AsInteger = parValor
            conTemp.FieldByName("Descricao").AsString = parDescricao
            conTemp.OrderBy("Valor")
            If Not parTodosRegistros Then Exit Do
            parValor = parValor + 1
        Loop
        fugRetornaTipoVinculo = conTemp
    End Function
    ''' <summary>
    ''' An unknown code leaves the result empty, which is what ends the counting loop in
    ''' fugRetornaTipoVinculo. Which set of labels applies depends on the global UF and fiscal year.
    ''' </summary>
    Public Function fugBuscaTipoVinculo(paridTipoVinculo As Short) As String
        'Modificado toda a rotina para atender às portarias STN / SOF nº 19 / 2008, em
        'seus Art. 20,21 e Art. 4º respectivamente
        Dim bExibeNovoTipoVinculo As Boolean
        ' With "PR" and 2008 the four-label set is used. Another UF in 2008 gets the three-label
        ' set. Any UF from 2009 on gets the four-label set.
        If (glbUFPrefeitura = "PR" And glbExercicio >= 2008) Or (glbExercicio >= 2009) Then bExibeNovoTipoVinculo = True
        If bExibeNovoTipoVinculo Then
            Select Case paridTipoVinculo
                Case 1 : fugBuscaTipoVinculo = "Próprio"
                Case 2 : fugBuscaTipoVinculo = "Vinculado Federal"
                Case 3 : fugBuscaTipoVinculo = "Vinculado Estadual"
                Case 4 : fugBuscaTipoVinculo = "Outros"
            End Select
        Else
            Select Case paridTipoVinculo
                Case 1 : fugBuscaTipoVinculo = "Recurso Próprio"
                Case 2 : fugBuscaTipoVinculo = "Vinculado"
                Case 3 : fugBuscaTipoVinculo = "Outros"
            End Select
        End If
    End Function
    ''' <summary>
    ''' Lets the user pick a sphere from a search grid. Returns True and sets parRetorno only when
    ''' something was chosen; otherwise parRetorno is left untouched and the result is False.
    ''' </summary>
    Function fugConsultaEsferaDespesa(ByRef parRetorno As Integer) As Boolean
        Dim parSQL As String = ""
        Dim conEsfera As clsContainer = fugRetornaEsferaDespesa(1, True)
        conEsfera.MoveFirst()
        Do Until conEsfera.EOF
            ' The separator goes in only once parSQL holds a SELECT, so with three spheres the
            ' text becomes three literal SELECTs joined by two UNIONs.
            If Trim(parSQL) <> "" Then parSQL = parSQL & " UNION "
            parSQL = parSQL & "SELECT " & conEsfera.FieldByName("Valor").AsString & " Valor, " & funSQLAjustaString(conEsfera.FieldByName("Descricao").AsString) & " Descricao "
            conEsfera.MoveNext()
        Loop
        conEsfera = Nothing
        ' The grid uses the Mvto connection, even though every row is a literal SELECT with no
        ' source table.
        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = "SOMENTEPADRAO"
        glbCampo = "@Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = "Esfera da Despesa Orçamentária"
        glbSQL = parSQL
        glbNomeColunas = "[Valor] [Descrição]"
        glbTamanhoColunas = "7 40"
        Call subConsultaPadrao(glbSQL)
        If glbItemSelect <> "" Then
            ' The chosen value goes through Val, so text that is not numeric gives 0.
            parRetorno = Val(supRetiraRetorno())
            fugConsultaEsferaDespesa = True
            ' Resetting the shared selection keeps a later search from seeing this choice.
            glbItemSelect = Null6
        End If
    End Function
    ''' <summary>
    ''' Fixed list of codes 1 to 3. No OrderBy is applied, so rows stay in code order. A start of 0,
    ''' or any code above 3, gives an empty container.
    ''' </summary>
    Public Function fugRetornaEsferaDespesa(parValor As Integer, Optional parTodosRegistros As Boolean = False) As clsContainer
        Dim conTemp As New clsContainer
        Dim parDescricao As String = ""
        conTemp.AddField("Valor", enuContainerDataType.ftInteger)
        conTemp.AddField("Descricao", enuContainerDataType.ftString)
        Do
            ' Cleared on every pass so that a code outside the Select leaves it empty and ends the
            ' loop.
            parDescricao = ""
            Select Case parValor
                Case 1 : parDescricao = "Fiscal"
                Case 2 : parDescricao = "Seguridade"
                Case 3 : parDescricao = "Investimento"
            End Select
            If parDescricao = "" Then Exit Do
            conTemp.Insert()
            conTemp.FieldByName("Valor").AsInteger = parValor
            conTemp.FieldByName("Descricao").AsString = parDescricao
            If Not parTodosRegistros Then Exit Do
            parValor = parValor + 1
        Loop
        fugRetornaEsferaDespesa = conTemp
    End Function
    ''' <summary>
    ''' Reads the rule of launch-event row with the given code and idTipoEvento 2 from the CP
    ''' database. The fields are declared before CarregaSQL so they line up with the Valor/Descricao
    ''' aliases, and no match gives an empty container.
    ''' </summary>
    Function fugRetornaIdentificacaoPrecatorio(parValor As Integer) As clsContainer
        fugRetornaIdentificacaoPrecatorio = New clsContainer
        Dim parSQL As String = "SELECT cdRegraLancamentoEvento Valor, dsRegraLancamentoEvento Descricao FROM RegraLancamentoEvento"
        fugRetornaIdentificacaoPrecatorio.AddField("Valor", enuContainerDataType.ftInteger)
        fugRetornaIdentificacaoPrecatorio.AddField("Descricao", enuContainerDataType.ftString)
        Call CarregaSQL(parSQL & " WHERE cdRegraLancamentoEvento = " & Val(parValor) & " AND idTipoEvento = 2", fugRetornaIdentificacaoPrecatorio, GARMETIX.Financeira.Dominio.enuBancoFinanceira.CP, False, Nothing, TipoParametro.Nenhum)
    End Function
    ''' <summary>
    ''' Fixed list of codes 1 to 3, counted up from parValor. The list is re-sorted by description
    ''' after each insert.
    ''' </summary>
    Function fugRetornaOrigemPrecatorio( _
        ByVal parValor As Integer, ByVal parTodosRegistros As Boolean) As clsContainer

        Dim conTemp As New clsContainer
        Dim parDescricao As String = ""

        conTemp.AddField("Valor", enuContainerDataType.ftInteger)
        conTemp.AddField("Descricao", enuContainerDataType.ftString)
        Do
            parDescricao = ""
            Select Case parValor
                Case 1 : parDescricao = "Tribunal de Justiça"
                Case 2 : parDescricao = "Tribunal do Trabalho"
                Case 3 : parDescricao = "Beneficiário"
            End Select
            If parDescricao = "" Then Exit Do
            conTemp.Insert()
            conTemp.FieldByName("Valor").AsInteger = parValor
            conTemp.FieldByName("Descricao").AsString = parDescricao
            conTemp.OrderBy("Descricao")
            If Not parTodosRegistros Then Exit Do
            parValor = parValor + 1
        Loop
        fugRetornaOrigemPrecatorio = conTemp
    End Function
    ''' <summary>
    ''' Same grid flow as fugConsultaEsferaDespesa, fed by the full precatório origin list starting
    ''' at code 1.
    ''' </summary>
    Public Function fugConsultaOrigemPrecatorio(ByRef parRetorno As Integer) As Boolean
        Dim parSQL As String = ""
        Dim conTipoDota As clsContainer = fugRetornaOrigemPrecatorio(1, True)
        conTipoDota.MoveFirst()
        Do Until conTipoDota.EOF
            If Trim(parSQL) <> "" Then parSQL = parSQL & " UNION "
            parSQL = parSQL & "SELECT " & conTipoDota.FieldByName("Valor").AsString & " Valor, " & funSQLAjustaString(conTipoDota.FieldByName("Descricao").AsString) & " Descricao "
            conTipoDota.MoveNext()
        Loop
        conTipoDota = Nothing
        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = "SOMENTEPADRAO"
        glbCampo = "@Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = "Origem do Precatório"
        glbSQL = parSQL
        glbNomeColunas = "[Valor] [Descrição]"
        glbTamanhoColunas = "7 40"

        Call subConsultaPadrao(glbSQL)

        If glbItemSelect <> "" Then
            parRetorno = Val(supRetiraRetorno())
            fugConsultaOrigemPrecatorio = True
            glbItemSelect = Null6
        End If
    End Function
    ''' <summary>
    ''' Unlike the other searches, this one queries RegraLancamentoEvento directly on the CP
    ''' connection. It reads glbItemSelect with Val instead of supRetiraRetorno. Any exception is
    ''' shown in a message box and the function returns False.
    ''' </summary>
    Public Function fugConsultaIdentificacaoPrecatorio(ByRef parRetorno As Integer) As Boolean
        Try
            glbWhere = ""
            glbConnect = glbDataBaseCPODBC.Connect
            glbTituloConsulta = "Identificação do Precatório"
            glbNomeTabela = "RegraLancamentoEvento"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "7 50"
            glbCampo = "cdRegraLancamentoEvento @dsRegraLancamentoEvento"
            glbRetorno = "cdRegraLancamentoEvento"
            glbSQL = "SELECT cdRegraLancamentoEvento, dsRegraLancamentoEvento"
            glbSQL = glbSQL & " FROM RegraLancamentoEvento"
            glbSQL = glbSQL & " WHERE IDTIPOEVENTO = 2"
            glbSQL = glbSQL & " ORDER BY cdRegraLancamentoEvento"
            ' The search form is widened only when the temporary property ConsultaBancoDados is
            ' Null.
            If IsNull(glbGenericas.PropriedadeTemporaria("ConsultaBancoDados")) Then
                frmConsultaTabela.Width = 9500
            End If
            Call subConsultaPadrao(glbSQL)
            If glbItemSelect <> "" Then
                parRetorno = Val(glbItemSelect)
                fugConsultaIdentificacaoPrecatorio = True
                glbItemSelect = Null6
            End If
            ' The mouse pointer is reset only on the normal path; the Catch branch leaves it as it
            ' is.
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Function
    ''' <summary>
    ''' Same grid flow as the other list searches, built from all six regimes starting at code 1.
    ''' </summary>
    Function fugConsultaRegimePrecatorio(ByRef parRetorno As Integer) As Boolean
        Dim parSQL As String = ""
        Dim conSituacao As clsContainer = fugRetornaRegimePrecatorio(1, True)
        conSituacao.MoveFirst()
        Do Until conSituacao.EOF
            If Trim(parSQL) <> "" Then parSQL = parSQL & " UNION "
            parSQL = parSQL & "SELECT " & conSituacao.FieldByName("Valor").AsString & " Valor, " & funSQLAjustaString(conSituacao.FieldByName("Descricao").AsString) & " Descricao "
            conSituacao.MoveNext()
        Loop
        conSituacao = Nothing
        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = "SOMENTEPADRAO"
        glbCampo = "@Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = "Regime de Precatório"
        glbSQL = parSQL
        glbNomeColunas = "[Valor] [Descrição]"
        glbTamanhoColunas = "7 40"
        Call subConsultaPadrao(glbSQL)
        If glbItemSelect <> "" Then
            parRetorno = Val(supRetiraRetorno())
            fugConsultaRegimePrecatorio = True
            glbItemSelect = Null6
        End If
    End Function
    ''' <summary>
    ''' Fixed list of codes 1 to 6, re-sorted by description after each insert, so the grid shows
    ''' them alphabetically rather than by code.
    ''' </summary>
    Function fugRetornaRegimePrecatorio(ByVal parValor As Integer, Optional ByVal parTodosRegistros As Boolean = False) As clsContainer
        Dim conTemp As New clsContainer
        Dim parDescricao As String = ""

        conTemp.AddField("Valor", enuContainerDataType.ftInteger)
        conTemp.AddField("Descricao", enuContainerDataType.ftString)
        Do
            parDescricao = ""
            Select Case parValor
                Case 1 : parDescricao = "Esp. Mensal Alimentar"
                Case 2 : parDescricao = "Esp. Mensal Não Alimentar"
                Case 3 : parDescricao = "Esp. Anual Alimentar"
                Case 4 : parDescricao = "Esp. Anual Não Alimentar"
                Case 5 : parDescricao = "Ordinário Alimentar"
                Case 6 : parDescricao = "Ordinário Não Alimentar"
            End Select
            If parDescricao = "" Then Exit Do
            conTemp.Insert()
            conTemp.FieldByName("Valor").AsInteger = parValor
            conTemp.FieldByName("Descricao").AsString = parDescricao
            conTemp.OrderBy("Descricao")
            If Not parTodosRegistros Then Exit Do
            parValor = parValor + 1
        Loop
        fugRetornaRegimePrecatorio = conTemp
    End Function
    ''' <summary>
    ''' Only codes 1 and 2 produce a row, 1 as "Do Ano" and 2 as "Ativa"; any other value returns an
    ''' empty container.
    ''' </summary>
    Function fugRetornaARSituacaoContabil(parValor As Integer) As clsContainer
        fugRetornaARSituacaoContabil = New clsContainer
        fugRetornaARSituacaoContabil.AddField("Valor", enuContainerDataType.ftInteger)
        fugRetornaARSituacaoContabil.AddField("Descricao", enuContainerDataType.ftString)
        If InInt(parValor, "1,2") Then
            fugRetornaARSituacaoContabil.Insert()
            fugRetornaARSituacaoContabil.FieldByName("Valor").AsInteger = parValor
            fugRetornaARSituacaoContabil.FieldByName("Descricao").AsString = If(parValor = 1, "Do Ano", "Ativa")
        End If
    End Function
    ''' <summary>
    ''' Maps 0 to "Não" and 1 to "Sim". Any other value yields a container with fields but no rows.
    ''' </summary>
    Function fugRetornaCampoBoolean(parValor As Integer) As clsContainer
        fugRetornaCampoBoolean = New clsContainer
        fugRetornaCampoBoolean.AddField("Valor", enuContainerDataType.ftInteger)
        fugRetornaCampoBoolean.AddField("Descricao", enuContainerDataType.ftString)
        If InInt(parValor, "0,1") Then
            fugRetornaCampoBoolean.Insert()
            fugRetornaCampoBoolean.FieldByName("Valor").AsInteger = parValor
            fugRetornaCampoBoolean.FieldByName("Descricao").AsString = If(parValor = 0, "Não", "Sim")
        End If
    End Function
    ''' <summary>
    ''' Fixed list of codes 1 and 2, counted up from parValor and kept sorted by Valor.
    ''' </summary>
    Function fugRetornaTipoEmpenho(parValor As Integer, Optional parTodosRegistros As Boolean = False) As clsContainer
        Dim conTemp As New clsContainer
        Dim parDescricao As String = ""

        conTemp.AddField("Valor", enuContainerDataType.ftInteger)
        conTemp.AddField("Descricao", enuContainerDataType.ftString)
        Do
            parDescricao = ""
            Select Case parValor
                Case 1 : parDescricao = "Orçamentário"
                Case 2 : parDescricao = "Extraorçamentário"
            End Select
            If parDescricao = "" Then Exit Do
            conTemp.Insert()
            conTemp.FieldByName("Valor").AsInteger = parValor
            conTemp.FieldByName("Descricao").AsString = parDescricao
            conTemp.OrderBy("Valor")
            If Not parTodosRegistros Then Exit Do
            parValor = parValor + 1
        Loop
        fugRetornaTipoEmpenho = conTemp
    End Function
    ''' <summary>
    ''' Codes run from 0 to 7, so a full list needs a start of 0. A start of 0 with
    ''' parTodosRegistros True gives eight rows, while a start of 1 leaves out "Receita".
    ''' </summary>
    Function fugRetornaDeducaoReceita(parValor As Integer, Optional parTodosRegistros As Boolean = False) As clsContainer
        Dim conTemp As New clsContainer
        Dim parDescricao As String = ""
        conTemp.AddField("Valor", enuContainerDataType.ftInteger)
        conTemp.AddField("Descricao", enuContainerDataType.ftString)
        Do
            parDescricao = ""
            Select Case parValor
                Case 0 : parDescricao = "Receita"
                Case 1 : parDescricao = "Dedução - Renúncia"
                Case 2 : parDescricao = "Dedução - Restituições"
                Case 3 : parDescricao = "Dedução - Descontos Concedidos"
                Case 4 : parDescricao = "Dedução - FUNDEB"
                Case 5 : parDescricao = "Dedução - Compensações"
                Case 6 : parDescricao = "Dedução - Retificações"
                Case 7 : parDescricao = "Dedução - Outras"
            End Select
            If parDescricao = "" Then Exit Do
            conTemp.Insert()
            conTemp.FieldByName("Valor").AsInteger = parValor
            conTemp.FieldByName("Descricao").AsString = parDescricao
            If Not parTodosRegistros Then Exit Do
            parValor = parValor + 1
        Loop
        fugRetornaDeducaoReceita = conTemp
    End Function
    ''' <summary>
    ''' Codes 0 to 2; as above, only a start of 0 returns all three rows.
    ''' </summary>
    Function fugRetornaDespesaMDE_ASPS(parValor As Integer, Optional parTodosRegistros As Boolean = False) As clsContainer
        Dim conTemp As New clsContainer
        Dim parDescricao As String = ""
        conTemp.AddField("Valor", enuContainerDataType.ftInteger)
        conTemp.AddField("Descricao", enuContainerDataType.ftString)
        Do
            parDescricao = ""
            Select Case parValor
                Case 0 : parDescricao = "Não se Aplica"
                Case 1 : parDescricao = "Compõe MDE"
                Case 2 : parDescricao = "Compõe ASPS"
            End Select
            If parDescricao = "" Then Exit Do
            conTemp.Insert()
            conTemp.FieldByName("Valor").AsInteger = parValor
            conTemp.FieldByName("Descricao").AsString = parDescricao
            If Not parTodosRegistros Then Exit Do
            parValor = parValor + 1
        Loop
        fugRetornaDespesaMDE_ASPS = conTemp
    End Function
    ''' <summary>
    ''' Copies CODIGO/DESCRICAO rows from FundoRecebedorSRV into a Valor/Descricao container. It
    ''' loads all rows or one code, depending on parTodosRegistros.
    ''' </summary>
    Public Function fugRetornaPlanoSegregacaoMassas(parValor As Integer, Optional parTodosRegistros As Boolean = False) As clsContainer
        Dim conTemp As New clsContainer
        Dim ofrsFundoRecebedor As New FundoRecebedorSRV
        Dim oCnt As New clsContainer

        fugRetornaPlanoSegregacaoMassas = Nothing
        conTemp.AddField("Valor", enuContainerDataType.ftInteger)
        conTemp.AddField("Descricao", enuContainerDataType.ftString)
        If parTodosRegistros Then
            If ofrsFundoRecebedor.CarregaValores(oCnt) Then GoTo Prossegue
        Else
            If ofrsFundoRecebedor.CarregaValoresCodigo(parValor, oCnt) Then GoTo Prossegue
        End If
        ' Reached only when the service load returned False. The result was set to Nothing above,
        ' so callers get Nothing rather than an empty container.
        Exit Function
Prossegue:
        ofrsFundoRecebedor = Nothing
        ' Copying starts at oCnt's current row; no MoveFirst is called here.
        Do Until oCnt.EOF
            conTemp.Insert()
            conTemp.FieldByName("Valor").AsInteger = oCnt.FieldByName("CODIGO").AsInteger
            conTemp.FieldByName("Descricao").AsString = oCnt.FieldByName("DESCRICAO").AsString

            oCnt.MoveNext()
        Loop
        fugRetornaPlanoSegregacaoMassas = conTemp
    End Function
    ''' <summary>
    ''' Each code is tested on its own, so parTodosRegistros True gives all five rows in code order.
    ''' A single code outside 1 to 5 gives an empty container.
    ''' </summary>
    Function fugRetornaTipoRegimePrevidenciario(parValor As Integer, Optional parTodosRegistros As Boolean = False) As clsContainer
        Dim conTemp As New clsContainer

        conTemp.AddField("Valor", enuContainerDataType.ftInteger)
        conTemp.AddField("Descricao", enuContainerDataType.ftString)
        If parTodosRegistros Or parValor = 1 Then
            conTemp.Insert()
            conTemp.FieldByName("Valor").AsInteger = 1
            conTemp.FieldByName("Descricao").AsString = "RPPS - Sem segregação de massa"
        End If
        If parTodosRegistros Or parValor = 2 Then
            conTemp.Insert()
            conTemp.FieldByName("Valor").AsInteger = 2
            conTemp.FieldByName("Descricao").AsString = "RPPS - Com segregação de massa - Plano Previdenciário"
        End If
        If parTodosRegistros Or parValor = 3 Then
            conTemp.Insert()
            conTemp.FieldByName("Valor").AsInteger = 3
            conTemp.FieldByName("Descricao").AsString = "RPPS - Com segregação de massa - Plano Financeiro"
        End If
        If parTodosRegistros Or parValor = 4 Then
            conTemp.Insert()
            conTemp.FieldByName("Valor").AsInteger = 4
            conTemp.FieldByName("Descricao").AsString = "RGPS - Servidores/Empregados Regidos pela CLT"
        End If
        If parTodosRegistros Or parValor = 5 Then
            conTemp.Insert()
            conTemp.FieldByName("Valor").AsInteger = 5
            conTemp.FieldByName("Descricao").AsString = "RGPS - Serviços de Terceiros"
        End If
        fugRetornaTipoRegimePrevidenciario = conTemp
    End Function
    ''' <summary>
    ''' Same load-and-copy pattern as fugRetornaPlanoSegregacaoMassas, backed by
    ''' TipoContribuicaoSRV. It returns Nothing when the service load returns False.
    ''' </summary>
    Public Function fugRetornaTipoContribuicaoPrevidenciaria(parValor As Integer, Optional parTodosRegistros As Boolean = False) As clsContainer
        Dim conTemp As New clsContainer
        Dim ofrsTipoContribuicao As New TipoContribuicaoSRV
        Dim oCnt As New clsContainer
        fugRetornaTipoContribuicaoPrevidenciaria = Nothing
        conTemp.AddField("Valor", enuContainerDataType.ftInteger)
        conTemp.AddField("Descricao", enuContainerDataType.ftString)
        If parTodosRegistros Then
            If ofrsTipoContribuicao.CarregaValores(oCnt) Then GoTo Prossegue
        Else
            If ofrsTipoContribuicao.CarregaValoresCodigo(parValor, oCnt) Then GoTo Prossegue
        End If
        Exit Function
Prossegue:
        ofrsTipoContribuicao = Nothing
        Do Until oCnt.EOF
            conTemp.Insert()
            conTemp.FieldByName("Valor").AsInteger = oCnt.FieldByName("CODIGO").AsInteger
            conTemp.FieldByName("Descricao").AsString = oCnt.FieldByName("DESCRICAO").AsString

            oCnt.MoveNext()
        Loop
        fugRetornaTipoContribuicaoPrevidenciaria = conTemp

    End Function
    ''' <summary>
    ''' Loads expense rows from the Mvto view and filters them by unit. The default "-1" is replaced
    ''' by glbCdUgCriacao. "9999" adds no unit filter. "9998" joins UnidadeGestora and filters on
    ''' idTipoInstituicao. Any other value goes into an IN list, so it may hold several
    ''' comma-separated codes.
    ''' </summary>
    Public Function fugRetornaDespesa(parValor As Integer, Optional parDespesaSecundaria As Integer = 0, Optional parCdUG As String = "-1", Optional parFiltraSomenteCodigo As Boolean = False) As clsContainer
        Dim parSQL As String
        Dim conDespesa As New clsContainer
        If parCdUG = "-1" Then
            parCdUG = glbCdUgCriacao
        End If
        parSQL = "SELECT DATAVIEW_DESPESA_DESPESASECUNDARIA.*"
        parSQL = parSQL & "  FROM DATAVIEW_DESPESA_DESPESASECUNDARIA "
        If parCdUG = "9998" Then
            parSQL = parSQL & " INNER JOIN UnidadeGestora   "
            parSQL = parSQL & "         ON UnidadeGestora.cdUnidadeGestora = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora"
        End If
        ' The always-true condition lets every later filter start with AND, whichever branches are
        ' taken.
        parSQL = parSQL & " WHERE 1 = 1"
        If parCdUG <> "9999" Then
            If parCdUG = "9998" Then
                parSQL = parSQL & " AND UnidadeGestora.idTipoInstituicao IN (1,2,7) "
            Else
                parSQL = parSQL & " AND DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora IN (" & parCdUG & ")"
            End If
        End If
        ' Three modes. parFiltraSomenteCodigo matches cdDespesa alone. A secondary code matches it
        ' under parValor as principal; for example, 10 and 3 give cdDespesa = 3 AND
        ' cdDespesaPrincipal = 10. Otherwise only the principal row, with cdDespesaPrincipal -1,
        ' is returned.
        If parFiltraSomenteCodigo Then
            parSQL = parSQL & " AND cdDespesa = " & parValor
        ElseIf parDespesaSecundaria > 0 Then
            parSQL = parSQL & " AND cdDespesa = " & parDespesaSecundaria
            parSQL = parSQL & " AND cdDespesaPrincipal = " & parValor
        Else
            parSQL = parSQL & " AND cdDespesa = " & parValor
            parSQL = parSQL & " AND cdDespesaPrincipal = -1"
        End If
        Call CarregaSQL_Mvto(parSQL, conDespesa, False)
        fugRetornaDespesa = conDespesa
    End Function
    ''' <summary>
    ''' Loads the full revenue row for parValor in the creation unit from the Mvto view. The unit
    ''' code goes through Val so it is written into the SQL as a number.
    ''' </summary>
    Public Function fugRetornaReceita(parValor As Integer) As clsContainer
        Dim parSQL As String = "SELECT *"
        Dim conReceita As New clsContainer
        Call CarregaSQL_Mvto(parSQL & "  FROM DATAVIEW_RECEITA" & " WHERE cdUnidadeGestora = " & Val(glbCdUgCriacao) & "   AND cdReceita = " & parValor, conReceita, False)
        fugRetornaReceita = conReceita
    End Function
    ''' <summary>
    ''' Loads the full supplier row for parValor in the creation unit from the CP database.
    ''' </summary>
    Public Function fugRetornaCredor(parValor As Integer) As clsContainer
        Dim parSQL As String = "SELECT *"
        Dim conCredor As New clsContainer
        Call CarregaSQL_CP(parSQL & "  FROM FORNECEDOR" & " WHERE cdUnidadeGestora = " & Val(glbCdUgCriacao) & "   AND cdFornecedor = " & parValor, conCredor, False)
        fugRetornaCredor = conCredor
    End Function
    ''' <summary>
    ''' Looks up the resource source by code alone, with no unit filter.
    ''' </summary>
    Public Function fugRetornaFonteRecurso(parValor As Integer) As clsContainer
        Dim parSQL As String = "SELECT cdFonteRecurso, dsFonteRecurso"
        Dim conFonte As New clsContainer
        Call CarregaSQL_CP(parSQL & "  FROM FonteRecurso " & " WHERE cdFonteRecurso = " & parValor, conFonte, False)
        fugRetornaFonteRecurso = conFonte
    End Function
    ''' <summary>
    ''' The state abbreviation is a string, so it goes through funSQLAjustaString before it is
    ''' placed in the WHERE clause.
    ''' </summary>
    Public Function fugRetornaUF(parValor As String) As clsContainer
        Dim parSQL As String = "SELECT sgUF, nmUF"
        Dim conUF As New clsContainer
        Call CarregaSQL_CP(parSQL & "  FROM UnidadeFederacao " & " WHERE sgUF = " & funSQLAjustaString(parValor), conUF, False)
        fugRetornaUF = conUF
    End Function
End Module
