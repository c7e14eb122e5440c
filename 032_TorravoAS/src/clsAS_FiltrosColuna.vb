' Keeps the paged grid's per-column filters in a two-field clsContainer. Each record is keyed by
' column name and holds the clsAS_FiltroColuna object itself. Filters are added whole or built
' from a name, an operator and a value. They are then found by name, or walked with a cursor:
' Primeiro goes to the first record, Proximo advances, TemRegistros turns false past the end and
' Filtro reads the current record. Each method traps its own exceptions and shows a translated
' critical message box instead of passing the error on, so a failed call yields Nothing or False,
' or has no effect.
#Region "Imports..."

Imports SULibrary
Imports VBLibrary

#End Region

#Region "Comentarios..."

'---------------------------------------------------------------------------------------
' Purpose : Classe Interna do ASGridPaginada ... não exponível...
'---------------------------------------------------------------------------------------

#End Region

<System.Runtime.InteropServices.ProgId("asGridPaginadaP.clsAS_FiltrosColuna")> _
<VB6ObjectAttribute("asGridPaginadaP.clsAS_FiltrosColuna")> _
Public Class clsAS_FiltrosColuna : Implements IDisposable

#Region "Declaracoes..."

    ''' <summary>
    ''' Container with the fields NomeColuna and Filtro, created in Class_Initialize_VB6 and set to
    ''' Nothing by Dispose; its current record is the cursor that navigation, TemRegistros and
    ''' Filtro all share.
    ''' </summary>
    Private glfFiltros As clsContainer

#End Region

#Region "Propriedades..."

    Public ReadOnly Property TemRegistros() As Boolean
        Get

            ' Not inside a Try block, so after Dispose this throws to the caller instead of
            ' showing a message.
            TemRegistros = Not (glfFiltros.EOF)

        End Get
    End Property

    Public ReadOnly Property Filtro() As clsAS_FiltroColuna
        Get

            ' Gives Nothing for an empty list or a cursor past the last record; And evaluates both
            ' sides, so EOF is read even when Count is zero.
            If (glfFiltros.Count > 0) And Not glfFiltros.EOF Then
                Filtro = glfFiltros.FieldByName("Filtro").AsObject
            Else
                Filtro = Nothing
            End If

        End Get
    End Property

    Public ReadOnly Property QuantidadeRegistros() As Integer
        Get

            QuantidadeRegistros = glfFiltros.Count

        End Get
    End Property

#End Region

#Region "Metodos Publicos..."

    Public Function FiltroPeloNomeColuna(ByVal parNomeColuna As String) As clsAS_FiltroColuna

        Try

            ' Matches the column name given; on success the Filtro field is read from the record
            ' Locate reached, and with a repeated name only one of the matching objects comes
            ' back.
            If glfFiltros.Locate("NomeColuna", parNomeColuna) Then
                FiltroPeloNomeColuna = glfFiltros.FieldByName("Filtro").AsObject
            Else
                FiltroPeloNomeColuna = Nothing
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            FiltroPeloNomeColuna = Nothing
        End Try

    End Function

    Public Function ExisteFiltro(ByVal parNomeColuna As String) As Boolean

        Try

            ' Uses the same Locate lookup as FiltroPeloNomeColuna, so True here means that
            ' function would return an object for the same name.
            ExisteFiltro = glfFiltros.Locate("NomeColuna", parNomeColuna)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            ExisteFiltro = False
        End Try

    End Function

    Public Sub AdicionaFiltro(ByVal parFiltro As clsAS_FiltroColuna)

        Try

            ' Insert comes first so both FieldByName writes fill the new record; there is no
            ' ExisteFiltro check, so adding the same column name twice leaves two records.
            glfFiltros.Insert()

            glfFiltros.FieldByName("NomeColuna").AsString = parFiltro.NomeColuna
            glfFiltros.FieldByName("Filtro").AsObject = parFiltro

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Public Sub AdicionaColunaExt(ByVal parNomeColuna As String, ByVal parOperador As enuContainerComparisonOperator, ByVal parValor As String)

        Dim objFiltro As clsAS_FiltroColuna

        Try

            ' Example: ("Nome", op, "A") builds a filter carrying those three values and stores it
            ' under the key "Nome" through AdicionaFiltro.
            objFiltro = New clsAS_FiltroColuna()

            objFiltro.NomeColuna = parNomeColuna
            objFiltro.Operador = parOperador
            objFiltro.Valor = parValor

            AdicionaFiltro(objFiltro)

            ' Clears only the local variable; the container still holds its own reference to the
            ' filter.
            objFiltro = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            objFiltro = Nothing
        End Try

    End Sub

    Public Sub Primeiro()

        Try

            ' Callers visit every filter by calling Primeiro, then reading Filtro and calling
            ' Proximo while TemRegistros is True.
            glfFiltros.MoveFirst()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Public Sub Ultimo()

        Try

            glfFiltros.MoveLast()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Public Sub Proximo()

        Try

            glfFiltros.MoveNext()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Public Sub Anterior()

        Try

            glfFiltros.MovePrevious()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

#End Region

#Region "Eventos Classe..."

    Private Sub Class_Initialize_VB6()

        Try

            glfFiltros = New clsContainer

            ' These field names must match the strings passed to Locate and FieldByName in the
            ' other members.
            glfFiltros.AddField("NomeColuna", enuContainerDataType.ftContainerString)
            glfFiltros.AddField("Filtro", enuContainerDataType.ftContainerObject)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Private Sub Class_Terminate_VB6()

        Try

            ' Drops this class's reference to the container, so later member calls fail.
            glfFiltros = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

#End Region

#Region "Novo Construtor e Destrutor."

    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub


    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this Code.
        ' Put cleanup code in Dispose(ByVal disposing As Boolean) Sub
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

#End Region

End Class
