' Handles the ARQUIVO table: it reads a row by ID into a container, deletes rows by ID, and
' inserts or updates a row before storing file content in its SB_ARQUIVO column. Each public
' operation first clears glfErro. On failure it fills glfErro from the current Err state, so
' callers check TemErro or ObtemErro after a False or Nothing result. Grava needs a container
' holding ID, the column fields and a CaminhoArquivo path. Obtem adds that CaminhoArquivo field,
' so a loaded container can be passed straight back to Grava.
Imports SULibrary
Imports VBLibrary

Public Class clsArquivoDAL

  ''' <summary>
  ''' An empty string means no error. TemErro tests only for emptiness, so any non-empty message
  ''' counts as an error.
  ''' </summary>
  Private glfErro As String = ""
  Private glfGenericoDAL As clsGenericaDAL

  Public Sub New()

    glfGenericoDAL = New clsGenericaDAL

  End Sub

  Public Function TemErro() As Boolean

    TemErro = IIf(glfErro = "", False, True)

  End Function

  Public Function ObtemErro() As String

    ObtemErro = glfErro

  End Function

  ''' <summary>
  ''' If the load fails, the function exits before assigning its result, so it returns Nothing and
  ''' glfErro holds the message.
  ''' </summary>
  Public Function Obtem(Optional ByVal parID As Double = 0) As clsContainer

    Dim objContainer As New clsContainer
    Dim strSQL As String

    strSQL = "SELECT * " &
             "FROM ARQUIVO " &
             "WHERE ID = " & parID

    glfErro = ""
    If Not objContainer.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) Then
      glfErro = Err.Number & " - " & ErrorToString()
      Exit Function
    End If

    ' CaminhoArquivo is added to the container after the load and is not a column in the SELECT.
    ' It gives Grava a field to read the source file path from.
    objContainer.AddField("CaminhoArquivo", enuContainerDataType.gcDataTypeString)

    Obtem = objContainer

  End Function

  Public Function Exclui(ByVal parObj As clsContainer) As Boolean

    glfErro = ""

    ' The ID is concatenated as a number, so ID 15 gives "Delete from ARQUIVO where ID = 15".
    ' DeletaRegistro issues the same delete.
    If Not supExecutaSQL("Delete from ARQUIVO where ID = " & parObj.FieldByName("ID").AsDouble, 0, glbDatabaseEmpresaODBC) Then

      glfErro = Err.Number & " " & ErrorToString()
      Exclui = False
      Exit Function

    End If

    Exclui = True

  End Function

  Public Function ExcluiArquivoPorID(parID As Double) As Boolean

    Dim strSQL As String = ("Delete from ARQUIVO where ID = " & parID)

    glfErro = ""

    If Not supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC) Then

      glfErro = Err.Number & " " & ErrorToString()
      ExcluiArquivoPorID = False

      Exit Function

    End If

    ExcluiArquivoPorID = True

  End Function

  Public Function Grava(ByVal parObj As clsContainer) As Boolean

    Dim objRs As DAORecordset

    glfErro = ""

    ' MoveFirst makes every FieldByName read below come from the container's first record.
    parObj.MoveFirst()
    ' This lookup picks the branch: EOF means no row has this ID, so the row is inserted;
    ' otherwise it is updated in place.
    If Not supConsultaSQL("Select top 1 * from ARQUIVO where ID = " & parObj.FieldByName("ID").AsDouble, 0, glbDatabaseEmpresaODBC, objRs) Then

      glfErro = Err.Number & " " & ErrorToString()
      Grava = False
      Exit Function

    End If

    ' The transaction starts after the lookup. The write, the identity read and the file write
    ' then commit or roll back together.
    supBeginTrans()

    glbSQL = ""

    If objRs.EOF Then

      glbSQL = "INSERT INTO ARQUIVO "
      glbSQL &= "(NM_ARQUIVO, "
      glbSQL &= "DS_EXTENSAO, "
      glbSQL &= "NR_SIZE, "
      glbSQL &= "DT_ARQUIVO, "
      glbSQL &= "DS_ARQUIVO, "
      glbSQL &= "IN_COMPACTADO, "
      glbSQL &= "DT_GRAVACAO "
      glbSQL &= ") VALUES ("
      glbSQL &= glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObj.FieldByName("NM_ARQUIVO").AsString), enuContainerDataType.gcDataTypeString, False)
      glbSQL &= "," & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObj.FieldByName("DS_EXTENSAO").AsString), enuContainerDataType.gcDataTypeString, False)
      ' NR_SIZE and IN_COMPACTADO are read as integers but formatted with the float type.
      glbSQL &= "," & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObj.FieldByName("NR_SIZE").AsInteger), enuContainerDataType.gcDataTypeFloat, False)
      glbSQL &= "," & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObj.FieldByName("DT_ARQUIVO").AsDate), enuContainerDataType.gcDataTypeDate, False)
      glbSQL &= "," & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObj.FieldByName("DS_ARQUIVO").AsString), enuContainerDataType.gcDataTypeString, False)
      glbSQL &= "," & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObj.FieldByName("IN_COMPACTADO").AsInteger), enuContainerDataType.gcDataTypeFloat, False)
      glbSQL &= "," & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObj.FieldByName("DT_GRAVACAO").AsDate), enuContainerDataType.gcDataTypeDate, False)
      glbSQL &= ")"

    Else

      glbSQL = "UPDATE ARQUIVO SET "
      glbSQL &= "NM_ARQUIVO =      " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObj.FieldByName("NM_ARQUIVO").AsString), enuContainerDataType.gcDataTypeString, False)
      glbSQL &= ", DS_EXTENSAO =   " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObj.FieldByName("DS_EXTENSAO").AsString), enuContainerDataType.gcDataTypeString, False)
      glbSQL &= ", NR_SIZE =       " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObj.FieldByName("NR_SIZE").AsInteger), enuContainerDataType.gcDataTypeFloat, False)
      glbSQL &= ", DT_ARQUIVO =    " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObj.FieldByName("DT_ARQUIVO").AsDate), enuContainerDataType.gcDataTypeDate, False)
      glbSQL &= ", DS_ARQUIVO =    " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObj.FieldByName("DS_ARQUIVO").AsString), enuContainerDataType.gcDataTypeString, False)
      glbSQL &= ", IN_COMPACTADO = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObj.FieldByName("IN_COMPACTADO").AsInteger), enuContainerDataType.gcDataTypeFloat, False)
      glbSQL &= ", DT_GRAVACAO =   " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObj.FieldByName("DT_GRAVACAO").AsDate), enuContainerDataType.gcDataTypeDate, False)
      ' The update leaves ID unchanged and targets the same row the lookup found.
      glbSQL &= " WHERE ID = " & parObj.FieldByName("ID").AsDouble

    End If

    If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then

      glfErro = Err.Number & " - " & ErrorToString()

      Grava = False

      ' The rollback closes the open transaction before exit. glfErro has already been set above.
      supRollback()
      Grava = False
      Exit Function

    End If

    objRs.Close()

    ' After an insert, @@IDENTITY returns the key just generated on this connection. It is copied
    ' into parObj so the file write below, and the caller, use the new ID.
    glbSQL = "SELECT @@IDENTITY AS ID"

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gcRecordsetSnapShot, glbPlataforma) Then

      supRollback()
      Grava = False
      Exit Function
    Else
      If Not glbSnapShot.EOF Then

        ' A null identity leaves the container's existing ID untouched.
        If Not IsNull(glbSnapShot("ID").Value) Then
          parObj.FieldByName("ID").AsDouble = glbSnapShot("ID").Value
        End If
      End If
    End If

    'Gravando o arquivo no banco
    If Not supCreateRecordset(" SELECT SB_ARQUIVO FROM ARQUIVO " &
                           " WHERE ID = " & parObj.FieldByName("ID").AsDouble, 0,
                          Nothing, glbDatabaseEmpresaODBC, gcRecordsetUpdatable, glbPlataforma, objRs) Then


      Grava = False
      glfErro = Err.Number & " " & ErrorToString()

      supRollback()

      Exit Function

    End If

    ' File content is written only if the row is found. supGravaArquivoBanco gets the
    ' CaminhoArquivo path and the SB_ARQUIVO field of the editable recordset.
    If Not objRs.EOF Then
      objRs.Edit()
      supGravaArquivoBanco(parObj.FieldByName("CaminhoArquivo").AsString, objRs("SB_ARQUIVO"))
      objRs.Update(1, False)

    End If

    objRs.Close()

    ' The commit happens only after the file write, so a failure at any earlier step leaves
    ' nothing saved.
    supCommitTrans()

    Grava = True

  End Function

  Public Function DeletaRegistro(parObj As clsContainer) As Boolean

    glfErro = ""

    ' The ID comes from the container's current record.
    If Not supExecutaSQL("DELETE From Arquivo Where ID = " & parObj.FieldByName("ID").AsDouble, 0, glbDatabaseEmpresaODBC) Then

      glfErro = Err.Number & " - " & ErrorToString()

      DeletaRegistro = False
      Exit Function

    End If

    DeletaRegistro = True

  End Function


End Class
