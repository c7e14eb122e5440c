' Implements clsTriggerTCE_DB with an empty constructor and an AtualizaVersao that does nothing.
Imports Torravo.Biblioteca
Imports Torravo.DAO

Public Class clsTriggerTCE_DBClass
    Implements clsTriggerTCE_DB

    Sub New()

    End Sub
    Public Sub AtualizaVersao() Implements clsTriggerTCE_DB.AtualizaVersao

    End Sub

End Class
