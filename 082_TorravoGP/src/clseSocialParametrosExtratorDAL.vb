' Reads and writes the eSocial_Parametros_Extrator key/value table. ObtemTodos loads every row
' into one container kept by the instance. GravaTodos walks a container and inserts or updates
' each key, using the shared globals snpWork and glbSQL.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB

Friend Class clseSocialParametrosExtratorDAL

    Private glfContainer As New clsContainer

    Public Function ObtemTodos() As clsContainer
        Dim sSQL As String

        ' Valor is cast to varchar(20), so values come back as text of at most 20 characters.
        sSQL = "SELECT Chave, cast(valor as varchar(20)) valor FROM eSocial_Parametros_Extrator"

        ' When loading fails the function ends without Return and yields Nothing.
        If glfContainer.LoadFromSQL(sSQL, glbDataBaseODBC, 0, False) Then
            Return glfContainer
        End If

    End Function

    Public Function GravaTodos(parObj As clsContainer) As Boolean

        ' Starts at the first row; the cursor is left at EOF afterwards.
        parObj.MoveFirst()

        Do While parObj.EOF = False

            ' Values pass through supDuplicaAspas and are wrapped in double quotes before going
            ' into the SQL. A failed lookup stops the loop and returns False, and keys already
            ' written stay written.
            If (Not supConsultaSQL("Select top 1 * from eSocial_Parametros_Extrator where Chave = """ & supDuplicaAspas(parObj.FieldByName("Chave").AsString) & """", 0, glbDataBaseODBC, snpWork)) Then
                Return False
            End If

            ' No existing row means insert; otherwise only Valor is updated.
            If snpWork.RecordCount = 0 Then

                glbSQL = "INSERT INTO eSocial_Parametros_Extrator "
                glbSQL = glbSQL & "(Chave,"
                glbSQL = glbSQL & "Valor, "
                glbSQL = glbSQL & "Observacao  "
                glbSQL = glbSQL & ") VALUES ( "

                glbSQL = glbSQL & ("""" & supDuplicaAspas(parObj.FieldByName("Chave").AsString) & """")
                glbSQL = glbSQL & (",""" & supDuplicaAspas(parObj.FieldByName("Valor").AsString) & """")
                ' Observacao receives the key text as well.
                glbSQL = glbSQL & (",""" & supDuplicaAspas(parObj.FieldByName("Chave").AsString) & """")
                glbSQL = glbSQL & ")"

                If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
                    Return False
                End If

            Else

                glbSQL = "UPDATE eSocial_Parametros_Extrator SET "

                glbSQL = glbSQL & (" valor = """ & supDuplicaAspas(parObj.FieldByName("Valor").AsString) & """")
                glbSQL = glbSQL & (" WHERE Chave = """ & supDuplicaAspas(parObj.FieldByName("Chave").AsString) & """")

                If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
                    Return False
                End If

            End If

            parObj.MoveNext()

        Loop

        ' Reached only when every row was looked up and written without error.
        Return True

    End Function
End Class
