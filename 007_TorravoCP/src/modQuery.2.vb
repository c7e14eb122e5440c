' Installs SQL Server helper objects by dropping and re-creating them, each from a statement text
' assembled in the shared glbSQL variable or passed in directly. The objects are scalar functions
' for the movement database (document formatting, date text), the database behind glbDatabaseCP
' (CPF lookup, re-collation), the database behind glbDataBasePA (application-code and
' nature-of-expense/revenue lookups), and one view. Each installer issues its DROP and ignores the
' result, so a missing object does not stop the CREATE that follows. Because glbSQL is overwritten
' by every step, the drop must be sent before the create text is built.
' funExisteCampoIdConsorcioPublico checks whether listed tables carry the idConsorcioPublico
' column.
Partial Public Module modQuery
    Private Function fun_FC_CNPJCPFFormatado() As Boolean
        ' The same constant feeds both the DROP and the CREATE, so both statements always name the
        ' same object.
        Const NomeFunçãofc_CNPJCPFFormatado = "FC_CpfCnpjFormatado"
        ' SQL Server rejects CREATE FUNCTION when the name already exists, so the old version is
        ' dropped first; the result is not checked, so a first install, where the function does
        ' not exist yet, still proceeds.
        supExecutaSQL("DROP FUNCTION " & NomeFunçãofc_CNPJCPFFormatado, tabNaoInfNulo, glbDatabaseMvtoODBC)

        ' The statement is built without line breaks, so every fragment keeps leading spaces to
        ' stay apart from the previous token.
        glbSQL = "CREATE FUNCTION " & NomeFunçãofc_CNPJCPFFormatado & " (@CpfCnpj MONEY, @idTipoFornecedor smallint) "
        glbSQL = glbSQL & "RETURNS VarChar(18) "
        glbSQL = glbSQL & "AS "
        glbSQL = glbSQL & "BEGIN"
        glbSQL = glbSQL & "   DECLARE @Return VARCHAR(18)"
        ' The MONEY value goes through BIGINT before becoming text, so the result holds only
        ' digits with no decimal separator or fraction.
        glbSQL = glbSQL & "   set @Return = CONVERT(VARCHAR, convert(BIGINT, @CpfCnpj))"
        glbSQL = glbSQL & "   IF (@idTipoFornecedor = 1)  /*CPF*/"
        glbSQL = glbSQL & "   BEGIN"
        glbSQL = glbSQL & "      DECLARE @AuxCpf VARCHAR(11)"
        glbSQL = glbSQL & "      set @AuxCpf = @Return"
        ' Leading zeros lost by the numeric type are restored here: 1234567890 (10 digits) becomes
        ' 01234567890.
        glbSQL = glbSQL & "      if (len(@AuxCpf) < 11)"
        glbSQL = glbSQL & "         set @AuxCpf = replicate('0', 11- len(@AuxCpf)) + @AuxCpf"
        ' Cuts the 11 digits as 3.3.3-2, so 01234567890 yields 012.345.678-90.
        glbSQL = glbSQL & "      set @Return = SUBSTRING(@AuxCpf, 1, 3) + '.' +"
        glbSQL = glbSQL & "                 SUBSTRING(@AuxCpf, 4, 3) + '.' +"
        glbSQL = glbSQL & "                 SUBSTRING(@AuxCpf, 7, 3) + '-' +"
        glbSQL = glbSQL & "                 SUBSTRING(@AuxCpf, 10, 2)"
        glbSQL = glbSQL & "   End"
        ' Any idTipoFornecedor other than 1 or 2 skips both branches and returns the plain digit
        ' string from above.
        glbSQL = glbSQL & "   ELSE IF (@idTipoFornecedor = 2) /*CNPJ*/"
        glbSQL = glbSQL & "   BEGIN"
        glbSQL = glbSQL & "      DECLARE @AuxCnpj VARCHAR(14)"
        glbSQL = glbSQL & "      set @AuxCnpj = @Return"
        ' Pads to 14 digits the same way: 1234567000195 (13 digits) becomes 01234567000195.
        glbSQL = glbSQL & "      if (len(@AuxCnpj) < 14)"
        glbSQL = glbSQL & "         set @AuxCnpj = replicate('0', 14- len(@AuxCnpj)) + @AuxCnpj"
        ' Cuts the 14 digits as 2.3.3/4-2, so 12345678000195 yields 12.345.678/0001-95.
        glbSQL = glbSQL & "      set @Return = SUBSTRING(@AuxCnpj, 1, 2) + '.' +"
        glbSQL = glbSQL & "                 SUBSTRING(@AuxCnpj, 3, 3) + '.' +"
        glbSQL = glbSQL & "                 SUBSTRING(@AuxCnpj, 6, 3) + '/' +"
        glbSQL = glbSQL & "                 SUBSTRING(@AuxCnpj, 9, 4) + '-' +"
        glbSQL = glbSQL & "                 SUBSTRING(@AuxCnpj, 13, 2)"
        glbSQL = glbSQL & "   End"
        glbSQL = glbSQL & "   RETURN @Return"
        glbSQL = glbSQL & "  End"

        ' The create step is the only one whose outcome decides the return value: False when the
        ' statement fails, True otherwise.
        If Not supCreateRecordset(glbSQL, tabNaoInfNulo, glbDatabaseMvto, glbDatabaseMvtoODBC, TAB_TABELA_ESTATICA, glbPlataforma) Then
            Return False
        End If

        Return True
    End Function
    Private Function fun_FC_BuscaCPFIdentificadorPessoa() As Boolean
        Const NomeFunçãoBuscaCPFIdentificadorPessoa = "FC_BuscaCPFIdentificadorPessoa"

        ' Drops the previous version in the database behind glbDatabaseCP; the outcome is not
        ' checked, so the create always follows.
        glbSQL = "DROP FUNCTION " & NomeFunçãoBuscaCPFIdentificadorPessoa
        supCreateRecordset(glbSQL, tabNaoInfNulo, glbDatabaseCP, glbDataBaseCPODBC, TAB_TABELA_ESTATICA, glbPlataforma)

        ' The function returns the CPF of the active person holding the given identifier type for
        ' a management unit, organ and unit on a given date.
        glbSQL = "CREATE FUNCTION " & NomeFunçãoBuscaCPFIdentificadorPessoa & "("
        glbSQL = glbSQL & "   @cdUnidadeGestora INTEGER,"
        glbSQL = glbSQL & "   @nrcdOrgao INTEGER,"
        glbSQL = glbSQL & "   @cdUnidade INTEGER,"
        glbSQL = glbSQL & "   @dtPeriodo DATETIME,"
        glbSQL = glbSQL & "   @idIdentificador INTEGER)"
        glbSQL = glbSQL & "   RETURNS Float"
        glbSQL = glbSQL & " BEGIN"
        glbSQL = glbSQL & "  RETURN"
        ' As a scalar subquery, the SELECT yields NULL when no row qualifies. When several rows
        ' qualify, the ORDER BY below decides which one TOP 1 keeps.
        glbSQL = glbSQL & "  (SELECT TOP 1 CONVERT(DECIMAL,nrCPF) AS nrCPF FROM Pessoa INNER JOIN IdentificadorPessoa"
        glbSQL = glbSQL & "    ON Pessoa.cdPessoa = IdentificadorPessoa.cdPessoa"
        glbSQL = glbSQL & "    AND Pessoa.cdUnidadeGestora = IdentificadorPessoa.cdUGPessoa"
        ' Each location level matches either the requested value or a catch-all: 9999 for the
        ' management unit, 0 for the organ and 0 for the unit.
        glbSQL = glbSQL & "    Where TpIdentificadorPessoa = @idIdentificador"
        glbSQL = glbSQL & "    AND (IdentificadorPessoa.cdUnidadeGestora = @cdUnidadeGestora"
        glbSQL = glbSQL & "     OR IdentificadorPessoa.cdUnidadeGestora = 9999)"
        glbSQL = glbSQL & "    AND (IdentificadorPessoa.cdOrgaoPessoa = @nrcdOrgao"
        glbSQL = glbSQL & "     OR IdentificadorPessoa.cdOrgaoPessoa = 0)"
        glbSQL = glbSQL & "    AND (IdentificadorPessoa.cdUnidadePessoa = @cdUnidade"
        glbSQL = glbSQL & "     OR IdentificadorPessoa.cdUnidadePessoa = 0)"
        glbSQL = glbSQL & "    AND idSituacao = 1"
        ' A NULL dtFimGestao is replaced by the requested date itself, so an open-ended term
        ' covers any date from dtInicioGestao on.
        glbSQL = glbSQL & "    AND @dtPeriodo"
        glbSQL = glbSQL & "    Between IdentificadorPessoa.dtInicioGestao"
        glbSQL = glbSQL & "    AND COALESCE(IdentificadorPessoa.dtFimGestao,@dtPeriodo)"
        ' Descending organ and unit put specific rows ahead of the 0 catch-alls. Ascending
        ' management unit puts the requested unit ahead of 9999 whenever its code is below 9999.
        glbSQL = glbSQL & "    ORDER BY IdentificadorPessoa.cdUnidadeGestora,"
        glbSQL = glbSQL & "             IdentificadorPessoa.cdOrgaoPessoa DESC,"
        glbSQL = glbSQL & "             IdentificadorPessoa.cdUnidadePessoa DESC)"
        glbSQL = glbSQL & " END"

        ' The create result is discarded, so the function reports True once both statements have
        ' been sent.
        supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TAB_TABELA_ESTATICA, glbPlataforma)

        Return True

    End Function
    Private Function Fun_FC_DateTimeToString() As Boolean
        Const NomeFunçãoFC_DateTimeToString = "FC_DateTimeToString"
        ' Drops the old version first so the CREATE below does not collide with an existing name.
        supExecutaSQL("DROP FUNCTION " & NomeFunçãoFC_DateTimeToString, tabNaoInfNulo, glbDatabaseMvtoODBC)

        ' Style 103 renders the date as dd/mm/yyyy and style 114 the time as hh:mi:ss:mmm, joined
        ' by one space. Returns False if the create statement is not executed.
        If Not supExecutaSQL("CREATE FUNCTION [dbo].[FC_DateTimeToString](@dateTime as datetime)
                    RETURNS varchar(max)
                    AS
                    BEGIN
	                    RETURN convert(varchar, @dateTime, 103) + ' ' + convert(varchar, @dateTime, 114)
                    END", 512, glbDatabaseMvtoODBC) Then
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Takes a comma-separated list of table names and returns True only when every table accepts a
    ''' query on idConsorcioPublico. It stops at the first table that does not.
    ''' </summary>
    Private Function funExisteCampoIdConsorcioPublico(ByVal parnmTabelas As Object) As Boolean
        Dim vr_rs As DAORecordset
        Dim arTabelas As Object
        Dim i As Integer

        ' Split keeps any spaces around the commas as part of each name.
        arTabelas = Split(parnmTabelas, ",")
        ' Starts as False, so the Exit Function on a failed probe returns False.
        funExisteCampoIdConsorcioPublico = False
        For i = 0 To UBound(arTabelas)

            ' WHERE 1 = 2 returns no rows, so the probe only tests that the table and column
            ' exist. A missing column makes the statement fail.
            If Not supCreateRecordset("SELECT TOP 1 idConsorcioPublico FROM " & arTabelas(i) & " WHERE 1 = 2", tabNaoInfNulo, _
                                  glbDatabaseMvto, glbDatabaseMvtoODBC, TAB_SNAPSHOT, glbPlataforma, vr_rs) Then Exit Function

            ' Each probe recordset is closed before the next table is tried.
            vr_rs.Close()
        Next
        ' Reached only after every listed table passed its probe.
        funExisteCampoIdConsorcioPublico = True

    End Function
    Private Function funRetornacdAplicacao() As Boolean
        ' The SQL function gets the same name as this routine and is installed in the database
        ' behind glbDataBasePA.
        Const NomeFunção As String = "funRetornacdAplicacao"

        glbSQL = "DROP FUNCTION " & NomeFunção
        supCreateRecordset(glbSQL, tabNaoInfNulo, glbDataBasePA, glbDataBasePAODBC, TAB_TABELA_ESTATICA, glbPlataforma)

        glbSQL = "CREATE FUNCTION dbo." & NomeFunção & " (@parIdCodigoAplicacao AS INTEGER) RETURNS INTEGER AS " & vbNewLine
        glbSQL = glbSQL & "BEGIN                                                                                                                                                  " & vbNewLine
        ' Maps an application id to its cdAplicacao, with COALESCE turning the not-found NULL into
        ' 0.
        glbSQL = glbSQL & "  RETURN COALESCE((SELECT TOP 1 cdAplicacao FROM PPACodigoAplicacao WHERE idcodigoAplicacao = @parIdCodigoAplicacao), 0)  " & vbNewLine
        glbSQL = glbSQL & "END "

        supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TAB_TABELA_ESTATICA, glbPlataforma)

        Return True
    End Function
    Private Function funCodigoAplicacaoTodos() As Boolean
        ' The view is dropped and re-created the same way as the functions, with the drop outcome
        ' not checked.
        glbSQL = "DROP VIEW CodigoAplicacaoTodos"
        supCreateRecordset(glbSQL, tabNaoInfNulo, glbDataBasePA, glbDataBasePAODBC, TAB_TABELA_ESTATICA, glbPlataforma)

        ' For each cdAplicacao, the view keeps the PPACodigoAplicacao rows from the most recent
        ' dtAnoExercicio.
        glbSQL = "CREATE VIEW CodigoAplicacaoTodos AS "
        glbSQL = glbSQL & "SELECT CA.* "
        glbSQL = glbSQL & "FROM PPACodigoAplicacao CA, "
        glbSQL = glbSQL & "     (SELECT cdAplicacao, max(dtAnoExercicio) dtAnoExercicio "
        glbSQL = glbSQL & "      FROM PPACodigoAplicacao "
        glbSQL = glbSQL & "      GROUP BY cdAplicacao) a "
        ' Joins each row to its code's maximum year. If one code has several rows in that year,
        ' all of them pass.
        glbSQL = glbSQL & "WHERE a.cdAplicacao = CA.cdAplicacao and a.dtAnoExercicio = CA.dtAnoExercicio "

        supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TAB_TABELA_ESTATICA, glbPlataforma)

        Return True
    End Function
    Private Function funRetornaIdcdAplicacao() As Boolean
        Const NomeFunção As String = "funRetornaIdcdAplicacao"

        glbSQL = "DROP FUNCTION " & NomeFunção
        supCreateRecordset(glbSQL, tabNaoInfNulo, glbDataBasePA, glbDataBasePAODBC, TAB_TABELA_ESTATICA, glbPlataforma)

        glbSQL = "CREATE FUNCTION dbo." & NomeFunção & " (@parcdAplicacao AS INTEGER, @parExercicio as SMALLINT) RETURNS INTEGER AS                                      " & vbNewLine
        glbSQL = glbSQL & "BEGIN                                                                                                                                                  " & vbNewLine
        ' Reverse of funRetornacdAplicacao: finds the id for a code within one exercise year, or 0
        ' when that year has no such code.
        glbSQL = glbSQL & "  RETURN COALESCE((SELECT TOP 1 idCodigoAplicacao FROM PPACodigoAplicacao WHERE dtAnoExercicio = @parExercicio AND cdAplicacao = @parcdAplicacao), 0)  " & vbNewLine
        glbSQL = glbSQL & "END                                                                                                                                                    " & vbNewLine

        supCreateRecordset(glbSQL, tabNaoInfNulo, glbDataBasePA, glbDataBasePAODBC, TAB_TABELA_ESTATICA, glbPlataforma)

        Return True
    End Function
    Private Function funRetornaIdNaturezaDespesa() As Boolean
        Const NomeFunção As String = "funRetornaIdNaturezaDespesa"

        glbSQL = "DROP FUNCTION " & NomeFunção
        supCreateRecordset(glbSQL, tabNaoInfNulo, glbDataBasePA, glbDataBasePAODBC, TAB_TABELA_ESTATICA, glbPlataforma)

        ' The function rebuilds a dotted expense-nature code from seven numeric levels and looks
        ' it up within one validity set (idNaturezaDespesaVigencia).
        glbSQL = "CREATE FUNCTION [dbo].[" & NomeFunção & "] ( @parcdCategoriaNivel1 AS INTEGER ,                                                                                                                                                                                                                  " & vbNewLine
        glbSQL = glbSQL & " @parcdCategoriaNivel2 AS INTEGER ,                                                                                                                                                                                                                                                                         " & vbNewLine
        glbSQL = glbSQL & " @parcdCategoriaNivel3 AS INTEGER ,                                                                                                                                                                                                                                                                         " & vbNewLine
        glbSQL = glbSQL & " @parcdCategoriaNivel4 AS INTEGER ,                                                                                                                                                                                                                                                                         " & vbNewLine
        glbSQL = glbSQL & " @parcdCategoriaNivel5 AS INTEGER ,                                                                                                                                                                                                                                                                         " & vbNewLine
        glbSQL = glbSQL & " @parcdCategoriaNivel6 AS INTEGER ,                                                                                                                                                                                                                                                                         " & vbNewLine
        glbSQL = glbSQL & " @parcdCategoriaNivel7 AS INTEGER ,                                                                                                                                                                                                                                                                         " & vbNewLine
        glbSQL = glbSQL & " @parIdNaturezaVigencia AS INTEGER ) RETURNS INTEGER AS                                                                                                                                                                                                                                                     " & vbNewLine
        glbSQL = glbSQL & "                                                                                                                                                                                                                                                                                                            " & vbNewLine
        glbSQL = glbSQL & " BEGIN                                                                                                                                                                                                                                                                                                      " & vbNewLine
        glbSQL = glbSQL & " declare @LoccdNatureza as VARCHAR ( 20 )                                                                                                                                                                                                                                                                   " & vbNewLine
        glbSQL = glbSQL & " declare @LocIdNatureza as INTEGER                                                                                                                                                                                                                                                                          " & vbNewLine
        glbSQL = glbSQL & "                                                                                                                                                                                                                                                                                                            " & vbNewLine
        ' Levels 1 and 2 take one character each and levels 3 to 7 two characters each,
        ' left-padded with zeros; for example 3,1,90,11,0,0,0 becomes 3.1.90.11.00.00.00.
        glbSQL = glbSQL & " SET @LoccdNatureza = RIGHT ( '0' + CAST ( @parcdCategoriaNivel1 as VARCHAR ( 1 ) ) , 1 ) + '.' +                                                                                                                                                                                                           " & vbNewLine
        glbSQL = glbSQL & " RIGHT ( '0' + CAST ( @parcdCategoriaNivel2 as VARCHAR ( 1 ) ) , 1 ) + '.' +                                                                                                                                                                                                                                " & vbNewLine
        glbSQL = glbSQL & " RIGHT ( '00' + CAST ( @parcdCategoriaNivel3 as VARCHAR ( 2 ) ) , 2 ) + '.' +                                                                                                                                                                                                                               " & vbNewLine
        glbSQL = glbSQL & " RIGHT ( '00' + CAST ( @parcdCategoriaNivel4 as VARCHAR ( 2 ) ) , 2 ) + '.' +                                                                                                                                                                                                                               " & vbNewLine
        glbSQL = glbSQL & " RIGHT ( '00' + CAST ( @parcdCategoriaNivel5 as VARCHAR ( 2 ) ) , 2 ) + '.' +                                                                                                                                                                                                                               " & vbNewLine
        glbSQL = glbSQL & " RIGHT ( '00' + CAST ( @parcdCategoriaNivel6 as VARCHAR ( 2 ) ) , 2 ) + '.' +                                                                                                                                                                                                                               " & vbNewLine
        glbSQL = glbSQL & " RIGHT ( '00' + CAST ( @parcdCategoriaNivel7 as VARCHAR ( 2 ) ) , 2 )                                                                                                                                                                                                                                       " & vbNewLine
        glbSQL = glbSQL & "                                                                                                                                                                                                                                                                                                            " & vbNewLine
        ' An exact match on the built code within the given validity set; 0 when none is found.
        glbSQL = glbSQL & " set @LocIdNatureza = COALESCE ( ( SELECT TOP 1 idNaturezaDespesa FROM PPANaturezaDespesa WHERE idNaturezaDespesaVigencia = @parIdNaturezaVigencia AND cdNaturezaDespesa = @LocCdNatureza ) , 0 )                                                                                                           " & vbNewLine
        glbSQL = glbSQL & "                                                                                                                                                                                                                                                                                                            " & vbNewLine
        ' Fallback used only when the exact code is absent and level 3 is zero: it matches any
        ' code beginning with the first two levels.
        glbSQL = glbSQL & " IF @LocIdNatureza = 0 and @parcdCategoriaNivel3 = 0                                                                                                                                                                                                                                                        " & vbNewLine
        glbSQL = glbSQL & " BEGIN                                                                                                                                                                                                                                                                                                      " & vbNewLine
        ' With 3,3,0,... the pattern becomes 3.3%. The % wildcard lets the LIKE below accept any
        ' deeper code under that prefix.
        glbSQL = glbSQL & "        SET @LoccdNatureza = RIGHT ( '0' + CAST ( @parcdCategoriaNivel1 as VARCHAR ( 1 ) ) , 1 ) + '.' +                                                                                                                                                                                                         " & vbNewLine
        glbSQL = glbSQL & "        RIGHT ( '0' + CAST ( @parcdCategoriaNivel2 as VARCHAR ( 1 ) ) , 1 ) + '%'                                                                                                                                                                                                                                " & vbNewLine
        glbSQL = glbSQL & "                                                                                                                                                                                                                                                                                                               " & vbNewLine
        ' The query has no ORDER BY, so when several codes share the prefix, which one TOP 1
        ' returns is up to the server. The result is still 0 when none match.
        glbSQL = glbSQL & "        SET @LocIdNatureza = COALESCE ( ( SELECT TOP 1 idNaturezaDespesa FROM PPANaturezaDespesa WHERE idNaturezaDespesaVigencia = @parIdNaturezaVigencia AND cdNaturezaDespesa LIKE @LocCdNatureza ) , 0 )                                                                                                      " & vbNewLine
        glbSQL = glbSQL & " END                                                                                                                                                                                                                                                                                                        " & vbNewLine
        glbSQL = glbSQL & "                                                                                                                                                                                                                                                                                                            " & vbNewLine
        glbSQL = glbSQL & " RETURN @LocIdNatureza                                                                                                                                                                                                                                                                                      " & vbNewLine
        glbSQL = glbSQL & " END                                                                                                                                                                                                                                                                                                        " & vbNewLine

        ' This create result is not checked either; the revenue function below is installed next
        ' regardless.
        supCreateRecordset(glbSQL, tabNaoInfNulo, glbDataBasePA, glbDataBasePAODBC, TAB_TABELA_ESTATICA, glbPlataforma)


        ' The revenue counterpart goes into the same database in the same routine, so both lookup
        ' functions are installed together.
        glbSQL = "DROP FUNCTION funRetornaIdNaturezaReceita"
        supCreateRecordset(glbSQL, tabNaoInfNulo, glbDataBasePA, glbDataBasePAODBC, TAB_TABELA_ESTATICA, glbPlataforma)

        glbSQL = "CREATE FUNCTION dbo.funRetornaIdNaturezaReceita(@parcdCategoriaNivel1 AS INTEGER, " & vbNewLine
        glbSQL = glbSQL & "                                       @parcdCategoriaNivel2 AS INTEGER, " & vbNewLine
        glbSQL = glbSQL & "                                       @parcdCategoriaNivel3 AS INTEGER, " & vbNewLine
        glbSQL = glbSQL & "                                       @parcdCategoriaNivel4 AS INTEGER, " & vbNewLine
        glbSQL = glbSQL & "                                       @parcdCategoriaNivel5 AS INTEGER, " & vbNewLine
        glbSQL = glbSQL & "                                       @parcdCategoriaNivel6 AS INTEGER, " & vbNewLine
        glbSQL = glbSQL & "                                       @parcdCategoriaNivel7 AS INTEGER, " & vbNewLine
        glbSQL = glbSQL & "                                       @parcdCategoriaNivel8 AS INTEGER, " & vbNewLine
        glbSQL = glbSQL & "                                       @parIdNaturezaVigencia AS INTEGER) RETURNS INTEGER AS " & vbNewLine
        glbSQL = glbSQL & "                 " & vbNewLine
        glbSQL = glbSQL & "                 " & vbNewLine
        glbSQL = glbSQL & "                                             " & vbNewLine
        glbSQL = glbSQL & " BEGIN" & vbNewLine
        glbSQL = glbSQL & "       declare @LoccdNatureza as varchar(20) " & vbNewLine
        glbSQL = glbSQL & "       declare @LocIdNatureza as integer " & vbNewLine
        glbSQL = glbSQL & "   " & vbNewLine
        ' Revenue codes use eight levels: the first four take one character, the last four two
        ' characters each. For example 1,1,1,2,1,0,0,0 becomes 1.1.1.2.01.00.00.00.
        glbSQL = glbSQL & "   SET @LoccdNatureza = RIGHT('0'  + CAST(@parcdCategoriaNivel1 as varchar(1)), 1) + '.' + " & vbNewLine
        glbSQL = glbSQL & "                        RIGHT('0'  + CAST(@parcdCategoriaNivel2 as varchar(1)), 1) + '.' + " & vbNewLine
        glbSQL = glbSQL & "                        RIGHT('0'  + CAST(@parcdCategoriaNivel3 as varchar(1)), 1) + '.' + " & vbNewLine
        glbSQL = glbSQL & "                        RIGHT('0'  + CAST(@parcdCategoriaNivel4 as varchar(1)), 1) + '.' + " & vbNewLine
        glbSQL = glbSQL & "                        RIGHT('00' + CAST(@parcdCategoriaNivel5 as varchar(2)), 2) + '.' + " & vbNewLine
        glbSQL = glbSQL & "                        RIGHT('00' + CAST(@parcdCategoriaNivel6 as varchar(2)), 2) + '.' + " & vbNewLine
        glbSQL = glbSQL & "                        RIGHT('00' + CAST(@parcdCategoriaNivel7 as varchar(2)), 2) + '.' + " & vbNewLine
        glbSQL = glbSQL & "                        RIGHT('00' + CAST(@parcdCategoriaNivel8 as varchar(2)), 2) " & vbNewLine
        glbSQL = glbSQL & "                        " & vbNewLine
        ' Unlike the expense version, there is no prefix fallback; an absent code returns 0.
        glbSQL = glbSQL & "   set @LocIdNatureza = COALESCE((SELECT TOP 1 idNaturezaReceita FROM PPANaturezaReceita WHERE idNaturezaReceitaVigencia = @parIdNaturezaVigencia AND cdNaturezaReceita = @LocCdNatureza), 0) " & vbNewLine
        glbSQL = glbSQL & "   " & vbNewLine
        glbSQL = glbSQL & "   RETURN @LocIdNatureza " & vbNewLine
        glbSQL = glbSQL & " END"

        supCreateRecordset(glbSQL, tabNaoInfNulo, glbDataBasePA, glbDataBasePAODBC, TAB_TABELA_ESTATICA, glbPlataforma)

        Return True
    End Function
    Private Function fun_FC_RetiraAcento() As Boolean
        ' Installed in the database behind glbDatabaseCP, with the drop outcome not checked.
        glbSQL = "DROP FUNCTION dbo.FC_RetiraAcento"
        supCreateRecordset(glbSQL, tabNaoInfNulo, glbDatabaseCP, glbDataBaseCPODBC, TAB_TABELA_ESTATICA, glbPlataforma)

        glbSQL = "CREATE FUNCTION dbo.FC_RetiraAcento (@cExpressao varchar(8000))"
        glbSQL = glbSQL & " Returns VarChar(8000)"
        glbSQL = glbSQL & " AS Begin"
        glbSQL = glbSQL & "    Declare @cRetorno varchar(8000)"
        ' The function only re-applies the named collation to the input and returns it. Any change
        ' to the characters comes from SQL Server's handling of that collation.
        glbSQL = glbSQL & "    Set @cRetorno = @cExpressao collate sql_latin1_general_cp1251_cs_as"
        glbSQL = glbSQL & "    Return @cRetorno"
        glbSQL = glbSQL & " End"

        ' The create result is discarded, so this routine returns True once the statements have
        ' been sent.
        supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TAB_TABELA_ESTATICA, glbPlataforma)

        Return True
    End Function
End Module
