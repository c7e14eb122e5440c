' Rebuilds the HistoricoAfastamentoIntervalo rows for one registration and contract by splitting
' each leave period across the day-range tiers (Intervalo) set up for its leave motive. The
' function deletes the interval rows in scope, then walks the leave history ordered by motive, CID
' and start date, and tracks in ArrayMAI how many days of each tier are already used. A leave of
' the same motive, and of the same CID where the motive considers CID, that starts inside the
' reincidence window of the previous leave keeps filling the same tiers. Otherwise the tier data
' is reloaded through RefazHistoricoAfastamentoIntervalo_CarregaArray. The rows are gathered in a
' local array and inserted after the whole history has been processed.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports GP.Dominio

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUSNMP
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary
Imports GP.Calculo

Imports GP.Extensoes
Imports GARMETIX.eSocial.eSocialFila
Imports LayoutsESocial.Utils


Partial Public Module modGPLIB

    Function RefazHistoricoAfastamentoIntervalo(pcdMatricula As Double, pSqContrato As Short, PcdMotivoAfastamento As Short) As Boolean
        ' Work table names include the main window handle, so each main window gets its own pair
        ' of tables.
        glbTabelaWork1 = "WORK_" & mdiPrincipal.hWnd & "_MOTIVOAFASTAMENTO_VIGENCIA"
        glbTabelaWork2 = "WORK_" & mdiPrincipal.hWnd & "_MOTIVOAFASTAMENTOINTERVALO_VIGENCIA"

        ' Leaving here happens before the result is set to True, so the function returns the
        ' Boolean default, False.
        If RefazHistoricoAfastamentoIntervalo_VIGENCIA() = False Then
            Exit Function
        End If
        Call VB6Methods.DoEvents6()

        On Error GoTo ERRO_Renamed
        On Error GoTo 0

        ' The result is set to True early, and every later failure path sets it back to False.
        RefazHistoricoAfastamentoIntervalo = True

        ' ArrayMAI is indexed directly by the motive code read from each row, so the load must
        ' produce bounds covering every motive code the query can return.
        ReDim ArrayMAI(0)
        ' Slot 0 is never filled, and both the build loop and the insert loop start at 1.
        Dim ArrayHistoricoAfastamentoIntervalo(0) As typHistoricoAfastamentoIntervalo_Refaz

        Dim intMotivoAfastamento As Short
        Dim strTipoCID As String
        Dim strDataReincidencia As String
        Dim strDataInicioIntervalo As String
        Dim lngQtdeDiasProcesso As Integer
        Dim lngDiasIntervalo As Integer

        Dim arrayMAITemp() As typMotivoAfastamento_Refaz
        Dim inAcessa2 As Short
        Dim x As Short

        ' intMotivoAfastamento starts at 0, so the first row starts a new group unless its motive
        ' code is 0.
        strTipoCID = ""
        strDataReincidencia = ""
        strDataInicioIntervalo = ""

        ' buscar todos as faltas - Devido a possibilidade do sistema ja ter um determinado motivo de afastamento com esta opção de 
        '                             desconsiderar afastamento anterior Habilitada e essa opção ter sido avaliada como falsa em algummomento indevidamente podendo causar erro de processamento

        glbSQL = "SELECT CASE WHEN MA.inConsideraCIDAfastamento = 0 THEN '0' ELSE HA.cdCID END as CID,"
        ' When a motive ignores CID, the CID column is '0' for all its rows, so ORDER BY CID keeps
        ' them in plain start-date order. An open leave gets 12/31/2999 as its end date, which
        ' drives the long-day cases further down.
        glbSQL = glbSQL & " HA.cdMatricula, HA.sqContrato, HA.cdMotivoAfastamento, HA.dtInicioAfastamento, HA.cdCID, Coalesce(ha.dtfimafastamento, '12/31/2999', ha.dtfimafastamento) as dtFimAfastamento"
        glbSQL = glbSQL & " FROM HistoricoAfastamento HA"
        glbSQL = glbSQL & " INNER JOIN MotivoAfastamento MA ON (MA.cdAfastamento = HA.cdMotivoAfastamento)"
        glbSQL = glbSQL & " WHERE HA.cdMatricula = " & pcdMatricula
        glbSQL = glbSQL & " AND HA.sqContrato = " & pSqContrato
        glbSQL = glbSQL & " AND MA.inDesconsideraAfastAnt = 0"
        ' A zero or negative motive argument means every motive for the contract. A positive one
        ' limits both this query and the delete below to that motive.
        If Val(PcdMotivoAfastamento) > 0 Then
            glbSQL = glbSQL & " AND HA.cdMotivoAfastamento = " & PcdMotivoAfastamento
        End If
        glbSQL = glbSQL & " ORDER BY HA.cdMotivoAfastamento, CID, HA.dtInicioAfastamento"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            RefazHistoricoAfastamentoIntervalo = False
            Exit Function
        End If


        ' apagar os registros de afastamento para tornar a ser gravado pelo motivo afastamento 
        glbSQL = "DELETE * FROM HistoricoAfastamentoIntervalo"
        ' The delete uses the same scope as the select (contract, motives with
        ' inDesconsideraAfastAnt = 0, optional motive), so only the rows being regenerated are
        ' removed.
        glbSQL = glbSQL & " WHERE cdMatricula = " & pcdMatricula
        glbSQL = glbSQL & " AND sqContrato = " & pSqContrato
        glbSQL = glbSQL & " AND cdAfastamento in("
        glbSQL = glbSQL & " select cdAfastamento from MotivoAfastamento "
        glbSQL = glbSQL & " where inDesconsideraAfastAnt = 0)"
        If Val(PcdMotivoAfastamento) > 0 Then
            glbSQL = glbSQL & " AND HistoricoAfastamentoIntervalo.cdAfastamento = " & PcdMotivoAfastamento
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            RefazHistoricoAfastamentoIntervalo = False
            Exit Function
        End If

        ' Tier data is first loaded for glbDtRef. Each new group below reloads it for the row's
        ' own start date.
        If Not RefazHistoricoAfastamentoIntervalo_CarregaArray(glbDtRef) Then
            GoTo ERRO_Renamed
        End If

        While Not glbSnapShot.EOF

            ' Tratamento para reincidência
            If ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).inConsideraCIDAfastamento Then

                ' With CID considered, a new group starts on a change of motive, or on a change to
                ' a non-blank CID. A blank CID under the same motive stays in the current group.
                ' The reincidence date is taken from this row's end date, so the first row of a
                ' group counts as inside the window unless nrDiasReincidenciaAfast is 0.
                If (intMotivoAfastamento <> glbSnapShot("cdMotivoAfastamento").Value) Or (strTipoCID <> TrataNulo(glbSnapShot("cdCID").Value, "S") And Trim(TrataNulo(glbSnapShot("cdCID").Value, "S")) <> "") Then

                    strDataReincidencia = DateAdd6("d", ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).nrDiasReincidenciaAfast, glbSnapShot("dtFimAfastamento").Value)
                    intMotivoAfastamento = glbSnapShot("cdMotivoAfastamento").Value
                    strTipoCID = TrataNulo(glbSnapShot("cdCID").Value, "S")

                    lngDiasIntervalo = 0

                    If Not RefazHistoricoAfastamentoIntervalo_CarregaArray(glbSnapShot("dtInicioAfastamento").Value) Then
                        GoTo ERRO_Renamed
                    End If

                    GoTo proximo_Renamed
                End If

            Else

                ' Without CID, only a change of motive starts a new group. The CID value is still
                ' stored but does not affect grouping.
                If intMotivoAfastamento <> glbSnapShot("cdMotivoAfastamento").Value Then
                    strDataReincidencia = DateAdd6("d", ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).nrDiasReincidenciaAfast, glbSnapShot("dtFimAfastamento").Value)
                    intMotivoAfastamento = glbSnapShot("cdMotivoAfastamento").Value
                    strTipoCID = TrataNulo(glbSnapShot("cdCID").Value, "S")
                    lngDiasIntervalo = 0
                    If Not RefazHistoricoAfastamentoIntervalo_CarregaArray(glbSnapShot("dtInicioAfastamento").Value) Then
                        GoTo ERRO_Renamed
                    End If
                End If
            End If

