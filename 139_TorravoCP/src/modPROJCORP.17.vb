' Supports the accounting-group grid and a set of lookup and formatting helpers. Grid cell edits
' and focus changes both go through one shared validator. It rejects unknown accounts, duplicate
' accounts, and accounts whose level lies on the same branch as another row's level. Accepted
' cells store code, level and description in the typGrupoContas array, which
' funMontaFiltroGrupoContabil later turns into an SQL condition on cdNivelContabil. The other
' routines clamp spin values, format signed amounts, sum prior-year balances, resize a form, and
' build validity-dated queries and a per-user lookup view, sharing module globals such as glbSQL,
' glbSnapShot and glbItemSelect.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Module modPROJCORP

#Region "GRUPO CONTAS - GRID"
    ''' <summary>
    ''' Runs when focus leaves the grid, and only when supValidaCampo returns True. Row 0 is not
    ''' validated: when rows exist, only row 1 is refreshed. Any other row has its column 1 value
    ''' checked against the rest of the array. A result other than 1 calls supVoltaCampo and returns
    ''' False so the caller can hold the user on the cell.
    ''' </summary>
    Function funValidaLostFocusGrupoContas(ByRef parGrupoContas() As typGrupoContas, ByVal parGridGrupoContas As SUControls.SUGrid) As Boolean

        Dim intLinha As Int16
        Dim strCampo As String

        strCampo = ""
        funValidaLostFocusGrupoContas = True

        If supValidaCampo(parGridGrupoContas) = True Then

            If parGridGrupoContas.RowIndex = 0 Then
                If parGridGrupoContas.Rows >= 1 Then
                    parGridGrupoContas.Refresh(1)
                End If
            Else
                intLinha = parGridGrupoContas.RowIndex
                ' Val reads only the leading number, so blank or non-numeric text becomes 0, which
                ' the validator accepts with result 1.
                strCampo = Val(parGridGrupoContas.ColumnText(1))


                Dim intRetorno As Int16

                intRetorno = funValidaContaGridGrupoContas(parGrupoContas, CInt(strCampo), intLinha)

                If intRetorno <> 1 Then
                    supVoltaCampo(parGridGrupoContas)
                    funValidaLostFocusGrupoContas = False
                    Exit Function
                Else
                    parGridGrupoContas.Refresh()
                End If

            End If

        End If

    End Function

    ''' <summary>
    ''' Validates one edited account cell. Blank or "0" clears the row instead of rejecting it.
    ''' Anything else must pass funValidaContaGridGrupoContas; otherwise parCancel is set and False
    ''' is returned so the edit is refused. On success the row receives the code plus the level and
    ''' description looked up for it.
    ''' </summary>
    Function funValidaCellGridGrupoContas(ByRef parGrupoContas() As typGrupoContas, _
                                ByVal parValue As String, ByVal parRow As Int16, _
                                ByRef parCancel As Boolean) As Boolean

        Dim strNivelAux As String
        funValidaCellGridGrupoContas = True
        strNivelAux = ""

        If (parValue = "") Or (parValue = "0") Then

            ' Rows already empty are left alone; Codigo 0 is what every other routine here reads
            ' as an unused row.
            If parGrupoContas(parRow).Codigo > 0 Then
                parGrupoContas(parRow).Codigo = 0
                parGrupoContas(parRow).Nivel = ""
                parGrupoContas(parRow).Descricao = ""
            End If

        Else

            Dim intRetorno As Int16

            intRetorno = funValidaContaGridGrupoContas(parGrupoContas, parValue, parRow)

            If intRetorno <> 1 Then
                parCancel = True
                funValidaCellGridGrupoContas = False
                Exit Function
            End If

            ' Nivel has to be stored because later validations and the SQL filter compare rows by
            ' level, not by code.
            strNivelAux = Trim(funBuscaNivelContaContabil(CInt(Trim(parValue)), 9999, False))

            parGrupoContas(parRow).Codigo = parValue
            parGrupoContas(parRow).Descricao = Trim(funBuscaContaContabil(CInt((Trim(parGrupoContas(parRow).Codigo))), 9999, False, #12/30/1899#, False))
            parGrupoContas(parRow).Nivel = strNivelAux

        End If

    End Function

    ''' <summary>
    ''' Returns True when two dotted levels sit on the same branch. Segments are compared left to
    ''' right, and at the first difference a 0 on either side means one level is a prefix of the
    ''' other, so a warning is shown. For example, 1.2.0 against 1.2.3 gives True, while 1.2.0
    ''' against 1.3.0 differs at a nonzero pair and gives False. Equal levels run to the end and
    ''' return False, leaving exact duplicates to the caller's code check.
    ''' </summary>
    Public Function funComparaNiveisGrupoContas(ByVal parNivel1 As String, ByVal parNivel2 As String) As Boolean

        Dim lngVal1 As Object
        Dim intVal2 As Int16
        Dim arrNiveis1() As String
        Dim arrNiveis2() As String
        Dim lngNivelAtual As Int16
        Dim intUBound As Integer

        funComparaNiveisGrupoContas = False
        lngVal1 = Nothing

        arrNiveis1 = VB6Methods.Split6(parNivel1, ".", -1, CompareMethod.Binary)
        arrNiveis2 = VB6Methods.Split6(parNivel2, ".", -1, CompareMethod.Binary)
        intUBound = VB6ArrayMethods.UBound6(arrNiveis1, 1)
        intUBound = VB6ArrayMethods.UBound6(arrNiveis2, 1)

        ' The loop bounds come only from the first level, so both strings need the same segment
        ' count, which the caller obtains by formatting both with the same mask.
        For lngNivelAtual = 0 To VB6ArrayMethods.UBound6(arrNiveis1, 1)

            lngVal1 = Val(arrNiveis1(lngNivelAtual))
            intVal2 = Val(arrNiveis2(lngNivelAtual))

            If lngVal1 <> intVal2 Then

                If (lngVal1 = 0) Or (intVal2 = 0) Then

                    lngNivelAtual = VB6ArrayMethods.UBound6(arrNiveis1, 1)
                    supSMsgBox("M2256 - Nível superior/inferior já informado!", vbExclamation + vbOKOnly)
                    funComparaNiveisGrupoContas = True
                    Exit For
                Else
                    Exit For
                End If

            End If

        Next

    End Function

    ''' <summary>
    ''' Checks one account code against the chart of accounts and the other grid rows. It returns 1
    ''' when acceptable and 2 when the account is not found. It returns 3 when another row already
    ''' holds the code, after a message. It returns 4 when the level overlaps another row's level,
    ''' with the message shown by funComparaNiveisGrupoContas. A code of 0 or less returns 1 at
    ''' once, which is how blank cells pass.
    ''' </summary>
    Public Function funValidaContaGridGrupoContas(ByRef parGrupoContas() As typGrupoContas, ByVal parValor As Integer, ByVal parLinha As Int16) As Int16

        Dim intLoop As Int16
        Dim strNiveis As String
        Dim strMascara As String

        strNiveis = ""

        ' The mask is read once so every level compared in the loop is formatted the same way.
        strMascara = fugRetornaMascaraContaContabil(#12/30/1899#)

        funValidaContaGridGrupoContas = 0

        If parValor > 0 Then

            If Trim(funBuscaContaContabil(parValor, 999, True, #12/30/1899#, False)) = "" Then
                funValidaContaGridGrupoContas = 2
                Exit Function
            End If

            strNiveis = Trim(funBuscaNivelContaContabil(parValor, 9999, False))

            ' Rows are scanned from index 1. The row being edited and rows without a code are
            ' skipped, so a cell is never compared with itself or with empty slots.
            For intLoop = 1 To VB6ArrayMethods.UBound6(parGrupoContas, 1)

                If parLinha <> intLoop And parGrupoContas(intLoop).Codigo > 0 Then

                    If parValor = parGrupoContas(intLoop).Codigo Then
                        supSMsgBox("Conta Contábil já informada!", vbInformation + vbOKOnly)
                        funValidaContaGridGrupoContas = 3
                        Exit Function
                    End If

                    If funComparaNiveisGrupoContas(supEditaMascara(strNiveis, strMascara), supEditaMascara(parGrupoContas(intLoop).Nivel, strMascara)) Then
                        funValidaContaGridGrupoContas = 4
                        Exit Function
                    End If

                End If
            Next

        End If

        funValidaContaGridGrupoContas = 1

    End Function

    ''' <summary>
    ''' Builds an SQL condition selecting cdNivelContabil values under any level in the grid. Each
    ''' row with a code becomes one parenthesised group of substring tests, the groups are joined
    ''' with OR, and the whole is wrapped in parentheses. Returns an empty string when the array's
    ''' upper bound is 0 or no row has a code, so callers can treat empty as no filter.
    ''' </summary>
    Public Function funMontaFiltroGrupoContabil(ByRef parGrupoContas() As typGrupoContas, ByVal parNroMaximoNivel As Int16) As String

        Dim intLoop As Int16
        Dim intLoopNivel As Int16
        Dim strWhere As String
        Dim strWhereNivel As String
        Dim strUnionNivel As String
        Dim arrNiveis() As String
        Dim intPosicao As Int16
        Dim intLoopAuxiliar As Int16
        Dim strMascara As String

        strWhere = ""
        strWhereNivel = ""
        strUnionNivel = ""
        strMascara = fugRetornaMascaraContaContabil(#12/30/1899#)

        funMontaFiltroGrupoContabil = ""

        If VB6ArrayMethods.UBound6(parGrupoContas, 1) > 0 Then

            strWhere = " "
            intLoopAuxiliar = 0

            ' Only indexes 0 through UBound minus 1 are read in this scan.
            For intLoop = 0 To VB6ArrayMethods.UBound6(parGrupoContas, 1) - 1

                If parGrupoContas(intLoop).Codigo > 0 Then

                    If intLoopAuxiliar > 0 Then
                        strWhere = strWhere & " OR "
                    End If

                    strWhere = strWhere & " ( "

                    arrNiveis = VB6Methods.Split6(supEditaMascara(parGrupoContas(intLoop).Nivel, strMascara), ".", -1, CompareMethod.Binary)

                    strWhereNivel = ""
                    strUnionNivel = ""

                    ' intPosicao is the 1-based start of the current segment inside
                    ' cdNivelContabil, counted without the dots. It advances by each segment's
                    ' length whether or not a test is added. Example: level 3.12.0 with
                    ' parNroMaximoNivel 2 yields mid(cdNivelContabil,1,1) = 3 AND
                    ' mid(cdNivelContabil,2,2) = 12, and intPosicao ends at 5.
                    intPosicao = 1
                    For intLoopNivel = 0 To parNroMaximoNivel
                        ' Zero segments add no test, so a level ending in zeros matches every code
                        ' sharing its nonzero prefix.
                        If Val(arrNiveis(intLoopNivel)) > 0 Then
                            strWhereNivel = strWhereNivel & strUnionNivel _
                                          & " mid(cdNivelContabil," & intPosicao & "," & VB6Methods.Len6(arrNiveis(intLoopNivel)) & ")" _
                                          & " = " & arrNiveis(intLoopNivel)
                            ' strUnionNivel stays empty until the first test is written, so AND
                            ' appears only between tests.
                            strUnionNivel = " AND "
                        End If
                        intPosicao = intPosicao + VB6Methods.Len6(arrNiveis(intLoopNivel))
                    Next

                    ' A zero test, each prefixed with AND, is then appended for every segment
                    ' index from parNroMaximoNivel to the last. These tests continue from the
                    ' position the first loop reached.
                    For intLoopNivel = parNroMaximoNivel To VB6ArrayMethods.UBound6(arrNiveis, 1)

                        strWhereNivel = strWhereNivel & " AND mid(cdNivelContabil," & intPosicao & "," & VB6Methods.Len6(arrNiveis(intLoopNivel)) & ")" _
                                      & " = 0"
                        intPosicao = intPosicao + VB6Methods.Len6(arrNiveis(intLoopNivel))
                    Next

                    strWhere = strWhere & strWhereNivel & " ) "
                    intLoopAuxiliar = intLoopAuxiliar + 1

                End If

            Next

            ' Trim discards the leading space set above, so a scan that found no coded rows
            ' returns an empty string.
            strWhere = If(Trim(strWhere) = "", "", " ( " & strWhere & " ) ")
            funMontaFiltroGrupoContabil = strWhere

        End If

    End Function

#End Region

#Region "Funções para IncrementaMaskEdit e DecrementaMaskEdit"

    ''' <summary>
    ''' Steps a numeric value held in an Object down by one, but not below parLimiteMinimo.
    ''' Non-numeric content is first treated as 0. Example: 5 with minimum 1 gives 4, while text or
    ''' 0 with minimum 1 becomes 1.
    ''' </summary>
    Sub subDecrementaMaskEdit(ByRef parMaskEdBox As Object, ByVal parLimiteMinimo As Int16)



        If Not VB6Methods.IsNumeric6(parMaskEdBox) Then
            parMaskEdBox = "0"
        End If

        If Val(parMaskEdBox) <= parLimiteMinimo Then
            parMaskEdBox = parLimiteMinimo
        Else
            parMaskEdBox = CDbl(Val(parMaskEdBox)) - 1
        End If


    End Sub

    ''' <summary>
    ''' Mirrors the decrement. Non-numeric content becomes 0, values at or above parLimiteMaximo are
    ''' set to it, and others rise by one: 9 with maximum 12 gives 10, and 15 gives 12.
    ''' </summary>
    Sub subIncrementaMaskEdit(ByRef parMaskEdBox As Object, ByVal parLimiteMaximo As Int16)


        If Not VB6Methods.IsNumeric6(parMaskEdBox) Then
            parMaskEdBox = 0
        End If

        If Val(parMaskEdBox) >= parLimiteMaximo Then
            parMaskEdBox = parLimiteMaximo
        Else
            parMaskEdBox = CDbl(Val(parMaskEdBox)) + 1
        End If


    End Sub

#End Region

#Region "Converte valor de acordo com o tipo de movimento do órgão"

    ''' <summary>
    ''' Formats an amount with thousand grouping and two decimals, following a sign convention. Type
    ''' 1 shows negatives as their absolute value in parentheses. Type 2 appends D to negatives and
    ''' C to positives. Type 0 or below keeps the minus sign. Zero never gets a suffix, and a
    ''' negative with any other positive type is shown without a sign.
    ''' </summary>
    Public Function funAplicaMascaraTipoValor(ByVal parValor As Decimal, ByVal parTipo As Int16) As String

        Dim strMascara As String


        funAplicaMascaraTipoValor = ""
        strMascara = "#####,###,###,##0.00"

        ' Example: -1500 with type 2 becomes the formatted 1500.00 followed by a space and D; with
        ' type 1 it is wrapped in parentheses instead.
        If parValor < 0 And parTipo > 0 Then

            parValor = parValor * -1
            funAplicaMascaraTipoValor = VB6Methods.Format6(parValor, strMascara, 0, 0)

            Select Case parTipo

                Case 1  '' Valor Negativo = Entre ( )
                    funAplicaMascaraTipoValor = "(" & funAplicaMascaraTipoValor & ")"

                Case 2  '' Valor Negativo = Sufixo D/C
                    funAplicaMascaraTipoValor = funAplicaMascaraTipoValor & " " & "D"

            End Select

            Exit Function

        End If

        funAplicaMascaraTipoValor = VB6Methods.Format6(parValor, strMascara, 0, 0)
        If parTipo = 2 And parValor > 0 Then

            funAplicaMascaraTipoValor = funAplicaMascaraTipoValor & " " & "C"

        End If

    End Function

#End Region


    ''' <summary>
    ''' Sums debit minus credit in SaldoDispFinExercAnterior for one unit, account, resource source
    ''' and application, over every month up to parDtMesMovimento. Returns 0 when the query cannot
    ''' be opened, finds no row or yields a null sum. Errors are reported in a message box and also
    ''' leave 0.
    ''' </summary>
    Public Function funCalculaSaldoDispFinExercAnterior(ByVal parCdUnidadeGestora As Short, ByVal parcdContaContabil As Integer, ByVal parCdFonteRecurso As Integer, ByVal parcdAplicacao As Integer, ByVal parDtMesMovimento As Short) As Decimal


        Dim objSnapShot As DAORecordset

        Try

            funCalculaSaldoDispFinExercAnterior = 0

            ' Sources below 90 are shifted up by 90, so inputs 5 and 95 both query source 95.
            If parCdFonteRecurso < 90 Then
                parCdFonteRecurso = parCdFonteRecurso + 90
            End If



            glbSQL = " SELECT SUM(vlDebito - vlCredito) AS Saldo "
            glbSQL = glbSQL & " FROM SaldoDispFinExercAnterior"
            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
            glbSQL = glbSQL & " AND cdContaContabil = " & parcdContaContabil
            glbSQL = glbSQL & " AND cdFonteRecurso = " & parCdFonteRecurso
            ' The application code is not compared directly. A function in the PPA database,
            ' located through glbPrefixoPPA, converts it together with glbExercicio into the value
            ' stored in the table.
            glbSQL = glbSQL & " AND cdAplicacao = " & glbPrefixoPPA & "PPA.dbo.funRetornaIdcdAplicacao(" & (parcdAplicacao) & ", " & glbExercicio & ") "
            glbSQL = glbSQL & " AND dtMesMovimento <= " & parDtMesMovimento

            If supCreateRecordset(glbSQL, enuTipoSelecao.enuFORWARD_ONLY, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.snapShot, glbPlataforma, objSnapShot) <> 0 Then
                Exit Function
            End If

            If Not objSnapShot.eof Then
                If Not IsNull(objSnapShot.Collect("saldo").Value) Then
                    funCalculaSaldoDispFinExercAnterior = objSnapShot.Collect("saldo").Value
                End If
            End If

            objSnapShot.Close()

        Catch EXCECAO As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Function


    ''' <summary>
    ''' Reclaims the PPA frame's space. The general frame moves up to where the PPA frame starts,
    ''' and the form shrinks by the PPA frame's height. Any error is only shown in a message.
    ''' </summary>
    Public Sub AjustaFormularioLOA(ByVal framePPA As VBLibrary.VB6Frame, ByVal FrameGeral As VBLibrary.VB6Frame, ByVal Tela As VBLibrary.VB6Form)

        Try
            ' ajustando as coordenadas com a nova area
            FrameGeral.Top = framePPA.Top
            Tela.Height -= framePPA.Height

        Catch EXCECAO As Exception
            supSMsgBox("Ocorreu o seguinte erro ao ajustar a tela para LOA: " & Err.Description, 10)
        End Try

    End Sub


#Region "Métodos de mostrar dados complementares FonteRecurso"

    ''' <summary>
    ''' Builds a query that returns, for each key of a validity-dated table, the row whose
    ''' parCamopMax is greatest. Key columns are read from the SQL Server system catalog as the
    ''' columns of index id 1 on user table parTabela, excluding parCamopMax. They join two copies
    ''' of the table, SAIDA and ENTRADA, and HAVING keeps the SAIDA row that equals the group
    ''' maximum. Returns an empty string when no key column is found, when the catalog query fails,
    ''' or on any runtime error.
    ''' </summary>
    Public Function funMontaSqlConsultaComValidade(ByVal parTabela As String, ByVal parCamopMax As String, ByVal pardtInicioPeriodo As String, ByVal pardtFimPeriodo As String) As String

        On Error GoTo TratarErro

        Dim objsnap As VBLibrary.DAORecordset
        Dim strSQL As String = String.Empty

        funMontaSqlConsultaComValidade = ""

        strSQL = strSQL & " select nmColuna "
        strSQL = strSQL & " from ("
        strSQL = strSQL & "     select o.id , o.name as Tabela , c.name as nmColuna ,t.name as tipo , pk.indid  "
        strSQL = strSQL & "     from sysobjects o left join syscolumns  c"
        strSQL = strSQL & "        on o.id = c.id"
        strSQL = strSQL & "     left join systypes t "
        strSQL = strSQL & "        on c.xtype = t.xtype and c.xusertype = t.xusertype"
        strSQL = strSQL & "     left join sysindexkeys pk "
        strSQL = strSQL & "        on pk.id = c.id and pk.colid = c.colid "
        strSQL = strSQL & "     where "
        strSQL = strSQL & "            o.xtype = 'U'"
        strSQL = strSQL & "        and o.name = '" & parTabela & "'"
        strSQL = strSQL & "        and c.name <> '" & parCamopMax & "'"
        strSQL = strSQL & " ) chave where indid = 1 "

        If supCreateRecordset(strSQL, enuTipoSelecao.enuFORWARD_ONLY, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.snapShot, glbPlataforma, objsnap) = 0 Then

            'montando o SQL
            If Not objsnap.eof Then

                funMontaSqlConsultaComValidade = "                SELECT * FROM " & parTabela & " AS SAIDA"
                funMontaSqlConsultaComValidade = funMontaSqlConsultaComValidade & " WHERE EXISTS "
                funMontaSqlConsultaComValidade = funMontaSqlConsultaComValidade & " ( SELECT 1 FROM " & parTabela & " AS ENTRADA"
                funMontaSqlConsultaComValidade = funMontaSqlConsultaComValidade & "   WHERE 1=1 "


                ' colunas do where
                Do While Not objsnap.eof
                    ' Each key column adds an equality, so ENTRADA groups only rows sharing
                    ' SAIDA's key.
                    funMontaSqlConsultaComValidade = funMontaSqlConsultaComValidade & " AND SAIDA." & objsnap.Collect("nmColuna").Value & " = ENTRADA." & objsnap.Collect("nmColuna").Value
                    objsnap.MoveNext()
                Loop

                funMontaSqlConsultaComValidade = funMontaSqlConsultaComValidade & " AND ("
                ' o período de pesquisa NÃO pode NÃO estar contido na vigência do registro
                funMontaSqlConsultaComValidade = funMontaSqlConsultaComValidade & "           (coalesce(dtValidadeFinal, " & supRetornaDataSQL("01012050") & ")  <  " & pardtFimPeriodo & ")"
                funMontaSqlConsultaComValidade = funMontaSqlConsultaComValidade & "         )"

                ' deixa apenas os registros ativos
                funMontaSqlConsultaComValidade = funMontaSqlConsultaComValidade & " AND ENTRADA.idSituacao = 0 and SAIDA.idSituacao = 0 "

                ' The key list is walked a second time for GROUP BY, so the recordset is rewound
                ' first. The trailing comma after the last column is cut off just after the loop.
                objsnap.MoveFirst()

                ' grupo de informações
                funMontaSqlConsultaComValidade = funMontaSqlConsultaComValidade & " GROUP BY"
                Do While Not objsnap.eof
                    funMontaSqlConsultaComValidade = funMontaSqlConsultaComValidade & " ENTRADA." & objsnap.Collect("nmColuna").Value & ","
                    objsnap.MoveNext()
                Loop

                funMontaSqlConsultaComValidade = VB.Left(funMontaSqlConsultaComValidade, VB6Methods.Len6(funMontaSqlConsultaComValidade) - 1)

                ' agora temos que buscar dentro das duas tabelas a data máxima
                funMontaSqlConsultaComValidade = funMontaSqlConsultaComValidade & " Having  SAIDA." & parCamopMax & " = MAX(ENTRADA." & parCamopMax & ")"


                ' Closes the EXISTS subquery opened above.
                funMontaSqlConsultaComValidade = funMontaSqlConsultaComValidade & ")"
            Else
                funMontaSqlConsultaComValidade = ""
            End If

            ' tratameno para FonteRecurso
            If UCase(Trim(parTabela)) = UCase("ppafonterecurso") Then
                funMontaSqlConsultaComValidade = VB.Replace(UCase(VB.Replace(UCase(funMontaSqlConsultaComValidade), UCase("dtValidadeInicial"), "dtVigencia")), UCase("dtValidadeFinal"), "dtVigencia")
            End If

            Exit Function

        End If

TratarErro:
        funMontaSqlConsultaComValidade = ""

    End Function

    ''' <summary>
    ''' Lists code and description of resource sources matching parConteudo, drawn from the rows
    ''' that funMontaSqlConsultaComValidade selects on PPAFonteRecurso, with dtValidadeInicial as
    ''' the version column. Period dates arrive as DDMMAAAA text and are converted to SQL dates
    ''' first. An empty inner query or an error returns an empty string.
    ''' </summary>
    Public Function funMontaSqlConsultaFonteRecurso(ByVal parConteudo As String, ByVal parConsulta As Boolean, ByVal parRecTrueDespFalse As Boolean, ByVal pardtInicioPeriodoDDMMAAAA As String, ByVal pardtFimPeriodoDDMMAAAA As String) As String

        On Error GoTo TratarErro

        Dim somaRegistros As String = String.Empty

        funMontaSqlConsultaFonteRecurso = ""

        somaRegistros = funMontaSqlConsultaComValidade("PPAFonteRecurso", "dtValidadeInicial", supRetornaDataSQL(pardtInicioPeriodoDDMMAAAA), supRetornaDataSQL(pardtFimPeriodoDDMMAAAA))

        If somaRegistros <> "" Then

            ' Single quotes are doubled so the content stays inside the literal. parConsulta True
            ' adds % for a prefix search and False asks for an exact match: 1 becomes like '1%' or
            ' like '1'.
            funMontaSqlConsultaFonteRecurso = "select cdfonteRecurso , dsFonteRecurso from (" & somaRegistros & ") AS FonteRecurso where cdFonteRecurso like '" & VB.Replace(parConteudo, "'", "''") & If(parConsulta = True, "%'", "'")
            Exit Function

        End If

TratarErro:
        funMontaSqlConsultaFonteRecurso = ""

    End Function

#End Region


    ''' <summary>
    ''' Returns the description of a unit group as it stood for the LDO year. The derived table
    ''' takes each group's latest active dtVigencia with year at most parDtAnoLDO, and the join
    ''' fetches that row for parCdUnidadeGestora. NOT EXISTS drops it if a later version within the
    ''' year exists. The result is read from glbSnapShot after the call; an empty string means no
    ''' version was found or the query failed.
    ''' </summary>
    Public Function funBuscaUGVigenciaLDO(ByVal parDtAnoLDO As Short, ByVal parCdUnidadeGestora As Short) As String

        funBuscaUGVigenciaLDO = ""

        If Trim(CStr(parDtAnoLDO)) = "" Then
            parDtAnoLDO = "1980"
        End If

        If supCreateRecordset(
            "SELECT PPAGrupoUnidadeGestora.dsGrupoUnidadeGestora" _
            & " FROM (" _
            & " SELECT GUG.cdGrupoUnidadeGestora, MAX(GUG.dtVigencia) dtVigencia" _
            & " FROM PPAGrupoUnidadeGestora GUG" _
            & " WHERE YEAR(GUG.dtVigencia) <= " & parDtAnoLDO _
            & " AND GUG.idSituacao = 0" _
            & " GROUP BY GUG.cdGrupoUnidadeGestora" _
            & " ) FONTE" _
            & " INNER JOIN PPAGrupoUnidadeGestora" _
            & " ON PPAGrupoUnidadeGestora.cdGrupoUnidadeGestora = FONTE.cdGrupoUnidadeGestora" _
            & " AND PPAGrupoUnidadeGestora.dtVigencia = FONTE.dtVigencia" _
            & " WHERE PPAGrupoUnidadeGestora.cdGrupoUnidadeGestora=" & parCdUnidadeGestora _
            & " AND PPAGrupoUnidadeGestora.idSituacao = 0" _
            & " AND NOT EXISTS (" _
            & " SELECT 1 FROM PPAGrupoUnidadeGestora PPA1" _
            & " WHERE PPA1.cdGrupoUnidadeGestora = PPAGrupoUnidadeGestora.cdGrupoUnidadeGestora" _
            & " AND PPA1.dtVigencia > PPAGrupoUnidadeGestora.dtVigencia" _
            & " AND YEAR ( PPA1.dtVigencia ) <= " & parDtAnoLDO _
            & " )", enuTipoSelecao.enuFORWARD_ONLY, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.snapShot, glbPlataforma) = 0 Then

            If Not glbSnapShot.eof Then
                funBuscaUGVigenciaLDO = glbSnapShot.Collect("dsGrupoUnidadeGestora").Value
            End If

            glbSnapShot.Close()

        End If

    End Function

    ''' <summary>
    ''' Opens a lookup of unit groups valid for parDtAnoLDO and writes the chosen code into the
    ''' control passed as parcdGrupoUnidadeGestora. The globals set first (connection, title, table,
    ''' display field, return column, column names and widths) configure supConsultaTabela2. A view
    ''' named UG plus the three-digit user code holds the candidate rows. It is dropped before
    ''' creation and again after the lookup, so each user reuses one view name.
    ''' </summary>
    Public Sub subConsultaUGVigenciaLDO(ByVal parcdGrupoUnidadeGestora As Object, ByVal parDtAnoLDO As Short, ByVal parEnuPPAGrupoUnidadeGestora As Short)

        If Trim(CStr(parDtAnoLDO)) = "" Then
            parDtAnoLDO = "1980"
        End If

        ' Outside Access the connection string is taken from the ODBC database; for Access the
        ' database name is set instead.
        If glbPlataforma <> enuPlataforma.enuAccess Then
            glbConnect = glbDataBasePAODBC.Connect
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBasePA
        End If


        If parEnuPPAGrupoUnidadeGestora = enuPPAGrupoUnidadeGestora.gnuPPA_UnidadeGestora Then
            glbTituloConsulta = "PPA - Unidade Gestora"
        Else
            glbTituloConsulta = "PPA - Grupo de Unidade Gestora"
        End If

        glbNomeTabela = "PPAGrupoUnidadeGestora"
        glbCampo = "@UGFormatada dsGrupoUnidadeGestora"
        glbRetorno = "cdGrupoUnidadeGestora"
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "7 40"

        subDROPVIEW()

        'Cria a Tabela Temporária 
        glbSQL = "CREATE VIEW UG" & VB6Methods.Format6(glbCdUsuario, "000", 0, 0) & " AS SELECT DISTINCT COMPLETA(cdGrupoUnidadeGestora, '0000') as UGFormatada, cdGrupoUnidadeGestora, dsGrupoUnidadeGestora"
        glbSQL = glbSQL & " FROM PPAGrupoUnidadeGestora"

        ' The kind of lookup decides which group codes are offered, and every branch keeps only
        ' rows with idSituacao = 0.
        If parEnuPPAGrupoUnidadeGestora = enuPPAGrupoUnidadeGestora.gnuPPA_UnidadeGestora Then
            glbSQL = glbSQL & " WHERE cdGrupoUnidadeGestora < 9000"
            glbSQL = glbSQL & " AND idSituacao = 0"
        ElseIf parEnuPPAGrupoUnidadeGestora = enuPPAGrupoUnidadeGestora.gnuPPA_GrupoUnidadeGestora Then
            glbSQL = glbSQL & " WHERE cdGrupoUnidadeGestora < 9990"
            glbSQL = glbSQL & " AND idSituacao = 0"
        ElseIf parEnuPPAGrupoUnidadeGestora = enuPPAGrupoUnidadeGestora.nuLDOPreLOA Then
            glbSQL = glbSQL & " WHERE cdGrupoUnidadeGestora <> 9998"
            glbSQL = glbSQL & " AND idSituacao = 0"
        ElseIf parEnuPPAGrupoUnidadeGestora = enuPPAGrupoUnidadeGestora.nuLDOLOA Then
            glbSQL = glbSQL & " WHERE cdGrupoUnidadeGestora <> 9999"
            glbSQL = glbSQL & " AND idSituacao = 0"
        Else
            glbSQL = glbSQL & " WHERE idSituacao = 0"
        End If

        ' This version filter mirrors funBuscaUGVigenciaLDO. dtVigencia must equal the group's
        ' latest active vigência in or before the year, and no later one within the year may
        ' exist.
        glbSQL = glbSQL & " AND dtVigencia ="
        glbSQL = glbSQL & " (SELECT PPAGUG.dtVigencia FROM ("
        glbSQL = glbSQL & " SELECT GUG.cdGrupoUnidadeGestora, MAX(GUG.dtVigencia) dtVigencia"
        glbSQL = glbSQL & " FROM PPAGrupoUnidadeGestora GUG"
        glbSQL = glbSQL & " WHERE YEAR(GUG.dtVigencia) <= " & parDtAnoLDO
        glbSQL = glbSQL & " AND GUG.idSituacao = 0"
        glbSQL = glbSQL & " GROUP BY GUG.cdGrupoUnidadeGestora ) FONTE"
        glbSQL = glbSQL & " INNER JOIN PPAGrupoUnidadeGestora PPAGUG"
        glbSQL = glbSQL & " ON PPAGUG.cdGrupoUnidadeGestora = FONTE.cdGrupoUnidadeGestora"
        glbSQL = glbSQL & " AND PPAGUG.dtVigencia = FONTE.dtVigencia"
        glbSQL = glbSQL & " WHERE PPAGUG.cdGrupoUnidadeGestora = PPAGrupoUnidadeGestora.cdGrupoUnidadeGestora"
        glbSQL = glbSQL & " AND PPAGrupoUnidadeGestora.idSituacao = 0)"
        glbSQL = glbSQL & " AND NOT EXISTS (SELECT 1 FROM PPAGRUPOUNIDADEGESTORA PPA1"
        glbSQL = glbSQL & " WHERE PPA1.cdGrupoUnidadeGestora = PPAGRUPOUNIDADEGESTORA.cdGrupoUnidadeGestora"
        glbSQL = glbSQL & " AND PPA1.DTVIGENCIA > PPAGRUPOUNIDADEGESTORA.DTVIGENCIA"
        glbSQL = glbSQL & " AND YEAR(PPA1.DTVIGENCIA) <= " & parDtAnoLDO & ")"


        ' The CREATE VIEW runs through supCreateRecordset. Only a zero result goes on to the
        ' lookup, so a failure leaves the control unchanged.
        If supCreateRecordset(glbSQL, enuTipoSelecao.enuFORWARD_ONLY, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.dyNamaset, glbPlataforma) = 0 Then

            'SQL de Seleçao
            glbSQL = "SELECT UGFormatada, dsGrupoUnidadeGestora, cdGrupoUnidadeGestora "
            glbSQL = glbSQL & " FROM UG" & VB6Methods.Format6(glbCdUsuario, "000", 0, 0)
            glbSQL = glbSQL & " ORDER BY cdGrupoUnidadeGestora"
            'Consulta automatica
            supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)

            subDROPVIEW()

            'Preenchimento do Código
            If glbItemSelect <> "" Then
                parcdGrupoUnidadeGestora.Text = glbItemSelect
                parcdGrupoUnidadeGestora.Text = VB6Methods.Format6(parcdGrupoUnidadeGestora.Text, "0000", 0, 0)

                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If

        End If

    End Sub


End Module
