' Keeps one user's saved settings from AmbienteIntegradoUsuario for one Tipo, and optionally one
' object name, in an in-memory container. Inicializa loads the rows and fixes the scope.
' PosicionaPropriedade then moves to a matching object/property row or appends a new one, and the
' property accessors read or write that current row. Grava rewrites the stored scope by deleting
' it and re-inserting every container row. Inicializa must run first, because the type and object
' name it saves are reused by the other methods.
Imports SULibrary

Friend Class clsAmbienteUsuario
    ''' <summary>
    ''' Rows loaded by Inicializa; each property reads or writes whichever row the container is
    ''' positioned on.
    ''' </summary>
    Private glfDados As SULibrary.clsContainer
    Private glfcdTipo As Tipo
    ''' <summary>
    ''' Empty means the scope covers every object of the type.
    ''' </summary>
    Private glfnmObjeto As String = ""

#Region "Constantes"
    Enum Tipo
        Objeto = 1
        Rotina = 2
        Sistema = 3
        vbaFiltroBars = 4
        vbaFiltroItem = 5
        BarsRoteiro = 6
        BarsMenuPrincipal = 7
        frmPregao = 8
        LinhaTempo = 9
        PainelProcesso = 10
        frmTCESP = 11
        AgendaProcessoContrato = 12
    End Enum
#End Region

    ''' <summary>
    ''' These field names are the ones FieldByName looks up. cdUsuario has no property and is filled
    ''' only when PosicionaPropriedade appends a row.
    ''' </summary>
    Sub New()
        glfDados = New SULibrary.clsContainer
        glfDados.AddField("cdUsuario", SULibrary.enuContainerDataType.xInteger)
        glfDados.AddField("nrSequencia", SULibrary.enuContainerDataType.xInteger)
        glfDados.AddField("cdTipo", SULibrary.enuContainerDataType.xInteger)
        glfDados.AddField("nmObjeto", SULibrary.enuContainerDataType.xString)
        glfDados.AddField("nmPropriedade", SULibrary.enuContainerDataType.xString)
        glfDados.AddField("vlPropriedade", SULibrary.enuContainerDataType.xString)
    End Sub

#Region "Properties"
    Public Property nrSequencia() As Integer
        Get
            nrSequencia = glfDados.FieldByName("nrSequencia").AsInteger

            Exit Property
        End Get
        Set(ByVal value As Integer)
            glfDados.FieldByName("nrSequencia").AsInteger = value

            Exit Property
        End Set
    End Property

    ''' <summary>
    ''' The column holds a plain integer, which is converted to and from the Tipo enum here.
    ''' </summary>
    Public Property cdTipo() As Tipo
        Get
            '---------------------------------------------------------------------------------------
            cdTipo = glfDados.FieldByName("cdTipo").AsInteger

            Exit Property
        End Get
        Set(ByVal value As Tipo)
            '---------------------------------------------------------------------------------------
            glfDados.FieldByName("cdTipo").AsInteger = value

            Exit Property
        End Set
    End Property

    Public Property nmObjeto() As String
        Get
            nmObjeto = glfDados.FieldByName("nmObjeto").AsString

            Exit Property
        End Get
        Set(ByVal value As String)
            glfDados.FieldByName("nmObjeto").AsString = value

            Exit Property
        End Set
    End Property

    Public Property nmPropriedade() As String
        Get
            nmPropriedade = glfDados.FieldByName("nmPropriedade").AsString

            Exit Property
        End Get
        Set(ByVal value As String)
            glfDados.FieldByName("nmPropriedade").AsString = value

            Exit Property
        End Set
    End Property

    Public Property vlPropriedade() As String
        Get
            vlPropriedade = glfDados.FieldByName("vlPropriedade").AsString

            Exit Property
        End Get
        Set(ByVal value As String)
            glfDados.FieldByName("vlPropriedade").AsString = value

            Exit Property
        End Set
    End Property
#End Region

