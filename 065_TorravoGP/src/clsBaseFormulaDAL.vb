' Builds and runs the SQL for BASEFORMULA on the company ODBC database. Obtem loads the rows
' matching a four-part key into a new container, Grava inserts or updates the current row of a
' given container, and Exclui deletes by formula code. Each public call clears glfErro first; on
' failure it stores the error number and text from Err, which callers read through TemErro and
' ObtemErro. Grava also records a log entry after a successful write.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Public Class clsBaseFormulaDAL

  ''' <summary>
  ''' Holds the last error as its number and text; it is empty after a call that succeeded.
  ''' </summary>
  Dim glfErro As String

  Sub New()
    glfErro = ""
  End Sub


  Public Function TemErro() As Boolean
    TemErro = glfErro <> ""
  End Function

  Public Function ObtemErro() As String
    ObtemErro = glfErro
  End Function

  ''' <summary>
  ''' Objetivo: retorna objeto container de base (ou varias) fórmula(s) de acordo com os parâmetros.
  ''' </summary>
  Public Function Obtem(Optional parcdFormula As Short = Nothing, Optional parCdEtapa As Short = Nothing, Optional parTpEtapa As Short = Nothing _
                        , Optional parSqBaseFormula As Short = Nothing) As clsContainer

    ' Omitted arguments take the Short default of 0, and all four keys are always in the WHERE
    ' clause. So Obtem() selects only rows whose keys are all 0, and Obtem(5) matches CdFormula 5
    ' with stage, stage type and sequence all 0.
    Dim glfcdContainer As New clsContainer    'módulo de dados
    Dim strSQL As String

    strSQL = "SELECT CdFormula"
    glfErro = ""
    strSQL = strSQL & ", CdEtapa"
    strSQL = strSQL & ", TpEtapa"
    strSQL = strSQL & ", SqBaseFormula"
    strSQL = strSQL & ", TpLancamento"
    strSQL = strSQL & ", CdConteudo"
    strSQL = strSQL & ", TpOperacao"
    strSQL = strSQL & ", InMesReferencia"
    strSQL = strSQL & " FROM BASEFORMULA"
    strSQL = strSQL & " WHERE CdFormula = " & parcdFormula
    strSQL = strSQL & " AND CdEtapa = " & parCdEtapa
    strSQL = strSQL & " AND TpEtapa = " & parTpEtapa
    strSQL = strSQL & " AND SqBaseFormula = " & parSqBaseFormula


    If Not glfcdContainer.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) Then
      glfErro = Err.Number & " - " & ErrorToString()
      ' Leaving here without assigning the result returns Nothing to the caller.
      Exit Function
    End If
    Obtem = glfcdContainer
  End Function


  Public Function Grava(parObj As clsContainer) As Boolean
    Dim strSQL As String
    Dim rs As DAORecordset
    strSQL = ""
    glfErro = ""

    ' Looking up the four key columns decides the statement: no existing row means INSERT,
    ' otherwise UPDATE.
    strSQL = "SELECT * FROM BASEFORMULA" & " WHERE cdFormula = " & parObj.FieldByName("CdFormula").AsInteger
    strSQL = strSQL & " AND CdEtapa = " & parObj.FieldByName("CdEtapa").AsInteger
    strSQL = strSQL & " AND TpEtapa = " & parObj.FieldByName("TpEtapa").AsInteger
    strSQL = strSQL & " AND SqBaseFormula = " & parObj.FieldByName("SqBaseFormula").AsInteger
    'pm-12409
    If Not supConsultaSQL(strSQL, 0, glbDatabaseEmpresaODBC, rs) Then
      glfErro = Err.Number & " " & ErrorToString()
      Grava = False
      Exit Function
    End If

    If rs.EOF Then
      strSQL = "INSERT INTO BaseFormula ("
      strSQL = strSQL & "cdFormula, "
      strSQL = strSQL & "CdEtapa, "
      strSQL = strSQL & "TpEtapa, "
      strSQL = strSQL & "SqBaseFormula, "
      strSQL = strSQL & "tpLancamento, "
      strSQL = strSQL & "cdConteudo, "
      strSQL = strSQL & "TpOperacao, "
      strSQL = strSQL & "InMesReferencia) "
      strSQL = strSQL & "VALUES ("
      strSQL = strSQL & parObj.FieldByName("CdFormula").AsInteger
      strSQL = strSQL & ", " & parObj.FieldByName("CdEtapa").AsInteger
      strSQL = strSQL & ", " & parObj.FieldByName("TpEtapa").AsInteger
      strSQL = strSQL & ", " & parObj.FieldByName("SqBaseFormula").AsInteger
      ' Text columns go through supDuplicaAspas and are wrapped in double quotes; numeric columns
      ' are appended as integers.
      strSQL = strSQL & ", """ & supDuplicaAspas(parObj.FieldByName("TpLancamento").AsString) & """"
      strSQL = strSQL & ", " & parObj.FieldByName("CdConteudo").AsInteger
      strSQL = strSQL & ", """ & supDuplicaAspas(parObj.FieldByName("TpOperacao").AsString) & """"
      strSQL = strSQL & ", " & parObj.FieldByName("InMesReferencia").AsInteger
      strSQL = strSQL & ")"
    Else
      ' Only the four non-key columns are changed; the key columns identify the row in the WHERE
      ' clause.
      strSQL = "UPDATE BaseFormula SET "
      strSQL = strSQL & " TpLancamento = """ & supDuplicaAspas(parObj.FieldByName("TpLancamento").AsString) & """"
      strSQL = strSQL & ", CdConteudo = " & parObj.FieldByName("CdConteudo").AsInteger
      strSQL = strSQL & ", TpOperacao = """ & supDuplicaAspas(parObj.FieldByName("TpOperacao").AsString) & """"
      strSQL = strSQL & ", InMesReferencia = " & parObj.FieldByName("InMesReferencia").AsInteger
      strSQL = strSQL & " WHERE cdFormula = " & parObj.FieldByName("CdFormula").AsInteger
      strSQL = strSQL & " AND CdEtapa = " & parObj.FieldByName("CdEtapa").AsInteger
      strSQL = strSQL & " AND TpEtapa = " & parObj.FieldByName("TpEtapa").AsInteger
      strSQL = strSQL & " AND SqBaseFormula = " & parObj.FieldByName("SqBaseFormula").AsInteger
    End If

    ' Errors are formatted as "number - text", the same as in Obtem and Exclui.
    If Not supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC) Then
      glfErro = Err.Number & " - " & ErrorToString()
      Grava = False
      Exit Function
    Else
      ' The lookup recordset is closed only on this success path, after the write has run.
      rs.Close()
      ' The parameter log entry is written only once the INSERT or UPDATE has succeeded.
      Call eSocial_LogParametrosCalculo_Grava("Base Fórmula", "locLog")
      Grava = True

    End If

  End Function

  Public Function Exclui(parObj As clsContainer) As Boolean
    Dim strSQL As String

    glfErro = ""

    ' Only CdFormula limits the delete, so every stage, stage-type and sequence row of that
    ' formula goes, not just the container's current row.
    strSQL = "DELETE FROM BASEFORMULA" & " WHERE cdFormula = " & parObj.FieldByName("CdFormula").AsInteger

    If Not supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC) Then
      glfErro = Err.Number & " - " & ErrorToString()
      Exclui = False
      Exit Function
    End If

    Exclui = True

  End Function


End Class
