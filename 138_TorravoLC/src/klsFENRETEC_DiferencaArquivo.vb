''' <summary>
''' Records one field difference: its position, subject, table, field name, and the original and
''' changed values, all set by the single constructor. clsFENRETEC_ListaDiferencaArquivo is a plain
''' list that collects these entries.
''' </summary>
Public Class clsFENRETEC_DiferencaArquivo

#Region "Propriedades"

    ''' <summary>
    ''' Int16 limits the position to the range −32768 to 32767.
    ''' </summary>
    Private _Ordem As Int16

    Public Property Ordem() As Int16
        Get
            Return Me._Ordem
        End Get
        Set(value As Int16)
            Me._Ordem = value
        End Set
    End Property

    Private _Assunto As clsESfingeEnumerator.enuAssuntoTCE

    Public Property Assunto() As clsESfingeEnumerator.enuAssuntoTCE
        Get
            Return Me._Assunto
        End Get
        Set(value As clsESfingeEnumerator.enuAssuntoTCE)
            Me._Assunto = value
        End Set
    End Property

    Private _Tabela As clsESfingeEnumerator.enuTabelaTCE

    Public Property Tabela() As clsESfingeEnumerator.enuTabelaTCE
        Get
            Return Me._Tabela
        End Get
        Set(value As clsESfingeEnumerator.enuTabelaTCE)
            Me._Tabela = value
        End Set
    End Property

    Private _Campo As String

    Public Property Campo() As String
        Get
            Return Me._Campo
        End Get
        Set(value As String)
            Me._Campo = value
        End Set
    End Property

    ''' <summary>
    ''' Declared as Object so that fields of any type fit. Value types such as Integer or Date are
    ''' stored boxed.
    ''' </summary>
    Private _ValorOriginal As Object

    Public Property ValorOriginal() As Object
        Get
            Return Me._ValorOriginal
        End Get
        Set(value As Object)
            Me._ValorOriginal = value
        End Set
    End Property

    Private _ValorAlterado As Object

    Public Property ValorAlterado() As Object
        Get
            Return Me._ValorAlterado
        End Get
        Set(value As Object)
            Me._ValorAlterado = value
        End Set
    End Property

#End Region

#Region "Construtor"

    ''' <summary>
    ''' The parameter arquivo fills Tabela, and every value goes through its property setter.
    ''' Because this constructor takes parameters, there is no parameterless one, so all six values
    ''' must be supplied at creation.
    ''' </summary>
    Public Sub New(ordem As Int16, assunto As clsESfingeEnumerator.enuAssuntoTCE, arquivo As clsESfingeEnumerator.enuTabelaTCE, campo As String, valorOriginal As Object, valorAlterado As Object)

        Me.Ordem = ordem
        Me.Assunto = assunto
        Me.Tabela = arquivo
        Me.Campo = campo
        Me.ValorOriginal = valorOriginal
        Me.ValorAlterado = valorAlterado

    End Sub

#End Region

End Class

Public Class clsFENRETEC_ListaDiferencaArquivo
    Inherits List(Of clsFENRETEC_DiferencaArquivo)

#Region "Construtor"

    ''' <summary>
    ''' Starts empty. Entries are added through the inherited List methods.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

#End Region

End Class
