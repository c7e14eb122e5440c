' Sends the PP_INF_0007 remote log as a single row holding the inconsistency count passed to the
' constructor.
Imports [AS].Comum
Imports SULibrary


Public Class clsLogRemotoPP_INF_0007
    Inherits clsLogRemoto

    Dim QtdInconsistencias As String

    Public Sub New(ByVal _qtdInconsistencias As String)
        MyBase.New("PP_INF_0007")

        QtdInconsistencias = _qtdInconsistencias

    End Sub

    Protected Overrides Sub MontaContainer()

        ' The count is kept as text, so its only column is string-typed.
        glfContainer.AddField("QtdInconsistencias", enuContainerDataType.tpdatString)
        glfContainer.Insert()
        glfContainer.FieldByName("QtdInconsistencias").AsString = QtdInconsistencias

    End Sub


End Class
