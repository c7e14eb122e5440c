' Holds process-wide cached copies of the SMTP and accounting-queue configurations. Callers
' refresh them through the two Obter methods and read them through the read-only properties.
Option Explicit On

Imports VBLibrary

Public Class ConfiguracoesSistema

    ''' <summary>
    ''' Starts as an empty view model, so the property returns an object even before the first load.
    ''' </summary>
    Private Shared glfConfiguracoesServidorSMTP As New ConfiguracaoServidorSMTPViewModel
    Public Shared ReadOnly Property ConfiguracoesServidorSMTP() As ConfiguracaoServidorSMTPViewModel
        Get
            Return glfConfiguracoesServidorSMTP
        End Get
    End Property

    Private Shared glfConfiguracoesFilaContabilizacao As New ConfiguracaoFilaContabilizacaoViewModel
    Public Shared ReadOnly Property ConfiguracoesFilaContabilizacao() As ConfiguracaoFilaContabilizacaoViewModel
        Get
            Return glfConfiguracoesFilaContabilizacao
        End Get
    End Property

    Public Shared Sub ObterConfiguracoesServidorSMTP(ByVal parChaveHash As String, ByVal parDataBasePPA As DAODatabase)
        Dim cfgSistemaSvc As New ConfiguracaoServidorSMTPServico(False)
        Dim cfgSistemaSmtp = cfgSistemaSvc.Obter(parChaveHash, parDataBasePPA)
        ' If no configuration is stored, the cache keeps its previous value, which is the empty
        ' one at first.
        If cfgSistemaSmtp IsNot Nothing Then
            glfConfiguracoesServidorSMTP = cfgSistemaSmtp
        End If
    End Sub

    Public Shared Sub ObterConfiguracoesFilaContabilizacao(ByVal parDataBasePPA As DAODatabase)
        Dim cfgFilaContabilizacaoSvc As New ConfiguracaoFilaContabilizacaoServico(False)
        ' Unlike the SMTP case, the result replaces the cache with no Nothing check.
        glfConfiguracoesFilaContabilizacao = cfgFilaContabilizacaoSvc.Obter(parDataBasePPA)
    End Sub
End Class
