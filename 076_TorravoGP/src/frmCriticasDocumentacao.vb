' Hands this form's button-bar and load events to a clrCriticasDocumentacao controller, which does
' the actual work. The controller is created on first use of Controlador and gets references to
' the form's option buttons, checkbox and button bar, so each handler here only forwards to it.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SUControls


Public Class frmCriticasDocumentacao

    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrCriticasDocumentacao)
    ''' <summary>
    ''' Stays Nothing until Controlador is first read; after that the same controller serves every
    ''' event.
    ''' </summary>
    Private glfControlador As clrCriticasDocumentacao


    Public Overloads ReadOnly Property Controlador() As clrCriticasDocumentacao Implements SULibrary.ISUFormControlado(Of clrCriticasDocumentacao).Controlador
        Get

            If (glfControlador Is Nothing) Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Overloads Function CriaAssociaControlador() As clrCriticasDocumentacao Implements SULibrary.ISUFormControlado(Of clrCriticasDocumentacao).CriaAssociaControlador
        ' Passing Me ties the controller to this form; the control references copied below are the
        ' ones it works with.
        Dim cntrl As clrCriticasDocumentacao = New clrCriticasDocumentacao(Me)
        With cntrl
            .sbbButtonBar = sbbButtonBar
            .optCpf = optCpf
            .chkInvalidos = chkInvalidos
            .optPis = optPis
            .optCi = optCi
            .OptTitulo = OptTitulo
            .optCTPS = optCTPS
            .OptIdentidade = OptIdentidade
        End With
        Return cntrl
    End Function

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub
End Class
