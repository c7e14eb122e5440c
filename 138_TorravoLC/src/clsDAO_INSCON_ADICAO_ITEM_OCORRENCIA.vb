' Holds one row of INSCON_ADICAO_ITEM_OCORRENCIA on top of clsBaseDAO, linking an addition item to
' an item-occurrence record and storing the item's brand text alongside the two ids.
Imports [AS].Comum

''' <summary>
''' objeto de persistência que representa a tabela INSCON_ADICAO_ITEM_OCORRENCIA
''' </summary>
''' <remarks></remarks>
Public Class clsDAO_INSCON_ADICAO_ITEM_OCORRENCIA
    Inherits Global.[AS].Comum.clsBaseDAO

    Private _ID_INSCON_ADICAO_ITEM As Int32
    Private _ID_INSCON_ITEM_OCORRENCIA As Int32
    ''' <summary>
    ''' Free text with no length or null check here; Nothing is stored as given.
    ''' </summary>
    Private _MARCA_ITEM As String

    <Global.[AS].Comum.AttributeCampoGravaExclui()> _
    <Global.[AS].Comum.AttributeHash()> _
    Public Property ID_INSCON_ADICAO_ITEM() As Int32
        Get
            Return Me._ID_INSCON_ADICAO_ITEM
        End Get
        Set(value As Int32)
            Me._ID_INSCON_ADICAO_ITEM = value
        End Set
    End Property

    <Global.[AS].Comum.AttributeCampoGravaExclui()> _
    <Global.[AS].Comum.AttributeHash()> _
    Public Property ID_INSCON_ITEM_OCORRENCIA() As Int32
        Get
            Return Me._ID_INSCON_ITEM_OCORRENCIA
        End Get
        Set(value As Int32)
            Me._ID_INSCON_ITEM_OCORRENCIA = value
        End Set
    End Property

    ''' <summary>
    ''' Carries the same two attributes as the id columns, so the brand is treated like the link ids
    ''' by whatever reads those attributes.
    ''' </summary>
    <Global.[AS].Comum.AttributeCampoGravaExclui()> _
    <Global.[AS].Comum.AttributeHash()> _
    Public Property MARCA_ITEM() As String
        Get
            Return Me._MARCA_ITEM
        End Get
        Set(value As String)
            Me._MARCA_ITEM = value
        End Set
    End Property

    ''' <summary>
    ''' Gives the base class the table this row belongs to.
    ''' </summary>
    Public Overloads Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "INSCON_ADICAO_ITEM_OCORRENCIA"
        End Get
    End Property

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Fills all three columns in memory only; no query runs and glfID keeps its default.
    ''' </summary>
    Public Sub New(pID_INSCON_ADICAO_ITEM As Int32, pID_INSCON_ITEM_OCORRENCIA As Int32, pMARCA_ITEM As String)
        Me._ID_INSCON_ADICAO_ITEM = pID_INSCON_ADICAO_ITEM
        Me._ID_INSCON_ITEM_OCORRENCIA = pID_INSCON_ITEM_OCORRENCIA
        Me._MARCA_ITEM = pMARCA_ITEM
    End Sub
End Class
