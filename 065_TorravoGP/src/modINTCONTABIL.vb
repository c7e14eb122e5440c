' Module-level state and routines for accounting integration that build SQL in the shared glbSQL
' string and run it through supCreateRecordset, with glbPlataforma choosing the dialect: 2 takes
' the varchar, UPDATE ... FROM and stored-procedure forms, other values take the text/Jet forms,
' and 1 also refreshes TableDefs. AtualizaIndicadorFuncional copies per-indicator sequence numbers
' into a work table from a short-lived table filled by GeraMovimentoIndicador.
' BuscaOrganogramaContabilNovo reads the organogram code for an integration type and year.
' GravaTabelaClassifica passes GlbLotacaoContabil through a temporary table so that it comes back
' sorted by cdLotacao. Query results are read from glbSnapShot, which the routines here close
' after reading.
Option Explicit On

Imports SULibrary

Partial Public Module modINTCONTABIL
  ''' <summary>
  ''' Used as a 1-based array: GravaTabelaClassifica reads entries 1 to UBound and rebuilds it with
  ''' slot 0 left unused.
  ''' </summary>
  Public GlbLotacaoContabil() As LotacaoContabil
  Dim locTabelaCampo() As typQualquer
  Dim ArrayWork() As typQualquer
  Public GlbVerbasSemIntegracao() As loctypVerbas
  Public glfTemRetificacao_SaldoNegativo As Boolean
  Public glfSaldoporLotacao() As TypSaldoPorLotacao
  Public glfContainerSaldoporLotacao As SULibrary.clsContainer
  Public glfContainerDesprezarSintetico As SULibrary.clsContainer
  ' ============================================================================
  Private LocTabelaVerbaRetencao As String = ""
  Public glbMascaraCE As String = ""
  ' ============================================================================
  Public Sub AtualizaIndicadorFuncional(PTabelaSeleciona As String, PTabelaWork As String, PArray As Object, ByVal dadosSelecaoFuncionario As Seleciona)
    Dim wNrTabela As String = ""
    Dim numindicador As Short
    ' Starts at 1, so element 0 of PArray is never processed.
    For numindicador = 1 To VBLibrary.VB6ArrayMethods.UBound6(PArray, 1)
      ' The selection SQL is rebuilt on every pass because glbSQL is overwritten later in the same
      ' pass.
      glbSQL = funSQLSelecao(PTabelaSeleciona, dadosSelecaoFuncionario)
      If PTabelaSeleciona <> "Funcionario" Then
        glbSQL = subTabWorkFuncionarioSubstituicao(PTabelaSeleciona, glbSQL)
      End If
      ' The name joins a six-digit time value with the user's code and number. Each pass drops its
      ' table at the end before the next pass makes a new one.
      wNrTabela = "WorkC" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "000000", 0, 0) & glbCdUsuario & glbNrUsuario
      ' A nonzero return from GeraMovimentoIndicador stops the routine before any UPDATE is run
      ' for this indicator.
      If GeraMovimentoIndicador(glbSQL, wNrTabela, PTabelaSeleciona, PArray(numindicador), True, dadosSelecaoFuncionario.dtDe, dadosSelecaoFuncionario.dtAte) <> 0 Then Exit Sub
      ' Platform 2 needs the UPDATE ... SET ... FROM join form. Other platforms list both tables
      ' directly after UPDATE.
      If glbPlataforma = 2 Then
        glbSQL = "UPDATE " & PTabelaWork
        '
        glbSQL = glbSQL & " set nrSequenciaIndicadorContabil" & PArray(numindicador) & " = nrSequencia "
        '
        glbSQL = glbSQL & " FROM " & PTabelaWork & ", " & wNrTabela
        glbSQL = glbSQL & " where " & wNrTabela & ".cdMatricula =" & PTabelaWork & ".cdMatricula"
        glbSQL = glbSQL & "   and " & wNrTabela & ".sqContrato =" & PTabelaWork & ".sqContrato"
        ' The indicator is concatenated without quotes, so it must be numeric.
        glbSQL = glbSQL & "   and cdIndicador =" & PArray(numindicador)
      Else
        glbSQL = "UPDATE " & PTabelaWork & ", " & wNrTabela
        '
        glbSQL = glbSQL & " set nrSequenciaIndicadorContabil" & PArray(numindicador) & " = nrSequencia "
        '
        glbSQL = glbSQL & " where " & wNrTabela & ".cdMatricula =" & PTabelaWork & ".cdMatricula"
        glbSQL = glbSQL & "   and " & wNrTabela & ".sqContrato =" & PTabelaWork & ".sqContrato"
        glbSQL = glbSQL & "   and cdIndicador =" & PArray(numindicador)
      End If
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub
      ' exclui work
      glbSQL = "Drop Table " & wNrTabela
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub
    Next
  End Sub
  ''' <summary>
  ''' Returns 0 when the query fails or finds no row, because wnrOrganogama keeps its default.
  ''' Otherwise it returns cdOrganogramaContabil from the first matching row.
  ''' </summary>
  Public Function BuscaOrganogramaContabilNovo(ByVal PTipo As String, pAno As String) As Short
    Dim wnrOrganogama As Short
    ' Pega Organograma Ativo
    glbSQL = "Select * from ICTipo"
    ' Both parameters are concatenated unquoted, so they must hold numeric text.
    glbSQL = glbSQL & " where cdTipoIntegracao = " & PTipo
    glbSQL = glbSQL & "   and nrAnoExercicio = " & pAno
    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = True Then
      If Not glbSnapShot.EOF Then
        wnrOrganogama = CShort(glbSnapShot.Item("cdOrganogramaContabil").Value)
      End If
      ' Closed only on the success branch, since no snapshot is opened when the query fails.
      glbSnapShot.Close()
    End If
    BuscaOrganogramaContabilNovo = wnrOrganogama
  End Function
  ''' <summary>
  ''' Sorts GlbLotacaoContabil by cdLotacao by inserting every entry into a temporary table and
  ''' reading it back with ORDER BY. The temporary table is then dropped, and on platform 2 its
  ''' insert procedure is dropped as well.
  ''' </summary>
  Public Sub GravaTabelaClassifica()
    Dim i As Integer
    Dim TabelaClassifica As String

    ' The table is named from a time value. The procedure name SP_ plus this name depends on it as
    ' well.
    TabelaClassifica = "Work2" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "000000", 0, 0)
    Dim vSqlValues As String = ""
    ' Cria tabelas temporarias
    If glbPlataforma = 2 Then
      glbSQL = "CREATE TABLE " & TabelaClassifica & " ("
      glbSQL = glbSQL & "cdLotacao varchar (50),"
      glbSQL = glbSQL & "nmLotacao varchar (50),"
      glbSQL = glbSQL & "cdNivelLotacao smallint,"
      glbSQL = glbSQL & "cdCodigoContabil varchar (50),"
      glbSQL = glbSQL & "inMascara varchar(1), "
      glbSQL = glbSQL & "cdLotacaoOrg varchar (50),"
      glbSQL = glbSQL & "cdLotacaoGrava varchar (50))"
    Else
      glbSQL = "CREATE TABLE " & TabelaClassifica & " ("
      glbSQL = glbSQL & "cdLotacao text (50),"
      glbSQL = glbSQL & "nmLotacao text (50),"
      glbSQL = glbSQL & "cdNivelLotacao integer,"
      glbSQL = glbSQL & "cdCodigoContabil text (50),"
      glbSQL = glbSQL & "inMascara text(1), "
      glbSQL = glbSQL & "cdLotacaoOrg text (50),"
      glbSQL = glbSQL & "cdLotacaoGrava text (50))"
    End If
    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = True Then
      ' Refresh
      If glbPlataforma = 1 Then
        ' On platform 1 the table definitions are refreshed so that the new table is visible to
        ' the later inserts and select.
        glbDataBaseEmpresa.TableDefs.Refresh()
      End If
      If glbPlataforma = 2 Then
        ' On platform 2, rows go through a stored procedure so that many short EXEC calls can be
        ' sent in one batch.
        glbSQL = "CREATE PROCEDURE SP_" & TabelaClassifica
        glbSQL = glbSQL & " @cdLotacao VARCHAR(50),"
        glbSQL = glbSQL & "@nmLotacao VARCHAR(50),"
        glbSQL = glbSQL & "@cdNivelLotacao smallint,"
        glbSQL = glbSQL & "@cdCodigoContabil VARCHAR(50),"
        glbSQL = glbSQL & "@inMascara VARCHAR(1),"
        glbSQL = glbSQL & "@cdLotacaoOrg VARCHAR(50), "
        glbSQL = glbSQL & "@cdLotacaoGrava VARCHAR(50) "
        glbSQL = glbSQL & " AS SET TRANSACTION ISOLATION LEVEL SERIALIZABLE"
        ' Chama Procedure
        glbSQL = glbSQL & " INSERT INTO " & TabelaClassifica & " ("
        glbSQL = glbSQL & "cdLotacao,"
        glbSQL = glbSQL & "nmLotacao,"
        glbSQL = glbSQL & "cdNivelLotacao,"
        glbSQL = glbSQL & "cdCodigoContabil,"
        glbSQL = glbSQL & "inMascara,"
        glbSQL = glbSQL & "cdLotacaoOrg,"
        glbSQL = glbSQL & "cdLotacaoGrava"
        glbSQL = glbSQL & ") VALUES ("
        glbSQL = glbSQL & "@cdLotacao,"
        glbSQL = glbSQL & "@nmLotacao,"
        glbSQL = glbSQL & "@cdNivelLotacao,"
        glbSQL = glbSQL & "@cdCodigoContabil,"
        glbSQL = glbSQL & "@inMascara,"
        glbSQL = glbSQL & "@cdLotacaoOrg,"
        glbSQL = glbSQL & "@cdLotacaoGrava)"
        If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub
      End If
      For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(GlbLotacaoContabil, 1)
        If glbPlataforma = 2 Then
          vSqlValues = vSqlValues & " EXEC sp_" & TabelaClassifica & " "
          ' Single quotes are doubled so that values containing an apostrophe stay inside their
          ' literal.
          vSqlValues = vSqlValues & "'" & Replace(GlbLotacaoContabil(i).cdLotacao, "'", "''") & "'"
          vSqlValues = vSqlValues & ",'" & Replace(GlbLotacaoContabil(i).nmLotacao, "'", "''") & "'"
          vSqlValues = vSqlValues & "," & CStr(GlbLotacaoContabil(i).cdNivelLotacao)
          vSqlValues = vSqlValues & ",'" & Replace(GlbLotacaoContabil(i).cdCodigoContabil, "'", "''") & "'"
          vSqlValues = vSqlValues & ",'" & Replace(GlbLotacaoContabil(i).inMascara, "'", "''") & "'"
          vSqlValues = vSqlValues & ",'" & Replace(GlbLotacaoContabil(i).cdLotacaoOrg, "'", "''") & "'"
          vSqlValues = vSqlValues & ",'" & Replace(GlbLotacaoContabil(i).cdLotacaoGrava, "'", "''") & "'; "
          ' The batch is flushed once it passes 30000 characters. For example, with rows of about
          ' 200 characters it is sent after the 151st row (30200 > 30000) and the buffer restarts
          ' empty.
          If VBLibrary.VB6Methods.Len6(vSqlValues) > 30000 Then
            If Not supCreateRecordset(vSqlValues, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub
            vSqlValues = ""
          End If
        Else
          ' Other platforms insert one row per statement, with strings in double quotes escaped by
          ' supDuplicaAspas.
          glbSQL = "Insert Into " & TabelaClassifica
          glbSQL = glbSQL & " (cdLotacao,nmLotacao,cdNivelLotacao,cdCodigoContabil,inMascara,cdLotacaoOrg,cdLotacaoGrava) values ("
          glbSQL = glbSQL & Chr(34) & supDuplicaAspas(GlbLotacaoContabil(i).cdLotacao) & Chr(34)
          glbSQL = glbSQL & ",""" & supDuplicaAspas(GlbLotacaoContabil(i).nmLotacao) & """"
          glbSQL = glbSQL & "," & CStr(GlbLotacaoContabil(i).cdNivelLotacao)
          glbSQL = glbSQL & ",""" & supDuplicaAspas(GlbLotacaoContabil(i).cdCodigoContabil) & """"
          glbSQL = glbSQL & ",""" & supDuplicaAspas(GlbLotacaoContabil(i).inMascara) & """"
          glbSQL = glbSQL & ",""" & supDuplicaAspas(GlbLotacaoContabil(i).cdLotacaoOrg) & """"
          glbSQL = glbSQL & ",""" & supDuplicaAspas(GlbLotacaoContabil(i).cdLotacaoGrava) & """)"
          If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub
        End If
      Next
      '
      If glbPlataforma = 2 Then
        ' Sends the last partial batch, which the in-loop flush did not reach.
        If vSqlValues <> "" Then
          If Not supCreateRecordset(vSqlValues, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub
        End If
      End If
      glbSQL = "Select * from " & TabelaClassifica
      glbSQL = glbSQL & " order by cdLotacao"
      If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = True Then
        ' ReDim without Preserve clears every entry. Fields not read back below, such as
        ' cdLotacaoOrg, and cdCodigoContabil when it is null, are left at their defaults.
        ReDim GlbLotacaoContabil(glbSnapShot.RecordCount)
        i = 0
        Do While Not glbSnapShot.EOF
          ' Filling starts at 1 to keep the 1-based layout that the insert loop relies on.
          i = i + 1
          GlbLotacaoContabil(i).cdLotacao = CStr(glbSnapShot.Item("cdLotacao").Value)
          GlbLotacaoContabil(i).nmLotacao = CStr(glbSnapShot.Item("nmLotacao").Value)
          GlbLotacaoContabil(i).cdNivelLotacao = CShort(glbSnapShot.Item("cdNivelLotacao").Value)
          GlbLotacaoContabil(i).inMascara = CStr(glbSnapShot.Item("inMascara").Value)
          If Not IsNull(glbSnapShot.Item("cdCodigoContabil").Value) Then
            GlbLotacaoContabil(i).cdCodigoContabil = CStr(glbSnapShot.Item("cdCodigoContabil").Value)
          End If
          GlbLotacaoContabil(i).cdLotacaoGrava = CStr(glbSnapShot.Item("cdLotacaoGrava").Value)
          glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()
        ' exclui work
        glbSQL = "Drop Table " & TabelaClassifica
        ' The procedure is dropped only after the table drop succeeds. A failed procedure drop is
        ' ignored.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = True Then
          If glbPlataforma = 2 Then
            glbSQL = "Drop Procedure SP_" & TabelaClassifica
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
              ' Ignora Erro
            End If
          End If
        End If
      End If
    End If
  End Sub

End Module
