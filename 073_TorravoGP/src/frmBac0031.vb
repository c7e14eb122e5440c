' Forwards the cancel button, button-bar save and drive-change events to one clrBac0031
' controller, built on first use of Controlador and cached in glfControlador, which is given the
' form and its Dir1, Drive1, pnlMsg, button and button bar.
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Support
Imports SUControls
Imports SULibrary
Imports System.Windows.Forms

Public Class frmBac0031

    Inherits frmBase
    Implements ISUFormControlado(Of clrBac0031)

    Dim glfControlador As clrBac0031

    Public ReadOnly Property Controlador() As clrBac0031 Implements ISUFormControlado(Of clrBac0031).Controlador
        Get
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrBac0031 Implements ISUFormControlado(Of clrBac0031).CriaAssociaControlador
        ' These controls are assigned only after the clrBac0031 constructor returns, so that
        ' constructor cannot use them.
        Return New clrBac0031(Me) With {.cmdCancelaProcesso = cmdCancelaProcesso, .sbbButtonBar = sbbButtonBar, .Dir1 = Dir1, .pnlMsg = pnlMsg, .Drive1 = Drive1}
    End Function

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_Click()
    End Sub

   Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub Drive1_Change() Handles Drive1.Change
        Controlador.Drive1_Change()
    End Sub

    ''' <summary>
    ''' Construction builds the controls via InitializeComponents, which sets ObjectIsInitializing
    ''' on the base form only while InitializeComponent runs.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
 End Class
