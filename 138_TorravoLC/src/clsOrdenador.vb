' Wraps the OrdenadorDespesa table in a clsContainer. One of the two Inicializa methods must run
' first to load rows, and the read-only properties then return fields of the loaded data through
' FieldByName.
Imports [AS].Comum
Imports SULibrary

Public Class clsOrdenador

#Region "Propriedades"
    Private cDados As New clsContainer

    Public ReadOnly Property ID As Integer
        Get
            ' Reads the ID column of the loaded data and returns it as an integer.
            ID = cDados.FieldByName("ID").AsInteger
        End Get
    End Property

    Public ReadOnly Property Codigo As Integer
        Get
            Codigo = cDados.FieldByName("cdOrdenador").AsInteger
        End Get
    End Property

    Public ReadOnly Property Nome As String
        Get
            Nome = cDados.FieldByName("nmOrdenador").AsString
        End Get
    End Property

    Public ReadOnly Property Email As String
        Get
            Email = cDados.FieldByName("dsEmail").AsString
        End Get
    End Property

    Public ReadOnly Property CPF As Double
        Get
            CPF = cDados.FieldByName("nrCPF").AsDouble
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Clears both the rows and the field definitions before loading, so the container takes on the
    ''' columns of OrdenadorDespesa fresh each time. Any failure is rethrown as a new exception
    ''' carrying only the original message.
    ''' </summary>
    Public Function InicializaContainer() As Boolean
        Try
            Dim tSQL As String
            InicializaContainer = False
            cDados.DeleteAll()
            cDados.DeleteFields()
            tSQL = ""

            tSQL &= "SELECT * FROM OrdenadorDespesa "
            cDados.LoadFromSQL(tSQL, Nothing, 0, False)

            InicializaContainer = True
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when the load succeeds and finds at least one row. A failed load or a
    ''' caught error leaves the initial False, and errors go to supTrataErro instead of propagating.
    ''' </summary>
    Public Function InicializaPorCodigo(cdOrdenador As Integer) As Boolean
        Dim tSQL As String = ""
        Try
            InicializaPorCodigo = False
            tSQL = "SELECT * FROM OrdenadorDespesa WHERE cdOrdenador = {0}"
            tSQL = String.Format(tSQL, cdOrdenador)

            If Not cDados.LoadFromSQL(tSQL, Nothing, 0, False) Then
                Exit Function
            End If

            InicializaPorCodigo = (cDados.Count > 0)

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Function

End Class
