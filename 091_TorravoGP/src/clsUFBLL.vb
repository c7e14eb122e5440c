''' <summary>
''' Business-layer entry point that returns the federal-unit abbreviation for a country and unit
''' code. It delegates each lookup to a data-access object that is created on first use and then
''' reused.
''' </summary>
Friend Class clsUFBLL

    Private glfUFDAL_lazy As clsUFDAL

    Private Property glfUFDAL As clsUFDAL
        Get
            If glfUFDAL_lazy Is Nothing Then
                glfUFDAL_lazy = New clsUFDAL
            End If
            Return glfUFDAL_lazy
        End Get
        Set(value As clsUFDAL)
            glfUFDAL_lazy = value
        End Set
    End Property

    Public Function ObtemSGUF(cdPais As Short, cdUF As Short) As String
        ObtemSGUF = glfUFDAL.ObtemSGUF(cdPais, cdUF)
    End Function

End Class
