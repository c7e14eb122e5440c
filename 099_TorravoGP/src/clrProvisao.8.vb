' Part of a controller class tied to a form: it holds several string fields that start empty and
' passes the form to the base controller.
Imports SUControls
Imports SULibrary
Imports GP.Comum
Imports GP.Comum.clsInterface
Imports GP.BaseDados

Partial Public Class clrProvisao
    Inherits SUControlador
    '
    '
    Private dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Starting these strings as "" means code that reads them before assignment gets an empty
    ''' string, not Nothing.
    ''' </summary>
    Private LocInPagaMedia13s As String = ""
    Private locdtFimConcessao As String = ""
    Private locdtInicioConcessao As String = ""
    Private LocdtInicioProvisao As String = ""
    ''' <summary>
    ''' Hands the form to the SUControlador constructor and does no other setup.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
