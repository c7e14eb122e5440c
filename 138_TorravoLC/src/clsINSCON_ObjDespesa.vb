' Holds one expense record keyed by management unit, expense code, application code and funding
' source, with an optional year, plus an organ object, descriptions, quantity and value. The full
' constructor builds its own organ from a reduced code and the year, and Clone goes back through
' that constructor. The Equals overloads compare only key fields; descriptions, quantity and value
' never take part.
Option Strict On
Option Explicit On

Imports [AS].Comum
Public Class clsINSCON_ObjDespesa


#Region " Propriedades Privadas "

    Private glfAno As Short = 0
    Private glfCodigoDespesa As Integer = 0
    Private glfCodigoUnidadeGestora As Short = 0
    ''' <summary>
    ''' Unlike the other strings, this has no initializer and no constructor parameter, so it stays
    ''' Nothing until the property is set.
    ''' </summary>
    Private glfDescricaoUnidadeGestora As String
    ''' <summary>
    ''' After the default constructor this is Nothing, and Clone reads CodigoReduzido from it, so
    ''' Orgao must be set before cloning.
    ''' </summary>
    Private glfOrgao As clsINSCON_ObjOrgao
    Private glfDescricaoDespesa As String = String.Empty
    Private glfCodigoAplicacao As Integer = 0
    Private glfNomeAplicacao As String = String.Empty
    Private glfCodigoFonteRecurso As Integer = 0
    Private glfDescricaoFonteRecurso As String = String.Empty
    Private glfQuantidade As Decimal = Decimal.Zero
    Private glfValor As Decimal = Decimal.Zero

#End Region

#Region "New() "

    ''' <summary>
    ''' Construtor padrão
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' The year is stored twice, once here and once in the new organ, and the unit description
    ''' cannot be passed in.
    ''' </summary>
    Public Sub New(ByVal pAno As Short, ByVal pCodigoDespesa As Integer, ByVal pCodigoUnidadeGestora As Short, ByVal pCodigoOrgaoReduzido As Integer, ByVal pDescricaoDespesa As String, ByVal pCodigoAplicacao As Integer, ByVal pNomeAplicacao As String, ByVal pCodigoFonteRecurso As Integer,
                   ByVal pDescricaoFonteRecurso As String, ByVal pQuantidade As Decimal, ByVal pValor As Decimal)
        glfAno = pAno
        glfCodigoDespesa = pCodigoDespesa
        glfCodigoUnidadeGestora = pCodigoUnidadeGestora
        ' Each instance gets its own organ carrying only the reduced code and the year. Any other
        ' organ data a caller held is not kept.
        glfOrgao = New clsINSCON_ObjOrgao
        glfOrgao.CodigoReduzido = pCodigoOrgaoReduzido
        glfOrgao.Ano = pAno
        glfDescricaoDespesa = pDescricaoDespesa
        glfCodigoAplicacao = pCodigoAplicacao
        glfNomeAplicacao = pNomeAplicacao
        glfCodigoFonteRecurso = pCodigoFonteRecurso
        glfDescricaoFonteRecurso = pDescricaoFonteRecurso
        glfQuantidade = pQuantidade
        glfValor = pValor
    End Sub

#End Region

#Region " Propriedades Públicas "
    Public Property Ano As Short
        Get
            Return glfAno
        End Get
        Set(value As Short)
            glfAno = value
        End Set
    End Property

    Public Property CodigoDespesa() As Integer
        Get
            'Retorno da informação
            Return glfCodigoDespesa
        End Get
        Set(ByVal value As Integer)
            glfCodigoDespesa = value
        End Set
    End Property

    ''' <summary>
    ''' Código da Unidade Gestora
    ''' </summary>
    Public Property CodigoUnidadeGestora() As Short
        Get
            'Retorno da informação
            Return glfCodigoUnidadeGestora
        End Get
        Set(ByVal value As Short)
            glfCodigoUnidadeGestora = value
        End Set
    End Property

    Public Property DescricaoUnidadeGestora As String
        Get
            Return glfDescricaoUnidadeGestora
        End Get
        Set(value As String)
            glfDescricaoUnidadeGestora = value
        End Set
    End Property

    Public Property Orgao() As clsINSCON_ObjOrgao
        Get
            Return glfOrgao
        End Get
        Set(ByVal value As clsINSCON_ObjOrgao)
            glfOrgao = value
        End Set
    End Property

    ''' <summary>
    ''' Descricao da Despesa.
    ''' </summary>
    Public Property DescricaoDespesa() As String
        Get
            'Retorno da informação
            Return glfDescricaoDespesa
        End Get
        Set(ByVal value As String)
            glfDescricaoDespesa = value
        End Set
    End Property


    ''' <summary>
    ''' Codigo da Aplicacao.
    ''' </summary>
    Public Property CodigoAplicacao() As Integer
        Get
            'Retorno da informação
            Return glfCodigoAplicacao
        End Get
        Set(ByVal value As Integer)
            glfCodigoAplicacao = value
        End Set
    End Property

    ''' <summary>
    ''' Nome da Aplicacao.
    ''' </summary>
    Public ReadOnly Property NomeAplicacao() As String
        Get
            'Retorno da informação
            Return glfNomeAplicacao
        End Get
    End Property

    ''' <summary>
    ''' Codigo da FonteRecurso.
    ''' </summary>
    Public Property CodigoFonteRecurso() As Integer
        Get
            'Retorno da informação
            Return glfCodigoFonteRecurso
        End Get
        Set(ByVal value As Integer)
            glfCodigoFonteRecurso = value
        End Set
    End Property

    ''' <summary>
    ''' Nome da FonteRecurso.
    ''' </summary>
    Public ReadOnly Property DescricaoFonteRecurso() As String
        Get
            'Retorno da informação
            Return glfDescricaoFonteRecurso
        End Get
    End Property

    Public Property Quantidade() As Decimal
        Get
            'Retorno da informação
            Return glfQuantidade
        End Get
        Set(ByVal value As Decimal)
            glfQuantidade = value
        End Set
    End Property

    Public Property Valor() As Decimal
        Get
            'Retorno da informação
            Return glfValor
        End Get
        Set(ByVal value As Decimal)
            glfValor = value
        End Set
    End Property

