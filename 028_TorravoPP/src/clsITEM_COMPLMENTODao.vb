Imports [AS].Comum

''' <summary>
''' Entity do objeto ITEM_COMPLEMENTO
''' </summary>
Public Class clsITEM_COMPLMENTODao
    Inherits clsBaseDAO

    Private _ID_ITEM As Integer
    Private _FL_COVID As Boolean


    ''' <summary>
    ''' Construtor padrao
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Construntor sobrecarga
    ''' </summary>
    Public Sub New(idItem As Integer, flCovid As Boolean)
        MyBase.New()
        ' Loads any stored row for the item first, then overwrites both fields with the given
        ' values.
        Me.InicializaObjetoFromSql("WHERE ID_ITEM = " & idItem)
        Me.ID_ITEM = idItem
        Me.FL_COVID = flCovid
    End Sub

    ''' <summary>
    ''' Construtor temporário para conversão, sobrecarga
    ''' </summary>
    Public Sub New(idItem As Integer, flCovid As Boolean, conversao As Boolean)
        ' Skips the database lookup and only sets the two fields in memory.
        MyBase.New()
        Me.ID_ITEM = idItem
        Me.FL_COVID = flCovid
    End Sub

    ''' <summary>
    ''' Construtor sobrecarga de pesquisa
    ''' </summary>
    Public Sub New(idItem As Integer)
        MyBase.New()
        Me.InicializaObjetoFromSql("WHERE ID_ITEM = " & idItem)
    End Sub

    ''' <summary>
    ''' Nome da tabela
    ''' </summary>
    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "ITEM_COMPLEMENTO"
        End Get
    End Property


    ''' <summary>
    ''' ID Item
    ''' </summary>
    <AttributeCampoGravaExclui()> _
    <AttributeCampoLog(True, True)> _
    Public Property ID_ITEM() As Integer
        Get
            Return Me._ID_ITEM
        End Get
        Set(ByVal Value As Integer)
            Me._ID_ITEM = Value
        End Set
    End Property

    ''' <summary>
    ''' Flag COVID
    ''' </summary>
    <AttributeCampoGravaExclui()> _
    <AttributeCampoLog(True, True)> _
    Public Property FL_COVID() As Boolean
        Get
            Return Me._FL_COVID
        End Get
        Set(ByVal Value As Boolean)
            Me._FL_COVID = Value
        End Set
    End Property

End Class
