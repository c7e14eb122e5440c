' Builds SQL text and drives one shared lookup dialog for many small code lists. Each fugConsulta*
' function fills the global glb* settings (connection, title, columns, return field, SQL), opens
' the lookup, then reads glbItemSelect and supRetiraRetorno and clears glbItemSelect. Each
' fugRetorna* function produces the matching clsContainer. Some lists are typed into code, some
' are read through CarregaSQL_PA, and one is built from an enumeration. fugMontaSQLReceitaPPA only
' returns query text, which the caller runs.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary

Partial Public Module modConsultas

    ''' <summary>
    ''' Returns a revenue estimate query; nothing is executed here. With parAprovacaoOrcamento the
    ''' grouped inner query is wrapped in an outer SUM, so the caller gets one total row with
    ''' ValorLoa 0. Otherwise it gets one row per group. parDeducoes chooses between seven deduction
    ''' columns keyed by IDTIPODEDUCAO 1 to 7 and a single VALORPPA for IDTIPODEDUCAO 0. Example: a
    ''' row with type 2, direct 100 and indirect 50 adds 150 to vlPrevDedRestituicaoPPA only, and
    ''' the outer sum then adds 150 to ValorPPA.
    ''' </summary>
    Public Function fugMontaSQLReceitaPPA(parChavePrimariaPPA As Short, parDtFinalPPA As Short, parPrefixoPPA As String, parnmViewPPA As String, parAprovacaoOrcamento As Boolean, parDeducoes As Boolean, parExisteFonteZero As Boolean) As String

        Dim strGeral As String = ""

        ' The outer wrapper opens here and is closed by the same flag at the end of the function.
        ' Both tests must stay in step, or the parentheses and the XX alias will not match.
        If parAprovacaoOrcamento Then

            strGeral = " SELECT "
            If parDeducoes Then
                ' The outer column names must match the aliases produced by the inner deduction
                ' branch. Only the seven PPA columns are summed, because the LOA and LDO columns
                ' are constant zero.
                strGeral = strGeral & " SUM(vlPrevDedRenunciaPPA + vlPrevDedRestituicaoPPA + vlPrevDedDescontoConcedidoPPA + vlPrevDedFUNDEBPPA + vlPrevDedCompensacaoPPA + vlPrevDedRetificacaoPPA + vlPrevDedOutrasDeducoesPPA) As ValorPPA"
            Else
                ' ValorPPA here refers to the inner VALORPPA column of the non-deduction branch.
                ' SQL Server column names are case-insensitive.
                strGeral = strGeral & " SUM(ValorPPA) as ValorPPA"
            End If
            strGeral = strGeral & " , 0 as ValorLoa "

            strGeral = strGeral & " FROM ("

            ' In the wrapped form the inner query starts after the open parenthesis. In the plain
            ' form it starts the statement.
            strGeral = strGeral & "SELECT DISTINCT"

        Else

            strGeral = "SELECT DISTINCT"

        End If

        strGeral = strGeral & " a.cdUnidadeGestora, "

        ' COALESCE gives 0, or the text '0' for the code, wherever the natureza columns are null.
        ' The code is exposed to the caller under the name CategoriaEconomica.
        strGeral = strGeral & "   COALESCE ( C.idNaturezaReceita, 0 ) as idNaturezaReceita , "
        strGeral = strGeral & "   COALESCE ( C.idNaturezaReceitaNivel, 0 ) as idNaturezaReceitaNivel , "
        strGeral = strGeral & "   COALESCE ( C.cdNaturezaReceita, '0' ) as CategoriaEconomica , "
        strGeral = strGeral & "   COALESCE ( C.idNaturezaReceitaPai, 0 ) as idNaturezaReceitaPai , "
        ' The level comes from D, the second copy of the natureza function, joined on the parent
        ' id. Each row therefore carries its parent's level too.
        strGeral = strGeral & "   COALESCE ( D.idNaturezaReceitaNivel, 0 ) as idNaturezaReceitaPaiNivel , "

        ' In the deduction branch only the PPA columns are aggregated. The LOA and LDO columns are
        ' fixed at zero so the row shape stays the same for every deduction type.
        If parDeducoes Then
            ' The "alias = expression" form is the SQL Server way to name a select column. It is
            ' equivalent to "expression AS alias".
            strGeral = strGeral & "   vlPrevDedRenunciaLOA = 0, "
            strGeral = strGeral & "   vlPrevDedRenunciaPPA = SUM ( "
            strGeral = strGeral & "                CASE WHEN A.IDTIPODEDUCAO = 1 "
            strGeral = strGeral & "                     THEN A.VLRECEITADIRETA + A.VLRECEITAINDIRETA "
            strGeral = strGeral & "                ELSE 0 "
            strGeral = strGeral & "                END ), "
            strGeral = strGeral & "   vlPrevDedRenunciaLDO = 0, "
            strGeral = strGeral & "   vlPrevDedRestituicaoLOA = 0, "
            strGeral = strGeral & "   vlPrevDedRestituicaoPPA = SUM ( "
            strGeral = strGeral & "                CASE WHEN A.IDTIPODEDUCAO = 2 "
            strGeral = strGeral & "                     THEN A.VLRECEITADIRETA + A.VLRECEITAINDIRETA "
            strGeral = strGeral & "                ELSE 0 "
            strGeral = strGeral & "                END ), "
            strGeral = strGeral & "   vlPrevDedRestituicaoLDO = 0, "
            strGeral = strGeral & "   vlPrevDedDescontoConcedidoLOA = 0, "
            strGeral = strGeral & "   vlPrevDedDescontoConcedidoPPA = SUM ( "
            strGeral = strGeral & "                CASE WHEN A.IDTIPODEDUCAO = 3 "
            strGeral = strGeral & "                     THEN A.VLRECEITADIRETA + A.VLRECEITAINDIRETA "
            strGeral = strGeral & "                ELSE 0 "
            strGeral = strGeral & "                END ), "
            strGeral = strGeral & "   vlPrevDedDescontoConcedidoLDO = 0, "
            strGeral = strGeral & "   vlPrevDedFUNDEBLOA = 0, "
            strGeral = strGeral & "   vlPrevDedFUNDEBPPA = SUM ( "
            strGeral = strGeral & "                CASE WHEN A.IDTIPODEDUCAO = 4 "
            strGeral = strGeral & "                     THEN A.VLRECEITADIRETA + A.VLRECEITAINDIRETA "
            strGeral = strGeral & "                ELSE 0 "
            strGeral = strGeral & "                END ), "
            strGeral = strGeral & "   vlPrevDedFUNDEBLDO = 0, "
            strGeral = strGeral & "   vlPrevDedCompensacaoLOA = 0, "
            strGeral = strGeral & "   vlPrevDedCompensacaoPPA = SUM ( "
            strGeral = strGeral & "                CASE WHEN A.IDTIPODEDUCAO = 5 "
            strGeral = strGeral & "                     THEN A.VLRECEITADIRETA + A.VLRECEITAINDIRETA "
            strGeral = strGeral & "                ELSE 0 "
            strGeral = strGeral & "                END ), "
            strGeral = strGeral & "   vlPrevDedCompensacaoLDO = 0, "
            strGeral = strGeral & "   vlPrevDedRetificacaoLOA = 0, "
            strGeral = strGeral & "   vlPrevDedRetificacaoPPA = SUM ( "
            strGeral = strGeral & "                CASE WHEN A.IDTIPODEDUCAO = 6 "
            strGeral = strGeral & "                     THEN A.VLRECEITADIRETA + A.VLRECEITAINDIRETA "
            strGeral = strGeral & "                ELSE 0 "
            strGeral = strGeral & "                END ), "
            strGeral = strGeral & "   vlPrevDedRetificacaoLDO = 0, "
            strGeral = strGeral & "   vlPrevDedOutrasDeducoesLOA = 0, "
            strGeral = strGeral & "   vlPrevDedOutrasDeducoesPPA = SUM ( "
            strGeral = strGeral & "                CASE WHEN A.IDTIPODEDUCAO = 7 "
            strGeral = strGeral & "                     THEN A.VLRECEITADIRETA + A.VLRECEITAINDIRETA "
            strGeral = strGeral & "                ELSE 0 "
            strGeral = strGeral & "                END ), "
            strGeral = strGeral & "   vlPrevDedOutrasDeducoesLDO = 0 "
        Else
            ' Without deductions only rows whose IDTIPODEDUCAO is 0 are summed. Rows of any
            ' deduction type still pass the WHERE clause but add 0.
            strGeral = strGeral & "   VALORPPA = SUM ( "
            strGeral = strGeral & "                CASE WHEN A.IDTIPODEDUCAO = 0 "
            strGeral = strGeral & "                     THEN A.VLRECEITADIRETA + A.VLRECEITAINDIRETA "
            strGeral = strGeral & "                ELSE 0 "
            strGeral = strGeral & "                END ), "
            strGeral = strGeral & "   VALORLDO = 0, "
            strGeral = strGeral & "   VALORLOA = 0 "
        End If

        ' The view name is formed by appending parnmViewPPA directly to the fixed prefix, so the
        ' suffix must name an existing view.
        strGeral = strGeral & "   FROM QueryPPAEstimativaReceita" & parnmViewPPA & " A "
        strGeral = strGeral & "        INNER JOIN UNIDADEGESTORA B ON A.CDUNIDADEGESTORA = B.CDUNIDADEGESTORA "
        ' The natureza function lives in the database named parPrefixoPPA followed by "ppa". Its
        ' date is built in month/day/year order, so parDtFinalPPA 2025 yields '12/31/2025'.
        ' Because the joins are INNER, rows without a matching natureza, or whose parent is
        ' missing, are dropped.
        strGeral = strGeral & "        INNER JOIN " & parPrefixoPPA & "ppa.dbo.FC_PPANaturezaReceitaVigencia('12/31/" & parDtFinalPPA & "', 1) C ON  A.idNaturezaReceita = C.idNaturezaReceita "
        strGeral = strGeral & "        INNER JOIN " & parPrefixoPPA & "ppa.dbo.FC_PPANaturezaReceitaVigencia('12/31/" & parDtFinalPPA & "', 1) D ON  D.idNaturezaReceita = C.idNaturezaReceitaPai "
        ' Both filters are numbers inserted without quotes. glbExercicio is the shared exercise
        ' year and must be set before this runs.
        strGeral = strGeral & "   WHERE A.CDCHAVEPRIMARIA = " & parChavePrimariaPPA
        strGeral = strGeral & "     AND A.DTANOEXERCICIO = " & glbExercicio
        ' Rows where both amounts are zero or negative are excluded before grouping.
        strGeral = strGeral & "     AND ( A.VLRECEITADIRETA > 0 OR A.VLRECEITAINDIRETA > 0 ) "
        strGeral = strGeral & "     AND A.IDOPERACAO <> 'E' "

        ' Every non-aggregated column in the select list must appear here, or SQL Server rejects
        ' the query. Keep this list in step with the COALESCE columns above.
        strGeral = strGeral & "   GROUP BY a.cdUnidadeGestora, C.idNaturezaReceita, C.idNaturezaReceitaNivel, C.cdNaturezaReceita, C.idNaturezaReceitaPai, D.idNaturezaReceitaNivel "

        If parAprovacaoOrcamento Then
            ' SQL Server requires an alias on a derived table, so the closing parenthesis must
            ' carry one.
            strGeral = strGeral & ") XX"
        End If

        Return strGeral

    End Function

    ''' <summary>
    ''' Returns the organ, unit and department description, or blank when no row matches. With
    ''' parMensagem set, a blank result also shows a warning. The unit-manager filter is applied
    ''' only when parCdUG is below 9000 and the unit is not 0. For example, UG 9001, or UG 100 with
    ''' unit 0, searches without it.
    ''' </summary>
    Public Function funBuscaOrgaoUnidadeDepartamento(parCdOrgao As Integer, parcdUnidade As Integer, parCdDepartamento As Integer, parCdUG As Integer, parMensagem As Boolean) As String

        Dim strSQL As String
        Dim strTituloOrgaoUnidade As String

        strSQL = "SELECT dsOrgaoUnidade FROM OrgaoUnidade"
        strSQL = strSQL & " WHERE cdOrgao = " & parCdOrgao
        strSQL = strSQL & " AND cdUnidade = " & parcdUnidade
        strSQL = strSQL & " AND cdDepartamento = " & parCdDepartamento
        If parCdUG < 9000 AndAlso parcdUnidade <> 0 Then
            strSQL = strSQL & " AND cdUnidadeGestora = " & parCdUG
        End If
        strSQL = strSQL & " ORDER BY cdOrgao, cdUnidade, cdDepartamento"

        ' The result is turned into text with CStr, and the check below treats an empty or
        ' whitespace value as not found.
        strTituloOrgaoUnidade = CStr(supValorSQL(strSQL, 512, glbDatabaseMvtoODBC, "dsOrgaoUnidade", ""))

        ' The warning does not change the return value; the caller still receives the blank
        ' string.
        If parMensagem AndAlso String.IsNullOrWhiteSpace(strTituloOrgaoUnidade) Then
            supSMsgBox("Código não cadastrado.", vbExclamation)
        End If

        Return strTituloOrgaoUnidade

    End Function

    ''' <summary>
    ''' Lists every financial-movement attribute type in the lookup dialog and, if one is picked,
    ''' stores its numeric code in parRetorno and returns True. The list is turned into SQL as a
    ''' UNION of literal SELECTs, so no table is read. When nothing is picked the function returns
    ''' False and parRetorno is left unchanged.
    ''' </summary>
    Public Function fugConsultaTipoAtributoMovimento(ByRef parRetorno As Integer) As Boolean

        Dim strSQL As String
        Dim clsTipoAtributo As clsContainer

        strSQL = ""

        ' Passing True asks for every consecutive enumeration value from Financeiro onward, not
        ' just that one.
        clsTipoAtributo = fugRetornaTipoAtributoMovimento(enuTipoAtributoMovimento.enuTipoAtributoMovimento_Financeiro, True)
        clsTipoAtributo.MoveFirst()

        Do While Not clsTipoAtributo.EOF
            ' UNION is placed only between SELECTs, never before the first one. UNION also removes
            ' duplicate rows. With two entries the text is "SELECT <v1> Valor, '<d1>' Descricao
            ' UNION SELECT <v2> Valor, '<d2>' Descricao".
            If Trim(strSQL) <> "" Then
                strSQL = strSQL & " UNION "
            End If
            ' The value is written unquoted as a number, and the description is passed through
            ' funSQLAjustaString to become a SQL string literal.
            strSQL = strSQL & "SELECT " & clsTipoAtributo.FieldByName("Valor").AsString & " Valor, " & funSQLAjustaString(clsTipoAtributo.FieldByName("Descricao").AsString) & " Descricao "
            clsTipoAtributo.MoveNext()
        Loop

        clsTipoAtributo = Nothing

        ' The shared settings are assigned just before the lookup call, and the selection is read
        ' from glbItemSelect just after it. Keep this order when adding new lookups.
        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = ""
        glbCampo = "@Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = "Atributo"
        glbSQL = strSQL
        glbNomeColunas = "[Valor] [Descrição]"
        glbTamanhoColunas = "7 40"

        Call subConsultaPadrao(glbSQL)
        ' A non-empty glbItemSelect means a row was chosen. Val turns the returned text into a
        ' number, giving 0 for text that does not start with digits. glbItemSelect is then cleared
        ' so a later lookup does not see a stale choice.
        If glbItemSelect <> "" Then
            parRetorno = Val(supRetiraRetorno)
            fugConsultaTipoAtributoMovimento = True

            'UPGRADE_WARNING: Couldn't resolve default property of object glbItemSelect. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Function

    ''' <summary>
    ''' Same lookup pattern as the attribute list, but it reads PPAAtividadeFornecedor through the
    ''' PA connection, ordered by description. The title, columns and return field are set for that
    ''' table.
    ''' </summary>
    Public Function fugConsultaAtividadeCredor(ByRef parRetorno As Integer) As Boolean

        glbConnect = glbDataBasePAODBC.Connect
        glbTituloConsulta = "Atividade do Credor"
        glbNomeTabela = "SOMENTEPADRAO"
        glbCampo = "cdAtividade @DsAtividade"
        glbRetorno = "cdAtividade"
        glbSQL = "Select cdAtividade, dsAtividade from PPAAtividadeFornecedor order by DsAtividade"
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "7 40"

        Call subConsultaPadrao(glbSQL)
        If glbItemSelect <> "" Then
            parRetorno = Val(supRetiraRetorno())
            fugConsultaAtividadeCredor = True

            'UPGRADE_WARNING: Couldn't resolve default property of object glbItemSelect. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            glbItemSelect = VB6VariantMethods.Null6
        End If
    End Function

    ''' <summary>
    ''' Returns the activity description for one code. When the query fails or finds no row, the
    ''' function's default value (Nothing) is returned. The recordset is closed only when the query
    ''' succeeded.
    ''' </summary>
    Public Function fugRetornaAtividadeCredor(parAtividadeCredor As Integer) As String

        Dim rs As DAORecordset = Nothing

        If supConsultaSQL("SELECT dsAtividade FROM PPAAtividadeFornecedor WHERE cdAtividade = " & parAtividadeCredor, 0, glbDataBasePAODBC, rs) Then
            If Not rs.EOF Then
                fugRetornaAtividadeCredor = CStr(rs("dsAtividade").Value)
            End If
            rs.Close()
        End If

    End Function

    ''' <summary>
    ''' Builds a two-column container (Valor, Descricao) of attribute types. It starts at parValor
    ''' and, when parTodosRegistros is True, steps up by one until a value has no description. Only
    ''' values reachable one step at a time are listed, so a gap in the enumeration ends the list.
    ''' An unknown start value returns an empty container that still has both fields.
    ''' </summary>
    Public Function fugRetornaTipoAtributoMovimento(ByVal parValor As Integer, Optional ByVal parTodosRegistros As Boolean = False) As clsContainer

        Dim clsDescricao As String
        Dim clsTipoAtributo As New clsContainer

        clsDescricao = ""

        clsTipoAtributo.AddField("Valor", enuContainerDataType.enuContainerDataType_Integer)
        clsTipoAtributo.AddField("Descricao", enuContainerDataType.enuContainerDataType_String)

        With clsTipoAtributo
            Do
                clsDescricao = ""

                Select Case parValor
                    Case enuTipoAtributoMovimento.enuTipoAtributoMovimento_Financeiro : clsDescricao = "Financeiro"
                    Case enuTipoAtributoMovimento.enuTipoAtributoMovimento_Permanente : clsDescricao = "Permanente"
                End Select

                If clsDescricao = "" Then
                    Exit Do
                End If

                .Insert()
                .FieldByName("Valor").AsInteger = parValor
                .FieldByName("Descricao").AsString = clsDescricao

                ' The container is re-sorted after each insert. The finished list is therefore
                ' ordered by Valor.
                Call .OrderBy("Valor")

                If Not parTodosRegistros Then
                    Exit Do
                Else
                    parValor = parValor + 1
                End If

            Loop
        End With

        Return clsTipoAtributo

    End Function

    ''' <summary>
    ''' Same as the attribute lookup, but it lists the register types starting at the
    ''' period-movement value.
    ''' </summary>
    Public Function fugConsultaTipoRegistroMovimento(ByRef parRetorno As Integer) As Boolean

        Dim strSQL As String
        Dim clsTipoRegistro As clsContainer

        strSQL = ""

        clsTipoRegistro = fugRetornaTipoRegistroMovimento(enuFiltroTipoRegistro.enuFiltroTipoRegistro_Movimento_Periodo, True)
        clsTipoRegistro.MoveFirst()

        Do While Not clsTipoRegistro.EOF
            If Trim(strSQL) <> "" Then
                strSQL = strSQL & " UNION "
            End If
            strSQL = strSQL & "SELECT " & clsTipoRegistro.FieldByName("Valor").AsString & " Valor, " & funSQLAjustaString(clsTipoRegistro.FieldByName("Descricao").AsString) & " Descricao "
            clsTipoRegistro.MoveNext()
        Loop

        clsTipoRegistro = Nothing

        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = ""
        glbCampo = "@Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = "Tipo do Registro"
        glbSQL = strSQL
        glbNomeColunas = "[Valor] [Descrição]"
        glbTamanhoColunas = "7 40"

        Call subConsultaPadrao(glbSQL)
        If glbItemSelect <> "" Then
            parRetorno = Val(supRetiraRetorno)
            fugConsultaTipoRegistroMovimento = True

            'UPGRADE_WARNING: Couldn't resolve default property of object glbItemSelect. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Function

    ''' <summary>
    ''' Works like fugRetornaTipoAtributoMovimento with three descriptions. The list ends at the
    ''' first enumeration value after the start that has no entry in the Select Case.
    ''' </summary>
    Public Function fugRetornaTipoRegistroMovimento(ByVal parValor As enuFiltroTipoRegistro, Optional ByVal parTodosRegistros As Boolean = False) As clsContainer

        Dim clsDescricao As String
        Dim clsUsuarioTipoRegistro As New clsContainer

        clsDescricao = ""

        clsUsuarioTipoRegistro.AddField("Valor", enuContainerDataType.enuContainerDataType_Integer)
        clsUsuarioTipoRegistro.AddField("Descricao", enuContainerDataType.enuContainerDataType_String)

        With clsUsuarioTipoRegistro
            Do
                clsDescricao = ""

                Select Case parValor
                    Case enuFiltroTipoRegistro.enuFiltroTipoRegistro_Movimento_Periodo : clsDescricao = "Movimento do Período"
                    Case enuFiltroTipoRegistro.enuFiltroTipoRegistro_Movimento_Encerrado_Parcial : clsDescricao = "Movimento Encerrado Parcial"
                    Case enuFiltroTipoRegistro.enuFiltroTipoRegistro_Movimento_Encerrado_Final : clsDescricao = "Movimento Encerrado Final"
                End Select

                If clsDescricao = "" Then
                    Exit Do
                End If

                .Insert()
                .FieldByName("Valor").AsInteger = parValor
                .FieldByName("Descricao").AsString = clsDescricao

                Call .OrderBy("Valor")

                If Not parTodosRegistros Then
                    Exit Do
                Else
                    ' The increment relies on Option Strict Off to store the Integer sum back into
                    ' the enumeration-typed parameter.
                    parValor = parValor + 1
                End If

            Loop

        End With

        Return clsUsuarioTipoRegistro

    End Function

    ''' <summary>
    ''' Every SQL-based lookup that goes through here uses the fixed table name "SOMENTEPADRAO", not
    ''' glbNomeTabela.
    ''' </summary>
    Public Sub subConsultaPadrao(parSQL As String)

        Call supConsultaTabela2("SOMENTEPADRAO", parSQL, 0, Nothing)

    End Sub

