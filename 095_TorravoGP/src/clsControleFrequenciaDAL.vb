' Builds a per-run work table of employees for a competence month, fills it with readable status
' text, and records each employee's verification status in CONTROLE_FREQUENCIA.
' Insert_Tabela_Temporaria, or its Teste variant, loads the work table from Funcionario,
' FichaFinanceiraHeader and Pessoa, then passes control to Update_Tabela_Temporaria. That method
' flags occurrences and stored status, deletes rows by the caller's filters and, on a full load,
' runs the Update_Tabela_GPWork_* methods that fill the descriptive columns. Grava and Exclui
' write or remove CONTROLE_FREQUENCIA rows and log an audit line, while CriaEstrutura creates the
' four control tables inside one transaction. Errors from reads, writes and schema creation go
' into glfErro for TemErro and ObtemErro; the enrichment statements do not check their results.
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Holds no state except the last error text. Obtem, ObtemListaDadosTabelaTemporaria,
''' ObtemDadosPorMatricula, Grava and Exclui clear it at the start. CriaEstrutura and its helpers
''' only set it, so a message left by an earlier call stays visible after them.
''' </summary>
Friend Class clsControleFrequenciaDAL

  ''' <summary>
  ''' Empty string means no error. Otherwise it holds the Err number and message joined by " - "
  ''' (Grava's lookup failure joins them with a plain space).
  ''' </summary>
  Private glfErro As String = ""

  ''' <summary>
  ''' Reports on whichever method last cleared or set glfErro, so call it right after the method
  ''' whose outcome matters.
  ''' </summary>
  Public Function TemErro() As Boolean
    If glfErro <> "" Then
      TemErro = True
    Else
      TemErro = False
    End If
  End Function

  Public Function ObtemErro() As String
    ObtemErro = glfErro

  End Function

  ''' <summary>
  ''' Loads the CONTROLE_FREQUENCIA rows for one registration, contract and competence date from the
  ''' company database. When the table came from Controle_de_Frequencia, its unique index on those
  ''' three columns allows at most one row. If the load fails, glfErro is set and the function
  ''' returns Nothing, so callers have to check TemErro before using the container.
  ''' </summary>
  Public Function Obtem(ByVal parCdMatricula As Double, parSqContrato As Int16, ByVal parCompetencia As String) As SULibrary.clsContainer

    Dim dbQry As New SULibrary.clsContainer
    Dim lpSQL As String

    lpSQL = "SELECT * FROM CONTROLE_FREQUENCIA "
    glfErro = ""
    lpSQL = lpSQL & " WHERE CD_MATRICULA = " & parCdMatricula
    lpSQL = lpSQL & " AND SQ_CONTRATO = " & parSqContrato
    ' The competence string is reformatted as mm/dd/yyyy between # delimiters, the same date form
    ' used by every query in this class. The stored value must therefore match the exact date held
    ' in DT_COMPETENCIA, time part included.
    lpSQL = lpSQL & " AND DT_COMPETENCIA = #" & VB6Methods.Format6(parCompetencia, "mm/dd/yyyy", 0, 0) & "#"

    ' Err is read right after LoadFromSQL returns False, so the message describes that failure.
    ' Exit Function runs before Obtem is assigned, which leaves the return value at Nothing.
    If dbQry.LoadFromSQL(lpSQL, glbDatabaseEmpresaODBC, 0, False) = False Then
      glfErro = Err.Number & " - " & ErrorToString()
      Exit Function
    End If

    Obtem = dbQry

  End Function

  ''' <summary>
  ''' Returns every row of the named work table through the work-database connection. Rows are
  ''' sorted by person name, then registration, then contract. The table name is concatenated
  ''' straight into the SQL, so it must be a plain existing table name.
  ''' </summary>
  Public Function ObtemListaDadosTabelaTemporaria(parTabela As String) As SULibrary.clsContainer

    Dim dbQry As New SULibrary.clsContainer
    Dim lpSQL As String

    lpSQL = "SELECT * FROM " & parTabela & " ORDER BY nmPessoa, CD_MATRICULA, SQ_CONTRATO"
    glfErro = ""

    If dbQry.LoadFromSQL(lpSQL, glbDataBaseWorkODBC, 0, False) = False Then
      glfErro = Err.Number & " - " & ErrorToString()
      Exit Function
    End If

    ObtemListaDadosTabelaTemporaria = dbQry

  End Function

  ''' <summary>
  ''' Returns the work-table rows for one registration and contract. Val turns the text into a
  ''' number, so "00123" becomes 123 and non-numeric text becomes 0.
  ''' </summary>
  Public Function ObtemDadosPorMatricula(parTabela As String, ByVal parCdMatricula As String, parSqContrato As Int16) As SULibrary.clsContainer

    Dim dbQry As New SULibrary.clsContainer
    Dim lpSQL As String

    lpSQL = "SELECT * FROM " & parTabela

    glfErro = ""
    lpSQL = lpSQL & " WHERE CD_MATRICULA = " & Val(parCdMatricula)
    lpSQL = lpSQL & " AND SQ_CONTRATO = " & parSqContrato

    If dbQry.LoadFromSQL(lpSQL, glbDataBaseWorkODBC, 0, False) = False Then
      glfErro = Err.Number & " - " & ErrorToString()
      Exit Function
    End If

    ObtemDadosPorMatricula = dbQry

  End Function

  ''' <summary>
  ''' Recreates the work table with the fixed layout that Insert_Tabela_Temporaria and the
  ''' Update_Tabela_GPWork_* statements expect. The table is dropped first and the drop outcome is
  ''' not checked, so a table that does not yet exist does not stop creation. The Boolean returned
  ''' comes only from the CREATE statement.
  ''' </summary>
  Public Function CriaTabela(parTabela As String) As Boolean

    Dim lpOK As Boolean

    lpOK = False

    'Excluindo a tabela antes de cria-la
    Call Drop_Tabela_GPWork(parTabela)

    ' The table is created through the work connection, and the other methods in this class reach
    ' it from the company connection through the NomeDatabaseGPWork.DBO prefix. Renaming or
    ' resizing a column here means changing every UPDATE that writes it, for example
    ' SituacaoMotivoAfastamento or InformacoesFaltas.
    lpOK = supExecutaSQL("Create Table " & parTabela _
                         & " (" _
                         & " CD_MATRICULA integer," _
                         & " SQ_CONTRATO smallint," _
                         & " nmPessoa varchar(100)," _
                         & " DT_ADMISSAO datetime," _
                         & " DT_RESCISAO datetime," _
                         & " cdDesligamento integer," _
                         & " inSituacaoFuncional smallint, " _
                         & " CD_LOCAL integer, " _
                         & " CD_LOTACAO varchar(50), " _
                         & " NM_LOTACAO varchar(100), " _
                         & " nmCargo varchar(60)," _
                         & " SituacaoFuncional varchar(400)," _
                         & " DtNascimento datetime, " _
                         & " Jornada varchar(50)," _
                         & " Flex varchar(20)," _
                         & " CD_ESCALATRABALHO integer," _
                         & " ControleOcorrencia smallint," _
                         & " IN_StatusFrequencia smallint, " _
                         & " DT_COMPETENCIA datetime, " _
                         & " CD_Cargo integer, " _
                         & " InformacoesAfast varchar(100), " _
                         & " InformacoesFaltas varchar(100), " _
                         & " SituacaoMotivoAfastamento varchar(100), " _
                         & " SituacaoPeriodoConcessao varchar(100), " _
                         & " SituacaoDesligamento varchar(100), " _
                         & " CausaDesligamento varchar(100), " _
                         & " SituacaoCedencia varchar(100), " _
                         & " InformacoesDescAfast varchar(100) " _
                         & " )", 0, glbDataBaseWorkODBC)

    CriaTabela = lpOK

  End Function

  ''' <summary>
  ''' Refills an existing work table with one row per selected employee contract, then runs the full
  ''' Update_Tabela_Temporaria pass. Rows are deleted rather than the table dropped, so CriaTabela
  ''' must have created the table first. Returns True only when the INSERT…SELECT succeeds; the
  ''' Update pass's own outcome does not affect the result.
  ''' </summary>
  Public Function Insert_Tabela_Temporaria(parTabela As String, parcdEmpresa As Int16, parSomenteMatriculacomlancamento As Boolean, _
                                        parSomenteRegistroNaoVerificado As Boolean, parTipoOcorrencia As Int16, parCompetencia As String, dadosSelecaoFuncionario As Seleciona) As Boolean

    Dim lpSQL As String = ""
    ' Holds the name of the employee source table that funSQLSelecao and the substitution step
    ' work against. It stays "Funcionario" unless a snapshot table is built.
    Dim lpTabela As Object

    lpTabela = "Funcionario"

    ' A snapshot employee table is built when the selection month differs from glbDtRef's month,
    ' or when the cedência or função options are on. It is named "Work" plus a six-digit formatted
    ' Timer6 value, and the query text is later redirected to it at the substitution step.
    If VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or _
       dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
      lpTabela = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
      Call subTabWorkFuncionarioCriacao(lpTabela, dadosSelecaoFuncionario, False, False, False)
    End If

    ' Starts as False so that a failed insert is reported as failure even though the Update pass
    ' is skipped.
    Insert_Tabela_Temporaria = False

    ' An empty clause deletes every row, which clears data from any previous run while keeping the
    ' layout from CriaTabela.
    Delete_Tabela_GPWork(parTabela, "")

    lpSQL = " insert into " & NomeDatabaseGPWork & ".DBO." & parTabela
    lpSQL = lpSQL & " (CD_MATRICULA, "
    lpSQL = lpSQL & " SQ_CONTRATO, "
    lpSQL = lpSQL & " nmPessoa, "
    lpSQL = lpSQL & " DT_ADMISSAO, "
    lpSQL = lpSQL & " inSituacaoFuncional, "
    lpSQL = lpSQL & " DT_RESCISAO, "
    lpSQL = lpSQL & " cdDesligamento, "
    lpSQL = lpSQL & " CD_LOCAL, "
    lpSQL = lpSQL & " DtNascimento, "
    lpSQL = lpSQL & " CD_ESCALATRABALHO, "
    lpSQL = lpSQL & " ControleOcorrencia, "
    lpSQL = lpSQL & " IN_StatusFrequencia, "
    lpSQL = lpSQL & " DT_COMPETENCIA, "
    lpSQL = lpSQL & " CD_CARGO "
    lpSQL = lpSQL & " ) "
    ' ControleOcorrencia and IN_StatusFrequencia are inserted as 0 and then set by
    ' Update_Tabela_Temporaria. Columns not listed here, such as the Situacao* and Informacoes*
    ' columns, start as NULL. The situation logic depends on that NULL starting value.
    lpSQL = lpSQL & " select  fh.cdMatricula, fh.sqContrato, Pessoa.nmpessoa, Funcionario.dtAdmissao, Funcionario.inSituacaoFuncional, "
    lpSQL = lpSQL & "         Funcionario.dtrescisao , Funcionario.cdDesligamento, Funcionario.CDLOCAL, Pessoa.DtNascimento, "
    lpSQL = lpSQL & "         Funcionario.cdescalatrabalho, 0, 0, FH.DTCOMPETENCIA, Funcionario.cdcargo"
    lpSQL = lpSQL & "   From Funcionario"
    lpSQL = lpSQL & "   inner join FichaFinanceiraHeader FH on Funcionario.cdmatricula = fh.cdmatricula and Funcionario.sqcontrato = fh.sqcontrato"
    lpSQL = lpSQL & "   inner join Pessoa on Pessoa.cdpessoa = Funcionario.cdpessoa"
    ' Only headers with tpRegistro = 0 qualify. For each contract, it takes the header with the
    ' latest competence on or before dtDe. For example, if a contract has headers for months 1, 2
    ' and 4 and dtDe falls in month 3, the month 2 header is used, and its date becomes
    ' DT_COMPETENCIA.
    lpSQL = lpSQL & " Where fh.tpRegistro = 0 and ("
    lpSQL = lpSQL & "       fh.dtcompetencia = (select max(FFH.dtcompetencia) FROM FichaFinanceiraHeader FFH "
    lpSQL = lpSQL & "                                                         WHERE Funcionario.cdmatricula = Ffh.cdmatricula and Funcionario.sqcontrato = FFH.sqcontrato"
    lpSQL = lpSQL & "                                                           AND FFH.dtcompetencia <= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#))"

    ' With inDemitidosMes, contracts rescinded on or after dtDe are kept as well as active ones.
    ' Without it, only contracts with no rescission date remain.
    If dadosSelecaoFuncionario.inDemitidosMes Then
      lpSQL = lpSQL & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#) "
    Else
      lpSQL = lpSQL & " And (Funcionario.dtRescisao is null)"
    End If

    ' funSQLSelecao adds the caller's remaining filters, written against lpTabela.
    lpSQL = lpSQL & funSQLSelecao(lpTabela, dadosSelecaoFuncionario)

    lpSQL = lpSQL & " ORDER BY "

    ' Option "A" sorts by person name first. Any other value sorts by registration and contract
    ' only.
    If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
      lpSQL = lpSQL & " Pessoa.nmFuncionario, Funcionario.CdMatricula, Funcionario.SqContrato "
    Else
      lpSQL = lpSQL & " Funcionario.CdMatricula, Funcionario.SqContrato "
    End If

    ' When a snapshot table was built, subTabWorkFuncionarioSubstituicao rewrites the query text
    ' so that it reads from that table instead of Funcionario.
    If lpTabela <> "Funcionario" Then
      lpSQL = subTabWorkFuncionarioSubstituicao(lpTabela, lpSQL)
    End If

    ' The Update pass runs without a registration argument, so it takes the full-load branch that
    ' also fills the descriptive columns.
    If supExecutaSQL(lpSQL, 128, glbDatabaseEmpresaODBC) Then
      Call Update_Tabela_Temporaria(parTabela, parSomenteMatriculacomlancamento, parSomenteRegistroNaoVerificado, _
                                    parTipoOcorrencia, parCompetencia, dadosSelecaoFuncionario)
      Insert_Tabela_Temporaria = True
    End If

  End Function

  ''' <summary>
  ''' Same selection flow as Insert_Tabela_Temporaria, but the work table is rebuilt with SELECT
  ''' INTO. Its columns therefore come from this SELECT list and not from CriaTabela: it adds
  ''' CD_PESSOA and CD_ESCALA and leaves out several columns that CriaTabela defines.
  ''' </summary>
  Public Function Insert_Tabela_Temporaria_Teste(parTabela As String, parcdEmpresa As Int16, parSomenteMatriculacomlancamento As Boolean, _
                                        parSomenteRegistroNaoVerificado As Boolean, parTipoOcorrencia As Int16, parCompetencia As String, dadosSelecaoFuncionario As Seleciona) As Boolean

    Dim lpSQL As String = ""
    Dim lpTabela As Object

    lpTabela = "Funcionario"

    If VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or _
       dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
      lpTabela = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
      Call subTabWorkFuncionarioCriacao(lpTabela, dadosSelecaoFuncionario, False, False, False)
    End If

    Insert_Tabela_Temporaria_Teste = False

    ' SELECT INTO needs the target table to not exist, so the table is dropped here instead of
    ' emptied.
    Drop_Tabela_GPWork(parTabela)

    lpSQL = " Select "
    lpSQL = lpSQL & "  FH.CDMATRICULA as CD_MATRICULA"
    lpSQL = lpSQL & " ,FH.SQCONTRATO as SQ_CONTRATO"
    ' The CAST expressions fix the type and width of columns that start empty or NULL, because
    ' SELECT INTO takes each column's definition from its expression.
    lpSQL = lpSQL & " ,CAST('' AS VarChar(50)) as NMPESSOA "
    lpSQL = lpSQL & " ,Funcionario.DTADMISSAO as DT_ADMISSAO"
    lpSQL = lpSQL & " ,CAST(NULL AS DATETIME) as DTNASCIMENTO"
    lpSQL = lpSQL & " ,CAST('' AS VarChar(50)) as NMCARGO"
    lpSQL = lpSQL & " ,CAST('' AS VarChar(30)) as SITUACAOFUNCIONAL"
    lpSQL = lpSQL & " ,CAST('' AS VarChar(30)) as JORNADA"
    lpSQL = lpSQL & " ,0 as CONTROLEOCORRENCIA"
    lpSQL = lpSQL & " ,0 as IN_STATUSFREQUENCIA"
    lpSQL = lpSQL & " ,FH.DTCOMPETENCIA as DT_COMPETENCIA"
    lpSQL = lpSQL & " ,Funcionario.cdCargo as CD_CARGO"
    lpSQL = lpSQL & " ,Funcionario.CDPESSOA as CD_PESSOA"
    lpSQL = lpSQL & " ,Funcionario.cdescalatrabalho as CD_ESCALA"
    lpSQL = lpSQL & " INTO " & NomeDatabaseGPWork & ".DBO." & parTabela
    lpSQL = lpSQL & "   From Funcionario"
    lpSQL = lpSQL & "   inner join FichaFinanceiraHeader FH on Funcionario.cdmatricula = fh.cdmatricula and Funcionario.sqcontrato = fh.sqcontrato"
    ' Matches the header whose competence equals dtDe exactly, with no tpRegistro filter.
    ' Insert_Tabela_Temporaria instead uses the latest header on or before dtDe.
    lpSQL = lpSQL & " Where fh.dtcompetencia = #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"

    If Not dadosSelecaoFuncionario.inDemitidosMes Then
      ' The cutoff is dtAte plus one month minus one day. When dtAte is the first day of a 31-day
      ' month, that gives day 31 of the same month, so contracts rescinded within dtAte's month
      ' are excluded.
      lpSQL = lpSQL & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #" & VB6Methods.Format6(VB6Support.DateToDouble6(VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0) & "#) "
    End If

    lpSQL = lpSQL & funSQLSelecao(lpTabela, dadosSelecaoFuncionario)

    If lpTabela <> "Funcionario" Then
      lpSQL = subTabWorkFuncionarioSubstituicao(lpTabela, lpSQL)
    End If

    If supExecutaSQL(lpSQL, 0, glbDatabaseEmpresaODBC) Then
      Call Update_Tabela_Temporaria(parTabela, parSomenteMatriculacomlancamento, parSomenteRegistroNaoVerificado, _
                                    parTipoOcorrencia, parCompetencia, dadosSelecaoFuncionario)
      Insert_Tabela_Temporaria_Teste = True
    End If

  End Function

  ''' <summary>
  ''' Post-processes the work table in a fixed order. First it sets ControleOcorrencia and
  ''' IN_StatusFrequencia. Next it deletes rows by the three optional filters, which read those
  ''' flags. Last, on a full load only, it fills the descriptive columns. Passing a registration
  ''' restricts the flag and delete steps to that one row and skips enrichment. Always returns True.
  ''' </summary>
  Public Function Update_Tabela_Temporaria(parTabela As String, parSomenteMatriculacomlancamento As Boolean, _
                                        parSomenteRegistroNaoVerificado As Boolean, parTipoOcorrencia As Int16, parCompetencia As String, dadosSelecaoFuncionario As Seleciona, _
                                        Optional parCdMatricula As String = "", Optional parSqContrato As Int16 = 0) As Boolean

    Dim lpfilter As String = ""
    Dim lpWHere As String = ""

    ' Builds a clause qualified by table name. For example, "123" and contract 1 with table T give
    ' "T.CD_MATRICULA = 123 AND T.SQ_CONTRATO = 1". Blank, zero or non-numeric text leaves the
    ' clause empty, so the whole table is processed.
    If Val(parCdMatricula) > 0 Then
      lpWHere = parTabela & ".CD_MATRICULA = " & Val(parCdMatricula)
      lpWHere = lpWHere & " AND "
      lpWHere = lpWHere & parTabela & ".SQ_CONTRATO = " & parSqContrato
    End If

    'Se marcar somente marcado com lançamento
    Update_Tabela_GPWork_ControleOcorrencia(parTabela, lpWHere, dadosSelecaoFuncionario)
    ' The stored status has to be copied before the IN_StatusFrequencia filter below reads it.
    Update_Tabela_GPWork_ControleVerificado(parTabela, lpWHere)

    If parSomenteMatriculacomlancamento Then
      ' Deletes rows that did not get ControleOcorrencia = 1, meaning contracts with no occurrence
      ' overlapping the month.
      lpfilter = " ControleOcorrencia <> 1"
      If lpWHere <> "" Then
        lpfilter = lpfilter & " AND " & lpWHere
      End If

      Delete_Tabela_GPWork(parTabela, lpfilter)
    End If

    'Se marca somente registros não verificados
    If parSomenteRegistroNaoVerificado Then
      ' Deletes rows whose copied CONTROLE_FREQUENCIA status equals 1.
      lpfilter = " IN_StatusFrequencia = 1"

      If lpWHere <> "" Then
        lpfilter = lpfilter & " AND " & lpWHere
      End If

      Delete_Tabela_GPWork(parTabela, lpfilter)
    End If

    ' A positive type also deletes rows that have no occurrence of that type overlapping the
    ' month.
    If parTipoOcorrencia > 0 Then
      Call Deleta_Por_TipoOcorrencia(parTabela, parTipoOcorrencia, lpWHere, dadosSelecaoFuncionario)
    End If

    'só efetua os updates caso seja faça a carga de todos os funcionários
    If Val(parCdMatricula) = 0 Then
      ' The situation columns are filled before the combined situacaoFuncional text is built from
      ' them inside this call. Lotação runs before its code is masked inside
      ' Update_Tabela_GPWork_DadosLotacao.
      Call Update_Tabela_GPWork_DadosSituacaoFuncionario(parTabela, dadosSelecaoFuncionario)
      Call Update_Tabela_GPWork_DadosInformacoesAFast(parTabela, dadosSelecaoFuncionario)
      Call Update_Tabela_GPWork_DadosInformacoesFaltas(parTabela, dadosSelecaoFuncionario)
      Call Update_Tabela_GPWork_DadosLotacao(parTabela, dadosSelecaoFuncionario)
      Call Update_Tabela_GPWork_DadosEscalatrabalho(parTabela)
      Call Update_Tabela_GPWork_DadosFlex(parTabela, parCompetencia)
      Call Update_Tabela_GPWork_DadosCargo(parTabela)
    End If

    Update_Tabela_Temporaria = True


  End Function

  ''' <summary>
  ''' Runs DROP TABLE with the unqualified name through the work connection. The result is discarded
  ''' and the function never sets its return value, so it always returns False.
  ''' </summary>
  Public Function Drop_Tabela_GPWork(parTabela As String) As Boolean

    Call supExecutaSQL("Drop Table " & parTabela, 128, glbDataBaseWorkODBC)

  End Function

  ''' <summary>
  ''' Deletes through the company connection using the fully qualified name. A blank or
  ''' whitespace-only clause removes every row. The return value is never set.
  ''' </summary>
  Public Function Delete_Tabela_GPWork(parTabela As String, Optional parClausulaWhere As String = "") As Boolean

    Dim lpSQL As String
    lpSQL = "Delete From " & NomeDatabaseGPWork & ".DBO." & parTabela

    If LTrim(parClausulaWhere) <> "" Then
      lpSQL = lpSQL & " Where " & parClausulaWhere
    End If

    supExecutaSQL(lpSQL, 128, glbDatabaseEmpresaODBC)

  End Function

  ''' <summary>
  ''' The month window runs from dtDe to one month later minus one day. For example, if dtDe is the
  ''' first day of a 30-day month, lpDataFinal is day 30. Rows are flagged 1 when any occurrence of
  ''' the contract overlaps that window.
  ''' </summary>
  Public Function Update_Tabela_GPWork_ControleOcorrencia(parTabela As String, parClausulaWherePorMatricula As String, dadosSelecaoFuncionario As Seleciona) As Boolean

    Dim lpSQL As String = ""
    Dim lpDataInicio As Date = CDate(dadosSelecaoFuncionario.dtDe)
    Dim lpDataFinal As Date = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe))

    ' On a single-contract reload the flag is first reset to 0, so a contract whose occurrence no
    ' longer overlaps ends up cleared. On a full load the rows were inserted with 0, so no reset
    ' is needed.
    If LTrim(parClausulaWherePorMatricula) <> "" Then
      lpSQL = "Update " & NomeDatabaseGPWork & ".DBO." & parTabela
      lpSQL = lpSQL & " set ControleOcorrencia = 0 "
      lpSQL = lpSQL & "  Where "
      lpSQL = lpSQL & parClausulaWherePorMatricula
      supExecutaSQL(lpSQL, 128, glbDatabaseEmpresaODBC)
    End If

    lpSQL = "Update " & NomeDatabaseGPWork & ".DBO." & parTabela
    lpSQL = lpSQL & " set ControleOcorrencia = 1 "
    lpSQL = lpSQL & "  From " & NomeDatabaseGPWork & ".DBO." & parTabela
    lpSQL = lpSQL & "  INNER JOIN CONTROLE_FREQUENCIA_OCORRENCIA CFO on "
    lpSQL = lpSQL & "      CFO.cd_matricula = " & parTabela & ".CD_MATRICULA and CFO.sq_contrato = " & parTabela & ".SQ_Contrato"
    lpSQL = lpSQL & "    Where ( "
    ' A NULL DT_INICIO is treated as a far-past bound and a NULL DT_FIM as a far-future bound.
    ' Together the five OR tests match any occurrence whose period touches the window, including
    ' open-ended ones.
    lpSQL = lpSQL & " #" & VB6Methods.Format6(lpDataInicio, "mm/dd/yyyy", 0, 0) & "# Between coalesce(DT_INICIO,'01/01/1900') and coalesce(DT_FIM,'12/31/2999') "
    lpSQL = lpSQL & " Or "
    lpSQL = lpSQL & " #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "# Between coalesce(DT_INICIO,'01/01/1900') and coalesce(DT_FIM,'12/31/2999') "
    lpSQL = lpSQL & "      Or (CFO.DT_INICIO Between #" & VB6Methods.Format6(lpDataInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "#)"
    lpSQL = lpSQL & "      or (CFO.DT_FIM Between #" & VB6Methods.Format6(lpDataInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "#)"
    lpSQL = lpSQL & "      or (CFO.DT_FIM >= #" & VB6Methods.Format6(lpDataInicio, "mm/dd/yyyy", 0, 0) & "# and CFO.DT_INICIO <= #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "#))"

    If LTrim(parClausulaWherePorMatricula) <> "" Then
      lpSQL = lpSQL & " AND " & parClausulaWherePorMatricula
    End If

    supExecutaSQL(lpSQL, 128, glbDatabaseEmpresaODBC)

  End Function

  ''' <summary>
  ''' Deletes work rows whose contract has no occurrence of the given ID_TIPO overlapping the same
  ''' month window that Update_Tabela_GPWork_ControleOcorrencia uses. The NOT EXISTS text becomes
  ''' the WHERE clause passed to Delete_Tabela_GPWork.
  ''' </summary>
  Public Function Deleta_Por_TipoOcorrencia(parTabela As String, parTipoOcorrencia As Int16, parClausulaWherePorMatricula As String, dadosSelecaoFuncionario As Seleciona) As Boolean

    Dim lpSQL As String = ""
    Dim lpDataInicio As Date = CDate(dadosSelecaoFuncionario.dtDe)
    Dim lpDataFinal As Date = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe))

    lpSQL = " not exists(select * from CONTROLE_FREQUENCIA_ocorrencia CFO "
    lpSQL = lpSQL & " where " & parTabela & ".CD_MATRICULA = CFO.CD_MATRICULA "
    lpSQL = lpSQL & "   AND " & parTabela & ".SQ_CONTRATO = CFO.SQ_CONTRATO AND CFO.id_tipo = " & parTipoOcorrencia
    lpSQL = lpSQL & "   AND ("
    lpSQL = lpSQL & " #" & VB6Methods.Format6(lpDataInicio, "mm/dd/yyyy", 0, 0) & "# Between coalesce(DT_INICIO,'01/01/1900') and coalesce(DT_FIM,'12/31/2999') "
    lpSQL = lpSQL & " Or "
    lpSQL = lpSQL & " #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "# Between coalesce(DT_INICIO,'01/01/1900') and coalesce(DT_FIM,'12/31/2999') "
    lpSQL = lpSQL & "      Or (CFO.DT_INICIO Between #" & VB6Methods.Format6(lpDataInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "#)"
    lpSQL = lpSQL & "      or (CFO.DT_FIM Between #" & VB6Methods.Format6(lpDataInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "#)"
    lpSQL = lpSQL & "      or (CFO.DT_FIM >= #" & VB6Methods.Format6(lpDataInicio, "mm/dd/yyyy", 0, 0) & "# and CFO.DT_INICIO <= #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "#))"
    ' Closes the NOT EXISTS. The registration clause added next is ANDed outside it, so only that
    ' contract's row can be deleted.
    lpSQL = lpSQL & ")"

    If parClausulaWherePorMatricula <> "" Then
      lpSQL = lpSQL & " AND " & parClausulaWherePorMatricula
    End If

    Delete_Tabela_GPWork(parTabela, lpSQL)

  End Function

  ''' <summary>
  ''' Copies IN_STATUS from the CONTROLE_FREQUENCIA row with the same registration, contract and the
  ''' DT_COMPETENCIA already stored in the work row. Rows with no such record get 0 through
  ''' coalesce. The unique index from Controle_de_Frequencia keeps TOP 1 down to a single candidate.
  ''' </summary>
  Public Function Update_Tabela_GPWork_ControleVerificado(parTabela As String, parClausulaWherePorMatricula As String) As Boolean

    Dim lpSQL As String

    lpSQL = "Update " & NomeDatabaseGPWork & ".DBO." & parTabela
    lpSQL = lpSQL & " set IN_StatusFrequencia = "
    lpSQL = lpSQL & " coalesce((SELECT Top 1 in_Status FROM CONTROLE_FREQUENCIA CF"
    lpSQL = lpSQL & "   Where  cf.cd_matricula = " & parTabela & ".CD_MATRICULA "
    lpSQL = lpSQL & "     and cf.sq_contrato = " & parTabela & ".SQ_CONTRATO "
    lpSQL = lpSQL & "     and cf.dt_competencia = " & parTabela & ".dt_competencia), 0)"

    If LTrim(parClausulaWherePorMatricula) <> "" Then
      lpSQL = lpSQL & "Where " & parClausulaWherePorMatricula
    End If

    supExecutaSQL(lpSQL, 128, glbDatabaseEmpresaODBC)

  End Function

  ''' <summary>
  ''' Order matters here. The four Situacao* columns are filled first. Then "Trabalhando" is set for
  ''' rows with none of them, and "Aposentado " or "Pensionista " overwrites situacaoFuncional for
  ''' inSituacaoFuncional 2 or 3. Each non-null detail is then appended with " - ". Example: an
  ''' active row with an absence text X and a vacation text Y starts with situacaoFuncional NULL.
  ''' Since NULL &lt;&gt; '' is not true, the ELSE branch gives X, and the vacation step then gives
  ''' "X - Y".
  ''' </summary>
  Public Function Update_Tabela_GPWork_DadosSituacaoFuncionario(parTabela As String, dadosSelecaoFuncionario As Seleciona) As Boolean

    Call Update_Tabela_GPWork_DadosSituacaoAFast(parTabela, dadosSelecaoFuncionario)
    Call Update_Tabela_GPWork_DadosSituacaoPeriodoConcessao(parTabela, dadosSelecaoFuncionario)
    Call Update_Tabela_GPWork_DadosSituacaoCedencia(parTabela, dadosSelecaoFuncionario)
    Call Update_Tabela_GPWork_DadosSituacaoDesligamento(parTabela)

    'Sinalizando os funcionários que estão trabalhando
    Call supExecutaSQL("Update " & NomeDatabaseGPWork & ".DBO." & parTabela _
                     & " SET situacaoFuncional =  'Trabalhando'" _
                     & " WHERE (SituacaoMotivoAfastamento IS NULL" _
                     & " AND SituacaoPeriodoConcessao IS NULL" _
                     & " AND SituacaoDesligamento is null" _
                     & " AND SituacaoCedencia is null)", 512, glbDatabaseEmpresaODBC)

    ' This replaces any text already set, including "Trabalhando". The trailing space in each
    ' literal stays in the value, so a later append reads "Aposentado  - X".
    Call supExecutaSQL("Update " & NomeDatabaseGPWork & ".DBO." & parTabela _
                & " SET situacaoFuncional =  " _
                & "      CASE" _
                & "        WHEN inSituacaoFuncional = 2  THEN  'Aposentado '" _
                & "            " _
                & "        WHEN inSituacaoFuncional = 3  THEN  'Pensionista '" _
                & "        End" _
                & " WHERE inSituacaoFuncional in (2, 3)", 512, glbDatabaseEmpresaODBC)
    'Sinalizando os funcionários que estão afastados
    Call supExecutaSQL("Update " & NomeDatabaseGPWork & ".DBO." & parTabela _
                     & " SET situacaoFuncional = " _
                     & "      CASE" _
                     & "        WHEN situacaoFuncional <> ''  THEN  situacaoFuncional + ' - ' + SituacaoMotivoAfastamento" _
                     & "        Else" _
                     & "          SituacaoMotivoAfastamento" _
                     & "        End" _
                     & " WHERE SituacaoMotivoAfastamento IS NOT NULL", 128, glbDatabaseEmpresaODBC)
    'Sinalizando os funcionários que estão de férias
    Call supExecutaSQL("Update " & NomeDatabaseGPWork & ".DBO." & parTabela _
                     & "      SET situacaoFuncional =" _
                     & "      CASE" _
                     & "        WHEN situacaoFuncional <> ''  THEN  situacaoFuncional + ' - ' + SituacaoPeriodoConcessao" _
                     & "        Else" _
                     & "          SituacaoPeriodoConcessao" _
                     & "        End" _
                     & " WHERE SituacaoPeriodoConcessao IS NOT NULL", 128, glbDatabaseEmpresaODBC)
    'Sinalizando os funcionários cedidos/recebidos
    Call supExecutaSQL("Update " & NomeDatabaseGPWork & ".DBO." & parTabela _
                     & "      SET situacaoFuncional =" _
                     & "      CASE" _
                     & "        WHEN situacaoFuncional <> ''  THEN  situacaoFuncional + ' - ' + SituacaoCedencia" _
                     & "        Else" _
                     & "          SituacaoCedencia" _
                     & "        End" _
                     & " WHERE SituacaoCedencia IS NOT NULL", 128, glbDatabaseEmpresaODBC)
    'Sinalizando os funcionários que foram desligados
    Call supExecutaSQL("Update " & NomeDatabaseGPWork & ".DBO." & parTabela _
                     & "      SET situacaoFuncional =" _
                     & "      CASE" _
                     & "        WHEN situacaoFuncional <> ''  THEN  situacaoFuncional + ' - ' + SituacaoDesligamento" _
                     & "        Else" _
                     & "          SituacaoDesligamento" _
                     & "        End" _
                     & " WHERE SituacaoDesligamento IS NOT NULL", 128, glbDatabaseEmpresaODBC)

  End Function

  ''' <summary>
  ''' Fills two text columns from the absence with the latest start date that overlaps a window
  ''' running from one month before dtDe to the end of dtDe's month. Contracts with no match get
  ''' NULL, because the scalar subquery returns nothing. The derived table Temp is joined back to
  ''' the work table on registration and contract.
  ''' </summary>
  Public Function Update_Tabela_GPWork_DadosInformacoesAFast(parTabela As String, dadosSelecaoFuncionario As Seleciona) As Boolean

    Dim lpSQL As String

    'Trazendo apenas o ultimo afastamento
    lpSQL = "Update " & NomeDatabaseGPWork & ".DBO." & parTabela
    ' Example: with dtDe on the first of a month, the window starts on the first of the previous
    ' month, so absences that ended last month still count.
    Dim lpDataInicio As Date = VB6VariantMethods.DateAdd6("m", -1, dadosSelecaoFuncionario.dtDe)
    Dim lpDataFinal As Date = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe))
    lpSQL = lpSQL & " SET InformacoesAfast = TEMP.AFAST"
    lpSQL = lpSQL & " From (SELECT  "
    ' Style 103 gives dd/mm/yyyy. CONCAT treats a NULL end date as empty text, so an open absence
    ' reads "Período: <start>, sem data retorno" and a closed one reads "Período: <start> Até
    ' <end>".
    lpSQL = lpSQL & "      (SELECT TOP 1 CONCAT('Período: ', convert(varchar(10),dtInicioAfastamento,103), "
    lpSQL = lpSQL & "              CASE"
    lpSQL = lpSQL & "              WHEN dtFimAfastamento IS NULL  THEN ', sem data retorno'"
    lpSQL = lpSQL & "              Else"
    lpSQL = lpSQL & "                 ' Até '"
    lpSQL = lpSQL & "              End"
    lpSQL = lpSQL & "             ,convert(varchar(10),dtFimAfastamento,103)) AS AFAST"
    ' This is a comma join, with the link to MotivoAfastamento made by the cdAfastamento =
    ' cdMotivoAfastamento condition below. The columns are unqualified, so their names must stay
    ' unique across the two tables.
    lpSQL = lpSQL & "         From HistoricoAfastamento, "
    lpSQL = lpSQL & "              MotivoAfastamento "
    lpSQL = lpSQL & "         Where cdMatricula = gpWprkTemp.CD_MATRICULA And sqContrato = gpWprkTemp.SQ_CONTRATO"
    lpSQL = lpSQL & "           AND ("
    lpSQL = lpSQL & " #" & VB6Methods.Format6(lpDataInicio, "mm/dd/yyyy", 0, 0) & "# Between coalesce(dtInicioAfastamento,'01/01/1900') and coalesce(dtfimafastamento,'12/31/2999') "
    lpSQL = lpSQL & " Or "
    lpSQL = lpSQL & " #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "# Between coalesce(dtInicioAfastamento,'01/01/1900') and coalesce(dtfimafastamento,'12/31/2999') "
    lpSQL = lpSQL & " Or (dtinicioafastamento between #" & VB6Methods.Format6(lpDataInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "#)"
    lpSQL = lpSQL & "            Or (dtInicioAfastamento < #" & VB6Methods.Format6(lpDataInicio, "mm/dd/yyyy", 0, 0) & "#  and dtFimAfastamento > #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "#))"
    lpSQL = lpSQL & "          and cdAfastamento = cdMotivoAfastamento"
    lpSQL = lpSQL & "         ORDER BY dtInicioAfastamento DESC) AS AFAST"
    lpSQL = lpSQL & "            , gpWprkTemp.CD_MATRICULA, gpWprkTemp.SQ_CONTRATO"
    lpSQL = lpSQL & "  FROM " & NomeDatabaseGPWork & ".DBO." & parTabela & " gpWprkTemp"
    lpSQL = lpSQL & "         ) Temp"
    lpSQL = lpSQL & "  Where " & parTabela & ".CD_MATRICULA = temp.CD_MATRICULA"
    lpSQL = lpSQL & "    AND " & parTabela & ".SQ_CONTRATO = temp.SQ_CONTRATO"
    supExecutaSQL(lpSQL, 128, glbDatabaseEmpresaODBC)
    'Campo com as informações do afastamento
    lpSQL = "Update " & NomeDatabaseGPWork & ".DBO." & parTabela
    ' Uses the same window, join and ordering as the statement above, so when no two absences
    ' share the latest start date, the description belongs to the same absence as
    ' InformacoesAfast.
    lpSQL = lpSQL & " SET InformacoesDescAfast = TEMP.AFAST"
    lpSQL = lpSQL & " From (SELECT  "
    lpSQL = lpSQL & "      (SELECT TOP 1 MotivoAfastamento.dsAfastamento AS AFAST"
    lpSQL = lpSQL & "         From HistoricoAfastamento, "
    lpSQL = lpSQL & "              MotivoAfastamento "
    lpSQL = lpSQL & "         Where cdMatricula = gpWprkTemp.CD_MATRICULA And sqContrato = gpWprkTemp.SQ_CONTRATO"
    lpSQL = lpSQL & "           AND ("
    lpSQL = lpSQL & " #" & VB6Methods.Format6(lpDataInicio, "mm/dd/yyyy", 0, 0) & "# Between coalesce(dtInicioAfastamento,'01/01/1900') and coalesce(dtfimafastamento,'12/31/2999') "
    lpSQL = lpSQL & " Or "
    lpSQL = lpSQL & " #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "# Between coalesce(dtInicioAfastamento,'01/01/1900') and coalesce(dtfimafastamento,'12/31/2999') "
    lpSQL = lpSQL & " Or (dtinicioafastamento between #" & VB6Methods.Format6(lpDataInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "#)"
    lpSQL = lpSQL & "            Or (dtInicioAfastamento < #" & VB6Methods.Format6(lpDataInicio, "mm/dd/yyyy", 0, 0) & "#  and dtFimAfastamento > #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "#))"
    lpSQL = lpSQL & "          and cdAfastamento = cdMotivoAfastamento"
    lpSQL = lpSQL & "         ORDER BY dtInicioAfastamento DESC) AS AFAST"
    lpSQL = lpSQL & "            , gpWprkTemp.CD_MATRICULA, gpWprkTemp.SQ_CONTRATO"
    lpSQL = lpSQL & "  FROM " & NomeDatabaseGPWork & ".DBO." & parTabela & " gpWprkTemp"
    lpSQL = lpSQL & "         ) Temp"
    lpSQL = lpSQL & "  Where " & parTabela & ".CD_MATRICULA = temp.CD_MATRICULA"
    lpSQL = lpSQL & "    AND " & parTabela & ".SQ_CONTRATO = temp.SQ_CONTRATO"
    supExecutaSQL(lpSQL, 128, glbDatabaseEmpresaODBC)
  End Function

  ''' <summary>
  ''' For every row with a rescission date, sets "Demitido em: dd/mm/yyyy". CausaDesligamento gets
  ''' the code, cast to VARCHAR(3), plus " - " plus the description. If no TipoDesligamento row
  ''' matches, the subquery yields NULL and the cause stays NULL.
  ''' </summary>
  Public Function Update_Tabela_GPWork_DadosSituacaoDesligamento(parTabela As String) As Boolean

    Dim lpSQL As String

    lpSQL = "Update " & NomeDatabaseGPWork & ".DBO." & parTabela
    lpSQL = lpSQL & " SET SituacaoDesligamento = "
    lpSQL = lpSQL & "      CONCAT('Demitido em: ', convert(varchar(10),DT_RESCISAO,103))"
    lpSQL = lpSQL & "      ,CausaDesligamento = (select (CAST(TipoDesligamento.cdDesligamento AS VARCHAR(03))  + ' - ' + DsDesligamento)  from TipoDesligamento  where cdDesligamento = " & NomeDatabaseGPWork & ".DBO." & parTabela & ".cdDesligamento)"
    lpSQL = lpSQL & " WHERE DT_RESCISAO IS NOT NULL"

    supExecutaSQL(lpSQL, 128, glbDatabaseEmpresaODBC)

  End Function

  ''' <summary>
  ''' Picks the latest-starting HistoricoCedencia record that begins within dtDe's month, ends
  ''' within it having started by its last day, or runs past its end having started by that day.
  ''' incedido 0 gives the "Cedido de " prefix and any other value gives " Recebido de  ". Only
  ''' records with cdAfastamento 0, or a motivo with inMovimentoCedencia = -1, count.
  ''' </summary>
  Public Function Update_Tabela_GPWork_DadosSituacaoCedencia(parTabela As String, dadosSelecaoFuncionario As Seleciona) As Boolean

    Dim lpSQL As String

    lpSQL = "Update " & NomeDatabaseGPWork & ".DBO." & parTabela

    Dim lpDataInicio As Date = CDate(dadosSelecaoFuncionario.dtDe)
    Dim lpDataFinal As Date = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe))

    lpSQL = lpSQL & " SET SituacaoCedencia = TEMP.Situacao"
    lpSQL = lpSQL & " From (SELECT  "
    lpSQL = lpSQL & "      (SELECT TOP 1 CONCAT("
    lpSQL = lpSQL & "              CASE"
    lpSQL = lpSQL & "              WHEN incedido = 0  THEN 'Cedido de '"
    lpSQL = lpSQL & "              Else"
    lpSQL = lpSQL & "                 ' Recebido de  '"
    lpSQL = lpSQL & "              End"
    lpSQL = lpSQL & "             ,convert(varchar(10),dtInicio,103)"
    lpSQL = lpSQL & "             ,' até '"
    lpSQL = lpSQL & "             ,convert(varchar(10),dtFim,103))"
    lpSQL = lpSQL & "         From HistoricoCedencia "
    lpSQL = lpSQL & "         Where cdMatricula = gpWprkTemp.CD_MATRICULA And sqContrato = gpWprkTemp.SQ_CONTRATO"
    lpSQL = lpSQL & "           AND ((DtInicio between #" & VB6Methods.Format6(lpDataInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "#)"
    lpSQL = lpSQL & "            Or (DtFim between #" & VB6Methods.Format6(lpDataInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "#"
    lpSQL = lpSQL & "           And DtInicio <= #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "#)"
    lpSQL = lpSQL & "            Or (DtFim > #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "#  and DtInicio <= #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "#))"
    lpSQL = lpSQL & "           AND (cdAfastamento = 0 OR cdAfastamento IN ("
    lpSQL = lpSQL & "                                                       SELECT cdAfastamento"
    lpSQL = lpSQL & "                                                         From MotivoAfastamento"
    lpSQL = lpSQL & "                                                         WHERE inMovimentoCedencia = - 1))"
    lpSQL = lpSQL & "         ORDER BY dtInicio DESC) AS Situacao"
    lpSQL = lpSQL & "            , gpWprkTemp.CD_MATRICULA, gpWprkTemp.SQ_CONTRATO"
    lpSQL = lpSQL & "  FROM " & NomeDatabaseGPWork & ".DBO." & parTabela & " gpWprkTemp"
    lpSQL = lpSQL & "         ) Temp"
    lpSQL = lpSQL & "  Where " & parTabela & ".CD_MATRICULA = temp.CD_MATRICULA"
    lpSQL = lpSQL & "    AND " & parTabela & ".SQ_CONTRATO = temp.SQ_CONTRATO"

    supExecutaSQL(lpSQL, 128, glbDatabaseEmpresaODBC)

  End Function

  ''' <summary>
  ''' Stores the first 30 characters of the description of the latest-starting absence that touches
  ''' dtDe's month. It matches absences that start in the month, end in it, are open with a start by
  ''' the month's last day, or span the whole month. Absences that ended before the month do not
  ''' match.
  ''' </summary>
  Public Function Update_Tabela_GPWork_DadosSituacaoAFast(parTabela As String, dadosSelecaoFuncionario As Seleciona) As Boolean

    Dim lpSQL As String

    lpSQL = "Update " & NomeDatabaseGPWork & ".DBO." & parTabela

    Dim lpDataInicio As Date = CDate(dadosSelecaoFuncionario.dtDe)
    Dim lpDataFinal As Date = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe))

    lpSQL = lpSQL & " SET SituacaoMotivoAfastamento = TEMP.Situacao"
    lpSQL = lpSQL & " From (SELECT  "
    lpSQL = lpSQL & "      (SELECT TOP 1 "
    lpSQL = lpSQL & "                 CAST(MotivoAfastamento.dsAfastamento AS VARCHAR(30))"
    lpSQL = lpSQL & "         From HistoricoAfastamento, "
    lpSQL = lpSQL & "              MotivoAfastamento "
    lpSQL = lpSQL & "         Where cdMatricula = gpWprkTemp.CD_MATRICULA And sqContrato = gpWprkTemp.SQ_CONTRATO"
    lpSQL = lpSQL & "           AND ((dtinicioafastamento between #" & VB6Methods.Format6(lpDataInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "#)"
    lpSQL = lpSQL & "            Or (dtfimafastamento between #" & VB6Methods.Format6(lpDataInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "#"
    ' The open-ended test sits inside the parentheses of the end-date test, so it joins the OR
    ' chain as a third alternative and does not restrict the second one.
    lpSQL = lpSQL & "            Or  (dtfimafastamento is null and dtInicioAfastamento <=#" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "#))"
    lpSQL = lpSQL & "            Or (dtInicioAfastamento < #" & VB6Methods.Format6(lpDataInicio, "mm/dd/yyyy", 0, 0) & "#  and dtFimAfastamento > #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "#))"
    lpSQL = lpSQL & "          and cdAfastamento = cdMotivoAfastamento"
    lpSQL = lpSQL & "         ORDER BY dtInicioAfastamento DESC) AS Situacao"
    lpSQL = lpSQL & "            , gpWprkTemp.CD_MATRICULA, gpWprkTemp.SQ_CONTRATO"
    lpSQL = lpSQL & "  FROM " & NomeDatabaseGPWork & ".DBO." & parTabela & " gpWprkTemp"
    lpSQL = lpSQL & "         ) Temp"
    lpSQL = lpSQL & "  Where " & parTabela & ".CD_MATRICULA = temp.CD_MATRICULA"
    lpSQL = lpSQL & "    AND " & parTabela & ".SQ_CONTRATO = temp.SQ_CONTRATO"

    supExecutaSQL(lpSQL, 128, glbDatabaseEmpresaODBC)

  End Function

  ''' <summary>
  ''' Builds "Férias: start até end" from the latest-starting concession that touches dtDe's month.
  ''' The concession must also grant more than zero days, not have InTipoConcessao 'R', have no
  ''' PeriodoConcessaoSemRemun row for the same acquisition-period start, and have no interruption
  ''' date.
  ''' </summary>
  Public Function Update_Tabela_GPWork_DadosSituacaoPeriodoConcessao(parTabela As String, dadosSelecaoFuncionario As Seleciona) As Boolean

    Dim lpSQL As String

    lpSQL = "Update " & NomeDatabaseGPWork & ".DBO." & parTabela

    Dim lpDataInicio As Date = CDate(dadosSelecaoFuncionario.dtDe)
    Dim lpDataFinal As Date = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe))

    lpSQL = lpSQL & " SET SituacaoPeriodoConcessao = TEMP.Situacao"
    lpSQL = lpSQL & " From (SELECT  "
    lpSQL = lpSQL & "      (SELECT TOP 1 "
    lpSQL = lpSQL & "     CONCAT( 'Férias: '"
    lpSQL = lpSQL & "             ,convert(varchar(10),DtInicioConcessao,103)"
    lpSQL = lpSQL & "             ,' até '"
    lpSQL = lpSQL & "             ,convert(varchar(10),DtFimConcessao,103))"
    lpSQL = lpSQL & "         From PeriodoConcessao "
    lpSQL = lpSQL & "         Where PeriodoConcessao.cdMatricula = gpWprkTemp.CD_MATRICULA And PeriodoConcessao.sqContrato = gpWprkTemp.SQ_CONTRATO"
    lpSQL = lpSQL & "           AND ((PeriodoConcessao.DtInicioConcessao between #" & VB6Methods.Format6(lpDataInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "#)"
    lpSQL = lpSQL & "            Or (PeriodoConcessao.DtFimConcessao between #" & VB6Methods.Format6(lpDataInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "#"
    lpSQL = lpSQL & "           AND PeriodoConcessao.DtInicioConcessao <= #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "#)"
    lpSQL = lpSQL & "            Or (PeriodoConcessao.DtFimConcessao > #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "#  and PeriodoConcessao.DtInicioConcessao <= #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "#))"
    lpSQL = lpSQL & "          AND PeriodoConcessao.nrDiasFeriasConcedidas > 0 "
    lpSQL = lpSQL & "          AND InTipoConcessao <> 'R'"
    lpSQL = lpSQL & "          AND NOT EXISTS (SELECT * FROM PeriodoConcessaoSemRemun I"
    lpSQL = lpSQL & "                           Where periodoconcessao.cdMatricula = i.cdMatricula"
    lpSQL = lpSQL & "                             AND periodoconcessao.SqContrato = I.sqContrato"
    lpSQL = lpSQL & "                             AND periodoconcessao.DtInicioPeriodo = I.dtInicioPeriodo)"
    lpSQL = lpSQL & "         AND dtInterrupcao IS NULL"
    lpSQL = lpSQL & "       ORDER BY DtInicioConcessao DESC ) AS Situacao"
    lpSQL = lpSQL & "            , gpWprkTemp.CD_MATRICULA, gpWprkTemp.SQ_CONTRATO"
    lpSQL = lpSQL & "  FROM " & NomeDatabaseGPWork & ".DBO." & parTabela & " gpWprkTemp"
    lpSQL = lpSQL & "         ) Temp"
    lpSQL = lpSQL & "  Where " & parTabela & ".CD_MATRICULA = temp.CD_MATRICULA"
    lpSQL = lpSQL & "    AND " & parTabela & ".SQ_CONTRATO = temp.SQ_CONTRATO"

    supExecutaSQL(lpSQL, 128, glbDatabaseEmpresaODBC)

  End Function

  ''' <summary>
  ''' Sums nrDias over every MOVIMENTOFREQUENCIA row of the contract that touches the window from
  ''' one month before dtDe to the end of dtDe's month; there is no filter on the kind of movement.
  ''' For example, rows of 2 and 3 days give "Número dias de Faltas 5". Contracts with no rows get
  ''' NULL, because the grouped subquery returns nothing.
  ''' </summary>
  Public Function Update_Tabela_GPWork_DadosInformacoesFaltas(parTabela As String, dadosSelecaoFuncionario As Seleciona) As Boolean

    Dim lpSQL As String
    lpSQL = "Update " & NomeDatabaseGPWork & ".DBO." & parTabela

    Dim lpDataInicio As Date = VB6VariantMethods.DateAdd6("m", -1, dadosSelecaoFuncionario.dtDe)
    Dim lpDataFinal As Date = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe))

    lpSQL = lpSQL & " SET InformacoesFaltas = TEMP.Falta"
    lpSQL = lpSQL & " From (  "
    lpSQL = lpSQL & "  SELECT (  SELECT  CONCAT ('Número dias de Faltas ', SUM(nrDias)) "
    lpSQL = lpSQL & "                                 From MOVIMENTOFREQUENCIA"
    lpSQL = lpSQL & "                                Where cdMatricula = gpWprkTemp.CD_MATRICULA And sqContrato = gpWprkTemp.SQ_CONTRATO"
    lpSQL = lpSQL & "                                  AND ((dtinicio  between #" & VB6Methods.Format6(lpDataInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "#)"
    lpSQL = lpSQL & "                                   or  (dtfim  between  #" & VB6Methods.Format6(lpDataInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "#"
    lpSQL = lpSQL & "                                   or  (dtfim  is null and dtInicio <= #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "#))"
    lpSQL = lpSQL & "                                   or (dtInicio < #" & VB6Methods.Format6(lpDataInicio, "mm/dd/yyyy", 0, 0) & "#  and dtFim > #" & VB6Methods.Format6(lpDataFinal, "mm/dd/yyyy", 0, 0) & "#))"

    lpSQL = lpSQL & "                                  group by cdmatricula, sqContrato"
    lpSQL = lpSQL & "             ) AS Falta, gpWprkTemp.CD_MATRICULA, gpWprkTemp.SQ_CONTRATO "
    lpSQL = lpSQL & "          From " & NomeDatabaseGPWork & ".DBO." & parTabela & " gpWprkTemp"
    lpSQL = lpSQL & "          ) TEMP"
    lpSQL = lpSQL & " Where " & parTabela & ".CD_MATRICULA = Temp.CD_MATRICULA"
    lpSQL = lpSQL & "   AND " & parTabela & ".SQ_CONTRATO =  Temp.SQ_CONTRATO"


    supExecutaSQL(lpSQL, 128, glbDatabaseEmpresaODBC)

  End Function

  ''' <summary>
  ''' Copies the lotação code and name for each row's CD_LOCAL within the selected organograma, then
  ''' hands off to the masking step. Rows with no matching LOTACAO keep NULL in both columns.
  ''' </summary>
  Public Function Update_Tabela_GPWork_DadosLotacao(parTabela As String, dadosSelecaoFuncionario As Seleciona) As Boolean

    Dim lpSQL As String
    Dim lpMascara As String

    'Vai incluir a descrição e o código da lotação com mascara
    lpMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

    'Inserindo os dados da lotação no Work
    lpSQL = "Update " & NomeDatabaseGPWork & ".DBO." & parTabela

    'Limpando caracters especiais da mascara da lotação
    Dim parChar As String = "."
    Dim lpCharDestino As String = ","
    Replace(Replace(lpMascara, parChar, lpCharDestino), "#", "0")

    lpSQL = lpSQL & " Set CD_LOTACAO = LOT.cdLotacao"
    lpSQL = lpSQL & "    ,NM_LOTACAO = LOT.NMLOTACAO"
    lpSQL = lpSQL & " From " & NomeDatabaseGPWork & ".DBO." & parTabela
    lpSQL = lpSQL & " INNER JOIN LOTACAO LOT ON CDLOCAL = CD_LOCAL AND LOT.CdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
    lpSQL = lpSQL & "  Where LOT.cdlocal = " & parTabela & ".cd_local"

    supExecutaSQL(lpSQL, 512, glbDatabaseEmpresaODBC)

    ' Must run after the UPDATE above, because it reads the CD_LOTACAO values that were just
    ' written and replaces them with their masked form.
    Call Update_Tabela_GPWork_DadosCodigoLotacaoComMascara(parTabela, dadosSelecaoFuncionario)

    Exit Function

  End Function

  ''' <summary>
  ''' Reformats CD_LOTACAO with the organograma's mask. The steps are: copy each distinct code into
  ''' a helper table with an empty cd_LotMascara column; read it back; compute each masked value
  ''' with supEditaMascara and write it back one UPDATE per code; join it into the work table; drop
  ''' the helper. Work is done once per distinct code instead of once per employee row.
  ''' </summary>
  Public Function Update_Tabela_GPWork_DadosCodigoLotacaoComMascara(parTabela As String, dadosSelecaoFuncionario As Seleciona) As Boolean

    Dim lpSQL As String
    Dim lpMascara As String
    Dim lpdbQuery As New SULibrary.clsContainer, lpNomeTabelaTemp As String

    lpMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

    lpSQL = " SELECT * "
    ' The helper name joins a six-digit formatted timer value with the user code padded to four
    ' digits, so user 7 gives "CtFLotacao_" + digits + "_Usu_0007". Different users get different
    ' helper tables.
    lpNomeTabelaTemp = "CtFLotacao_" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0) & "_Usu_" & VB6Methods.Format6(glbCdUsuario, "0000", 0, 0)
    lpSQL = lpSQL & " INTO " & NomeDatabaseGPWork & ".DBO." & lpNomeTabelaTemp
    lpSQL = lpSQL & " From"
    lpSQL = lpSQL & " (select distinct(CD_LOTACAO), cast( '' as varchar(50) ) as cd_LotMascara "
    lpSQL = lpSQL & "  from " & NomeDatabaseGPWork & ".DBO." & parTabela & ") As Temp "

    If supExecutaSQL(lpSQL, 0, glbDatabaseEmpresaODBC) Then
      lpSQL = "SELECT * FROM " & NomeDatabaseGPWork & ".DBO." & lpNomeTabelaTemp

      If lpdbQuery.LoadFromSQL(lpSQL, glbDatabaseEmpresaODBC, 0, False) Then
        lpdbQuery.MoveFirst()

        'Colocando a mascara do codigo da lotação
        Do While Not lpdbQuery.EOF
          ' The masked value is put into the container field only to build the UPDATE below. Both
          ' values are passed through supDuplicaAspas before being wrapped in Chr(34) double
          ' quotes.
          lpdbQuery.Fields("cd_LotMascara").AsString = supEditaMascara(Trim(lpdbQuery.Fields("CD_LOTACAO").AsString), lpMascara)

          lpSQL = "Update " & NomeDatabaseGPWork & ".DBO." & lpNomeTabelaTemp
          lpSQL = lpSQL & " Set CD_LOTMASCARA = " & Chr(34) & supDuplicaAspas(lpdbQuery.Fields("cd_LotMascara").AsString) & Chr(34)
          lpSQL = lpSQL & " Where CD_LOTACAO = " & Chr(34) & supDuplicaAspas(lpdbQuery.Fields("CD_LOTACAO").AsString) & Chr(34)

          supExecutaSQL(lpSQL, 0, glbDatabaseEmpresaODBC)

          lpdbQuery.MoveNext()
        Loop

        'Atualizadno os codigos da lotação com mascara
        lpSQL = "Update " & NomeDatabaseGPWork & ".DBO." & parTabela
        ' Rows take the masked code through a join on the original code. A NULL code finds no
        ' match and stays NULL.
        lpSQL = lpSQL & " Set CD_LOTACAO = LOT.CD_LOTMASCARA"
        lpSQL = lpSQL & " From " & NomeDatabaseGPWork & ".DBO." & parTabela
        lpSQL = lpSQL & " INNER JOIN " & NomeDatabaseGPWork & ".DBO." & lpNomeTabelaTemp & " LOT ON LOT.CD_LOTACAO = " & parTabela & ".CD_LOTACAO"
        supExecutaSQL(lpSQL, 0, glbDatabaseEmpresaODBC)

        Drop_Tabela_GPWork(lpNomeTabelaTemp)

        lpdbQuery = Nothing

      End If

    End If

    Exit Function

  End Function

  ''' <summary>
  ''' Builds "code - name", with the code padded by the '0000#' format and the name cut to 50
  ''' characters. For example, cargo 42 becomes "00042 - " followed by the name. Rows without a
  ''' matching CARGO keep nmCargo NULL.
  ''' </summary>
  Public Function Update_Tabela_GPWork_DadosCargo(parTabela As String) As Boolean

    Dim lpSQL As String

    lpSQL = "Update " & NomeDatabaseGPWork & ".DBO." & parTabela
    lpSQL = lpSQL & " Set nmCargo = CONCAT(FORMAT( cast( CARGO.CDCARGO as float) , '0000#'), ' - ', cast(Cargo.nmCargo as varchar(50))) "
    lpSQL = lpSQL & " From " & NomeDatabaseGPWork & ".DBO." & parTabela
    lpSQL = lpSQL & " INNER JOIN CARGO ON CARGO.CDCARGO = " & parTabela & ".CD_CARGO"
    lpSQL = lpSQL & " Where " & parTabela & ".CD_CARGO Is Not Null"

    supExecutaSQL(lpSQL, 512, glbDatabaseEmpresaODBC)

  End Function

  ''' <summary>
  ''' Sets Flex from a MOVIMENTOFIXO value whose validity overlaps parCompetencia's month and whose
  ''' verba appears in CONTROLE_FREQUENCIA_VERBA. The window is built from parCompetencia, not dtDe.
  ''' If several movements qualify, UPDATE…FROM keeps one of them with no defined order.
  ''' </summary>
  Public Function Update_Tabela_GPWork_DadosFlex(parTabela As String, parCompetencia As String) As Boolean

    Dim lpSQL As String
    Dim lpDataInicio As String
    Dim lpDataFinal As String

    lpSQL = "Update " & NomeDatabaseGPWork & ".DBO." & parTabela

    lpDataInicio = "#" & VB6Methods.Format6(parCompetencia, "MM/DD/YYYY", 0, 0) & "#"
    lpDataFinal = "#" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("M", 1, parCompetencia)), "MM/DD/YYYY", 0, 0) & "#"
    lpSQL = lpSQL & " SET"
    lpSQL = lpSQL & " Flex = MOVIMENTOFIXO.vlMovimento"

    lpSQL = lpSQL & " From " & NomeDatabaseGPWork & ".DBO." & parTabela
    lpSQL = lpSQL & " INNER JOIN MOVIMENTOFIXO ON(MOVIMENTOFIXO.cdMatricula = " & parTabela & ".CD_MATRICULA"
    lpSQL = lpSQL & "                         AND MOVIMENTOFIXO.sqContrato = " & parTabela & ".SQ_CONTRATO"
    ' This is the overlap test: validity starts by the month's last day and ends on or after its
    ' first day. A NULL DtFinalValidade fails the second comparison, so that movement is not used.
    lpSQL = lpSQL & "                         AND MOVIMENTOFIXO.DtInicioValidade <= " & lpDataFinal
    lpSQL = lpSQL & "                         AND MOVIMENTOFIXO.DtFinalValidade >= " & lpDataInicio & ")"
    lpSQL = lpSQL & " INNER JOIN CONTROLE_FREQUENCIA_VERBA ON (CONTROLE_FREQUENCIA_VERBA.CD_VERBA = MOVIMENTOFIXO.CdVerba)"

    supExecutaSQL(lpSQL, 0, glbDatabaseEmpresaODBC)

  End Function

  ''' <summary>
  ''' Copies the schedule description for each row's CD_ESCALATRABALHO. Rows with no ESCALA match
  ''' keep Jornada NULL.
  ''' </summary>
  Public Function Update_Tabela_GPWork_DadosEscalatrabalho(parTabela As String) As Boolean

    Dim lpSQL As String

    lpSQL = "Update " & NomeDatabaseGPWork & ".DBO." & parTabela
    lpSQL = lpSQL & " Set Jornada = Escala.dsEscala "
    lpSQL = lpSQL & " From " & NomeDatabaseGPWork & ".DBO." & parTabela
    lpSQL = lpSQL & " INNER JOIN ESCALA ON ESCALA.CDESCALA = " & parTabela & ".CD_ESCALATRABALHO"
    lpSQL = lpSQL & " Where " & parTabela & ".CD_ESCALATRABALHO Is Not Null"

    supExecutaSQL(lpSQL, 128, glbDatabaseEmpresaODBC)

  End Function

  ''' <summary>
  ''' Saves the status of every row in parObj inside one transaction. For each row it looks up
  ''' CONTROLE_FREQUENCIA by registration, contract and competence. A missing record is inserted. An
  ''' existing one is updated by ID, but only when AlterouRegistro finds a difference. Each executed
  ''' statement is logged through supLogAtualizacao. A failed write rolls back and returns False
  ''' with glfErro set.
  ''' </summary>
  Public Function Grava(parObj As SULibrary.clsContainer, parMenu As String) As Boolean

    Dim dbQuery As DAORecordset
    Dim lpdbConsulta As New SULibrary.clsContainer
    Dim lpSQL As String
    Dim lpSQLAuditoria As String
    Dim lpdbOcorrencia As New SULibrary.clsContainer

    lpSQL = ""
    lpSQLAuditoria = ""
    glfErro = ""

    'Colocando as movimentações em transação para corrigir erro interno
    supBeginTrans()

    ' The comparison baseline is loaded only for the key of parObj's first row. AlterouRegistro
    ' matches by ID, so a row of parObj whose ID is not among these loaded rows is never updated.
    lpdbOcorrencia = Obtem(parObj.FieldByName("CD_MATRICULA").AsCurrency, parObj.FieldByName("SQ_CONTRATO").AsInteger, parObj.FieldByName("DT_COMPETENCIA").AsString)

    lpdbOcorrencia.MoveFirst()
    parObj.MoveFirst()

    Do While Not parObj.EOF
      lpSQL = "SELECT * FROM CONTROLE_FREQUENCIA "
      lpSQL = lpSQL & " WHERE CD_MATRICULA = " & parObj.FieldByName("CD_MATRICULA").AsDouble
      lpSQL = lpSQL & " AND SQ_CONTRATO = " & parObj.FieldByName("SQ_CONTRATO").AsInteger
      lpSQL = lpSQL & " AND DT_COMPETENCIA = #" & VB6Methods.Format6(parObj.FieldByName("DT_COMPETENCIA").AsString, "mm/dd/yyyy", 0, 0) & "#"

      'Usando o objeto aberto para o controle de conexões e liberação adequada
      If supConsultaSQL(lpSQL, 0, glbDatabaseEmpresaODBC, dbQuery) = False Then
        glfErro = Err.Number & " " & ErrorToString()
        Grava = False
        Exit Function
      End If

      ' No stored record for this key means insert. Both DT_INCLUSAO and DT_GRAVACAO get the
      ' current time, and the user code and full name come from the globals.
      If dbQuery.EOF = True Then
        lpSQL = "INSERT INTO CONTROLE_FREQUENCIA"
        lpSQL = lpSQL & "(DT_COMPETENCIA"
        lpSQL = lpSQL & ",CD_MATRICULA"
        lpSQL = lpSQL & ",SQ_CONTRATO"
        lpSQL = lpSQL & ",DT_INCLUSAO"
        lpSQL = lpSQL & ",DT_GRAVACAO"
        lpSQL = lpSQL & ",IN_STATUS"
        lpSQL = lpSQL & ",CD_USUARIO"
        lpSQL = lpSQL & ",NM_USUARIO"
        lpSQL = lpSQL & ") VALUES ("
        lpSQL = lpSQL & "#" & VB6Methods.Format6(parObj.FieldByName("DT_COMPETENCIA").AsString, "mm/dd/yyyy", 0, 0) & "#"
        lpSQL = lpSQL & "," & parObj.FieldByName("CD_MATRICULA").AsDouble
        lpSQL = lpSQL & "," & parObj.FieldByName("SQ_CONTRATO").AsInteger
        lpSQL = lpSQL & ",#" & VB6Methods.Format6(Now, "mm/dd/yyyy HH:MM:SS", 0, 0) & "#"
        lpSQL = lpSQL & ",#" & VB6Methods.Format6(Now, "mm/dd/yyyy HH:MM:SS", 0, 0) & "#"
        lpSQL = lpSQL & "," & parObj.FieldByName("IN_STATUS").AsInteger
        lpSQL = lpSQL & "," & glbCdUsuario
        lpSQL = lpSQL & "," & Chr(34) & supDuplicaAspas(glbnmCompletoUsuario) & Chr(34)
        lpSQL = lpSQL & ")"
        lpSQLAuditoria = "INC Controle Frequência - Matricula: " & parObj.FieldByName("CD_MATRICULA").AsDouble
        lpSQLAuditoria = lpSQLAuditoria & " Contrato: " & parObj.FieldByName("SQ_CONTRATO").AsInteger
        lpSQLAuditoria = lpSQLAuditoria & " Status:" & parObj.FieldByName("IN_STATUS").AsInteger
      Else
        ' Cleared so that an unchanged existing record runs no statement and adds no audit line.
        lpSQL = ""
        If AlterouRegistro(parObj, lpdbOcorrencia) Then
          lpSQL = "UPDATE CONTROLE_FREQUENCIA SET "
          lpSQL = lpSQL & " IN_STATUS = " & parObj.FieldByName("IN_STATUS").AsInteger
          lpSQL = lpSQL & ", DT_GRAVACAO = #" & VB6Methods.Format6(Now, "mm/dd/yyyy HH:MM:SS", 0, 0) & "#"
          lpSQL = lpSQL & ", CD_USUARIO = " & glbCdUsuario
          lpSQL = lpSQL & ", NM_USUARIO = " & Chr(34) & supDuplicaAspas(glbnmCompletoUsuario) & Chr(34)
          lpSQL = lpSQL & " WHERE "
          ' The update targets the ID carried in parObj, not the registration, contract and
          ' competence key used for the lookup above.
          lpSQL = lpSQL & "ID = " & parObj.FieldByName("ID").AsCurrency
          lpSQLAuditoria = "ALT Controle Frequência - Matricula: " & parObj.FieldByName("CD_MATRICULA").AsDouble
          lpSQLAuditoria = lpSQLAuditoria & " Contrato: " & parObj.FieldByName("SQ_CONTRATO").AsInteger
          lpSQLAuditoria = lpSQLAuditoria & " Status:" & parObj.FieldByName("IN_STATUS").AsInteger
        End If
      End If

      ' The audit line is written only after its statement succeeds, so a rolled-back row is never
      ' logged.
      If lpSQL <> "" Then
        If supExecutaSQL(lpSQL, 0, glbDatabaseEmpresaODBC) = False Then
          glfErro = Err.Number & " - " & ErrorToString()
          Grava = False
          Call supRollback()
          Exit Function
        End If
        Call supLogAtualizacao(parMenu, lpSQLAuditoria)
      End If

      parObj.MoveNext()

    Loop
    ' Closes only the recordset opened by the last loop iteration.
    Call dbQuery.Close()

    supCommitTrans()

    Grava = True

  End Function

  ''' <summary>
  ''' Finds the row in parDB with the same ID and compares fields 1 through parDB.FieldCount by
  ''' position as strings. It returns True on the first difference, for example IN_STATUS "0"
  ''' against "1". It returns False when all fields are equal or no ID matches. Both containers must
  ''' list their fields in the same order.
  ''' </summary>
  Private Function AlterouRegistro(parObj As SULibrary.clsContainer, parDB As SULibrary.clsContainer) As Boolean

    Dim lpCampos As Int16

    AlterouRegistro = False

    parDB.MoveFirst()
    Do While Not parDB.EOF
      If parDB.FieldByName("ID").AsCurrency = parObj.FieldByName("ID").AsCurrency Then
        For lpCampos = 1 To parDB.FieldCount
          If CStr(parDB.Field(lpCampos).Value) <> CStr(parObj.Field(lpCampos).Value) Then
            AlterouRegistro = True
            Exit Function
          End If
        Next
      End If
      parDB.MoveNext()
    Loop

  End Function

  ''' <summary>
  ''' Deletes the record for one registration, contract and competence, then logs it. The audit text
  ''' places the competence value after the "Status:" label. On failure it returns False with
  ''' glfErro set and writes no log.
  ''' </summary>
  Public Function Exclui(parCdMatricula As Double, parSqContrato As Int16, parCompetencia As String, parMenu As String) As Boolean

    Dim lpSQL As String
    Dim lpSQLAuditoria As String

    lpSQL = "DELETE FROM CONTROLE_FREQUENCIA "
    lpSQLAuditoria = ""
    Exclui = False
    glfErro = ""

    lpSQL = lpSQL & " WHERE CD_MATRICULA = " & parCdMatricula
    lpSQL = lpSQL & " AND SQ_CONTRATO = " & parSqContrato
    lpSQL = lpSQL & " AND DT_COMPETENCIA = #" & VB6Methods.Format6(parCompetencia, "mm/dd/yyyy", 0, 0) & "#"

    If supExecutaSQL(lpSQL, 0, glbDatabaseEmpresaODBC) = False Then
      glfErro = Err.Number & " - " & ErrorToString()
      Exit Function
    End If

    lpSQLAuditoria = "EXC Controle Frequência - Matricula: " & parCdMatricula
    lpSQLAuditoria = lpSQLAuditoria & " Contrato: " & parSqContrato
    lpSQLAuditoria = lpSQLAuditoria & " Status:" & parCompetencia

    Call supLogAtualizacao(parMenu, lpSQLAuditoria)

    Exclui = True

  End Function

  ''' <summary>
  ''' Creates the four control tables in one transaction, in a fixed order. The first helper that
  ''' fails rolls everything back and returns False, leaving its message in glfErro.
  ''' </summary>
  Public Function CriaEstrutura() As Boolean

    CriaEstrutura = False

    supBeginTrans()

    If Not Controle_de_Frequencia() Then
      supRollback()
      Exit Function
    End If

    If Not Controle_de_Frequencia_Ocorrencia() Then
      supRollback()
      Exit Function
    End If

    If Not Controle_de_Frequencia_Tipo() Then
      supRollback()
      Exit Function
    End If

    If Not Controle_de_Frequencia_Verba() Then
      supRollback()
      Exit Function
    End If

    supCommitTrans()

    CriaEstrutura = True

  End Function

  Private Function Controle_de_Frequencia() As Boolean

    Controle_de_Frequencia = False

    ' When AuditaBaseDados_AuditaDB returns True for the table, nothing is created and the helper
    ' returns True. Running it again therefore does not recreate or reseed anything.
    If Not AuditaBaseDados_AuditaDB("GP", "CONTROLE_FREQUENCIA", "", "", 0) Then

      glbSQL = " CREATE TABLE CONTROLE_FREQUENCIA ("
      glbSQL = glbSQL & " ID BIGINT IDENTITY(1, 1) NOT NULL,"
      glbSQL = glbSQL & " DT_COMPETENCIA DATETIME NOT NULL,"
      glbSQL = glbSQL & " CD_MATRICULA INT NOT NULL,"
      glbSQL = glbSQL & " SQ_CONTRATO SMALLINT NOT NULL,"
      glbSQL = glbSQL & " DT_INCLUSAO DATETIME,"
      glbSQL = glbSQL & " DT_GRAVACAO DATETIME,"
      glbSQL = glbSQL & " IN_STATUS SMALLINT NULL,"
      glbSQL = glbSQL & " CD_USUARIO SMALLINT NULL,"
      glbSQL = glbSQL & " NM_USUARIO VARCHAR(50) NULL,"
      glbSQL = glbSQL & " PRIMARY KEY(ID))"

      If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
        glfErro = Err.Number & " - " & ErrorToString()
        Exit Function
      End If

      ' The unique index allows one record per competence, registration and contract. Grava looks
      ' that key up before inserting so that it does not break this rule.
      glbSQL = "CREATE UNIQUE INDEX UX_CONTROLE_FREQUENCIA ON CONTROLE_FREQUENCIA (DT_COMPETENCIA,CD_MATRICULA,SQ_CONTRATO)"

      If supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) = False Then
        glfErro = Err.Number & " - " & ErrorToString()
        Exit Function
      End If

    End If

    Controle_de_Frequencia = True

  End Function

  ''' <summary>
  ''' DT_INICIO and DT_FIM are nullable. The month-window queries above replace NULLs with far-past
  ''' and far-future bounds, so open occurrences still overlap.
  ''' </summary>
  Private Function Controle_de_Frequencia_Ocorrencia() As Boolean

    Controle_de_Frequencia_Ocorrencia = False

    If Not AuditaBaseDados_AuditaDB("GP", "CONTROLE_FREQUENCIA_OCORRENCIA", "", "", 0) Then

      glbSQL = "CREATE TABLE CONTROLE_FREQUENCIA_OCORRENCIA ("
      glbSQL = glbSQL & " ID BIGINT IDENTITY(1, 1) NOT NULL,"
      glbSQL = glbSQL & " CD_MATRICULA INT NOT NULL,"
      glbSQL = glbSQL & " SQ_CONTRATO SMALLINT NOT NULL,"
      glbSQL = glbSQL & " ID_TIPO INT NOT NULL,"
      glbSQL = glbSQL & " DT_INCLUSAO DATETIME NOT NULL,"
      glbSQL = glbSQL & " DS_OBSERVACAO VARCHAR(500),"
      glbSQL = glbSQL & " DT_INICIO DATETIME,"
      glbSQL = glbSQL & " DT_FIM DATETIME,"
      glbSQL = glbSQL & " IN_CONTRA_CHEQUE SMALLINT,"
      glbSQL = glbSQL & " DT_COMPETENCIA DATETIME,"
      glbSQL = glbSQL & " DT_GRAVACAO DATETIME,"
      glbSQL = glbSQL & " CD_USUARIO SMALLINT NULL,"
      glbSQL = glbSQL & " NM_USUARIO VARCHAR(50) NULL,"
      glbSQL = glbSQL & " PRIMARY KEY(ID))"

      If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
        glfErro = Err.Number & " - " & ErrorToString()
        Exit Function
      End If

    End If

    Controle_de_Frequencia_Ocorrencia = True

  End Function

  ''' <summary>
  ''' Creates the occurrence-type table and seeds IDs 1 to 8, with IN_BLOQUEIA_PGTO = 1 only for ID
  ''' 1. The seed rows are inserted only in the same run that creates the table, so they are never
  ''' duplicated. A positive parTipoOcorrencia in Update_Tabela_Temporaria is matched against
  ''' CONTROLE_FREQUENCIA_OCORRENCIA.ID_TIPO.
  ''' </summary>
  Private Function Controle_de_Frequencia_Tipo() As Boolean

    Controle_de_Frequencia_Tipo = False

    If Not AuditaBaseDados_AuditaDB("GP", "CONTROLE_FREQUENCIA_TIPO", "", "", 0) Then

      glbSQL = "CREATE TABLE CONTROLE_FREQUENCIA_TIPO ("
      glbSQL = glbSQL & " ID INT NOT NULL,"
      glbSQL = glbSQL & " DS_TIPO VARCHAR(30) NOT NULL,"
      glbSQL = glbSQL & " IN_BLOQUEIA_PGTO SMALLINT,"
      glbSQL = glbSQL & " PRIMARY KEY(ID))"

      If supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) = False Then
        glfErro = Err.Number & " - " & ErrorToString()
        Exit Function
      End If

      glbSQL = "INSERT INTO CONTROLE_FREQUENCIA_TIPO (ID, DS_TIPO, IN_BLOQUEIA_PGTO) VALUES (1,'Bloqueia Pagamento', 1)"
      If supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) = False Then
        glfErro = Err.Number & " - " & ErrorToString()
        Exit Function
      End If

      glbSQL = "INSERT INTO CONTROLE_FREQUENCIA_TIPO (ID, DS_TIPO, IN_BLOQUEIA_PGTO) VALUES (2,'Outros', 0)"
      If supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) = False Then
        glfErro = Err.Number & " - " & ErrorToString()
        Exit Function
      End If

      glbSQL = "INSERT INTO CONTROLE_FREQUENCIA_TIPO (ID, DS_TIPO, IN_BLOQUEIA_PGTO) VALUES (3,'Pagamento Zerado', 0)"
      If supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) = False Then
        glfErro = Err.Number & " - " & ErrorToString()
        Exit Function
      End If

      glbSQL = "INSERT INTO CONTROLE_FREQUENCIA_TIPO (ID, DS_TIPO, IN_BLOQUEIA_PGTO) VALUES (4,'Gozo de Férias', 0)"
      If supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) = False Then
        glfErro = Err.Number & " - " & ErrorToString()
        Exit Function
      End If

      glbSQL = "INSERT INTO CONTROLE_FREQUENCIA_TIPO (ID, DS_TIPO, IN_BLOQUEIA_PGTO) VALUES (5,'Zera DIRF 2016', 0)"
      If supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) = False Then
        glfErro = Err.Number & " - " & ErrorToString()
        Exit Function
      End If

      glbSQL = "INSERT INTO CONTROLE_FREQUENCIA_TIPO (ID, DS_TIPO, IN_BLOQUEIA_PGTO) VALUES (6,'Pagamento Faltoso', 0)"
      If supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) = False Then
        glfErro = Err.Number & " - " & ErrorToString()
        Exit Function
      End If

      glbSQL = "INSERT INTO CONTROLE_FREQUENCIA_TIPO (ID, DS_TIPO, IN_BLOQUEIA_PGTO) VALUES (7,'Verificado após Fechamento', 0)"
      If supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) = False Then
        glfErro = Err.Number & " - " & ErrorToString()
        Exit Function
      End If

      glbSQL = "INSERT INTO CONTROLE_FREQUENCIA_TIPO (ID, DS_TIPO, IN_BLOQUEIA_PGTO) VALUES (8,'Pagamento Indevido', 0)"
      If supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) = False Then
        glfErro = Err.Number & " - " & ErrorToString()
        Exit Function
      End If

    End If

    Controle_de_Frequencia_Tipo = True

  End Function

  ''' <summary>
  ''' Creates an empty list of verba codes. Update_Tabela_GPWork_DadosFlex joins on this table, so
  ''' while it has no rows, Flex is never filled.
  ''' </summary>
  Private Function Controle_de_Frequencia_Verba() As Boolean

    Controle_de_Frequencia_Verba = False

    If Not AuditaBaseDados_AuditaDB("GP", "CONTROLE_FREQUENCIA_VERBA", "", "", 0) Then

      glbSQL = "CREATE TABLE CONTROLE_FREQUENCIA_VERBA ("
      glbSQL = glbSQL & " CD_VERBA INT NOT NULL,"
      glbSQL = glbSQL & " PRIMARY KEY(CD_VERBA))"

      If supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) = False Then
        glfErro = Err.Number & " - " & ErrorToString()
        Exit Function
      End If

    End If

    Controle_de_Frequencia_Verba = True

  End Function

End Class
