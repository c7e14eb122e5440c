''' <summary>
''' Classe com constantes utilizadas no ESfinge
''' </summary>
Public Class ESfingeConstantes

    ''' <summary>
    ''' Informação de cada assunto do Tribunal de Contas do Estado - TCE.
    ''' </summary>
    Public Enum enuAssuntoTCE
        ''' <summary>
        ''' Codes are set explicitly, so adding or reordering members leaves 70, 71 and 72
        ''' unchanged.
        ''' </summary>
        Empenho_Liquidacao = 70
        Empenho_Pagamento = 71
        Empenho_SubEmpenho = 72

    End Enum

    ''' <summary>
    ''' Values are implicit: Inserir is 0 and Consultar is 1, so a member inserted above them shifts
    ''' both.
    ''' </summary>
    Public Enum enuOperacao
        Inserir
        Consultar
    End Enum

#Region "Predefinidas"

    ''' <summary>
    ''' Situação da transmissão.
    ''' </summary>
    Public Enum enuSituacaoTransmissao
        ''' <summary>
        ''' Zero is the enum default, so an unassigned status reads as Aguardando.
        ''' </summary>
        Aguardando = 0
        Transmitido = 1
        Erro = 2
    End Enum



    ''' <summary>
    ''' Tipo da operação Sfinge
    ''' </summary>
    Public Enum enuTipoOperacao
        ''' <summary>
        ''' Values are implicit, 0 through 5, so Incluir is the default and order matters.
        ''' </summary>
        Incluir
        Consultar
        Liquidar
        Pagar
        Estornar
        Corrigir
    End Enum

#End Region

End Class
