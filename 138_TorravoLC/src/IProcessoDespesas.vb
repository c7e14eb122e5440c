' Declares the expense data of a process: the IProcesso itself plus containers for its budget
' expense lines, its extra-budgetary lines and its contract expenses. The Insere methods take a
' line's key and values and return a position through the ByRef parIndice. The Remove methods take
' only the key fields. Grava and Exclui save or delete a whole set and report success as a
' Boolean. TipoDespesa is read-only and tells which of the two sets applies.
Imports SULibrary

''' <summary>
''' Interface que define modelos de funcionamento da implementação do IProcessoDespesas
''' </summary>
Public Interface IProcessoDespesas

    Property Processo() As IProcesso
    Property ProcessoDespesa() As clsContainer
    Property ProcessoExtraOrcamentario() As clsContainer
    Property ContratoDespesa() As clsContainer
    ReadOnly Property TipoDespesa() As enuTipoDespesaProcesso
    Sub Inicializa()


    Function GravaProcessoDespesa() As Boolean
    Function GravaProcessoExtraOrcamentario() As Boolean
    Function ExcluiProcessoDespesa() As Boolean
    Function ExcluiProcessoExtraOrcamentario() As Boolean
    ''' <summary>
    ''' A budget line is keyed by exercise year, expense, funding source and application codes, the
    ''' same four values RemoveProcessoDespesa takes.
    ''' </summary>
    Function InsereProcessoDespesa(ByVal parDtAnoExercicio As Short, ByVal parcdDespesa As Integer, ByVal parcdFonteRecurso As Integer, ByVal parcdAplicacao As Integer, ByVal pardsDespesa As String, ByVal pardsComposicaoDespesa As String, ByVal parVlDespesa As Decimal, ByRef parIndice As Integer) As Boolean
    Function InsereProcessoExtraOrcamentario(ByVal parcdUG As Integer, ByVal parcdConta As Integer, ByVal pardsRecurso As String, ByVal parvlRecurso As Decimal, ByRef parIndice As Integer) As Boolean
    Function RemoveProcessoDespesa(ByVal parDtAnoExercicio As Short, ByVal parcdDespesa As Integer, ByVal parcdFonteRecurso As Integer, ByVal parcdAplicacao As Integer) As Boolean
    Function RemoveProcessoExtraOrcamentario(ByVal parcdUG As Integer, ByVal parcdConta As Integer) As Boolean


End Interface
