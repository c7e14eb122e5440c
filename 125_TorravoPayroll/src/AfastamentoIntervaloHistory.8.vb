Imports SULibrary
Imports VBLibrary

Partial Module AfastamentoIntervaloHistory

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Grava o período de afastamento com seus diversos intervalos
    ' de acordo com o código do afastamento
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function SIS_GravaHistoricoAfastamentoIntervalos(ByVal PcdMatricula As Double, ByVal pSqContrato As Short, ByVal PDtInicio As Object, ByVal PdtFim As Object, ByVal PcdAfastamento As Short) As Boolean
        Dim iDtInicioIntervalo As Object, iDtFimIntervalo As Object
        Dim rsAfastamento As DAORecordset, rsIntervalo As DAORecordset
        Dim iNrDias As Short
        Dim iNrTotalDias As Short
        Dim iNrIntervalo As Short
        Dim iIgual As Boolean

        glbIgnoraMensagemTransacoesAninhadas = True
        iDtInicioIntervalo = PDtInicio
        iDtFimIntervalo = 0

        SIS_GravaHistoricoAfastamentoIntervalos = False

        If VB6Methods.IsDate6(PdtFim) Then
            ' Inclusive day count, so 01/01 to 01/10 gives 10. A period longer than 32767 days
            ' overflows the Short.
            iNrTotalDias = VB6VariantMethods.DateDiff6("d", PDtInicio, PdtFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
        Else
            ' No end date marks an open-ended leave. 9999 is the same sentinel the reason ranges
            ' use for "indefinite".
            iNrTotalDias = 9999
        End If

        Dim iDias As Short
        iIgual = False
        iDias = 0
        '** Retorna o 1º. intervalo de dias para comparação
        If Not supCreateRecordset("SELECT * FROM HistoricoAfastamentoIntervalo" & " WHERE cdMatricula = " & CStr(PcdMatricula) & " AND sqContrato = " & CStr(pSqContrato) & " AND " & "dtInicioAfastamento = #" & VB6Methods.Format6(PDtInicio, "mm/dd/yyyy", 0, 0) & "#" & " AND cdAfastamento = " & CStr(PcdAfastamento) & " ORDER BY sqIntervalo", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, rsIntervalo) Then GoTo Sair

        If rsIntervalo.EOF = False Then
            If rsIntervalo("sqIntervalo").Value = 1 Then
                If VB6Methods.IsDate6(rsIntervalo("dtFimIntervalo").Value) Then
                    iDias = VB6VariantMethods.DateDiff6("d", rsIntervalo("dtInicioIntervalo").Value, rsIntervalo("dtFimIntervalo").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                Else
                    iDias = 9999
                End If

                ' Flags a stored first range whose length differs from the span its reason
                ' defines, so its length is carried into the rebuilt first range.
                If iDias <> rsIntervalo("NrDiasAte").Value - rsIntervalo("NrDiasDe").Value + 1 Then
                    iIgual = True '** O 1º. intervalo deve ser refeito!
                End If
            Else
                ' When the stored ranges do not start at sequence 1, iDias stays 0, so the new
                ' first range is given no days.
                iIgual = True
            End If
        End If

        rsIntervalo.Close()
        ' The existing ranges were read before the transaction opens, so the first-range length is
        ' captured before the delete below removes it.
        supBeginTrans()

        '** Exclui todos os intervalos do afastamento desejado
        If Not supCreateRecordset("DELETE * FROM HistoricoAfastamentoIntervalo" & " WHERE cdMatricula = " & CStr(PcdMatricula) & " AND sqContrato = " & CStr(pSqContrato) & " AND " & "dtInicioAfastamento = #" & VB6Methods.Format6(PDtInicio, "mm/dd/yyyy", 0, 0) & "#" & " AND cdAfastamento = " & CStr(PcdAfastamento), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            supRollback()
            GoTo Sair
        End If

        '** Retorna os intervalos do Motivo de Afastamento
        If Not supCreateRecordset("SELECT sqIntervalo,nrDiasDe,nrDiasAte FROM MotivoAfastamentoIntervalo" & " WHERE cdAfastamento = " & CStr(PcdAfastamento) & " ORDER BY sqIntervalo", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, rsAfastamento) Then
            supRollback()
            GoTo Sair
        End If

        Do While rsAfastamento.EOF = False

            iNrDias = 0

            '** Caso seja o primeiro intervalo, está na hora de colocar a data inicial
            '** conforme foi digitada pelo usuário quando o afastamento foi planejado
            '** Obs: A data inicial do primeiro intervalo nem sempre é o inicio do afastamento
            If rsAfastamento("sqIntervalo").Value = 1 And rsAfastamento("NrDiasAte").Value <> 9999 And iIgual Then
                '** Como a primeira data já foi entrada por causa dos intervalos, verifica
                '** se é necessário alterá-la conforme os intervalos já entrados pelo usuário.
                If iDias > 0 Then
                    ' Caps at NrDiasAte itself, not at the span. For example, a kept length of 20
                    ' against NrDiasAte 15 becomes 15 days, ending at start + 14.
                    If iDias > rsAfastamento("NrDiasAte").Value Then
                        iDias = rsAfastamento("NrDiasAte").Value
                    End If

                    iDtFimIntervalo = VB6VariantMethods.DateAdd6("d", iDias - 1, iDtInicioIntervalo)

                    iNrDias = iDias
                    iNrTotalDias = iNrTotalDias - iNrDias
                Else
                    ' Sets the end to the day before the leave starts, so the next range begins
                    ' exactly on PDtInicio. With iNrDias at 0, this range is not inserted.
                    iDtFimIntervalo = VB6VariantMethods.DateAdd6("d", -1, iDtInicioIntervalo)
                    iNrDias = 0
                End If
            Else

                '** Não houve intervalos já criados ou ainda há muitos dias sobrando
                If iNrTotalDias > rsAfastamento("NrDiasAte").Value - rsAfastamento("NrDiasDe").Value + 1 Then

                    '** Calcula uma data auxiliar para iniciar o valor do intervalo
                    If VB6Methods.IsDate6(iDtFimIntervalo) Then iDtInicioIntervalo = VB6VariantMethods.DateAdd6("d", 1, iDtFimIntervalo)

                    '** A data de término do intervalo de acordo com o tempo a ser considerado
                    '** pelo Motivo de Afastamento selecionado
                    iDtFimIntervalo = VB6VariantMethods.DateAdd6("d", rsAfastamento("NrDiasAte").Value - rsAfastamento("NrDiasDe").Value, iDtInicioIntervalo)

                    '** A quantidade de dias de afastamento
                    iNrDias = VB6VariantMethods.DateDiff6("d", iDtInicioIntervalo, iDtFimIntervalo, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                    '** Decrementa o total a ser usado pelo(s) próximo(s) intervalo(s)
                    iNrTotalDias = iNrTotalDias - iNrDias

                Else
                    '** Está na hora de gravar o último intervalo
                    If iNrTotalDias = 9999 Then

                        iNrDias = 9999
                    Else

                        '** Calcula uma data auxiliar para iniciar o valor do intervalo
                        If VB6Methods.IsDate6(iDtFimIntervalo) Then iDtInicioIntervalo = VB6VariantMethods.DateAdd6("d", 1, iDtFimIntervalo)

                        ' A bounded last range ends on the user's end date, which may be shorter
                        ' than the reason's span.
                        If rsAfastamento("NrDiasAte").Value <> 9999 Then

                            '** O tempo a ser considerado é justamente o indicado pelo Motivo de Afastamento
                            If VB6Methods.IsDate6(PdtFim) Then
                                iDtFimIntervalo = PdtFim

                                '** A quantidade de dias de afastamento
                                iNrDias = VB6VariantMethods.DateDiff6("d", iDtInicioIntervalo, iDtFimIntervalo, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                            End If
                        Else

                            '** Há a indicação de Afastamento por prazo indeterminado (9999 meses)
                            '** Então está na hora de verificar a data sugerida pelo usuário
                            If VB6Methods.IsDate6(PdtFim) Then

                                '** Se o usuário colocou uma data, irá prevalecer o informado
                                iDtFimIntervalo = PdtFim

                                '** A quantidade de dias de afastamento
                                iNrDias = VB6VariantMethods.DateDiff6("d", iDtInicioIntervalo, iDtFimIntervalo, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                            Else
                                ' An empty value fails IsDate6, so the insert writes null for the
                                ' end date and leaves the leave open.
                                iDtFimIntervalo = ""
                                iNrDias = 9999
                            End If

                        End If

                        '** Decrementa o total a ser usado pelo(s) próximo(s) intervalo(s)
                        iNrTotalDias = iNrTotalDias - iNrDias
                    End If
                End If
            End If

            ' Ranges with no days are skipped, so sequence numbers in the history can have gaps.
            If iNrDias > 0 Then
                '** Insere o intervalo
                If Not supCreateRecordset("INSERT INTO HistoricoAfastamentoIntervalo (" & "cdMatricula," & "sqContrato," & "dtInicioAfastamento," & "cdAfastamento," & "sqIntervalo," & "nrDiasDe," & "nrDiasAte," & "dtInicioIntervalo," & "dtFimIntervalo" & ") VALUES (" & CStr(PcdMatricula) & "," & CStr(pSqContrato) & "," & "#" & VB6Methods.Format6(PDtInicio, "mm/dd/yyyy", 0, 0) & "#" & "," & CStr(PcdAfastamento) & "," & rsAfastamento("sqIntervalo").Value & "," & rsAfastamento("NrDiasDe").Value & "," & rsAfastamento("NrDiasAte").Value & "," & "#" & VB6Methods.Format6(iDtInicioIntervalo, "mm/dd/yyyy", 0, 0) & "#" & "," & If(VB6Methods.IsDate6(iDtFimIntervalo), "#" & VB6Methods.Format6(iDtFimIntervalo, "mm/dd/yyyy", 0, 0) & "#", "null") & ")", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    supRollback()
                    GoTo Sair
                End If
            End If

            ' Stops once the period is used up. The remaining reason ranges get no rows.
            If iNrTotalDias <= 0 Then Exit Do

            '** Pula para o próximo intervalo
            rsAfastamento.MoveNext()
        Loop

        rsAfastamento.Close()

        supCommitTrans()

        SIS_GravaHistoricoAfastamentoIntervalos = True

Sair:
        ' Runs on every exit, success or failure, so the flag set at entry is always cleared.
        glbIgnoraMensagemTransacoesAninhadas = False
    End Function

End Module
