' Forwards neighbourhood lookups unchanged to clsBairroDAL: a name from a code, or a code from a
' name. The glfBairroDAL property creates that data-access object on first use and reuses it for
' later calls.
Option Strict Off
Option Explicit On
Imports SULibrary
Public Class clsBairroBLL

    Private glfBairroDAL_lazy As clsBairroDAL

    Private Property glfBairroDAL As clsBairroDAL
        Get
            If glfBairroDAL_lazy Is Nothing Then
                glfBairroDAL_lazy = New clsBairroDAL
            End If
            Return glfBairroDAL_lazy
        End Get
        Set(value As clsBairroDAL)
            glfBairroDAL_lazy = value
        End Set
    End Property

    Public Function ObtemNmBairro(cdPais As Short, cdUF As Short, cdMunicipio As Short, cdBairro As Short) As String
        ObtemNmBairro = glfBairroDAL.ObtemNmBairro(cdPais, cdUF, cdMunicipio, cdBairro)
    End Function
    ''' <summary>
    ''' The municipality code is Short in the name lookup and Long here; both fit the DAL's Long
    ''' parameter.
    ''' </summary>
    Public Function ObtemCodigoBairro(cdPais As Short, cdUF As Short, cdMunicipio As Long, nmBairro As String) As Integer
        ObtemCodigoBairro = glfBairroDAL.ObtemCodigoBairro(cdPais, cdUF, cdMunicipio, nmBairro)
    End Function

End Class
