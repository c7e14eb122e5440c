' Declares a disposable numbering service that hands out, reads, overwrites and recalculates
' sequence numbers. Each number is scoped by exercise year and management unit. It is selected
' either by an enumProximaNumeracao value or by a table and field name pair, and it is returned as
' a Long. ObterDados takes no database, unlike the other members.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Public Interface IProximaNumeracaoServico
    Inherits IDisposable
    ''' <summary>
    ''' The order here is unit then year, while the other members take year then unit. Both are
    ''' Short, so a swapped call compiles silently, and named arguments avoid that.
    ''' </summary>
    Function ObterDados(ByVal parControleNumeracao As enumProximaNumeracao,
                               ByVal parcdUnidadeGestora As Short,
                               ByVal parExercicio As Short) As ProximaNumeracaoViewModel
    Function ObterProximaNumeracao(ByVal parControleNumeracao As enumProximaNumeracao,
                                      ByVal parExercicio As Short,
                                      ByVal parCdUnidadeGestora As Short,
                                      ByVal parDataBase As DAODatabase) As Long
    Function ObterProximaNumeracaoTabelaCampo(ByVal parnmTabela As String,
                                    ByVal parnmCampo As String,
                                    ByVal parExercicio As Short,
                                    ByVal parCdUnidadeGestora As Short,
                                    ByVal parDataBase As DAODatabase) As Long
    ''' <summary>
    ''' Takes two databases, parDataBase and parDataBaseCadastro, and returns only a Boolean, not
    ''' the recalculated number.
    ''' </summary>
    Function RecalcularProximaNumeracaoTabelaCampo(ByVal parnmTabela As String,
                                    ByVal parnmCampo As String,
                                    ByVal parExercicio As Short,
                                    ByVal parCdUnidadeGestora As Short,
                                    ByVal parDataBase As DAODatabase,
                                    ByVal parDataBaseCadastro As DAODatabase) As Boolean

    Function ObterNumeracaoAtual(ByVal parEnumerador As enumProximaNumeracao,
                                      ByVal parExercicio As Short,
                                      ByVal parCdUnidadeGestora As Short,
                                      ByVal parDataBase As DAODatabase) As Long

    ''' <summary>
    ''' The Long parValor comes before the database, unlike in ObterNumeracaoAtual, which has no
    ''' value argument.
    ''' </summary>
    Function AtualizaNumeracaoAtual(ByVal parEnumerador As enumProximaNumeracao,
                                      ByVal parExercicio As Short,
                                      ByVal parCdUnidadeGestora As Short,
                                      ByVal parValor As Long,
                                      ByVal parDataBase As DAODatabase) As Boolean
End Interface
