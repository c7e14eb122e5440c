''' <summary>
''' Supplies the loaders that Grava finds by name for document types 13, 14, 15 and 39. Types 13, 14
''' and 15 register the same five entries.
''' </summary>
Public Class clsFormataDocumentoQuery_CM
    Inherits clsFormataDocumentoQuery_AS

    Public Sub CarregaFormataDocumentoQuery13()
        MyBase.Insere(1, 1, 0)
        MyBase.Insere(1, 4, 0)
        MyBase.Insere(1, 16, 0)
        ' The flag is stored as given, either 0 or -1; -1 is the numeric value of True in Visual
        ' Basic.
        MyBase.Insere(1, 17, -1)
        MyBase.Insere(1, 29, -1)
    End Sub

    Public Sub CarregaFormataDocumentoQuery14()
        MyBase.Insere(1, 1, 0)
        MyBase.Insere(1, 4, 0)
        MyBase.Insere(1, 16, 0)
        MyBase.Insere(1, 17, -1)
        MyBase.Insere(1, 29, -1)
    End Sub

    Public Sub CarregaFormataDocumentoQuery15()
        MyBase.Insere(1, 1, 0)
        MyBase.Insere(1, 4, 0)
        MyBase.Insere(1, 16, 0)
        MyBase.Insere(1, 17, -1)
        MyBase.Insere(1, 29, -1)
    End Sub

    Public Sub CarregaFormataDocumentoQuery39()
        MyBase.Insere(1, 30, 0)
        MyBase.Insere(1, 31, -1)
        MyBase.Insere(1, 32, -1)
    End Sub


End Class
