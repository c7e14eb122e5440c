''' <summary>
''' Construtor takes a UnidadeGestoraDTO ByRef, and Valida returns the result and a message.
''' </summary>
Public Interface IValidacaoUG


    Sub Construtor(ByRef parUnidadeGestora As UnidadeGestoraDTO)


    Function Valida(ByRef parMensagem As String) As Boolean
End Interface
