' Typed list of clsTipoMedicaoObraObj items that starts empty, with OrdenaPadrao overridden by an
' empty body.
Imports [AS].Comum

Public Class clsListaTipoMedicaoObra
    Inherits clsListaObj(Of clsTipoMedicaoObraObj)

    Public Sub New()
        MyBase.New(New List(Of clsTipoMedicaoObraObj))
    End Sub

    Public Overrides Sub OrdenaPadrao()
    End Sub
End Class
