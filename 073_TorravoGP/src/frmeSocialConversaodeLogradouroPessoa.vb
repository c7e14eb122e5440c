''' <summary>
''' Hands this form's behaviour to a controller object that is created on first use. The controller
''' is built with the form itself, its button bar and its grid. The form's load, unload, save and
''' clear events are forwarded to controller methods of the same name.
''' </summary>
Public Class frmeSocialConversaodeLogradouroPessoa
    Implements SULibrary.ISUFormControlado(Of clreSocialConversaodeLogradouroPessoa)

    Private glfControlador As clreSocialConversaodeLogradouroPessoa
    Public ReadOnly Property Controlador() As clreSocialConversaodeLogradouroPessoa Implements SULibrary.ISUFormControlado(Of clreSocialConversaodeLogradouroPessoa).Controlador
        Get
            ' The controller is created lazily, so whichever event or caller reaches this property
            ' first creates it. Every later access returns that same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clreSocialConversaodeLogradouroPessoa Implements SULibrary.ISUFormControlado(Of clreSocialConversaodeLogradouroPessoa).CriaAssociaControlador
        ' Object-initializer assignments run after the constructor, so the controller's
        ' constructor receives the form but not yet these controls.
        Return New clreSocialConversaodeLogradouroPessoa(Me) With {
            .sbbButtonBar = sbbButtonBar,
            .trgConversaoLogradouro = trgConversaoLogradouro
        }
    End Function
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        ' Cancel is passed by reference, so any value the controller assigns reaches the code that
        ' raised Unload.
        Controlador.Form_Unload(Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
