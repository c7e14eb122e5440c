' Evaluates report filter conditions and resolves salary-range and department codes at a chosen
' level of their masks. BuscaConteudoValida tests a value against a criterion according to its
' type and returns "-1" or "0". BuscaConteudoValidaNulo reads a field from the shared
' ArraySnapshot recordsets. BuscaFaixaFiltro and BuscaLotacaoFiltro count the mask characters up
' to a level, cut the code to that length and look up one column of the matching row. Both lookups
' build their query in the shared locSqlFiltro string.
Imports SULibrary.modSUSQL

Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Module modFILTRO

#Region "Campos do Modulo"

    '---- Variavel para Arquivos de Catalogo -----
    '------------------------------------------------------


    'Arquivos para ExecSQL

    '------------- Funções do Filtro Relatorios de Rescisão --------

    'Função para buscar os conteudo
    '---- Valida o intervalo de uma Variável com o conteudo-- Altera o Filtro
    Public Function BuscaConteudoValida(parTipo As Object, parOperador As Object, parConteudo As Object, parDecimais As Short, ByRef parRetorno As Object) As String

        ' "-1" means the condition holds and "0" that it fails; an unknown type or operator leaves
        ' "0".
        Dim locRetorno As String = "0"

        ' Types N, d, m and y are compared as Double values.
        If parTipo = "N" Or parTipo = "d" Or parTipo = "m" Or parTipo = "y" Then
            ' A blank value is treated as zero so that formatting and CDbl do not fail on it.
            If Trim(parRetorno) = "" Then
                parRetorno = "0"
            End If
            ' Because parRetorno is ByRef, the caller gets back the formatted value; with
            ' parDecimais = 2 the mask is "0.00".
            parRetorno = Format6(parRetorno, "0." & String6(parDecimais, "0"))

            Select Case parOperador
                Case "="
                    If CDbl(parRetorno) = CDbl(parConteudo) Then
                        locRetorno = "-1"
                    End If
                Case "<"
                    If CDbl(parRetorno) < CDbl(parConteudo) Then
                        locRetorno = "-1"
                    End If
                Case ">"
                    If CDbl(parRetorno) > CDbl(parConteudo) Then
                        locRetorno = "-1"
                    End If
                Case "<>"
                    If CDbl(parRetorno) <> CDbl(parConteudo) Then
                        locRetorno = "-1"
                    End If
                Case ">="
                    If CDbl(parRetorno) >= CDbl(parConteudo) Then
                        locRetorno = "-1"
                    End If
                Case "<="
                    If CDbl(parRetorno) <= CDbl(parConteudo) Then
                        locRetorno = "-1"
                    End If
            End Select

        ElseIf parTipo = "A" Then

            ' Text is trimmed on both sides; "<>" is a plain inequality, and every other operator
            ' uses Like, so "=" with the pattern "AB*" matches "ABC".
            Select Case parOperador
                Case "<>"
                    If Trim(parRetorno) <> Trim(parConteudo) Then
                        locRetorno = "-1"
                    End If
                Case Else
                    If Trim(parRetorno) Like Trim(parConteudo) Then
                        locRetorno = "-1"
                    End If
            End Select

        ElseIf parTipo = "D" Then
            ' Dates are formatted as yyyy/mm/dd so that string comparison follows chronological
            ' order.
            Select Case parOperador
                Case "="
                    If Format6(parRetorno, "yyyy/mm/dd") = Format6(parConteudo, "yyyy/mm/dd") Then
                        locRetorno = "-1"
                    End If
                Case "<"
                    If Format6(parRetorno, "yyyy/mm/dd") < Format6(parConteudo, "yyyy/mm/dd") Then
                        locRetorno = "-1"
                    End If
                Case ">"
                    If Format6(parRetorno, "yyyy/mm/dd") > Format6(parConteudo, "yyyy/mm/dd") Then
                        locRetorno = "-1"
                    End If
                Case "<>"
                    If Format6(parRetorno, "yyyy/mm/dd") <> Format6(parConteudo, "yyyy/mm/dd") Then
                        locRetorno = "-1"
                    End If
                Case ">="
                    If Format6(parRetorno, "yyyy/mm/dd") >= Format6(parConteudo, "yyyy/mm/dd") Then
                        locRetorno = "-1"
                    End If
                Case "<="
                    If Format6(parRetorno, "yyyy/mm/dd") <= Format6(parConteudo, "yyyy/mm/dd") Then
                        locRetorno = "-1"
                    End If
            End Select
        End If

        BuscaConteudoValida = locRetorno

    End Function

    '---- Valida o intervalo de uma Variável com o conteudo-- Altera o Filtro
    Public Function BuscaConteudoValidaNulo(parIndice As Short, parCampo As Object) As String

        ' When the snapshot is at EOF nothing is assigned, so the function returns Nothing rather
        ' than "".
        If Not ArraySnapshot(parIndice).EOF Then
            ' A null field becomes "" so callers can compare it as text.
            If IsNull(ArraySnapshot(parIndice).Fields(parCampo).Value) Then
                BuscaConteudoValidaNulo = ""
            Else
                BuscaConteudoValidaNulo = ArraySnapshot(parIndice).Fields(parCampo).Value
            End If
        End If

    End Function

    '---- Busca Faixa Filtro Cadastro
    Public Function BuscaFaixaFiltro(PcdFaixa As Object, PdsFormula As Object, PCampo As Object) As String

        Dim locNivel As Short
        Dim locPosicao As Short
        Dim locCont As Short
        Dim locPonto As Short
        Dim locRsSql As DAORecordset = Nothing

        ' Snapshot 11 supplies cdEstruturaSalarial and dsMascara; without a current row there is
        ' nothing to resolve.
        If ArraySnapshot(11).EOF Then
            BuscaFaixaFiltro = ""
            Exit Function
        End If

        If InStr(PdsFormula, "EST" & Format6(ArraySnapshot(11).Fields("cdEstruturaSalarial").Value, "0000")) > 0 Then
            If InStr(PdsFormula, "EST" & Format6(ArraySnapshot(11).Fields("cdEstruturaSalarial").Value, "0000")) > 0 Then
                ' The tag "EST0003/" is 8 characters long, so the 4 characters after the slash
                ' give the level. For example, "EST0003/0002" gives locNivel = 2.
                locNivel = Mid(PdsFormula, InStr(PdsFormula, "EST" & Format6(ArraySnapshot(11).Fields("cdEstruturaSalarial").Value, "0000") & "/") + 8, 4)
            Else
                locNivel = 1
            End If
        Else
            locNivel = 1
        End If

        locPosicao = 0
        locPonto = 1
        BuscaFaixaFiltro = ""

        ' This counts the non-dot mask characters that fall before the level is passed. With mask
        ' "99.99.999" and level 2, the result is 4.
        For locCont = 0 To Len6(ArraySnapshot(11).Fields("dsMascara").Value)
            If locPonto > locNivel Then
                Exit For
            End If
            If Mid(ArraySnapshot(11).Fields("dsMascara").Value, locCont + 1, 1) = "." Then
                locPonto = locPonto + 1
            Else
                locPosicao = locPosicao + 1
            End If
        Next

        ' Quotes are doubled for SQL. Without a wildcard, LIKE compares the whole truncated code.
        locSqlFiltro = "Select * from SalarioFaixa where cdEstruturaSalarial = " & ArraySnapshot(11).Fields("cdEstruturaSalarial").Value & " and cdFaixaSalarial LIKE '" & Replace(Mid(PcdFaixa, 1, locPosicao), "'", "''") & "'"

        ' If the recordset cannot be created, the result stays "".
        If Not supCreateRecordset(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENSNAPSHOT, glbPlataforma, locRsSql) Then
        Else
            If Not locRsSql.EOF Then
                ' Only the first matching row is used.
                BuscaFaixaFiltro = locRsSql(PCampo).Value
            End If
            locRsSql.Close()
        End If

    End Function

    '---- Busca Faixa Filtro Cadastro
    Public Function BuscaLotacaoFiltro(PcdLotacao As Object, PNivel As Object, PCampo As Object) As String

        Dim locPosicao As Short
        Dim locCont As Short
        Dim locPonto As Short
        Dim locRsSql As DAORecordset = Nothing

        ' The organogram mask is loaded only while it is still empty, so later calls reuse it.
        If locMascaraOrganograma = "" Then
            LeituraMascaraOrganograma()
        End If

        locPosicao = 0
        locPonto = 1
        BuscaLotacaoFiltro = ""

        ' This works like the count in BuscaFaixaFiltro but uses the caller's PNivel instead of a
        ' level read from a formula.
        For locCont = 0 To Len6(locMascaraOrganograma)
            If locPonto > PNivel Then
                Exit For
            End If
            If Mid(locMascaraOrganograma, locCont + 1, 1) = "." Then
                locPonto = locPonto + 1
            Else
                locPosicao = locPosicao + 1
            End If
        Next

        ' The search is limited to the main organogram, glbcdOrganogramaPrincipal.
        locSqlFiltro = "Select * from Lotacao where cdOrganograma = " & glbcdOrganogramaPrincipal & " and cdLotacao LIKE '" & Replace(Mid(PcdLotacao, 1, locPosicao), "'", "''") & "'"

        If Not supCreateRecordset(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENSNAPSHOT, glbPlataforma, locRsSql) Then
        Else
            If Not locRsSql.EOF Then
                ' If no row matches, the initial "" is returned.
                BuscaLotacaoFiltro = locRsSql(PCampo).Value
            End If
            locRsSql.Close()
        End If

    End Function


#End Region

End Module
