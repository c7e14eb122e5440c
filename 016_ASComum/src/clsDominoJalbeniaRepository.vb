''' <summary>
''' Supplies the hardcoded login lists that clsDominioJalbeniaService searches. Each method builds a
''' new List on every call, so a caller that changes a returned list does not affect later checks.
''' Casing here does not matter because the service compares logins in uppercase.
''' </summary>
Public Class clsDominoJalbeniaRepository

    Public Shared Function MontaListaUsuariosExternosLC() As List(Of String)

        Return (New List(Of String)({"usuario.ext01", "usuario.ext02", "usuario.ext03", "usuario.ext04", "usuario.ext05", "usuario.ext06",
                                    "usuario.ext07", "usuario.ext08", "usuario.ext09", "usuario.ext10", "usuario.ext11", "usuario.ext12",
                                    "usuario.ext13", "usuario.ext14", "usuario.ext15", "usuario.ext16", "usuario.ext17", "usuario.ext18"}))

    End Function

    Public Shared Function MontaListaUsuariosExternosPP() As List(Of String)

        ' The logins usuario.ext02, usuario.ext10 and usuario.ext14 also appear in the LC list, so
        ' they pass both checks.
        Return (New List(Of String)({"usuario.ext02", "usuario.ext19", "usuario.ext20", "usuario.ext21", "usuario.ext22", "usuario.ext23",
                                     "usuario.ext14", "usuario.ext24", "usuario.ext10"}))

    End Function

    ''' <summary>
    ''' Logins in this list pass both the LC and PP checks in clsDominioJalbeniaService.
    ''' </summary>
    Public Shared Function MontaListaUsuariosSuprimentos() As List(Of String)

        Return New List(Of String)({"usuario.sup01", "usuario.sup02", "usuario.sup03", "usuario.sup04", "usuario.sup05", "usuario.sup06", "usuario.sup07",
                                    "usuario.sup08", "usuario.sup09", "usuario.sup10", "usuario.sup11", "usuario.sup12", "usuario.sup13", "usuario.sup14"})

    End Function

End Class
