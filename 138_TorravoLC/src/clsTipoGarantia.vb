' Reads, inserts, updates and deletes TipoGarantia rows through a private clsContainer that serves
' as both row buffer and cursor. Inicializa loads one row by code; the property setters then
' change the buffered values, and Grava writes them back, choosing INSERT or UPDATE by probing
' whether the code already exists. Exclui deletes by the current code. Grava and Exclui log the
' change through supLogAtualizacao, and each method re-raises runtime errors with its own name as
' source.
Imports SULibrary
Imports VBLibrary
Imports [AS].Comum

Friend Class clsTipoGarantia

  ''' <summary>
  ''' Row buffer and cursor: the properties read and write the current row, while Index and the Move
  ''' methods reposition it.
  ''' </summary>
  Private glfDados As New clsContainer

  Public ReadOnly Property EOF() As Boolean
    Get
      EOF = glfDados.EOF
    End Get
  End Property

  Public Property Index() As Integer
    Get
      Index = glfDados.Index
    End Get
    Set(ByVal valNovoIndice As Integer)
      glfDados.Index = valNovoIndice
    End Set
  End Property

  Public ReadOnly Property Count() As Integer
    Get
      Count = glfDados.Count
    End Get
  End Property

  Public Sub MoveFirst()
    glfDados.MoveFirst()
  End Sub

  Public Sub MoveLast()
    glfDados.MoveLast()
  End Sub

  Public Sub MoveNext()
    glfDados.MoveNext()
  End Sub

  Public Sub MovePrevious()
    glfDados.MovePrevious()
  End Sub

  '*** Campos da Tabela
  Public Property cdTipoGarantia() As Short
    Get
      cdTipoGarantia = glfDados.FieldByName("cdTipoGarantia").AsInteger
    End Get
    Set(ByVal valNovoValor As Short)
      glfDados.FieldByName("cdTipoGarantia").AsInteger = valNovoValor
    End Set
  End Property

  Public Property dsGarantia() As String
    Get
      dsGarantia = glfDados.FieldByName("dsGarantia").AsString
    End Get
    Set(ByVal valNovoValor As String)
      glfDados.FieldByName("dsGarantia").AsString = valNovoValor
    End Set
  End Property

  Public Property sgGarantia() As String
    Get
      sgGarantia = glfDados.FieldByName("sgGarantia").AsString
    End Get
    Set(ByVal valNovoValor As String)
      glfDados.FieldByName("sgGarantia").AsString = valNovoValor
    End Set
  End Property

  ''' <summary>
  ''' The column is spelled cdTipogGarantiaTCE in every query and field lookup here, so the spelling
  ''' must stay the same everywhere.
  ''' </summary>
  Public Property cdTipogGarantiaTCE() As Integer
    Get
      cdTipogGarantiaTCE = glfDados.FieldByName("cdTipogGarantiaTCE").AsInteger
    End Get
    Set(ByVal valNovoValor As Integer)
      glfDados.FieldByName("cdTipogGarantiaTCE").AsInteger = valNovoValor
    End Set
  End Property

  ''' <summary>
  ''' Returns True only when the query runs and finds at least one row; a failed query returns
  ''' False.
  ''' </summary>
  Public Function Inicializa(ByVal parcdTipoGarantia As Short) As Boolean

    Dim strSQL As String = ""

    On Error GoTo TrataErro

    Inicializa = False


    strSQL = Nothing
    strSQL &= "SELECT cdTipoGarantia"
    strSQL &= "     , dsGarantia"
    strSQL &= "     , sgGarantia"
    strSQL &= "     , cdTipogGarantiaTCE"
    strSQL &= "  FROM TipoGarantia"
    strSQL &= " WHERE cdTipoGarantia = " & parcdTipoGarantia

    ' Unlike the logging and write calls, this load names the ODBC database explicitly.
    If glfDados.LoadFromSQL(strSQL, modSUSQL.glbDataBaseODBC) = False Then
      GoTo TrataFim
    Else

      If glfDados.Count > 0 Then

        Inicializa = True

      End If

    End If

TrataFim:
    Exit Function

