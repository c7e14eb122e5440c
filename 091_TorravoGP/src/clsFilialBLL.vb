''' <summary>
''' Forwards a branch code to a data-access object built on first use and returns its container,
''' passing back through parerro whether the load failed.
''' </summary>
Friend Class clsFilialBLL

    Private glfFilialDAL_lazy As clsFilialDAL

    Private Property glfFilialDAL() As clsFilialDAL
        Get
            If glfFilialDAL_lazy Is Nothing Then
                glfFilialDAL_lazy = New clsFilialDAL
            End If
            Return glfFilialDAL_lazy
        End Get
        Set(ByVal value As clsFilialDAL)
            glfFilialDAL_lazy = value
        End Set
    End Property

    Public Function ObtemFilial(ByRef parerro As Boolean, ByVal parFilial As Short) As SULibrary.clsContainer
        ObtemFilial = glfFilialDAL.ObtemFilial(parerro, parFilial)
    End Function

End Class
