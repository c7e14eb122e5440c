Partial Public Module modComum

    ''' <summary>
    ''' A row of text fields for any table the screens keep in an array beside their grids
    ''' (codes, descriptions, dates, values as text), campo1 onwards in the grid's column order.
    ''' </summary>
    Public Structure typQualquer
        Dim campo1 As String
        Dim campo2 As String
        Dim campo3 As String
        Dim campo4 As String
        Dim campo5 As String
        Dim campo6 As String
        Dim campo7 As String
        Dim campo8 As String
        Dim campo9 As String
        Dim campo10 As String
        Dim campo11 As String
        Dim campo12 As String
        Dim campo13 As String
        Dim campo14 As String
        Dim campo15 As String
        Dim campo16 As String
        Dim campo17 As String
        Dim campo18 As String
        Dim campo19 As String
        Dim campo20 As String
        Dim campo21 As String
        Dim campo22 As String
        Dim campo23 As String
        Dim campo24 As String
        Dim campo25 As String
        Dim campo26 As String
        Dim campo27 As String
        Dim campo28 As String
        Dim campo29 As String
        Dim campo30 As String
        Dim campo31 As String
    End Structure

End Module
