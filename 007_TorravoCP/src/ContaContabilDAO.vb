' Reads chart-of-accounts data from the database and returns it as ContaContabil objects,
' ContaContabilDTO instances, clsContainer grids, Booleans or a summed balance. The single-account
' and list lookups build their SELECT through funMontarSQLConsulta and turn each row into an
' object with FunMontarObjeto, which also derives NrNivel from the dotted level code via
' funRetornaNrNivel. ObterDesdobramentos first collects child ids through sugCarregaCamposPlano
' and then hands them to ObterPorListaIds, which passes the text through funMontarListaNumerica
' before it reaches an IN clause. All methods depend on shared globals for connections, the fiscal
' year (glbExercicio), the database name prefix and the creating unit (glbCdUgCriacao).
Option Strict Off
Option Explicit On

Imports CP.Geral
Imports SULibrary
Imports GARMETIX.Financeira.Dados
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Dominio


Public Class ContaContabilDAO
    ''' <summary>
    ''' Builds the account query. parWhere goes into the SQL exactly as given, so callers must quote
    ''' or escape values themselves. parTodaSituacao switches both the outer FROM and the subquery
    ''' join to the _TODA_SITUACAO view, so both count against the same set of accounts.
    ''' EhUltimoNivel is 'S' only when exactly one hierarchy row has this account (DCC) as parent. A
    ''' count of 0 or of 2 or more gives 'N'.
    ''' </summary>
    Private Function funMontarSQLConsulta(ByVal parWhere As String, Optional parTodaSituacao As Boolean = False) As String
        Dim strSQL As String

        strSQL = "              SELECT cdContaContabil, "
        strSQL = strSQL & "            dsConta, "
        strSQL = strSQL & "            cdNivelContabil, "
        strSQL = strSQL & "            idTipoConta, "
        strSQL = strSQL & "            idNaturezaSaldo, "
        strSQL = strSQL & "            (SELECT CASE WHEN Count(*) = 1 THEN 'S' "
        strSQL = strSQL & "                         ELSE 'N' "
        strSQL = strSQL & "                    END "
        strSQL = strSQL & "               FROM DATAVIEW_HIERARQUIA_PLANO_CONTA HPC "
        If parTodaSituacao Then
            strSQL = strSQL & "         INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO CC "
        Else
            strSQL = strSQL & "         INNER JOIN DATAVIEW_CONTA_CONTABIL CC "
        End If
        strSQL = strSQL & "                 ON HPC.cdcontacontabil = cc.cdcontacontabil "
        strSQL = strSQL & "              WHERE hpc.cdcontacontabilpai = DCC.cdcontacontabil) AS EhUltimoNivel "
        If parTodaSituacao Then
            strSQL = strSQL & "       FROM DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO DCC "
        Else
            strSQL = strSQL & "       FROM DATAVIEW_CONTA_CONTABIL DCC "
        End If

        ' An empty parWhere adds no WHERE clause, so every row of the chosen view is returned.
        If parWhere <> "" Then
            strSQL = strSQL & "   WHERE  " & parWhere
        End If
        strSQL = strSQL & "ORDER BY cdNivelContabil"
        funMontarSQLConsulta = strSQL

    End Function

    ''' <summary>
    ''' Returns Nothing, not an empty collection, when the recordset cannot be opened or has no
    ''' rows. Otherwise it holds one item per row, in cdNivelContabil order. A row that
    ''' FunMontarObjeto rejects is added as Nothing.
    ''' </summary>
    Public Function ObterTodas() As Collection
        Dim lclSQL As String
        Dim snpTemp As DAORecordset
        Dim objRetorno As ContaContabil
        Dim arrRetorno As New Collection

        lclSQL = funMontarSQLConsulta("")

        If Not supCreateRecordset(lclSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpConsulta, glbPlataforma, snpTemp) Then
            Exit Function
        End If

        If snpTemp.EOF Then
            snpTemp.Close()
            Exit Function
        End If

        While Not snpTemp.EOF
            objRetorno = FunMontarObjeto(snpTemp)
            arrRetorno.Add(objRetorno)
            snpTemp.MoveNext()
        End While
        snpTemp.Close()
        ObterTodas = arrRetorno
    End Function


    ''' <summary>
    ''' Splits on commas, trims each piece and requires it to parse as a Long, allowing only a
    ''' leading sign and using the invariant culture. Each piece is written back in canonical form,
    ''' so " 007, -3" becomes "7,-3". Nothing, "" and "1,,2" all fail because an empty piece does
    ''' not parse. On failure the method returns False and parOutLista is left untouched.
    ''' </summary>
    Private Function funMontarListaNumerica(ByVal parLista As String, ByRef parOutLista As String) As Boolean
        If parLista Is Nothing Then Return False
        Dim lclItens() As String = parLista.Split(","c)
        Dim lclValor As Long
        For f As Integer = 0 To lclItens.Length - 1
            If Not Long.TryParse(lclItens(f).Trim(), System.Globalization.NumberStyles.AllowLeadingSign, System.Globalization.CultureInfo.InvariantCulture, lclValor) Then
                Return False
            End If
            lclItens(f) = lclValor.ToString(System.Globalization.CultureInfo.InvariantCulture)
        Next
        parOutLista = String.Join(",", lclItens)
        Return True
    End Function

    Private Function funRetornaNrNivel(ByVal parNivel As String) As Integer
        Dim lclArray() As String
        lclArray = VB6Methods.Split6(parNivel, ".", -1, CompareMethod.Binary)
        For f As Integer = 0 To VB6ArrayMethods.UBound6(lclArray, 1)
            If lclArray(f) = "0" Then
                funRetornaNrNivel = f
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' The Integer id is concatenated as a quoted literal, so only digits and an optional sign
    ''' reach the SQL. Returns Nothing when the query cannot be opened or finds no row. Otherwise
    ''' only the first row is mapped.
    ''' </summary>
    Public Function ObterPorId(parIdContaContabil As Integer, Optional parTodaSituacao As Boolean = False) As ContaContabil
        Dim lclSQL As String
        Dim snpTemp As DAORecordset
        Dim objRetorno As ContaContabil
        lclSQL = funMontarSQLConsulta(" cdContaContabil = '" & parIdContaContabil & "'", parTodaSituacao)

        If Not supCreateRecordset(lclSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpConsulta, glbPlataforma, snpTemp) Then
            Exit Function
        End If

        If snpTemp.EOF Then
            snpTemp.Close()
            Exit Function
        End If

        objRetorno = FunMontarObjeto(snpTemp)
        snpTemp.Close()
        ObterPorId = objRetorno
    End Function

    ''' <summary>
    ''' Doubling single quotes keeps the level code inside its literal. When several rows match,
    ''' only the first one in cdNivelContabil order is returned.
    ''' </summary>
    Public Function ObterPorNivelContabil(parNivelContabil As String, parTodaSituacao As Boolean) As ContaContabil
        Dim lclSQL As String
        Dim snpTemp As DAORecordset
        Dim objRetorno As ContaContabil
        lclSQL = funMontarSQLConsulta(" cdNivelContabil = '" & Replace(parNivelContabil, "'", "''") & "'", parTodaSituacao)

        If Not supCreateRecordset(lclSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpConsulta, glbPlataforma, snpTemp) Then
            Exit Function
        End If

        If snpTemp.EOF Then
            snpTemp.Close()
            Exit Function
        End If

        objRetorno = FunMontarObjeto(snpTemp)
        snpTemp.Close()
        ObterPorNivelContabil = objRetorno
    End Function

    ''' <summary>
    ''' Uses LIKE, so callers can pass % or _ patterns, and only accounts with idTipoConta 'A'
    ''' qualify. The first match in cdNivelContabil order is returned. This query goes through
    ''' supConsultaSQL on the ODBC connection only, unlike the supCreateRecordset calls above.
    ''' </summary>
    Public Function ObterPorNivelContabilAnalitico(parNivelContabil As String, parTodaSituacao As Boolean) As ContaContabil
        Dim lclSQL As String
        Dim snpTemp As DAORecordset
        Dim objRetorno As ContaContabil
        lclSQL = funMontarSQLConsulta(" idTipoConta = 'A' AND cdNivelContabil LIKE '" & Replace(parNivelContabil, "'", "''") & "'", parTodaSituacao)

        If Not supConsultaSQL(lclSQL, 0, glbDatabaseMvtoODBC, snpTemp) Then
            Exit Function
        End If

        If snpTemp.EOF Then
            snpTemp.Close()
            Exit Function
        End If

        objRetorno = FunMontarObjeto(snpTemp)
        snpTemp.Close()
        ObterPorNivelContabilAnalitico = objRetorno

    End Function

    ''' <summary>
    ''' Maps the current row without moving the cursor, so the caller's loop still controls
    ''' MoveNext. If Inicializar rejects the values, the method returns Nothing and NrNivel is never
    ''' set.
    ''' </summary>
    Private Function FunMontarObjeto(ByVal snpConsulta As DAORecordset) As ContaContabil
        Dim objRetorno As New ContaContabil

        If Not objRetorno.Inicializar(snpConsulta("cdContaContabil").Value, snpConsulta("dsConta").Value,
                                      snpConsulta("cdNivelContabil").Value, snpConsulta("idTipoConta").Value,
                                      snpConsulta("EhUltimoNivel").Value = "S", snpConsulta("idNaturezaSaldo").Value) Then
            FunMontarObjeto = Nothing
            Exit Function
        End If
        ' NrNivel comes from the level code, for example "2.1.3.0.0" gives 3.
        objRetorno.NrNivel = funRetornaNrNivel(snpConsulta("cdNivelContabil").Value)
        FunMontarObjeto = objRetorno
    End Function

    ''' <summary>
    ''' Builds only a filter fragment for sugCarregaCamposPlano, not a full statement. The aliases
    ''' PC and PCO must therefore exist in the query that sugCarregaCamposPlano assembles. The
    ''' result is True when at least one row matches. That requires an analytic account with level
    ''' code parContaDesdobrada whose id appears as a child, in the hierarchy, of the account with
    ''' level code parContaPadrao.
    ''' </summary>
    Public Function ContaEhDesdobramento(ByVal parContaPadrao As String, ByVal parContaDesdobrada As String) As Boolean
        Dim strQuery As String = ""
        strQuery = "                   PC.cdContaContabil in(SELECT DD.cdContaContabil "
        Dim clongCampos As New clsContainer

        strQuery = strQuery & "                                FROM PPAHierarquiaPlanoConta DD"
        strQuery = strQuery & "                          INNER JOIN PPAPlanoConta PC2"
        strQuery = strQuery & "                                  ON DD.cdContaContabilpai = PC2.cdContaContabil"
        strQuery = strQuery & "                               WHERE PC2.cdNivelContabil = '" & Replace(parContaPadrao, "'", "''") & "'"
        ' Val turns the global unit code into a number, so only numeric text is inserted. Text
        ' that does not start with digits becomes 0.
        strQuery = strQuery & "                                 AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
        strQuery = strQuery & "                              ) "
        strQuery = strQuery & " AND PC.cdNivelContabil = '" & Replace(parContaDesdobrada, "'", "''") & "'"
        strQuery = strQuery & " AND PCO.idTipoConta = 'A' "
        ' The reference date is the first day of the fiscal year in glbExercicio, built as
        ' day/month/year text.
        sugCarregaCamposPlano("cdNivelContabil", VB6Methods.CDate6("01/01/" & glbExercicio), strQuery, clongCampos, False, False, False)

        ' Only whether the container is empty matters here. None of the loaded fields is read.
        If clongCampos.EOF Then
            ContaEhDesdobramento = False
        Else
            ContaEhDesdobramento = True
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing when the id list is invalid, the query fails or no row matches. For example,
    ''' "10, 20" becomes "cdContaContabil in (10,20)". The result is ordered by cdNivelContabil, not
    ''' by input order. Ids with no row are simply missing, and an id repeated in the input still
    ''' yields one row.
    ''' </summary>
    Public Function ObterPorListaIds(parIdsContaContabil As String) As Collection
        Dim lclSQL As String
        Dim snpTemp As DAORecordset
        Dim objConta As ContaContabil
        Dim retorno As Collection
        Dim lclIds As String = ""

        If Not funMontarListaNumerica(parIdsContaContabil, lclIds) Then
            Exit Function
        End If

        ' Uses the default view only, because parTodaSituacao is not passed.
        lclSQL = funMontarSQLConsulta(" cdContaContabil in (" & lclIds & ")")

        If Not supCreateRecordset(lclSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpConsulta, glbPlataforma, snpTemp) Then
            Exit Function
        End If

        If snpTemp.EOF Then
            snpTemp.Close()
            Exit Function
        End If

        retorno = New Collection
        While Not snpTemp.EOF
            objConta = FunMontarObjeto(snpTemp)
            retorno.Add(objConta)
            snpTemp.MoveNext()
        End While
        snpTemp.Close()
        ObterPorListaIds = retorno
    End Function

    ''' <summary>
    ''' Collects the ids of the children of parConta in the creating unit, then loads them as full
    ''' objects through ObterPorListaIds. Returns Nothing when sugCarregaCamposPlano finds no row,
    ''' or whenever ObterPorListaIds itself returns Nothing.
    ''' </summary>
    Public Function ObterDesdobramentos(parConta As Integer) As Collection
        Dim strQuery As String = ""

        Dim clongCampos As New clsContainer

        strQuery = "                   PC.cdContaContabil in(SELECT DD.cdContaContabil from PPAHierarquiaPlanoConta DD"
        strQuery = strQuery & "                   INNER JOIN PPAPlanoConta PC2"
        strQuery = strQuery & "                           ON DD.cdContaContabilpai = PC2.cdContaContabil"
        strQuery = strQuery & "                        WHERE PC2.cdContaContabil = " & parConta
        strQuery = strQuery & "                         AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
        strQuery = strQuery & "                 ) "
        ' Keeps parConta out of the result even if the hierarchy lists it under itself.
        strQuery = strQuery & "      AND PC.cdContaContabil <> " & parConta

        sugCarregaCamposPlano("PCO.cdContaContabil", VB6Methods.CDate6("01/01/" & glbExercicio), strQuery, clongCampos, False, False, False)

        If Not clongCampos.EOF Then
            ' The id column is joined with commas into the list format that funMontarListaNumerica
            ' accepts.
            ObterDesdobramentos = ObterPorListaIds(clongCampos.get_FieldByName("cdContaContabil").Join(","))
        End If

    End Function

    ''' <summary>
    ''' Sums vlSaldoBruto over the accounts that the hierarchy view lists under parcdContaContabil.
    ''' The optional units and date narrow that sum. Returns True once supValorSQL has run, with 0
    ''' given as its default argument. It returns False with parMensagem set when the unit list is
    ''' invalid or an exception occurs, and in both cases parOutVlSaldo is not assigned.
    ''' </summary>
    Public Function ObterSaldoContaContabil(parcdContaContabil As Integer,
                                        ByRef parOutVlSaldo As Decimal,
                                        ByRef parMensagem As String,
                                        Optional parCdUnidadeGestora As String = "",
                                        Optional parDataLimite As String = "") As Boolean

        Dim strSQL As String = ""

        Try

            strSQL = "SELECT SUM(vlSaldoBruto) vlSaldo "
            strSQL &= "FROM DataView_Saldo_Conta_Contabil "
            strSQL &= "WHERE cdContaContabil in ( "
            strSQL &= "  SELECT cdContaContabil "
            strSQL &= "  FROM dataview_hierarquia_plano_conta "
            strSQL &= "  WHERE cdContaContabilpai = " & parcdContaContabil
            strSQL &= ")"

            ' A list such as "3, 5" becomes "IN (3,5)". A list like "3,a" stops the method with
            ' the error message before any query runs.
            If parCdUnidadeGestora <> "" Then
                Dim lclUGs As String = ""
                If Not funMontarListaNumerica(parCdUnidadeGestora, lclUGs) Then
                    parMensagem = "Ocorreu erro ao obter o saldo da conta contábil."
                    Exit Function
                End If
                strSQL &= " AND cdUnidadeGestora IN (" & lclUGs & ")"
            End If

            ' The date limit applies only when parDataLimite parses as a date. An empty or invalid
            ' value leaves all movement dates in the sum.
            If VB6Methods.IsDate6(parDataLimite) Then
                strSQL &= " AND dtMovimento <= (" & funSQLAjustaData_SQLSemConversao(parDataLimite) & ") "
            End If

            parOutVlSaldo = supValorSQL(strSQL, 512, glbDatabaseMvtoODBC, "vlSaldo", 0)

            Return True

        Catch ex As Exception
            parMensagem = "Ocorreu erro ao obter o saldo da conta contábil."
        End Try

    End Function

    ''' <summary>
    ''' Reads the account as it stood on a reference date through the FC_PPAContaContabil_Data
    ''' function. The date defaults to 31/12 of glbExercicio. The method returns True even when no
    ''' row is found; in that case the DTO is not replaced and only parMensagem is set, so callers
    ''' must check both. On Error GoTo sends any runtime error to TratarErro, which sets the message
    ''' and returns False.
    ''' </summary>
    Public Function ObterDadosContaContabil(parcdContaContabil As Integer, ByRef parOutContaContabilDTO As ContaContabilDTO, ByRef parMensagem As String, Optional parDataLimite As String = "", Optional parUGMovimento As Short = -1) As Boolean

        Dim strSQL As String = ""
        Dim snpTemp As DAORecordset
        Dim lclDataRef As String = ""

        On Error GoTo TratarErro

        lclDataRef = parDataLimite

        If Not VB6Methods.IsDate6(lclDataRef) Then
            lclDataRef = "31/12/" & glbExercicio
        End If

        strSQL = "SELECT dsConta, cdNivelContabil, idIndicadorSuperavit, idNaturezaSaldo, idTipoConta, idSistemaConta, cdAplicacao, "
        strSQL &= " cdContaReduzida, cdFonteRecurso, cdContaPassivoFinanceiro, dtAlteracao, idOrigemConta, idContaTransito, idPlanoContaVigencia, cdContaContabilPai"
        strSQL &= "  FROM FC_PPAContaContabil_Data(" & funSQLAjustaData_SQLSemConversao(lclDataRef) & ",0) ContaContabil"
        strSQL &= " WHERE cdContaContabil = " & parcdContaContabil
        ' The unit filter applies only for 0 to 7000, so the default -1 skips it. Rows linked to
        ' unit 9999 always pass this filter.
        If parUGMovimento >= 0 And parUGMovimento <= 7000 Then
            strSQL &= " AND (cdUGVinculada = 9999 OR cdUGVinculada = " & Val(parUGMovimento) & ")"
        End If

        If supConsultaSQL(strSQL, 512, glbDataBasePAODBC, snpTemp) Then
            If Not snpTemp.EOF Then
                ' A new DTO is created only when a row exists, so the caller's reference is
                ' replaced only in that case.
                parOutContaContabilDTO = New ContaContabilDTO()

                parOutContaContabilDTO.cdConta = parcdContaContabil
                parOutContaContabilDTO.dsConta = snpTemp.Item("dsConta").Value
                parOutContaContabilDTO.nrNivelConta = snpTemp.Item("cdNivelContabil").Value
                parOutContaContabilDTO.idIndicadorSuperavit = snpTemp.Item("idIndicadorSuperavit").Value
                parOutContaContabilDTO.idNaturezaSaldo = snpTemp.Item("idNaturezaSaldo").Value
                parOutContaContabilDTO.idTipoConta = snpTemp.Item("idTipoConta").Value
                parOutContaContabilDTO.idSistemaConta = snpTemp.Item("idSistemaConta").Value
                parOutContaContabilDTO.cdContaReduzida = snpTemp.Item("cdContaReduzida").Value
                parOutContaContabilDTO.cdContaPassivoFinanceiro = snpTemp.Item("cdContaPassivoFinanceiro").Value
                parOutContaContabilDTO.dtAlteracao = snpTemp.Item("dtAlteracao").Value
                parOutContaContabilDTO.idOrigemConta = snpTemp.Item("idOrigemConta").Value
                parOutContaContabilDTO.idContaTransito = snpTemp.Item("idContaTransito").Value
                parOutContaContabilDTO.idPlanoContaVigencia = snpTemp.Item("idPlanoContaVigencia").Value
                parOutContaContabilDTO.cdContaContabilPai = snpTemp.Item("cdContaContabilPai").Value
                parOutContaContabilDTO.cdFonteRecurso = snpTemp.Item("cdFonteRecurso").Value

                ' Both nested DTOs are always created empty and are filled only when their code is
                ' above 0. A failed fund-source lookup returns False with the message set by
                ' FonteRecursoServico. A failed application-code lookup also returns False, but
                ' parMensagem is not changed.
                parOutContaContabilDTO.FonteRecurso = New FonteRecursoDTO()
                If (snpTemp.Item("cdFonteRecurso").Value > 0) Then
                    If Not (New FonteRecursoServico()).Obter(snpTemp.Item("cdFonteRecurso").Value, parOutContaContabilDTO.FonteRecurso, parMensagem) Then
                        Return False
                    End If
                End If

                parOutContaContabilDTO.CodigoAplicacao = New CodigoAplicacaoDTO()
                If (snpTemp.Item("cdAplicacao").Value > 0) Then
                    If Not (New CodigoAplicacaoSRV()).ObterCodigoAplicacaoPorIDCodigoAplicacao(snpTemp.Item("cdAplicacao").Value, parOutContaContabilDTO.CodigoAplicacao) Then
                        Return False
                    End If
                End If
            Else
                parMensagem = "Conta contábil (" & parcdContaContabil & ") não cadastrada ou desativada."
            End If

            ' Reached both when a row was found and when the not-found message was set.
            snpTemp.Close()
            Return True
        End If

