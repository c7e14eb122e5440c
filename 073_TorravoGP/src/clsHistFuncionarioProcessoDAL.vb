' Builds SQL text for the HistoricoFuncionarioProcesso table from a clsHistFuncionarioProcessoBLL
' object and runs it through the SULibrary helpers. The three lookups differ only in their WHERE
' clause, and each reloads one shared container that it hands back to the caller. Insert, update
' and delete run through supCreateRecordset on the company database and return True only on
' success. Two further lookups read the ProcessoAdmJud table over the glbDatabase connection and
' return 0 or the base date when nothing matches.
Imports VB = Microsoft.VisualBasic
Imports DEV = VBLibrary
Imports DAO = VBLibrary
Imports VBLibrary.VB6SpecialMethods
Imports VBLibrary.VB6Methods

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL     ' SQL padrão no SU  supXXXX

Friend Class clsHistFuncionarioProcessoDAL

  ''' <summary>
  ''' Each Obtem call reloads this one container before handing it out through parObjOutDTO.
  ''' </summary>
  Private glfHistoricoFuncionarioProcessoDB As New SULibrary.clsContainer
  ''' <summary>
  ''' Used by Inclui and Altera to format each value for the SQL text according to its container
  ''' data type.
  ''' </summary>
  Private glfGenericoDAL As New Torravo.GP.clsGenericaDAL

  ''' <summary>
  ''' Matches rows whose stored period overlaps the requested one: the stored start falls on or
  ''' before the requested end, and the stored end on or after the requested start. A stored period
  ''' from day 5 to day 20 matches a request for days 15 to 25 (5 &lt;= 25 and 20 &gt;= 15), but not
  ''' a request for days 21 to 30, since 20 &lt; 21.
  ''' </summary>
  Public Function ObtemPorPeriodo(ByVal parObjHistoricoFuncionarioProcesso As clsHistFuncionarioProcessoBLL, ByRef parObjOutDTO As SULibrary.clsContainer) As Boolean
    '---------------------------------------------------------------------------------------
    ' Description : Método para obter o histórico de processo do funcionario a partir no cdMatricula, sq do contrato e periodo (dt_inicio e dt_termino)
    '---------------------------------------------------------------------------------------

    Dim strSQL As String

    strSQL = "SELECT * "
    strSQL = strSQL & " FROM   HistoricoFuncionarioProcesso "

    strSQL = strSQL & " WHERE  cd_Matricula = " & parObjHistoricoFuncionarioProcesso.cdMatricula
    strSQL = strSQL & "   AND  Sq_Contrato  = " & CInt(parObjHistoricoFuncionarioProcesso.Sqcontrato)
    ' Dates are written month-first between # delimiters; only the date part is formatted, so any
    ' time of day is dropped.
    strSQL = strSQL & "   AND  DT_INICIO <= #" & Format6(parObjHistoricoFuncionarioProcesso.dtTerminoProcesso, "mm/dd/yyyy", 0, 0) & "#"
    strSQL = strSQL & "   AND  DT_TERMINO >= #" & Format6(parObjHistoricoFuncionarioProcesso.dtInicioProcesso, "mm/dd/yyyy", 0, 0) & "#"

    ' If LoadFromSQL fails, parObjOutDTO is left as passed and the function returns its default
    ' False. An empty result still returns True, so callers must check EOF.
    If glfHistoricoFuncionarioProcessoDB.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) Then
      parObjOutDTO = glfHistoricoFuncionarioProcessoDB
      Return True
    End If

  End Function

  ''' <summary>
  ''' Exact-match lookup: both stored dates must equal the requested ones, unlike the overlap test
  ''' in ObtemPorPeriodo.
  ''' </summary>
  Public Function ObtemInicioTerminoProcesso(ByVal parObjHistoricoFuncionarioProcesso As clsHistFuncionarioProcessoBLL, ByRef parObjOutDTO As SULibrary.clsContainer) As Boolean
    '---------------------------------------------------------------------------------------
    ' Description : Método para obter o histórico de processo do funcionario a partir no cdMatricula, sq do contrato e periodo (dt_inicio e dt_termino)
    '---------------------------------------------------------------------------------------

    Dim strSQL As String

    strSQL = "SELECT * "
    strSQL = strSQL & " FROM   HistoricoFuncionarioProcesso "

    strSQL = strSQL & " WHERE  cd_Matricula = " & parObjHistoricoFuncionarioProcesso.cdMatricula
    strSQL = strSQL & "   AND  Sq_Contrato  = " & CInt(parObjHistoricoFuncionarioProcesso.Sqcontrato)
    strSQL = strSQL & "   AND  DT_INICIO = #" & Format6(parObjHistoricoFuncionarioProcesso.dtInicioProcesso, "mm/dd/yyyy", 0, 0) & "#"
    strSQL = strSQL & "   AND  DT_TERMINO = #" & Format6(parObjHistoricoFuncionarioProcesso.dtTerminoProcesso, "mm/dd/yyyy", 0, 0) & "#"

    If glfHistoricoFuncionarioProcessoDB.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) Then
      parObjOutDTO = glfHistoricoFuncionarioProcessoDB
      Return True
    End If

  End Function


  ''' <summary>
  ''' Matches on registration and contract only, so every period stored for that contract is loaded;
  ''' the BLL reads just the current row.
  ''' </summary>
  Public Function Obtem(ByVal parObjHistoricoFuncionarioProcesso As clsHistFuncionarioProcessoBLL, ByRef parObjOutDTO As SULibrary.clsContainer) As Boolean
    '---------------------------------------------------------------------------------------
    ' Description : Método para obter o histórico de processo do funcionario a partir no cdMatricula e sq do contrato
    '---------------------------------------------------------------------------------------

    Dim strSQL As String

    strSQL = "SELECT * "
    strSQL = strSQL & " FROM   HistoricoFuncionarioProcesso "

    strSQL = strSQL & " WHERE  cd_Matricula = " & parObjHistoricoFuncionarioProcesso.cdMatricula
    strSQL = strSQL & "   AND  Sq_Contrato  = " & CInt(parObjHistoricoFuncionarioProcesso.Sqcontrato)

    If glfHistoricoFuncionarioProcessoDB.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) Then
      parObjOutDTO = glfHistoricoFuncionarioProcessoDB
      Return True
    End If

  End Function

  ''' <summary>
  ''' No ID column is sent; registration, contract, the period and the two process IDs make up the
  ''' new row.
  ''' </summary>
  Public Function Inclui(ByVal parObjHistoricoFuncionarioProcesso As clsHistFuncionarioProcessoBLL) As Boolean
    '---------------------------------------------------------------------------------------
    ' Description : Método para incluir o histórico de processo do funcionario
    '---------------------------------------------------------------------------------------

    Dim strSQL As String

    strSQL = ""
    strSQL = strSQL & "INSERT INTO HistoricoFuncionarioProcesso"
    strSQL = strSQL & "       ("
    strSQL = strSQL & "      cd_Matricula              "
    strSQL = strSQL & "     ,Sq_contrato               "
    strSQL = strSQL & "     ,dt_Inicio         "
    strSQL = strSQL & "     ,dt_Termino        "
    strSQL = strSQL & "     ,ID_Processo_IRRF           "
    strSQL = strSQL & "     ,ID_Processo_INSS           "
    strSQL = strSQL & "       ) VALUES ("
    ' Each value goes through ByVal6 and fugAjustaCampoSQL with its container type and False; the
    ' two String process IDs are passed with the integer type.
    strSQL = strSQL & "       " & glfGenericoDAL.fugAjustaCampoSQL(ByVal6(parObjHistoricoFuncionarioProcesso.cdMatricula), enuContainerDataType.dctInteger, False)
    strSQL = strSQL & "       ," & glfGenericoDAL.fugAjustaCampoSQL(ByVal6(parObjHistoricoFuncionarioProcesso.Sqcontrato), enuContainerDataType.dctInteger, False)
    strSQL = strSQL & "       ," & glfGenericoDAL.fugAjustaCampoSQL(ByVal6(parObjHistoricoFuncionarioProcesso.dtInicioProcesso), enuContainerDataType.dctDate, False)
    strSQL = strSQL & "       ," & glfGenericoDAL.fugAjustaCampoSQL(ByVal6(parObjHistoricoFuncionarioProcesso.dtTerminoProcesso), enuContainerDataType.dctDate, False)
    strSQL = strSQL & "       ," & glfGenericoDAL.fugAjustaCampoSQL(ByVal6(parObjHistoricoFuncionarioProcesso.nrProcessoIRRF), enuContainerDataType.dctInteger, False)
    strSQL = strSQL & "       ," & glfGenericoDAL.fugAjustaCampoSQL(ByVal6(parObjHistoricoFuncionarioProcesso.nrProcessoINSS), enuContainerDataType.dctInteger, False)
    strSQL = strSQL & "       )"

    ' Runs against the company database with a dynamic recordset type, as Altera and Exclui do; on
    ' failure Inclui keeps its default False.
    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenDynamic, glbPlataforma) Then
      Exit Function
    End If

    Inclui = True

  End Function

  ''' <summary>
  ''' Queries ProcessoAdmJud over glbDatabase/glbDataBaseODBC, not over the company connection used
  ''' for the history table; iOutID stays 0 when no row has that number.
  ''' </summary>
  Public Function BuscaIdProcessoAdmJud(ByVal parNrProcesso As String) As Integer
    '---------------------------------------------------------------------------------------
    ' Procedure   : BuscaIdProcessoAdmJud
    ' Description : Metodo para buscar o Id do processo administrativo ou judicial
    '---------------------------------------------------------------------------------------

    Dim strSQL As String
    Dim iOutID As Integer
    Dim rsInfo As DAO.DAORecordset


    strSQL = "SELECT id "
    strSQL = strSQL & " FROM  ProcessoAdmJud "
    ' The number goes through supDuplicaAspas and is placed between double quotes, so the
    ' comparison is made on text.
    strSQL = strSQL & " WHERE  nrprocesso = """ & supDuplicaAspas(parNrProcesso) & """"

    If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rdOpenForwardOnly, glbPlataforma, rsInfo) Then
    End If

    ' Only the first row of the forward-only recordset is read; if several processes share the
    ' number, the first one returned is used.
    If Not rsInfo.EOF Then
      iOutID = rsInfo("ID").Value
    End If

    ' The recordset is closed on both the found and the not-found paths before returning.
    rsInfo.Close()

    Return iOutID

  End Function

  Public Function BuscadtDecisaoProcessoAdmJud(ByVal parid As Integer) As Date
    '---------------------------------------------------------------------------------------
    ' Procedure   : BuscadtDecisaoProcessoAdmJud
    ' Description : Metodo para buscar a data de decisao do processo administrativo ou judicial
    '---------------------------------------------------------------------------------------

    Dim strSQL As String
    ' Starts at the base date, so a missing id yields this value rather than a decision date;
    ' Limpa in the BLL uses the same value as its empty date.
    Dim dtOutDtDecisao As Date = #12/30/1899#
    Dim rsInfo As DAO.DAORecordset


    strSQL = "SELECT dtdecisao "
    strSQL = strSQL & " FROM  ProcessoAdmJud "
    ' parid is an Integer, so it is concatenated without quotes.
    strSQL = strSQL & " WHERE  id = " & parid

    If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rdOpenForwardOnly, glbPlataforma, rsInfo) Then
    End If

    If Not rsInfo.EOF Then
      dtOutDtDecisao = rsInfo("dtDecisao").Value
    End If

    rsInfo.Close()

    Return dtOutDtDecisao

  End Function


  ''' <summary>
  ''' Rewrites the dates and both process IDs of the row with this ID; cd_Matricula and Sq_Contrato
  ''' keep their stored values.
  ''' </summary>
  Public Function Altera(ByVal parObjHistoricoFuncionarioProcesso As clsHistFuncionarioProcessoBLL) As Boolean
    '---------------------------------------------------------------------------------------
    ' Description : Método para alterar o histórico de processo do funcionario
    '---------------------------------------------------------------------------------------

    Dim strSQL As String

    strSQL = "UPDATE HistoricoFuncionarioProcesso "
    strSQL = strSQL & "  Set DT_INICIO  = " & glfGenericoDAL.fugAjustaCampoSQL(ByVal6(parObjHistoricoFuncionarioProcesso.dtInicioProcesso), enuContainerDataType.dctDate, False)
    strSQL = strSQL & "     ,DT_TERMINO  = " & glfGenericoDAL.fugAjustaCampoSQL(ByVal6(parObjHistoricoFuncionarioProcesso.dtTerminoProcesso), enuContainerDataType.dctDate, False)
    strSQL = strSQL & "     ,ID_PROCESSO_IRRF = " & glfGenericoDAL.fugAjustaCampoSQL(ByVal6(parObjHistoricoFuncionarioProcesso.nrProcessoIRRF), enuContainerDataType.dctInteger, False)
    strSQL = strSQL & "     ,ID_PROCESSO_INSS  = " & glfGenericoDAL.fugAjustaCampoSQL(ByVal6(parObjHistoricoFuncionarioProcesso.nrProcessoINSS), enuContainerDataType.dctInteger, False)
    ' ID is the only key, so the object must carry the ID of a row loaded earlier.
    strSQL = strSQL & " WHERE ID = " & parObjHistoricoFuncionarioProcesso.ID

    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenDynamic, glbPlataforma) Then
      Exit Function
    End If

    Altera = True

  End Function


  ''' <summary>
  ''' Removes rows by ID only; registration, contract and dates play no part in choosing what is
  ''' deleted.
  ''' </summary>
  Public Function Exclui(ByVal parObjHistoricoFuncionarioProcesso As clsHistFuncionarioProcessoBLL) As Boolean
    '---------------------------------------------------------------------------------------
    ' Description : Método para excluir o histórico de processo do funcionario
    '---------------------------------------------------------------------------------------

    Dim strSQL As String

    strSQL = "DELETE FROM HistoricoFuncionarioProcesso "
    strSQL = strSQL & " WHERE ID  = " & parObjHistoricoFuncionarioProcesso.ID

    ' Returns True only when supCreateRecordset reports success; otherwise Exit Function leaves
    ' the default False.
    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenDynamic, glbPlataforma) Then
      Exit Function
    End If

    Exclui = True

  End Function

End Class
