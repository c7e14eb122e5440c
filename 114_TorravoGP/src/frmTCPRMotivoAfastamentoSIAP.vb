' Delegates the form's behaviour to a clrTCPRMotivoAfastamentoSIAP controller, built on first use
' with the controls trgAfastamentos, trgDesligamentos and sbbButtonBar. Load, save and clear
' events are only forwarded to it, so the first handler that runs creates the controller.
Imports Torravo.GP.PrestacaoContas.Controller

Partial Public Class frmTCPRMotivoAfastamentoSIAP
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrTCPRMotivoAfastamentoSIAP)

    Private glfControlador As clrTCPRMotivoAfastamentoSIAP
    Public ReadOnly Property Controlador() As clrTCPRMotivoAfastamentoSIAP Implements SULibrary.ISUFormControlado(Of clrTCPRMotivoAfastamentoSIAP).Controlador
        Get
            ' Caches the controller so every later access shares one instance and its state with
            ' this form.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrTCPRMotivoAfastamentoSIAP Implements SULibrary.ISUFormControlado(Of clrTCPRMotivoAfastamentoSIAP).CriaAssociaControlador
        ' Passes the form itself to the controller as well as the three controls.
        Return New clrTCPRMotivoAfastamentoSIAP(Me) With { _
            .trgAfastamentos = trgAfastamentos, _
            .trgDesligamentos = trgDesligamentos, _
            .sbbButtonBar = sbbButtonBar _
        }
    End Function

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
