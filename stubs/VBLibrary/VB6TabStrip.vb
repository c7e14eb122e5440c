' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>VB6 TabStrip over a TabControl: Tabs is VB6's 1-based collection of the tabs (the
''' pages), each with its Caption and Selected; Click is raised when another tab is chosen (by the
''' user or by code, not while the designer builds it). The controls a tab governs stay on the
''' form, as in VB6.</summary>
Public Class VB6TabStrip
    Inherits TabControl
    Implements ISupportInitialize

    Private _iniciando As Boolean

    Public Shadows Event Click()

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        _iniciando = True
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        _iniciando = False
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Tabs As VB6Tabs
        Get
            Return New VB6Tabs(Me)
        End Get
    End Property

    Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
        MyBase.OnSelectedIndexChanged(e)
        If Not _iniciando Then RaiseEvent Click()
    End Sub
End Class

''' <summary>The tabs of a VB6TabStrip, from 1.</summary>
Public Class VB6Tabs
    Implements IEnumerable

    Private ReadOnly _faixa As VB6TabStrip

    Friend Sub New(ByVal faixa As VB6TabStrip)
        _faixa = faixa
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Object) As VB6Tab
        Get
            Return New VB6Tab(_faixa, _faixa.TabPages(CInt(Index) - 1))
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return _faixa.TabPages.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _faixa.TabPages.Cast(Of TabPage)().Select(Function(p) New VB6Tab(_faixa, p)).GetEnumerator()
    End Function
End Class

''' <summary>One tab of a VB6TabStrip: its Caption, and Selected (setting it chooses the tab).</summary>
Public Class VB6Tab
    Private ReadOnly _faixa As VB6TabStrip
    Private ReadOnly _pagina As TabPage

    Friend Sub New(ByVal faixa As VB6TabStrip, ByVal pagina As TabPage)
        _faixa = faixa
        _pagina = pagina
    End Sub

    Public Property Caption As String
        Get
            Return _pagina.Text
        End Get
        Set(value As String)
            _pagina.Text = value
        End Set
    End Property

    Public Property Selected As Boolean
        Get
            Return _faixa.SelectedTab Is _pagina
        End Get
        Set(value As Boolean)
            If value Then _faixa.SelectedTab = _pagina
        End Set
    End Property
End Class