' Reached after a runtime error and also by falling through when supConsultaSQL returns False, so
' both cases return False with this message.
TratarErro:
        parMensagem = "Ocorreu erro ao obter os dados da conta contábil."

    End Function

    ''' <summary>
    ''' The view is qualified with a database name built from glbPrefixoSql, "CPE" and glbExercicio,
    ''' so it reads the fiscal year's movement database while the join table comes from the
    ''' connection's own database. Level-5 analytic accounts are loaded into parDados. On a failed
    ''' query the method returns False and parDados is left untouched.
    ''' </summary>
    Public Function ObterContasNivel5AtivasAnaliticas(parDados As clsContainer) As Boolean

        Dim strSQL As String = ""
        Dim snpTemp As DAORecordset

        strSQL = "SELECT cdContaContabil, cdNivelContabil, dsConta From " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_CONTA_CONTABIL " &
                 " INNER JOIN PPAPlanoContaNivel PPAPlanoContaNivel " &
                 " On DATAVIEW_CONTA_CONTABIL.idPlanoContaNivel = PPAPlanoContaNivel.idPlanoContaNivel " &
                 " WHERE nrNivel = 5 " &
                 " And idTipoConta = 'A' " &
                 " ORDER BY cdNivelContabil "

        If supConsultaSQL(strSQL, 0, glbDataBasePAODBC, snpTemp) Then

            ' Field layout is loaded first and rows second, both from the same recordset.
            parDados.LoadFieldsFromRecordset(snpTemp)
            parDados.LoadFromRecordset(snpTemp, False)

            Return True

        End If

    End Function

    ''' <summary>
    ''' Selects synthetic accounts with idOrigemConta 2 that have no child in the hierarchy at a
    ''' higher level number. DISTINCT removes duplicates, because the hierarchy join can repeat an
    ''' account once per row in which it appears.
    ''' </summary>
    Public Function ObterContasUltimoNivelTCETCMSintetica(parDados As clsContainer) As Boolean

        Dim strSQL As String = ""
        Dim snpTemp As DAORecordset

        strSQL = "SELECT DISTINCT DATAVIEW_CONTA_CONTABIL.cdContaContabil, cdNivelContabil, dsConta " & _
                 " FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_CONTA_CONTABIL " & _
                 " INNER JOIN PPAHierarquiaPlanoConta PPAHierarquiaPlanoConta " & _
                 " On DATAVIEW_CONTA_CONTABIL.cdContaContabil = PPAHierarquiaPlanoConta.cdContaContabil " & _
                 " INNER Join PPAPlanoContaNivel PPAPlanoContaNivel " & _
                 " On DATAVIEW_CONTA_CONTABIL.idPlanoContaNivel = PPAPlanoContaNivel.idPlanoContaNivel " & _
                 " WHERE idOrigemConta = " & 2 & _
                 " And idTipoConta = 'S' " & _
                 " And Not EXISTS (SELECT 1 " & _
                 " FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_CONTA_CONTABIL DCC INNER JOIN PPAHierarquiaPlanoConta PPAHPC " & _
                 " On DCC.cdContaContabil = PPAHPC.cdContaContabil " & _
                 " INNER Join PPAPlanoContaNivel PPAPCN " & _
                 " On DCC.idPlanoContaNivel = PPAPCN.idPlanoContaNivel " & _
                 " WHERE DATAVIEW_CONTA_CONTABIL.cdContaContabil = PPAHPC.cdContaContabilPai " & _
                 " And PPAPCN.NRNIVEL > PPAPlanoContaNivel.nrNivel) " & _
                 " ORDER BY cdNivelContabil "

        If supConsultaSQL(strSQL, 0, glbDataBasePAODBC, snpTemp) Then

            parDados.LoadFieldsFromRecordset(snpTemp)
            parDados.LoadFromRecordset(snpTemp, False)

            Return True

        End If

    End Function

    ''' <summary>
    ''' LIKE '2.3%' also matches codes such as "2.31", not only the children of "2.3". Results are
    ''' restricted to idIndicadorSuperavit 2.
    ''' </summary>
    Public Function ObterContasNivel23XPatrLiquidoSuperavitMistaHibrida(parDados As clsContainer) As Boolean

        Dim strSQL As String = ""
        Dim snpTemp As DAORecordset

        strSQL = "SELECT DISTINCT DATAVIEW_CONTA_CONTABIL.cdContaContabil, cdNivelContabil, dsConta " & _
                 " FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_CONTA_CONTABIL " & _
                 " WHERE cdNivelContabil Like '2.3%' " &
                 " AND idIndicadorSuperavit = 2 " &
                 " ORDER BY cdNivelContabil "

        If supConsultaSQL(strSQL, 0, glbDataBasePAODBC, snpTemp) Then

            parDados.LoadFieldsFromRecordset(snpTemp)
            parDados.LoadFromRecordset(snpTemp, False)

            Return True

        End If

    End Function

    ''' <summary>
    ''' Returns the level codes of parents of level-5 accounts with idOrigemConta 2. A parent
    ''' qualifies only when fewer than five of those children pass the dbo.funRetornaNivel(...,5) IN
    ''' (1..5) test. For example, a parent with three such children is listed and one with five is
    ''' not. The outer row must also pass the dbo.funRetornaNivel(...,1) IN (1..4) test.
    ''' </summary>
    Public Function ObterTodasContasContabeisNaoCadastradasTCETCMNivel5QuandoClassePatrimonial(parDados As clsContainer) As Boolean

        Dim strSQL As String = ""
        Dim snpTemp As DAORecordset

        strSQL = " SELECT cdNivelContabil FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_CONTA_CONTABIL "
        strSQL &= " WHERE cdContaContabil IN ( "
        strSQL &= " SELECT cdContaContabilPai FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_CONTA_CONTABIL "
        strSQL &= " INNER JOIN PPAPlanoContaNivel PPAPlanoContaNivel "
        strSQL &= " On DATAVIEW_CONTA_CONTABIL.idPlanoContaNivel = PPAPlanoContaNivel.idPlanoContaNivel "
        strSQL &= " WHERE PPAPlanoContaNivel.NrNivel = 5 "
        strSQL &= " AND idOrigemConta = " & 2
        strSQL &= " And (SELECT COUNT(1) FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_CONTA_CONTABIL DNR "
        strSQL &= " INNER JOIN PPAPlanoContaNivel PPAPCN "
        strSQL &= " ON DNR.idPlanoContaNivel = PPAPCN.idPlanoContaNivel "
        strSQL &= " WHERE PPAPCN.nrNivel = 5 "
        strSQL &= " AND DNR.idOrigemConta = " & 2
        strSQL &= " AND dbo.funRetornaNivel(DNR.cdNivelContabil,5) IN (1,2,3,4,5) "
        strSQL &= " AND DNR.cdContaContabilPai = DATAVIEW_CONTA_CONTABIL.cdContaContabilPai) < 5) "
        strSQL &= " And dbo.funRetornaNivel(cdNivelContabil,1) IN (1,2,3,4) "
        strSQL &= " ORDER BY 1 "

        If supConsultaSQL(strSQL, 0, glbDataBasePAODBC, snpTemp) Then

            parDados.LoadFieldsFromRecordset(snpTemp)
            parDados.LoadFromRecordset(snpTemp, False)
            Return True
        End If

    End Function

    ''' <summary>
    ''' Applies the same under-five sibling count as the previous method, but returns the level-5
    ''' accounts themselves, and without an ORDER BY.
    ''' </summary>
    Public Function ObterTodasContasContabeisTCETCMComCadastroNivel5QuandoClassePatrimonial(parDados As clsContainer) As Boolean

        Dim strSQL As String = ""
        Dim snpTemp As DAORecordset

        strSQL = "SELECT cdNivelContabil FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_CONTA_CONTABIL "
        strSQL &= "INNER JOIN PPAPlanoContaNivel PPAPlanoContaNivel "
        strSQL &= "ON DATAVIEW_CONTA_CONTABIL.idPlanoContaNivel = PPAPlanoContaNivel.idPlanoContaNivel "
        strSQL &= "WHERE PPAPlanoContaNivel.NrNivel = 5 "
        strSQL &= "AND idOrigemConta = " & 2
        strSQL &= "And (Select COUNT(1) FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_CONTA_CONTABIL DNR "
        strSQL &= "INNER JOIN PPAPlanoContaNivel PPAPCN "
        strSQL &= "On DNR.idPlanoContaNivel = PPAPCN.idPlanoContaNivel "
        strSQL &= "WHERE PPAPCN.nrNivel = 5 "
        strSQL &= "And DNR.idOrigemConta = " & 2
        strSQL &= "AND dbo.funRetornaNivel(DNR.cdNivelContabil,5) IN (1,2,3,4,5) "
        strSQL &= "AND DNR.cdContaContabilPai = DATAVIEW_CONTA_CONTABIL.cdContaContabilPai) < 5 "
        strSQL &= "AND dbo.funRetornaNivel(cdNivelContabil,1) IN (1,2,3,4) "

        If supConsultaSQL(strSQL, 0, glbDataBasePAODBC, snpTemp) Then

            parDados.LoadFieldsFromRecordset(snpTemp)
            parDados.LoadFromRecordset(snpTemp, False)
            Return True

        End If

    End Function

    ''' <summary>
    ''' Returns True only when the query succeeds and finds at least one row for the account linked
    ''' to ParUG or to unit 9999. A failed query or no row gives False.
    ''' </summary>
    Public Function EhContaAtivaCadastrada(parCdConta As Integer, ParUG As Integer) As Boolean
        Dim snp As DAORecordset
        Dim retorno As Boolean

        retorno = True
        If Not supConsultaSQL($"SELECT * FROM DATAVIEW_CONTA_CONTABIL 
                    WHERE cdContaContabil = {parCdConta}
                      AND (cdUGVinculada = {ParUG} 
                       OR cdUGVinculada = 9999)", 512, glbDatabaseMvtoODBC, snp) Then
            retorno = False
        ElseIf snp.EOF Then
            retorno = False
        End If

        snp.Close()

        Return retorno

    End Function

End Class
