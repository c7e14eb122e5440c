' Keeps one user's saved settings from the AmbienteIntegradoUsuario table (object name, property
' name and value) in an in-memory container, for the current user and one type, optionally
' narrowed to one object. Inicializa stores that filter and loads the matching rows.
' PosicionaPropriedade then selects or appends the row for an object/property pair, so that the
' property setters write into it. Grava uses the same filter to delete the stored rows and inserts
' every container row again in one transaction. The expected order is New, Inicializa,
' PosicionaPropriedade with the setters, then Grava.
Imports SULibrary.clsContainer
Imports SULibrary.clsField
Imports SULibrary.clsFields
Imports SULibrary.clsList
Imports SULibrary.clsListItem
Imports SULibrary.clsSUDataAccess
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.TipoRecordset
Imports VBLibrary.DAODatabase
Imports VBLibrary.DAORecordset
Imports VBLibrary.VB6Methods

Public Class clsAmbIntegUsuario : Implements IDisposable

    ''' <summary>
    ''' Rows loaded or appended in memory; each public property reads or writes the container's
    ''' current row, so the caller must position it first.
    ''' </summary>
    Private glfDados As SULibrary.clsContainer
    ''' <summary>
    ''' Filter kept by Inicializa and reused by Grava and funRetornaProximoNrSequencia, so all three
    ''' work on the same set of rows.
    ''' </summary>
    Private glfcdTipo As enuTipoAmbienteIntegradoUsuario
    Private glfnmObjeto As String

    Public Property nrSequencia() As Int16
        Get
            Return glfDados.FieldByName("nrSequencia").AsInteger
        End Get
        Set(ByVal Value As Int16)
            glfDados.FieldByName("nrSequencia").AsInteger = Value
        End Set
    End Property

    Public Property cdTipo() As enuTipoAmbienteIntegradoUsuario
        Get
            Return glfDados.FieldByName("cdTipo").AsInteger
        End Get
        Set(ByVal Value As enuTipoAmbienteIntegradoUsuario)
            glfDados.FieldByName("cdTipo").AsInteger = Value
        End Set
    End Property

    Public Property nmObjeto() As String
        Get
            Return glfDados.FieldByName("nmObjeto").AsString
        End Get
        Set(ByVal Value As String)
            glfDados.FieldByName("nmObjeto").AsString = Value
        End Set
    End Property

    Public Property nmPropriedade() As String
        Get
            Return glfDados.FieldByName("nmPropriedade").AsString
        End Get
        Set(ByVal Value As String)
            glfDados.FieldByName("nmPropriedade").AsString = Value
        End Set
    End Property

    Public Property vlPropriedade() As String
        Get
            Return glfDados.FieldByName("vlPropriedade").AsString
        End Get
        Set(ByVal Value As String)
            glfDados.FieldByName("vlPropriedade").AsString = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds a SELECT for the global current user and the given type. If parnmObjeto is omitted,
    ''' VB string comparison treats Nothing as equal to String.Empty, so no object filter is added
    ''' and every object of that type is loaded.
    ''' </summary>
    Public Sub Inicializa(ByVal parcdTipo As enuTipoAmbienteIntegradoUsuario, Optional ByVal parnmObjeto As String = Nothing)

        Dim mySQL As String = ""

        Try

            glfcdTipo = parcdTipo
            glfnmObjeto = parnmObjeto

            mySQL = Nothing

            mySQL = mySQL &
                    "SELECT *"

            mySQL = mySQL &
                    "  FROM AmbienteIntegradoUsuario"

            mySQL = mySQL &
                    " WHERE cdUsuario = " & CInt(SULibrary.modSULIB.glbCdUsuario)

            mySQL = mySQL &
                    "   AND cdTipo = " & CInt(glfcdTipo)

            ' Apostrophes are doubled for the SQL literal, so an object named frm'X becomes
            ' nmObjeto = 'frm''X'.
            If Not (glfnmObjeto = String.Empty) Then
                mySQL = mySQL & " AND nmObjeto = '" & Replace(glfnmObjeto, "'", "''") & "'"
            End If

            glfDados.LoadFromSQL(mySQL, Nothing, 0, False)

        Catch ex As Exception
            ' Re-raises through the VB6-style Err object, so callers get the same number and
            ' description instead of a .NET exception.
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Sub

    ''' <summary>
    ''' Searches only the loaded container for the object/property pair. If the pair is missing, it
    ''' appends a row with its key columns filled, so a following vlPropriedade assignment lands on
    ''' that row. It returns True on completion; errors are re-raised rather than returned as False.
    ''' </summary>
    Public Function PosicionaPropriedade(ByVal parnmObjeto As String, ByVal parnmPropriedade As String) As Boolean

        Dim nrSequencia As Int16

        Try

            PosicionaPropriedade = False

            If Not glfDados.LocateWhere("nmObjeto = '" & parnmObjeto & "' AND nmPropriedade = '" & parnmPropriedade & "'", True) Then

                ' The next sequence is computed before Insert because funRetornaProximoNrSequencia
                ' reorders the container and moves its cursor, which would otherwise leave a
                ' different row current.
                nrSequencia = funRetornaProximoNrSequencia()

                glfDados.Insert()
                ' cdUsuario comes from the global user, not from Inicializa, and no public
                ' property exposes it.
                glfDados.FieldByName("cdUsuario").AsInteger = CInt(glbCdUsuario)
                glfDados.FieldByName("nrSequencia").AsInteger = CInt(nrSequencia)
                glfDados.FieldByName("cdTipo").AsInteger = CInt(glfcdTipo)
                glfDados.FieldByName("nmObjeto").AsString = parnmObjeto
                glfDados.FieldByName("nmPropriedade").AsString = parnmPropriedade

            End If

            PosicionaPropriedade = True

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Function

    ''' <summary>
    ''' Replaces the stored rows for the Inicializa filter with the container's rows. It runs a
    ''' DELETE with the same WHERE clause, then one INSERT per row, each stamped with the current
    ''' time in dtGravacao. All of this runs inside one transaction.
    ''' </summary>
    Public Sub Grava()

        Dim mySQL As String = ""

        Try

            supBeginTrans()

            mySQL = Nothing

            mySQL = mySQL &
                    "DELETE AmbienteIntegradoUsuario"

            mySQL = mySQL &
                    " WHERE cdUsuario = " & CInt(SULibrary.modSULIB.glbCdUsuario)

            mySQL = mySQL &
                    "   AND cdTipo = " & CInt(glfcdTipo)

            If Not (glfnmObjeto = String.Empty) Then
                mySQL = mySQL & " AND nmObjeto = '" & Replace(glfnmObjeto, "'", "''") & "'"
            End If

            If Not supCreateRecordset(mySQL, 0, glbDatabase, glbDataBaseODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
                Exit Sub
            End If

            ' Starts from the first row because the DELETE removed every matching row, so
            ' unchanged rows must be written again as well.
            glfDados.MoveFirst()
            Do While Not glfDados.EOF

                mySQL = Nothing

                mySQL = mySQL &
                        " INSERT INTO AmbienteIntegradoUsuario (cdUsuario, nrSequencia, cdTipo, nmObjeto, nmPropriedade, vlPropriedade, dtGravacao)"

                mySQL = mySQL &
                        " VALUES (" & CInt(glfDados.FieldByName("cdUsuario").AsInteger)

                mySQL = mySQL &
                        " ," & CInt(glfDados.FieldByName("nrSequencia").AsInteger)

                mySQL = mySQL &
                        " ," & CInt(glfDados.FieldByName("cdTipo").AsInteger)

                mySQL = mySQL &
                        " ,'" & Replace(glfDados.FieldByName("nmObjeto").AsString, "'", "''") & "'"

                mySQL = mySQL &
                        " ,'" & Replace(glfDados.FieldByName("nmPropriedade").AsString, "'", "''") & "'"

                ' vlPropriedade goes between double quotes through supDuplicaAspas, while the two
                ' name columns use single quotes with doubled apostrophes.
                mySQL = mySQL &
                        " ,""" & supDuplicaAspas(glfDados.FieldByName("vlPropriedade").AsString) & """"

                mySQL = mySQL &
                        " ,'" & Format6(Now, "MM/DD/YYYY hh:mm:ss", 0, 0) & "')"

                If Not supCreateRecordset(mySQL, 0, glbDatabase, glbDataBaseODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
                    Exit Sub
                End If

                glfDados.MoveNext()

            Loop

            supCommitTrans()

        Catch ex As Exception
            ' The rollback runs before re-raising, so a failure partway through leaves neither the
            ' delete nor the earlier inserts in place.
            supRollback()
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Sub

    ''' <summary>
    ''' Returns one more than the largest nrSequencia seen. When an object filter is active, the
    ''' container holds only that object's rows, so the table is also asked for the maximum across
    ''' all objects of the user and type. Without a filter, the container already holds all those
    ''' rows. Example: table max 5 and container max 7 give 8; both empty give 1.
    ''' </summary>
    Private Function funRetornaProximoNrSequencia() As Int16

        Dim RDOBuscaSequencia As VBLibrary.DAORecordset = Nothing
        Dim mySQL As String = ""

        Try

            funRetornaProximoNrSequencia = 0

            If Not (glfnmObjeto = String.Empty) Then

                mySQL = mySQL &
                        "SELECT COALESCE(MAX(nrSequencia), 0) AS nrSequencia"

                mySQL = mySQL &
                        "  FROM AmbienteIntegradoUsuario"

                mySQL = mySQL &
                        " WHERE cdUsuario = " & CInt(SULibrary.modSULIB.glbCdUsuario)

                mySQL = mySQL &
                        "   AND cdTipo = " & CInt(glfcdTipo)

                If Not supCreateRecordset(mySQL, 0, glbDatabase, glbDataBaseODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma, RDOBuscaSequencia) Then
                    Exit Function
                End If

                If Not RDOBuscaSequencia.EOF Then
                    ' COALESCE yields 0 when no rows match, so the query still returns one row.
                    funRetornaProximoNrSequencia = CShort(RDOBuscaSequencia("nrSequencia").Value)
                End If

                RDOBuscaSequencia.Close()

            End If

            ' After the descending sort, the first row holds the container's highest sequence.
            glfDados.OrderBy("nrSequencia DESC")
            glfDados.MoveFirst()

            If Not glfDados.EOF Then
                If glfDados.FieldByName("nrSequencia").AsInteger > funRetornaProximoNrSequencia Then
                    funRetornaProximoNrSequencia = CInt(glfDados.FieldByName("nrSequencia").AsInteger)
                End If
            End If

            funRetornaProximoNrSequencia = funRetornaProximoNrSequencia + 1

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Function

#Region " Inicialização VB6 "

    ''' <summary>
    ''' Defines the six columns that Inicializa's SELECT * fills and Grava writes back. dtGravacao
    ''' is not kept in memory; Grava supplies it at insert time.
    ''' </summary>
    Private Sub Class_Initialize_VB6()

        Try

            glfDados = New SULibrary.clsContainer

            glfDados.AddField("cdUsuario", CType(4, SULibrary.enuContainerDataType))
            glfDados.AddField("nrSequencia", CType(4, SULibrary.enuContainerDataType))
            glfDados.AddField("cdTipo", CType(4, SULibrary.enuContainerDataType))
            glfDados.AddField("nmObjeto", CType(5, SULibrary.enuContainerDataType))
            glfDados.AddField("nmPropriedade", CType(5, SULibrary.enuContainerDataType))
            glfDados.AddField("vlPropriedade", CType(5, SULibrary.enuContainerDataType))

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Sub

    Private Sub Class_Terminate_VB6()

        Try

            glfDados = Nothing

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Sub

#End Region 'Inicialização VB6

#Region " IDisposable "

    ''' <summary>
    ''' Only the column structure is built here; Inicializa must still run before any property can
    ''' read or write a row.
    ''' </summary>
    Public Sub New()
        glfnmObjeto = ""
        Class_Initialize_VB6()
    End Sub

    'IDisposable
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is not checked; both Dispose paths simply release the container.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

#End Region 'IDisposable

End Class
