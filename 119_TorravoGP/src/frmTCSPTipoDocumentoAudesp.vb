' Delegates the form's work to a controller object created on first use and passed the form, its
' message area and its button bar. Load, save and clear events only forward to matching controller
' methods, so all behavior lives in the controller.
Partial Public Class frmTCSPTipoDocumentoAudesp
    Implements SULibrary.ISUFormControlado(Of clrTCSPTipoDocumentoAudesp)


    Private glfControlador As clrTCSPTipoDocumentoAudesp
    Public ReadOnly Property Controlador() As clrTCSPTipoDocumentoAudesp Implements SULibrary.ISUFormControlado(Of clrTCSPTipoDocumentoAudesp).Controlador
        Get
            ' Lazy creation means every forwarded event shares one controller instance.
            If (glfControlador Is Nothing) Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTCSPTipoDocumentoAudesp Implements SULibrary.ISUFormControlado(Of clrTCSPTipoDocumentoAudesp).CriaAssociaControlador
        ' Handing over these controls lets the controller show messages and use the button bar
        ' directly.
        Return New clrTCSPTipoDocumentoAudesp(Me) With {.trgMensagens = Me.trgMensagens, _
                                                 .sbbButtonBar = Me.sbbButtonBar}

    End Function

    Private Sub Form_Load()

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

        'Obrigatória para suporte ao Windows Form Designer
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False


    End Sub

End Class
