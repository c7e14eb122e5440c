' Relays the form's button-bar actions, load and unload to one controller object, which it creates
' on first use and gives the form's button bar and checkbox.
Option Explicit On

Imports SUControls.SUConstantes
Imports SULibrary.SULibrary
Imports GP.Dao
Imports SULibrary

Partial Public Class frmDemonstrativoPagamentoIndevido
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrDemonstrativoPagamentoIndevido)

    Dim _Controlador As clrDemonstrativoPagamentoIndevido

    Public ReadOnly Property Controlador() As clrDemonstrativoPagamentoIndevido Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrDemonstrativoPagamentoIndevido).Controlador
        Get
            ' The controller is built lazily on first access and then reused, so every handler
            ' below works on the same instance.
            If _Controlador Is Nothing Then
                _Controlador = CriaAssociaControlador()
            End If
            Return _Controlador
        End Get
    End Property

    ' Cria Controlador instanciando e associando os métodos do formulário
    Public Function CriaAssociaControlador() As clrDemonstrativoPagamentoIndevido Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrDemonstrativoPagamentoIndevido).CriaAssociaControlador
        Dim Controlador As New clrDemonstrativoPagamentoIndevido(Me)
        ' Copying these control references lets the controller act on the form's button bar and
        ' checkbox directly.
        With Controlador
            .sbbButtonBar = sbbButtonBar
            .chkSomentecomSaldo = chkSomentecomSaldo
        End With
        Return Controlador
    End Function

    ' Eventos e métodos do formulário
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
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

    ''' <summary>
    ''' Cancel is passed by reference, so a value the controller sets reaches this method's caller.
    ''' </summary>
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
