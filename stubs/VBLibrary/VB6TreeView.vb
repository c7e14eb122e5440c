' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>VB6 TreeView over the Windows Forms one: Nodes is VB6's flat collection of every node
''' (1-based, in the order added, by index or key); NodeClick, NodeCheck, Expand and Collapse hand
''' over the node; Style, LineStyle, LabelEdit and SingleSel as in VB6.</summary>
Public Class VB6TreeView
    Inherits TreeView

    Private ReadOnly _nodes As VB6Nodes
    Private _style As MSComctlLib.TreeStyleConstants = MSComctlLib.TreeStyleConstants.tvwTreelinesPlusMinusPictureText
    Private _singleSel As Boolean

    ''' <summary>A node chosen by the user (click, or the keyboard).</summary>
    Public Event NodeClick(ByVal Node As VB6Node)
    ''' <summary>A node's check box changed by the user.</summary>
    Public Event NodeCheck(ByVal Node As VB6Node)
    Public Event Expand(ByVal Node As VB6Node)
    Public Event Collapse(ByVal Node As VB6Node)

    Public Sub New()
        _nodes = New VB6Nodes(Me)
    End Sub

    ''' <summary>The roots, as Windows Forms keeps them.</summary>
    Friend ReadOnly Property Raizes As TreeNodeCollection
        Get
            Return MyBase.Nodes
        End Get
    End Property

    ''' <summary>Every node of the tree (not only the roots), as VB6 keeps them.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows ReadOnly Property Nodes As VB6Nodes
        Get
            Return _nodes
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SelectedItem As VB6Node
        Get
            Return TryCast(SelectedNode, VB6Node)
        End Get
        Set(value As VB6Node)
            SelectedNode = value
        End Set
    End Property

    ''' <summary>What each node shows: lines (4 and up), plus/minus buttons (2, 3, 6, 7).</summary>
    Public Property Style As MSComctlLib.TreeStyleConstants
        Get
            Return _style
        End Get
        Set(value As MSComctlLib.TreeStyleConstants)
            _style = value
            ShowLines = value >= 4
            ShowPlusMinus = {2, 3, 6, 7}.Contains(CInt(value))
        End Set
    End Property

    Public Property LineStyle As MSComctlLib.TreeLineStyleConstants
        Get
            Return If(ShowRootLines, MSComctlLib.TreeLineStyleConstants.tvwRootLines, MSComctlLib.TreeLineStyleConstants.tvwTreeLines)
        End Get
        Set(value As MSComctlLib.TreeLineStyleConstants)
            ShowRootLines = value = MSComctlLib.TreeLineStyleConstants.tvwRootLines
        End Set
    End Property

    Public Shadows Property LabelEdit As MSComctlLib.LabelEditConstants
        Get
            Return If(MyBase.LabelEdit, MSComctlLib.LabelEditConstants.tvwAutomatic, MSComctlLib.LabelEditConstants.tvwManual)
        End Get
        Set(value As MSComctlLib.LabelEditConstants)
            MyBase.LabelEdit = value = MSComctlLib.LabelEditConstants.tvwAutomatic
        End Set
    End Property

    ''' <summary>The indent of each level (pixels).</summary>
    Public Property Indentation As Single
        Get
            Return Indent
        End Get
        Set(value As Single)
            Indent = CInt(value)
        End Set
    End Property

    ''' <summary>With True, choosing a node expands it and collapses the one chosen before.</summary>
    Public Property SingleSel As Boolean
        Get
            Return _singleSel
        End Get
        Set(value As Boolean)
            _singleSel = value
        End Set
    End Property

    Protected Overrides Sub OnBeforeSelect(e As TreeViewCancelEventArgs)
        If _singleSel AndAlso SelectedNode IsNot Nothing AndAlso e.Node IsNot Nothing AndAlso Not e.Node.FullPath.StartsWith(SelectedNode.FullPath & PathSeparator) Then SelectedNode.Collapse()
        MyBase.OnBeforeSelect(e)
    End Sub

    Protected Overrides Sub OnAfterSelect(e As TreeViewEventArgs)
        MyBase.OnAfterSelect(e)
        If _singleSel AndAlso e.Node IsNot Nothing Then e.Node.Expand()
        If e.Action = TreeViewAction.ByKeyboard Then RaiseEvent NodeClick(TryCast(e.Node, VB6Node))
    End Sub

    Protected Overrides Sub OnNodeMouseClick(e As TreeNodeMouseClickEventArgs)
        MyBase.OnNodeMouseClick(e)
        If e.Button = MouseButtons.Left AndAlso (e.X >= e.Node.Bounds.Left OrElse Not ShowPlusMinus) Then
            SelectedNode = e.Node
            RaiseEvent NodeClick(TryCast(e.Node, VB6Node))
        End If
    End Sub

    Protected Overrides Sub OnAfterCheck(e As TreeViewEventArgs)
        MyBase.OnAfterCheck(e)
        If e.Action <> TreeViewAction.Unknown Then RaiseEvent NodeCheck(TryCast(e.Node, VB6Node))
    End Sub

    Protected Overrides Sub OnAfterExpand(e As TreeViewEventArgs)
        MyBase.OnAfterExpand(e)
        RaiseEvent Expand(TryCast(e.Node, VB6Node))
    End Sub

    Protected Overrides Sub OnAfterCollapse(e As TreeViewEventArgs)
        MyBase.OnAfterCollapse(e)
        RaiseEvent Collapse(TryCast(e.Node, VB6Node))
    End Sub
End Class

''' <summary>VB6's Nodes of a tree: all its nodes, 1-based in the order added, by index or key.</summary>
Public Class VB6Nodes
    Implements IEnumerable

    Private ReadOnly _arvore As VB6TreeView
    Private ReadOnly _lista As New List(Of VB6Node)

    Friend Sub New(ByVal arvore As VB6TreeView)
        _arvore = arvore
    End Sub

    ''' <summary>Adds a node: at the roots' end with no Relative, else by Relationship to it
    ''' (0 first, 1 last, 2 next, 3 previous, 4 child); Relative is a node, its key or its index.
    ''' Image and SelectedImage are the ImageList's 1-based index or key. A key already used is an error.</summary>
    Public Function Add(Optional ByVal Relative As Object = Nothing, Optional ByVal Relationship As Object = Nothing, Optional ByVal Key As Object = Nothing,
                        Optional ByVal Text As Object = Nothing, Optional ByVal Image As Object = Nothing, Optional ByVal SelectedImage As Object = Nothing) As VB6Node
        Dim chave = If(Key Is Nothing, "", CStr(Key))
        If chave <> "" AndAlso _lista.Exists(Function(n) n.Key = chave) Then Throw New ArgumentException("Key is not unique in collection: " & chave)
        Dim no As New VB6Node() With {.Key = chave, .Text = If(Text Is Nothing, "", CStr(Text))}
        DefineImagem(Image, Sub(i) no.ImageIndex = i, Sub(k) no.ImageKey = k)
        DefineImagem(If(SelectedImage, Image), Sub(i) no.SelectedImageIndex = i, Sub(k) no.SelectedImageKey = k)
        Dim parente = If(Relative Is Nothing OrElse TypeOf Relative Is String AndAlso CStr(Relative) = "", Nothing, Item(Relative))
        Dim relacao = If(Relationship Is Nothing, 1, CInt(Relationship))
        If parente Is Nothing Then
            _arvore.Raizes.Add(no)
        ElseIf relacao = 4 Then
            parente.Nodes.Add(no)
        Else
            Dim irmaos = If(parente.Parent Is Nothing, _arvore.Raizes, parente.Parent.Nodes)
            Select Case relacao
                Case 0 : irmaos.Insert(0, no)
                Case 2 : irmaos.Insert(parente.Index_ + 1, no)
                Case 3 : irmaos.Insert(parente.Index_, no)
                Case Else : irmaos.Add(no)
            End Select
        End If
        _lista.Add(no)
        Return no
    End Function

    Private Sub DefineImagem(ByVal imagem As Object, ByVal porIndice As Action(Of Integer), ByVal porChave As Action(Of String))
        If imagem Is Nothing Then Exit Sub
        If TypeOf imagem Is String Then
            porChave(CStr(imagem))
        ElseIf CInt(imagem) > 0 Then
            porIndice(CInt(imagem) - 1)
        End If
    End Sub

    ''' <summary>The node at the 1-based index, or of the key.</summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As VB6Node
        Get
            If TypeOf Index Is VB6Node Then Return CType(Index, VB6Node)
            If TypeOf Index Is String Then
                Dim no = _lista.Find(Function(n) n.Key = CStr(Index))
                If no Is Nothing Then Throw New ArgumentException("Element not found: " & CStr(Index))
                Return no
            End If
            Return _lista(CInt(Index) - 1)
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return _lista.Count
        End Get
    End Property

    Public Sub Clear()
        _arvore.Raizes.Clear()
        _lista.Clear()
    End Sub

    Friend Function IndiceDe(ByVal no As VB6Node) As Integer
        Return _lista.IndexOf(no) + 1
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _lista.GetEnumerator()
    End Function
