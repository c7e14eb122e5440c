' Keeps one serious-illness record for an employee's registration and contract in memory, and
' saves, lists and deletes rows of the MOLESTIA_GRAVE table with SQL built as text and run through
' supExecutaSQL. Grava picks an INSERT or UPDATE from ID, and both share the same rules for the
' end date and the legal-act link. Row IDs queued with AddIDExcluido are deleted one by one later
' by ExcluiIDLista. VerificarPeriodoConflitantes checks a container of DATAINI/DATAFIM rows for
' overlapping periods before anything is saved.
Imports VBLibrary
Imports SULibrary

Public Class clsMolestiaGrave

  ''' <summary>
  ''' Zero marks a record not yet in the table: Grava inserts when it is 0 and updates by this key
  ''' otherwise.
  ''' </summary>
  Private glfID As Integer
  Private glfcdMatricula As Integer
  Private glfSqcontrato As Short
  Private glfDataLcto As Date
  Private glfDataIni As Date
  Private glfDataFim As Date
  Private glfID_MovAtoLegal As Integer
  ''' <summary>
  ''' Queue of row IDs to delete later, with a single integer "ID" field that Class_Initialize_VB6
  ''' declares when the object is built.
  ''' </summary>
  Private ListaIDExcluidos As New clsContainer
  Private glfGenericoDAL As New clsGenericaDAL
  '--------------------------------------------------------------------------------------------------
  Public Property ID() As Integer
    Get
      ID = glfID
    End Get
    Set(ByVal Value As Integer)
      glfID = Value
    End Set
  End Property
  '--------------------------------------------------------------------------------------------------
  Public Property cdMatricula() As Integer
    Get
      cdMatricula = glfcdMatricula
    End Get
    Set(ByVal Value As Integer)
      glfcdMatricula = Value
    End Set
  End Property
  '--------------------------------------------------------------------------------------------------
  Public Property Sqcontrato() As Short
    Get
      Sqcontrato = glfSqcontrato
    End Get
    Set(ByVal Value As Short)
      glfSqcontrato = Value
    End Set
  End Property
  '--------------------------------------------------------------------------------------------------
  Public Property DataLcto() As Date
    Get
      DataLcto = glfDataLcto
    End Get
    Set(ByVal Value As Date)
      glfDataLcto = Value
    End Set
  End Property
  '--------------------------------------------------------------------------------------------------
  Public Property DataIni() As Date
    Get
      DataIni = glfDataIni
    End Get
    Set(ByVal Value As Date)
      glfDataIni = Value
    End Set
  End Property
  '--------------------------------------------------------------------------------------------------
  Public Property DataFim() As Date
    Get
      DataFim = glfDataFim
    End Get
    Set(ByVal Value As Date)
      glfDataFim = Value
    End Set
  End Property
  '--------------------------------------------------------------------------------------------------
  Public Property ID_MovAtoLegal() As Integer
    Get
      ID_MovAtoLegal = glfID_MovAtoLegal
    End Get
    Set(ByVal Value As Integer)
      glfID_MovAtoLegal = Value
    End Set
  End Property
  '--------------------------------------------------------------------------------------------------
  Public Sub Clear()

    ' Resets every field and empties the delete queue, so the object can be reused for another
    ' record; all three dates get the same fixed value from CDate6.
    ID = 0
    cdMatricula = 0
    Sqcontrato = 0
    DataLcto = VB6Methods.CDate6("30/12/1899")
    DataIni = VB6Methods.CDate6("30/12/1899")
    DataFim = VB6Methods.CDate6("30/12/1899")
    ID_MovAtoLegal = 0

    ListaIDExcluidos.DeleteAll()

  End Sub
  '--------------------------------------------------------------------------------------------------
  Public Sub AddIDExcluido(ByVal parID As Integer)

    ' Appends a new row to the queue and writes the ID into it; no row is deleted until
    ' ExcluiIDLista runs.
    ListaIDExcluidos.Insert()
    ListaIDExcluidos.Fields("ID").AsInteger = parID

  End Sub
  '--------------------------------------------------------------------------------------------------
  Private Sub Class_Initialize_VB6()

    ' The field must exist before AddIDExcluido writes Fields("ID"), which is why New calls this.
    ListaIDExcluidos.AddField("ID", enuContainerDataType.datInteger)

  End Sub
  '--------------------------------------------------------------------------------------------------
  Public Function Grava() As Boolean
    '------------------------------------------------------------------------------------------------
    If ID = 0 Then
      ' Routes on the key: ID 0 runs Inclui, any other value runs Altera; the result is whatever
      ' supExecutaSQL returns for that statement.
      Grava = Inclui
    Else
      Grava = Altera
    End If

  End Function
  '--------------------------------------------------------------------------------------------------
  Private Function Inclui() As Boolean
    ' Builds one INSERT with the columns in the same order as the VALUES list; ID is not listed,
    ' so the table itself must supply it.
    Dim lSQL As String

    lSQL = "INSERT INTO MOLESTIA_GRAVE"
    lSQL = lSQL & "("
    lSQL = lSQL & "cdMatricula,"
    lSQL = lSQL & "sqContrato,"
    lSQL = lSQL & "DATA_LANCAMENTO,"
    lSQL = lSQL & "DATA_INICIO,"
    lSQL = lSQL & "DATA_FIM,"
    lSQL = lSQL & "ID_MOV_ATO_LEGAL"
    lSQL = lSQL & ") VALUES ("

    ' fugAjustaCampoSQL turns each value into SQL text for its declared type (integer or date).
    lSQL = lSQL & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(cdMatricula), enuContainerDataType.datInteger, False)
    lSQL = lSQL & ", " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(Sqcontrato), enuContainerDataType.datInteger, False)
    lSQL = lSQL & ", " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(DataLcto), enuContainerDataType.datDate, False)
    lSQL = lSQL & ", " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(DataIni), enuContainerDataType.datDate, False)

    ' An end date is written only if it is a valid date and strictly after the start; when DataFim
    ' equals DataIni the column gets NULL.
    If VB6Methods.IsDate6(DataFim) Then
      If DataFim > DataIni Then
        lSQL = lSQL & ", " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(DataFim), enuContainerDataType.datDate, False)
      Else
        lSQL = lSQL & ", NULL"
      End If
    Else
      lSQL = lSQL & ", NULL"
    End If

    ' Zero or a negative value means no legal-act link, so the column gets NULL instead of the
    ' number.
    If ID_MovAtoLegal > 0 Then
      lSQL = lSQL & ", " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(ID_MovAtoLegal), enuContainerDataType.datInteger, False)
    Else
      lSQL = lSQL & ", NULL"
    End If

    lSQL = lSQL & ")"

    ' Returns the Boolean result of supExecutaSQL on the company ODBC database.
    Inclui = supExecutaSQL(lSQL, 0, glbDatabaseEmpresaODBC)
  End Function

  ''' <summary>
  ''' Updates only the dates and the legal-act link of the row matching ID; registration and
  ''' contract are never changed after insert.
  ''' </summary>
  Private Function Altera() As Boolean
    Dim lSQL As String

    lSQL = "UPDATE MOLESTIA_GRAVE SET "

    lSQL = lSQL & "DATA_LANCAMENTO = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(DataLcto), enuContainerDataType.datDate, False)

    lSQL = lSQL & ", DATA_INICIO = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(DataIni), enuContainerDataType.datDate, False)

    ' Same end-date rule as Inclui, so both paths store NULL for a missing or non-later DataFim.
    If VB6Methods.IsDate6(DataFim) Then
      If DataFim > DataIni Then
        lSQL = lSQL & ", DATA_FIM = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(DataFim), enuContainerDataType.datDate, False)
      Else
        lSQL = lSQL & ", DATA_FIM = NULL"
      End If
    Else
      lSQL = lSQL & ", DATA_FIM = NULL"
    End If

    If ID_MovAtoLegal > 0 Then
      lSQL = lSQL & ", ID_MOV_ATO_LEGAL = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(ID_MovAtoLegal), enuContainerDataType.datInteger, False)
    Else
      lSQL = lSQL & ", ID_MOV_ATO_LEGAL = NULL "
    End If

    ' Filters on the current ID only, so one row at most is changed.
    lSQL = lSQL & " WHERE ID = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(ID), enuContainerDataType.datInteger, False)

    Altera = supExecutaSQL(lSQL, 0, glbDatabaseEmpresaODBC)
  End Function
  '---------------------------------------------------------------------------------------------------
  Public Function AtualizaAtoLegal() As Boolean
    ' Rewrites only ID_MOV_ATO_LEGAL for the row with this ID, leaving the dates as they are, with
    ' the same rule that a value of 0 or less becomes NULL.
    Dim lSQL As String

    lSQL = "UPDATE MOLESTIA_GRAVE SET "

    If ID_MovAtoLegal > 0 Then
      lSQL = lSQL & " ID_MOV_ATO_LEGAL = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(ID_MovAtoLegal), enuContainerDataType.datInteger, False)
    Else
      lSQL = lSQL & " ID_MOV_ATO_LEGAL = NULL "
    End If

    lSQL = lSQL & " WHERE ID = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(ID), enuContainerDataType.datInteger, False)

    AtualizaAtoLegal = supExecutaSQL(lSQL, 0, glbDatabaseEmpresaODBC)
  End Function

  '---------------------------------------------------------------------------------------------------
  Public Function ObtemLista(ByVal parcdMatricula As Integer, _
                             ByVal parsqContrato As Short, _
                             Optional ByVal parOrdenacao As String = "ASC") As clsContainer
    '-------------------------------------------------------------------------------------------------
    Dim lSQL As String
    Dim lContainer As New clsContainer
    ' Only "DESC" in any case and with spaces trimmed switches the order; any other text keeps
    ' ascending, so the ORDER BY gets one of two fixed words.
    Dim lOrdenacao As String = "ASC"

    If UCase(Trim(parOrdenacao)) = "DESC" Then
      lOrdenacao = "DESC"
    End If

    lSQL = "SELECT MG.ID, "
    lSQL = lSQL & "       MG.DATA_LANCAMENTO, "
    lSQL = lSQL & "       MG.DATA_INICIO, "
    lSQL = lSQL & "       MG.DATA_FIM, "
    lSQL = lSQL & "       MG.ID_MOV_ATO_LEGAL, "
    lSQL = lSQL & "       C.DtAnoDocumentoLegal ANODOCTOLEGAL, "
    lSQL = lSQL & "       C.nrDocumentoLegal NRDOCTOLEGAL, "
    lSQL = lSQL & "       C.DtInicioValidade INICIOVIGENCIA, "
    lSQL = lSQL & "       E.DsTipoMovimentoAto DSTPMOVATO, "
    lSQL = lSQL & "       D.DsTipoDocumentoLegal DSTPDOCTOLEGAL, "
    lSQL = lSQL & "       C.cdTipoMovimentoAto CDTPMOVTOLEGAL, "
    lSQL = lSQL & "       D.cdTipoDocumentoLegal CDTPDOCTOLEGAL, "
    lSQL = lSQL & "       C.SqMovimento SQMOVIMENTO "
    lSQL = lSQL & "  FROM MOLESTIA_GRAVE MG "
    ' Left joins keep rows with no legal act: the act, document-type and movement-type columns
    ' come back empty for them.
    lSQL = lSQL & "  LEFT JOIN MovimentoAtoLegal C ON C.ID = MG.ID_MOV_ATO_LEGAL "
    lSQL = lSQL & "  LEFT JOIN TipoDocumentoLegal D ON D.CdTipoDocumentoLegal = C.CdTipoDocumentoLegal "
    lSQL = lSQL & "  LEFT JOIN AtoTipoMovimento E ON E.cdTipoMovimentoAto = C.cdTipoMovimentoAto "
    lSQL = lSQL & " WHERE MG.cdMatricula = " & parcdMatricula
    lSQL = lSQL & "   AND MG.sqContrato = " & parsqContrato
    lSQL = lSQL & " ORDER BY MG.DATA_INICIO " & lOrdenacao

    ' ObtemLista is set only when the load succeeds; on failure nothing is assigned to it.
    If lContainer.LoadFromSQL(lSQL, glbDatabaseEmpresaODBC, 0, False) Then
      ObtemLista = lContainer
      lContainer = Nothing
    End If

  End Function
  '---------------------------------------------------------------------------------------------------
  Public Function ExcluiIDLista() As Boolean

    ' Deletes each queued ID from the queue's current row to EOF and stops at the first failed
    ' delete, returning False; rows already deleted stay deleted.
    While Not ListaIDExcluidos.EOF
      If ExcluiPeloID(ListaIDExcluidos.Fields("ID").AsInteger) Then

      Else
        ExcluiIDLista = False
        Exit Function
      End If
      ListaIDExcluidos.MoveNext()
    End While

    ExcluiIDLista = True

  End Function
  '---------------------------------------------------------------------------------------------------
  Public Function ExcluiPelaMatricula(ByVal parcdMatricula As Integer, ByVal parsqContrato As Short) As Boolean
    Dim lSQL As String

    ' Deletes every row for the registration and contract pair in one statement, independent of
    ' the delete queue.
    lSQL = "DELETE FROM MOLESTIA_GRAVE "
    lSQL = lSQL & " WHERE cdMatricula = " & parcdMatricula
    lSQL = lSQL & "   AND sqContrato = " & parsqContrato

    ExcluiPelaMatricula = supExecutaSQL(lSQL, 0, glbDatabaseEmpresaODBC)
  End Function
  '---------------------------------------------------------------------------------------------------
  Public Function ExcluiPeloID(ByVal parID As Integer) As Boolean
    Dim lSQL As String

    ' Deletes the single row whose key is parID; ExcluiIDLista calls this for each queued ID.
    lSQL = "DELETE FROM MOLESTIA_GRAVE"
    lSQL = lSQL & " WHERE ID = " & parID

    ExcluiPeloID = supExecutaSQL(lSQL, 0, glbDatabaseEmpresaODBC)
  End Function
  '---------------------------------------------------------------------------------------------------
  Public Function VerificarPeriodoConflitantes(ByVal parDados As clsContainer) As Boolean
    ' Returns True when no two rows of parDados overlap in time and False at the first overlap
    ' found.
    Dim lContainer As New clsContainer
    Dim ldatDataIni As Date
    Dim ldatDataFim As Date
    Dim ldatDataInicioLista As Date
    Dim ldatDataFimLista As Date
    Dim blnIntervalosConflitantes As Boolean = False

    ' Copies the rows so the outer loop has its own cursor while parDados is walked as the inner
    ' loop.
    lContainer.LoadFromContainer(parDados, "", False)

    While Not lContainer.EOF And Not blnIntervalosConflitantes

      ' Rows with a blank DATAINI are skipped on both sides and never conflict.
      If Trim(lContainer.Fields("DATAINI").Value) <> "" Then
        ldatDataInicioLista = lContainer.Fields("DATAINI").AsDate
        ' A blank end date is replaced by this far date, so the period stays open and overlaps
        ' every later period.
        ldatDataFimLista = CDate("30/12/2099")

        If Trim(lContainer.Fields("DATAFIM").Value) <> "" Then
          ldatDataFimLista = lContainer.Fields("DATAFIM").AsDate
        End If

        ' The inner cursor restarts for each outer row, comparing every pair in both directions.
        parDados.MoveFirst()
        While Not parDados.EOF And Not blnIntervalosConflitantes
          ' Equal Index values mean the same row, which would always overlap itself, so it is
          ' skipped.
          If lContainer.Index <> parDados.Index AndAlso Trim(parDados.Fields("DATAINI").Value) <> "" Then

            ldatDataIni = parDados.Fields("DATAINI").AsDate

            If Trim(parDados.Fields("DATAFIM").Value) <> "" Then
              ldatDataFim = parDados.Fields("DATAFIM").AsDate
            Else
              ldatDataFim = CDate("30/12/2099")
            End If

            ' Two periods overlap when each starts on or before the other ends. The yyyymmdd text
            ' compares in date order and drops any time part. For example, days 1 to 10 against
            ' day 10 with no end overlap, because both tests hold on day 10.
            blnIntervalosConflitantes = VB6Methods.Format6(ldatDataInicioLista, "yyyymmdd", 0, 0) <= VB6Methods.Format6(ldatDataFim, "yyyymmdd", 0, 0) And VB6Methods.Format6(ldatDataFimLista, "yyyymmdd", 0, 0) >= VB6Methods.Format6(ldatDataIni, "yyyymmdd", 0, 0)

          End If
          parDados.MoveNext()
        End While
      End If
      lContainer.MoveNext()
    End While

    ' The flag records a conflict, so it is negated to report success when none was found.
    VerificarPeriodoConflitantes = Not (blnIntervalosConflitantes)

  End Function

  Public Sub New()
    MyBase.New()
    ' Declares the queue's ID field before any caller can add IDs.
    Class_Initialize_VB6()
  End Sub


End Class
