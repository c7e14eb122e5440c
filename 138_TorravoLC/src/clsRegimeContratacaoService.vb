' Exposes static Consulta and Valida entry points that forward to a
' clsRegimeContratacaoBaseService obtained from clsUFServiceFactory, so callers never choose the
' subclass themselves.
Imports SUControls

Public Class clsRegimeContratacaoService

#Region " Instancia "

    ''' <summary>
    ''' Calls the factory on every read, so each Consulta or Valida call goes through it again.
    ''' </summary>
    Private Shared ReadOnly Property RegimeContratacao() As clsRegimeContratacaoBaseService
        Get
            Return Global.[AS].Comum.clsUFServiceFactory.CreateInstance(Of clsRegimeContratacaoBaseService)()
        End Get
    End Property

#End Region

#Region " Métodos de Consulta "

    Public Shared Sub Consulta(parcdFinalidade As Short, parcdTipoProcesso As Short, parcdTipoModalidade As Short, parCampoRetorno As ISUMask, parTpCredenciamento As Short, parIsPregaoEletronico As Short, parInEletronica As Short, _
                               parIdLeiLicitacao As Integer)

        RegimeContratacao.Consulta(parcdFinalidade, parcdTipoProcesso, parcdTipoModalidade, parCampoRetorno, parTpCredenciamento, parIsPregaoEletronico, parInEletronica, parIdLeiLicitacao)

    End Sub

#End Region

#Region " Método de Validação de Campo "

    ''' <summary>
    ''' Reorders the arguments for the instance Valida, where the field comes fifth. The optional
    ''' arguments default to False, False and 0.
    ''' </summary>
    Public Shared Sub Valida(parcdFinalidade As Short, parProcesso As IProcesso, parcampo As ISUMask, Optional parIsConcessao As Boolean = False, Optional parDigitacaoItens As Boolean = False, Optional parIdLeiLicitacao As Integer = 0)

        RegimeContratacao.Valida(parcdFinalidade, parProcesso, parIsConcessao, parDigitacaoItens, parcampo, parIdLeiLicitacao)

    End Sub

#End Region

End Class
