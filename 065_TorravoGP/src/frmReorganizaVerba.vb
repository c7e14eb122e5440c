' Wraps a form around a controller object, created lazily on first use of Controlador, and hands
' the form's load and unload events to that controller.
Option Strict Off
Option Explicit On
Imports GP.Extensoes
Partial Public Class frmReorganizaVerba
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of GP.clrReorganizaVerba)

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

	
	Public Shadows ReadOnly Property Controlador As GP.clrReorganizaVerba Implements ISUFormControlado(Of clrReorganizaVerba).Controlador
		Get
			
			' Builds the controller only once; later reads return the same instance.
			If glfControlador Is Nothing Then
				glfControlador = CriaAssociaControlador
			End If
			
			Return glfControlador
			
		End Get
	End Property
	
	Private glfControlador As GP.clrReorganizaVerba
	Public Function CriaAssociaControlador() As GP.clrReorganizaVerba Implements ISUFormControlado(Of clrReorganizaVerba).CriaAssociaControlador
		
		CriaAssociaControlador = New GP.clrReorganizaVerba(Me)
		
	End Function


    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' Cancel arrives by reference and is handed on unchanged to the controller.
        Controlador.Form_Unload(Cancel)
    End Sub
End Class
