' Builds SQL views in the CP, movement, TC and other databases that expose the rows of the
' matching PPA-prefixed tables in the PPA database. fun_Cria_Views_Uniao_de_Cadastros drives the
' run, calling funTransfereTabelaPPA_CriaView once per table and target database and then building
' the ConfiguracaoFormulario view by hand. Each view-building call checks that the PPA table
' exists and the target name does not, drops any view of that name, and issues CREATE VIEW over
' the PPA database named by glbPrefixoPPA. When a view must follow validity dates,
' funRetornaChavesTabelaContainer supplies the PPA table's primary-key columns, which tie a
' latest-dtVigencia subquery to each key. All steps share the global connections, glbPrefixoPPA,
' glbExercicio and glbDtMovimento, and report errors in a message box.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Module modQuery


    ''' <summary>
    ''' Calls are made in a fixed order, and the sequence stops at the first view whose creation
    ''' reports False, so later views in the list are not attempted in that run.
    ''' </summary>
    Private Function fun_Cria_Views_Uniao_de_Cadastros() As Boolean

        On Error GoTo Trata_Erro

        ' The result is set before any work, so later exits through Exit Function or the error
        ' handler leave it as it is here.
        fun_Cria_Views_Uniao_de_Cadastros = True

        ' Entries with True as the fourth argument get the validity filter: only idSituacao = 0
        ' rows whose dtVigencia is the latest per primary key up to the movement year.
        If Not funTransfereTabelaPPA_CriaView("CATEGORIAEMPENHO", "", glbDataBaseCPODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("CAMPOGERADOR", "", glbDataBaseCPODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("TIPOCONVENIO", "", glbDatabaseMvtoODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("TIPOCONTRATACAO", "", glbDatabaseMvtoODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("TIPOLEGISLACAO", "", glbDatabaseMvtoODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("TIPOLICITACAO", "", glbDataBaseCPODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("SC_TIPOMETA", "", glbDataBaseTCODBC, True) Then Exit Function

        'PPA - UNIAO DE CADASTRO
        If Not funTransfereTabelaPPA_CriaView("TIPODESTINACAORECURSOTCEMS", "", glbDatabaseMvtoODBC, True) Then Exit Function
        ' An empty second argument makes the callee use "PPA" plus the table name as the source,
        ' e.g. QUADROCONSOLIDADOPORTARIA190_2006 reads PPAQUADROCONSOLIDADOPORTARIA190_2006.
        If Not funTransfereTabelaPPA_CriaView("QUADROCONSOLIDADOPORTARIA190_2006", "", glbDataBaseTCODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("QUADROCONSOLIDADOPORTARIA101_2007", "", glbDataBaseTCODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("RELPORTARIA190_2006", "", glbDatabaseMvtoODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("RELPORTARIA101_2007", "", glbDatabaseMvtoODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("RELLRFRELACIONAMENTODESPESA", "", glbDatabaseMvtoODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("CampoBaseDados", "", glbDataBaseCPODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("ObjetoDespesa", "", glbDataBaseCPODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("ItemPadrao", "", glbDataBaseCPODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("UnidadeFinanceira", "", glbDatabaseMvtoODBC, True) Then Exit Function

        If Not funTransfereTabelaPPA_CriaView("ParametrosImpressao", "", glbDataBaseCPODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("ParametrosDiario", "", glbDataBaseCPODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("MG_GastosTCE", "", glbDataBaseTCODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("RelCategoriaDespesa", "", glbDatabaseMvtoODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("TipoDestinacaoFonteRecursoTCEMS", "", glbDatabaseMvtoODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("CentroCusto", "", glbDatabaseMvtoODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("CadastroCentralizadoUG", "", glbDatabaseMvtoODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("SC_FonteRecurso", "", glbDataBaseTCODBC, True) Then Exit Function

        If Not funTransfereTabelaPPA_CriaView("AnexoFonte", "", glbDataBaseCPODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("AnexoFonteItem", "", glbDataBaseCPODBC, True) Then Exit Function

        If Not funTransfereTabelaPPA_CriaView("AnexoDestino", "", glbDataBaseCPODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("AnexoDestinoCampo", "", glbDataBaseCPODBC, True) Then Exit Function

        If Not funTransfereTabelaPPA_CriaView("AnexoFonteNivel", "", glbDataBaseCPODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("AnexoFonteNivelCampo", "", glbDataBaseCPODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("DocumentoAnexo", "", glbDataBaseCPODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("DocumentoAnexo_Planilha", "", glbDataBaseCPODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("DocumentoAnexo_Planilha_Campo", "", glbDataBaseCPODBC, True) Then Exit Function

        If Not funTransfereTabelaPPA_CriaView("FormataImpressaoAnexo", "", glbDataBaseCPODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("FormataImpressaoAnexoCampo", "", glbDataBaseCPODBC, True) Then Exit Function

        If Not funTransfereTabelaPPA_CriaView("AnexoFonteItem_RelLRFGastosSaude", "", glbDataBaseCPODBC, True) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("AnexoFonteItem_RelGastosEducacao", "", glbDataBaseCPODBC, True) Then Exit Function

        'SAO PPA
        If Not funTransfereTabelaPPA_CriaView("UnidadeFederacao", "", glbDataBaseCPODBC, False) Then Exit Function
        ' From here on the fourth argument is False, so these views return every row of the PPA
        ' table with no situation or validity filter.
        If Not funTransfereTabelaPPA_CriaView("TalonarioCheque", "", glbDataBaseCPODBC, False) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("OBE_ParametrosArquivo", "", glbDataBaseCPODBC, False) Then Exit Function

        If Not funTransfereTabelaPPA_CriaView("TermosAditivosContrato", "", glbDatabaseMvtoODBC, False) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("Pessoa", "", glbDataBaseCPODBC, False) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("IdentificadorPessoa", "", glbDataBaseCPODBC, False) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("TipoIdentificadorPessoa", "", glbDataBaseCPODBC, False) Then Exit Function

        If Not funTransfereTabelaPPA_CriaView("ConvenioInicial", "", glbDatabaseMvtoODBC, False) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("TermosAditivosConvenio", "", glbDatabaseMvtoODBC, False) Then Exit Function

        If Not funTransfereTabelaPPA_CriaView("ConfiguracaoRelatorio", "", glbDataBaseCPODBC, False) Then Exit Function

        ' The same ConfiguracaoRelatorio view is built in three databases; the callee adds an
        ' idSistemaEntrada filter chosen from each connection string, so each database sees its
        ' own system's rows.
        If Not funTransfereTabelaPPA_CriaView("ConfiguracaoRelatorio", "", glbDataBaseORODBC, False) Then Exit Function
        If Not funTransfereTabelaPPA_CriaView("ConfiguracaoRelatorio", "", glbDataBaseSTODBC, False) Then Exit Function

        ' The fifth argument True limits this view to rows whose dtExercicio equals glbExercicio;
        ' it is the only shown call that passes it.
        If Not funTransfereTabelaPPA_CriaView("MovimentoIntegracaoStatus", "", glbDatabaseMvtoODBC, False, True) Then Exit Function

        ' ConfiguracaoFormulario is built here rather than through the generic routine because its
        ' latest-validity subquery is correlated on idFormularioGerador and cdUnidadeGestora
        ' instead of the table's primary key.
        If Not fugExisteTabela("ConfiguracaoFormulario", glbDataBaseCPODBC) Then
            If fugExisteTabela("PPAConfiguracaoFormulario", glbDataBasePAODBC) Then

                ' The DROP result is not checked, so the step goes on whether or not a view was
                ' there to remove.
                supCreateRecordset("DROP VIEW ConfiguracaoFormulario", 128, Nothing, glbDataBaseCPODBC, TipoRecordset.tpDataDefinition, 2)

                ' Unlike the generic views, the year limit here comes from glbExercicio rather
                ' than the year of glbDtMovimento. A failed CREATE jumps to the handler, which
                ' shows the error with style 48 (exclamation).
                If Not supCreateRecordset("CREATE VIEW ConfiguracaoFormulario AS" & _
                                      "(SELECT *" & _
                                      "   FROM " & glbPrefixoPPA & "PPA.dbo.PPAConfiguracaoFormulario PPAConfiguracaoFormulario" & _
                                      "  WHERE idSituacao = 0" & _
                                      "    AND dtVigencia = (SELECT MAX(dtVigencia) FROM " & glbPrefixoPPA & "PPA.dbo.PPAConfiguracaoFormulario Vigencia" & _
                                      "                       WHERE Vigencia.idFormularioGerador = PPAConfiguracaoFormulario.idFormularioGerador" & _
                                      "                         AND Vigencia.cdUnidadeGestora = PPAConfiguracaoFormulario.cdUnidadeGestora" & _
                                      "                         AND YEAR(Vigencia.dtVigencia) <= " & glbExercicio & _
                                      "                      ))", 0, Nothing, glbDataBaseCPODBC, TipoRecordset.tpDataDefinition, 2) Then GoTo Trata_Erro


            End If

        End If

        Exit Function

Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 48)

    End Function

    ''' <summary>
    ''' Returns True when the view was created or when nothing had to be done (PPA table missing, or
    ''' target name already present); returns False only through the error handler. Because
    ''' parNomeTabelaPPA is ByRef, a variable passed in comes back holding the source name actually
    ''' used.
    ''' </summary>
    Function funTransfereTabelaPPA_CriaView(ByVal parNomeTabela As String, ByRef parNomeTabelaPPA As String, _
                                            ByVal parBancoOrigem As DAODatabase, ByVal parCriarVigencia As Boolean, _
                                            Optional ByVal parMostrarSomenteExercicio As Boolean = False) As Boolean

        Dim SQL As String
        Dim rsColunasPPA As clsContainer
        Dim vlColunaPK As String

        On Error GoTo TrataErro

        funTransfereTabelaPPA_CriaView = False

        'Verifica se a tabela na outra base, do CP se chama PPAxxx ou so xxx

        If parNomeTabelaPPA = "" Then parNomeTabelaPPA = "PPA" & parNomeTabela
        'sai se nao existir na origem

        If fugExisteTabela(parNomeTabelaPPA, glbDataBasePAODBC) Then
            ' An existing object of this name is left untouched, so a view is never rebuilt here;
            ' it must be removed first for a changed definition to take effect.
            If Not fugExisteTabela(parNomeTabela, parBancoOrigem) Then

                'pega a chave da PK na origem
                rsColunasPPA = funRetornaChavesTabelaContainer(parNomeTabelaPPA, glbDataBasePAODBC)

                ' Rewinds the key list so the correlation loop below starts at the first
                ' primary-key column; the list is only read when parCriarVigencia is True.
                If Not rsColunasPPA.EOF Then rsColunasPPA.MoveFirst()


                ' The DROP result is ignored, so a missing view does not stop the CREATE that
                ' follows.
                SQL = "DROP VIEW " & parNomeTabela
                'apaga a tabela da base de origem
                supCreateRecordset(SQL, 128, Nothing, parBancoOrigem, TipoRecordset.tpDataDefinition, glbPlataforma)

                '20091109 - criar como view
                SQL = "CREATE VIEW " & parNomeTabela
                SQL = SQL & " AS (SELECT "

                SQL = SQL & " * "

                SQL = SQL & "       FROM " & glbPrefixoPPA & "PPA.dbo." & parNomeTabelaPPA
                ' The always-true condition lets every optional filter below start with AND,
                ' whichever of them are present.
                SQL = SQL & "      WHERE 1 = 1"


                'a view PPAConfiguracaoRelatorio e uma copia exata da ppa, por isso tem que filtrar
                'somente o sistema que esta executando, se nao da conflito nos registros de cada sistema 
                If parNomeTabela = "ConfiguracaoRelatorio" Then
                    ' The connection string is tested for the SQL prefix followed by CPC, CPT or
                    ' CPO in that order, giving idSistemaEntrada 1, 2 or 3; if none matches, no
                    ' system filter is added and the view shows all systems' rows.
                    If InStr(1, UCase(parBancoOrigem.Connect), UCase(glbPrefixoSql) & "CPC") Then
                        SQL = SQL & "        AND idSistemaEntrada = " & "1"
                    ElseIf InStr(1, UCase(parBancoOrigem.Connect), UCase(glbPrefixoSql) & "CPT") Then
                        SQL = SQL & "        AND idSistemaEntrada = " & "2"
                    ElseIf InStr(1, UCase(parBancoOrigem.Connect), UCase(glbPrefixoSql) & "CPO") Then
                        SQL = SQL & "        AND idSistemaEntrada = " & "3"
                    End If
                End If

                ' glbExercicio is concatenated as a number, so the comparison is numeric against
                ' dtExercicio.
                If parMostrarSomenteExercicio Then
                    SQL = SQL & "        AND dtExercicio = " & glbExercicio
                End If

                ' The outer row is kept only when its dtVigencia equals the greatest dtVigencia,
                ' among rows with the same key, whose year is at most the year of glbDtMovimento.
                If parCriarVigencia Then

                    SQL = SQL & "        AND " & glbPrefixoPPA & "PPA.dbo." & parNomeTabelaPPA & ".idSituacao = 0 "
                    SQL = SQL & "        AND " & glbPrefixoPPA & "PPA.dbo." & parNomeTabelaPPA & ".dtVigencia = "
                    SQL = SQL & "           (SELECT MAX(dtVigencia) "
                    SQL = SQL & "              FROM " & glbPrefixoPPA & "PPA.dbo." & parNomeTabelaPPA & " AS B "
                    ' Worked case: with movement date in 2010 and rows for key 5 dated 2008 and
                    ' 2011, MAX over years up to 2010 is the 2008 date, so only that row appears.
                    SQL = SQL & "             WHERE YEAR(B.dtVigencia) <= " & Year(VariaveisGlobais.glbDtMovimento)

                    ' Each primary-key column adds one correlation term; with key (cdItem,
                    ' dtVigencia) the subquery gets only "AND B.cdItem = <table>.cdItem". The
                    ' order of columns does not matter, since all terms are joined by AND.
                    Do While rsColunasPPA.EOF = False
                        vlColunaPK = rsColunasPPA.FieldByName("Coluna").AsString

                        'nao pode replicar a coluna dtVigencia, pois o controle de vigencia ja esta no subselect
                        'na coluna nao pode ter o mesmo nome da viw = ERRO SQL
                        If rsColunasPPA.FieldByName("Coluna").AsString <> "dtVigencia" AndAlso UCase(rsColunasPPA.FieldByName("Coluna").AsString) <> "DTEXERCICIO" Then
                            ' dtVigencia is skipped because the subquery computes it, and
                            ' dtExercicio (checked through UCase) is skipped so the latest
                            ' validity is taken across exercises; a key with no other columns
                            ' leaves the subquery uncorrelated, giving one date for the whole
                            ' table.
                            SQL = SQL & " AND B." & vlColunaPK & " = "

                            SQL = SQL & glbPrefixoPPA & "PPA.dbo." & parNomeTabelaPPA & "." & vlColunaPK

                        End If

                        rsColunasPPA.MoveNext()
                    Loop


                    SQL = SQL & "               "
                    ' Closes the MAX subquery; the later line closes the parenthesis opened after
                    ' AS.
                    SQL = SQL & "           ) "


                End If

                SQL = SQL & "    ) "


                'Cria a tabela
                If Not supCreateRecordset(SQL, 0, Nothing, parBancoOrigem, TipoRecordset.tpDataDefinition, glbPlataforma) Then GoTo TrataErro

                ' Releasing the key list is skipped when the CREATE fails, since control jumps to
                ' the handler first.
                rsColunasPPA = Nothing

            End If
        End If

        ' Reached as well when the PPA table is missing or the target already exists, so callers
        ' treat those cases as success.
        funTransfereTabelaPPA_CriaView = True

        Exit Function

' Shows the translated error with style 16 (critical) and returns False, which makes the caller
' stop its sequence.
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Function

    ''' <summary>
    ''' Variant of funTransfereTabelaPPA_CriaView with the same existence checks, drop and ByRef
    ''' naming, but without the system, exercise or always-true filters; the source table gets the
    ''' alias PPAContratoInicial, and WHERE appears only when parCriarVigencia is True.
    ''' </summary>
    Function funTransfereTabelaPPA_CriaViewContratoInicial(ByVal parNomeTabela As String, ByRef parNomeTabelaPPA As String, _
                                                           ByVal parBancoOrigem As DAODatabase, ByVal parCriarVigencia As Boolean) As Boolean

        Dim SQL As String
        Dim rsColunasPPA As clsContainer
        Dim vlColunaPK As String

        On Error GoTo TrataErro

        funTransfereTabelaPPA_CriaViewContratoInicial = False

        'Verifica se a tabela na outra base, do CP se chama PPAxxx ou so xxx

        If parNomeTabelaPPA = "" Then parNomeTabelaPPA = "PPA" & parNomeTabela
        'sai se nao existir na origem

        If fugExisteTabela(parNomeTabelaPPA, glbDataBasePAODBC) Then
            If Not fugExisteTabela(parNomeTabela, parBancoOrigem) Then

                'pega a chave da PK na origem
                rsColunasPPA = funRetornaChavesTabelaContainer(parNomeTabelaPPA, glbDataBasePAODBC)

                If Not rsColunasPPA.EOF Then rsColunasPPA.MoveFirst()


                SQL = "DROP VIEW " & parNomeTabela
                'apaga a tabela da base de origem
                supCreateRecordset(SQL, 128, Nothing, parBancoOrigem, TipoRecordset.tpDataDefinition, glbPlataforma)

                '20091109 - criar como view
                SQL = "CREATE VIEW " & parNomeTabela
                SQL = SQL & " AS (SELECT * "

                SQL = SQL & " FROM " & glbPrefixoPPA & "PPA.dbo." & parNomeTabelaPPA & " AS PPAContratoInicial "

                ' The validity filter matches the generic one except that the subquery also keeps
                ' only B.idSituacao = 0 rows, so a later cancelled version does not hide the
                ' latest active one.
                If parCriarVigencia Then

                    SQL = SQL & "      WHERE " & glbPrefixoPPA & "PPA.dbo." & parNomeTabelaPPA & ".idSituacao = 0 "
                    SQL = SQL & "        AND " & glbPrefixoPPA & "PPA.dbo." & parNomeTabelaPPA & ".dtVigencia = "

                    SQL = SQL & "           (SELECT MAX(dtVigencia) "
                    SQL = SQL & "              FROM " & glbPrefixoPPA & "PPA.dbo." & parNomeTabelaPPA & " AS B "
                    SQL = SQL & "             WHERE YEAR(B.dtVigencia) <= " & Year(VariaveisGlobais.glbDtMovimento)
                    SQL = SQL & "               AND B.idSituacao = 0 "

                    Do While rsColunasPPA.EOF = False
                        vlColunaPK = rsColunasPPA.FieldByName("Coluna").AsString

                        'nao pode replicar a coluna dtVigencia, pois o controle de vigencia ja esta no subselect
                        If rsColunasPPA.FieldByName("Coluna").AsString <> "dtVigencia" Then

                            ' Only dtVigencia is left out of the correlation here; dtExercicio, if
                            ' part of the key, is matched like any other column.
                            SQL = SQL & " AND B." & vlColunaPK & " = "

                            SQL = SQL & glbPrefixoPPA & "PPA.dbo." & parNomeTabelaPPA & "." & vlColunaPK

                        End If

                        rsColunasPPA.MoveNext()
                    Loop


                    SQL = SQL & "               "
                    SQL = SQL & "           ) "


                End If

                SQL = SQL & "    ) "

                'Cria a tabela
                If Not supCreateRecordset(SQL, 0, Nothing, parBancoOrigem, TipoRecordset.tpDataDefinition, glbPlataforma) Then GoTo TrataErro

                rsColunasPPA = Nothing

            End If
        End If

        funTransfereTabelaPPA_CriaViewContratoInicial = True

        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Function

    ''' <summary>
    ''' Lists every column name of a table through the SysObjects and SysColumns system tables,
    ''' under the name Coluna.
    ''' </summary>
    Private Function funRetornaColunasTabelaContainer(ByVal parNomeTabela As String, ByVal parBancoOrigem As DAODatabase) As clsContainer

        Dim SQL As String
        Dim rsColuna As DAORecordset
        Dim tbColuna As clsContainer

        On Error GoTo TrataErro

        tbColuna = New clsContainer

        SQL = "SELECT Colunas.Name Coluna"
        SQL = SQL & "  FROM SysObjects Tabelas, SysColumns Colunas"
        SQL = SQL & " WHERE Tabelas.id = Colunas.id"
        SQL = SQL & "  AND Tabelas.name = " & funSQLAjustaString(parNomeTabela)

        ' If the query fails, control jumps to the label before the result is assigned, so the
        ' function returns Nothing.
        If Not supCreateRecordset(SQL, 0, Nothing, parBancoOrigem, TipoRecordset.tpSnapshot, glbPlataforma, rsColuna) Then GoTo TrataErro

        Call tbColuna.LoadFromRecordset(rsColuna, False)

        rsColuna.Close()

        ' The recordset was closed after loading, so the returned container holds its own rows.
        funRetornaColunasTabelaContainer = tbColuna

        Exit Function
TrataErro:
    End Function

    ''' <summary>
    ''' Lists the primary-key column names of a table, as a container whose single field is Coluna,
    ''' as read by the view builders.
    ''' </summary>
    Public Function funRetornaChavesTabelaContainer(ByVal parNomeTabela As String, ByVal parBancoOrigem As DAODatabase) As clsContainer

        Dim SQL As String
        Dim rsColuna As DAORecordset
        Dim tbColuna As clsContainer

        On Error GoTo TrataErro

        tbColuna = New clsContainer

        ' INFORMATION_SCHEMA joins each constraint to its columns by constraint and table name; no
        ' ORDER BY is given, so key columns may come back in any order.
        SQL = "SELECT Col.Column_Name as Coluna "
        SQL = SQL & "FROM INFORMATION_SCHEMA.TABLE_CONSTRAINTS Tab "
        SQL = SQL & "   , INFORMATION_SCHEMA.CONSTRAINT_COLUMN_USAGE col "
        SQL = SQL & "WHERE Col.Constraint_Name = Tab.Constraint_Name"
        SQL = SQL & "  AND Col.Table_Name = Tab.Table_Name"
        ' SQL Server ignores trailing spaces in string equality, so the extra space after PRIMARY
        ' KEY still matches the constraint type.
        SQL = SQL & "  AND Constraint_Type = 'PRIMARY KEY '"
        SQL = SQL & "  AND Col.Table_Name = " & funSQLAjustaString(parNomeTabela)

        ' The rows are loaded into a clsContainer so the recordset can be closed before the caller
        ' walks the keys.
        If Not supCreateRecordset(SQL, 512, Nothing, parBancoOrigem, TipoRecordset.tpSnapshot, glbPlataforma, rsColuna) Then GoTo TrataErro

        Call tbColuna.LoadFromRecordset(rsColuna, False)

        rsColuna.Close()

        funRetornaChavesTabelaContainer = tbColuna

        Exit Function
' On failure the result is never assigned, so the caller receives Nothing rather than an empty
' container.
TrataErro:
    End Function


End Module
