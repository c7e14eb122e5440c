''' <summary>
''' Declares no members, so this part of the class adds no behavior.
''' </summary>
Public Class ucTipoFundamentacao

End Class
