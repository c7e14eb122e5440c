' Date-of-movement check: Construtor receives the unit code and the date, and Valida returns the
' result and a message.
Imports GARMETIX.Financeira.Dominio

Public Interface IValidacaoDataMovimento


    Function Construtor(parCdUnidadeGestora As System.Int16,
                        pardtMovimento As System.DateTime) As Object

    Function Valida(ByRef parMensagem As String,
                    Optional parFuncionalidade As enumEngrenagem = enumEngrenagem.Nenhuma) As Boolean
End Interface
