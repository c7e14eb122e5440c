' Deletes every absence record loaded for the selected employee's contract, along with its
' interval rows, linked legal-act movement, logs and a queued eSocial S2230 deletion, in one
' database transaction. Validation runs first and reports whether the payroll calculation must go
' too, then the user confirms. After the loop, vacation-related dates and periods are flagged for
' update, the calculation is optionally deleted and the form is cleared on commit. Any exception
' rolls back an open transaction.
Imports System.Data.Odbc
Imports Microsoft.VisualBasic.CompilerServices
Imports GP.DAO
Imports GP.Dominio
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls
Imports GP.Dominio.ESocial
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrMovimentoAfastamento : Inherits SULibrary.SUControlador

    Public Sub sbbButtonBar_Exclui()
        Try
            Dim excluiFolha As Boolean

            ' ValidarExclusao fills excluiFolha by reference, and the flag is read only when
            ' deciding whether to delete the calculation.
            If Not ValidarExclusao(excluiFolha) Then Return

            ESocialVerificarSeDeveReabrirFolhaExclusao()

            ' The shift+del hint appears only when more than one record is loaded. Answering No
            ' returns before the transaction starts.
            If historicoAfastamentosOriginais.Count > 1 Then
                If MsgBox6("Excluir todos os lançamentos? " & vbCr & "Para excluir individualmente, " &
                       "utilize as teclas shift+del.", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Mensagem") = MsgBoxResult.No Then Return

            Else
                If MsgBox6("Excluir todos os lançamentos? ", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Mensagem") = MsgBoxResult.No Then Return
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' From here to the commit is one transaction. The catch rolls back only when
            ' glbInTransacao is set.
            supBeginTrans()

            For Each historico In historicoAfastamentosOriginais

                ' Vacation-interruption records get extra cleanup before the record itself is
                ' deleted.
                If historico.InterrupcaoDeFerias Then
                    ExcluirInterrupcaoDeFerias(historico)
                End If

                historicoAfastamentosDao.Excluir(historico, "HistoricoAfastamento")
                historicoAfastamentoIntervaloDao.Excluir(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato,
                                                         historico.DtInicioAfastamento, historico.CdMotivoAfastamento)

                Dim movimentoExcluido = movimentoAtoLegalDao.ObterId(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato,
                                                                     historico.DtInicioAfastamento, 5, historico.CdMotivoAfastamento)

                If movimentoExcluido IsNot Nothing Then
                    movimentoAtoLegalDao.Excluir(movimentoExcluido, "MovimentoAtoLegal")
                End If

                GravarLogAtualizacao(Enums.TipoLog.Exclusao, historico)

                ' The record's list position is logged as its key, so the first record logs "0".
                Call modLOG.GravaLogCadastroAtualizacao(CStr(9), "EXC",
                    CStr(historicoAfastamentosOriginais.IndexOf(historico)), SelecaoFuncionario.Matricula & " " & CStr(SelecaoFuncionario.Contrato),
                    "", "Cd.Afast.:" & CStr(historico.CdMotivoAfastamento) & " Dt.Início:" & DiaMesEAno(historico.DtInicioAfastamento), "")

                Call ESocialEnviarFilaExcluirS2230(SelecaoFuncionario.Matricula, CInt(mskSqContrato.Text), CStr(historico.DtInicioAfastamento), historico.CdMotivoAfastamento, 1)

            Next


            ' These helpers return False on failure, and throwing routes that failure to the
            ' rollback in the catch.
            If Not Atualiza_dtAltFxaTpo_dtAltFer13s(glbCdPessoa, SelecaoFuncionario.Matricula, mskSqContrato.Text) Then
                Throw New Exception(glbMensagemErroODBC)
            End If

            If Not MarcaAtualizacaoPeriodosFerias(SelecaoFuncionario.Matricula, mskSqContrato.Text, glbDtRef) Then
                Throw New Exception(glbMensagemErroODBC)
            End If

            ' The calculation is deleted only if validation asked for it and calculoFechado is
            ' False.
            If excluiFolha And (Not calculoFechado) Then
                Call DeletaCalculoMatricula(glbCdPessoa, SelecaoFuncionario.Matricula, mskSqContrato.Text, glbDtRef, 9, 1, False, False, False, 0, True, 0)
            End If

            Call FiltroResultadoDeleta(SelecaoFuncionario.Matricula, mskSqContrato.Text, 0)

            supCommitTrans()

            supLimpaForm(Form)

        Catch e As Exception
            If glbInTransacao Then supRollback()
            Call supTrataErro(Err, Nothing)
        Finally
            ' Finally also runs for the early returns, so the cursor is always reset.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

End Class
