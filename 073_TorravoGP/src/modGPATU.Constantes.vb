Partial Module modGPATU

    ' The quote that closes a text value in the updates' SQL (its inner quotes doubled by
    ' supDuplicaAspas).
    Private Const QUOTE As String = "'"

    ''' <summary>How MoveLast reaches the last row: All reads the whole set (DAO's default, 0), so
    ''' RecordCount counts every row.</summary>
    Private Enum chDataMove
        All = 0
    End Enum

End Module