#Region "Pode do Orgao de acordo com o MSC"

    ''' <summary>
    ''' Builds a fixed three-row list of organ powers. Because it is sorted by Valor afterwards, the
    ''' display order follows the enumeration's numeric values, not the order of insertion.
    ''' </summary>
    Public Function fugRetornaPoderOrgao_MSC() As clsContainer

        Dim clsMunicipio As New clsContainer

        clsMunicipio.AddField("Valor", enuContainerDataType.enuContainerDataType_Integer)
        clsMunicipio.AddField("Descricao", enuContainerDataType.enuContainerDataType_String)

        With clsMunicipio

            .Insert()
            .FieldByName("Valor").AsInteger = enumPODERORGAO.Executivo_RPPS_Municipal
            .FieldByName("Descricao").AsString = "Executivo"

            .Insert()
            .FieldByName("Valor").AsInteger = enumPODERORGAO.Legislativo
            .FieldByName("Descricao").AsString = "Legislativo"

            .Insert()
            .FieldByName("Valor").AsInteger = enumPODERORGAO.Executivo_Não_RPPS_Municipal
            .FieldByName("Descricao").AsString = "Executivo – RPPS Municipal"

            Call .OrderBy("Valor")

        End With

        Return clsMunicipio

    End Function

    ''' <summary>
    ''' Shows the organ-power list from memory through supConsultaTabelaContainer instead of SQL. A
    ''' chosen value is stored as a Short through Val.
    ''' </summary>
    Public Function fugConsultaPoderOrgao_MSC(ByRef parRetorno As Short) As Boolean

        Dim clsMunicipio As clsContainer

        clsMunicipio = fugRetornaPoderOrgao_MSC()
        clsMunicipio.MoveFirst()

        glbConnect = glbDatabaseMvtoODBC.Connect
        glbCampo = "@Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = "Atributo"
        glbNomeColunas = "[Valor] [Descrição]"
        glbTamanhoColunas = "7 40"

        Call supConsultaTabelaContainer(clsMunicipio, 0)
        If glbItemSelect <> "" Then
            parRetorno = Val(supRetiraRetorno)
            fugConsultaPoderOrgao_MSC = True

            'UPGRADE_WARNING: Couldn't resolve default property of object glbItemSelect. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Function

