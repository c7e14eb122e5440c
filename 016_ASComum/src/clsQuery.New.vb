Partial Public Class clsQuery

    ''' <summary>
    ''' Cursor kinds a query can be opened with (Open's flags): rows read once, forwards, as
    ''' TipoRecordset.ForwardOnly.
    ''' </summary>
    Public Enum eTipoCursor
        ForwardOnly = SULibrary.TipoRecordset.ForwardOnly
    End Enum

    ''' <summary>
    ''' QueryFlags values: 0 reads through the database's cache (512, the default of Create, asks
    ''' for none).
    ''' </summary>
    Public Enum enuQueryFlags
        Usar_Cache_DataBase = 0
    End Enum

End Class
