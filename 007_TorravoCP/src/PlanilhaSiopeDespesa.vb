' Groups the SIOPE data for one education expense. It holds a spreadsheet, a subfunction, a
' relation and a teaching type, each created empty with the instance and replaceable through its
' setter. It also holds a collection of clsSubGrupoDespesaEducacao entries, built on first use.
' AdicionarTipoEnsino appends to that collection and turns on TemTipoEnsinoFundeb when InLng
' returns True for the added subgroup id against a fixed list of six ids.
Imports SULibrary

Public Class PlanilhaSiopeDespesa

    Public Property PlanilhaSiope As PlanilhaSiope
        Get
            Return glfPlanilhaSiope
        End Get
        Set
            glfPlanilhaSiope = Value
        End Set
    End Property
    Private glfPlanilhaSiope As New PlanilhaSiope()

    Public Property SubFuncaoSiope As SubfuncaoSiope
        Get
            Return glfSubFuncaoSiope
        End Get
        Set
            glfSubFuncaoSiope = Value
        End Set
    End Property
    Private glfSubFuncaoSiope As New SubfuncaoSiope()

    Public Property RelacEnsinoTorravoSiope As RelacEnsinoTorravoSiope
        Get
            Return glfRelacEnsinoTorravoSiope
        End Get
        Set
            glfRelacEnsinoTorravoSiope = Value
        End Set
    End Property
    Private glfRelacEnsinoTorravoSiope As New RelacEnsinoTorravoSiope()

    Public Property TipoEnsinoSiope As TipoEnsinoSiope
        Get
            Return glfTipoEnsinoSiope
        End Get
        Set
            glfTipoEnsinoSiope = Value
        End Set
    End Property
    Private glfTipoEnsinoSiope As New TipoEnsinoSiope()

    ''' <summary>
    ''' Stays Nothing until the first AdicionarTipoEnsino call, so TiposEnsinoTorravo can return
    ''' Nothing on a new instance.
    ''' </summary>
    Private glfTiposEnsinoTorravo As Collection
    Public ReadOnly Property TiposEnsinoTorravo As Collection
        Get
            Return glfTiposEnsinoTorravo
        End Get
    End Property

    Public Function AdicionarTipoEnsino(ByVal subGrupoDespesaEducacao As clsSubGrupoDespesaEducacao) As Boolean

        Try

            ' Creates the collection lazily on the first add. Later adds reuse it, and duplicates
            ' are appended again because nothing is checked.
            If glfTiposEnsinoTorravo Is Nothing Then glfTiposEnsinoTorravo = New Collection()

            glfTiposEnsinoTorravo.Add(subGrupoDespesaEducacao)

            ' The flag is only ever set to True in this class. Once one matching subgroup is
            ' added, later adds never clear it.
            If InLng(subGrupoDespesaEducacao.SubGrupoDespesaEducacaoId, "35,38,36,39,37,40") Then
                glfTemTipoEnsinoFundeb = True
            End If

            AdicionarTipoEnsino = True

        Catch ex As Exception

            ' Re-raises any failure with its number, source and description, so callers get an
            ' error instead of a False result.
            Err.Raise(Err.Number, Err.Source, Err.Description)

        End Try

    End Function

    Public Property SubFuncaoPadrao As String = ""

    Public Property SubFuncaoRegra As Integer
    Private glfTemTipoEnsinoFundeb As Boolean
    Public ReadOnly Property TemTipoEnsinoFundeb As Boolean
        Get
            Return glfTemTipoEnsinoFundeb
        End Get
    End Property

    Public Property RelacaoNaturezas As Collection
        Get

            Return glfRelacaoNaturezas
        End Get
        Set
            glfRelacaoNaturezas = Value
        End Set
    End Property

    ''' <summary>
    ''' Has no initializer, so RelacaoNaturezas returns Nothing until a caller assigns a collection.
    ''' </summary>
    Private glfRelacaoNaturezas As Collection

End Class
