' Models one node of a hierarchical account plan whose code is a dot-separated string, and links
' nodes into a tree. The level number and the code with trailing zero segments trimmed are both
' derived from the stored code. The trimmed code is cached and cleared whenever the code is set,
' while the level is only refreshed as a side effect of PlanoContaEhValida. Children are held in a
' dictionary keyed by their trimmed code, and each child keeps one parent reference.
' funCalcularTodosAscendentes walks that reference upward, and ObterCodigoPai relies on the
' validation step to know which segment to zero out.
Imports VBLibrary
Imports GARMETIX.Financeira.Utils

Public Class PlanoConta

    Private glfIdPlanoConta As Integer
    Private glfIdPlanoContaNivel As Integer
    Private glfNumeroNivel As Integer
    Private glfidSituacao As Integer
    Private glfCodigoPlanoConta As String = ""
    ''' <summary>
    ''' Cache for the trimmed code; an empty string means it has not been computed yet.
    ''' </summary>
    Private glfCodigoPlanoContaSemZerosNaDireita As String = ""
    ''' <summary>
    ''' Holds -1 until a value is assigned through idIndicadorSuperavit.
    ''' </summary>
    Private glfidIndicadorSuperavit As Integer = -1
    Private glfDataAlteracao As Date
    Private glfDescricao As String = ""
    Private glfAtivada As String = ""
    Private glfTipo As String = ""
    Private glfEhUltimoNivel As Boolean
    Private glfidOrigemConta As enuOrigemContaPlano
    ''' <summary>
    ''' Keyed by each child's trimmed code, so two children with the same trimmed code cannot
    ''' coexist.
    ''' </summary>
    Private glfFilhasPorCodigo As New Dictionary(Of String, PlanoConta)
    ''' <summary>
    ''' Assigned only while still Nothing, so the first parent a node is attached to is kept for
    ''' good.
    ''' </summary>
    Private glfPlanoContaPai As PlanoConta
    Private glfJaFoiGravada As Boolean
    Private glfNaturezaSaldo As enuTipoNaturezaSaldo
    Private glfCdContaCorrenteTC As Integer

    Public Property JaFoiGravada As Boolean
        Get
            Return glfJaFoiGravada
        End Get
        Set(value As Boolean)
            glfJaFoiGravada = value
        End Set
    End Property
    Public Property naturezaSaldo As enuTipoNaturezaSaldo
        Get
            Return glfNaturezaSaldo
        End Get
        Set(value As enuTipoNaturezaSaldo)
            glfNaturezaSaldo = value
        End Set
    End Property

    Public Function Inicializar(ByVal parDataVigencia As Date) As Boolean
        Return True
    End Function

    Public Property idPlanoContaNivel() As Integer
        Get
            Return glfIdPlanoContaNivel
        End Get
        Set(ByVal Value As Integer)
            glfIdPlanoContaNivel = Value
        End Set
    End Property

    Public Property idPlanoConta() As Integer
        Get
            Return glfIdPlanoConta
        End Get
        Set(ByVal Value As Integer)
            glfIdPlanoConta = Value
        End Set
    End Property

    Public Property NumeroNivel() As Integer
        Get
            Return glfNumeroNivel
        End Get
        Set(ByVal Value As Integer)
            glfNumeroNivel = Value
        End Set
    End Property

    Public Property CodigoPlanoConta() As String
        Get
            Return glfCodigoPlanoConta
        End Get
        Set(ByVal Value As String)
            ' Clears the cache so the next read of CodigoPlanoContaSemZerosNaDireita is rebuilt
            ' from the new code instead of returning the old one.
            glfCodigoPlanoContaSemZerosNaDireita = ""
            glfCodigoPlanoConta = Value
        End Set
    End Property

    Public ReadOnly Property CodigoPlanoContaSemZerosNaDireita As String
        Get
            ' An empty cache triggers a rebuild; if the trimmed result is itself empty, it is
            ' recomputed on every read.
            If glfCodigoPlanoContaSemZerosNaDireita = "" Then
                glfCodigoPlanoContaSemZerosNaDireita = Join(funRemoveZerosDaDireita(glfCodigoPlanoConta), ".")
            End If
            Return glfCodigoPlanoContaSemZerosNaDireita
        End Get
    End Property

    Public Property idIndicadorSuperavit() As Integer
        Get
            Return glfidIndicadorSuperavit
        End Get
        Set(ByVal Value As Integer)
            glfidIndicadorSuperavit = Value
        End Set
    End Property

    Public Property Descricao() As String
        Get
            Return glfDescricao
        End Get
        Set(ByVal Value As String)
            glfDescricao = Value
        End Set
    End Property

    Public Property Ativada() As String
        Get
            Return glfAtivada
        End Get
        Set(ByVal Value As String)
            glfAtivada = Value
        End Set
    End Property

    Public Property idSituacao() As Integer
        Get
            Return glfidSituacao
        End Get
        Set(ByVal Value As Integer)
            glfidSituacao = Value
        End Set
    End Property

    Public Property DataAlteracao() As Date
        Get
            Return glfDataAlteracao
        End Get
        Set(ByVal Value As Date)
            glfDataAlteracao = Value
        End Set
    End Property

    Public Property Tipo() As String
        Get
            Return glfTipo
        End Get
        Set(ByVal Value As String)
            glfTipo = Value
        End Set
    End Property

    Public ReadOnly Property PossuiDescendentes As Boolean
        Get
            Return glfFilhasPorCodigo.Count > 0
        End Get
    End Property

    ''' <summary>
    ''' Returns True when the code has at least two segments and the trimmed code keeps at least
    ''' one; as a side effect it rewrites NumeroNivel and the trimmed-code cache.
    ''' </summary>
    Public Function PlanoContaEhValida() As Boolean
        Try
            ' And does not short-circuit, so ObterNumeroNivel runs even when the first test fails,
            ' which keeps glfNumeroNivel current for ObterCodigoPai. For "1.2", UBound is 1, so
            ' the first test passes.
            Return funTotalNivelPlanoConta() > 0 And ObterNumeroNivel(glfNumeroNivel)
        Catch objException As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Writes the trimmed segment count into the ByRef argument and also refills the trimmed-code
    ''' cache as a side effect.
    ''' </summary>
    Private Function ObterNumeroNivel(ByRef parNumero As Integer) As Boolean
        Try
            Dim lVetSeparadoPorZero As String()
            lVetSeparadoPorZero = funRemoveZerosDaDireita(glfCodigoPlanoConta)
            ' UBound plus one gives the number of segments that remain after trimming; for three
            ' remaining segments this is 2 + 1 = 3.
            parNumero = VB6ArrayMethods.UBound6(lVetSeparadoPorZero, 1) + 1
            glfCodigoPlanoContaSemZerosNaDireita = Join(lVetSeparadoPorZero, ".")
            Return parNumero > 0
        Catch objException As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    Public Function ObterCodigoPai() As String
        Try
            ' Called only for its side effect of refreshing glfNumeroNivel; its Boolean result is
            ' ignored.
            Me.PlanoContaEhValida()
            Dim lArray() As String = VB6Methods.Split6(Me.glfCodigoPlanoConta, ".", -1, CompareMethod.Binary)
            lArray(Me.glfNumeroNivel - 1) = Space(VB6Methods.Len6(lArray(Me.glfNumeroNivel - 1)))
            lArray(Me.glfNumeroNivel - 1) = Replace(lArray(Me.glfNumeroNivel - 1), " ", "0")
            Return Join(lArray, ".")
        Catch objException As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(objException)
        End Try
    End Function

    ''' <summary>
    ''' Returns the upper bound of the split array, one less than the segment count: "1.2.3" gives
    ''' 2, and a code without dots gives 0.
    ''' </summary>
    Public Function funTotalNivelPlanoConta() As Integer
        Return VB6ArrayMethods.UBound6(VB6Methods.Split6(Me.glfCodigoPlanoConta, ".", -1, CompareMethod.Binary), 1)
    End Function

    Public Function funAdicionaFilha(parPlanoconta As PlanoConta) As Boolean
        Try
            ' The child takes this node as its parent only if it has none yet, so adding it to a
            ' second node leaves its parent pointing at the first.
            parPlanoconta.funAlteraPaiQuandoAindaNaoTem(Me)
            ' Dictionary.Add throws on a duplicate trimmed code, and the Catch re-raises that
            ' error to the caller.
            glfFilhasPorCodigo.Add(parPlanoconta.CodigoPlanoContaSemZerosNaDireita, parPlanoconta)
            Return True
        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Recurses up the parent chain. The root returns an empty dictionary, and each level on the
    ''' way back down adds its own parent.
    ''' </summary>
    Public Function funCalcularTodosAscendentes() As VB6Dictionary
        Try
            Dim lRetornar As VB6Dictionary
            If glfPlanoContaPai Is Nothing Then
                lRetornar = New VB6Dictionary
            Else
                lRetornar = glfPlanoContaPai.funCalcularTodosAscendentes()
                ' The parent is added after its own ancestors, so the result holds every ancestor
                ' keyed by trimmed code but never this node itself.
                lRetornar.Add(glfPlanoContaPai.CodigoPlanoContaSemZerosNaDireita, glfPlanoContaPai)
            End If
            Return lRetornar

        Catch ex As Exception
            Dim lRetornar As New VB6Dictionary
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    Public Function funAlteraPaiQuandoAindaNaoTem(parPlanoconta As PlanoConta) As Boolean
        Try
            If glfPlanoContaPai Is Nothing Then
                glfPlanoContaPai = parPlanoconta
            End If
            Return True
        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    Public Property EhUltimoNivel() As Boolean
        Get
            Return glfEhUltimoNivel
        End Get
        Set(ByVal Value As Boolean)
            glfEhUltimoNivel = Value
        End Set
    End Property

    Public Property idOrigemConta() As enuOrigemContaPlano
        Get
            Return glfidOrigemConta
        End Get
        Set(ByVal Value As enuOrigemContaPlano)
            glfidOrigemConta = Value
        End Set
    End Property


    Public Overrides Function ToString() As String
        ' The description is left-padded to at least 20 characters so that lines of several nodes
        ' align.
        ToString = "PlanoConta " & glfCodigoPlanoConta & " (ID:" & glfIdPlanoConta.ToString & ") " &
                    glfDescricao.PadLeft(20) & " Ult.Nível " & glfEhUltimoNivel.ToString

        If Not glfPlanoContaPai Is Nothing Then
            ToString = ToString & " Pai (" & glfPlanoContaPai.CodigoPlanoConta & ")"
        End If

    End Function


    Public Property cdContaCorrenteTC As Integer
        Get
            Return glfCdContaCorrenteTC
        End Get
        Set(value As Integer)
            glfCdContaCorrenteTC = value
        End Set
    End Property

    Public ReadOnly Property Classe As Int16
        Get
            If Not String.IsNullOrEmpty(glfCodigoPlanoConta) Then
                ' Converts the first segment to a Short, so "3.1.0" yields 3; a non-numeric first
                ' segment makes CShort throw.
                Return CShort(glfCodigoPlanoConta.Split("."c).First())
            End If

            ' An empty or Nothing code yields 0 instead of failing.
            Return 0
        End Get
    End Property

End Class
