Imports System.Windows.Forms
Imports VBLibrary

Namespace Formularios

''' <summary>The framework's menu-permissions window: the systems fill, one entry per menu item,
''' lstTagMenu (the item's tag), lstMenu ("Sim" for a submenu, "Não" for a leaf) and grdPermissões
''' (the indented caption | the permission, under one fixed row of titles; the current column is the
''' permission's, so AddItem(caption), Row += 1, Text = "Sim" fills a row).</summary>
Public Class frmMontaMenus
    Inherits VB6Form

    Public ReadOnly lstTagMenu As New VB6ListBox With {.Visible = False}
    Public ReadOnly lstMenu As New VB6ListBox With {.Visible = False}
    Public ReadOnly grdPermissões As New VB6MSFlexGrid With {.Dock = DockStyle.Fill}

    Public Sub New()
        MyBase.New()
        Text = "Permissões dos Menus"
        Controls.Add(grdPermissões)
        Controls.Add(lstTagMenu)
        Controls.Add(lstMenu)
        grdPermissões.Cols = 2
        grdPermissões.Rows = 1
        grdPermissões.TextMatrix(0, 0) = "Menu"
        grdPermissões.TextMatrix(0, 1) = "Permissão"
        grdPermissões.Col = 1
    End Sub
End Class

End Namespace