#Region "Métodos"
    Sub Inicializa(ByVal parcdTipo As Tipo, Optional ByVal parnmObjeto As String = "")
        '---------------------------------------------------------------------------------------
        Dim strSQL As String = String.Empty

        Try
            '---------------------------------------------------------------------------------------
            glfcdTipo = parcdTipo
            ' Grava deletes with this same type and name, so the scope used to load is the scope
            ' that gets overwritten.
            glfnmObjeto = parnmObjeto

            strSQL += "SELECT *"
            strSQL += "  FROM AmbienteIntegradoUsuario"
            strSQL += " WHERE cdUsuario = " & glbCdUsuario
            strSQL += "   AND cdTipo = " & glfcdTipo

            ' With no object name there is no nmObjeto filter, so every object of the type is
            ' loaded.
            If Not String.IsNullOrEmpty(glfnmObjeto) Then
                ' Single quotes are doubled, so a'b is sent as 'a''b'.
                strSQL += " AND nmObjeto = '" & Replace(glfnmObjeto, "'", "''") & "'"
            End If

            ' Errors here are shown through supSMsgBox with code 16, not thrown, so the caller
            ' carries on.
            glfDados.LoadFromSQL(strSQL, Nothing, 0, False)

        Catch ex As Exception
            '---------------------------------------------------------------------------------------
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try
    End Sub

    ''' <summary>
    ''' The result is always True. On return the container sits on the requested row, whether it was
    ''' found or newly added.
    ''' </summary>
    Function PosicionaPropriedade(ByVal parnmObjeto As String, ByVal parnmPropriedade As String) As Boolean
        '---------------------------------------------------------------------------------------
        PosicionaPropriedade = True

        If Not glfDados.LocateWhere("nmObjeto = '" & parnmObjeto & "' AND nmPropriedade = '" & parnmPropriedade & "'", True) Then

            ' The number is taken before Insert because funProximoNrSequencia re-sorts and
            ' repositions the container, which would move away from a freshly inserted row.
            Dim intNrSequencia As Integer = funProximoNrSequencia()

            glfDados.Insert()

            ' vlPropriedade is left unset; the caller fills it through the property.
            glfDados.FieldByName("cdUsuario").AsInteger = glbCdUsuario
            glfDados.FieldByName("nrSequencia").AsInteger = intNrSequencia
            glfDados.FieldByName("cdTipo").AsInteger = glfcdTipo
            glfDados.FieldByName("nmObjeto").AsString = parnmObjeto
            glfDados.FieldByName("nmPropriedade").AsString = parnmPropriedade

        End If
        '---------------------------------------------------------------------------------------
    End Function

    Public Sub Grava()
        '---------------------------------------------------------------------------------------
        Dim strSQL As String
        Dim lgInTransacao As Boolean

        Try
            '---------------------------------------------------------------------------------------
            lgInTransacao = glbInTransacao

            If Not lgInTransacao Then supBeginTrans()

            strSQL = String.Empty
            strSQL &= "DELETE AmbienteIntegradoUsuario"
            strSQL &= " WHERE cdUsuario = " & glbCdUsuario
            strSQL &= "   AND cdTipo = " & glfcdTipo

            If glfnmObjeto <> String.Empty Then
                strSQL &= " AND nmObjeto = '" & Replace(glfnmObjeto, "'", "''") & "'"
            End If

            ' If the delete fails, no rows are inserted and nothing is committed.
            If supExecutaSQL(strSQL, 0, glbDataBaseODBC) Then

                glfDados.MoveFirst()

                While Not glfDados.EOF

                    strSQL = String.Empty
                    strSQL &= " INSERT INTO AmbienteIntegradoUsuario (cdUsuario, nrSequencia, cdTipo, nmObjeto, nmPropriedade, vlPropriedade, dtGravacao)"
                    strSQL &= " VALUES (" & glfDados.FieldByName("cdUsuario").AsInteger
                    strSQL &= " ," & glfDados.FieldByName("nrSequencia").AsInteger
                    strSQL &= " ," & glfDados.FieldByName("cdTipo").AsInteger
                    strSQL &= " ,'" & Replace(glfDados.FieldByName("nmObjeto").AsString, "'", "''") & "'"
                    strSQL &= " ,'" & Replace(glfDados.FieldByName("nmPropriedade").AsString, "'", "''") & "'"
                    ' Unlike the other text columns, vlPropriedade is wrapped in double quotes and
                    ' escaped with supDuplicaAspas.
                    strSQL &= " ,""" & supDuplicaAspas(glfDados.FieldByName("vlPropriedade").AsString) & """"
                    ' The save time is written month first, for example 03/15/2024 14:05:09.
                    strSQL &= " ,'" & VBLibrary.VB6Methods.Format6(Now, "MM/DD/YYYY hh:mm:ss", 0, 0) & "')"

                    ' A failed insert leaves at once, skipping the commit.
                    If Not supExecutaSQL(strSQL, 0, glbDataBaseODBC) Then Exit Sub

                    glfDados.MoveNext()

                End While

                If Not lgInTransacao Then supCommitTrans()

            End If

        Catch ex As Exception
            '---------------------------------------------------------------------------------------
            supRollback()

            ' supRollback runs whether or not the transaction was opened here, and then the
            ' exception goes on to the caller.
            Throw ex

        End Try
    End Sub

    ''' <summary>
    ''' Returns one more than the larger of the database maximum and the container maximum. Example:
    ''' database max 4 and container max 6 give 7.
    ''' </summary>
    Private Function funProximoNrSequencia() As Integer
        '---------------------------------------------------------------------------------------
        Dim strSQL As String
        Dim intNrSequencia As Integer = 0

        ' The database is queried only when an object name is set. The query filters by user and
        ' type only, so numbers stay distinct across all objects of that type.
        If glfnmObjeto <> String.Empty Then

            strSQL = String.Empty
            strSQL &= "SELECT COALESCE(MAX(nrSequencia), 0) AS nrSequencia"
            strSQL &= "  FROM AmbienteIntegradoUsuario"
            strSQL &= " WHERE cdUsuario = " & glbCdUsuario
            strSQL &= "   AND cdTipo = " & glfcdTipo

            intNrSequencia = supValorSQL(strSQL, 0, glbDataBaseODBC, "nrSequencia", 0)

        End If

        ' Sorting descending puts the highest sequence first. The container is left in this order
        ' and positioned on its first row.
        glfDados.OrderBy("nrSequencia DESC")
        glfDados.MoveFirst()

        ' On an empty container the database value stands. With no object name as well, the result
        ' is 1.
        If Not glfDados.EOF Then
            If glfDados.FieldByName("nrSequencia").AsInteger > intNrSequencia Then
                intNrSequencia = glfDados.FieldByName("nrSequencia").AsInteger
            End If
        End If

        intNrSequencia += 1

        funProximoNrSequencia = intNrSequencia
        '---------------------------------------------------------------------------------------
    End Function
#End Region

End Class
