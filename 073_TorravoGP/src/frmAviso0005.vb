' Forwards the form's load, key-down and status-panel click events to one clrAviso0005 controller,
' built on first use of Controlador and cached in glfControlador.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.Threed
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Support
Imports SUControls
Imports System.Windows.Forms

Public Class frmAviso0005

    Inherits frmBase
    Implements ISUFormControlado(Of clrAviso0005)

    Dim glfControlador As clrAviso0005

    Public ReadOnly Property Controlador() As clrAviso0005 Implements SULibrary.ISUFormControlado(Of clrAviso0005).Controlador
        Get
            ' All handlers use this property, so they share one controller whose state lasts
            ' between events.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrAviso0005 Implements SULibrary.ISUFormControlado(Of clrAviso0005).CriaAssociaControlador
        ' Object-initializer assignments run after the clrAviso0005 constructor returns, so
        ' pnlAviso and panStatus are not yet set inside that constructor.
        Return New clrAviso0005(Me) With {.pnlAviso = pnlAviso, .panStatus = panStatus}
    End Function

    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Controlador.Form_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub panStatus_Click() Handles panStatus.Click
        Controlador.panStatus_Click()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
 End Class
