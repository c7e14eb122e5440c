''' <summary>
''' Implements IeSocialAtualizaVersao, exposing a read-only error number, description and SQL
''' alongside an AtualizaVersao entry point that takes a notifier.
''' </summary>
Class IeSocialAtualizaVersaoClass
    Implements IeSocialAtualizaVersao

    Public ReadOnly Property ErrNumber As Double

    Public ReadOnly Property ErrDescription As String

    Public ReadOnly Property ErrSql As String

    Public Function AtualizaVersao(parNotificador As clsNotificador) As Boolean Implements IeSocialAtualizaVersao.AtualizaVersao
    End Function
End Class
