' Base for remote log records: a subclass fills the container in MontaContainer, and GravaLog then
' sends it with the option code through supLogRemoto.
Imports SULibrary

Public MustInherit Class clsLogRemoto
    Protected Property glfOpcao As String
    Protected Property glfContainer As clsContainer

    Public Sub New(pOpcao As String)
        glfOpcao = pOpcao
        glfContainer = New clsContainer
    End Sub

    Protected MustOverride Sub MontaContainer()

    Public Overridable Sub GravaLog()
        Me.MontaContainer()
        ' Skips sending when ContainerExterno set the container to Nothing or nothing was added.
        If Not glfContainer Is Nothing AndAlso glfContainer.Count > 0 Then
            supLogRemoto(glfOpcao, glfContainer)
        End If
    End Sub

    Public WriteOnly Property ContainerExterno As clsContainer
        Set(value As clsContainer)
            glfContainer = value
        End Set
    End Property
End Class
