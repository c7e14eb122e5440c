' Loads the rows of an SQL query into a container, from either the company database pair or the
' general database pair. Both wrappers hand off to CarregaSQL, which opens a dynaset, sets up the
' container's fields only if it has none, then loads the rows.
Imports SULibrary

Friend Module modContainerVersao
  Public Sub CarregaSQL_GPEmpresa(parSQL As String, parContainer As SULibrary.clsContainer)
    CarregaSQL(parSQL, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, parContainer)
  End Sub

  Public Sub CarregaSQL_GPG(parSQL As String, parContainer As Object)
    CarregaSQL(parSQL, glbDataBase, glbDataBaseODBC, parContainer)
  End Sub

  Public Sub CarregaSQL(parSQL As String, parDataBase As VBLibrary.DAODatabase, parDatabaseODBC As VBLibrary.DAODatabase, parContainer As SULibrary.clsContainer)
    Dim objRecordset As VBLibrary.DAORecordset
    '
    On Error GoTo TrataErro
    ' If the recordset cannot be created, the routine exits without touching the container.
    If Not supCreateRecordset(parSQL, 0, parDataBase, parDatabaseODBC, TP_RS_DYNASET, glbPlataforma, objRecordset) Then GoTo SaidaFunction
    '
    GoTo CONTINUA
TrataErro:
    supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
CONTINUA:
    '
    If parContainer.FieldCount = 0 Then
      parContainer.LoadFieldsFromRecordset(objRecordset)
    End If
    '
    parContainer.LoadFromRecordset(objRecordset, False)
    '
    objRecordset.Close()
SaidaFunction:
  End Sub

End Module