#End Region

#Region "Métodos"

    ''' <summary>
    ''' This overload ignores the year. Two records that match in unit 1, expense 10, source 100 and
    ''' application 5 but differ in year are equal here, and unequal in the overload below.
    ''' </summary>
    Public Function Equals(ByVal pCodigoUnidadeGestora As Short, ByVal pCodigoDespesa As Integer,
                            ByVal pCodigoFonte As Integer, ByVal pCodigoAplicacao As Integer) As Boolean
        Return glfCodigoUnidadeGestora = pCodigoUnidadeGestora And
                glfCodigoDespesa = pCodigoDespesa And
                glfCodigoAplicacao = pCodigoAplicacao And
                glfCodigoFonteRecurso = pCodigoFonte
    End Function

    ''' <summary>
    ''' Same comparison as above, but the year must also match.
    ''' </summary>
    Public Function Equals(ByVal pAno As Short, ByVal pCodigoUnidadeGestora As Short, ByVal pCodigoDespesa As Integer,
                           ByVal pCodigoFonte As Integer, ByVal pCodigoAplicacao As Integer) As Boolean
        Return glfAno = pAno And
                glfCodigoUnidadeGestora = pCodigoUnidadeGestora And
                glfCodigoDespesa = pCodigoDespesa And
                glfCodigoAplicacao = pCodigoAplicacao And
                glfCodigoFonteRecurso = pCodigoFonte
    End Function

    ''' <summary>
    ''' Compares the same four fields as the first overload, and throws if obj is Nothing.
    ''' Object.Equals is not overridden, so collections that use the default comparer still compare
    ''' by reference.
    ''' </summary>
    Public Function Equals(ByVal obj As clsINSCON_ObjDespesa) As Boolean
        Return glfCodigoUnidadeGestora = obj.CodigoUnidadeGestora And
                glfCodigoDespesa = obj.CodigoDespesa And
                glfCodigoFonteRecurso = obj.CodigoFonteRecurso And
                glfCodigoAplicacao = obj.CodigoAplicacao
    End Function

    Public Overrides Function ToString() As String
        ' D4 pads the unit code to four digits, so 12 becomes 0012. The three parts are joined
        ' with vbNewLine, and the last line is empty when no description was given.
        Return String.Format("Unidade Gestora: {0}", Me.glfCodigoUnidadeGestora.ToString("D4")) + vbNewLine +
               String.Format("Código da Despesa: {0}", Me.glfCodigoDespesa) + vbNewLine +
               String.Format("{0}", Me.glfDescricaoDespesa)
    End Function

    Public Function Clone() As clsINSCON_ObjDespesa
        ' The copy gets a new organ with only the reduced code and year, and its
        ' DescricaoUnidadeGestora is Nothing, because the constructor has no parameter for it.
        Return New clsINSCON_ObjDespesa(Me.glfAno, Me.glfCodigoDespesa, Me.glfCodigoUnidadeGestora, Me.glfOrgao.CodigoReduzido, Me.glfDescricaoDespesa, Me.glfCodigoAplicacao, Me.glfNomeAplicacao, Me.glfCodigoFonteRecurso, Me.glfDescricaoFonteRecurso, Me.glfQuantidade, Me.glfValor)
    End Function

#End Region

End Class
