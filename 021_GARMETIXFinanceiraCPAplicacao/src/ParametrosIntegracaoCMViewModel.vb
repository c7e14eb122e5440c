Imports GARMETIX.Financeira.Utils


''' <summary>
''' Entidade ParametrosIntegracaoCM
''' </summary>
''' <remarks></remarks>
Public Class ParametrosIntegracaoCMViewModel

    ''' <summary>
    ''' AutoMapper creates this class through the empty constructor. cdUnidadeGestora is Short, so
    ''' unit codes are limited to 32767. When funGravaLog writes the audit text, idFormaAtualizacao
    ''' 1 is logged as ON LINE and any other value as Diária.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Atributo de Código da Unidade Gestora
    ''' </summary>
    ''' <remarks></remarks>
    Public Property cdUnidadeGestora As Short ' grid e container para abrir base GARMETIX CM - form que puxa o servidor e a base da conexão do eRP
    ''' <summary>
    ''' Atributo de Descrição do Estado de Integração que pode ser Pendente, Integrado e Integração Pendente
    ''' </summary>
    ''' <remarks></remarks>
    Public Property idIntegracao As ENTIDADEINTEGRADA ' Grid e combo de modificar
    ''' <summary>
    ''' Atributo de Data de atualização da integração com o CM
    ''' </summary>
    ''' <remarks></remarks>
    Public Property dtAtualizacao As Date ' sem uso, somente gravar data de movimento como esta no front-end
    ''' <summary>
    ''' Atributo de Descrição que pode ser Exercício ou Movimento
    ''' </summary>
    ''' <remarks></remarks>
    Public Property idFormaAtualizacao As Short 'grid e combo de modificar
    ''' <summary>
    ''' Atributo de Caminho da base do sistema GARMETIX CM que contém os servidores e a base de dados
    ''' </summary>
    ''' <remarks></remarks>
    Public Property dsCaminho As String 'container; nesse caminho que foi pego o cd da UG (tela de UG)

End Class
