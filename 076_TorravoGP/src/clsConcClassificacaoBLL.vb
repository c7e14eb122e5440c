' Exposes the current record of a clsContainer, obtained from clsConcClassificacaoDAL, as typed
' read/write properties. It passes loads, saves, deletes and the highest-classification query on
' to that DAL object. The constructor loads an initial container with Obtem(0, 0, 0, "") so the
' properties have something to read before any explicit load. Obtem and ObtemPorCPF replace the
' container, and Grava and Exclui send the whole container back. Failures are reported by
' returning False (or 0) and copying the DAL's message into glfErro, which TemErro and ObtemErro
' read.
Imports SULibrary

Friend Class clsConcClassificacaoBLL
    ''' <summary>
    ''' One DAL instance per object, created by the field initializer, so it already exists when the
    ''' constructor's Inicializa call uses it.
    ''' </summary>
    Private glfConcClassificacaoDAL As New clsConcClassificacaoDAL
    ''' <summary>
    ''' The public field and the Dados property expose the same container. Replacing either changes
    ''' which records all typed properties read and write.
    ''' </summary>
    Public glfDados As clsContainer
    Public Property Dados As clsContainer
        Get

            Return glfDados
        End Get
        Set(ByVal value As clsContainer)
            glfDados = value
        End Set
    End Property

    ''' <summary>
    ''' Every typed property reads or writes the named column of the container's current record, so
    ''' moving the container's position selects the record. They need glfDados to hold a container,
    ''' which the constructor provides.
    ''' </summary>
    Public Property ID As Double
        Get

            Return glfDados.FieldByName("ID").AsDouble
        End Get
        Set(ByVal value As Double)
            glfDados.FieldByName("ID").AsDouble = value
        End Set
    End Property
    ''' <summary>
    ''' Short-typed properties go through the container's AsInteger accessor for both get and set.
    ''' </summary>
    Public Property cdTipoConcurso As Short
        Get

            Return glfDados.FieldByName("cdTipoConcurso").AsInteger
        End Get
        Set(ByVal value As Short)
            glfDados.FieldByName("cdTipoConcurso").AsInteger = value
        End Set
    End Property
    Public Property cdNroAno As Double
        Get

            Return glfDados.FieldByName("cdNroAno").AsDouble
        End Get
        Set(ByVal value As Double)
            glfDados.FieldByName("cdNroAno").AsDouble = value
        End Set
    End Property
    Public Property cdCargo As Short
        Get

            Return glfDados.FieldByName("cdCargo").AsInteger
        End Get
        Set(ByVal value As Short)
            glfDados.FieldByName("cdCargo").AsInteger = value
        End Set
    End Property
    Public Property cdInscricao As Double
        Get

            Return glfDados.FieldByName("cdInscricao").AsDouble
        End Get
        Set(ByVal value As Double)
            glfDados.FieldByName("cdInscricao").AsDouble = value
        End Set
    End Property
    Public Property nrClassificacao As Double
        Get

            Return glfDados.FieldByName("nrClassificacao").AsDouble
        End Get
        Set(ByVal value As Double)
            glfDados.FieldByName("nrClassificacao").AsDouble = value
        End Set
    End Property

    Public Property nrNota As Double
        Get

            Return glfDados.FieldByName("nrNota").AsDouble
        End Get
        Set(ByVal value As Double)
            glfDados.FieldByName("nrNota").AsDouble = value
        End Set
    End Property

    Public Property dsNome As String
        Get

            Return glfDados.FieldByName("dsNome").AsString
        End Get
        Set(ByVal value As String)
            glfDados.FieldByName("dsNome").AsString = value
        End Set
    End Property

    Public Property cdTipoDeficiencia As Short
        Get

            Return glfDados.FieldByName("cdTipoDeficiencia").AsInteger
        End Get
        Set(ByVal value As Short)
            glfDados.FieldByName("cdTipoDeficiencia").AsInteger = value
        End Set
    End Property

    Public Property dsObs As String
        Get

            Return glfDados.FieldByName("dsObs").AsString
        End Get
        Set(ByVal value As String)
            glfDados.FieldByName("dsObs").AsString = value
        End Set
    End Property

    ''' <summary>
    ''' nrCPF is held as Double, like ID, cdNroAno, cdInscricao, nrClassificacao and nrNota.
    ''' </summary>
    Public Property nrCPF As Double
        Get

            Return glfDados.FieldByName("nrCPF").AsDouble
        End Get
        Set(ByVal value As Double)
            glfDados.FieldByName("nrCPF").AsDouble = value
        End Set
    End Property

    Public Property inHomologado As Short
        Get

            Return glfDados.FieldByName("inHomologado").AsInteger
        End Get
        Set(ByVal value As Short)
            glfDados.FieldByName("inHomologado").AsInteger = value
        End Set
    End Property

    Public Property inDeferido As Short
        Get

            Return glfDados.FieldByName("inDeferido").AsInteger
        End Get
        Set(ByVal value As Short)
            glfDados.FieldByName("inDeferido").AsInteger = value
        End Set
    End Property

    Public Property inConvocado As Short
        Get

            Return glfDados.FieldByName("inConvocado").AsInteger
        End Get
        Set(ByVal value As Short)
            glfDados.FieldByName("inConvocado").AsInteger = value
        End Set
    End Property

    Public Property inAprovado As Short
        Get

            Return glfDados.FieldByName("inAprovado").AsInteger
        End Get
        Set(ByVal value As Short)
            glfDados.FieldByName("inAprovado").AsInteger = value
        End Set
    End Property

    Public Property inAdmitido As Short
        Get

            Return glfDados.FieldByName("inAdmitido").AsInteger
        End Get
        Set(ByVal value As Short)
            glfDados.FieldByName("inAdmitido").AsInteger = value
        End Set
    End Property

    ''' <summary>
    ''' DtDesistencia and the other Dt properties below pass through AsString, so this class does no
    ''' date parsing or formatting.
    ''' </summary>
    Public Property DtDesistencia As String
        Get

            Return glfDados.FieldByName("DtDesistencia").AsString
        End Get
        Set(ByVal value As String)
            glfDados.FieldByName("DtDesistencia").AsString = value
        End Set
    End Property
    Public Property inIndio As Short
        Get

            Return glfDados.FieldByName("inIndio").AsInteger
        End Get
        Set(ByVal value As Short)
            glfDados.FieldByName("inIndio").AsInteger = value
        End Set
    End Property
    Public Property inAfrodescendente As Short
        Get

            Return glfDados.FieldByName("inAfrodescendente").AsInteger
        End Get
        Set(ByVal value As Short)
            glfDados.FieldByName("inAfrodescendente").AsInteger = value
        End Set
    End Property

    Public Property DtPedidoProrrogacaoPosse As String
        Get

            Return glfDados.FieldByName("DtPedidoProrrogacaoPosse").AsString
        End Get
        Set(ByVal value As String)
            glfDados.FieldByName("DtPedidoProrrogacaoPosse").AsString = value
        End Set
    End Property
    Public Property DtPrevistaPosse As String
        Get

            Return glfDados.FieldByName("DtPrevistaPosse").AsString
        End Get
        Set(ByVal value As String)
            glfDados.FieldByName("DtPrevistaPosse").AsString = value
        End Set
    End Property
    Public Property DtPrevistaExercicio As String
        Get

            Return glfDados.FieldByName("DtPrevistaExercicio").AsString
        End Get
        Set(ByVal value As String)
            glfDados.FieldByName("DtPrevistaExercicio").AsString = value
        End Set
    End Property
    Public Property DtPedidoProrrogacaoExercicio As String
        Get

            Return glfDados.FieldByName("DtPedidoProrrogacaoExercicio").AsString
        End Get
        Set(ByVal value As String)
            glfDados.FieldByName("DtPedidoProrrogacaoExercicio").AsString = value
        End Set
    End Property
    Public Property DtPrevistaExercicioProrrogado As String
        Get

            Return glfDados.FieldByName("DtPrevistaExercicioProrrogado").AsString
        End Get
        Set(ByVal value As String)
            glfDados.FieldByName("DtPrevistaExercicioProrrogado").AsString = value
        End Set
    End Property
    Public Property DtOcorrenciaExercicio As String
        Get

            Return glfDados.FieldByName("DtOcorrenciaExercicio").AsString
        End Get
        Set(ByVal value As String)
            glfDados.FieldByName("DtOcorrenciaExercicio").AsString = value
        End Set
    End Property
    Public Property ID_CARGOFUNCAO As Short
        Get

            Return glfDados.FieldByName("ID_CARGOFUNCAO").AsInteger
        End Get
        Set(ByVal value As Short)
            glfDados.FieldByName("ID_CARGOFUNCAO").AsInteger = value
        End Set
    End Property
    Public Property inCotaRacial As Short
        Get

            Return glfDados.FieldByName("inCotaRacial").AsInteger
        End Get
        Set(ByVal value As Short)
            glfDados.FieldByName("inCotaRacial").AsInteger = value
        End Set
    End Property
    Public Property NR_RG As String
        Get

            Return glfDados.FieldByName("NR_RG").AsString
        End Get
        Set(ByVal value As String)
            glfDados.FieldByName("NR_RG").AsString = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the last DAL message. Only Inicializa clears it, so after one failure TemErro stays
    ''' True even when later calls succeed.
    ''' </summary>
    Dim glfErro As String = ""

    ''' <summary>
    ''' Forwards to Class_Initialize_VB6, which runs Inicializa. Its Boolean result is discarded, so
    ''' a failed first load shows only through TemErro.
    ''' </summary>
    Public Sub New()

        Class_Initialize_VB6()

    End Sub

    ''' <summary>
    ''' An error exists whenever glfErro is non-empty; its content is not inspected.
    ''' </summary>
    Public Function TemErro() As Boolean

        If glfErro <> "" Then
            Return True
        Else
            Return False
        End If

    End Function
    Public Function ObtemErro() As String

        Return glfErro

    End Function
    Private Sub Class_Initialize_VB6()

        Inicializa()

    End Sub
    ''' <summary>
    ''' Clears glfErro, then gives glfDados its first container from the DAL. On DAL failure, the
    ''' message is stored and False is returned.
    ''' </summary>
    Private Function Inicializa() As Boolean

        glfErro = ""
        Dim wRetorno As Boolean = False

        glfDados = glfConcClassificacaoDAL.Obtem(0, 0, 0, "")

        If glfConcClassificacaoDAL.TemErro() Then
            glfErro = glfConcClassificacaoDAL.ObtemErro()
            wRetorno = False
        Else
            wRetorno = True
        End If
        Return wRetorno
    End Function

    ''' <summary>
    ''' glfDados is replaced by the DAL result before the error check, so after a failure the
    ''' previous records are no longer held here. Returns True when the DAL reports no error.
    ''' </summary>
    Public Function Obtem(parTipo As Short, parNrAno As Double, parCargo As Short, parFuncao As String) As Boolean

        Dim wRetorno As Boolean = False

        glfDados = glfConcClassificacaoDAL.Obtem(parTipo, parNrAno, parCargo, parFuncao)

        If glfConcClassificacaoDAL.TemErro() Then
            glfErro = glfConcClassificacaoDAL.ObtemErro()
            wRetorno = False
        Else
            wRetorno = True
        End If
        Return wRetorno
    End Function

    ''' <summary>
    ''' Same flow as Obtem, with parCPF passed on to the DAL's ObtemPorCPF.
    ''' </summary>
    Public Function ObtemPorCPF(parTipo As Short, parNrAno As Double, parCargo As Short, parFuncao As String, parCPF As Double) As Boolean
        Dim wRetorno As Boolean = False

        glfDados = glfConcClassificacaoDAL.ObtemPorCPF(parTipo, parNrAno, parCargo, parFuncao, parCPF)

        If glfConcClassificacaoDAL.TemErro() Then
            glfErro = glfConcClassificacaoDAL.ObtemErro()
            wRetorno = False
        Else
            wRetorno = True
        End If
        Return wRetorno
    End Function

    ''' <summary>
    ''' Success comes from the Boolean returned by the DAL's Grava, not from its TemErro. The whole
    ''' container is passed along with parMenu, not only the current record.
    ''' </summary>
    Public Function Grava(parMenu As String) As Boolean

        If Not glfConcClassificacaoDAL.Grava(glfDados, parMenu) Then
            glfErro = glfConcClassificacaoDAL.ObtemErro()
            Return False
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' Mirrors Grava: the container and parMenu go to the DAL's Exclui, and a False result copies
    ''' its message into glfErro.
    ''' </summary>
    Public Function Exclui(parMenu As String) As Boolean
        Dim wRetorno As Boolean = False

        If Not glfConcClassificacaoDAL.Exclui(glfDados, parMenu) Then
            glfErro = glfConcClassificacaoDAL.ObtemErro()
            wRetorno = False
        Else
            wRetorno = True
        End If
        Return wRetorno
    End Function

    ''' <summary>
    ''' Returns 0 on DAL error. Because 0 is also a possible real result, callers need TemErro to
    ''' tell the two cases apart.
    ''' </summary>
    Public Function MaiorClassificacao(parTipo As Short, parNrAno As Double, parCargo As Short, parFuncao As String) As Double

        Dim wRetorno As Double = 0

        ' The DAL result arrives as Object and is converted to Double by the assignment below, so
        ' a returned 12 becomes 12.0.
        Dim wdados As Object = glfConcClassificacaoDAL.MaiorClassificacao(parTipo, parNrAno, parCargo, parFuncao)

        wRetorno = 0
        If glfConcClassificacaoDAL.TemErro() Then
            glfErro = glfConcClassificacaoDAL.ObtemErro()
            wRetorno = 0
        Else
            wRetorno = wdados
        End If
        Return wRetorno
    End Function
End Class
