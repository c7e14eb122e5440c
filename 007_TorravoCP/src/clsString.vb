''' <summary>
''' Classe que serve para passar um String por Referência
''' </summary>
''' <remarks></remarks>
Public Class clsString

    ''' <summary>
    ''' A new instance holds an empty string rather than Nothing.
    ''' </summary>
    Public Sub New()
        Me.Valor = ""
    End Sub

    Public Property Valor As String

End Class