TrataErro:
    ' The error goes back to the caller with "Inicializa" as source instead of being turned into a
    ' False result.
    Call Err.Raise(Err.Number, "Inicializa", Err.Description, Err.HelpFile, Err.HelpContext)
    Resume TrataFim

  End Function

  ''' <summary>
  ''' Writes the buffered values of the current row; parMenu is used only for the update log.
  ''' Returns True only after both the SQL and the log entry succeed.
  ''' </summary>
  Public Function Grava(ByVal parMenu) As Boolean

    Dim strSQL As String = ""
    Dim rstTemp As DAORecordset
    Dim booIncluindo As Boolean

    On Error GoTo TrataErro

    Grava = False

    strSQL = Nothing
    ' Existence probe: the query returns one row when the code is already stored, so EOF on the
    ' result means the save must be an INSERT.
    strSQL &= "SELECT TOP 1 1"
    strSQL &= "  FROM TipoGarantia"
    strSQL &= " WHERE cdTipoGarantia = " & cdTipoGarantia

    If SULibrary.modSUSQL.supConsultaSQL(strSQL, 0, modSUSQL.glbDataBaseODBC, rstTemp) = False Then
      GoTo TrataFim
    Else

      booIncluindo = rstTemp.EOF

      ' The recordset is needed only for the EOF test, so it is closed before the write statement
      ' is built.
      rstTemp.Close()

      strSQL = Nothing

      If booIncluindo = True Then
        strSQL &= "INSERT INTO TipoGarantia"
        strSQL &= "       ("
        strSQL &= "       cdTipoGarantia"
        strSQL &= "     , dsGarantia"
        strSQL &= "     , sgGarantia"
        strSQL &= "     , cdTipogGarantiaTCE"
        strSQL &= "       ) VALUES ("
        ' fugAjustaCampoSQL turns each value into SQL text according to a container type code: 4
        ' for the two numeric columns, 5 for the two text columns.
        strSQL &= "       " & fugAjustaCampoSQL(cdTipoGarantia, CType(4, enuContainerDataType))
        strSQL &= "     , " & fugAjustaCampoSQL(dsGarantia, CType(5, enuContainerDataType))
        strSQL &= "     , " & fugAjustaCampoSQL(sgGarantia, CType(5, enuContainerDataType))
        strSQL &= "     , " & fugAjustaCampoSQL(cdTipogGarantiaTCE, CType(4, enuContainerDataType))
        strSQL &= "       )"
      Else
        strSQL &= "UPDATE TipoGarantia"
        ' The key is also set to itself; the WHERE clause uses the raw number, while the SET
        ' values go through fugAjustaCampoSQL.
        strSQL &= "   SET cdTipoGarantia = " & fugAjustaCampoSQL(cdTipoGarantia, CType(4, enuContainerDataType))
        strSQL &= "     , dsGarantia = " & fugAjustaCampoSQL(dsGarantia, CType(5, enuContainerDataType))
        strSQL &= "     , sgGarantia = " & fugAjustaCampoSQL(sgGarantia, CType(5, enuContainerDataType))
        strSQL &= "     , cdTipogGarantiaTCE = " & fugAjustaCampoSQL(cdTipogGarantiaTCE, CType(4, enuContainerDataType))
        strSQL &= " WHERE cdTipoGarantia = " & cdTipoGarantia
      End If
    End If

    If SULibrary.modSUSQL.supExecutaSQL(strSQL) = False Then
      GoTo TrataFim
    End If

    ' The log text is "Inc" or "Alt", then the table name, the code and the adjusted description,
    ' e.g. an insert of code 3 starts "Inc TipoGarantia - cdTipoGarantia = 3, dsGarantia: ".
    If SULibrary.modSULIB.supLogAtualizacao(parMenu, (IIf(booIncluindo = True, "Inc", "Alt") & " " & "TipoGarantia" & " - " & "cdTipoGarantia" & " = " & CStr(cdTipoGarantia) & ", " & "dsGarantia" & ": " & fugAjustaCampoSQL(dsGarantia, CType(5, enuContainerDataType)))) = False Then
      GoTo TrataFim
    End If

    Grava = True

TrataFim:
    Exit Function

TrataErro:
    Call Err.Raise(Err.Number, "Grava", Err.Description, Err.HelpFile, Err.HelpContext)
    Resume TrataFim

  End Function

  ''' <summary>
  ''' Deletes the row matching the buffered cdTipoGarantia and logs the deletion with the prefix
  ''' "Exc"; returns True only when both steps succeed.
  ''' </summary>
  Public Function Exclui(ByVal parMenu) As Boolean

    Dim strSQL As String = ""

    On Error GoTo TrataErro

    Exclui = False

    strSQL = Nothing
    strSQL &= "DELETE TipoGarantia"
    strSQL &= " WHERE cdTipoGarantia = " & cdTipoGarantia

    If SULibrary.modSUSQL.supExecutaSQL(strSQL) = False Then
      GoTo TrataFim
    End If

    ' The description is still in the buffer after the DELETE, so the log entry records the text
    ' of the removed row.
    If SULibrary.modSULIB.supLogAtualizacao(parMenu, "Exc" & " " & "TipoGarantia" & " - " & "cdTipoGarantia" & " = " & CStr(cdTipoGarantia) & ", " & "dsGarantia" & ": " & fugAjustaCampoSQL(dsGarantia, CType(5, enuContainerDataType))) = False Then
      GoTo TrataFim
    End If

    Exclui = True

TrataFim:
    Exit Function

TrataErro:
    Call Err.Raise(Err.Number, "Exclui", Err.Description, Err.HelpFile, Err.HelpContext)
    Resume TrataFim

  End Function

End Class
