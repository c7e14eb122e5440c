' Adds the constructor, which hands the owning form to SUControlador.
Partial Class clrMotivoEvolucaoSal
    Inherits SULibrary.SUControlador


    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub


End Class
