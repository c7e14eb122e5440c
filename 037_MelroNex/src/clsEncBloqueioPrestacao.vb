Imports Torravo.CP
Imports SULibrary.CetilInfra
Imports VBLibrary
Imports System.Runtime.InteropServices

<ProgId("MelroNex.clsEncBloqueioPrestacao")>
<VB6ObjectAttribute("MelroNex.clsEncBloqueioPrestacao")>
Public Class clsEncBloqueioPrestacao
    Inherits ObjetoRemoto

    Private objIAGlobals As New clsIAGlobals

    Public Function InitDatabase(parINI As String) As Object
        'função : chamada obrigatória do componente de infraestrutura, que inicializa as variaveis globais de acesso ao banco
        'distribuidae em todos os módulos

        Call objIAGlobals.InitDatabaseGlobal(parINI, False, EntidadeExterna, True)
    End Function

    ''' <summary>
    ''' Months 13 and 14 are special final values: the range runs to 12 and then does 14, or 14 then
    ''' 13. For 10 to 13 the order is 10, 11, 12, 14, 13, and for 10 to 14 month 13 is not changed.
    ''' In the plain range, a first month above the final one changes nothing and returns True.
    ''' </summary>
    Public Function AlteraBloqueioPrestacaoPeriodo(parcdUnidadeGestora As Short, pardtMesInicial As Short, pardtMesFinal As Short, paridBloqueioPrestacaoContas As Short, parcdUsuario As Short, ByRef parMensagemErro As String) As Boolean
        'sistema : Sistema Financeiro
        'rotina :  função que altera o bloqueio de prestacao de contas 
        'entrada	: parcdUnidadeGestora -> código da unidade gestora
        '        pardtMesInicial-> mes inicial
        '        pardtMesFinal-> mes final 
        '        paridBloqueioPrestacaoContas -> estado do bloqueio de prestacao de contas 
        '       parcdUsuario -> codigo do usuario 
        'saida		: true em caso de ok ou false caso haja erros.

        On Error GoTo trata_erro

        ' All months change in one transaction, so one failed month rolls back every month.
        sugBeginTrans()

        Dim objEncerramento As New clsEncerramentoMensal
        Dim intMesLoop As Short

        If pardtMesFinal = 14 Or pardtMesFinal = 13 Then
            For intMesLoop = pardtMesInicial To 12
                If Not objEncerramento.AlteraBloqueioPrestacaoPeriodo(parcdUnidadeGestora, intMesLoop, paridBloqueioPrestacaoContas, parcdUsuario, parMensagemErro) Then
                    GoTo trata_erro
                End If
            Next

            If pardtMesFinal = 14 Then
                If Not objEncerramento.AlteraBloqueioPrestacaoPeriodo(parcdUnidadeGestora, 14, paridBloqueioPrestacaoContas, parcdUsuario, parMensagemErro) Then
                    GoTo trata_erro
                End If
            ElseIf pardtMesFinal = 13 Then

                If Not objEncerramento.AlteraBloqueioPrestacaoPeriodo(parcdUnidadeGestora, 14, paridBloqueioPrestacaoContas, parcdUsuario, parMensagemErro) Then
                    GoTo trata_erro
                End If

                If Not objEncerramento.AlteraBloqueioPrestacaoPeriodo(parcdUnidadeGestora, 13, paridBloqueioPrestacaoContas, parcdUsuario, parMensagemErro) Then
                    GoTo trata_erro
                End If

            End If

        Else

            For intMesLoop = pardtMesInicial To pardtMesFinal
                If Not objEncerramento.AlteraBloqueioPrestacaoPeriodo(parcdUnidadeGestora, intMesLoop, paridBloqueioPrestacaoContas, parcdUsuario, parMensagemErro) Then
                    GoTo trata_erro
                End If
            Next

        End If

        objEncerramento = Nothing

        AlteraBloqueioPrestacaoPeriodo = True

        sugCommitTrans()

        Exit Function

trata_erro:
        sugRollback()
        ' A False result from clsEncerramentoMensal raises no runtime error, so the message that
        ' call wrote to parMensagemErro is kept.
        If Err.Description <> "" Then
            parMensagemErro = Err.Description
        End If

    End Function

End Class
