Partial Public Class clsQuery

    ''' <summary>
    ''' Cursor kinds a query can be opened with (Open's flags): rows read once, forwards, as
    ''' TipoRecordset.ForwardOnly.
    ''' </summary>
    Public Enum eTipoCursor
        ForwardOnly = SULibrary.TipoRecordset.ForwardOnly
    End Enum

End Class