#End Region

#Region "Divida Consolidada DC"

    ''' <summary>
    ''' The consolidated-debt choice is the text code "S" or "N". It is returned as a string,
    ''' without Val.
    ''' </summary>
    Public Function fugConsultaDividaConsolidada_MSC(ByRef parRetorno As String) As Boolean

        Dim clsMunicipio As clsContainer

        clsMunicipio = fugRetornaDividaConsolidada_MSC()
        clsMunicipio.MoveFirst()

        glbConnect = glbDatabaseMvtoODBC.Connect
        glbCampo = "@Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = "Atributo"
        glbNomeColunas = "[Valor] [Descrição]"
        glbTamanhoColunas = "7 40"

        Call supConsultaTabelaContainer(clsMunicipio, 0)
        If glbItemSelect <> "" Then
            parRetorno = supRetiraRetorno()
            fugConsultaDividaConsolidada_MSC = True

            'UPGRADE_WARNING: Couldn't resolve default property of object glbItemSelect. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Function

    ''' <summary>
    ''' Sorting by the text code puts "N" before "S" in the list.
    ''' </summary>
    Public Function fugRetornaDividaConsolidada_MSC() As clsContainer

        Dim clsMunicipio As New clsContainer

        clsMunicipio.AddField("Valor", enuContainerDataType.enuContainerDataType_String)
        clsMunicipio.AddField("Descricao", enuContainerDataType.enuContainerDataType_String)

        With clsMunicipio

            .Insert()
            .FieldByName("Valor").AsString = "S"
            .FieldByName("Descricao").AsString = "Compõe a D.C."

            .Insert()
            .FieldByName("Valor").AsString = "N"
            .FieldByName("Descricao").AsString = "Não Compõe a D.C."

            Call .OrderBy("Valor")

        End With

        Return clsMunicipio

    End Function

#End Region

    ''' <summary>
    ''' Opens the legal-basis table in the lookup. True here means no exception occurred, not that a
    ''' row was picked, so callers must check whether parCodigo changed. Under Option Strict Off the
    ''' returned text is converted to Short implicitly. Non-numeric text raises an exception, which
    ''' the Catch turns into an error message and a False result.
    ''' </summary>
    Public Function fugConsultaBaseLegalContratacao(ByRef parCodigo As Short) As Boolean

        Try

            glbConnect = glbDataBasePAODBC.Connect
            glbNomeDatabase = ""
            glbTituloConsulta = "Base Legall da Contratação"
            glbNomeTabela = "BASE_LEGAL_CONTRATACAO"
            glbNomeColunas = "[Código] [Descrição]"
            glbCampo = "@CODIGO DESCRICAO"
            glbRetorno = "CODIGO"
            glbTamanhoColunas = "10 20"

            glbSQL = "SELECT * FROM BASE_LEGAL_CONTRATACAO"

            ' An empty table name is passed here, unlike subConsultaPadrao, which passes
            ' "SOMENTEPADRAO".
            Call supConsultaTabela2("", glbSQL, 0, Nothing)
            If glbItemSelect <> "" Then
                parCodigo = supRetiraRetorno()
                'UPGRADE_WARNING: Couldn't resolve default property of object glbItemSelect. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                glbItemSelect = VB6VariantMethods.Null6
            End If

            fugConsultaBaseLegalContratacao = True

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Loads the legal-basis rows with the given numeric code into a new container through
    ''' CarregaSQL_PA. If no row matches, the container is returned empty.
    ''' </summary>
    Public Function fugRetornaBaseLegalContratacao(ByVal parCodigo As Short) As clsContainer

        Dim clsSQL As String
        Dim clsGeneric As New clsContainer

        clsSQL = ""
        clsSQL = clsSQL & " SELECT * FROM BASE_LEGAL_CONTRATACAO"
        clsSQL = clsSQL & " WHERE CODIGO = " & Val(parCodigo)

        Call CarregaSQL_PA(clsSQL, clsGeneric, False)

        Return clsGeneric

    End Function

    ''' <summary>
    ''' Same pattern as the legal-basis lookup, but the code is kept as text. Any returned value is
    ''' therefore accepted without conversion.
    ''' </summary>
    Public Function fugConsultaIdentificadorDespesaFuncionario(ByRef parCodigo As String) As Boolean

        Try

            glbConnect = glbDataBasePAODBC.Connect
            glbNomeDatabase = ""
            glbTituloConsulta = "Identificador da Despesa com Funcionário"
            glbNomeTabela = "IDENTIFICADOR_DESPESA_FUNCIONARIO"
            glbNomeColunas = "[Código] [Descrição]"
            glbCampo = "@CODIGO DESCRICAO"
            glbRetorno = "CODIGO"
            glbTamanhoColunas = "10 20"

            glbSQL = "SELECT * FROM IDENTIFICADOR_DESPESA_FUNCIONARIO"

            Call supConsultaTabela2("", glbSQL, 0, Nothing)
            If glbItemSelect <> "" Then
                parCodigo = supRetiraRetorno()
                'UPGRADE_WARNING: Couldn't resolve default property of object glbItemSelect. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                glbItemSelect = VB6VariantMethods.Null6
            End If

            fugConsultaIdentificadorDespesaFuncionario = True

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    Public Function fugRetornaIdentificadorDespesaFuncionario(ByVal parCodigo As String) As clsContainer

        Dim clsSQL As String
        Dim clsGeneric As New clsContainer

        clsSQL = ""
        clsSQL = clsSQL & " SELECT * FROM IDENTIFICADOR_DESPESA_FUNCIONARIO"
        ' The code is a string key, so it is quoted with funSQLAjustaString rather than inserted
        ' as a number.
        clsSQL = clsSQL & " WHERE CODIGO = " & funSQLAjustaString(parCodigo)

        Call CarregaSQL_PA(clsSQL, clsGeneric, False)

        Return clsGeneric

    End Function

    Public Function fugConsultaInstrumentoContratual(ByRef parCodigo As String) As Boolean

        Try

            glbConnect = glbDataBasePAODBC.Connect
            glbNomeDatabase = ""
            glbTituloConsulta = "Tipo de Instrumento Contratual"
            glbNomeTabela = "TIPO_INSTRUMENTO_CONTRATUAL"
            glbNomeColunas = "[Código] [Descrição]"
            glbCampo = "@CODIGO DESCRICAO"
            glbRetorno = "CODIGO"
            glbTamanhoColunas = "10 20"

            ' Rows whose CODIGO is empty are left out of the list, so a blank code can never be
            ' selected.
            glbSQL = "SELECT * FROM TIPO_INSTRUMENTO_CONTRATUAL WHERE CODIGO <> ''"

            Call supConsultaTabela2("", glbSQL, 0, Nothing)
            If glbItemSelect <> "" Then
                parCodigo = supRetiraRetorno()
                'UPGRADE_WARNING: Couldn't resolve default property of object glbItemSelect. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                glbItemSelect = VB6VariantMethods.Null6
            End If

            fugConsultaInstrumentoContratual = True

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    Public Function fugRetornaInstrumentoContratual(ByVal parCodigo As String) As clsContainer

        Dim clsSQL As String
        Dim clsGeneric As New clsContainer

        clsSQL = ""
        clsSQL = clsSQL & " SELECT * FROM TIPO_INSTRUMENTO_CONTRATUAL"
        clsSQL = clsSQL & " WHERE CODIGO = " & funSQLAjustaString(parCodigo)

        Call CarregaSQL_PA(clsSQL, clsGeneric, False)

        Return clsGeneric

    End Function

    ''' <summary>
    ''' Lists the enumeration-based peculiar characteristics from memory. No glbConnect is set,
    ''' because the container is shown directly and no SQL is run. The True result and the Short
    ''' conversion work as in fugConsultaBaseLegalContratacao.
    ''' </summary>
    Public Function fugConsultaCaracteristicaPeculiar(ByRef parCodigo As Short) As Boolean

        Try
            glbNomeDatabase = ""
            glbTituloConsulta = "Característica Peculiar"
            glbNomeTabela = ""
            glbNomeColunas = "[Código] [Descrição]"
            glbCampo = "@CODIGO DESCRICAO"
            glbRetorno = "CODIGO"
            glbTamanhoColunas = "10 20"

            Call supConsultaTabelaContainer(ObterCaracteristaPeculiar(), 0)

            If glbItemSelect <> "" Then
                parCodigo = supRetiraRetorno()
                'UPGRADE_WARNING: Couldn't resolve default property of object glbItemSelect. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                glbItemSelect = VB6VariantMethods.Null6
            End If

            fugConsultaCaracteristicaPeculiar = True

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Filters the full enumeration list down to the row whose CODIGO equals parCodigo. An unknown
    ''' code gives an empty container.
    ''' </summary>
    Public Function fugRetornaCaracteristaPeculiar(parCodigo As Short) As clsContainer

        Dim clsGeneric As New clsContainer

        clsGeneric.LoadFromContainer(ObterCaracteristaPeculiar(), "CODIGO = " & parCodigo, False)

        Return clsGeneric

    End Function

    ''' <summary>
    ''' Builds one row per member of CaracteristicaPeculiar, in the order returned by
    ''' Enum.GetValues.
    ''' </summary>
    Private Function ObterCaracteristaPeculiar() As clsContainer

        Dim clsGeneric As New clsContainer

        clsGeneric.AddField("CODIGO", enuContainerDataType.enuContainerDataType_Integer)
        clsGeneric.AddField("DESCRICAO", enuContainerDataType.enuContainerDataType_String)

        With clsGeneric
            For Each caracteristica As Object In System.Enum.GetValues(GetType(CaracteristicaPeculiar))
                .Insert()
                ' For an Integer-based enumeration, GetHashCode returns the member's numeric
                ' value, which is what is stored as CODIGO.
                .FieldByName("CODIGO").AsInteger = caracteristica.GetHashCode()
                ' Mid$ from position 6 drops the first five characters of each description, so a
                ' description shorter than six characters becomes empty.
                .FieldByName("DESCRICAO").AsString = Mid$(FugObterDescricaoCaracteristicaPeculiar(caracteristica), 6)
            Next
        End With

        Return clsGeneric

    End Function

    ''' <summary>
    ''' Delegates to the shared enumeration-description helper. ObterCaracteristaPeculiar then trims
    ''' the text it returns.
    ''' </summary>
    Public Function FugObterDescricaoCaracteristicaPeculiar(parCaracteristica As CaracteristicaPeculiar) As String

        Return FuncoesGerais.FugObterDescricaoEnumerador(parCaracteristica)

    End Function

End Module
