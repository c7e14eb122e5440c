' Builds SQL text by concatenation and either runs it into clsContainer objects, reads one value
' from the shared glbSnapShot recordset, or passes it to the shared lookup dialog through global
' variables. The lookup functions set glbConnect, glbNomeTabela, glbCampo, glbRetorno, column
' names and widths and glbSQL before calling subConsultaPadrao or supConsultaTabela2. They then
' read the choice from glbItemSelect through supRetiraRetorno and reset glbItemSelect to Null6. A
' unit-manager code of 9000 or more, given without parentheses, drops the unit-manager filter
' where that check exists. fugMontaSQLDespesaPPA only returns query text for PPA expense values,
' and fugContainerToString turns any container into a fixed-width text table.
Option Strict Off
Option Explicit On

Imports SULibrary

Partial Public Module modConsultas

    ''' <summary>
    ''' Returns dsOrgaoUnidade from the first matching row, or an empty string when nothing matches
    ''' or the recordset cannot be opened. When parMensagem is set, a warning box appears only in
    ''' the no-row case.
    ''' </summary>
    Public Function funBuscaUGOrgaoUnidade(ByVal parCdOrgao As Integer, ByVal parcdUnidade As Integer, ByVal parCdUG As Integer, ByVal parMensagem As Boolean) As String
        Dim strSQL As String
        funBuscaUGOrgaoUnidade = ""
        strSQL = "SELECT dsOrgaoUnidade FROM OrgaoUnidade WHERE cdOrgao =" & parCdOrgao
        strSQL = strSQL & " AND cdUnidade =" & parcdUnidade
        ' A unit-manager code below 9000 narrows the search. For example, 12 adds "AND
        ' cdUnidadeGestora = 12", while 9001 leaves any unit manager eligible.
        If parCdUG < 9000 Then
            strSQL = strSQL & " AND cdUnidadeGestora = " & parCdUG
        End If
        strSQL = strSQL & " ORDER BY cdOrgao, cdUnidade, cdDepartamento "
        ' The branch runs only when supCreateRecordset returns True (or -1), because Not of that
        ' value equals 0. On any other result the function keeps its empty return value and does
        ' not touch glbSnapShot. The open recordset is shared and is closed on both inner paths.
        If (Not supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.RSOPENSNAPSHOT, glbPlataforma)) = 0 Then
            If glbSnapShot.EOF Then
                If parMensagem Then supSMsgBox("Órgão/Unidade não cadastrado(a) !", 48)
                glbSnapShot.Close()
            Else
                ' Only the first row is read, so the ORDER BY decides the result: the row with the
                ' lowest cdDepartamento wins.
                funBuscaUGOrgaoUnidade = glbSnapShot("dsOrgaoUnidade").Value
                glbSnapShot.Close()
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the retention row in force at pardtAlteracao. The unit manager is first mapped
    ''' through the PPA database function funRetornacdUGRetencao, which receives glbExercicio. If no
    ''' version qualifies, the container comes back empty.
    ''' </summary>
    Public Function fugRetornaRetencao(ByVal parCdUnidadeGestora As Integer, ByVal parcdRetencao As Integer, ByVal pardtAlteracao As Date, ByVal parSomenteAtivo As Boolean) As SULibrary.clsContainer
        Dim strSql As String
        Dim objContainer As New SULibrary.clsContainer

        strSql = "SELECT      A.cdRetencao"
        strSql = strSql & " , A.cdContaContabil"
        strSql = strSql & " , A.dsRetencao"
        strSql = strSql & " , A.idSituacao "
        strSql = strSql & " FROM PPARetencao A"

        ' Define clausulas para busca no PPA
        strSql = strSql & " WHERE A.cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(" & parCdUnidadeGestora & ", " & glbExercicio & " ) "
        ' The retention code is matched exactly. Together with the date subquery below, at most
        ' the rows for one effective date are kept.
        strSql = strSql & "   AND A.cdRetencao = " & parcdRetencao

        ' The subquery picks the latest effective date without looking at idSituacao. So when the
        ' latest version is not active, this filter returns no row instead of an older active
        ' version.
        If parSomenteAtivo Then
            strSql = strSql & " AND A.idSituacao = 0"
        End If

        ' The version is the one with the greatest dtVigencia that is not later than the
        ' alteration date, for the same unit manager and retention. With versions starting on days
        ' D1 < D2 and an alteration date between them, D1's row is returned.
        strSql = strSql & "   AND A.dtVigencia IN (SELECT MAX(B.dtvigencia) FROM PPARETENCAO B "
        strSql = strSql & "                         WHERE B.dtVigencia <= " & funSQLAjustaData(pardtAlteracao)
        strSql = strSql & "                           AND A.cdUnidadeGestora = B.cdUnidadeGestora "
        strSql = strSql & "                           AND A.cdRetencao = B.cdRetencao "
        strSql = strSql & "                       ) "

        ' The query runs against the default financial database. Rows come back in the container
        ' with the four selected columns.
        modContainer.CarregaSQL(strSql, objContainer, GARMETIX.Financeira.Dominio.enuBancoFinanceira.Padrao, False, Nothing, SULibrary.TipoParametro.Nenhum)

        fugRetornaRetencao = objContainer

    End Function

    ''' <summary>
    ''' Returns legal-basis rows for a basis number. parCdUnidadeGestora may be a parenthesised list
    ''' such as "(3, 5)" or a bare code. parListaTipoFundamento, when given, must already carry its
    ''' parentheses.
    ''' </summary>
    Public Function fugRetornaFundamentoLegal(ByVal parCdUnidadeGestora As String, ByVal paridTipoFundamentoLegal As Integer, ByVal parnrFundamentoLegal As String, Optional ByVal parListaTipoFundamento As String = "") As SULibrary.clsContainer
        Dim strSql As String
        Dim objContainer As New SULibrary.clsContainer

        strSql = "SELECT CD_UNIDADE_GESTORA "
        strSql = strSql & " , TIPO "
        strSql = strSql & " , NR_FUNDAMENTO_LEGAL "
        strSql = strSql & " , DESCRICAO "
        strSql = strSql & "  FROM FUNDAMENTO_LEGAL "

        ' Define clausulas para busca no PPA
        strSql = strSql & " WHERE NR_FUNDAMENTO_LEGAL = " & funSQLAjustaString_SQLSemConversao(parnrFundamentoLegal)

        ' A type of zero or less means any type.
        If paridTipoFundamentoLegal > 0 Then
            strSql = strSql & " AND TIPO = " & paridTipoFundamentoLegal
        End If

        ' InStr gives a position, and any nonzero position counts as True here. "(3, 5)" is used
        ' as is in the IN clause, "12" becomes "IN ( 12 )", and "9000" or higher adds no
        ' unit-manager filter at all.
        If InStr(parCdUnidadeGestora, "(") Then
            strSql = strSql & " AND CD_UNIDADE_GESTORA IN   " & parCdUnidadeGestora & "  "
        ElseIf Val(parCdUnidadeGestora) < 9000 Then
            strSql = strSql & " AND CD_UNIDADE_GESTORA IN ( " & parCdUnidadeGestora & " )"
        End If

        ' This condition is ANDed with the single-type filter above, so when both are given, a row
        ' must satisfy both.
        If Trim(parListaTipoFundamento) <> "" Then
            strSql = strSql & " AND TIPO IN " & parListaTipoFundamento
        End If

        modContainer.CarregaSQL(strSql, objContainer, GARMETIX.Financeira.Dominio.enuBancoFinanceira.Padrao, False, Nothing, SULibrary.TipoParametro.Nenhum)

        fugRetornaFundamentoLegal = objContainer

    End Function

    ''' <summary>
    ''' Builds an in-memory container of legal-basis types taken from the application service, not
    ''' from SQL. Only the type whose Codigo equals parValor is kept, unless parTodosRegistros asks
    ''' for every type. The result is sorted by description and is empty when nothing matches.
    ''' </summary>
    Public Function fugRetornaTipoFundamentoLegal(ByVal parValor As Integer, Optional ByVal parTodosRegistros As Boolean = False) As SULibrary.clsContainer

        Dim objContainer As New SULibrary.clsContainer
        Dim app As New GARMETIX.Financeira.PL.Aplicacao.TipoFundamentoLegalServico(False)
        Dim listaTipoFundamento As System.Collections.Generic.ICollection(Of GARMETIX.Financeira.PL.Aplicacao.TipoFundamentoLegalViewModel) = app.ObterTodos(glbDataBasePAODBC)

        ' The fields must exist before the first Insert so that FieldByName can resolve them for
        ' each new row.
        objContainer.AddField("Valor", SULibrary.enuContainerDataType.enuctField_Long)
        objContainer.AddField("Descricao", SULibrary.enuContainerDataType.enuctField_String)

        For Each item As GARMETIX.Financeira.PL.Aplicacao.TipoFundamentoLegalViewModel In listaTipoFundamento
            If (parTodosRegistros) OrElse (item.Codigo = parValor) Then
                objContainer.Insert()
                objContainer.FieldByName("Valor").AsInteger = item.Codigo
                objContainer.FieldByName("Descricao").AsString = item.Descricao
            End If
        Next

        objContainer.OrderBy("Descricao")

        fugRetornaTipoFundamentoLegal = objContainer

    End Function

    ''' <summary>
    ''' Opens the lookup dialog over every legal-basis type. It returns True and sets parRetorno
    ''' only when the user picks one. Otherwise parRetorno keeps the value it came in with, which is
    ''' also passed through as the filter value.
    ''' </summary>
    Public Function fugConsultaTipoFundamentoLegal(ByRef parRetorno As Integer) As Boolean
        Dim strSQL As String = ""
        Dim objContainer As SULibrary.clsContainer
        objContainer = fugRetornaTipoFundamentoLegal(parRetorno, True)

        objContainer.MoveFirst()

        ' Each container row becomes a literal SELECT so the dialog can query a list that has no
        ' backing table. For example, rows (1, Lei) and (2, Decreto) give "SELECT 1 Valor, 'Lei'
        ' Descricao UNION SELECT 2 Valor, 'Decreto' Descricao", with quoting done by
        ' funSQLAjustaString.
        Do While Not objContainer.EOF
            ' The UNION separator is added only once some text exists, so the first row has no
            ' leading UNION. An empty container leaves the SQL empty.
            If Trim(strSQL) <> "" Then strSQL = strSQL & " UNION "
            strSQL = strSQL & "SELECT " & objContainer.FieldByName("Valor").AsString & " Valor, " & funSQLAjustaString(objContainer.FieldByName("Descricao").AsString) & " Descricao "
            objContainer.MoveNext()
        Loop
        objContainer = Nothing
        ' These globals are the dialog's input. glbRetorno names the Valor column as the value
        ' handed back, and the widths 7 and 40 line up with the two names in glbNomeColunas.
        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = "SOMENTEPADRAO"
        glbCampo = "@Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = "Tipo do Fundamento Legal"
        glbSQL = strSQL
        glbNomeColunas = "[Valor] [Descrição]"
        glbTamanhoColunas = "7 40"

        subConsultaPadrao(glbSQL)

        ' glbItemSelect is reset after a pick so that a later lookup does not see this selection
        ' as its own.
        If glbItemSelect <> "" Then
            parRetorno = Val(supRetiraRetorno)
            fugConsultaTipoFundamentoLegal = True
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
        Else
            fugConsultaTipoFundamentoLegal = False
        End If
    End Function

    ''' <summary>
    ''' Returns a fixed-width text table. The first line holds the row and column counts, the next
    ''' line holds field names, and then one line per row follows. Every cell takes 30 characters.
    ''' SaveIndex and LoadIndex wrap the walk so the caller's current position in the container is
    ''' restored afterwards.
    ''' </summary>
    Public Function fugContainerToString(ByVal parContainer As clsContainer) As String
        Dim i As Short
        fugContainerToString = ""

        parContainer.SaveIndex()

        fugContainerToString = "Registros: " & parContainer.Count() & " Colunas: " & parContainer.FieldCount()

        fugContainerToString = fugContainerToString & vbCrLf

        For i = 1 To parContainer.FieldCount()
            ' Field indexes run from 1 to FieldCount. A name is padded or cut to exactly 30
            ' characters, so "cdUnidadeGestora" (16 characters) is followed by 14 spaces.
            fugContainerToString = fugContainerToString & Mid(parContainer.Field(i).Name & Space(30), 1, 30)
        Next

        parContainer.MoveFirst()

        Do While Not parContainer.EOF
            fugContainerToString = fugContainerToString & vbCrLf
            For i = 1 To parContainer.FieldCount()
                ' Object fields have no text form, so they print the word Object in their
                ' 30-character slot.
                If parContainer.Field(i).DataType = enuContainerDataType.enuctField_Object Then
                    fugContainerToString = fugContainerToString & Mid("Object" & Space(30), 1, 30)
                Else
                    ' Values are cut to 29 characters before padding, which keeps at least one
                    ' space between columns. A 35-character value shows its first 29 characters
                    ' plus one space.
                    fugContainerToString = fugContainerToString & Mid(Mid(parContainer.Field(i).AsString, 1, 29) & Space(30), 1, 30)
                End If
            Next
            parContainer.MoveNext()
        Loop

        parContainer.LoadIndex()

    End Function

    ''' <summary>
    ''' Lookup over a fixed list of funding types built from literal SELECTs. It returns True and
    ''' sets parRetorno only on a pick.
    ''' </summary>
    Public Function fugConsultaTipoRecurso(ByRef parRetorno As Integer) As Boolean
        Dim strSQL As String = ""

        fugConsultaTipoRecurso = False

        Dim bAtualizaTipoRecurso As Boolean
        ' And binds tighter than Or, so this reads as (UF is PR and year at least 2008) or year at
        ' least 2009. A PR user in 2008 gets the four-option list, while other states get it from
        ' 2009 on.
        If glbUFPrefeitura = "PR" And glbExercicio >= 2008 Or glbExercicio >= 2009 Then
            bAtualizaTipoRecurso = True
        Else
            bAtualizaTipoRecurso = False
        End If

        If bAtualizaTipoRecurso Then
            strSQL = "SELECT 1 Valor, " & funSQLAjustaString("Próprio") & " Descricao"
            strSQL = strSQL & " UNION "
            strSQL = strSQL & "SELECT 2 Valor," & funSQLAjustaString("Vinculado Federal") & " Descricao"
            strSQL = strSQL & " UNION "
            strSQL = strSQL & "SELECT 3 Valor," & funSQLAjustaString("Vinculado Estadual") & " Descricao"
            strSQL = strSQL & " UNION "
            strSQL = strSQL & "SELECT 4 Valor," & funSQLAjustaString("Outros") & " Descricao"

        Else
            strSQL = "SELECT 1 Valor, " & funSQLAjustaString("Recurso Próprio") & " Descricao"
            strSQL = strSQL & " UNION "
            strSQL = strSQL & "SELECT 2 Valor," & funSQLAjustaString("Vinculado") & " Descricao"
            strSQL = strSQL & " UNION "
            strSQL = strSQL & "SELECT 3 Valor," & funSQLAjustaString("Outros") & " Descricao"
        End If

        ' As in the legal-basis lookup, these globals must be set before subConsultaPadrao runs,
        ' since the dialog reads them rather than parameters.
        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = "SOMENTEPADRAO"
        glbCampo = "@Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = "Tipo de Dotação"
        glbNomeColunas = "[Valor] [Descrição]"
        glbTamanhoColunas = "7 40"
        glbSQL = strSQL

        subConsultaPadrao(glbSQL)

        ' With no selection the function keeps the False set at the start and leaves parRetorno
        ' unchanged.
        If glbItemSelect <> "" Then
            parRetorno = Val(supRetiraRetorno)
            fugConsultaTipoRecurso = True
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
        End If

    End Function


    ''' <summary>
    ''' Consulta para seleção de empenho
    ''' </summary>
    Public Function fugConsultaEmpenho(ByVal parCdUG As String, ByRef pardtAno As Integer, ByRef parEmpenho As String, Optional ByVal parListaAnos As String = "", Optional ByVal parConsideraCC As Boolean = False) As Boolean
        ' Commitment lookup dialog. Only rows with nrSequenciaSubempenho = 0 are offered, joined
        ' to ValoresEmpenho for the amount. On a pick, parEmpenho takes the value from
        ' supRetiraRetorno and pardtAno takes the leading number that Val reads from
        ' glbItemSelect, in that order. Any exception is shown as a translated error message, and
        ' the function then returns False.
        Try
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""
            glbTituloConsulta = "Empenho"
            glbNomeTabela = "SOMENTEPADRAO"
            glbRetorno = "NrEmpenho dtAnoEmissao"
            glbCampo = "dtAnoEmissao @Empenho.nrEmpenho nrProcessoCompra cdFornecedor vlEmpenhado"

            glbNomeColunas = "[Ano] [Empenho] [Proc.Compra] [Credor] [Valor]"
            glbTamanhoColunas = "5 9 12 6 18"

            glbSQL = "SELECT Empenho.*, vlEmpenhado FROM Empenho, ValoresEmpenho"
            glbSQL = glbSQL & " WHERE Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"
            glbSQL = glbSQL & "   AND Empenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao"
            glbSQL = glbSQL & "   AND Empenho.nrEmpenho = ValoresEmpenho.nrEmpenho"
            glbSQL = glbSQL & "   AND nrSequenciaSubempenho = 0"

            ' Define clausulas para busca no Contábil
            If InStr(parCdUG, "(") Then
                ' parCdUG follows the same rule as elsewhere: text with a parenthesis is used as a
                ' ready list, and anything else is wrapped in parentheses. Here no 9000 check
                ' exists, so the value is always applied.
                glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora IN   " & parCdUG & " "
            Else
                glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora IN ( " & parCdUG & " )"
            End If

            ' A year of zero means any year. The single year and parListaAnos can both apply, and
            ' their conditions are ANDed.
            If Val(pardtAno) > 0 Then
                glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = " & pardtAno
            End If

            If parListaAnos <> "" Then
                glbSQL = glbSQL & " AND Empenho.dtAnoEmissao IN " & parListaAnos
            End If

            glbSQL = glbSQL & " ORDER BY Empenho.dtAnoEmissao, Empenho.NrEmpenho"

            ' supConsultaTabela2 receives glbNomeTabela and glbSQL. The column globals set above
            ' shape what it displays and returns.
            supConsultaTabela2(glbNomeTabela, glbSQL, 0, Nothing)

            If glbItemSelect <> "" Then
                parEmpenho = supRetiraRetorno()
                pardtAno = Val(glbItemSelect)

                glbItemSelect = VBLibrary.VB6VariantMethods.Null6

                fugConsultaEmpenho = True
            End If

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Recupera empenho
    ''' </summary>
    Public Function fugRetornaEmpenho(ByVal parCdUG As String, ByVal pardtAno As Integer, ByVal parEmpenho As String, Optional ByVal parListaAnos As String = "", Optional ByVal parConsideraCC As Boolean = False) As SULibrary.clsContainer
        ' Returns commitments from the movement database. With parConsideraCC it gives distinct
        ' (unit manager, year, number) triples found in Empenho or MovimentoCC_TCE. Without it, it
        ' gives every Empenho column. Callers must expect different field sets in the two cases.
        ' An empty parEmpenho means any number.
        Dim strSql As String = ""
        Dim objContainer As New SULibrary.clsContainer

        If parConsideraCC Then
            ' The UNION sits inside the derived table T, so DISTINCT and the final ORDER BY act on
            ' the combined set of both sources.
            strSql = "SELECT DISTINCT cdUnidadeGestora, dtAnoEmissao, nrEmpenho FROM ("
            strSql = strSql & "SELECT cdUnidadeGestora, dtAnoEmissao, nrEmpenho FROM Empenho"

            If InStr(parCdUG, "(") Then
                strSql = strSql & " WHERE cdUnidadeGestora IN   " & parCdUG & "  "
            Else
                strSql = strSql & " WHERE cdUnidadeGestora IN ( " & parCdUG & " )"
            End If

            If pardtAno > 0 Then
                strSql = strSql & " AND dtAnoEmissao = " & pardtAno
            End If

            If parListaAnos <> "" Then
                strSql = strSql & " AND dtAnoEmissao IN " & parListaAnos
            End If

            If parEmpenho <> "" Then
                strSql = strSql & " AND nrEmpenho = " & funSQLAjustaString(parEmpenho)
            End If

            ' The second branch repeats the same unit-manager, year and number filters so that
            ' both sources are limited alike.
            strSql = strSql & " UNION "
            strSql = strSql & "SELECT cdUnidadeGestora, dtAnoEmissao, nrEmpenho FROM MovimentoCC_TCE"

            If InStr(parCdUG, "(") Then
                strSql = strSql & " WHERE cdUnidadeGestora IN   " & parCdUG & "  "
            Else
                strSql = strSql & " WHERE cdUnidadeGestora IN ( " & parCdUG & " )"
            End If

            If pardtAno > 0 Then
                strSql = strSql & " AND dtAnoEmissao = " & pardtAno
            End If

            If parListaAnos <> "" Then
                strSql = strSql & " AND dtAnoEmissao IN " & parListaAnos
            End If

            If parEmpenho <> "" Then
                strSql = strSql & " AND nrEmpenho = " & funSQLAjustaString(parEmpenho)
            End If

            ' These exclusions apply only to the MovimentoCC_TCE branch. They drop entries with
            ' year 0, a blank number or the number '000000', which can appear there without a
            ' matching commitment.
            strSql = strSql & " AND dtAnoEmissao > 0"
            strSql = strSql & " AND nrEmpenho <> ''"
            strSql = strSql & " AND nrEmpenho <> '000000'"

            strSql = strSql & ") T"

            strSql = strSql & " ORDER BY dtAnoEmissao, nrEmpenho"

        Else
            ' In this branch SELECT * returns the full Empenho rows, sorted by year and number as
            ' in the other branch.
            strSql = "SELECT * FROM Empenho"

            If InStr(parCdUG, "(") Then
                strSql = strSql & " WHERE cdUnidadeGestora IN   " & parCdUG & "  "
            Else
                strSql = strSql & " WHERE cdUnidadeGestora IN ( " & parCdUG & " )"
            End If

            If pardtAno > 0 Then
                strSql = strSql & " AND dtAnoEmissao = " & pardtAno
            End If

            If parListaAnos <> "" Then
                strSql = strSql & " AND dtAnoEmissao IN " & parListaAnos
            End If

            If parEmpenho <> "" Then
                strSql = strSql & " AND nrEmpenho = " & funSQLAjustaString(parEmpenho)
            End If

            strSql = strSql & " ORDER BY dtAnoEmissao, nrEmpenho"

        End If

        ' CarregaSQL_Mvto loads the rows through the movement-database connection, unlike the
        ' other container loads, which use the financial database.
        modContainer.CarregaSQL_Mvto(strSql, objContainer, False)

        fugRetornaEmpenho = objContainer

    End Function

    ''' <summary>
    ''' Returns, without running it, a query for PPA expense values per unit manager,
    ''' classification, action, funding source and expense nature. parnmViewPPA is appended to the
    ''' view names, parPrefixoPPA prefixes the ppa database, and the year comes from glbExercicio.
    ''' LOA and LDO columns are zero constants. When parAprovacaoOrcamento is set, the whole query
    ''' becomes subquery XX and is totalled into one row with ValorLoa and ValorPPA.
    ''' </summary>
    Public Function fugMontaSQLDespesaPPA(ByVal parDtFinalPPA As Short, ByVal parAnoNaturezaDespesa As Short, ByVal parPrefixoPPA As String, ByVal parnmViewPPA As String, ByVal parAprovacaoOrcamento As Boolean) As String
        fugMontaSQLDespesaPPA = ""

        ' The "FROM (" opened here is closed by ") XX" at the end. Both parts depend on the same
        ' flag and must change together.
        If parAprovacaoOrcamento Then
            fugMontaSQLDespesaPPA = "SELECT SUM(ValorLoa) as ValorLoa, SUM(ValorPPA) as ValorPPA"
            fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " FROM ("
            fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "SELECT DISTINCT"
        Else
            fugMontaSQLDespesaPPA = "SELECT DISTINCT"
        End If

        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " Query.cdUnidadeGestora as cdUnidadeGestora,"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " Query.cdUGClassificacaoInstitucional as cdUGClassificacaoInstitucional,"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " Query.cdOrgao AS cdOrgao,"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " Query.cdUnidade AS cdUnidade,"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " Query.cdDepartamento AS cdDepartamento,"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " Query.cdFuncao AS cdFuncao,"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " Query.cdSubFuncao AS cdSubFuncao,"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " Query.cdPrograma AS cdPrograma,"

        ' cdAcao joins destination, activity and sub-activity, each of the last two padded to 3
        ' digits, and cuts the result to 9 characters. Destination 1, activity 5 and sub-activity
        ' 12 give "1005012". The formatted column below adds dots and gives "1.005.012".
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "cdAcao = left ( cast ( Query.cdDestino as VARCHAR ) + cast ('' as varchar) + "
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "right( cast ('000' as varchar) + cast(Query.cdProjetoAtividade as varchar), 3) + "
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "cast ('' as varchar) + right( cast ('000' as varchar) + cast(Query.cdSubprojetoSubatividade as varchar), 3), 9), "

        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "cdAcaoFormatado = left ( cast ( Query.cdDestino as VARCHAR ) + cast ('.' as varchar) + "
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "right( cast ('000' as varchar) + cast(Query.cdProjetoAtividade as varchar), 3) + "
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "cast ('.' as varchar) + right( cast ('000' as varchar) + cast(Query.cdSubprojetoSubatividade as varchar), 3), 9), "

        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " ValorCat.cdFonteRecurso AS cdFonteRecurso,"

        'Campos acrescentados para venda
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " c.idNaturezaDespesa,"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " c.idNaturezaDespesaNivel,"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " c.cdNaturezaDespesa as CATEGORIAECONOMICA,"

        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " ValorLoa = 0,"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " ValorProprioLoa = 0,"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " ValorVinculadoLoa = 0,"

        ' When no category row matched, the LEFT JOIN leaves ValorCat.Valor null and the item
        ' total Valor.Valor is used. The own and linked splits follow the same fallback. Otherwise
        ' the category value goes to the own column when the source's idTipoVinculo is 1 and to
        ' the linked column when it is greater. For example, 100 with idTipoVinculo 2 gives
        ' ValorPpa 100, own 0 and linked 100.
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " ValorPpa = SUM("
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " Case WHEN ValorCat.Valor is null"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " THEN Valor.Valor"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " Else ValorCat.Valor"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " End"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " ),"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " ValorProprioPPA = SUM(CASE WHEN ValorCat.Valor IS NULL"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "                         THEN Valor.ValorProprio"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "                       Else"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "                         CASE WHEN QFR.idTipoVinculo = 1"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "                           THEN ValorCat.Valor"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "                           ELSE 0"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "                         END"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "                       End),"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " ValorVinculadoPPA = SUM(CASE WHEN ValorCat.Valor IS NULL"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "                           THEN Valor.ValorVinculado"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "                         ELSE "
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "                           CASE WHEN QFR.idTipoVinculo > 1"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "                             THEN ValorCat.Valor"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "                             ELSE 0"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "                           END"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "                         END),"

        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " ValorLDO = 0,"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " ValorProprioLDO = 0,"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " ValorVinculadoLDO = 0"

        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " FROM QueryPPADefinicaoProjAtividade" & parnmViewPPA & " Query"

        ' Category values match the action on version, every classification key, year and unit
        ' manager, and rows flagged 'E' in idOperacao are left out.
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " LEFT JOIN QueryPPAValor" & parnmViewPPA & " ValorCat"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "   ON ValorCat.nrVersao = Query.nrVersao"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "   AND ValorCat.idOperacao <> 'E'"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "   AND ValorCat.cdOrgao = Query.cdOrgao"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "   AND ValorCat.cdUnidade = Query.cdUnidade"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "   AND ValorCat.cdDepartamento = Query.cdDepartamento"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "   AND ValorCat.cdFuncao = Query.cdFuncao"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "   AND ValorCat.cdSubFuncao = Query.cdSubFuncao"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "   AND ValorCat.cdPrograma = Query.cdPrograma"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "   AND ValorCat.cdDestino = Query.cdDestino"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "   AND ValorCat.cdProjetoAtividade = Query.cdProjetoAtividade"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "   AND ValorCat.cdSubProjetoSubAtividade = Query.cdSubProjetoSubAtividade"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "   AND ValorCat.dtAnoExercicio = Query.dtExercicio"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "   AND ValorCat.cdUnidadeGestora = Query.cdUnidadeGestora "

        ' The nature list comes from the table function for parDtFinalPPA. The occurrence join
        ' picks, for each nature, the most recent active occurrence whose alteration year is not
        ' later than parAnoNaturezaDespesa.
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " LEFT JOIN " & parPrefixoPPA & "ppa.dbo.FC_PPANaturezaDespesa(" & parDtFinalPPA & ") C ON "
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "   C.idNaturezaDespesa = ValorCat.idNaturezaDespesa "
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " LEFT JOIN " & parPrefixoPPA & "ppa.dbo.PPANaturezaDespesaOcorrencia D ON "

        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "   C.idNaturezaDespesa = D.idNaturezaDespesa "

        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "   AND D.idNaturezaDespesaOcorrencia = "
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "                  (SELECT TOP 1 X.idNaturezaDespesaOcorrencia FROM " & parPrefixoPPA & "ppa.dbo.PPANaturezaDespesaOcorrencia X "
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "                   WHERE X.idNaturezaDespesa = C.idNaturezaDespesa"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "                     AND X.idSituacao = 0"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "                     AND YEAR(dtAlteracao) <= " & parAnoNaturezaDespesa
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & "                   ORDER BY X.dtAlteracao DESC)"

        ' The trailing comma brings in the items view Valor as an old-style join. Its matching
        ' conditions are in the WHERE clause below.
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " LEFT JOIN QueryFonteRecurso QFR ON QFR.cdFonteRecurso = ValorCat.cdFonteRecurso,"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " QueryPPADefinicaoProjAtividadeItens" & parnmViewPPA & " Valor"

        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " Where 1=1 "

        ' Actions are limited to the current exercise, and both the action and item rows must not
        ' be flagged 'E'.
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " AND Query.dtExercicio =  " & glbExercicio
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " AND Query.idOperacao <> 'E'"

        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " AND Valor.idOperacao <> 'E'"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " AND Valor.dtAnoExercicio = Query.dtExercicio"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " AND Valor.nrVersao = Query.nrVersao"

        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " AND Valor.cdOrgao = Query.cdOrgao"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " AND Valor.cdUnidade = Query.cdUnidade"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " AND Valor.cdDepartamento = Query.cdDepartamento"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " AND Valor.cdFuncao = Query.cdFuncao"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " AND Valor.cdSubFuncao = Query.cdSubFuncao"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " AND Valor.cdPrograma = Query.cdPrograma"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " AND Valor.cdDestino = Query.cdDestino"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " AND Valor.cdProjetoAtividade = Query.cdProjetoAtividade"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " AND Valor.cdSubProjetoSubAtividade = Query.cdSubProjetoSubAtividade"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " AND Valor.cdUnidadeGestora = Query.cdUnidadeGestora"

        ' ValorCat.Valor is grouped on, so distinct category values for the same action, source
        ' and nature stay as separate rows instead of being summed together.
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " GROUP BY"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " Query.cdUnidadeGestora,"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " Query.cdUGClassificacaoInstitucional, "
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " Query.cdOrgao,"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " Query.cdUnidade,"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " Query.cdDepartamento,"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " Query.cdFuncao,"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " Query.cdSubFuncao,"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " Query.cdPrograma,"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " Query.cdDestino,"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " Query.cdProjetoAtividade ,"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " Query.cdSubProjetoSubAtividade,"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " ValorCat.cdFonteRecurso,"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " ValorCat.Valor,"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " c.idNaturezaDespesa,"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " c.idNaturezaDespesaNivel,"
        fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & " c.cdNaturezaDespesa"

        ' This closes the outer total opened at the start, and it only happens when budget
        ' approval is requested.
        If parAprovacaoOrcamento Then
            fugMontaSQLDespesaPPA = fugMontaSQLDespesaPPA & ") XX"
        End If

    End Function

End Module
