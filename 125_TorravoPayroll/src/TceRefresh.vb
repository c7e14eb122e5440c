' Upgrades to version 5180113 by running Atualiza_TCE_Versao inside a transaction, then recording
' the version through supAtualizaVersao and AtualizaVersaoEmpresa. It commits only when both calls
' succeed; otherwise, or on any runtime error, it rolls back and sets glbRelatorioCancelado.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.vb6
Imports VBLibrary.DAO
Imports SULibrary
Imports SULibrary.SUAdmissao
Imports SULibrary.SUConstantes
Imports SULibrary.SUMensagem
Imports SULibrary.SUControleString
Imports SULibrary.SUControleBarraStatus
Imports SULibrary.SUDeclaracoesGlobais
Imports SULibrary.SUControleEstrutura
Imports SULibrary.SURelatorio
Imports SULibrary.SUTipos
Imports SULibrary.SUControleArquivoTXT
Imports SULibrary.View
Imports SULibrary.SULIB
Imports SULibrary.SUSQL

Module TceRefresh
    Public Sub AtualizaVersao5180113()

        glbDtRef = LeDataReferencia

        On Error GoTo TrataErro

        supBeginTrans()

        Call Atualiza_TCE_Versao()

        ' BANCOS DE EMPRESA ----------------------------------------------------------------------------------------------------------------------------------
        If supAtualizaVersao(5180113, 5180113) Then
            If AtualizaVersaoEmpresa(5180113, 5180113) Then
                Call supCommitTrans()
                Exit Sub
            End If
        End If

' Reached on a runtime error, or by falling through when either version recording returns False.
TrataErro:
        Call supRollback()
        glbRelatorioCancelado = True
    End Sub

    ''' <summary>
    ''' Logs glbSQL and the current Err details to locFile without raising.
    ''' </summary>
    Private Sub subTrataErro()
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & Err.Description)
    End Sub

End Module
