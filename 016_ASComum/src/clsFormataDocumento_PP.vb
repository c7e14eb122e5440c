''' <summary>
''' Supplies rows for document types 17 to 22, each method adding one row when Grava calls it by
''' name. Unlike the other subclasses, these rows carry a fixed update date instead of the current
''' time.
''' </summary>
Public Class clsFormataDocumento_PP
    Inherits clsFormataDocumento_AS

    Public Sub CarregaCamposFormataDocumento17()
        ' The string "2015-02-09" and the string "0" are implicitly converted to the Date and
        ' Integer parameters. "9999" is stored as text in dsQuerysUtilizadas, and 2 goes into
        ' nrTotalCampos.
        Insere(1, 0, "Modelo 13 TCE/RJ", "CARTAS", "TCERJ13", 1, "10.0", "2007.01.01", "2015-02-09", "0", "9999", 2, -1)
    End Sub

    Public Sub CarregaCamposFormataDocumento18()
        Insere(1, 0, "Modelo 14 TCE/RJ", "CARTAS", "TCERJ14", 1, "10.0", "2007.01.01", "2015-02-09", "0", "9999", 2, -1)
    End Sub

    Public Sub CarregaCamposFormataDocumento19()
        Insere(1, 0, "Modelo 15 TCE/RJ", "CARTAS", "TCERJ15", 1, "10.0", "2007.01.01", "2015-02-09", "0", "9999", 2, -1)
    End Sub

    Public Sub CarregaCamposFormataDocumento20()
        Insere(1, 0, "Modelo 16 TCE/RJ", "CARTAS", "TCERJ16", 1, "10.0", "2007.01.01", "2015-02-09", "0", "9999", 2, -1)
    End Sub

    Public Sub CarregaCamposFormataDocumento21()
        Insere(1, 0, "Modelo 21 TCE/RJ", "CARTAS", "TCERJ21", 1, "10.0", "2007.01.01", "2015-02-09", "0", "9999", 2, -1)
    End Sub

    Public Sub CarregaCamposFormataDocumento22()
        Insere(1, 0, "Modelo 23 TCE/RJ", "CARTAS", "TCERJ23", 1, "10.0", "2007.01.01", "2015-02-09", "0", "9999", 2, -1)
    End Sub

End Class
