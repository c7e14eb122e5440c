Imports System.Windows.Forms

''' <summary>The main window's menu as the user may use it: AtualizaPermissoes disables the
''' entries denied to the user signed in (PermissaoNegada, by the entry's Tag or name).</summary>
Public Class clsHierarquiaMenus

    ''' <summary>The program's window that shows the menu's hierarchy.</summary>
    Public Property JanelaHierarquiaMenus As Object

    Public Sub AtualizaPermissoes()
        Dim principal = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.IsMdiContainer)
        If principal Is Nothing OrElse principal.MainMenuStrip Is Nothing Then Exit Sub
        Aplica(principal.MainMenuStrip.Items)
    End Sub

    Private Shared Sub Aplica(ByVal parItens As ToolStripItemCollection)
        For Each item In parItens.OfType(Of ToolStripMenuItem)()
            If item.DropDownItems.Count > 0 Then Aplica(item.DropDownItems) Else item.Enabled = modSULIB.VerificaPermissao(item, "", False)
        Next
    End Sub
End Class

Partial Public Module modSULIB
    ''' <summary>The main window's menu permissions (AtualizaPermissoes after the user signs in).</summary>
    Public glbHierarquiaMenus As New clsHierarquiaMenus
End Module

''' <summary>The framework's opening window as a class.</summary>
Public Class clsAbertura
    ''' <summary>Shows it (as supMostraJanelaAbertura); False would end the program (never here).</summary>
    Public Function MostraJanelaAbertura() As Boolean
        Return supMostraJanelaAbertura()
    End Function
End Class

Namespace Formularios
    ''' <summary>The main window's menu as a tree: each entry with its function key (Tag or name),
    ''' the entries the user may not use unchecked.</summary>
    Public Class frmHierarquiaMenus
        Inherits VBLibrary.VB6Form

        Public ReadOnly trvMenus As New TreeView With {.Dock = DockStyle.Fill, .CheckBoxes = True}

        Public Sub New()
            MyBase.New()
            Text = "Hierarquia de Menus"
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Drawing.Size(420, 480)
            Controls.Add(trvMenus)
            AddHandler Load, Sub() Preenche()
        End Sub

        Private Sub Preenche()
            trvMenus.Nodes.Clear()
            Dim principal = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.IsMdiContainer)
            If principal IsNot Nothing AndAlso principal.MainMenuStrip IsNot Nothing Then Adiciona(trvMenus.Nodes, principal.MainMenuStrip.Items)
            trvMenus.ExpandAll()
        End Sub

        Private Shared Sub Adiciona(ByVal parNos As TreeNodeCollection, ByVal parItens As ToolStripItemCollection)
            For Each item In parItens.OfType(Of ToolStripMenuItem)()
                Dim no = parNos.Add(modSULIB.ChaveOpcao(item), item.Text.Replace("&", ""))
                no.Checked = modSULIB.VerificaPermissao(item, "", False)
                Adiciona(no.Nodes, item.DropDownItems)
            Next
        End Sub
    End Class
End Namespace

Partial Public Module modSUFORMS
    Private _frmHierarquiaMenus As Formularios.frmHierarquiaMenus

    ''' <summary>The menu hierarchy window (VB6's default instance).</summary>
    Public ReadOnly Property frmHierarquiaMenus As Formularios.frmHierarquiaMenus
        Get
            If _frmHierarquiaMenus Is Nothing OrElse _frmHierarquiaMenus.IsDisposed Then _frmHierarquiaMenus = New Formularios.frmHierarquiaMenus()
            Return _frmHierarquiaMenus
        End Get
    End Property
End Module
