' The form delegates its behaviour to a lazily created clrTCPRTipoDocumentoLegalSiap controller.
' That controller receives the form, its trgTpDocumentoLegalSiap grid and its button bar. Only the
' save and clear button events and the load routine are forwarded, each to the controller method
' of the same name.
Option Strict Off
Option Explicit On
Imports Torravo.GP.PrestacaoContas.Controller

Public Class frmTCPRTipoDocumentoLegalSiap
 Inherits frmBase
 Implements SULibrary.ISUFormControlado(Of clrTCPRTipoDocumentoLegalSiap)
    
    ' Declaração da variável Controlador
    Private glfControlador As clrTCPRTipoDocumentoLegalSiap
    
    Public ReadOnly Property Controlador() As clrTCPRTipoDocumentoLegalSiap Implements SULibrary.ISUFormControlado(Of clrTCPRTipoDocumentoLegalSiap).Controlador
        Get
            ' The controller is created once, on first use of this property, and the field keeps
            ' it for every later call.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    
    Public Function CriaAssociaControlador() As clrTCPRTipoDocumentoLegalSiap Implements SULibrary.ISUFormControlado(Of clrTCPRTipoDocumentoLegalSiap).CriaAssociaControlador
        
        Dim objNovoControlador As New clrTCPRTipoDocumentoLegalSiap(Me)
        
        ' Associação do Controlador com o formulário
objNovoControlador.trgTpDocumentoLegalSiap = Me.trgTpDocumentoLegalSiap
' The grid and button bar are assigned before the controller is returned, so they are ready for
' any forwarded call.
objNovoControlador.sbbButtonBar = Me.sbbButtonBar

        Return objNovoControlador
        
    End Function
    
    ''' <summary>
    ''' Loading goes through the Controlador property, so this call may be the one that creates the
    ''' controller.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    
End Class
