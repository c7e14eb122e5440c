''' <summary>
''' Carries four read-only values: an activity code, its description, an id and a class code. The
''' constructor fixes them once, and they can't change afterwards because no property has a setter.
''' </summary>
Public Class clsAtividadeObraTCE

    Public ReadOnly Property CodigoAtividade() As Short
        Get
            Return _CodigoAtividade
        End Get
    End Property
    Private _CodigoAtividade As Short

    Public ReadOnly Property DescricaoAtividade() As String
        Get
            Return _DescricaoAtividade
        End Get
    End Property
    Private _DescricaoAtividade As String

    Public ReadOnly Property IdAtividadeObraTCE() As Short
        Get
            Return _IdAtividadeObraTCE
        End Get
    End Property
    Private _IdAtividadeObraTCE As Short

    Public ReadOnly Property CdClasseObjetoObraTCE() As Short
        Get
            Return _CdClasseObjetoObraTCE
        End Get
    End Property
    Private _CdClasseObjetoObraTCE As Short

    ''' <summary>
    ''' The class code is optional, and omitting it stores 0, so callers can't tell an omitted value
    ''' from an explicit 0.
    ''' </summary>
    Public Sub New(ByVal parCodigoAtividade As Short, ByVal parDescricaoAtividade As String, ByVal parIdAtividadeObraTCE As Short, _
                   Optional ByVal parCdClasseObjetoObraTCE As Short = 0)
        _CodigoAtividade = parCodigoAtividade
        _DescricaoAtividade = parDescricaoAtividade
        _IdAtividadeObraTCE = parIdAtividadeObraTCE
        _CdClasseObjetoObraTCE = parCdClasseObjetoObraTCE
    End Sub

End Class
