' Recomputes percentage columns in two shared in-memory expense tables, and runs a SQL query into
' either a recordset or a container. The first routine fills PercFE and PercGE on each row of
' glfDespesaSaude from that row's own columns. The second fills PercHF and PercIG in
' glfDespesaSaudeNaoComp as shares of values read from the last row of glfDespesaSaude, so that
' table needs its data before the second routine runs. Both routines call SaveIndex before the
' loop and LoadIndex after it, and all three routines show exceptions in a message box instead of
' rethrowing them.
Imports SULibrary

Partial Public Module modAnexo12Receitas

#Region "Funcoes Privadas"

    Private Sub subRecalculaPercentuaisDespesaSaude()
        'Calcula percentuais

        Try
            With glfDespesaSaude

                .SaveIndex()
                .MoveFirst()

                Do While Not glfDespesaSaude.EOF

                    ' A budget of zero or less gives 0 instead of dividing. For example, 250
                    ' committed against a budget of 1000 gives 25.00.
                    If glfDespesaSaude!vlOrcadoAtualizado_E.AsCurrency > 0 Then
                        .FieldByName("PercFE").AsCurrency = modFuncoesGerais.funArredondarPerc((.FieldByName("vlDespesaEmpenhada_F").AsCurrency / .FieldByName("vlOrcadoAtualizado_E").AsCurrency) * 100, 2)
                    Else
                        .FieldByName("PercFE").AsCurrency = 0
                    End If

                    ' Both branches apply the same liquidated-over-budget formula, so PercGE comes
                    ' out the same whatever the final month is.
                    If Val(glfnrMesFinal) = 12 Then
                        If .FieldByName("vlOrcadoAtualizado_E").AsCurrency > 0 Then
                            .FieldByName("PercGE").AsCurrency = modFuncoesGerais.funArredondarPerc((.FieldByName("vlDespesaLiquidada_G").AsCurrency / .FieldByName("vlOrcadoAtualizado_E").AsCurrency) * 100, 2)
                        Else
                            .FieldByName("PercGE").AsCurrency = 0
                        End If
                    Else
                        If .FieldByName("vlOrcadoAtualizado_E").AsCurrency > 0 Then
                            .FieldByName("PercGE").AsCurrency = modFuncoesGerais.funArredondarPerc((.FieldByName("vlDespesaLiquidada_G").AsCurrency / .FieldByName("vlOrcadoAtualizado_E").AsCurrency) * 100, 2)
                        Else
                            .FieldByName("PercGE").AsCurrency = 0
                        End If
                    End If

                    .MoveNext()

                Loop

                .LoadIndex()

            End With

        Catch ex As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub subRecalculaPercentuaisDespesaSaudeNaoComp()

        'Calcula percentuais

        Try
            With glfDespesaSaude
                ' This leaves glfDespesaSaude on its last row. The loop below then divides by that
                ' row's F and G values for every non-computable row.
                .MoveLast()
            End With

            With glfDespesaSaudeNaoComp

                .SaveIndex()
                .MoveFirst()


                Do While Not glfDespesaSaudeNaoComp.EOF

                    ' For example, 50 in H against 200 in F on that last row gives 25.00. An F of
                    ' zero or less gives 0.
                    If glfDespesaSaude!vlDespesaEmpenhada_F.AsCurrency > 0 Then
                        .FieldByName("PercHF").AsCurrency = modFuncoesGerais.funArredondarPerc((.FieldByName("vlDespesaEmpenhada_H").AsCurrency / glfDespesaSaude!vlDespesaEmpenhada_F.AsCurrency) * 100, 2)
                    Else
                        .FieldByName("PercHF").AsCurrency = 0
                    End If

                    If glfDespesaSaude!vlDespesaLiquidada_G.AsCurrency > 0 Then
                        .FieldByName("PercIG").AsCurrency = modFuncoesGerais.funArredondarPerc((.FieldByName("vlDespesaLiquidada_i").AsCurrency / glfDespesaSaude!vlDespesaLiquidada_G.AsCurrency) * 100, 2)
                    Else
                        .FieldByName("PercIG").AsCurrency = 0
                    End If


                    .MoveNext()

                Loop

                .LoadIndex()

            End With

        Catch ex As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the chosen path finishes without an early exit or an exception.
    ''' Otherwise the default False is returned.
    ''' </summary>
    Private Function funExecRecordSetContainer(ByVal parSQL As String, ByVal parObjetoPesquisa As Object, ByVal parDatabaseMvtoODBC As VBLibrary.DAODatabase, Optional ByVal paridBanco As GARMETIX.Financeira.Dominio.enuBancoFinanceira = Nothing) As Boolean

        Try

            ' With no database, a recordset runs ExecSQL against CAPACIDADE_PAGAMENTO and ignores
            ' paridBanco, while a container is filled through CarregaSQL using paridBanco. An
            ' object of any other type runs nothing but still returns True.
            If parDatabaseMvtoODBC Is Nothing Then
                If TypeOf parObjetoPesquisa Is RecordSetFinanceira Then
                    If Not parObjetoPesquisa.ExecSQL(parSQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.CAPACIDADE_PAGAMENTO) Then
                        Exit Function
                    End If
                ElseIf TypeOf parObjetoPesquisa Is SULibrary.clsContainer Then
                    CarregaSQL(parSQL, parObjetoPesquisa, paridBanco, False, Nothing, Nothing)
                End If
            Else
                If TypeOf parObjetoPesquisa Is RecordSetFinanceira Then
                    parObjetoPesquisa.setSQLDB(parSQL, Nothing, parDatabaseMvtoODBC, glbPlataforma)
                    If Not parObjetoPesquisa.exec Then Exit Function
                ElseIf TypeOf parObjetoPesquisa Is SULibrary.clsContainer Then
                    ' The temporary recordset is disposed by Using once its snapshot has been
                    ' loaded into the container.
                    Using lngRsAux As New RecordSetFinanceira
                        lngRsAux.setSQLDB(parSQL, Nothing, parDatabaseMvtoODBC, glbPlataforma, 0)
                        If Not lngRsAux.exec Then Exit Function
                        parObjetoPesquisa.LoadFromRecordset(lngRsAux.snapShot)
                    End Using
                End If
            End If

            funExecRecordSetContainer = True

        Catch ex As Exception
            ' After the message is shown, the function returns False.
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Function
#End Region

End Module
