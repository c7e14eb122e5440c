' Recalculates the integrity records of the plan of accounts in the PAO database while showing a
' progress window. funProcessaIntegridadePlanoContas first deletes every row of
' PPAPlanoContaOcorrenciaOrigem. It then walks occurrences altered from 2016 on, joined with their
' accounts, and loads each one into a clsObjBancoDados and into the occurrence container of a
' clsPlanoConta. ProcessaIntegridadeRegistro then runs and both containers are written again.
' glfBarraProgresso is module state, created at the start of a run and released at its end.
Option Explicit On
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Public Module modIntegridadeHash

    Private glfBarraProgresso As SULibrary.clsProgresso        ' Barra de progresso

#Region "Integridade Plano Contas"
    Public Function funProcessaIntegridadePlanoContas(Optional ByVal parMensagemErro As String = "") As Boolean
        'Atualiza os hashs da tabela PPAPlanoConta

        Dim logCtaIntegridade As Boolean
        Dim intQtd As Integer, QtdRegistroLidos As Integer
        Dim rst As DAORecordset
        Dim r As New RecordSetFinanceira

        'Deleta todos os registros da PPAPlanoContaOcorrenciaOrigem
        VB6Methods.DoEvents6()
        ' The delete runs first; if Exec fails, nothing else happens and the function returns its
        ' default False.
        r.setSQL(" DELETE FROM PPAPlanoContaOcorrenciaOrigem ", enuBancoFinanceira.PAO)
        logCtaIntegridade = r.Exec()

        If logCtaIntegridade = True Then

            'Processa a integridade de cada registro da PPAPlanoContaOcorrencia
            Dim objBD As New clsObjBancoDados
            Dim objPlanCont As New clsPlanoConta

            ' objBD is bound to objPlanCont on the PAO database. The If below runs its block only
            ' when the recordset opens, because Not True is False, and False equals 0; otherwise
            ' the function returns False.
            objBD.Inicializar(objPlanCont, enuBancoFinanceira.PAO)

            'SELECIONA OS REGISTROS DO PLANO DE CONTAS ALTERADOS A PARTIR DE 2016
            If (Not supCreateRecordset("" &
                                  " SELECT * FROM PPAPlanoContaOcorrencia PCO" &
                                  "  INNER JOIN PPAPlanoConta PC ON PC.cdContaContabil = PCO.cdContaContabil " &
                                  " WHERE YEAR(PCO.dtAlteracao) >= 2016 ",
                                  0, glbDatabase, glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rst)) = 0 Then

                intQtd = rst.RecordCount
                QtdRegistroLidos = 0
                glfBarraProgresso = New SULibrary.clsProgresso

                With glfBarraProgresso
                    .BarraProgressoVisivel = True
                    .BotaoCancela = False
                    .TipoImagem = enuImagemProgresso.progAtualiza
                    .Titulo = "Aguarde"
                    .Mensagem(1) = "Atualizando Plano de Contas"
                    .ValorMinimo = 0
                    .ValorMaximo = 100
                    .Valor = 0
                End With

                glfBarraProgresso.MostraJanela()

                If Not rst.EOF Then
                    rst.MoveFirst()

                    Do While Not rst.EOF
                        QtdRegistroLidos += 1
                        ' The percentage uses integer division, so 3 of 8 records gives 300 \ 8 =
                        ' 37. An intQtd of 0 never reaches this line because the loop needs a
                        ' record.
                        glfBarraProgresso.Valor = ((QtdRegistroLidos * 100) \ intQtd)
                        VB6Methods.DoEvents6()

                        ' The same recordset row is loaded into both containers before
                        ' ProcessaIntegridadeRegistro runs.
                        objBD.Dados.LoadRecordFromRecordset(rst)
                        objPlanCont.OcorrenciaObjBD.Dados.LoadRecordFromRecordset(rst)

                        'ATUALIZA INFORMAÇÕES DE INTEGRIDADE
                        If Not objPlanCont.ProcessaIntegridadeRegistro() Then
                            ' A failure returns False at once, with the earlier records already
                            ' processed.
                            Exit Function
                        End If

                        'grava registro de integradade
                        objBD.Dados.Delete()
                        objPlanCont.OcorrenciaObjBD.Dados.Delete()

                        objBD.Dados.Insert()
                        objPlanCont.OcorrenciaObjBD.Dados.Insert()

                        rst.MoveNext()
                    Loop
                End If

                objBD = Nothing
                objPlanCont = Nothing
                rst.Close()
                glfBarraProgresso.EscondeJanela()
                glfBarraProgresso = Nothing
                funProcessaIntegridadePlanoContas = True

            End If
        End If
    End Function
#End Region

End Module
