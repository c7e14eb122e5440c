' Finds application codes and revenue sources that still have no link to a resource-destination
' group, and either counts them or prints them as a report; a second class loads application-code
' records for a screen that works through IContainerObjeto. In clsDestinacaoRecursos,
' CodigoRelatorio and TipoGeracao must be set before any query runs, because both values are
' written straight into the SQL text. The Exists and Imprimir methods reuse GetAllCodigoAplicacao
' and GetAllFonteRecursos and differ only in whether they count the rows or pass them to a report.
' clsDetalhamentoFonte keeps one clsContainerDB over PPACodigoAplicacao, sets it up on first load,
' and ties named screen controls to table fields before sizing the source field from the parameter
' mask.
Imports System.Data.DataColumn
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Class clsDestinacaoRecursos

    Private cDadosCodigoAplicacao   As clsContainer
    ''' <summary>
    ''' Report code and generation type both start at -1 and keep that value until their setters
    ''' run; whatever they hold at query time is concatenated as-is into the SQL of both GetAll
    ''' methods.
    ''' </summary>
    Private glfCdRelatorio          As enumCdRelatoriosLei4320 = -1
    Private glfTipoGeracao          As enuAnexosTipoGeracao = -1
    ''' <summary>
    ''' Report path used only by ImprimirCodigosAplicacaoNaoVinculados; the fonte-recurso report
    ''' passes its own literal path argument, so this value has no effect there.
    ''' </summary>
    Private glfCaminhoRelatorio     As String = ""

    Public WriteOnly Property SetCaminhoRelatorio As String
        Set(Value As String)
            glfCaminhoRelatorio = Value
        End Set
    End Property

    Public WriteOnly Property CodigoRelatorio As enumCdRelatoriosLei4320
        Set(Value As enumCdRelatoriosLei4320)
            glfCdRelatorio = Value
        End Set
    End Property

    Public WriteOnly Property TipoGeracao As enuAnexosTipoGeracao
        Set(Value As enuAnexosTipoGeracao)
            glfTipoGeracao = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns every application code with a computed idSelecionado flag, optionally filtered by an
    ''' extra SQL condition and optionally rewritten with the exercise's display mask.
    ''' </summary>
    Public Function GetAllCodigoAplicacao(Optional parFormatarMascarCodigoAplicacao As Boolean = False, Optional parSQLWhere As String = "") As clsContainer

        Dim strSQL      As String = ""
        Dim cContainer  As New clsContainer
        Dim objParam    As New clsParametrosPL

        ' The column is declared as a string ahead of the load only when masking is requested, so
        ' the masked text written back in the loop below fits the column.
        If parFormatarMascarCodigoAplicacao Then cContainer.AddField("cdAplicacao", enuContainerDataType.eString)

        ' Loads the parameters in force on January 1 of the exercise year (glbExercicio 2021 gives
        ' "01/01/2021"); only the application-code mask is used from them.
        objParam.CarregaVigencia("01/01/" & glbExercicio)

        strSQL = ""
        strSQL &= " SELECT * "
        strSQL &= " FROM ("
        strSQL &= "    SELECT "
        strSQL &= "     CodigoAplicacao.cdAplicacao"
        strSQL &= "       ,CodigoAplicacao.nmAplicacao"
        ' idSelecionado is 1 when the code belongs to at least one destination group with the
        ' current TipoGeracao and cdRelatorio, in both the group and the link table, and 0
        ' otherwise.
        strSQL &= "       ,CASE"
        strSQL &= "          WHEN EXISTS ("
        strSQL &= "                SELECT TOP 1 1"
        strSQL &= "                FROM RELGRUPODESTINACAO GrupoDestinacao"
        strSQL &= "                INNER JOIN RELGRUPODESTINACAO_APLICACAO GrupoAplicacao ON GrupoAplicacao.cdGrupoDestinacao = GrupoDestinacao.cdGrupoDestinacao"
        strSQL &= "                                                                      AND GrupoAplicacao.TipoGeracao = GrupoDestinacao.TipoGeracao"
        strSQL &= "                WHERE GrupoDestinacao.TipoGeracao = " & glfTipoGeracao
        strSQL &= "                   AND GrupoDestinacao.cdRelatorio = " & glfCdRelatorio
        strSQL &= "                   AND GrupoAplicacao.cdAplicacao = CodigoAplicacao.cdAplicacao"
        strSQL &= "                )"
        strSQL &= "             THEN 1"
        strSQL &= "          ELSE 0"
        strSQL &= "          END As idSelecionado "
        strSQL &= "    from CodigoAplicacao "
        strSQL &= "    ) R"
        ' Wrapping the inner query as R lets a caller filter on the computed alias; parSQLWhere
        ' must start with AND, e.g. "AND idSelecionado = 0" becomes "WHERE 1 = 1 AND idSelecionado
        ' = 0".
        If parSQLWhere <> "" Then
            strSQL &= " WHERE 1 = 1 "
            strSQL &= parSQLWhere
        End If

        strSQL &= " ORDER BY R.cdAplicacao "

        cContainer.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False)

        If (cContainer.Count > 0) And parFormatarMascarCodigoAplicacao Then
            cContainer.MoveFirst()
            While (Not cContainer.EOF)
                ' Each row's cdAplicacao is replaced in place by supEditaMascara using the mask
                ' loaded above, so callers that ask for masking get display text, not the stored
                ' value.
                cContainer.FieldByName("cdAplicacao").AsString = supEditaMascara(cContainer.FieldByName("cdAplicacao").AsString, objParam.MascaraCodigoAplicacao)
                cContainer.MoveNext()
            End While
        End If

        GetAllCodigoAplicacao = cContainer

        cContainer = Nothing
        objParam = Nothing

    End Function

    ''' <summary>
    ''' Returns the revenue sources that had movement in the period on either the revenue or the
    ''' expense side and are not linked to any destination group from the group set chosen by
    ''' TipoGeracao.
    ''' </summary>
    Public Function GetAllFonteRecursos(ByVal parGrupoUnidadeGestora As String, pardtInicial As Date, pardtFinal As Date, Optional parFormatarMascaraFonteRecurso As Boolean = False) As clsContainer

        Dim cContainer      As New clsContainer
        Dim objParam        As New clsParametrosPL

        ' Same reason as in GetAllCodigoAplicacao: a string column is declared only when masked
        ' text will be written into it.
        If parFormatarMascaraFonteRecurso Then cContainer.AddField("cdFonteRecurso", enuContainerDataType.eString)

        objParam.CarregaVigencia("01/01/" & glbExercicio)
        ' The query is built in the shared global glbSQL, not in a local, so its text remains
        ' there after the call and replaces whatever the global held before.
        glbSQL = "SELECT FONTE.cdFonteRecurso, "
        glbSQL &= " FR.dsFonteRecurso "
        ' Revenue side: sums vlReceitaArrecadadaLiquida per source within the date range, and
        ' keeps only the sources whose total is not zero.
        glbSQL &= " FROM (SELECT Receita.cdFonteRecurso, "
        glbSQL &= "              SUM(vlReceitaArrecadadaLiquida) As vlReceitaArrecadada "
        glbSQL &= "        FROM Receita, DATAVIEW_SALDO_RECEITA AS SaldoReceita"
        glbSQL &= "        WHERE Receita.cdReceita = SaldoReceita.cdReceita"
        glbSQL &= "          AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
        glbSQL &= "          AND dtMovimento Between " & funSQLAjustaData(pardtInicial) & " AND " & funSQLAjustaData(pardtFinal)
        ' parGrupoUnidadeGestora is appended right after IN, so it must already include its
        ' parentheses, e.g. "(1,2)"; when it is empty, every management unit is included.
        If parGrupoUnidadeGestora <> "" Then
            glbSQL &= "       AND SaldoReceita.cdUnidadeGestora IN " & parGrupoUnidadeGestora
        End If
        glbSQL &= "  GROUP BY Receita.cdFonteRecurso "
        glbSQL &= " ) AS FONTE"
        glbSQL &= " INNER JOIN QueryFonteRecurso FR on (FR.cdFonteRecurso = FONTE.cdFonteRecurso)"
        glbSQL &= " WHERE vlReceitaArrecadada <> 0 "
        glbSQL &= "   AND NOT EXISTS (SELECT cdFonteRecurso FROM RELGRUPODESTINACAO_FONTE,RELGRUPODESTINACAO "
        glbSQL &= "                   WHERE RELGRUPODESTINACAO.cdGrupoDestinacao = RELGRUPODESTINACAO_FONTE.cdGrupoDestinacao "
        glbSQL &= "                     AND RELGRUPODESTINACAO_FONTE.cdFonteRecurso = FONTE.cdFonteRecurso "
        glbSQL &= "                     AND RELGRUPODESTINACAO.TipoGeracao = " & glfTipoGeracao
        glbSQL &= "                     AND RELGRUPODESTINACAO_FONTE.TipoGeracao = " & glfTipoGeracao
        ' XML generation and the other generation types check against different sets of revenue
        ' group ids; the trailing "))" closes both the IN list and the NOT EXISTS subquery.
        If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Then
            glbSQL &= "                     AND RELGRUPODESTINACAO.idGrupoDestinacao IN (" & enumDestinacaoRecurso.eReceitas2 & "," & enumDestinacaoRecurso.eReceitas5 & "," & enumDestinacaoRecurso.eReceitas7 & "," & enumDestinacaoRecurso.eReceitas9 & "))"
        Else
            glbSQL &= "                     AND RELGRUPODESTINACAO.idGrupoDestinacao IN (" & enumDestinacaoRecurso.eReceitas2 & "," & enumDestinacaoRecurso.eReceitas6 & "," & enumDestinacaoRecurso.eReceitas8 & "," & enumDestinacaoRecurso.eReceitas4 & "))"
        End If
        ' UNION removes duplicates, so a source found on both the revenue and the expense side
        ' appears only once in the result.
        glbSQL &= " UNION "
        ' Expense side: sources with a nonzero vlEmpenhadoLiquido in the period, excluding rows
        ' whose cdCategoriaNivel1 is 9, filtered by the same management-unit list and
        ' unlinked-group test.
        glbSQL &= "SELECT D.cdFonteRecurso, "
        glbSQL &= "       FR.dsFonteRecurso"
        glbSQL &= " FROM Despesa D"
        glbSQL &= " INNER JOIN DATAVIEW_Saldo_Despesa as SD ON (D.cdDespesa = SD.cdDespesa AND D.cdUnidadeGestora = SD.cdUnidadeGestora) "
        glbSQL &= " INNER JOIN QueryFonteRecurso FR on (FR.cdFonteRecurso = D.cdFonteRecurso)"
        glbSQL &= " WHERE dtMovimento Between " & funSQLAjustaData(pardtInicial) & " AND " & funSQLAjustaData(pardtFinal)
        glbSQL &= "   AND D.cdCategoriaNivel1 <> 9 "
        glbSQL &= "   AND vlEmpenhadoLiquido <> 0"
        If parGrupoUnidadeGestora <> "" Then
            glbSQL &= " AND SD.cdUnidadeGestora IN " & parGrupoUnidadeGestora
        End If
        glbSQL &= "   AND NOT EXISTS (SELECT cdFonteRecurso FROM RELGRUPODESTINACAO_FONTE,RELGRUPODESTINACAO "
        glbSQL &= "                   WHERE RELGRUPODESTINACAO.cdGrupoDestinacao = RELGRUPODESTINACAO_FONTE.cdGrupoDestinacao "
        glbSQL &= "                     AND RELGRUPODESTINACAO_FONTE.cdFonteRecurso = D.cdFonteRecurso "
        glbSQL &= "                     AND RELGRUPODESTINACAO.TipoGeracao = " & glfTipoGeracao
        glbSQL &= "                     AND RELGRUPODESTINACAO_FONTE.TipoGeracao = " & glfTipoGeracao

        ' As on the revenue side, the expense group ids depend on TipoGeracao: four ids for XML
        ' generation, two for the other types.
        If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Then
            glbSQL &= "                     AND RELGRUPODESTINACAO.idGrupoDestinacao IN (" & enumDestinacaoRecurso.eDespesas2 & "," & enumDestinacaoRecurso.eDespesas5 & "," & enumDestinacaoRecurso.eDespesas7 & "," & enumDestinacaoRecurso.eDespesas9 & "))"
        Else
            glbSQL &= "                     AND RELGRUPODESTINACAO.idGrupoDestinacao IN (" & enumDestinacaoRecurso.eDespesas1 & "," & enumDestinacaoRecurso.eDespesas3 & "))"
        End If
        glbSQL &= "GROUP BY D.cdFonteRecurso, FR.dsFonteRecurso "
        glbSQL &= "ORDER BY FONTE.cdFonteRecurso "

        cContainer.LoadFromSQL(glbSQL, glbDatabaseMvtoODBC, 0, False)

        If (cContainer.Count > 0) And parFormatarMascaraFonteRecurso Then
            cContainer.MoveFirst()
            While (Not cContainer.EOF)
                cContainer.FieldByName("cdFonteRecurso").AsString = supEditaMascara(cContainer.FieldByName("cdFonteRecurso").AsString, objParam.MascaraFonteRecursos)
                cContainer.MoveNext()
            End While
        End If

        GetAllFonteRecursos = cContainer

        cContainer = Nothing
        objParam = Nothing

    End Function

    ''' <summary>
    ''' Runs the full unmasked source query and reports only whether it returned any row; the date
    ''' range and unit list have the same rules as in GetAllFonteRecursos.
    ''' </summary>
    Public Function ExistsFRNaoVinculados(ByVal parGrupoUnidadeGestora As String, pardtInicial As Date, pardtFinal As Date) As Boolean

        Dim cDadosFontesNaoVinculadas As New clsContainer

        cDadosFontesNaoVinculadas.LoadFromContainer(GetAllFonteRecursos(parGrupoUnidadeGestora, pardtInicial, pardtFinal, False), "", False)

        ExistsFRNaoVinculados = (cDadosFontesNaoVinculadas.Count > 0)
    End Function

    Public Function ExistsCodigosAplicacaoNaoVinculados() As Boolean

        Dim cDadosCodigosAplicacaoNaoVinculados As New clsContainer

        ' Reuses the application-code query with the idSelecionado = 0 filter, so the result is
        ' True when at least one code is unlinked for the current report and generation type.
        cDadosCodigosAplicacaoNaoVinculados.LoadFromContainer(GetAllCodigoAplicacao(False, "AND idSelecionado = 0"), "", False)

        ExistsCodigosAplicacaoNaoVinculados = (cDadosCodigosAplicacaoNaoVinculados.Count > 0)

    End Function

    ''' <summary>
    ''' Prints the unlinked application codes, masked, with an adjustment message chosen by
    ''' parGeracao; it returns True only after the report is shown.
    ''' </summary>
    Public Function ImprimirCodigosAplicacaoNaoVinculados(parGeracao As enuAnexosTipoGeracao, Optional parMostrarMensagens As Boolean = False) As Boolean

        Dim objRelatorio                  As clsRelatorioDesenvolvimento
        Dim cDadosNaoVinculados           As New clsContainer
        Dim strMensagem                   As String = ""

        cDadosNaoVinculados = GetAllCodigoAplicacao(True, "AND idSelecionado = 0")

        ' When nothing is unlinked, the result is never assigned and stays False; the info message
        ' appears only if parMostrarMensagens is set.
        If cDadosNaoVinculados.Count = 0 Then
            If parMostrarMensagens Then supSMsgBox("Não foram encontrados Códigos de Aplicação sem relacionamento.", 64)
        Else

            objRelatorio = fugCreateDevReport(0, "DestinacaoRecursoCodigoAplicacao.mrt", -1, #12/30/1899#, #12/30/1899#, glfCaminhoRelatorio, enuOrientacao.eRetrato, False, 0, 0, #12/30/1899#)

            ' If publishing the report signers fails, the function returns False before any data
            ' is attached or shown.
            If Not FugPublicarAssinantesRelatorio(objRelatorio, 0, -1, "") Then
                ImprimirCodigosAplicacaoNaoVinculados = False
                Exit Function
            End If

            objRelatorio.AdicionaContainer("XML_CodigoAplicacaoNaoVinculados", cDadosNaoVinculados)

            ' parGeracao, not the TipoGeracao field, chooses which set of instructions goes into
            ' the report's mensagemAjuste variable.
            If parGeracao <> enuAnexosTipoGeracao.eGeracaoXML Then
                strMensagem = "Para realizar o ajuste é necessário acessar a funcionalidade <i>Anexo 13 - Balanço Financeiro</i> disponível no Orbis CP (Relatórios\Legais\Anexos\Anexos da Lei 4.320/64) e realizar o relacionamento dos Códigos de Aplicação com as Destinações de Recursos através da opção <i>Destinação de Recurso</i>."
            Else
                strMensagem = "Para realizar o ajuste é necessário acessar a funcionalidade <i>Destinação de Recursos</i> disponível no Orbis CP (Relatórios\Legais\Anexos\TCE do Espírito Santo) e realizar o relacionamento dos Códigos de Aplicação com as Destinações de Recursos</i>."
            End If

            objRelatorio.ConfiguraVariavel("mensagemAjuste", strMensagem)

            objRelatorio.ConfiguraVariavel("dsFonte", ObterInformacoesRodape)

            objRelatorio.MostraRelatorio()

            ImprimirCodigosAplicacaoNaoVinculados = True

            objRelatorio = Nothing
            cDadosNaoVinculados = Nothing

        End If

    End Function

    ''' <summary>
    ''' Same flow as ImprimirCodigosAplicacaoNaoVinculados, but uses the masked, unlinked revenue
    ''' sources for the period and sets no adjustment message.
    ''' </summary>
    Public Function ImprimirFonteRecursosNaoVinculados(ByVal parGrupoUnidadeGestora As String, pardtInicial As Date, pardtFinal As Date, Optional parMostrarMensagens As Boolean = False) As Boolean

        Dim objRelatorio        As clsRelatorioDesenvolvimento
        Dim cDadosNaoVinculados As New clsContainer

        cDadosNaoVinculados = GetAllFonteRecursos(parGrupoUnidadeGestora, pardtInicial, pardtFinal, True)

        ' An empty result leaves the return value False, just like a failed signer publication
        ' below.
        If cDadosNaoVinculados.Count = 0 Then
            If parMostrarMensagens Then supSMsgBox("Não foram encontradas Fontes de Recursos sem relacionamento.", 64)
        Else
            objRelatorio = fugCreateDevReport(0, "DestinacaoRecursoFonteRecurso.mrt", -1, #12/30/1899#, #12/30/1899#, "", enuOrientacao.eRetrato, False, 0, 0, #12/30/1899#)

            If Not FugPublicarAssinantesRelatorio(objRelatorio, 0, -1, "") Then
                ImprimirFonteRecursosNaoVinculados = False
                Exit Function
            End If

            objRelatorio.AdicionaContainer("XML_FonteRecursoNaoVinculados", cDadosNaoVinculados)

            objRelatorio.ConfiguraVariavel("dsFonte", ObterInformacoesRodape)

            objRelatorio.MostraRelatorio()
            ImprimirFonteRecursosNaoVinculados = True
            objRelatorio = Nothing
            cDadosNaoVinculados = Nothing
        End If

    End Function

    ''' <summary>
    ''' Maps a totalizer group to a comma-separated list of cdGrupoDestinacao values for use in SQL;
    ''' any value not handled by the Select Case returns an empty string.
    ''' </summary>
    Public Function GetSubGruposByTotalizadoresGrupoDestinacao(parCdGrupo As Short) As String

        Dim strRetorno      As String = ""
        Dim strSQL          As String = ""
        Dim cConsulta       As New clsContainer

        Select Case parCdGrupo
            ' Equilibrio fiscal is the only case read from the database: XML groups of the RREO
            ' Anexo 6 report, leaving out three codes whose range changes at exercise 2019.
            Case enumGrupoDestinacao.eEquilibrioFiscal
                strSQL = ""
                strSQL &= "SELECT cdGrupoDestinacao FROM RELGRUPODESTINACAO "
                strSQL &= " WHERE cdRelatorio = " & enumCdRelatoriosLei4320.eRLF_RREO_Anexo6_AVALIACAO
                strSQL &= "     AND TipoGeracao = " & enuAnexosTipoGeracao.eGeracaoXML
                If (glbExercicio >= 2019) Then
                    strSQL &= "   AND cdGrupoDestinacao NOT IN (301,302,303)"
                Else
                    strSQL &= "   AND cdGrupoDestinacao NOT IN (201,202,203)"
                End If

                cConsulta.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False)
                ' Join on the loaded column gives the codes as one string, e.g. rows 101 and 102
                ' become "101,102".
                strRetorno = cConsulta.FieldByName("cdGrupoDestinacao").Join(",")
            Case enumGrupoDestinacao.eArrecadacaoLiquidaFinalBase241
                ' For exercises from 2019 on, a fixed list is returned; earlier exercises use an
                ' older list, and 2018 adds one more code to it.
                If glbExercicio >= 2019 Then
                    strRetorno = "306,307,308,309,310,311,312,313,314,315,316,317,318,319,320,321,322"
                Else
                    strRetorno = "204,207,250,205,206,208,209,212,213,241,242,243,244,245,246,210,248,211,214,215"
                    If glbExercicio >= 2018 Then strRetorno &= ",251"
                End If
            Case enumGrupoDestinacao.eCotaPartePensaoMilitar
                If glbExercicio >= 2019 Then
                    strRetorno = "324,325,326,327,328,329,330,331,332,333"
                Else
                    strRetorno = "216,217,218,219,220,221"
                    ' Exercise 2018 gives "216,217,218,219,220,221,252,253,254"; 2017 stops at
                    ' 221; 2019 or later uses the list above.
                    If glbExercicio >= 2018 Then strRetorno &= ",252,253,254"
                End If
            Case enumGrupoDestinacao.eOutrasTransferenciasPrevidenciarias
                If glbExercicio >= 2019 Then
                    strRetorno = "335,336,337"
                Else
                    strRetorno = "222,223,224,225,226"
                End If
            Case enumGrupoDestinacao.eComplementacaoRPPS
                If glbExercicio >= 2019 Then
                    strRetorno = "339,340,341"
                Else
                    strRetorno = "227,228,229"
                End If
            Case enumGrupoDestinacao.eReceitasPrevideciariasExclusivasFundosParaOPatrimonioPoupancia
                If glbExercicio >= 2019 Then
                    strRetorno = "343,344,345,346,347,348,349,350,351,352,353,354"
                Else
                    strRetorno = "230,231,232,233,234,235,236,237,238,239,240"
                End If
        End Select

        GetSubGruposByTotalizadoresGrupoDestinacao = strRetorno

        cConsulta = Nothing

    End Function

End Class
'----------------------------------------------------------------------------------------------------------------
' Cadastro de Detalhamento para Fonte de Recursos
'----------------------------------------------------------------------------------------------------------------
Public Class clsDetalhamentoFonte
    Implements IContainerObjeto

    ''' <summary>
    ''' Data service for PPACodigoAplicacao; its CamposChave is empty until subInicializarBD runs,
    ''' and the load methods use that to start it on demand.
    ''' </summary>
    Private glfServicosDB       As New clsContainerDB
    Private glfObjetosVinculados   As New clsObjetosVinculados
    Private glfNoLock           As Boolean = False

    ''' <summary>
    ''' Screen controls that subAssociaObjetos takes from glfObjetosVinculados by field name;
    ''' glfmskcdFonte must be set before the mask width can be applied.
    ''' </summary>
    Private glfmskcdFonte           As SUMask
    Private glftxtDescricao         As SUMask
    Private glfmskcdDetalhamentoTCE As SUMask
    Private glflblDsDetalhamento    As VB6Label
    ''' <summary>
    ''' Detail mask read from the parameters; it is set by subConfiguraMascaraDetalhamento and
    ''' cleared again by subLimpaCamposVinculados.
    ''' </summary>
    Private glfMascaraDetalhamento  As String = ""

    ''' <summary>
    ''' Selects the application-code row with this id and moves to its last record; the result is
    ''' True after any select that does not throw, whether or not a row matched.
    ''' </summary>
    Public Function CarregaId(parID As Integer) As Boolean

        ' **
        ' Carrega apenas um Cadastro para edição
        Dim strWhere As String = ""

        CarregaId = False

        ' First use sets up the table and the database; if Inicializar already ran, CamposChave is
        ' set and this block, including InicializarTabelas, is skipped.
        If (glfServicosDB.CamposChave = "") Then

            Call InicializarTabelas()

            Call subInicializarBD(enuBancoFinanceira.ePPACodigoAplicacaoFR)

        End If

        ' NoLock selects the no-lock service; otherwise a normal select is used, and the following
        ' move to the last record relies on that.
        If glfNoLock Then glfServicosDB.Servico = enumContainerDBServico.enuSelectNoLock Else glfServicosDB.Servico = enumContainerDBServico.enuSelect

        strWhere = "idCodigoAplicacao = " & parID

        Call glfServicosDB.Selecionar(strWhere, "")

        'Posiciona no último registro (forma de trancar o registro)
        glfServicosDB.Data.MoveLast()
        CarregaId = True

    End Function

    ''' <summary>
    ''' Loads by application code within one exercise year rather than by id; the return value
    ''' follows the same rule as CarregaId.
    ''' </summary>
    Public Function CarregacdAplicacao(parcdAplicacao As Integer, Optional ByVal parExercicio As Short = 0) As Boolean

        Dim strWhere As String = ""

        CarregacdAplicacao = False

        If (glfServicosDB.CamposChave = "") Then

            Call InicializarTabelas()

            Call subInicializarBD(enuBancoFinanceira.ePPACodigoAplicacaoFR)

        End If

        ' Zero means the current exercise; parExercicio is ByVal, so the caller's own value stays
        ' unchanged.
        If parExercicio = 0 Then
            parExercicio = glbExercicio
        End If

        If glfNoLock Then glfServicosDB.Servico = enumContainerDBServico.enuSelectNoLock Else glfServicosDB.Servico = enumContainerDBServico.enuSelect

        ' For example, code 105 with exercise 0 and glbExercicio 2020 gives "cdAplicacao = 105 AND
        ' dtAnoExercicio = 2020".
        strWhere = "cdAplicacao = " & parcdAplicacao & " AND dtAnoExercicio = " & parExercicio

        Call glfServicosDB.Selecionar(strWhere, "")

        'Posiciona no último registro (forma de trancar o registro)
        glfServicosDB.Data.MoveLast()
        CarregacdAplicacao = True

    End Function
    ''' <summary>
    ''' Empty until AssociaObjetosVinculados has run, and empty again after Limpa.
    ''' </summary>
    Public ReadOnly Property MascaraDetalhamentoFR As String
        Get
            Return glfMascaraDetalhamento
        End Get
    End Property

    Private Sub subLimpaCamposVinculados()

        ' **
        ' Limpa todos os objetos visuais da tela
        subLimpaCampo(modTabelas.PPACodigoAplicacao.cdAplicacao)
        subLimpaCampo(modTabelas.PPACodigoAplicacao.cdDetalhamento)
        subLimpaCampo(modTabelas.PPACodigoAplicacao.nmAplicacao)
        subLimpaCampo(modTabelas.PPACodigoAplicacao.cdDetalhamentoTC)

        ' Clearing the mask here means MascaraDetalhamentoFR reads empty after Limpa until the
        ' controls are bound again.
        glfMascaraDetalhamento = ""

    End Sub

    ''' <summary>
    ''' Clears the control bound to the given field name according to its type; controls of any
    ''' other type, or a name with no bound object, are left untouched.
    ''' </summary>
    Private Sub subLimpaCampo(parCampo As String)

        ' **
        ' Limpa um Campo de Tela
        Dim cTemp As Object

        ' Recupera o objeto do Form
        cTemp = glfObjetosVinculados.Objeto(parCampo)

        ' Verifica o Tipo de Campo para limpar
        If (TypeOf cTemp Is SUMask) Then

            DirectCast(cTemp, SUMask).Text = ""

        ElseIf (TypeOf cTemp Is VB6CheckBox) Then

            cTemp.Value = eCBUnchecked

        ElseIf (TypeOf cTemp Is VB6ComboBox) Then

            cTemp.ListIndex = -1

        ElseIf (TypeOf cTemp Is VB6Label) Then

            cTemp.Caption = ""

        End If

    End Sub

    ''' <summary>
    ''' Controls are looked up by table field name, except the detail label, which is looked up by
    ''' its literal control name.
    ''' </summary>
    Private Sub subAssociaObjetos()

        ' **
        ' Associa os Campos da tela com os do Banco

        glfmskcdFonte = glfObjetosVinculados.Objeto(PPACodigoAplicacao.cdAplicacao)
        glftxtDescricao = glfObjetosVinculados.Objeto(PPACodigoAplicacao.nmAplicacao)
        glfmskcdDetalhamentoTCE = glfObjetosVinculados.Objeto(PPACodigoAplicacao.cdDetalhamentoTC)
        glflblDsDetalhamento = glfObjetosVinculados.Objeto("lblDsDetalhamento")

    End Sub

    Private Sub subInicializarBD(parDataBase As enuBancoFinanceira)

        ' **
        ' Inicilização dos Dados
        Call glfServicosDB.Inicializar("PPACodigoAplicacao", parDataBase, enuTabela)

        glfServicosDB.CamposChave = "idCodigoAplicacao"

        glfServicosDB.GeraId = True

    End Sub

    ''' <summary>
    ''' Same setup as subInicializarBD, but over CodigoAplicacaoTodos, which the load methods here
    ''' filter without the exercise year.
    ''' </summary>
    Private Sub subInicializarBDSemAno(parDataBase As enuBancoFinanceira)

        ' **
        ' Inicilização dos Dados
        Call glfServicosDB.Inicializar("CodigoAplicacaoTodos", parDataBase, enuTabela)

        glfServicosDB.CamposChave = "idCodigoAplicacao"

        glfServicosDB.GeraId = True

    End Sub

    Public Property NoLock As Boolean Implements IContainerObjeto.NoLock
        Get
            Return glfNoLock
        End Get
        Set(value As Boolean)
            glfNoLock = value
        End Set
    End Property

    ''' <summary>
    ''' This hook and AntesGravar, ValidarDadosObrigatorio, ValidarDados, ValidarDadosExclusao,
    ''' DepoisGravar and DepoisExcluir all return True without checks, so the base flow always goes
    ''' ahead.
    ''' </summary>
    Private Function IContainerObjeto_AntesExcluir() As Boolean Implements IContainerObjeto.AntesExcluir

        ' **
        ' Regras antes da Exclusão

        Return True

    End Function

    Private Function IContainerObjeto_AntesGravar() As Boolean Implements IContainerObjeto.AntesGravar

        ' **
        ' Regras antes de Gravar
        Return True

    End Function

    Private Function IContainerObjeto_ValidarDadosObrigatorio(ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.ValidarDadosObrigatorio

        ' **
        ' Valida os Dados de Inserção
        Return True

    End Function

    ''' <summary>
    ''' Order matters: the controls must be bound first, because the mask setup resizes
    ''' glfmskcdFonte.
    ''' </summary>
    Private Sub IContainerObjeto_AssociaObjetosVinculados() Implements IContainerObjeto.AssociaObjetosVinculados

        Call subAssociaObjetos()
        Call subConfiguraMascaraDetalhamento()

    End Sub

    ''' <summary>
    ''' Reads the detail mask for the year of the movement date, not glbExercicio, stores it, and
    ''' widens the source field in proportion to the mask length.
    ''' </summary>
    Private Sub subConfiguraMascaraDetalhamento()

        Dim objParametros As New clsParametrosPL

        Try

            objParametros.CarregaVigencia("01/01/" & Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento))

            'Porquê 100?
            'Pq a parametrização da qtde de dígitos no Parâmetros é a quantidade máxima.

            Me.glfMascaraDetalhamento = objParametros.MascaraDetalhamentoFR
            ' A mask of length 5 gives a width of 1125 + 5 * 100 = 1625.
            DirectCast(Me.glfmskcdFonte, VB6UserControl).Width = 1125 + VB6Methods.Len6(objParametros.MascaraDetalhamentoFR) * 100 'Por causa do label lblDsDetalhamento

            objParametros = Nothing

        Catch ex As Exception
            ' Any failure, including a Nothing glfmskcdFonte whose Width cannot be set, is shown
            ' in a message box instead of being thrown, so binding still completes.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Unlike CarregaId, this returns the result of Selecionar, so a failed select yields False.
    ''' </summary>
    Private Function IContainerObjeto_CarregaRegistro(ByRef parWhere As String) As Boolean Implements IContainerObjeto.CarregaRegistro

        ' **
        ' Carrega Registro conforme Where
        IContainerObjeto_CarregaRegistro = False

        If (glfNoLock) Then
            glfServicosDB.Servico = enumContainerDBServico.enuSelectNoLock
        Else
            glfServicosDB.Servico = enumContainerDBServico.enuSelect
        End If

        If (glfServicosDB.Selecionar(parWhere, "")) Then

            Dim iCont As Integer = glfServicosDB.Data.Count

            IContainerObjeto_CarregaRegistro = True

        End If

    End Function

    Private Function IContainerObjeto_ClickButton(ByRef parCampo As String) As Boolean Implements IContainerObjeto.ClickButton

        ' **
        ' Interceptador de botões -> Clicks

        Return True

    End Function

    ''' <summary>
    ''' Returning True without touching parWhere leaves the caller's filter unchanged.
    ''' </summary>
    Private Function IContainerObjeto_Consulta(ByRef parWhere As String) As Boolean Implements IContainerObjeto.Consulta

        ' **
        ' Apenas um ponto de entrada para trocar o comando Where por um personalizado

        Return True

    End Function

    ''' <summary>
    ''' Returns glfServicosDB.Data itself, so records loaded by CarregaId or CarregacdAplicacao are
    ''' what the base layer sees.
    ''' </summary>
    Private ReadOnly Property IContainerObjeto_Container As clsContainer Implements IContainerObjeto.Container
        Get
            IContainerObjeto_Container = Me.glfServicosDB.Data
        End Get
    End Property

    ''' <summary>
    ''' No grid view is provided for this record.
    ''' </summary>
    Private ReadOnly Property IContainerObjeto_DataView As clsGridData Implements IContainerObjeto.DataView
        Get
            Return Nothing
        End Get
    End Property

    Private Function IContainerObjeto_DepoisExcluir() As Boolean Implements IContainerObjeto.DepoisExcluir

        ' **
        ' Executa depois da Exclusão

        Return True

    End Function

    Private Function IContainerObjeto_DepoisGravar(parValidarDados As Boolean, ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.DepoisGravar

        ' **
        ' Executa depois de Gravar
        Return True

    End Function

    Private Function IContainerObjeto_Evento(ByRef parCampo As String, ByRef parTipoEvento As enuTipoEvento, Optional ByRef parParametros As clsContainer = Nothing) As Boolean Implements IContainerObjeto.Evento

        ' **
        ' Utilizado para executar tarefas, eventos da CLsBase
        Return True

    End Function

    ''' <summary>
    ''' Returns True without running a delete itself.
    ''' </summary>
    Private Function IContainerObjeto_Exclui(parWhere As String, ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.Exclui

        ' **
        ' Excluir registros do Banco de Dados

        Return True

    End Function

    ''' <summary>
    ''' Both service references are dropped; any load or clear after this would hit Nothing, so the
    ''' instance is done.
    ''' </summary>
    Private Sub IContainerObjeto_Finalizar() Implements IContainerObjeto.Finalizar

        Me.glfServicosDB = Nothing
        Me.glfObjetosVinculados = Nothing
    End Sub

    ''' <summary>
    ''' The caller's database is used here instead of the fixed one in the load methods, and because
    ''' CamposChave gets set, those methods then skip their own setup.
    ''' </summary>
    Private Sub IContainerObjeto_Inicializar(ByRef parDataBase As enuBancoFinanceira) Implements IContainerObjeto.Inicializar

        ' **
        ' Inicilização dos Dados
        Call subInicializarBD(parDataBase)

    End Sub

    ''' <summary>
    ''' Clears the bound controls and the mask, then removes every row from the data container; the
    ''' result is never assigned, so the function returns False.
    ''' </summary>
    Private Function IContainerObjeto_Limpa() As Boolean Implements IContainerObjeto.Limpa

        ' **
        ' Limpa tela para inserir novo Cadastro

        Call subLimpaCamposVinculados()

        Call glfServicosDB.Data.DeleteAll()

    End Function

    ''' <summary>
    ''' False means the base layer never moves focus after a field loses it.
    ''' </summary>
    Private Function IContainerObjeto_LostFocus(ByRef parCampo As String) As Boolean Implements IContainerObjeto.LostFocus

        ' **
        ' Verifica se Retorno e True para posicionar o Foco
        Return False

    End Function

    Private ReadOnly Property IContainerObjeto_ObjetosVinculados As clsObjetosVinculados Implements IContainerObjeto.ObjetosVinculados
        Get
            IContainerObjeto_ObjetosVinculados = Me.glfObjetosVinculados
        End Get
    End Property

    Private ReadOnly Property IContainerObjeto_ServicoDB As clsContainerDB Implements IContainerObjeto.ServicoDB
        Get
            IContainerObjeto_ServicoDB = Me.glfServicosDB
        End Get
    End Property

    Private Function IContainerObjeto_ValidarDados(parCancelarGravacao As Boolean, ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDados

        ' **
        ' Regras de validação Pai antes de Executar Banco de Dados
        Return True

    End Function

    Private Function IContainerObjeto_ValidarDadosExclusao(ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosExclusao

        ' **
        ' Validação antes de Excluir
        Return True

    End Function

End Class
