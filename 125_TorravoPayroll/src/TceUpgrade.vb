' Upgrades to version 5180112 by repeating the eSocial schema and data steps of version 5180110
' and then running Atualiza_TCE_Versao. All of this happens within one transaction, committed only
' when supAtualizaVersao and AtualizaVersaoEmpresa both succeed.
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

Module TceUpgrade
    Public Sub AtualizaVersao5180112()

        glbDtRef = LeDataReferencia

        On Error GoTo TrataErro

        supBeginTrans()

        ' These steps have no transaction of their own, and their existence checks skip work that
        ' is already done. A runtime error raised inside them jumps to TrataErro in this routine.
        ESocialUpgrade.AtualizaVersao5180110_chamada_na_versao_5180112()

        Call Atualiza_TCE_Versao()

        ' BANCOS DE EMPRESA ----------------------------------------------------------------------------------------------------------------------------------
        If supAtualizaVersao(5180112, 5180112) Then
            If AtualizaVersaoEmpresa(5180112, 5180112) Then
                Call supCommitTrans()
                Exit Sub
            End If
        End If

' Rolls back every step above, including the repeated eSocial changes.
TrataErro:
        Call supRollback()
        glbRelatorioCancelado = True
    End Sub

    Private Sub subTrataErro()
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & Err.Description)
    End Sub

End Module
