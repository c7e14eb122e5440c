' Loads expense rows from DESPESA, joined with category, funding source, application code and
' organ rows of the same year, into a container, and exposes the current row through read-only
' properties, with MoveFirst, MoveNext and Index for navigation. The constructors and the
' Inicializa overloads all start from SqlConsulta, append a WHERE clause, clear the container and
' reload it, so the properties only hold data after one of them has run. Other methods work
' straight on the database. They check a process's INSCON occurrence records, follow an expense
' through ViradaAnualProcesso to another year, and look up an expense's management unit.
Imports SULibrary
Imports [AS].Comum
Imports VBLibrary

Public Class clsDespesa

  ''' <summary>
  ''' Holds the rows loaded by Inicializa; its cursor is shared by the navigation members and every
  ''' field property, which all read the current row.
  ''' </summary>
  Private glfDados As New clsContainer

  ''' <summary>
  ''' Loads the single expense whose D.id equals the given value; the value is concatenated into the
  ''' SQL text as it stands.
  ''' </summary>
  Public Sub New(pIdDespesa As Object)
    Inicializa(pIdDespesa)
  End Sub

  ''' <summary>
  ''' Loads by expense code plus year, since codes are only unique within a year.
  ''' </summary>
  Public Sub New(pCdDespesa As Long, pAno As Short)
    Inicializa(pCdDespesa, pAno)
  End Sub

  ''' <summary>
  ''' Leaves the container empty until the public Inicializa is called.
  ''' </summary>
  Public Sub New()
  End Sub

  Public Sub MoveFirst()
    glfDados.MoveFirst()
  End Sub

  Public Sub MoveNext()
    glfDados.MoveNext()
  End Sub

  Public Sub Insert()
    glfDados.Insert()
  End Sub

  Public Sub Delete()
    glfDados.Delete()
  End Sub

  Public ReadOnly Property EOF As Boolean
    Get
      Return glfDados.EOF
    End Get
  End Property

  Public ReadOnly Property Count As Integer
    Get
      Return glfDados.Count
    End Get
  End Property

  ''' <summary>
  ''' Setting Index moves the current row, so every field property then reads from that row.
  ''' </summary>
  Public Property Index As Integer
    Get
      Return glfDados.Index
    End Get
    Set(value As Integer)
      glfDados.Index = value
    End Set
  End Property

  ''' <summary>
  ''' Reads the current row; calling it before rows are loaded depends on how clsContainer handles
  ''' an empty set.
  ''' </summary>
  Public ReadOnly Property dtAno As Short
    Get
      Return glfDados.FieldByName("dtAno").AsInteger
    End Get
  End Property

  Public ReadOnly Property cdDespesa As Integer
    Get
      Return glfDados.FieldByName("cdDespesa").AsInteger
    End Get
  End Property

  Public ReadOnly Property cdOrgaoReduzido As Integer
    Get
      Return glfDados.FieldByName("cdOrgaoReduzido").AsInteger
    End Get
  End Property

  Public ReadOnly Property cdFuncao As Integer
    Get
      Return glfDados.FieldByName("cdFuncao").AsInteger
    End Get
  End Property

  Public ReadOnly Property cdPrograma As Integer
    Get
      Return glfDados.FieldByName("cdPrograma").AsInteger
    End Get
  End Property

  Public ReadOnly Property cdSubPrograma As Integer
    Get
      Return glfDados.FieldByName("cdSubPrograma").AsInteger
    End Get
  End Property

  Public ReadOnly Property cdDestino As Integer
    Get
      Return glfDados.FieldByName("cdDestino").AsInteger
    End Get
  End Property

  Public ReadOnly Property cdProjetoAtividade As Integer
    Get
      Return glfDados.FieldByName("cdProjetoAtividade").AsInteger
    End Get
  End Property

  Public ReadOnly Property cdSubProjetoSubAtividade As Integer
    Get
      Return glfDados.FieldByName("cdSubProjetoSubAtividade").AsInteger
    End Get
  End Property

  Public ReadOnly Property cdFonteRecurso As Integer
    Get
      Return glfDados.FieldByName("cdFonteRecurso").AsInteger
    End Get
  End Property

  Public ReadOnly Property inIncorporacaoPatrimonial As String
    Get
      Return glfDados.FieldByName("inIncorporacaoPatrimonial").AsString
    End Get
  End Property

  Public ReadOnly Property cdUnidadeGestora As Short
    Get
      Return glfDados.FieldByName("cdUnidadeGestora").AsInteger
    End Get
  End Property

  Public ReadOnly Property cdAplicacao As Integer
    Get
      Return glfDados.FieldByName("cdAplicacao").AsInteger
    End Get
  End Property

  Public ReadOnly Property cdCategoriaEconomica As String
    Get
      Return glfDados.FieldByName("cdCategoriaEconomica").AsString
    End Get
  End Property

  Public ReadOnly Property dsCategoriaEconomica As String
    Get
      Return glfDados.FieldByName("dsCategoriaEconomica").AsString
    End Get
  End Property

  Public ReadOnly Property dsDespesa As String
    Get
      Return glfDados.FieldByName("dsCategoriaEconomica").AsString
    End Get
  End Property

  Public ReadOnly Property dsFonteRecurso As String
    Get
      Return glfDados.FieldByName("dsFonteRecurso").AsString
    End Get
  End Property

  Public ReadOnly Property nmAplicacao As String
    Get
      Return glfDados.FieldByName("nmAplicacao").AsString
    End Get
  End Property

  ''' <summary>
  ''' Reads the IdDespesa alias from SqlConsulta rather than ID, because the joined ORGAO row also
  ''' carries an ID column.
  ''' </summary>
  Public ReadOnly Property Id As Integer
    Get
      Return glfDados.FieldByName("IdDespesa").AsInteger
    End Get
  End Property

  ''' <summary>
  ''' Looks the description up again through modLCLIB by code and year instead of reading the joined
  ''' dsCategoriaEconomica column.
  ''' </summary>
  Public ReadOnly Property DescricaoCategoriaEconomica As String
    Get
      Return modLCLIB.ProcuradsCategoriaEconomica(cdCategoriaEconomica, dtAno)
    End Get
  End Property

  ''' <summary>
  ''' Comes from the ID_ORGAO alias, the ID of the ORGAO row matched by year and reduced organ code.
  ''' </summary>
  Public ReadOnly Property ID_Orgao As Integer
    Get
      Return glfDados.FieldByName("ID_ORGAO").AsInteger
    End Get
  End Property

  ''' <summary>
  ''' Uses the current row's cdUnidadeGestora, so rows must be loaded and positioned first.
  ''' </summary>
  Public Function UsuarioPossuiPermissaoUG(pCdUsuario As Integer) As Boolean
    Try
      Dim lSQL As New Text.StringBuilder(String.Empty)
      lSQL.AppendLine("SELECT inPossuiPermissao")
      lSQL.AppendLine("  FROM PERMISSAOUSUARIOxUG")
      lSQL.AppendLine($"WHERE cdUnidadeGestora = {cdUnidadeGestora}")
      lSQL.AppendLine($"  AND cdUsuario = {pCdUsuario}")

      ' The value from supValorSQL is converted to Boolean on return, so 0 reads as False and any
      ' non-zero value as True.
      Return supValorSQL(lSQL.ToString(), 0, glbDataBaseODBC, "inPossuiPermissao", 0)
    Catch ex As Exception
      ' Any exception is reported through supTrataErro, and the method then answers False, so a
      ' failed lookup counts as no permission.
      Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)
      Return False
    End Try
  End Function

  Public ReadOnly Property ComposicaoDespesa As String
    Get
      ' Produces organ name and category description joined by " - ", both looked up for the
      ' current row's year.
      Return modOrgao.ProcuraNmOrgao(cdOrgaoReduzido, dtAno) & " - " & modLCLIB.ProcuradsCategoriaEconomica(cdCategoriaEconomica, dtAno)
    End Get
  End Property

  ''' <summary>
  ''' Private overload with the code first; the public overload below takes the year first, so
  ''' argument types and order choose which one runs.
  ''' </summary>
  Private Sub Inicializa(pCdDespesa As Long, pAno As Short)
    Dim lSqlStr As String

    lSqlStr = SqlConsulta()

    lSqlStr = lSqlStr & " WHERE D.cdDespesa = " & pCdDespesa & " AND D.dtAno = " & pAno
    ' Clearing first keeps rows from an earlier load from mixing with the new result.
    glfDados.DeleteAll()
    glfDados.LoadFromSQL(lSqlStr, Nothing, 0, False)
  End Sub

  Private Sub Inicializa(pIdDespesa As Object)
    Dim lSqlStr As String

    lSqlStr = SqlConsulta()

    lSqlStr &= " WHERE D.id = " & pIdDespesa
    glfDados.DeleteAll()
    glfDados.LoadFromSQL(lSqlStr, Nothing, 0, False)
  End Sub

  ''' <summary>
  ''' Returns the shared SELECT with no WHERE, so every caller appends one starting with " WHERE".
  ''' Every lookup table is joined on dtAno as well as its code. The INNER joins to
  ''' CATEGORIAECONOMICA and ORGAO drop expenses with no matching category or organ for that year.
  ''' The LEFT joins leave dsFonteRecurso and nmAplicacao null when no source or application row
  ''' matches.
  ''' </summary>
  Private Function SqlConsulta() As String
    SqlConsulta = "         SELECT D.* " &
                  "     , D.ID AS IdDespesa" &
                  "     , C.dsCategoriaEconomica " &
                  "     , F.dsFonteRecurso " &
                  "     , A.nmAplicacao " &
                  "     , O.ID AS ID_ORGAO" &
                  "   FROM DESPESA D " &
                  "  INNER JOIN CATEGORIAECONOMICA C ON C.dtAno = D.dtAno " &
                  "                                 AND C.cdCategoriaEconomica = D.cdCategoriaEconomica " &
                  "   LEFT JOIN FONTERECURSO F ON F.dtAno = D.dtAno " &
                  "                           AND F.cdFonteRecurso = D.cdFonteRecurso " &
                  "   LEFT JOIN CODIGOAPLICACAO A ON A.dtAno = D.dtAno " &
                  "                              AND A.cdAplicacao = D.cdAplicacao " &
                  "   INNER JOIN ORGAO O ON(O.dtAno = D.dtAno" &
                  "                     AND O.cdOrgaoReduzido = D.cdOrgaoReduzido)"

  End Function

  ''' <summary>
  ''' Public reload by year and code, with the same effect as the (Long, Short) constructor but with
  ''' the year first.
  ''' </summary>
  Public Sub Inicializa(parExercicio As Short, parcdDespesa As Integer)
    Dim lSqlStr As String

    lSqlStr = SqlConsulta()
    lSqlStr = lSqlStr & " WHERE D.dtAno = " & parExercicio
    lSqlStr = lSqlStr & "   AND D.cdDespesa = " & parcdDespesa

    glfDados.DeleteAll()
    glfDados.LoadFromSQL(lSqlStr, Nothing, 0, False)
  End Sub

  ''' <summary>
  ''' OrElse short-circuits, so the second query runs only when the first finds no rows. With
  ''' parValidaDespesa False only process, occurrence code and year filter the rows, and the
  ''' optional codes are ignored.
  ''' </summary>
  Public Function HouveManutencaoDespesaAposHomologacao(parIdProcesso As Integer, parAnoExercicio As Short,
                                                        parValidaDespesa As Boolean,
                                                        Optional parCdDespesa As Integer = 0, Optional parCdFonteRecurso As Integer = 0,
                                                        Optional parCdAplicacao As Integer = 0) As Boolean
    Return VerificaDespesaAdicionadaDepoisHomologacao(parIdProcesso, parAnoExercicio, parValidaDespesa,
                                                      parCdDespesa, parCdFonteRecurso, parCdAplicacao) OrElse
        HouveRateioDespesaDepoisHomologacao(parIdProcesso, parAnoExercicio, parValidaDespesa,
                                            parCdDespesa, parCdFonteRecurso, parCdAplicacao)
  End Function

  ''' <summary>
  ''' Counts INSCON_DESPESA rows of the process whose occurrence has codigo 2 in the given year;
  ''' when validating, the expense code, funding source code and application code must match too.
  ''' </summary>
  Private Function VerificaDespesaAdicionadaDepoisHomologacao(parIdProcesso As Integer, parAnoExercicio As Short,
                                                              parValidaDespesa As Boolean,
                                                              Optional parCdDespesa As Integer = 0, Optional parCdFonteRecurso As Integer = 0,
                                                              Optional parCdAplicacao As Integer = 0) As Boolean
    ' No Catch here, so query errors reach the caller, while Finally still closes the query.
    Dim lClsQuery As New clsQuery("", Nothing)

    Try
      With lClsQuery
        .Append("SELECT DESPESA.cdDespesa")
        .Append("  FROM INSCON_DESPESA")
        .Append(" INNER JOIN INSCON_DESPESA_OCORRENCIA  ON INSCON_DESPESA_OCORRENCIA.ID_INSCON_DESPESA = INSCON_DESPESA.id")
        .Append(" INNER JOIN INSCON_OCORRENCIA ON INSCON_OCORRENCIA.ID =  INSCON_DESPESA_OCORRENCIA.ID_INSCON_OCORRENCIA")
        .Append(" INNER JOIN DESPESA ON DESPESA.ID = INSCON_DESPESA.ID_DESPESA")
        .Append(" INNER JOIN FONTERECURSO FR ON INSCON_DESPESA.ID_FONTERECURSO = FR.ID ")
        .Append(" INNER JOIN CODIGOAPLICACAO CA ON CA.ID = INSCON_DESPESA.ID_CODIGOAPLICACAO ")
        ' Verifica se existe processo com inconsistencia de "Despesa Adicionada Posterior à Homologação"
        .Append(String.Format("WHERE ID_PROCESSOLICITATORIO = {0} ", parIdProcesso))
        .Append(String.Format("  AND INSCON_OCORRENCIA.codigo = {0}", 2S))
        .Append(String.Format("  AND DESPESA.dtAno = {0}", parAnoExercicio))

        If parValidaDespesa Then
          .Append(String.Format("  AND DESPESA.cdDespesa = {0}", parCdDespesa))
          ' FONTERECURSO and CODIGOAPLICACAO are keyed by year and code, so the year is filtered
          ' too to pin the single row that the ID join matched.
          .Append(String.Format("  AND FR.dtAno = {0}", parAnoExercicio))
          .Append(String.Format("  AND FR.cdFonteRecurso = {0}", parCdFonteRecurso))
          .Append(String.Format("  AND CA.dtAno = {0}", parAnoExercicio))
          .Append(String.Format("  AND CA.cdAplicacao = {0}", parCdAplicacao))
        End If
      End With
      lClsQuery.Open("", -1)

      Return lClsQuery.RecordCount > 0

    Finally
      lClsQuery.Close()
    End Try
  End Function

  ''' <summary>
  ''' Same shape as the previous check, but it starts from item-level occurrences in
  ''' INSCON_ITEM_DESPESA_OCORRENCIA and looks for codigo 7.
  ''' </summary>
  Private Function HouveRateioDespesaDepoisHomologacao(parIdProcesso As Integer, parAnoExercicio As Short,
                                                       parValidaDespesa As Boolean,
                                                       Optional parCdDespesa As Integer = 0, Optional parCdFonteRecurso As Integer = 0,
                                                       Optional parCdAplicacao As Integer = 0) As Boolean
    Dim lClsQuery As New clsQuery("", Nothing)

    Try
      With lClsQuery
        .Append(" SELECT IC_IDO.ID ")
        .Append(" FROM INSCON_ITEM_DESPESA_OCORRENCIA IC_IDO ")
        .Append(" INNER JOIN INSCON_ITEM_DESPESA IC_ID ON(IC_ID.ID = IC_IDO.ID_INSCON_ITEM_DESPESA) ")
        .Append(" INNER JOIN INSCON_DESPESA IC_D ON(IC_D.ID = IC_ID.ID_INSCON_DESPESA) ")
        .Append(" INNER JOIN DESPESA DE ON(DE.ID = IC_D.ID_DESPESA) ")
        .Append(" INNER JOIN FONTERECURSO FR ON(IC_D.ID_FONTERECURSO = FR.ID) ")
        .Append(" INNER JOIN CODIGOAPLICACAO CA ON(CA.ID = IC_D.ID_CODIGOAPLICACAO) ")
        .Append(" INNER JOIN INSCON_OCORRENCIA IC_O ON(IC_O.ID = IC_IDO.ID_INSCON_OCORRENCIA) ")
        .Append(String.Format("WHERE IC_D.ID_PROCESSOLICITATORIO = {0} ", parIdProcesso))
        .Append(String.Format("  AND IC_O.CODIGO = {0}", 7S))
        .Append(String.Format("  AND DE.dtAno = {0}", parAnoExercicio))

        If parValidaDespesa Then
          .Append(String.Format("  AND DE.cdDespesa = {0}", parCdDespesa))
          .Append(String.Format("  AND FR.dtAno = {0}", parAnoExercicio))
          .Append(String.Format("  AND FR.cdFonteRecurso = {0}", parCdFonteRecurso))
          .Append(String.Format("  AND CA.dtAno = {0}", parAnoExercicio))
          .Append(String.Format("  AND CA.cdAplicacao = {0}", parCdAplicacao))
        End If
      End With
      lClsQuery.Open("", -1)

      Return lClsQuery.RecordCount > 0

    Finally
      ' Runs on success and on error alike, so the query is closed before any exception leaves the
      ' method.
      lClsQuery.Close()
    End Try
  End Function

  ''' <param name="pardtAnoExercicioAnterior">Despesa Ano Anterior</param>
  ''' <param name="parcdDespesaAnterior">Despesa Anterior</param>
  ''' <param name="parcdFonteRecursoAnterior">Despesa Fonte Recurso Anterior</param>
  ''' <param name="parcdAplicacaoAnterior">Despesa Aplicação Anterior</param>
  ''' <param name="pardtAnoExercicioNovo">Despesa Ano Novo</param>
  ''' <param name="parcdDespesaNova">Despesa Nova</param>
  ''' <param name="parcdFonteRecursoNova">Despesa Fonte Recurso Nova</param>
  ''' <param name="parcdAplicacaoNova">Despesa Aplicação Nova</param>
  Public Function EhMesmaDespesa(pardtAnoProcesso As Short, parcdTipoProcesso As Short, parNrProcesso As Integer,
                                 pardtAnoExercicioAnterior As Short, parcdDespesaAnterior As Integer, parcdFonteRecursoAnterior As Integer, parcdAplicacaoAnterior As Integer,
                                 pardtAnoExercicioNovo As Short, parcdDespesaNova As Integer, parcdFonteRecursoNova As Integer, parcdAplicacaoNova As Integer) As Boolean
    ' Decides whether two year-specific expense triples (code, funding source, application) are
    ' one expense. It compares them directly when the years match. Otherwise it follows the older
    ' triple forward through ViradaAnualProcesso to the newer year.
    Dim lClsProcessoLicitatorio As clsProcessoLicitatorio
    Dim lTmpAno As Integer
    Dim lTmpDespesa As Integer
    Dim lTmpFonte As Integer
    Dim lTmpAplicacao As Integer
    Dim lListaDespesasPosteriores As clsContainer

    lClsProcessoLicitatorio = New clsProcessoLicitatorio


    Try
      ' A process that cannot be loaded gives False; a registro de preço process short-circuits to
      ' True.
      If Not lClsProcessoLicitatorio.InicializaContainer(pardtAnoProcesso, parNrProcesso, parcdTipoProcesso, True) Then Return False

      ' Para registro de preço, os processos de re-ratificação sempre tem novo número
      If lClsProcessoLicitatorio.IsRegistroPreco Then Return True

      ' Possui o mesmo Ano de Exercicio
      If pardtAnoExercicioAnterior = pardtAnoExercicioNovo Then
        ' And (not AndAlso) evaluates all three comparisons; all must be equal for True.
        Return (parcdDespesaAnterior = parcdDespesaNova) And (parcdFonteRecursoAnterior = parcdFonteRecursoNova) And (parcdAplicacaoAnterior = parcdAplicacaoNova)
      End If

      ' Swaps the pairs so the Anterior values always hold the earlier year. Example: Anterior
      ' 2023 and Novo 2021 become a search that starts in 2021 and stops at 2023. The parameters
      ' are ByVal, so the caller's values are untouched.
      If (pardtAnoExercicioAnterior > pardtAnoExercicioNovo) Then
        lTmpAno = pardtAnoExercicioAnterior
        lTmpDespesa = parcdDespesaAnterior
        lTmpFonte = parcdFonteRecursoAnterior
        lTmpAplicacao = parcdAplicacaoAnterior

        pardtAnoExercicioAnterior = pardtAnoExercicioNovo
        parcdDespesaAnterior = parcdDespesaNova
        parcdFonteRecursoAnterior = parcdFonteRecursoNova
        parcdAplicacaoAnterior = parcdAplicacaoNova

        pardtAnoExercicioNovo = lTmpAno
        parcdDespesaNova = lTmpDespesa
        parcdFonteRecursoNova = lTmpFonte
        parcdAplicacaoNova = lTmpAplicacao
      End If

      ' A one-row seed list with the earlier triple; subBuscaDespesaPosterior replaces or extends
      ' it with the successor triples year by year.
      lListaDespesasPosteriores = New clsContainer
      With lListaDespesasPosteriores
        .AddField("dtAnoExercicio", enuContainerDataType.cEnumInteger)
        .AddField("cdDespesa", enuContainerDataType.cEnumInteger)
        .AddField("cdFonteRecurso", enuContainerDataType.cEnumInteger)
        .AddField("cdAplicacao", enuContainerDataType.cEnumInteger)

        .Insert()
        .FieldByName("dtAnoExercicio").AsInteger = pardtAnoExercicioAnterior
        .FieldByName("cdDespesa").AsInteger = parcdDespesaAnterior
        .FieldByName("cdFonteRecurso").AsInteger = parcdFonteRecursoAnterior
        .FieldByName("cdAplicacao").AsInteger = parcdAplicacaoAnterior

        subBuscaDespesaPosterior(pardtAnoProcesso, parcdTipoProcesso, parNrProcesso, pardtAnoExercicioNovo, lListaDespesasPosteriores)

        ' Matches only code, funding source and application, not the year, among the rows the
        ' chain search left in the list. Example: seed 2020/10/1/100 mapped to 2021/12/1/100, then
        ' to 2022/15/1/100, gives True when the new triple is 15/1/100.
        Return .LocateWhere("cdDespesa = " & parcdDespesaNova & " AND cdFonteRecurso = " & parcdFonteRecursoNova &
                            " AND cdAplicacao = " & parcdAplicacaoNova, True)
      End With

    Catch ex As Exception
      ' Re-raises with the original error number and description but names this method as the
      ' source.
      Err.Raise(Err.Number, "EhMesmaDespesa", Err.Description, Err.HelpFile, Err.HelpContext)
      Return False

    Finally
      lClsProcessoLicitatorio = Nothing
    End Try
  End Function

  ''' <summary>
  ''' Recursive step: finds, for the process, every ViradaAnualProcesso row whose "Anterior" columns
  ''' match any triple in the list, loads their "Nova" columns into the same list and repeats until
  ''' the target year is reached.
  ''' </summary>
  Private Sub subBuscaDespesaPosterior(pardtAnoProcesso As Short, parcdTipoProcesso As Short, parNrProcesso As Integer,
                                       pardtAnoExercicioBusca As Short, parListaDespesas As clsContainer)
    Dim lCondicaoStr As String
    Dim lRecSet As DAORecordset
    Dim lAchou As Boolean
    Dim lSqlStr As String = ""

    Try
      ' An empty list would produce an empty OR condition, so the search stops here.
      If parListaDespesas.Count = 0 Then Exit Sub

      lSqlStr = Nothing
      lCondicaoStr = Nothing

      parListaDespesas.MoveFirst()
      Do Until parListaDespesas.EOF
        ' In VB a Nothing string compares equal to String.Empty, so the first triple gets no
        ' leading " OR " and later ones do.
        If lCondicaoStr <> String.Empty Then lCondicaoStr &= " OR "
        lCondicaoStr &= " (dtAnoExercicioAnterior = " & parListaDespesas.FieldByName("dtAnoExercicio").AsInteger
        lCondicaoStr &= "  AND cdDespesaAnterior = " & parListaDespesas.FieldByName("cdDespesa").AsInteger
        lCondicaoStr &= "  AND cdFonteAnterior = " & parListaDespesas.FieldByName("cdFonteRecurso").AsInteger
        lCondicaoStr &= "  AND cdAplicacaoAnterior = " & parListaDespesas.FieldByName("cdAplicacao").AsInteger
        lCondicaoStr &= " )"

        parListaDespesas.MoveNext()
      Loop

      lAchou = False
      ' If the query cannot run, the method exits and the list keeps its current rows, so the
      ' caller's final search runs on them.
      If Not supConsultaSQL(
            lSqlStr &
            "SELECT DISTINCT dtAnoExercicioNovo AS dtAnoExercicio" &
            "     , cdDespesaNova AS cdDespesa" &
            "     , cdFonteNova AS cdFonteRecurso" &
            "     , cdAplicacaoNova AS cdAplicacao" &
            "  FROM ViradaAnualProcesso" &
            " WHERE dtAnoProcesso = " & pardtAnoProcesso &
            "   AND cdTipoProcesso = " & parcdTipoProcesso &
            "   AND nrProcesso = " & parNrProcesso &
            "   AND (" & lCondicaoStr & ")",
             0, glbDataBaseODBC, lRecSet) Then Exit Sub

      If Not lRecSet.EOF Then
        ' Load only when rows came back; with none the list is left alone and the recursion ends.
        parListaDespesas.LoadFromRecordset(lRecSet, False)
        lAchou = True
      End If

      lRecSet.Close()

      If lAchou Then
        parListaDespesas.MoveFirst()
        ' Uses the first row's year after loading; while it is still below the target year, the
        ' lookup repeats from the list's current triples. Example: target 2022, found 2021, so one
        ' more step runs.
        If parListaDespesas.FieldByName("dtAnoExercicio").AsInteger < pardtAnoExercicioBusca Then
          subBuscaDespesaPosterior(pardtAnoProcesso, parcdTipoProcesso, parNrProcesso, pardtAnoExercicioBusca, parListaDespesas)
        End If
      End If
    Catch ex As Exception
      Err.Raise(Err.Number, "subBuscaDespesaPosterior", Err.Description, Err.HelpFile, Err.HelpContext)
    End Try
  End Sub

  ''' <param name="parcdDespesa">Código de despesa a ser pesquisado</param>
  Public Shared Function funRetornaUGDespesa(parDtAnoDespesa As Short, parcdDespesa As Integer) As Short
    Dim lRecSet As DAORecordset
    Dim lRetorno As Short = -1
    funRetornaUGDespesa = -1

    Try
      If Not clsSQL.ConsultaSqlPadrao("SELECT cdUnidadeGestora FROM DESPESA " &
                                      " WHERE dtAno = " & parDtAnoDespesa &
                                      " AND cdDespesa = " & parcdDespesa, lRecSet, 0) Then Exit Function

      ' Only the first row is read, and the column value is narrowed to Short when assigned.
      If Not lRecSet.EOF Then lRetorno = lRecSet("cdUnidadeGestora").Value
      lRecSet.Close()

      Return lRetorno

    Catch ex As Exception
      ' Errors are re-raised with this function named as their source, so a failure surfaces as an
      ' exception instead of -1.
      Err.Raise(Err.Number, "funRetornaUGDespesa", Err.Description, Err.HelpFile, Err.HelpContext)
    End Try
  End Function
End Class
