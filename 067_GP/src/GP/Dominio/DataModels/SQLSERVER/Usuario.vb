Namespace GP.Dominio.DataModels.SQLSERVER
    ''' <summary>
    ''' A row of the system's Usuario table by its columns' names (supEnumeraSQL maps by name), as
    ''' 120's playground test reads it: the user's code and name.
    ''' </summary>
    Public Class Usuario
        Property cdUsuario As Integer
        Property nmUsuario As String
    End Class
End Namespace
