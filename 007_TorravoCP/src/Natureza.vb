''' <summary>
''' Node of the revenue code tree. Children are keyed by their code without right-hand zero groups,
''' and the parent link is set once.
''' </summary>
Public Class Natureza

    Dim glfIdNatureza As Integer
    Dim glfIdNaturezaNivel As Integer
    Dim glfNumeroNivel As Integer
    Dim glfCodigoNatureza As String
    ''' <summary>
    ''' "" means "not computed yet". The CodigoNatureza setter resets it, and ObterNumeroNivel fills
    ''' it as a side effect.
    ''' </summary>
    Dim glfCodigoNaturezaSemZerosNaDireita As String
    Dim glfDescricao As String
    Dim glfAtivada As String
    Dim glfTipo As String

    ' Usado para negocio
    Dim glfNaturezaPai As Natureza
    ''' <summary>
    ''' Add throws on a duplicate key, so two children whose trimmed codes are equal cannot be held.
    ''' </summary>
    Dim glfFilhasPorCodigo As Dictionary(Of String, Natureza)
    Dim glfJaFoiGravada As Boolean
    Dim glfNaturezaPadraoTCE As Boolean
    Dim glfEhUltimoNIvel As Boolean


    Public Sub New()
        MyBase.New()

        glfCodigoNatureza = ""
        glfCodigoNaturezaSemZerosNaDireita = ""
        glfDescricao = ""
        glfAtivada = "S"
        glfTipo = ""
        glfFilhasPorCodigo = New Dictionary(Of String, Natureza)


    End Sub

    ''' <summary>
    ''' Tipo is not updated when children are added, so this must run after the tree is built.
    ''' </summary>
    Public Sub AtualizaTipo()
        If Me.PossuiDescendentes Then
            Tipo = "S" 'é sintética
        Else
            Tipo = "A" 'é analítica
        End If
    End Sub

    Public Property NaturezaPadraoTCE() As Boolean
        Get
            Return glfNaturezaPadraoTCE
        End Get
        Set(ByVal Value As Boolean)
            glfNaturezaPadraoTCE = Value
        End Set
    End Property

    Public Property JaFoiGravada() As Boolean
        Get
            Return glfJaFoiGravada
        End Get
        Set(ByVal Value As Boolean)
            glfJaFoiGravada = Value
        End Set
    End Property

    Public Property IdNaturezaNivel() As Integer
        Get
            Return glfIdNaturezaNivel
        End Get
        Set(ByVal Value As Integer)
            glfIdNaturezaNivel = Value
        End Set
    End Property

    Public Property idNatureza() As Integer
        Get
            Return glfIdNatureza
        End Get
        Set(ByVal Value As Integer)
            glfIdNatureza = Value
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

    Public Property CodigoNatureza() As String
        Get
            Return glfCodigoNatureza
        End Get
        Set(ByVal Value As String)
            ' Clears the cache so the next read recomputes it from the new code.
            glfCodigoNaturezaSemZerosNaDireita = "" 'reseta o valor
            glfCodigoNatureza = Value
        End Set
    End Property

    Public ReadOnly Property CodigoNaturezaSemZerosNaDireita() As String
        Get
            ' If the computed value is itself "", it is recomputed on every read.
            If glfCodigoNaturezaSemZerosNaDireita = "" Then
                glfCodigoNaturezaSemZerosNaDireita = Join(funRemoveZerosDaDireita(Me.CodigoNatureza), ".")
            End If
            Return glfCodigoNaturezaSemZerosNaDireita
        End Get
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

    Public Property Tipo() As String
        Get
            Return glfTipo
        End Get
        Set(ByVal Value As String)
            glfTipo = Value
        End Set
    End Property

    Public Property EhUltimoNivel() As Boolean
        Get
            Return glfEhUltimoNIvel
        End Get
        Set(ByVal Value As Boolean)
            glfEhUltimoNIvel = Value
        End Set
    End Property

    Public ReadOnly Property NaturezaPai() As Natureza
        Get
            Return glfNaturezaPai
        End Get
    End Property

    Public ReadOnly Property PossuiDescendentes() As Boolean
        Get
            Return glfFilhasPorCodigo.Count > 0
        End Get
    End Property

    Public Function Inicializar(ByVal parDataVigencia As Date) As Boolean

        Inicializar = True

    End Function

    ''' <summary>
    ''' Besides checking, this sets glfNumeroNivel and the trimmed-code cache. CalcularCodigoPai
    ''' depends on that.
    ''' </summary>
    Public Function NaturezaEhValida() As Boolean

        ' A code without any "." gives 0 here and is rejected. In that case glfNumeroNivel keeps
        ' its previous value.
        If Me.funTotalNivelNatureza <= 0 Then Exit Function
        If Not ObterNumeroNivel(glfNumeroNivel) Then Exit Function

        Return True

    End Function

    Private Function ObterNumeroNivel(ByRef parNumero As Integer) As Boolean

        Dim vPartes() As String

        vPartes = funRemoveZerosDaDireita(glfCodigoNatureza)

        ' UBound + 1 is the number of parts left, so a single part gives level 1.
        parNumero = VBLibrary.VB6ArrayMethods.UBound6(vPartes, 1) + 1

        glfCodigoNaturezaSemZerosNaDireita = Join(vPartes, ".")

        Return parNumero > 0

    End Function

    Public Function CalcularCodigoPai() As String

        Dim vPartes() As String

        ' The result is ignored. The call is made only so that glfNumeroNivel is current before it
        ' is used as an index below.
        Call NaturezaEhValida()

        ' Splits the full code, zero groups included, so every part keeps its width.
        vPartes = VBLibrary.VB6Methods.Split6(glfCodigoNatureza, ".", -1, CompareMethod.Binary)

        'limpa o último nível
        vPartes(glfNumeroNivel - 1) = Space(VBLibrary.VB6Methods.Len6(vPartes(glfNumeroNivel - 1)))
        'coloca zeros onde ficou o espaço criado antes, para redefinir nível
        vPartes(glfNumeroNivel - 1) = Replace(vPartes(glfNumeroNivel - 1), " ", "0")

        ' With glfNumeroNivel = 4, "1.1.1.2.00.00" becomes "1.1.1.0.00.00": the part at that level
        ' is zeroed at the same width.
        Return Join(vPartes, ".")

    End Function


    ''' <summary>
    ''' Returns the number of dots, not the number of parts: "1.2.3" gives 2.
    ''' </summary>
    Public Function funTotalNivelNatureza() As Short

        Return VBLibrary.VB6ArrayMethods.UBound6(VBLibrary.VB6Methods.Split6(glfCodigoNatureza, ".", -1, CompareMethod.Binary), 1)

    End Function

    ''' <summary>
    ''' The child's key is taken from its code at the moment it is added and is not updated if that
    ''' code changes later. If the child already has a parent, it keeps that parent but is still
    ''' added here.
    ''' </summary>
    Public Function funAdicionaFilha(ByVal parNatureza As Natureza) As Boolean

        parNatureza.funAlteraPaiQuandoAindaNaoTem(Me)

        glfFilhasPorCodigo.Add(parNatureza.CodigoNaturezaSemZerosNaDireita, parNatureza)

        Return True


    End Function

    ''' <summary>
    ''' Builds a new dictionary on each call, holding every ancestor keyed by trimmed code, without
    ''' this node itself. A root returns an empty dictionary. Two ancestors with the same trimmed
    ''' code make Add throw.
    ''' </summary>
    Public Function funCalcularTodosAscendentes() As VBLibrary.VB6Dictionary

        Dim vAscendentes As VBLibrary.VB6Dictionary

        If glfNaturezaPai Is Nothing Then
            vAscendentes = New VBLibrary.VB6Dictionary
        Else
            vAscendentes = glfNaturezaPai.funCalcularTodosAscendentes()
            vAscendentes.Add(glfNaturezaPai.CodigoNaturezaSemZerosNaDireita, glfNaturezaPai)
        End If

        Return vAscendentes

    End Function

    'Vinculos de objetos

    Public Function funAlteraPaiQuandoAindaNaoTem(ByVal parNatureza As Natureza) As Boolean


        ' The first parent assigned wins, and later calls leave it unchanged.
        If glfNaturezaPai Is Nothing Then glfNaturezaPai = parNatureza


        Return True


    End Function


End Class
