' Holds one row of INSCON_ADICAO_ITEM_DESP_OCORRE, a pair of ids that link an addition item to an
' expense-occurrence record, on top of clsBaseDAO.
Imports [AS].Comum

''' <summary>
''' objeto de persistência que representa a tabela INSCON_ADICAO_ITEM_DESP_OCORRE
''' </summary>
''' <remarks></remarks>
Public Class clsDAO_INSCON_ADICAO_ITEM_DESP_OCORRE
    Inherits Global.[AS].Comum.clsBaseDAO

    ''' <summary>
    ''' Both ids are plain integers; this class does not check that they point to existing rows.
    ''' </summary>
    Private _ID_INSCON_ADICAO_ITEM As Int32
    Private _ID_INSCON_ITEM_DESPESA_OCORRE As Int32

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
    Public Property ID_INSCON_ITEM_DESPESA_OCORRE() As Int32
        Get
            Return Me._ID_INSCON_ITEM_DESPESA_OCORRE
        End Get
        Set(value As Int32)
            Me._ID_INSCON_ITEM_DESPESA_OCORRE = value
        End Set
    End Property

    ''' <summary>
    ''' Gives the base class the table this pair is stored in.
    ''' </summary>
    Public Overloads Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "INSCON_ADICAO_ITEM_DESP_OCORRE"
        End Get
    End Property

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Only sets the two link ids and does not touch the database; glfID stays at its default.
    ''' </summary>
    Public Sub New(pID_INSCON_ADICAO_ITEM As Int32, pID_INSCON_ITEM_DESPESA_OCORRE As Int32)
        Me._ID_INSCON_ADICAO_ITEM = pID_INSCON_ADICAO_ITEM
        Me._ID_INSCON_ITEM_DESPESA_OCORRE = pID_INSCON_ITEM_DESPESA_OCORRE
    End Sub
End Class
