' Holds a form with a button bar and two date boxes, and passes all of its work to a controller of
' type clrRelacaoFeriasGozadas. The controller is created the first time it is needed and is given
' the form and those three controls. The print, clear and other-event buttons, plus Form_Load and
' Form_Unload, each pass straight through to the controller method of the same name.
Imports SUControls
Imports SULibrary
Imports System.ComponentModel


Public Class frmRelacaoFeriasGozadas
    Implements ISUFormControlado(Of clrRelacaoFeriasGozadas)

    Private glfControlador As clrRelacaoFeriasGozadas

    <Browsable(False)>
    Public ReadOnly Property Controlador() As clrRelacaoFeriasGozadas Implements ISUFormControlado(Of clrRelacaoFeriasGozadas).Controlador
        Get
            ' The controller is built on first access and then kept, so every handler below
            ' reaches the same controller instance.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrRelacaoFeriasGozadas Implements ISUFormControlado(Of clrRelacaoFeriasGozadas).CriaAssociaControlador
        ' A direct call returns a fresh controller that is not cached. The form itself uses only
        ' the instance that Controlador stores.
        CriaAssociaControlador = New clrRelacaoFeriasGozadas(Me)
        With CriaAssociaControlador
            .sbbButtonBar = Me.sbbButtonBar
            .mskDtDe = Me.mskDtDe
            .mskDtAte = Me.mskDtAte
        End With
    End Function


    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As System.String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub


    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub


    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub


    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub


    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub


End Class