End Class

''' <summary>A node of a VB6 tree: its key, 1-based Index in the tree's Nodes, parent, first child,
''' number of children, siblings; Expanded, Selected and Bold as properties.</summary>
Public Class VB6Node
    Inherits TreeNode

    Public Property Key As String
        Get
            Return Name
        End Get
        Set(value As String)
            Name = value
        End Set
    End Property

    Public Shadows ReadOnly Property Index As Integer
        Get
            Dim arvore = TryCast(TreeView, VB6TreeView)
            Return If(arvore Is Nothing, 0, arvore.Nodes.IndiceDe(Me))
        End Get
    End Property

    ''' <summary>The position among its siblings (0-based, as Windows Forms counts).</summary>
    Friend ReadOnly Property Index_ As Integer
        Get
            Return MyBase.Index
        End Get
    End Property

    Public Shadows ReadOnly Property Parent As VB6Node
        Get
            Return TryCast(MyBase.Parent, VB6Node)
        End Get
    End Property

    ''' <summary>The first child (Nothing when it has none).</summary>
    Public ReadOnly Property Child As VB6Node
        Get
            Return TryCast(FirstNode, VB6Node)
        End Get
    End Property

    Public ReadOnly Property Children As Integer
        Get
            Return Nodes.Count
        End Get
    End Property

    Public ReadOnly Property [Next] As VB6Node
        Get
            Return TryCast(NextNode, VB6Node)
        End Get
    End Property

    Public ReadOnly Property FirstSibling As VB6Node
        Get
            Return TryCast(If(MyBase.Parent Is Nothing, If(TreeView Is Nothing, Me, TreeView.Nodes(0)), MyBase.Parent.FirstNode), VB6Node)
        End Get
    End Property

    Public ReadOnly Property LastSibling As VB6Node
        Get
            Return TryCast(If(MyBase.Parent Is Nothing, If(TreeView Is Nothing, Me, TreeView.Nodes(TreeView.Nodes.Count - 1)), MyBase.Parent.LastNode), VB6Node)
        End Get
    End Property

    Public Property Expanded As Boolean
        Get
            Return IsExpanded
        End Get
        Set(value As Boolean)
            If value Then Expand() Else Collapse(True)
        End Set
    End Property

    Public Property Selected As Boolean
        Get
            Return IsSelected
        End Get
        Set(value As Boolean)
            If TreeView Is Nothing Then Exit Property
            If value Then
                TreeView.SelectedNode = Me
            ElseIf IsSelected Then
                TreeView.SelectedNode = Nothing
            End If
        End Set
    End Property

    Public Property Bold As Boolean
        Get
            Return NodeFont IsNot Nothing AndAlso NodeFont.Bold
        End Get
        Set(value As Boolean)
            Dim fonte = If(NodeFont, If(TreeView Is Nothing, Control.DefaultFont, TreeView.Font))
            NodeFont = New Font(fonte, If(value, fonte.Style Or FontStyle.Bold, fonte.Style And Not FontStyle.Bold))
        End Set
    End Property

    ''' <summary>With True, the children are put in the order of their text.</summary>
    Public Property Sorted As Boolean
        Get
            Return _ordenado
        End Get
        Set(value As Boolean)
            _ordenado = value
            If Not value Then Exit Property
            Dim filhos = Nodes.Cast(Of TreeNode)().OrderBy(Function(n) n.Text, StringComparer.CurrentCulture).ToArray()
            Nodes.Clear()
            Nodes.AddRange(filhos)
        End Set
    End Property
    Private _ordenado As Boolean
End Class
