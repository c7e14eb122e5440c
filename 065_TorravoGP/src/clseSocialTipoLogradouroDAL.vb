' Reads and writes the eSocial_TIPO_LOGRADOURO table, whose rows are found by their unique
' DS_SIGLA and carry an identity PKID. Failures are recorded as text in the shared glfErro field,
' which callers read through TemErro and ObtemErro after a method returns False or Nothing. Obtem
' loads the rows for one sigla into a clsContainer. Grava writes one container row and GravaTodos
' writes every row of a container; both first query by DS_SIGLA to choose between INSERT and
' UPDATE. DeleteTodosRegistros empties the table, and CriaTabela creates it when the audit call
' reports it absent.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports VB = Microsoft.VisualBasic
Friend Class clseSocialTipoLogradouroDAL
	
    ''' <summary>
    ''' Holds the last error as "number - message" text; an empty string means the last call that
    ''' reset it succeeded.
    ''' </summary>
    Private glfErro As String

    '                   PUBLIC
	Public Sub New()
		
        glfErro = ""

    End Sub
	
	Public Function TemErro() As Boolean
		
        ' CriaTabela never clears glfErro, so after it this can still report an error left by an
        ' earlier call.
        TemErro = glfErro <> ""

    End Function
	
	Public Function ObtemErro() As String
		
        ObtemErro = glfErro

    End Function
	
    Public Function Obtem(ByVal parDsSigla As String) As clsContainer

        Dim vContainer As clsContainer
        Dim vSQL As String

        vContainer = New clsContainer

        ' Single quotes in the sigla are doubled so it stays one SQL literal, e.g. O'X becomes
        ' 'O''X'.
        vSQL = "SELECT * FROM eSocial_TIPO_LOGRADOURO" & " WHERE DS_SIGLA = '" & Replace(parDsSigla, "'", "''") & "'"

        '-----------------------------------------------------------------------------------
        '   Executa SQL
        '-----------------------------------------------------------------------------------
        glfErro = ""
        ' On failure the function result is never assigned, so the caller receives Nothing and
        ' should check TemErro.
        If vContainer.LoadFromSQL(vSQL, glbDataBaseODBC, 0, False) = False Then
            glfErro = CStr(Err.Number) & " - " & ErrorToString()
        Else
            Obtem = vContainer
        End If

    End Function
	
	Public Function Grava(ByVal parObj As clsContainer) As Boolean
		
        Dim wSQL As String
        Dim wTipoLogradouro As DAORecordset

        Dim wResult As Boolean

        wSQL = ""

        glfErro = ""
        ' The lookup only decides between INSERT and UPDATE; one matching row is enough, hence top
        ' 1.
        wSQL = "Select top 1 * from eSocial_TIPO_LOGRADOURO where DS_SIGLA = """ & supDuplicaAspas(parObj.FieldByName("DS_SIGLA").AsString) & """"
        '--Obtem registro para saber se deve ser feito um UPDATE ou um INSERT
        If supConsultaSQL(wSQL, 0, glbDataBaseODBC, wTipoLogradouro) = False Then
            ' The error is taken from the VB Err object, which the helper is expected to leave set
            ' when it returns False.
            glfErro = Str(Err.Number) & " " & ErrorToString()
            wResult = False
            GoTo GravaExit
        End If

        ' With no row for this sigla a new row is inserted and PKID is left to the identity
        ' column; otherwise the existing row is updated.
        If wTipoLogradouro.EOF = True Then
            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, "
            glbSQL = glbSQL & "DS_DESCRICAO "
            glbSQL = glbSQL & ") VALUES ("
            glbSQL = glbSQL & """" & supDuplicaAspas(parObj.FieldByName("DS_SIGLA").AsString) & """"
            glbSQL = glbSQL & ",""" & supDuplicaAspas(parObj.FieldByName("DS_DESCRICAO").AsString) & """"
            glbSQL = glbSQL & ")"
        Else
            glbSQL = "UPDATE eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "SET "
            glbSQL = glbSQL & " DS_SIGLA = """ & supDuplicaAspas(parObj.FieldByName("DS_SIGLA").AsString) & """"
            glbSQL = glbSQL & ",DS_DESCRICAO = """ & supDuplicaAspas(parObj.FieldByName("DS_DESCRICAO").AsString) & """"
            ' The row updated is the one whose PKID the container carries, not necessarily the row
            ' the sigla lookup returned.
            glbSQL = glbSQL & " WHERE PKID = " & parObj.FieldByName("PKID").AsInteger
        End If

        '-----------------------------------------------------------------------------------
        '   Executa SQL
        '-----------------------------------------------------------------------------------
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            glfErro = Str(Err.Number) & " - " & ErrorToString()
            wResult = False
        Else
            wTipoLogradouro.Close()
            wResult = True
        End If

GravaExit:

        Grava = wResult

    End Function
	
	Public Function GravaTodos(ByVal parObj As clsContainer) As Boolean
		
        Dim wSQL As String
        Dim wTipoLogradouro As DAORecordset
        Dim wResult As Boolean

        wSQL = ""

        glfErro = ""
        ' Rewinds the container so every row is visited; rows with an empty DS_SIGLA are skipped.
        parObj.MoveFirst()
        Do While parObj.EOF <> True
            If parObj.FieldByName("DS_SIGLA").AsString <> "" Then
                '--Obtem registro para saber se deve ser feito um UPDATE ou um INSERT
                wSQL = "Select top 1 * from eSocial_TIPO_LOGRADOURO where DS_SIGLA = '" & Replace(parObj.FieldByName("DS_SIGLA").AsString, "'", "''") & "'"
                ' The loop stops at the first failing query or write, so rows before it have
                ' already been sent to the database.
                If supConsultaSQL(wSQL, 0, glbDataBaseODBC, wTipoLogradouro) = False Then
                    glfErro = Str(Err.Number) & " " & ErrorToString()
                    GravaTodos = False
                    Exit Function
                End If
                If wTipoLogradouro.EOF = True Then
                    wSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
                    wSQL = wSQL & "(DS_SIGLA, "
                    wSQL = wSQL & "DS_DESCRICAO "
                    wSQL = wSQL & ") VALUES ("
                    wSQL = wSQL & """" & supDuplicaAspas(parObj.FieldByName("DS_SIGLA").AsString) & """"
                    wSQL = wSQL & ",""" & supDuplicaAspas(parObj.FieldByName("DS_DESCRICAO").AsString) & """"
                    wSQL = wSQL & ")"
                Else
                    wSQL = "UPDATE eSocial_TIPO_LOGRADOURO "
                    wSQL = wSQL & "SET "
                    wSQL = wSQL & " DS_SIGLA = """ & supDuplicaAspas(parObj.FieldByName("DS_SIGLA").AsString) & """"
                    wSQL = wSQL & ",DS_DESCRICAO = """ & supDuplicaAspas(parObj.FieldByName("DS_DESCRICAO").AsString) & """"
                    wSQL = wSQL & " WHERE PKID = " & parObj.FieldByName("PKID").AsInteger
                End If
                '-----------------------------------------------------------------------------------
                '   Executa SQL
                '-----------------------------------------------------------------------------------
                If supExecutaSQL(wSQL, 0, glbDataBaseODBC) = False Then
                    glfErro = Str(Err.Number) & " - " & ErrorToString()
                    GravaTodos = False
                    Exit Function
                End If
            End If
            ' After a normal finish the container is left positioned at EOF.
            parObj.MoveNext()
        Loop

        GravaTodos = True

    End Function
	
	Public Function DeleteTodosRegistros(ByVal parObj As clsContainer) As Boolean
		
        Dim wSQL As String

        ' Removes every row of the table with no filter.
        wSQL = "DELETE From eSocial_TIPO_LOGRADOURO"

        '-----------------------------------------------------------------------------------
        '   Executa SQL
        '-----------------------------------------------------------------------------------
        glfErro = ""
        If supExecutaSQL(wSQL, 0, glbDataBaseODBC) = False Then
            glfErro = CStr(Err.Number) & " - " & ErrorToString()
            DeleteTodosRegistros = False
        Else
            DeleteTodosRegistros = True
        End If

    End Function
	
	Public Function CriaTabela() As Boolean

        Dim wSQL As String

        ' Starts as True so that a table that already exists counts as success; only a failed
        ' CREATE returns False.
        CriaTabela = True

        wSQL = ""

        ' The table is created only when AuditaBaseDados returns False for it.
        If Not AuditaBaseDados("GPG", "eSocial_TIPO_LOGRADOURO", "", "", 0) Then
            glbSQL = "CREATE TABLE eSocial_TIPO_LOGRADOURO( "
            glbSQL = glbSQL & " PKID BIGINT IDENTITY (1,1) NOT NULL, "
            ' The 5-character unique sigla is the key that Grava and GravaTodos use to find
            ' existing rows.
            glbSQL = glbSQL & " DS_SIGLA VARCHAR(5) NOT NULL UNIQUE, "
            ' The description defaults to a single space because the column is NOT NULL.
            glbSQL = glbSQL & " DS_DESCRICAO VARCHAR(50) NOT NULL DEFAULT ' ', "
            glbSQL = glbSQL & " CONSTRAINT PK_eSocial_TIPO_LOGRADOURO PRIMARY KEY ("
            glbSQL = glbSQL & " PKID ))"
            If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
                glfErro = CStr(Err.Number) & " - " & ErrorToString()
                CriaTabela = False
            End If
        End If
    End Function

End Class
