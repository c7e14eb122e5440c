' Reads and writes the eSocial_NATUREZARUBRICA table, keyed by cdNaturezaRubrica with name and
' description columns, through SULibrary containers over the glbDataBaseODBC connection. Reads
' fetch one code with Obtem or the whole set with ObtemTodos, which uses the shared
' ObtemSqlConsultaTodos; both filter by validity dates. Writes upsert the current container row
' with Grava or every row with GravaTodos, and DeleteTodosRegistros empties the table. Obtem,
' ObtemTodos, Grava, GravaTodos and DeleteTodosRegistros each clear glfErro first, so TemErro and
' ObtemErro describe the latest of those calls.
Imports SULibrary

Public Class clsNaturezaRubricaDAL

    ''' <summary>
    ''' Holds the last failure as the error number and its message; an empty string means no error.
    ''' </summary>
    Private glfErro As String = ""
    
    Public Function TemErro() As Boolean
        TemErro = False
        If glfErro <> "" Then
            TemErro = True
        End If
    End Function
    
    Public Function ObtemErro() As String
        ObtemErro = glfErro
    End Function

    ''' <summary>
    ''' Unless incluirExpirados is True, a row counts only when DT_INICIO is null or already past
    ''' and DT_FIM is null or still ahead of the database clock (GETDATE()). A code outside its
    ''' validity window therefore yields an empty container, not Nothing.
    ''' </summary>
    Public Function Obtem(parcdNaturezaRubrica As Short, Optional incluirExpirados As Boolean = False) As SULibrary.clsContainer
        Dim objA As New SULibrary.clsContainer
        Dim lsSQL As String
        
        'monta sql
        lsSQL = "SELECT * FROM esocial_naturezarubrica WHERE cdNaturezaRubrica = " & parcdNaturezaRubrica
        
        If Not incluirExpirados Then
            lsSQL &= " And (DT_INICIO Is NULL Or DT_INICIO < GETDATE()) "
            lsSQL &= " And (DT_FIM Is NULL Or DT_FIM > GETDATE()) "
        End If
        
        glfErro = ""
        ' If the load fails, the result is never assigned, so the caller gets Nothing and must
        ' check TemErro.
        If Not objA.LoadFromSQL(lsSQL, SULibrary.modSUSQL.glbDataBaseODBC) Then
            glfErro = Err().Number & " - " & ErrorToString()
        Else
            Obtem = objA
        End If
        
    End Function
    
    ''' <summary>
    ''' Upserts the current row of parObj: a TOP 1 lookup by cdNaturezaRubrica chooses the
    ''' statement. For example, if key 1001 is absent, this inserts (1001, NM_CAMPO, DS_CAMPO); if
    ''' it is present, it updates both text columns WHERE cdNaturezaRubrica = 1001. The texts pass
    ''' through supDuplicaAspas inside double quotes.
    ''' </summary>
    Public Function Grava(parObj As SULibrary.clsContainer) As Boolean
      Dim rsPrincipal As VBLibrary.DAORecordset
      Dim lsSQL As String = ""

      glfErro = ""

      lsSQL = "Select top 1 * from eSocial_NATUREZARUBRICA where cdNaturezaRubrica = " & parObj.FieldByName("cdNaturezaRubrica").AsInteger
      If Not modSUSQL.supConsultaSQL(lsSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC, rsPrincipal) Then
         glfErro = Err.Number & " " & ErrorToString()
         Grava = False
         Exit Function
      End If

      If rsPrincipal.EOF Then
         glbSQL = "INSERT INTO eSocial_NATUREZARUBRICA "
         glbSQL = glbSQL & "(cdNaturezaRubrica,"
         glbSQL = glbSQL & "NM_CAMPO, "
         glbSQL = glbSQL & "DS_CAMPO "
         glbSQL = glbSQL & ") VALUES ("
         glbSQL = glbSQL & parObj.FieldByName("cdNaturezaRubrica").AsInteger
         glbSQL = glbSQL & ",""" & supDuplicaAspas(parObj.FieldByName("NM_CAMPO").AsString) & """"
         glbSQL = glbSQL & ",""" & supDuplicaAspas(parObj.FieldByName("DS_CAMPO").AsString) & """"
         glbSQL = glbSQL & ")"
      Else
         glbSQL = "UPDATE eSocial_NATUREZARUBRICA SET "
         glbSQL = glbSQL & " NM_CAMPO = """ & supDuplicaAspas(parObj.FieldByName("NM_CAMPO").AsString) & """"
         glbSQL = glbSQL & ",DS_CAMPO = """ & supDuplicaAspas(parObj.FieldByName("DS_CAMPO").AsString) & """"
         glbSQL = glbSQL & " WHERE cdNaturezaRubrica = " & parObj.FieldByName("cdNaturezaRubrica").AsInteger
      End If
      If Not supExecutaSQL(glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
         glfErro = Err.Number & " - " & ErrorToString()
         Grava = False
         Exit Function
      End If

      rsPrincipal.Close()

      Grava = True

   End Function

''' <summary>
''' Applies Grava's INSERT-or-UPDATE choice to every row from the first, skipping rows whose code is
''' 0 or negative. The first failing lookup or write sets glfErro and returns False, and the later
''' rows are not processed.
''' </summary>
Public Function GravaTodos(parObj As SULibrary.clsContainer) As Boolean
Dim lsSQL As String = ""

    glfErro = ""

    parObj.MoveFirst()
    
    Do While Not parObj.EOF()

        If parObj.FieldByName("cdNaturezaRubrica").AsInteger() > 0 Then

            lsSQL = "Select top 1 * from eSocial_NATUREZARUBRICA where cdNaturezaRubrica = " & parObj.FieldByName("cdNaturezaRubrica").AsInteger
            If Not modSUSQL.supConsultaSQL(lsSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC, snpWork) Then
               glfErro = Err.Number & " " & ErrorToString()
               GravaTodos = False
               Exit Function
            End If

            If snpWork.EOF Then
               lsSQL = "INSERT INTO eSocial_NATUREZARUBRICA "
               lsSQL = lsSQL & "(cdNaturezaRubrica,"
               lsSQL = lsSQL & "NM_CAMPO, "
               lsSQL = lsSQL & "DS_CAMPO "
               lsSQL = lsSQL & ") VALUES ("
               lsSQL = lsSQL & parObj.FieldByName("cdNaturezaRubrica").AsInteger
               lsSQL = lsSQL & ",""" & supDuplicaAspas(parObj.FieldByName("NM_CAMPO").AsString) & """"
               lsSQL = lsSQL & ",""" & supDuplicaAspas(parObj.FieldByName("DS_CAMPO").AsString) & """"
               lsSQL = lsSQL & ")"
            Else
               lsSQL = "UPDATE eSocial_NATUREZARUBRICA SET "
               lsSQL = lsSQL & " NM_CAMPO = """ & supDuplicaAspas(parObj.FieldByName("NM_CAMPO").AsString) & """"
               lsSQL = lsSQL & ",DS_CAMPO = """ & supDuplicaAspas(parObj.FieldByName("DS_CAMPO").AsString) & """"
               lsSQL = lsSQL & " WHERE cdNaturezaRubrica = " & parObj.FieldByName("cdNaturezaRubrica").AsInteger
            End If

            If Not supExecutaSQL(lsSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
               glfErro = Err.Number & " - " & ErrorToString()
               GravaTodos = False
               Exit Function
            End If

        End If

        parObj.MoveNext()

    Loop

    GravaTodos = True

End Function

   ''' <summary>
   ''' Deletes every row of the table in one statement.
   ''' </summary>
   Public Function DeleteTodosRegistros(parObj As SULibrary.clsContainer) As Boolean
   Dim lsSQL As String = "DELETE From eSocial_NATUREZARUBRICA"

      glfErro = ""

      If Not SULibrary.modSUSQL.supExecutaSQL(lsSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
         glfErro = Err.Number & " - " & ErrorToString()
         DeleteTodosRegistros = False
         Exit Function
      End If

      DeleteTodosRegistros = True

   End Function


    ''' <summary>
    ''' Returns True when AuditaBaseDados finds the table or the CREATE succeeds; only a failed
    ''' CREATE returns False and sets glfErro. DS_CAMPO defaults to a single space.
    ''' </summary>
    Public Function CriaTabela() As Boolean

        CriaTabela = True

        ' Se não tiver no catalago, cria.
        If Not AuditaBaseDados("GPG", "eSocial_NATUREZARUBRICA", "", "", 0) Then

            glbSQL = "CREATE TABLE eSocial_NATUREZARUBRICA ("
            glbSQL = glbSQL & " cdNaturezaRubrica INT NOT NULL,"
            glbSQL = glbSQL & " NM_CAMPO VARCHAR(100) NOT NULL,"
            glbSQL = glbSQL & " DS_CAMPO VARCHAR(2000) NOT NULL DEFAULT ' ',"
            glbSQL = glbSQL & " PRIMARY KEY(cdNaturezaRubrica))"

            ' Tenta criar
            If Not supExecutaSQL(glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
                glfErro = Err.Number & " - " & ErrorToString()
                CriaTabela = False
            End If

        End If

    End Function

    ''' <summary>
	''' Obtem todos os registros desse DAO
	''' </summary>
	
	Public Function ObtemTodos(Optional incluirExpirados As Object = False) As SULibrary.clsContainer

        ' Like Obtem, a failed load leaves the result as Nothing with glfErro set.
        Dim objA As New SULibrary.clsContainer
        Dim lsSQL As String

        'monta sql 
        lsSQL = ObtemSqlConsultaTodos(incluirExpirados)

        glfErro = ""
        If Not objA.LoadFromSQL(lsSQL, SULibrary.modSUSQL.glbDataBaseODBC) Then
            glfErro = Err.Number & " - " & ErrorToString()
        Else
            ObtemTodos = objA
        End If

    End Function
	
	''' <summary>
    ''' SQL de consulta (afeta todos os usos dessa consulta) - tudo que está vigente 
    ''' </summary>
	Public Shared Function ObtemSqlConsultaTodos(Optional incluirExpirados As Object = False) As String

        Dim lsSQL As String
        ' The instant is taken once on the application side and sent as a literal through ToSql,
        ' unlike Obtem's GETDATE().
        Dim lDtConsulta As DateTime = DateTime.Now

        ' The base SELECT needs a non-null DT_INICIO before that instant and a DT_FIM that is null
        ' or after it. With incluirExpirados, UNION ALL adds the rows whose DT_FIM is already
        ' past. A row whose DT_INICIO is null or in the future appears in neither part.
        lsSQL = " SELECT * FROM esocial_naturezarubrica WHERE DT_INICIO < '" & lDtConsulta.ToSql() & "' AND (DT_FIM IS NULL OR DT_FIM > '" & lDtConsulta.ToSql() & "' )  "

        ' incluirExpirados is an Object, so CBool converts it, and a value it cannot convert
        ' throws here.
        If CBool(incluirExpirados) Then
            lsSQL = lsSQL & " UNION ALL "
            lsSQL &= " SELECT * FROM esocial_naturezarubrica WHERE DT_FIM < '" & lDtConsulta.ToSql() & "' "
        End If

        Return lsSQL

    End Function
	
End Class
