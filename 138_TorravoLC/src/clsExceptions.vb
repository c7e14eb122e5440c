''' <summary>
''' Exception types whose constructors pass the caller's message to Exception, or a fixed Portuguese
''' default message when the caller passes an empty string. Each type inherits Exception directly
''' and adds nothing beyond its constructor.
''' </summary>
Public Class DuplicatedCollectionItemException
    Inherits Exception

    Public Sub New(Optional parMessage As String = "")
        MyBase.New(If(parMessage = "", "Item duplicado na lista.", parMessage))
    End Sub

End Class

Public Class InvalidOrIncompleteDataException
    Inherits Exception
    Public Sub New(Optional parMessage As String = "")
        MyBase.New(If(parMessage = "", "Dados inválidos ou incompletos.", parMessage))
    End Sub
End Class

Public Class NotFoundCollectionItemException
    Inherits Exception

    Public Sub New(Optional parMessage As String = "")
        MyBase.New(If(parMessage = "", "Item não encontrado na lista.", parMessage))
    End Sub

End Class

Public Class UnregisteredDataException
    Inherits Exception

    ''' <summary>
    ''' Unlike the other four types, the message argument is required here. Passing an empty string
    ''' still produces the default text.
    ''' </summary>
    Public Sub New(parMessage As String)
        MyBase.New(If(parMessage = "", "Dados não cadastrados.", parMessage))
    End Sub

End Class

'Classe sem tratamento de erro. Utilizar modTrataErrosCompat.LancaMsgInterrupcao ou demais métodos.
Public Class ExceededMaxLengthException
    Inherits Exception
    <Obsolete("Classe sem tratamento de erro. Utilizar modTrataErrosCompat.LancaMsgInterrupcao ou demais metodos.")>
    Public Sub New(Optional parMessage As String = "")
        MyBase.New(If(parMessage = "", "Tamanho máximo do(a) campo/variável/property excedido.", parMessage))
    End Sub
End Class
