''' <summary>
''' Supplies the loaders that Grava finds by numeric suffix for document types 2, 6, 10 and 17 to
''' 22. Every entry uses nrDocumento 1. Types 17 to 22 all register query 11, and types 21 and 22
''' add query 12 or query 13.
''' </summary>
Public Class clsFormataDocumentoQuery_PP
    Inherits clsFormataDocumentoQuery_AS

    Public Sub CarregaFormataDocumentoQuery17()
        MyBase.Insere(1, 11, 0)
    End Sub

    Public Sub CarregaFormataDocumentoQuery18()
        MyBase.Insere(1, 11, 0)
    End Sub

    Public Sub CarregaFormataDocumentoQuery19()
        MyBase.Insere(1, 11, 0)
    End Sub

    Public Sub CarregaFormataDocumentoQuery20()
        MyBase.Insere(1, 11, 0)
    End Sub

    Public Sub CarregaFormataDocumentoQuery21()
        MyBase.Insere(1, 11, 0)
        MyBase.Insere(1, 12, 0)
    End Sub

    Public Sub CarregaFormataDocumentoQuery22()
        MyBase.Insere(1, 11, 0)
        MyBase.Insere(1, 13, 0)
    End Sub

    ''' <summary>
    ''' Type 2 has the same entries as types 6 and 10, plus queries 7 and 10, and keeps them in
    ''' ascending query order.
    ''' </summary>
    Public Sub CarregaFormataDocumentoQuery2()
        MyBase.Insere(1, 1, -1)
        MyBase.Insere(1, 2, 0)
        MyBase.Insere(1, 3, -1)
        MyBase.Insere(1, 4, 0)
        MyBase.Insere(1, 7, 0)
        MyBase.Insere(1, 10, -1)
        MyBase.Insere(1, 15, 0)
    End Sub

    Public Sub CarregaFormataDocumentoQuery6()
        MyBase.Insere(1, 1, -1)
        MyBase.Insere(1, 2, 0)
        MyBase.Insere(1, 3, -1)
        MyBase.Insere(1, 4, 0)
        MyBase.Insere(1, 15, 0)
    End Sub

    Public Sub CarregaFormataDocumentoQuery10()
MyBase.Insere(1, 1, -1)
MyBase.Insere(1, 2, 0)
MyBase.Insere(1, 3, -1)
MyBase.Insere(1, 4, 0)
MyBase.Insere(1, 15, 0)
End Sub

End Class
