' Models one node of a dotted-code hierarchy of funding sources, keeping its code, description,
' validity dates and audit data, plus links to its parent and its children. Children are
' registered with funAdicionaFilha, which also sets their parent, so funCalcularTodosAscendentes
' can walk upward and PossuiDescendentes can check downward. A trimmed form of the code is cached,
' cleared when CodigoFonte changes and rebuilt on read; it serves as the dictionary key.
' ObterCodigoPai depends on FonteEhValida running first, because that call writes the level number
' it uses.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Class FonteDestinacao
    Private glfIdFonte As Integer       'IdFonte
    Private glfIdFonteNivel As Integer  'IdFonteNivel
    Private glfNumeroNivel As Integer 'NumeroNivel
    Private glfCodigoFonte As String = "" 'CodigoFonte
    Private glfCodigoFonteSemZerosNaDireita As String = ""   'Usado para pesquisa e comparação (igualdade), evita necessidade de configurar Option Compare para Text
    Private glfDataAlteracao As Date   'DataAlteracao
    Private glfDescricao As String = "" 'Descricao
    Private glfAtivada As String = "" 'Ativada
    Private glfTipo As String = "" 'Tipo
    Private glfFontePai As FonteDestinacao
    ''' <summary>
    ''' Declared without As, so under Option Strict Off this field is an Object and its Count and
    ''' Add calls are late-bound. Keys are each child's CodigoFonteSemZerosNaDireita.
    ''' </summary>
    Private glfFilhasPorCodigo = New Dictionary(Of String, FonteDestinacao)
    Private glfJaFoiGravada As Boolean
    Private glfBaseOrigem As Char
    Private glfDataAlterado As Date
    Private glfUsuario As String
    Private glfCodigoFontePadrao As String
    Private glfDescricaoPadrao As String
    Private glfIDPadrao As Long
    Private glfDataInicioVigencia As Date
    Private glfDataFinalVigencia As Date
    Private glfOrigem As enuOrigemFonteDestinacao

    Public Function Inicializar(parDataVigencia As Date) As Boolean

        Return True

    End Function

    Public Property DataInicioVigencia As Date
        Get
            Return glfDataInicioVigencia
        End Get
        Set(ByVal pValue As Date)
            glfDataInicioVigencia = pValue
        End Set
    End Property

    Public Property DataFinalVigencia As Date
        Get
            Return glfDataFinalVigencia
        End Get
        Set(ByVal pValue As Date)
            glfDataFinalVigencia = pValue
        End Set
    End Property


    Public Property IDPadrao As Integer
        Get
            Return glfIDPadrao
        End Get
        Set(ByVal pValue As Integer)
            glfIDPadrao = pValue
        End Set
    End Property

    Public Property CodigoFontePadrao() As String
        Get
            Return glfCodigoFontePadrao
        End Get
        Set(ByVal pValue As String)
            glfCodigoFontePadrao = pValue
        End Set
    End Property

    Public Property DescricaoPadrao() As String
        Get
            Return glfDescricaoPadrao
        End Get
        Set(ByVal pValue As String)
            glfDescricaoPadrao = pValue
        End Set
    End Property

    Public Property BaseOrigem() As Char
        Get
            Return glfBaseOrigem
        End Get
        Set(ByVal pValue As Char)
            glfBaseOrigem = pValue
        End Set
    End Property

    Public Property DataAlterado() As Date
        Get
            Return glfDataAlterado
        End Get
        Set(ByVal pValue As Date)
            glfDataAlterado = pValue
        End Set
    End Property

    Public Property Usuario() As String
        Get
            Return glfUsuario
        End Get
        Set(ByVal pValue As String)
            glfUsuario = pValue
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

    Public Property IdFonteNivel() As Integer
        Get
            Return glfIdFonteNivel
        End Get
        Set(ByVal Value As Integer)
            glfIdFonteNivel = Value
        End Set
    End Property

    Public Property idFonte() As Integer
        Get
            Return glfIdFonte
        End Get
        Set(ByVal Value As Integer)
            glfIdFonte = Value
        End Set
    End Property

    Public Property NumeroNivel As Integer
        Get
            Return glfNumeroNivel
        End Get
        Set(ByVal pValue As Integer)
            glfNumeroNivel = pValue
        End Set
    End Property

    ''' <summary>
    ''' Setting the code clears the cached trimmed form, so the next read of
    ''' CodigoFonteSemZerosNaDireita rebuilds it from the new value.
    ''' </summary>
    Public Property CodigoFonte() As String
        Get
            Return glfCodigoFonte
        End Get
        Set(ByVal Value As String)
            glfCodigoFonteSemZerosNaDireita = ""
            glfCodigoFonte = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazy cache: the value is computed only while the field is empty, so a trimmed result that is
    ''' itself empty is recomputed on every read.
    ''' </summary>
    Public ReadOnly Property CodigoFonteSemZerosNaDireita() As String
        Get
            If glfCodigoFonteSemZerosNaDireita = "" Then
                glfCodigoFonteSemZerosNaDireita = Join(funRemoveZerosDaDireita(glfCodigoFonte), ".")
            End If
            Return glfCodigoFonteSemZerosNaDireita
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

    Public Property DataAlteracao As Date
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

    Public ReadOnly Property PossuiDescendentes() As Boolean
        Get
            PossuiDescendentes = glfFilhasPorCodigo.Count > 0
        End Get
    End Property

    Public Property Origem As enuOrigemFonteDestinacao
        Get
            Return glfOrigem
        End Get
        Set(value As enuOrigemFonteDestinacao)
            glfOrigem = value
        End Set
    End Property

    ''' <summary>
    ''' Only when the code has at least one dot does AndAlso run ObterNumeroNivel, which writes
    ''' glfNumeroNivel through ByRef and refreshes the cache. A dotless code therefore leaves
    ''' glfNumeroNivel at its earlier value.
    ''' </summary>
    Public Function FonteEhValida() As Boolean
        Try
            FonteEhValida = funTotalNivelFonte() > 0 AndAlso ObterNumeroNivel(glfNumeroNivel)
        Catch erro As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' The level is the element count of the trimmed array, since UBound6 + 1 turns the last index
    ''' into a count.
    ''' </summary>
    Private Function ObterNumeroNivel(ByRef parNumero As Integer) As Boolean
        Try
            Dim novoArray As String()
            novoArray = funRemoveZerosDaDireita(glfCodigoFonte)
            parNumero = VB6ArrayMethods.UBound6(novoArray, 1) + 1
            glfCodigoFonteSemZerosNaDireita = Join(novoArray, ".")
            Return parNumero > 0
        Catch erro As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' FonteEhValida is called only for its side effect on glfNumeroNivel, and its result is
    ''' ignored. The segment at that level is then overwritten with zeros of the same width, so with
    ''' level 2, "1.02.00" becomes "1.00.00".
    ''' </summary>
    Public Function ObterCodigoPai() As String
        Try
            Call FonteEhValida()
            Dim codigoFonteZerado As String()
            codigoFonteZerado = VB6Methods.Split6(glfCodigoFonte, ".", -1, CompareMethod.Binary)
            ' Space keeps the original segment length, so the Replace below yields as many "0"
            ' characters as the segment had.
            codigoFonteZerado(glfNumeroNivel - 1) = Space(VB6Methods.Len6(codigoFonteZerado(glfNumeroNivel - 1)))
            codigoFonteZerado(glfNumeroNivel - 1) = Replace(codigoFonteZerado(glfNumeroNivel - 1), " ", "0")
            ObterCodigoPai = Join(codigoFonteZerado, ".")
        Catch erro As Exception
            VB6Methods.MsgBox6("Error " & Err.Number & " (" & Err.Description & ") in procedure ObterCodigoPai of Módulo de classe Natureza", MsgBoxStyle.OkOnly, Nothing)
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Returns the last index of the split, which is one less than the number of segments:
    ''' "1.02.00" gives 2, and a code with no dot gives 0.
    ''' </summary>
    Public Function funTotalNivelFonte() As Short
        Return VB6ArrayMethods.UBound6(VB6Methods.Split6(glfCodigoFonte, ".", -1, CompareMethod.Binary), 1)
    End Function

    ''' <summary>
    ''' The child's parent is set before the Add. On a duplicate key, Dictionary.Add throws and the
    ''' error is re-raised, but the child still keeps this node as its parent.
    ''' </summary>
    Public Function funAdicionaFilha(parFonte As FonteDestinacao) As Boolean
        Try
            parFonte.funAlteraPaiQuandoAindaNaoTem(Me)
            glfFilhasPorCodigo.Add(parFonte.CodigoFonteSemZerosNaDireita, parFonte)
            Return True
        Catch erro As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Recurses up through glfFontePai. A root returns an empty dictionary, and each level adds its
    ''' own parent after the ancestors above it. The chain must end at a node without a parent for
    ''' the recursion to stop.
    ''' </summary>
    Public Function funCalcularTodosAscendentes() As VB6Dictionary
        Dim objVB6Dic As VB6Dictionary
        Try
            If (glfFontePai Is Nothing) Then
                objVB6Dic = New VB6Dictionary
            Else
                objVB6Dic = glfFontePai.funCalcularTodosAscendentes()
                objVB6Dic.Add(glfFontePai.CodigoFonteSemZerosNaDireita, glfFontePai)
            End If
            funCalcularTodosAscendentes = objVB6Dic
        Catch erro As Exception
            objVB6Dic = New VB6Dictionary
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' First assignment wins: a node that already has a parent keeps it, and the call still returns
    ''' True.
    ''' </summary>
    Public Function funAlteraPaiQuandoAindaNaoTem(parFonte As FonteDestinacao) As Boolean
        Try
            If glfFontePai Is Nothing Then
                glfFontePai = parFonte
            End If
            Return True
        Catch erro As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows the full code, not the trimmed one, followed by the description, for example "1.02.00
    ''' - Description".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return CodigoFonte & " - " & Descricao
    End Function

End Class
