Imports System.Windows.Forms
Imports VBLibrary

''' <summary>
''' The windows open inside the GP's main window. A double click on the main window's status bar
''' lists them (frmJanelasAtivas) and brings the one chosen to the front.
''' </summary>
Public Class clsJanelasAtivas

    ''' <summary>One open window, shown in the list by its caption.</summary>
    Public Class Janela
        Public Sub New(ByVal parForm As VB6Form)
            Form = parForm
        End Sub

        Public ReadOnly Property Form As VB6Form

        Public ReadOnly Property Caption As String
            Get
                Return Form.Text
            End Get
        End Property
    End Class

    Private ReadOnly glfMdi As Form

    Public Sub New(ByVal parMdi As Form, ByVal parBarraStatus As Control)
        glfMdi = parMdi
        If parBarraStatus IsNot Nothing Then
            AddHandler parBarraStatus.DoubleClick, AddressOf BarraStatus_DoubleClick
        End If
    End Sub

    ''' <summary>The windows open now, in the order they were opened.</summary>
    Public ReadOnly Property Janelas As List(Of Janela)
        Get
            Return glfMdi.MdiChildren.OfType(Of VB6Form)().Where(Function(f) f.Visible).Select(Function(f) New Janela(f)).ToList()
        End Get
    End Property

    Private Sub BarraStatus_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim lista = Janelas
        If lista.Count = 0 Then Exit Sub
        Using frm As New frmJanelasAtivas
            If frm.ShowDialog(lista, TryCast(glfMdi.ActiveMdiChild, VB6Form)) = DialogResult.OK AndAlso frm.JanelaSelecionada IsNot Nothing Then
                CType(frm.JanelaSelecionada.Form, Form).Activate()
            End If
        End Using
    End Sub

End Class
