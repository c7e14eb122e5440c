' Looks up budget classification codes (function, program, subprogram, sphere and government
' action) for the filter class, each routine working in one of two modes chosen by parConsulta. In
' search mode the routine builds SQL in glbSQL, points the shared connection globals at the right
' database, fills the grid globals, calls supConsultaTabela2, and reads the picked row back
' through supRetiraRetorno. In validation mode it runs the same SQL through supCreateRecordset and
' reads the first row of glbSnapShot. Both modes write into the ByRef code and description, and
' the Boolean result is set True when a row is found or picked. All state passes through shared
' globals, so glbSQL and the grid settings must be set before the search call, and glbItemSelect
' is reset afterwards.
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio

Partial Public Class clsFiltro
    Implements IDisposable

    ''' <summary>
    ''' Finds a function code for the current glbPortaria42 on the CP database. When the recordset
    ''' cannot be opened it returns False and leaves both parameters as they were.
    ''' </summary>
    Public Function funConsultaFuncao_LOA(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        Dim fnc_NomeTabela As String
        Dim fnc_Retorno As Boolean

        ' FuncaoTodos is queried instead of Funcao when glfExibirTodosRegistros is set.
        fnc_NomeTabela = If(glfExibirTodosRegistros, "FuncaoTodos", "Funcao")

        fnc_Retorno = False

        ' INICIO - 15/02/2010 - Nova Portaria 42
        glbSQL = "SELECT cdFuncao ,dsFuncao FROM " & fnc_NomeTabela
        glbSQL = glbSQL & " WHERE idPortaria42 = " & glbPortaria42
        ' In search mode the code becomes a prefix pattern: quotes are doubled, dots are dropped,
        ' and zeros become spaces so that RTrim removes only trailing zeros. The spaces then turn
        ' back into zeros; e.g. "04.100" gives "04100", " 41  ", " 41", "041" and the filter
        ' "041%". Validation mode compares the quote-escaped code exactly, dots included.
        glbSQL = glbSQL & " and cdfuncao like '" & If(parConsulta, Replace(RTrim(Replace(Replace(Replace(parCodigo, "'", "''"), ".", ""), "0", Chr(32))), Chr(32), "0") & "%'", Replace(parCodigo, "'", "''") & "'")
        glbSQL = glbSQL & " Order By cdFuncao"
        ' FIM - 15/02/2010

        If parConsulta Then
            ' The search grid connects through glbConnect on ODBC platforms or glbNomeDatabase on
            ' Access, so these must point at the CP database before supConsultaTabela2 runs.
            If glbPlataforma <> enuPlataforma.Access Then
                glbConnect = glbDataBaseCPODBC.Connect
            Else
                glbConnect = ""
                glbNomeDatabase = glbNomeDataBaseCP
            End If

            glbTituloConsulta = "Função"
            glbNomeTabela = "Funcao"
            ' Field list, column headers and widths are given in the same order, and glbRetorno
            ' names the fields handed back.
            glbCampo = "@cdFuncao dsFuncao"
            glbNomeColunas = "[Código] [Nome]"
            glbTamanhoColunas = "7 50"
            glbRetorno = "cdFuncao dsFuncao"
            glbMensagemConsulta = ""

            supConsultaTabela2("", glbSQL, 0, Nothing)

            ' A non-empty glbItemSelect means a row was picked. The two supRetiraRetorno calls
            ' fill code then description, the order listed in glbRetorno, and glbItemSelect is
            ' reset so a later lookup does not reuse the selection.
            If glbItemSelect <> "" Then
                parCodigo = supRetiraRetorno()
                parDescricao = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                fnc_Retorno = True
            End If
        Else
            ' The branch runs only when the negated result of supCreateRecordset equals conFALSE;
            ' otherwise the function returns False with nothing changed.
            If (Not supCreateRecordset(glbSQL, _
                                       conFALSE, _
                                       glbDatabaseCP, _
                                       glbDataBaseCPODBC, _
                                       TipoRecordset.trSnapshot, _
                                       glbPlataforma)) = conFALSE Then

                ' Only the first row of glbSnapShot is read.
                If Not glbSnapShot.EOF Then
                    parCodigo = glbSnapShot!cdFuncao.Value
                    parDescricao = glbSnapShot!dsFuncao.Value
                    fnc_Retorno = True
                Else
                    parDescricao = ""
                    supSMsgBox("Função não cadastrada!", vbExclamation)
                    ' On a miss the code is normalised for the caller with Trim rather than RTrim,
                    ' so dots and both leading and trailing zeros go; e.g. "04.100" becomes "41".
                    parCodigo = Replace(Trim(Replace(Replace(parCodigo, ".", ""), "0", Chr(32))), Chr(32), "0")
                End If
            End If
        End If

        Return fnc_Retorno

    End Function

    ''' <summary>
    ''' Shares the signature of the other lookups but ignores every argument and always returns
    ''' conFALSE. The parameters are ByVal, so the caller's code and description never change.
    ''' </summary>
    Public Function funConsultaNaoImplementada(ByVal parConsulta As Boolean, ByVal parCodigo As String, ByVal parDescricao As String) As Boolean

        funConsultaNaoImplementada = conFALSE

    End Function

    ''' <summary>
    ''' Looks up a PPA program in QueryPPAPrograma plus glfSufixoView on the PA database, keeping
    ''' its result in the function name, starting at conFALSE.
    ''' </summary>
    Public Function funConsultaPrograma(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        funConsultaPrograma = conFALSE

        ' When glfdtInicioPPA is 2009 or less, each program's change status is also shown, so the
        ' SQL, column list and widths get a third entry. Otherwise only code and name are shown,
        ' ordered by name.
        If glfdtInicioPPA <= 2009 Then
            ' Montagem do SQL para consultar o programa
            glbSQL = "SELECT cdPrograma, left(dsPrograma, 150) as dsPrograma, (Case When idOperacao = 'O' then 'Inicial'"
            glbSQL = glbSQL & " When idOperacao = 'I' then 'Incluído'"
            glbSQL = glbSQL & " When idOperacao = 'A' then 'Alterado'"
            glbSQL = glbSQL & " When idOperacao = 'E' then 'Extinto'"
            glbSQL = glbSQL & " End) as idOperacao FROM QueryPPAPrograma" & glfSufixoView
            ' Same trailing-zero prefix pattern as the function lookup in search mode, exact match
            ' in validation.
            glbSQL = glbSQL & "        Where cdPrograma like '" & If(parConsulta, Replace(RTrim(Replace(Replace(Replace(parCodigo, "'", "''"), ".", ""), "0", Chr(32))), Chr(32), "0") & "%'", Replace(parCodigo, "'", "''") & "'")
            glbSQL = glbSQL & " Order By cdChavePrimaria, dsPrograma"

            ' In each branch glbCampo, glbNomeColunas and glbTamanhoColunas keep as many entries
            ' as that branch's SELECT list.
            glbCampo = "cdPrograma @dsPrograma idOperacao"
            glbNomeColunas = "[Código] [Nome] [Situação]"
            glbTamanhoColunas = "7 50 7"
        Else
            ' Montagem do SQL para consultar o programa
            glbSQL = "SELECT cdPrograma, left(dsPrograma, 150) as dsPrograma FROM QueryPPAPrograma" & glfSufixoView
            glbSQL = glbSQL & "        Where cdPrograma like '" & If(parConsulta, Replace(RTrim(Replace(Replace(Replace(parCodigo, "'", "''"), ".", ""), "0", Chr(32))), Chr(32), "0") & "%'", Replace(parCodigo, "'", "''") & "'")
            glbSQL = glbSQL & " Order By dsPrograma"
            glbCampo = "cdPrograma @dsPrograma"
            glbNomeColunas = "[Código] [Nome]"
            glbTamanhoColunas = "7 50"
        End If

        If parConsulta Then

            If glbPlataforma <> enuPlataforma.Access Then
                glbConnect = glbDataBasePAODBC.Connect
            Else
                glbConnect = ""
                glbNomeDatabase = glbNomeDataBasePA
            End If

            glbTituloConsulta = "Programa"
            glbNomeTabela = "QueryPPAPrograma" & glfSufixoView
            glbRetorno = "cdPrograma dsPrograma"
            glbMensagemConsulta = "Programa não cadastrado!"
            supConsultaTabela2("", glbSQL, 0, Nothing)

            If glbItemSelect <> "" Then
                parCodigo = supRetiraRetorno()
                parDescricao = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                funConsultaPrograma = conTRUE
            End If
        Else
            ' Validation mode reads the PA database, matching the search connection set above.
            If (Not supCreateRecordset(glbSQL, _
                                       conFALSE, _
                                       glbDataBasePA, _
                                       glbDataBasePAODBC, _
                                       TipoRecordset.trSnapshot, _
                                       glbPlataforma)) = conFALSE Then

                If Not glbSnapShot.EOF Then
                    parCodigo = glbSnapShot!cdPrograma.Value
                    parDescricao = glbSnapShot!dsPrograma.Value
                    funConsultaPrograma = conTRUE
                Else
                    parDescricao = ""
                    supSMsgBox("Programa não cadastrado!", vbInformation)
                    ' A miss clears the description and strips dots and outer zeros from the code,
                    ' as in the function lookup.
                    parCodigo = Replace(Trim(Replace(Replace(parCodigo, ".", ""), "0", Chr(32))), Chr(32), "0")
                End If
            End If
        End If

        Return funConsultaPrograma

    End Function

    ''' <summary>
    ''' Resolves a budget sphere against three inline rows built with UNION ALL, so no table is
    ''' read; codes 1, 2 and 3 give Fiscal, Seguridade and Investimento.
    ''' </summary>
    Public Function funConsultaEsfera_LOA(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        Dim fnc_Retorno As Boolean

        fnc_Retorno = False

        glbSQL = " SELECT Descricao , idEsfera  FROM ("
        glbSQL = glbSQL & " select 'Fiscal' AS Descricao  , '1' As idEsfera"
        glbSQL = glbSQL & " UNION ALL  Select 'Seguridade' AS Descricao  , '2' As idEsfera"
        glbSQL = glbSQL & " UNION ALL  Select 'Investimento' AS Descricao  , '3' As idEsfera ) Esfera"

        ' Search mode lists all three rows; parCodigo is not used as a filter.
        If parConsulta Then
            If glbPlataforma <> enuPlataforma.Access Then
                glbConnect = glbDatabaseMvtoODBC.Connect
            Else
                glbConnect = ""
                glbNomeDatabase = glbNomeDataBaseMvto
            End If

            glbTituloConsulta = "Esfera"
            glbNomeTabela = "Esfera"
            glbCampo = "idEsfera @Descricao "
            glbNomeColunas = "[Código] [Nome] "
            glbRetorno = "idEsfera Descricao"
            glbTamanhoColunas = "7 50"
            glbMensagemConsulta = ""
            supConsultaTabela2("", glbSQL, 0, Nothing)

            If glbItemSelect <> "" Then
                parCodigo = supRetiraRetorno()
                parDescricao = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                fnc_Retorno = True
            End If
        Else
            ' Validation adds a WHERE to the outer query over the derived table Esfera. Val makes
            ' the code numeric, so "2" finds Seguridade, while "x" becomes 0, finds nothing and
            ' leads to the message below.
            glbSQL = glbSQL & " WHERE   idEsfera =  " & Val(parCodigo)

            If (Not supCreateRecordset(glbSQL, _
                                       conFALSE, _
                                       glbDatabaseMvto, _
                                       glbDatabaseMvtoODBC, _
                                       TipoRecordset.trSnapshot, _
                                       glbPlataforma)) = conFALSE Then

                If Not glbSnapShot.EOF Then
                    ' The code is overwritten from the row, so the caller gets the row's idEsfera
                    ' rather than the text typed.
                    parCodigo = glbSnapShot!idEsfera.Value
                    parDescricao = glbSnapShot!Descricao.Value
                    fnc_Retorno = True
                Else
                    parDescricao = ""
                    supSMsgBox("Esfera não cadastrada", vbInformation)
                    parCodigo = Replace(Trim(Replace(Replace(parCodigo, ".", ""), "0", Chr(32))), Chr(32), "0")
                End If
            End If
        End If

        Return fnc_Retorno
    End Function

    ' INICIO - 14/01/2010 - Adequação da consulta para Portaria 42
    Public Function funConsultaPrograma_LOA(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        ' Looks up a Subprograma row for the current glbPortaria42 on the CP database, ordered by
        ' code.
        Dim fnc_Retorno As Boolean

        fnc_Retorno = False

        ' Montagem do SQL para consultar o programa
        glbSQL = "SELECT cdSubPrograma, left(dsSubPrograma, 150) as dsSubPrograma FROM Subprograma "
        glbSQL = glbSQL & "WHERE idPortaria42 = " & glbPortaria42

        ' Unlike the other lookups, the code is only quote-escaped, with no dot removal or zero
        ' trimming. Search appends % for a prefix match: "12" searches "12%", while validation
        ' compares "12" exactly.
        glbSQL = glbSQL & " and cdSubPrograma like '" & Replace(parCodigo, "'", "''") & If(parConsulta, "%'", "'")

        glbSQL = glbSQL & " Order By cdSubprograma"

        If parConsulta Then
            If glbPlataforma <> enuPlataforma.Access Then
                glbConnect = glbDataBaseCPODBC.Connect
            Else
                glbConnect = ""
                glbNomeDatabase = glbNomeDataBaseCP
            End If

            ' The window title reads Subprograma only when glbPortaria42 is 1.
            If glbPortaria42 = 1 Then
                glbTituloConsulta = "Subprograma"
            Else
                glbTituloConsulta = "Programa"
            End If

            glbNomeTabela = "Subprograma"
            glbCampo = "cdSubPrograma @dsSubPrograma "
            glbNomeColunas = "[Código] [Nome] "
            glbRetorno = "cdSubPrograma dsSubPrograma"
            glbTamanhoColunas = "7 50"
            glbMensagemConsulta = ""

            supConsultaTabela2("", glbSQL, 0, Nothing)

            If glbItemSelect <> "" Then
                parCodigo = supRetiraRetorno()
                parDescricao = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                fnc_Retorno = True
            End If
        Else
            If (Not supCreateRecordset(glbSQL, _
                                       conFALSE, _
                                       glbDatabaseCP, _
                                       glbDataBaseCPODBC, _
                                       TipoRecordset.trSnapshot, _
                                       glbPlataforma)) = conFALSE Then

                If Not glbSnapShot.EOF Then
                    parCodigo = glbSnapShot!cdSubprograma.Value
                    parDescricao = glbSnapShot!dsSubprograma.Value

                    fnc_Retorno = True
                Else
                    parDescricao = ""
                    supSMsgBox("Programa não cadastrado!", vbExclamation)
                    ' On a miss the same dot and outer-zero trimming is applied to the code.
                    parCodigo = Replace(Trim(Replace(Replace(parCodigo, ".", ""), "0", Chr(32))), Chr(32), "0")
                End If
            End If
        End If

        Return fnc_Retorno

    End Function
    ' FIM - 14/01/2010

    Public Function funConsultaProjetoAtividadeRestos(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        ' Resolves an action for the year typed in the filter's cdAno field; a blank year is
        ' passed to the fug routines as "-1".
        Dim strApoio As String = ""

        strApoio = funRetornaValorInformado(enuCamposDoFiltro.cdAno, True)

        If strApoio = "" Then
            strApoio = "-1"
        End If

        ' An empty code returns False at once, even in search mode, so no search window opens.
        If parCodigo = "" Then
            funConsultaProjetoAtividadeRestos = False
        Else
            If parConsulta Then

                If fugConsultaAcaoGoverno(strApoio, parCodigo) = False Then
                    funConsultaProjetoAtividadeRestos = False
                Else
                    ' After a successful search, dots are removed from parCodigo; parDescricao is
                    ' not set in this branch.
                    parCodigo = parCodigo.Replace(".", "")
                    funConsultaProjetoAtividadeRestos = True
                End If
            Else
                ' Validation is handed to fugRetornaAcaoGoverno together with parDescricao, and
                ' its result is returned as is.
                funConsultaProjetoAtividadeRestos = fugRetornaAcaoGoverno(strApoio, parCodigo, True, parDescricao)
            End If
        End If
    End Function

    ''' <summary>
    ''' Looks up a government action on the PA database and also accepts one-digit codes that stand
    ''' for whole groups of actions.
    ''' </summary>
    Public Function funConsultaProjetoAtividade(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        Dim fnc_Retorno As Boolean

        fnc_Retorno = False

        ' A single digit becomes a group code: "0" stays "0", an odd digit becomes "1" and an even
        ' non-zero digit becomes "2"; e.g. "7" gives "1" and "4" gives "2". The result is set True
        ' here, and no later step sets it False, so a one-digit code returns True even when no row
        ' is found.
        If VB6Methods.Len6(parCodigo) = 1 Then
            If InStr(1, "0123456789", parCodigo) Then
                If parCodigo = "0" Then
                    parCodigo = "0"
                    parDescricao = "Todas as Operações Especiais"
                ElseIf CInt(parCodigo) Mod 2 = 1 Then
                    parCodigo = "1"
                    parDescricao = "Todos os Projetos"
                ElseIf CInt(parCodigo) Mod 2 = 0 Then
                    parCodigo = "2"
                    parDescricao = "Todas as Atividades"
                End If
                fnc_Retorno = True

            End If
        End If

        If glfdtInicioPPA <= 2009 Then

            glbSQL = " select acao , dsProjetoAtividade , idOperacao"
            glbSQL = glbSQL & " from"
            glbSQL = glbSQL & "  ("
            glbSQL = glbSQL & "     SELECT "
            ' acao joins destination, project/activity and sub-item with dots, padding the last
            ' two to three digits; e.g. 1, 25 and 3 give "1.025.003".
            glbSQL = glbSQL & "         left(cast(cdDestino as varchar) "
            glbSQL = glbSQL & "           + '.' +right('000' + cast( cdProjetoAtividade  as varchar) ,3)"
            glbSQL = glbSQL & "           + '.' +right('000' + cast( cdSubprojetoSubatividade  as varchar) ,3)"
            glbSQL = glbSQL & "          ,15) acao "
            glbSQL = glbSQL & "        , dsProjetoAtividade "
            glbSQL = glbSQL & "        , cdDestino "
            glbSQL = glbSQL & "        , Case "
            glbSQL = glbSQL & "           When idOperacao = 'O' then 'Inicial' "
            glbSQL = glbSQL & "           When idOperacao = 'I' then 'Incluído' "
            glbSQL = glbSQL & "           When idOperacao = 'A' then 'Alterado' "
            glbSQL = glbSQL & "           When idOperacao = 'E' then 'Extinto' "
            glbSQL = glbSQL & "        End as idOperacao "
            glbSQL = glbSQL & "     FROM QueryPPAProjetoAtividade" & glfSufixoView
            ' The three UNION rows add the group entries with cdDestino 0, 1 and 2. Each carries
            ' an empty status so the column count matches the four-column SELECT above.
            glbSQL = glbSQL & "     UNION ALL Select '0.000.000' , 'Todas as Operações Especiais' , '0', '' "
            glbSQL = glbSQL & "     UNION ALL Select '1.000.000' , 'Todos os Projetos' , '1' , '' "
            glbSQL = glbSQL & "     UNION ALL Select '2.000.000' , 'Todas as Atividades' , '2' , '' "
            glbSQL = glbSQL & "  ) acao"

            glbCampo = "Acao @dsProjetoAtividade idOperacao"
            glbNomeColunas = "[Código] [Nome] [Situação]"
            glbTamanhoColunas = "10 50 5"
        Else

            glbSQL = " select acao , dsProjetoAtividade "
            glbSQL = glbSQL & " from"
            glbSQL = glbSQL & "  ("
            glbSQL = glbSQL & "     SELECT "
            glbSQL = glbSQL & "         left(cast(cdDestino as varchar) "
            glbSQL = glbSQL & "           + '.' +right('000' + cast( cdProjetoAtividade  as varchar) ,3)"
            glbSQL = glbSQL & "           + '.' +right('000' + cast( cdSubprojetoSubatividade  as varchar) ,3)"
            glbSQL = glbSQL & "          ,15) acao "
            glbSQL = glbSQL & "        , dsProjetoAtividade "
            glbSQL = glbSQL & "        , cdDestino "
            glbSQL = glbSQL & "     FROM QueryPPAProjetoAtividade" & glfSufixoView
            ' The same group rows, with three columns to match the SELECT without status.
            glbSQL = glbSQL & "     UNION ALL Select '0.000.000' , 'Todas as Operações Especiais' , '0' "
            glbSQL = glbSQL & "     UNION ALL Select '1.000.000' , 'Todos os Projetos' , '1' " & " "
            glbSQL = glbSQL & "     UNION ALL Select '2.000.000' , 'Todas as Atividades' , '2' "
            glbSQL = glbSQL & "  ) acao"

            glbCampo = "Acao @dsProjetoAtividade"
            glbNomeColunas = "[Código] [Nome]"
            glbTamanhoColunas = "10 50"

        End If

        If VB6Methods.Len6(parCodigo) = 1 Then
            ' A one-digit code filters by group: the CASE classes cdDestino as 0, odd (1) or even
            ' (2) and compares that with the normalised digit. So "4", now "2", lists every even
            ' destination, the "2.000.000" row included.
            glbSQL = glbSQL & " where case when cdDestino = 0 then 0 when cdDestino % 2 = 1 then 1 when cdDestino % 2 = 0 then 2 else 123 end  = '" & Replace(parCodigo, "'", "''") & "'"
        Else
            ' Longer codes get a prefix match on acao without dots, after trailing zeros are
            ' dropped from the typed code. E.g. "1.025" gives "1025%", which matches "1.025.003",
            ' and an empty code gives "%", matching every row. Validation uses this prefix match
            ' too.
            glbSQL = glbSQL & " where left(replace(acao , '.' ,''),15) like " & "'" & Replace(RTrim(Replace(Replace(Replace(parCodigo, "'", "''"), ".", ""), "0", Chr(32))), Chr(32), "0") & "%'"
        End If

        glbSQL = glbSQL & " Order By acao "

        If parConsulta Then

            If glbPlataforma <> enuPlataforma.Access Then
                glbConnect = glbDataBasePAODBC.Connect
            Else
                glbConnect = ""
                glbNomeDatabase = glbNomeDataBasePA
            End If

            glbTituloConsulta = "Ações de Governo"
            glbNomeTabela = "Acao"
            glbRetorno = "Acao dsProjetoAtividade"
            glbMensagemConsulta = "Ação não cadastrada!"

            supConsultaTabela2("", glbSQL, 0, Nothing)

            If glbItemSelect <> "" Then
                ' Dots are stripped from the returned acao, so "1.025.003" comes back as
                ' "1025003".
                parCodigo = Replace(supRetiraRetorno(), ".", "")
                parDescricao = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                fnc_Retorno = True
            End If
        Else
            If (Not supCreateRecordset(glbSQL, _
                                       conFALSE, _
                                       glbDataBasePA, _
                                       glbDataBasePAODBC, _
                                       TipoRecordset.trSnapshot, _
                                       glbPlataforma)) = conFALSE Then

                ' Validation takes the first row in acao order, which under the prefix match may
                ' be a longer code than the one typed; its dot-free acao replaces parCodigo.
                If Not glbSnapShot.EOF Then
                    parCodigo = Replace(glbSnapShot!aCAO.Value, ".", "")
                    parDescricao = glbSnapShot!dsProjetoAtividade.Value
                    fnc_Retorno = True
                Else
                    parDescricao = ""
                    supSMsgBox("Ação não cadastrada!", vbInformation)
                    ' A miss clears the description and trims dots and outer zeros from the code,
                    ' as in the other lookups.
                    parCodigo = Replace(Trim(Replace(Replace(parCodigo, ".", ""), "0", Chr(32))), Chr(32), "0")
                End If
            End If
        End If

        Return fnc_Retorno

    End Function

End Class
