' Computes the revenue figures behind the RCL used for the debt-limit statement. A first query,
' built by the year-appropriate SQL builder, supplies revenues to include, and a second supplies
' amounts to deduct. Both run through the shared global glbSQL and one reused forward-only
' recordset. The deduction total is then taken off the current-year figure.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Module modAnexo03_RREO

#Region "RREO ANEXO 03"
#Region "[RREO3] - Demonstrativo da RCL para fins da apuração do cumprimento do limite de endividamento (RGF Anexo 6)"
    Public Sub subCalculaRCL_RGFAnexo06(ByVal parCdUG As Int16,
                                        ByVal parUGRPPS As String,
                                        ByVal pardtMesInicial As Int16,
                                        ByVal pardtMesFinal As Int16,
                                        ByRef parlocVlReceitaAtu As Decimal,
                                        ByRef parlocVlReceitaAnt As Decimal,
                                        ByRef parlocVlReceitaAno As Decimal,
                                        Optional ByVal parGeraRelatorio As Boolean = True)
        Dim lcValorRestituidoExercicioAnterior As Decimal = 0
        Dim rs As DAORecordset = Nothing

        ' The three ByRef outputs are zeroed first, so an early Exit Sub when a recordset cannot
        ' be opened leaves them at zero or at partial totals.
        parlocVlReceitaAtu = 0
        parlocVlReceitaAnt = 0
        parlocVlReceitaAno = 0

        'Executa Rotina para Incluir as Receitas para Compor a Base de Cálculo da RCL
        If Year(VariaveisGlobais.glbDtMovimento) >= 2018 Then
            ' The movement year picks the builder. Kind 1 asks for inclusion rows, passing the
            ' final month, the month after it and the previous year.
            glbSQL = FunMontaSQLAnexo3RREO_2018(1, parCdUG, parUGRPPS, Val(pardtMesFinal), Val(pardtMesFinal + 1), Year(VariaveisGlobais.glbDtMovimento) - 1, 539, -1, parGeraRelatorio, False)
        Else
            glbSQL = FunMontaSQLAnexo3RREO(1, parCdUG, parUGRPPS, Val(pardtMesFinal), Val(pardtMesFinal + 1), Year(VariaveisGlobais.glbDtMovimento) - 1, 539, -1, parGeraRelatorio, False, True)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Forward_Only, glbPlataforma, rs) Then Exit Sub
        Do While Not rs.EOF
            ' Rows from the movement year feed both the current and year totals, and any other
            ' year goes to the prior total. Null amounts count as zero.
            If rs("dtAno").Value = Year(VariaveisGlobais.glbDtMovimento) Then
                parlocVlReceitaAtu = parlocVlReceitaAtu + If(IsNull(rs("vlArrecadada").Value), 0, rs("vlArrecadada").Value)
                parlocVlReceitaAno = parlocVlReceitaAno + If(IsNull(rs("vlArrecadada").Value), 0, rs("vlArrecadada").Value)
            Else
                parlocVlReceitaAnt = parlocVlReceitaAnt + If(IsNull(rs("vlArrecadada").Value), 0, rs("vlArrecadada").Value)
            End If
            rs.MoveNext()

        Loop

        ' FECHA OS RECORDSETS 

        rs.Close()

        'Executa Rotina para Deduzir as Receitas para Compor a Base de Cálculo da RCL
        If Year(VariaveisGlobais.glbDtMovimento) >= 2018 Then
            glbSQL = FunMontaSQLAnexo3RREO_2018(2, parCdUG, parUGRPPS, Val(pardtMesFinal), Val(pardtMesFinal + 1), Year(VariaveisGlobais.glbDtMovimento) - 1, 539, -1, parGeraRelatorio, False)
        Else
            glbSQL = FunMontaSQLAnexo3RREO(2, parCdUG, parUGRPPS, Val(pardtMesFinal), Val(pardtMesFinal + 1), Year(VariaveisGlobais.glbDtMovimento) - 1, 539, -1, parGeraRelatorio, False, True)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Forward_Only, glbPlataforma, rs) Then Exit Sub
        Do While Not rs.EOF
            ' A nonzero informed value takes precedence over the collected amount for each
            ' deduction row.
            If rs("vlInformado").Value <> 0 Then
                lcValorRestituidoExercicioAnterior = lcValorRestituidoExercicioAnterior + If(IsNull(rs("vlInformado").Value), 0, rs("vlInformado").Value)
            Else
                lcValorRestituidoExercicioAnterior = lcValorRestituidoExercicioAnterior + If(IsNull(rs("vlArrecadada").Value), 0, rs("vlArrecadada").Value)
            End If
            rs.MoveNext()

        Loop

        ' FECHA OS RECORDSETS 

        rs.Close()

        ' Only the current-year total is reduced, so parlocVlReceitaAno keeps the gross figure.
        ' For example, 1000 collected less 150 in deductions gives Atu 850 and Ano 1000.
        parlocVlReceitaAtu = parlocVlReceitaAtu - lcValorRestituidoExercicioAnterior

    End Sub
#End Region
#End Region

End Module
