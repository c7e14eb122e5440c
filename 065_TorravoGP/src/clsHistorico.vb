' Keeps the monthly financial record headers (FichaFinanceiraHeader) and the functional-group
' history of one employee contract in step, the contract being picked by the matricula and
' Seq_Contrato properties. The month being worked on is held in glfDtInicioHistorico, which the
' per-month helpers read, so each loop assigns it before every helper call. zzzDataAdmissao_Altera
' drives an admission-date change: it deletes headers for the months between the old and new
' dates, generates missing months up to the reference month glbDtRef, rewrites dtAdmissao on each
' month, then removes anything before the new admission month. Database work goes through
' supCreateRecordset with SQL built as strings, dates written month-first between # signs, and
' each step reports success as a Boolean that stops the caller on False.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clsHistorico

    'Constantes =================================================================================
    ' 28/07/2016 Tickete #158123 - Constante com a chave de criptografia usada para alterar a 
    '                FFH para a nova legislação de 2013
    Private Const dsChaveCriptografia As String = "DTNBCASP"


    'Variaveis Evento
    Public Event Notifica As NotificaEventHandler

    'Variaveis Locais 
    Private glfcdMatricula As Integer
    Private glfSqcontrato As Short
    Private glfnrMesesAnterioresHistorico As Short
    Private glftagMenu As Object
    ''' <summary>
    ''' Employee number placed in the WHERE clause or VALUES list of each SQL statement built here;
    ''' set it and Seq_Contrato before calling any helper.
    ''' </summary>
    Public WriteOnly Property matricula() As Integer
        Set(Value As Integer)
            glfcdMatricula = Value
        End Set
    End Property
    Public WriteOnly Property Seq_Contrato() As Short
        Set(Value As Short)
            glfSqcontrato = Value
        End Set
    End Property
    Public WriteOnly Property DataInicioHistorico() As String
        Set(ByVal Value As String)
            If IsDate6(Value) Then
                ' A valid date is moved to the first day of its month, so "15/03/2020" is stored
                ' as "01/03/2020"; the monthly comparisons and the month-first # literals below
                ' rely on this day-first, first-of-month form, and any other text is stored as
                ' given.
                glfDtInicioHistorico = "01/" & Format6(Value, "MM/YYYY", 0, 0)
            Else
                glfDtInicioHistorico = Value
            End If
        End Set
    End Property

    Public WriteOnly Property NumeroMesesAnterioresHistorico() As String
        Set(ByVal Value As String)
            ' The String is converted to Short when assigned, so it must hold a whole number
            ' within Short range.
            glfnrMesesAnterioresHistorico = Value
        End Set
    End Property

    Public WriteOnly Property tagMenu() As Object
        Set(Value As Object)
            Me.glftagMenu = Value
        End Set
    End Property

    Private cFFHeader As clsContainer
    Private cFFVerba As clsContainer
    Private cDados As clsContainer
    Private locArray As typQualquer()
    ''' <summary>
    ''' Indexed with enuHeader members; zzzFFH_GrupoFuncional reads the new functional group from
    ''' it, so it must hold a value before that runs.
    ''' </summary>
    Private locServico As Object


    ''' <summary>
    ''' Writes the new admission date onto the header of the month in glfDtInicioHistorico;
    ''' zzzDataAdmissao_Altera calls it once per month from the new admission month through the
    ''' reference month.
    ''' </summary>
    Private Function zzzDataAdmissao_Atualiza(ByVal parDataAdmissaoNova As String) As Boolean

        ' A função retorna True se todas as operações forem executadas corretamente
        zzzDataAdmissao_Atualiza = False
        ' Verifica se a data é valida
        If Not IsDate6(parDataAdmissaoNova) Then
            zzzDataAdmissao_Atualiza = False
            ' Caso já exista a ficha financeira a mesma será alterada
            ' (desta maneira, alterando a data da admissão, por exemplo de 07/05/2002 para 01/05/2002)
        ElseIf zzzTemFichaFinanceiraHeader(0) = True AndAlso zzzGeraFichaFinanceiraHeaderSistema(0) = False Then
            ' Reached when a header exists for the month but
            ' zzzGeraFichaFinanceiraHeaderSistema(0) returns False; AndAlso means generation is
            ' only attempted when the header check returns True, so a month without a header goes
            ' straight to the UPDATE.
            zzzDataAdmissao_Atualiza = False
        ElseIf Not supCreateRecordset("UPDATE FichaFinanceiraHeader " _
                           & " SET" _
                           & " dtAdmissao = #" & Format6(parDataAdmissaoNova, "mm/dd/yyyy", 0, 0) & "#" _
                           & " WHERE cdMatricula = " & CStr(glfcdMatricula) _
                           & " AND sqContrato = " & CStr(glfSqcontrato) _
                           & " AND dtCompetencia = #" & Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#" _
                           , 0, _
                           glbDataBaseEmpresa, _
                           glbDatabaseEmpresaODBC, _
                           rdOpenDynamic, glbPlataforma) Then
            ' Reached when the UPDATE fails; it filters on matricula, contract and competence,
            ' with dates written month-first, so a competence of 01/05/2002 becomes #05/01/2002#.
            zzzDataAdmissao_Atualiza = False
        Else
            zzzDataAdmissao_Atualiza = True
        End If

    End Function

    ' Evento de notificação deste objeto
    Private Sub zzzNotifica(ByVal parMsg As String)
        ' Handlers receive the per-month progress text from zzzDataAdmissao_Altera; with no
        ' handler attached the event does nothing.
        RaiseEvent Notifica(parMsg)
    End Sub

    ''' <summary>
    ''' Reads dtAdmissao (old) and dtAdmissaoNova (new) through late-bound ! access, and runs four
    ''' steps in order: delete, generate, update, purge. Any failure returns False at once, leaving
    ''' the later steps unrun.
    ''' </summary>
    Private Function zzzDataAdmissao_Altera(parParametros As Object) As Boolean
        ' A função retorna True se esta executar todos os processos
        ' necessários para atualizar o histórico após a alteração
        ' da data de admissão.
        ' Caso não seja possível atualizar os registros do histórico
        ' devido ao critério passado a função retorna False.
        Dim locDtAntes As String = ""
        Dim locDtDepois As String = ""
        zzzDataAdmissao_Altera = False
        ' The "yyyymm" strings have fixed width, so comparing them as text orders months
        ' correctly; the earlier of the two admission months becomes the loop start and the later
        ' one its end.
        If Format6(parParametros!dtAdmissaoNova, "yyyymm", 0, 0) < Format6(parParametros!dtAdmissao, "yyyymm", 0, 0) Then
            locDtAntes = Format6("01/" & Format6(parParametros!dtAdmissaoNova, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
            locDtDepois = Format6("01/" & Format6(parParametros!dtAdmissao, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
        Else
            locDtAntes = Format6("01/" & Format6(parParametros!dtAdmissao, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
            locDtDepois = Format6("01/" & Format6(parParametros!dtAdmissaoNova, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
        End If
        ' Deletes the months from the earlier admission month up to, but not including, the later
        ' one. Old 15/03/2020 and new 10/06/2020 delete March, April and May; the same pair
        ' reversed deletes the same months; equal months delete nothing.
        While Format6(locDtAntes, "yyyymm", 0, 0) < Format6(locDtDepois, "yyyymm", 0, 0)
            ' The helper works on glfDtInicioHistorico, so it must be set to the loop month before
            ' each call.
            glfDtInicioHistorico = locDtAntes
            zzzNotifica("Excluindo informações do empregado de " & Format6(locDtAntes, "mm/yyyy", 0, 0))
            If Not zzzExcluiFichaFinanceiraHeader(0) Then
                zzzDataAdmissao_Altera = False
                Exit Function
            End If
            ' Steps one calendar month; the loop exits once the month reaches the end month.
            locDtAntes = DateAdd6("m", 1, locDtAntes)
        End While

        ' Second range: from the new admission month up to, but not including, the reference month
        ' glbDtRef, where headers for each month are generated.
        locDtAntes = Format6("01/" & Format6(parParametros!dtAdmissaoNova, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
        locDtDepois = Format6("01/" & Format6(glbDtRef, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
        ' VERIFICA SE A FICHA FINANCEIRA DO PERÍODO JÁ FOI CALCULADA
        While Format6(locDtAntes, "yyyymm", 0, 0) < Format6(locDtDepois, "yyyymm", 0, 0)
            glfDtInicioHistorico = locDtAntes
            zzzNotifica("Gerando informações do empregado para " & Format6(locDtAntes, "mm/yyyy", 0, 0))
            ' Generation for a month depends on the header and parameters set above; a failure
            ' stops the whole change.
            If Not zzzCalculo_GeraFFH(parParametros) Then
                zzzDataAdmissao_Altera = False
                Exit Function
            End If
            locDtAntes = DateAdd6("m", 1, locDtAntes)
        End While

        ' Third range: same start, but the loop below uses <=, so the reference month's header
        ' also receives the new admission date.
        locDtAntes = Format6("01/" & Format6(parParametros!dtAdmissaoNova, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
        locDtDepois = Format6("01/" & Format6(glbDtRef, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
        ' ATUALIZA TODA A FICHA FINANCEIRA
        While Format6(locDtAntes, "yyyymm", 0, 0) <= Format6(locDtDepois, "yyyymm", 0, 0)
            glfDtInicioHistorico = locDtAntes
            zzzNotifica("Atualizando informações do empregado para " & Format6(locDtAntes, "mm/yyyy", 0, 0))
            ' Each month's header gets dtAdmissaoNova; this runs after generation so newly created
            ' months are updated too.
            If Not zzzDataAdmissao_Atualiza(parParametros!dtAdmissaoNova) Then
                zzzDataAdmissao_Altera = False
                Exit Function
            End If
            locDtAntes = DateAdd6("m", 1, locDtAntes)
        End While
        ' Exclui qualquer competência anterior à nova data de admissão
        If Not supCreateRecordset("DELETE FROM FichaFinanceiraHeader  " &
                           " WHERE cdMatricula = " & CStr(glfcdMatricula) &
                           " AND sqContrato = " & CStr(glfSqcontrato) &
                           " AND dtCompetencia < #" & Format6("01/" & Format6(parParametros!dtAdmissaoNova, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#",
                           0,
                           glbDataBaseEmpresa,
                           glbDatabaseEmpresaODBC,
                           rdOpenDynamic, glbPlataforma) Then
            ' The final DELETE removes every header dated before the first day of the new
            ' admission month; if it fails the function returns False even though the headers were
            ' already updated.
            zzzDataAdmissao_Altera = False
            Exit Function
        End If
        ' True only after all three loops and the final DELETE have succeeded.
        zzzDataAdmissao_Altera = True
    End Function

    ''' <summary>
    ''' Makes sure a header exists for the month in glfDtInicioHistorico by copying the latest
    ''' earlier header of type 0 into it. It has no declared return type, so the Boolean result
    ''' comes back as Object.
    ''' </summary>
    Private Function zzzCalculo_CopiaUltimaFFH()

        ' A função retorna True se a ficha financeira existe ou foi copiada
        zzzCalculo_CopiaUltimaFFH = False
        ' An existing header for the month is kept as it is and the function returns True without
        ' copying.
        If Not zzzTemFichaFinanceiraHeader(0) Then
            ' The INSERT has no column list, so the selected values must follow the table's column
            ' order; dtCompetencia is replaced by the current month, one column takes GETDATE(),
            ' and the rest come from the newest earlier row. If no earlier row exists the SELECT
            ' yields nothing and no row is inserted.
            If Not supCreateRecordset("INSERT INTO FichaFinanceiraHeader" &
                               " SELECT TOP 1" &
                               " FFH.cdMatricula," &
                               " FFH.sqContrato," &
                               " #" & Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#," &
                               " FFH.tpRegistro," &
                               " FFH.cdCargo," &
                               " FFH.cdFuncaoCargo," &
                               " FFH.nrNivelCargo," &
                               " FFH.cdMotivoCargo," &
                               " FFH.cdFilial," &
                               " FFH.cdLocalTrabalho," &
                               " FFH.cdLocalContraCheque," &
                               " FFH.tpPagamento," &
                               " FFH.cdEstruturaSalarial," &
                               " FFH.cdGrupoFaixaSalarial," &
                               " FFH.nrSequenciaFaixa," &
                               " FFH.vlSalarioFaixa," &
                               " FFH.vlCotacaoIndicadorFaixa," &
                               " FFH.dtInicioFaixa," &
                               " FFH.dtFinalFaixa," &
                               " FFH.vlSalarioFixo," &
                               " FFH.vlCotacaoIndicadorFixo," &
                               " FFH.dtInicioFixo," &
                               " FFH.dtFinalFixo," &
                               " FFH.cdMotivoSalario," &
                               " FFH.nrHorasSalarioFaixa," &
                               " FFH.cdVinculoEmpregaticio," &
                               " FFH.cdGrupoFuncional," &
                               " FFH.nrBancoCC," &
                               " FFH.nrAgenciaCC," &
                               " FFH.nrContaCC," &
                               " FFH.dgContaCC," &
                               " FFH.tpContaCC," &
                               " FFH.cdAgenteNocivo," &
                               " GETDATE()," &
                               " FFH.dtAdmissao" &
                               " FROM FichaFinanceiraHeader FFH" &
                               " WHERE cdMatricula = " & CStr(glfcdMatricula) &
                               " AND sqContrato = " & CStr(glfSqcontrato) &
                               " AND dtCompetencia <  #" & Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#" &
                               " AND FFH.tpRegistro = 0" &
                               " ORDER BY dtCompetencia DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               rdOpenDynamic, glbPlataforma) Then
                ' Returns the initial False when the copy statement fails.
                Exit Function
            End If
        End If
        ' True when the header already existed or the copy statement ran.
        zzzCalculo_CopiaUltimaFFH = True
    End Function

    ''' <summary>
    ''' Records in HistoricoGrupoFuncional the functional group from locServico for the month in
    ''' glfDtInicioHistorico, and where a later month still precedes the reference month, restores
    ''' the previous group from the following month.
    ''' </summary>
    Private Function zzzFFH_GrupoFuncional() As Boolean
        ' A função retorna True se esta executar todas as operações
        ' necessárias para criação da ficha financeira

        Dim locRecordset As DAORecordset = Nothing

        zzzFFH_GrupoFuncional = False

        ' Months at or after the reference month glbDtRef are left alone and count as success.
        If Format6(glfDtInicioHistorico, "yyyymm", 0, 0) >= Format6(glbDtRef, "yyyymm", 0, 0) Then
            zzzFFH_GrupoFuncional = True
            Exit Function
        End If


        ' VERIFICA O CARGO
        If Not supCreateRecordset("SELECT top 1 dtHistorico, cdGrupoFuncional " &
                        " FROM HistoricoGrupoFuncional" &
                        " where cdMatricula =" & glfcdMatricula &
                        " and sqContrato =" & CInt(glfSqcontrato) &
                        " and DtHistorico <= #" & Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#" &
                        " Order By dtHistorico DESC",
                        0,
                        glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC,
                        rdOpenStatic, glbPlataforma, locRecordset) Then
            ' Returns False when the lookup of the latest history row on or before the month
            ' fails.
            Exit Function
        End If
        ' The query is ordered newest first with TOP 1, so this row is the group in force on the
        ' month.
        If locRecordset.EOF = False Then
            ' The group in force started in an earlier month, so a new row dated on this month is
            ' added. With history 01/01/2020 group 5, month 01/03/2020, reference 01/06/2020 and
            ' new group 7, this inserts 01/03/2020 as group 7.
            If Format6(locRecordset("dtHistorico").Value, "yyyymm", 0, 0) < Format6(glfDtInicioHistorico, "yyyymm", 0, 0) Then
                If Not supCreateRecordset("INSERT INTO HistoricoGrupoFuncional (" &
                                   "CdMatricula, " &
                                   "sqContrato, " &
                                   "dtHistorico, " &
                                   "cdGrupoFuncional) " &
                                   " VALUES (" &
                                   CStr(glfcdMatricula) & ", " &
                                   CStr(glfSqcontrato) & ", " &
                                   "#" & Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#" &
                                   ", " & locServico(enuHeader.enuH_cdGrupoFuncional) & ")",
                                   0,
                                   glbDataBaseEmpresa,
                                   glbDatabaseEmpresaODBC,
                                   rdOpenDynamic, glbPlataforma) Then
                    locRecordset.Close()
                    Exit Function
                End If
                ' The next month is still before the reference month, so a row there restores the
                ' earlier group; in the example, 01/04/2020 is inserted as group 5. The outcome of
                ' this insert is not checked and does not change the return value.
                If Format6(DateAdd6("m", 1, glfDtInicioHistorico), "yyyymm", 0, 0) < Format6(glbDtRef, "yyyymm", 0, 0) Then
                    If Not supCreateRecordset("INSERT INTO HistoricoGrupoFuncional (" &
                                       "CdMatricula, " &
                                       "sqContrato, " &
                                       "dtHistorico, " &
                                       "cdGrupoFuncional) " &
                                       " VALUES (" &
                                       CStr(glfcdMatricula) & ", " &
                                       CStr(glfSqcontrato) & ", " &
                                       "#" & Format6(DateAdd6("m", 1, glfDtInicioHistorico), "mm/dd/yyyy", 0, 0) & "#" &
                                       ", " & locRecordset("cdGrupoFuncional").Value & ")",
                                       128,
                                       glbDataBaseEmpresa,
                                       glbDatabaseEmpresaODBC,
                                       rdOpenDynamic, glbPlataforma) Then
                    End If
                End If
            ElseIf Format6(locRecordset("dtHistorico").Value, "yyyymm", 0, 0) = Format6(glfDtInicioHistorico, "yyyymm", 0, 0) Then
                ' A row already exists in this very month, so its group is overwritten with the
                ' new one instead of adding a second row for the same date.
                If Not supCreateRecordset("UPDATE HistoricoGrupoFuncional SET " &
                                   " cdGrupoFuncional = " & locServico(enuHeader.enuH_cdGrupoFuncional) &
                                   " where cdMatricula =" & CStr(glfcdMatricula) &
                                   " and sqContrato =" & CStr(glfSqcontrato) &
                                   " and DtHistorico = #" & Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#",
                                   0,
                                   glbDataBaseEmpresa,
                                   glbDatabaseEmpresaODBC,
                                   rdOpenDynamic, glbPlataforma) Then
                    locRecordset.Close()
                    Exit Function
                End If
                ' Same restore as above, taking the group value read by the earlier query for the
                ' following month.
                If Format6(DateAdd6("m", 1, glfDtInicioHistorico), "yyyymm", 0, 0) < Format6(glbDtRef, "yyyymm", 0, 0) Then
                    If Not supCreateRecordset("INSERT INTO HistoricoGrupoFuncional (" &
                                       "CdMatricula, " &
                                       "sqContrato, " &
                                       "dtHistorico, " &
                                       "cdGrupoFuncional) " &
                                       " VALUES (" &
                                       CStr(glfcdMatricula) & ", " &
                                       CStr(glfSqcontrato) & ", " &
                                       "#" & Format6(DateAdd6("m", 1, glfDtInicioHistorico), "mm/dd/yyyy", 0, 0) & "#" &
                                       ", " & locRecordset("cdGrupoFuncional").Value & ")",
                                       128,
                                       glbDataBaseEmpresa,
                                       glbDatabaseEmpresaODBC,
                                       rdOpenDynamic, glbPlataforma) Then
                    End If
                End If
            End If
        Else
            ' No history exists on or before the month, so a single row with the new group is
            ' inserted and no restore row follows.
            If Not supCreateRecordset("INSERT INTO HistoricoGrupoFuncional (" &
                               "CdMatricula, " &
                               "sqContrato, " &
                               "dtHistorico, " &
                               "cdGrupoFuncional) " &
                               " VALUES (" &
                               CStr(glfcdMatricula) & ", " &
                               CStr(glfSqcontrato) & ", " &
                               "#" & Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#" &
                               ", " & locServico(enuHeader.enuH_cdGrupoFuncional) & ")",
                               0,
                               glbDataBaseEmpresa,
                               glbDatabaseEmpresaODBC,
                               rdOpenDynamic, glbPlataforma) Then
                locRecordset.Close()
                Exit Function
            End If
        End If
        ' Reached after each successful branch; the recordset is closed here, and on the early
        ' failure exits above it is closed before leaving.
        locRecordset.Close()
        zzzFFH_GrupoFuncional = True

    End Function

End Class
