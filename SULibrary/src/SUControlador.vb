Imports System.Windows.Forms
Imports SUControls

''' <summary>
''' A form driven by a controller: the form builds its controller (CriaAssociaControlador, which
''' hands it the form's controls) once, keeps it in Controlador, and passes its events to it.
''' </summary>
Public Interface ISUFormControlado(Of T)
    Function CriaAssociaControlador() As T
    ReadOnly Property Controlador As T
End Interface

''' <summary>
''' Base of the controllers of the framework's forms: it holds the form it drives (Form, late
''' bound as the controllers reach it: Form.ActiveControl, Form.Text, the form's own members).
''' </summary>
Public Class SUControlador

    Private ReadOnly _form As ISUForm

    Public Sub New(ByVal parForm As ISUForm)
        _form = parForm
    End Sub

    ''' <summary>The form the controller drives.</summary>
    Public ReadOnly Property Form As Object
        Get
            Return _form
        End Get
    End Property

    ''' <summary>The control that has the focus on the form.</summary>
    Public ReadOnly Property ActiveControl As Control
        Get
            Dim janela = TryCast(_form, ContainerControl)
            Return If(janela Is Nothing, Nothing, janela.ActiveControl)
        End Get
    End Property

    ''' <summary>VB6's Initialize of the form: what the controller does before the form loads
    ''' (the base does nothing; a controller overrides it).</summary>
    Public Overridable Sub Form_Initialize()
    End Sub

End Class

''' <summary>Names the web resource (page) that stands for a controller's form.</summary>
<AttributeUsage(AttributeTargets.Class, AllowMultiple:=False, Inherited:=False)>
Public NotInheritable Class SUControladorWebAttribute
    Inherits Attribute

    Public Sub New(ByVal parNome As String)
        Nome = parNome
    End Sub

    Public ReadOnly Property Nome As String

End Class