proximo_Renamed:

            ' Acumular os intervalos de afastamento
            If VB6Methods.Format6(glbSnapShot("dtInicioAfastamento").Value, "yyyymmdd", 0, 0) > VB6Methods.Format6(strDataReincidencia, "yyyymmdd", 0, 0) Or ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).nrDiasReincidenciaAfast = 0 Then
                lngDiasIntervalo = 0
                If Not RefazHistoricoAfastamentoIntervalo_CarregaArray(glbSnapShot("dtInicioAfastamento").Value) Then
                    GoTo ERRO_Renamed
                End If
            Else

                If ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).inAuxilioDoencaINSS Then
                    If VB6Methods.Format6(glbSnapShot("dtInicioAfastamento").Value, "yyyymmdd", 0, 0) > "20150617" Then

                        ' Inside the window, an INSS sick-leave motive starting after 17/06/2015
                        ' has its tier data reloaded for the new start date. The allocated-day
                        ' counts saved in the clone are then copied back, so days used by earlier
                        ' leaves in the window survive the reload.
                        ReDim arrayMAITemp(0)
                        arrayMAITemp = CloneArray6(ArrayMAI, False)

                        If Not RefazHistoricoAfastamentoIntervalo_CarregaArray(glbSnapShot("dtInicioAfastamento").Value) Then
                            GoTo ERRO_Renamed
                        End If

                        For inAcessa2 = 1 To UBound6(ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo, 1)
                            ' The copy-back only covers tier indexes that exist in both the
                            ' reloaded and the saved array.
                            If inAcessa2 <= UBound6(arrayMAITemp(glbSnapShot("cdMotivoAfastamento").Value).Intervalo, 1) Then
                                ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo(inAcessa2).NrDiasAlocados = arrayMAITemp(glbSnapShot("cdMotivoAfastamento").Value).Intervalo(inAcessa2).NrDiasAlocados
                            End If
                        Next
                    End If
                End If

            End If

            ' The count is inclusive: 01/03 to 10/03 gives DateDiff 9 plus 1, so 10 days. An open
            ' leave, coalesced to 2999, yields a very large count.
            lngQtdeDiasProcesso = DateDiff6("d", glbSnapShot("dtInicioAfastamento").Value, glbSnapShot("dtFimAfastamento").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

            ' The cursor moves forward each time a tier is filled and the rest of the leave spills
            ' into the next one.
            strDataInicioIntervalo = glbSnapShot("dtInicioAfastamento").Value

            For x = 1 To UBound6(ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo, 1)

                ' A slot is appended for each tier, and it is removed again when the tier takes no
                ' days from this leave.
                ReDim Preserve ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1) + 1)

                ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).cdMatricula = glbSnapShot("cdMatricula").Value
                ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).Sqcontrato = glbSnapShot("Sqcontrato").Value
                ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).dtInicioAfastamento = glbSnapShot("dtInicioAfastamento").Value
                ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).cdAfastamento = glbSnapShot("cdMotivoAfastamento").Value
                ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).sqIntervalo = x
                ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).NrDiasDe = ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo(x).NrDiasDe
                ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).NrDiasAte = ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo(x).NrDiasAte

                ' This is the tier's free capacity. Tier 1 to 15 with 5 days already allocated
                ' leaves 15 - 1 + 1 - 5 = 11 days.
                lngDiasIntervalo = ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).NrDiasAte - ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).NrDiasDe + 1 - ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo(x).NrDiasAlocados


                If lngDiasIntervalo <= 0 Then

                    ' The tier is full, so the slot is dropped and the next tier is tried.
                    ReDim Preserve ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1) - 1)

                ElseIf x < UBound6(ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo, 1) AndAlso ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo(x + 1).NrDiasAlocados > 0 Then

                    ' A later tier already holds days, so this earlier tier is not filled again
                    ' and its slot is dropped.
                    ReDim Preserve ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1) - 1)

                Else

                    ' A tier whose upper bound is 9999 or more takes the whole remaining leave at
                    ' once and ends the tier loop.
                    If ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).NrDiasAte >= 9999 Then

                        ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).dtInicioIntervalo = strDataInicioIntervalo
                        ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).dtFimIntervalo = DateAdd6("d", lngQtdeDiasProcesso - 1, ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).dtInicioIntervalo)

                        ' When the day count exceeds 9999, as with an open leave, the allocated
                        ' count is set to 999 instead of adding the count.
                        If lngQtdeDiasProcesso > 9999 Then

                            ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo(x).NrDiasAlocados = 999
                        Else
                            ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo(x).NrDiasAlocados += lngQtdeDiasProcesso
                        End If

                        lngDiasIntervalo = 0
                        Exit For
                    Else

                        If lngDiasIntervalo > 0 Then


                            ' A leave that fits in the tier's free capacity ends there. With 11
                            ' free days and a 10-day leave from 01/03, the interval is 01/03 to
                            ' 10/03 and the allocated count goes from 5 to 15.
                            If lngQtdeDiasProcesso <= lngDiasIntervalo Then


                                ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).dtInicioIntervalo = strDataInicioIntervalo
                                ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).dtFimIntervalo = DateAdd6("d", lngQtdeDiasProcesso - 1, ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).dtInicioIntervalo)

                                ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo(x).NrDiasAlocados += lngQtdeDiasProcesso

                                lngDiasIntervalo = lngDiasIntervalo - lngQtdeDiasProcesso
                                Exit For
                            Else

                                ' A leave that overflows fills the tier and continues in the next
                                ' one. A 20-day leave from 01/03 in an empty 1 to 15 tier gives
                                ' 01/03 to 15/03, then 5 days starting 16/03.
                                ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).dtInicioIntervalo = strDataInicioIntervalo
                                ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).dtFimIntervalo = DateAdd6("d", lngDiasIntervalo - 1, ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).dtInicioIntervalo)

                                ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo(x).NrDiasAlocados += lngDiasIntervalo

                                strDataInicioIntervalo = DateAdd6("d", 1, ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).dtFimIntervalo)
                                lngQtdeDiasProcesso -= lngDiasIntervalo
                                lngDiasIntervalo = 0
                            End If
                        Else

                            If lngQtdeDiasProcesso <= ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).NrDiasAte - ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).NrDiasDe + 1 - ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo(x).NrDiasAlocados Then

                                ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).dtInicioIntervalo = strDataInicioIntervalo
                                ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).dtFimIntervalo = DateAdd6("d", lngQtdeDiasProcesso - 1, ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).dtInicioIntervalo)

                                ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo(x).NrDiasAlocados += lngQtdeDiasProcesso

                                lngDiasIntervalo = ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).NrDiasAte - lngQtdeDiasProcesso

                                Exit For
                            Else

                                ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).dtInicioIntervalo = strDataInicioIntervalo
                                ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).dtFimIntervalo = DateAdd6("d", ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).NrDiasAte, ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).dtInicioIntervalo)
                                strDataInicioIntervalo = DateAdd6("d", 1, ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).dtFimIntervalo)
                                lngQtdeDiasProcesso -= (ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).NrDiasAte - ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo(x).NrDiasAlocados)

                                ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).Intervalo(x).NrDiasAlocados += ArrayHistoricoAfastamentoIntervalo(UBound6(ArrayHistoricoAfastamentoIntervalo, 1)).NrDiasAte

                                lngDiasIntervalo = 0

                            End If
                        End If

                    End If
                End If
            Next

            ' The window is recomputed from this row's end date, so it slides forward with each
            ' leave. The next row is measured against the latest leave in the group, not the
            ' first.
            strDataReincidencia = DateAdd6("d", ArrayMAI(glbSnapShot("cdMotivoAfastamento").Value).nrDiasReincidenciaAfast, glbSnapShot("dtFimAfastamento").Value)

            glbSnapShot.MoveNext()
        End While
        ' The tier loop and the snapshot are finished; from here only the collected slots 1 onward
        ' are written.
        glbSnapShot.Close()

        ' Gravar o HistoricoAfastamentoIntervalo
        For x = 1 To UBound6(ArrayHistoricoAfastamentoIntervalo, 1)

            glbSQL = "INSERT INTO HistoricoAfastamentoIntervalo ("
            glbSQL = glbSQL & "cdMatricula,"
            glbSQL = glbSQL & "sqContrato,"
            glbSQL = glbSQL & "dtInicioAfastamento,"
            glbSQL = glbSQL & "cdAfastamento,"
            glbSQL = glbSQL & "sqIntervalo,"
            glbSQL = glbSQL & "nrDiasDe,"
            glbSQL = glbSQL & "nrDiasAte,"
            glbSQL = glbSQL & "dtInicioIntervalo,"
            glbSQL = glbSQL & "dtFimIntervalo"
            glbSQL = glbSQL & ") VALUES ("
            glbSQL = glbSQL & ArrayHistoricoAfastamentoIntervalo(x).cdMatricula
            glbSQL = glbSQL & "," & ArrayHistoricoAfastamentoIntervalo(x).Sqcontrato
            ' Dates go into #mm/dd/yyyy# literals, the date syntax used by Access/Jet SQL,
            ' regardless of the regional date format.
            glbSQL = glbSQL & ",#" & VB6Methods.Format6(ArrayHistoricoAfastamentoIntervalo(x).dtInicioAfastamento, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "," & ArrayHistoricoAfastamentoIntervalo(x).cdAfastamento
            glbSQL = glbSQL & "," & ArrayHistoricoAfastamentoIntervalo(x).sqIntervalo
            glbSQL = glbSQL & "," & ArrayHistoricoAfastamentoIntervalo(x).NrDiasDe
            glbSQL = glbSQL & "," & ArrayHistoricoAfastamentoIntervalo(x).NrDiasAte
            glbSQL = glbSQL & ",#" & VB6Methods.Format6(ArrayHistoricoAfastamentoIntervalo(x).dtInicioIntervalo, "mm/dd/yyyy", 0, 0) & "#"
            ' An interval end past 2999, which an open leave's large day count can produce, or
            ' equal to 31/12/2999, is written as NULL, so open-ended leaves keep a null end date.
            If VB6Methods.Format6(ArrayHistoricoAfastamentoIntervalo(x).dtFimIntervalo, "yyyy", 0, 0) > "2999" Then
                glbSQL = glbSQL & ",NULL"
            Else

                If ArrayHistoricoAfastamentoIntervalo(x).dtFimIntervalo = "31/12/2999" Then
                    glbSQL = glbSQL & ",NULL"
                Else
                    glbSQL = glbSQL & ",#" & VB6Methods.Format6(ArrayHistoricoAfastamentoIntervalo(x).dtFimIntervalo, "mm/dd/yyyy", 0, 0) & "#"

                End If
            End If
            glbSQL = glbSQL & ")"

            ' A failed insert stops the loop and returns False. Rows inserted before it are not
            ' removed here.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                RefazHistoricoAfastamentoIntervalo = False
                Exit Function
            End If
        Next

        ' This exit keeps the normal path from falling into the error label and so preserves the
        ' True result.
        Exit Function


' Reached from the GoTo jumps after a failed tier load; it sets the result to False.
ERRO_Renamed:
        RefazHistoricoAfastamentoIntervalo = False
    End Function

End Module
