' Hosts a screen whose load behaviour lives in a clrCancelaProcesso controller bound to this form.
' The Controlador property creates that controller on first access and caches it, and Form_Load
' simply forwards to it.
Imports VBLibrary
Imports SULibrary

Partial Public Class frmCancelaProcesso
    Inherits frmBase
    Implements ISUFormControlado(Of clrCancelaProcesso)

    Private glfControlador As clrCancelaProcesso

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Public Overloads ReadOnly Property Controlador() As clrCancelaProcesso Implements ISUFormControlado(Of clrCancelaProcesso).Controlador
        Get
            ' The controller is built once and cached, so every later access returns the same
            ' instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrCancelaProcesso Implements ISUFormControlado(Of clrCancelaProcesso).CriaAssociaControlador
        ' Each call builds a new controller; only Controlador caches one.
        Return New clrCancelaProcesso(Me)
    End Function

    Private Sub Form_Load() Handles MyBase.Load

        Controlador.Form_Load()

    End Sub

End Class
