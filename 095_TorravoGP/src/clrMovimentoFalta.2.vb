' Sorts the array of previous absence records and copies records between that array, LocMovimento
' and a one-record work slot. It also checks the leave history and frequency tables for leaves or
' movements that overlap a date or a date range. It then inserts, updates or deletes the
' hours-per-day verba quantity of an absence in the variable movement table for the reference
' competence. Sorting swaps whole records through ArrayWork(1), so each swap copies a record into
' the work slot, copies the other record across and then copies the work slot back, in that order.
' glfClass and glfColunaF pick the sort order and column. Database calls go through
' supCreateRecordset; the lookups open their own recordset, while the variable-movement routine
' reuses the shared glbSnapShot.
Imports GP.Comum
Imports GP.DAO
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods


Partial Public Class clrMovimentoFalta
    Inherits SUControlador

    ''' <summary>
    ''' Sorts ArrayAnterior in place by the column in glfColunaF: 1 is the code as a number, 2 the
    ''' description, 3 the situation, 4 the start date and 5 the end date. The order is ascending
    ''' when glfClass is 1 and descending otherwise. Entries are compared at distance Incremento,
    ''' which starts at half the upper bound and shrinks by one each pass down to adjacent pairs; a
    ''' pair out of order is swapped. Index 0 is never compared, and an array whose upper bound is 0
    ''' is left as it is.
    ''' </summary>
    Private Sub ClassificaArrayAnt()

        Dim i, j, Incremento, Grupo, MaiorGrupo, FimGrupo, x As Short
        Dim xAch As Boolean

        If UBound6(ArrayAnterior, 1) <> 0 Then
            xAch = False

            ' A blank code in the last slot is cut off so it takes no part in the sort, and xAch
            ' remembers this so the array grows back by one slot at the end. ReDim Preserve
            ' re-adds that slot with default field values, not the record that was removed.
            If Trim(ArrayAnterior(UBound6(ArrayAnterior, 1)).CdAusencia) = "" Then
                ReDim Preserve ArrayAnterior(UBound6(ArrayAnterior, 1) - 1)
                xAch = True
            End If
            ' ArrayWork is given one usable slot, index 1, which holds a single record during a
            ' swap.
            ReDim ArrayWork(1)

            '   Ordena o array anterior
            MaiorGrupo = UBound6(ArrayAnterior, 1)
            ' Example with upper bound 5: Incremento starts at Int(6/2) = 3 and compares the pairs
            ' (1,4) and (2,5). Incremento 2 then compares (1,3), (2,4) and (3,5). Incremento 1
            ' compares (1,2), (2,3), (3,4) and (4,5).
            Incremento = CShort(Int((MaiorGrupo + 1) / 2))
            Do While Incremento > 0
                '    Constroi os Grupos e Ordena
                Grupo = CShort((MaiorGrupo + 1) / Incremento)
                j = 1
                For i = 1 To Grupo - 1
                    FimGrupo = j + Incremento - 1
                    ' FimGrupo is capped at MaiorGrupo - Incremento so that x + Incremento never
                    ' passes the upper bound. In the last block this cap can put FimGrupo below j,
                    ' and the inner loop then runs zero times.
                    If FimGrupo > MaiorGrupo - Incremento Then
                        FimGrupo = MaiorGrupo - Incremento
                    End If
                    For x = j To FimGrupo
                        Dim tAchou As Short
                        '---> Pesquisa da troca
                        tAchou = 0
                        ' Only a non-blank code at x starts a comparison. A blank partner at x +
                        ' Incremento is still compared and reads as 0 in the numeric code column.
                        If Trim(ArrayAnterior(x).CdAusencia) <> "" Then
                            If glfClass = 1 Then
                                Select Case glfColunaF
                                    Case 1
                                        ' The codes are compared numerically through CDbl, so "10"
                                        ' sorts after "9", and an empty code counts as 0.
                                        If CDbl(If(ArrayAnterior(x).CdAusencia = "", 0, ArrayAnterior(x).CdAusencia)) > CDbl(If(ArrayAnterior(x + Incremento).CdAusencia = "", 0, ArrayAnterior(x + Incremento).CdAusencia)) Then
                                            tAchou = -1
                                        End If
                                    Case 2
                                        If ArrayAnterior(x).dsAusencia > ArrayAnterior(x + Incremento).dsAusencia Then
                                            tAchou = -1
                                        End If
                                    Case 3
                                        If ArrayAnterior(x).INSITUACAO > ArrayAnterior(x + Incremento).INSITUACAO Then
                                            tAchou = -1
                                        End If
                                    Case 4
                                        ' CDate6 turns the date columns into dates so that they
                                        ' compare by date rather than as text.
                                        If CDate6(ArrayAnterior(x).dtInicio) > CDate6(ArrayAnterior(x + Incremento).dtInicio) Then
                                            tAchou = -1
                                        End If
                                    Case 5
                                        If CDate6(ArrayAnterior(x).dtFim) > CDate6(ArrayAnterior(x + Incremento).dtFim) Then
                                            tAchou = -1
                                        End If
                                End Select
                            Else
                                ' The descending branch checks the same five columns with the
                                ' comparison reversed, so a pair is swapped when the earlier entry
                                ' is smaller.
                                Select Case glfColunaF
                                    Case 1
                                        If CDbl(If(ArrayAnterior(x).CdAusencia = "", 0, ArrayAnterior(x).CdAusencia)) < CDbl(If(ArrayAnterior(x + Incremento).CdAusencia = "", 0, ArrayAnterior(x + Incremento).CdAusencia)) Then
                                            tAchou = -1
                                        End If
                                    Case 2
                                        If ArrayAnterior(x).dsAusencia < ArrayAnterior(x + Incremento).dsAusencia Then
                                            tAchou = -1
                                        End If
                                    Case 3
                                        If ArrayAnterior(x).INSITUACAO < ArrayAnterior(x + Incremento).INSITUACAO Then
                                            tAchou = -1
                                        End If
                                    Case 4
                                        If CDate6(ArrayAnterior(x).dtInicio) < CDate6(ArrayAnterior(x + Incremento).dtInicio) Then
                                            tAchou = -1
                                        End If
                                    Case 5
                                        If CDate6(ArrayAnterior(x).dtFim) < CDate6(ArrayAnterior(x + Incremento).dtFim) Then
                                            tAchou = -1
                                        End If
                                End Select
                            End If
                            ' tAchou holds -1 (True) when the pair is out of order. The three
                            ' calls must run in this order: save x into ArrayWork(1), overwrite x
                            ' with x + Incremento, then write the saved record into x +
                            ' Incremento. Swapping the first two calls would lose entry x.
                            If tAchou Then
                                tAchou = 0
                                Call MoveArrayWorkAnt(x)
                                Call MoveArrayArrayAnt(x, x + Incremento)
                                Call MoveWorkArrayAnt(x + Incremento)
                            End If

                        End If

                    Next x
                    j += Incremento
                Next i
                ' Incremento drops by one per pass instead of halving, so the number of passes
                ' equals the starting increment.
                Incremento = Incremento - 1
            Loop

            If xAch Then
                ReDim Preserve ArrayAnterior(UBound6(ArrayAnterior, 1) + 1)
            End If
        End If
    End Sub

    '==========================================================================
    '   PROPÓSITO:  Move do WorkArray para o LocMovimento
    '==========================================================================
    Private Sub MoveWorkArray(ByVal x As Short)

        ' Copies every field of the record in ArrayWork(1) into LocMovimento(x); it is the
        ' LocMovimento version of MoveWorkArrayAnt. A field added to the record type must also be
        ' added to all six copy helpers, or swaps will leave it behind.
        LocMovimento(x).CdAusencia = ArrayWork(1).CdAusencia
        LocMovimento(x).dsAusencia = ArrayWork(1).dsAusencia
        LocMovimento(x).INSITUACAO = ArrayWork(1).INSITUACAO
        LocMovimento(x).dtInicio = ArrayWork(1).dtInicio
        LocMovimento(x).dtFim = ArrayWork(1).dtFim
        LocMovimento(x).nrDias = ArrayWork(1).nrDias
        LocMovimento(x).nrHorasDiurnas = ArrayWork(1).nrHorasDiurnas
        LocMovimento(x).nrHorasNoturnas = ArrayWork(1).nrHorasNoturnas
        LocMovimento(x).nrHorasExcedeDiurnas = ArrayWork(1).nrHorasExcedeDiurnas
        LocMovimento(x).nrHorasExcedeNoturnas = ArrayWork(1).nrHorasExcedeNoturnas
        LocMovimento(x).DsObservacoes = ArrayWork(1).DsObservacoes
        LocMovimento(x).Status = ArrayWork(1).Status

    End Sub

    '==========================================================================
    '   PROPÓSITO:  Move do WorkArray para o ArrayAnterior
    '==========================================================================
    Private Sub MoveWorkArrayAnt(ByVal x As Short)

        ' This is the last step of a swap in ClassificaArrayAnt. It writes the record saved in
        ' ArrayWork(1) into ArrayAnterior(x), field by field.
        ArrayAnterior(x).CdAusencia = ArrayWork(1).CdAusencia
        ArrayAnterior(x).dsAusencia = ArrayWork(1).dsAusencia
        ArrayAnterior(x).INSITUACAO = ArrayWork(1).INSITUACAO
        ArrayAnterior(x).dtInicio = ArrayWork(1).dtInicio
        ArrayAnterior(x).dtFim = ArrayWork(1).dtFim
        ArrayAnterior(x).nrDias = ArrayWork(1).nrDias
        ArrayAnterior(x).nrHorasDiurnas = ArrayWork(1).nrHorasDiurnas
        ArrayAnterior(x).nrHorasNoturnas = ArrayWork(1).nrHorasNoturnas
        ArrayAnterior(x).nrHorasExcedeDiurnas = ArrayWork(1).nrHorasExcedeDiurnas
        ArrayAnterior(x).nrHorasExcedeNoturnas = ArrayWork(1).nrHorasExcedeNoturnas
        ArrayAnterior(x).DsObservacoes = ArrayWork(1).DsObservacoes
        ArrayAnterior(x).Status = ArrayWork(1).Status

    End Sub

    '==========================================================================
    '    PROPÓSITO:  Move uma posição do LocMovimento para outra posição
    '==========================================================================
    Private Sub MoveArrayArray(ByVal x As Short, ByVal Y As Short)

        ' Copies entry Y over entry x field by field and leaves Y unchanged. On its own this
        ' duplicates a record instead of swapping two, so the caller must save x in ArrayWork(1)
        ' first.
        LocMovimento(x).CdAusencia = LocMovimento(Y).CdAusencia
        LocMovimento(x).dsAusencia = LocMovimento(Y).dsAusencia
        LocMovimento(x).INSITUACAO = LocMovimento(Y).INSITUACAO
        LocMovimento(x).dtInicio = LocMovimento(Y).dtInicio
        LocMovimento(x).dtFim = LocMovimento(Y).dtFim
        LocMovimento(x).nrDias = LocMovimento(Y).nrDias
        LocMovimento(x).nrHorasDiurnas = LocMovimento(Y).nrHorasDiurnas
        LocMovimento(x).nrHorasNoturnas = LocMovimento(Y).nrHorasNoturnas
        LocMovimento(x).nrHorasExcedeDiurnas = LocMovimento(Y).nrHorasExcedeDiurnas
        LocMovimento(x).nrHorasExcedeNoturnas = LocMovimento(Y).nrHorasExcedeNoturnas
        LocMovimento(x).DsObservacoes = LocMovimento(Y).DsObservacoes
        LocMovimento(x).Status = LocMovimento(Y).Status

    End Sub

    '==========================================================================
    '    PROPÓSITO:  Move uma posição do ArrayAnterior para outra posição
    '==========================================================================
    Private Sub MoveArrayArrayAnt(ByVal x As Short, ByVal Y As Short)

        ' This is the middle step of a swap: ArrayAnterior(Y) is copied over ArrayAnterior(x).
        ' That only works because MoveArrayWorkAnt has already saved x.
        ArrayAnterior(x).CdAusencia = ArrayAnterior(Y).CdAusencia
        ArrayAnterior(x).dsAusencia = ArrayAnterior(Y).dsAusencia
        ArrayAnterior(x).INSITUACAO = ArrayAnterior(Y).INSITUACAO
        ArrayAnterior(x).dtInicio = ArrayAnterior(Y).dtInicio
        ArrayAnterior(x).dtFim = ArrayAnterior(Y).dtFim
        ArrayAnterior(x).nrDias = ArrayAnterior(Y).nrDias
        ArrayAnterior(x).nrHorasDiurnas = ArrayAnterior(Y).nrHorasDiurnas
        ArrayAnterior(x).nrHorasNoturnas = ArrayAnterior(Y).nrHorasNoturnas
        ArrayAnterior(x).nrHorasExcedeDiurnas = ArrayAnterior(Y).nrHorasExcedeDiurnas
        ArrayAnterior(x).nrHorasExcedeNoturnas = ArrayAnterior(Y).nrHorasExcedeNoturnas
        ArrayAnterior(x).DsObservacoes = ArrayAnterior(Y).DsObservacoes
        ArrayAnterior(x).Status = ArrayAnterior(Y).Status

    End Sub

    '==========================================================================
    '    PROPÓSITO:  Move do LocMovimento para o WorkArray
    '==========================================================================
    Private Sub MoveArrayWork(ByVal x As Short)

        ' Saves LocMovimento(x) into the single work slot. The next call to this method or to
        ' MoveArrayWorkAnt overwrites that slot, so the saved record must be written back before
        ' another swap begins.
        ArrayWork(1).CdAusencia = LocMovimento(x).CdAusencia
        ArrayWork(1).dsAusencia = LocMovimento(x).dsAusencia
        ArrayWork(1).INSITUACAO = LocMovimento(x).INSITUACAO
        ArrayWork(1).dtInicio = LocMovimento(x).dtInicio
        ArrayWork(1).dtFim = LocMovimento(x).dtFim
        ArrayWork(1).nrDias = LocMovimento(x).nrDias
        ArrayWork(1).nrHorasDiurnas = LocMovimento(x).nrHorasDiurnas
        ArrayWork(1).nrHorasNoturnas = LocMovimento(x).nrHorasNoturnas
        ArrayWork(1).nrHorasExcedeDiurnas = LocMovimento(x).nrHorasExcedeDiurnas
        ArrayWork(1).nrHorasExcedeNoturnas = LocMovimento(x).nrHorasExcedeNoturnas
        ArrayWork(1).DsObservacoes = LocMovimento(x).DsObservacoes
        ArrayWork(1).Status = LocMovimento(x).Status

    End Sub

    '==========================================================================
    '   PROPÓSITO:  Move do ArrayAnterior para o WorkArray
    '==========================================================================
    Private Sub MoveArrayWorkAnt(ByVal x As Short)

        ' This is the first step of a swap in ClassificaArrayAnt. It keeps a copy of
        ' ArrayAnterior(x) before MoveArrayArrayAnt overwrites that entry.
        ArrayWork(1).CdAusencia = ArrayAnterior(x).CdAusencia
        ArrayWork(1).dsAusencia = ArrayAnterior(x).dsAusencia
        ArrayWork(1).INSITUACAO = ArrayAnterior(x).INSITUACAO
        ArrayWork(1).dtInicio = ArrayAnterior(x).dtInicio
        ArrayWork(1).dtFim = ArrayAnterior(x).dtFim
        ArrayWork(1).nrDias = ArrayAnterior(x).nrDias
        ArrayWork(1).nrHorasDiurnas = ArrayAnterior(x).nrHorasDiurnas
        ArrayWork(1).nrHorasNoturnas = ArrayAnterior(x).nrHorasNoturnas
        ArrayWork(1).nrHorasExcedeDiurnas = ArrayAnterior(x).nrHorasExcedeDiurnas
        ArrayWork(1).nrHorasExcedeNoturnas = ArrayAnterior(x).nrHorasExcedeNoturnas
        ArrayWork(1).DsObservacoes = ArrayAnterior(x).DsObservacoes
        ArrayWork(1).Status = ArrayAnterior(x).Status

    End Sub

    ''' <summary>
    ''' Returns True, boxed as Object, when the employee PMat under contract pseq has a leave in
    ''' HistoricoAfastamento that covers PData. It returns False otherwise, including when the query
    ''' cannot be opened.
    ''' </summary>
    Private Function Afastamento(ByVal PMat, ByVal pseq, ByVal PData) As Object

        Dim rsAfastamento As DAORecordset

        Dim SQL As String
        Dim strDtFim As String

        Afastamento = False

        ' AND binds tighter than OR, so the filter reads as (start <= date and end >= date) or end
        ' is null. Open-ended leaves therefore come back whatever their start date, which is why
        ' the start is checked again below. Dates are written as #mm/dd/yyyy# literals.
        SQL = "Select * from HistoricoAfastamento" &
              " where cdMatricula = " & PMat &
              " and sqContrato = " & Val(pseq) &
              " and (DtInicioAfastamento <= #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#" &
              " and (not DtInicioAfastamento is null" &
              " and DtFimAfastamento >= #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#)" &
              " or DtFimAfastamento is null)"
        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPENSNAPSHOT, glbPlataforma, rsAfastamento) Then Exit Function

        ' Only the first row returned is checked.
        If Not rsAfastamento.EOF Then
            If Not IsNull(rsAfastamento("dtFimAfastamento").Value) Then
                strDtFim = rsAfastamento("dtFimAfastamento").Value
            Else
                ' An open-ended leave is treated as ending one day before the date one month after
                ' glbDtRef. With a reference of March 1, for example, the leave counts as ending
                ' March 31.
                strDtFim = DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef))
                If VerificarDataValida(strDtFim, False) = False Then
                    strDtFim = rsAfastamento("dtFimAfastamento").Value
                End If
            End If
            ' Both bounds are inclusive, so a leave from the 5th to the 10th matches a PData of
            ' the 5th and of the 10th.
            If CDate6(PData) >= CDate6(rsAfastamento("dtInicioAfastamento").Value) And CDate6(PData) <= CDate6(strDtFim) Then
                Afastamento = True
            End If
        End If
        rsAfastamento.Close()

    End Function

    ''' <summary>
    ''' Returns True when any leave of this employee and contract overlaps the absence from PDataIni
    ''' to PDataFim. It returns False when none does or when the query fails.
    ''' </summary>
    Private Function AfastamentoFalta(ByVal PMat, ByVal pseq, ByVal PDataIni, ByVal PDataFim) As Object

        Dim rsAfastamento As DAORecordset

        Dim SQL As String

        AfastamentoFalta = False

        SQL = "Select * from HistoricoAfastamento"
        SQL = SQL & " where cdMatricula = " & PMat
        SQL = SQL & " and sqContrato = " & Val(pseq)
        'Obter o afastamento vigente na data de início da falta e obter o afastamento vigente na data de final da falta:

        SQL = SQL & " and ( (DtInicioAfastamento <= #" & Format6(PDataIni, "mm/dd/yyyy", 0, 0) & "#" &
                                   " and (DtFimAfastamento >= #" & Format6(PDataIni, "mm/dd/yyyy", 0, 0) & "#))"
        ' The three alternatives catch a leave already running on the first day, a leave that
        ' starts inside the range and an open-ended leave that starts by the last day. Example for
        ' an absence from the 10th to the 15th: a leave from the 1st to the 12th matches the
        ' first, one from the 13th to the 20th the second, and an open leave from the 14th the
        ' third.
        SQL = SQL & "   or  (DtInicioAfastamento >= #" & Format6(PDataIni, "mm/dd/yyyy", 0, 0) & "#" &
                                   " and (DtInicioAfastamento <= #" & Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#))"
        SQL = SQL & "   or  (DtInicioAfastamento <= #" & Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#" &
                                   " and (DtFimAfastamento is null)) )"

        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPENSNAPSHOT, glbPlataforma, rsAfastamento) Then Exit Function
        ' Both branches set True, so the result depends only on whether at least one row came
        ' back.
        If Not rsAfastamento.EOF Then
            If CDate6(PDataFim) >= CDate6(rsAfastamento("dtInicioAfastamento").Value) Then
                AfastamentoFalta = True
            Else
                AfastamentoFalta = True
            End If
        End If
        rsAfastamento.Close()

    End Function

    ''' <summary>
    ''' Runs the same overlap test as AfastamentoFalta, but against MovimentoFrequencia using
    ''' DtInicio and DtFim. It returns True when any frequency movement of this employee and
    ''' contract touches the range from PDataIni to PDataFim.
    ''' </summary>
    Private Function AusenciaFimAfastamento(ByVal PMat, ByVal pseq, ByVal PDataIni, ByVal PDataFim) As Object

        Dim rsAfastamento As DAORecordset

        Dim SQL As String

        AusenciaFimAfastamento = False

        SQL = "Select * from MovimentoFrequencia"
        SQL = SQL & " where cdMatricula = " & PMat
        SQL = SQL & " and sqContrato = " & Val(pseq)
        'Obter o afastamento vigente na data de início da falta e obter o afastamento vigente na data de final da falta:

        SQL = SQL & " and ( (DtInicio <= #" & Format6(PDataIni, "mm/dd/yyyy", 0, 0) & "#" &
                                   " and (DtFim >= #" & Format6(PDataIni, "mm/dd/yyyy", 0, 0) & "#))"
        SQL = SQL & "   or  (DtInicio >= #" & Format6(PDataIni, "mm/dd/yyyy", 0, 0) & "#" &
                                   " and (DtInicio <= #" & Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#))"
        SQL = SQL & "   or  (DtInicio <= #" & Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#" &
                                   " and (DtFim is null)) )"

        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPENSNAPSHOT, glbPlataforma, rsAfastamento) Then Exit Function
        ' As in AfastamentoFalta, any row returned gives True.
        If Not rsAfastamento.EOF Then
            If CDate6(PDataFim) >= CDate6(rsAfastamento("dtInicio").Value) Then
                AusenciaFimAfastamento = True
            Else
                AusenciaFimAfastamento = True
            End If
        End If
        rsAfastamento.Close()

    End Function

    ''' <summary>
    ''' Posts the quantity for an absence's hours-per-day verba in MovimentoVariavel for calculation
    ''' type 9, habilitation 1 and competence PData, by inserting, updating or deleting the row.
    ''' Nothing is written unless PData matches glbDtRef as text, the absence has a verba row and
    ''' PVlHorasDia is positive.
    ''' </summary>
    Private Sub AtualizaMovimentoVariavel(ByVal PMatricula As Integer, ByVal PContrato As Short, ByVal PData As String, ByVal PCodigo As Short, ByVal PVlHorasDia As Double, ByVal pNrDias As Short, ByVal PRetificacao As String, ByVal PExclui As Short)

        Dim SQL As String
        Dim CdVerbaHorasDia As Short
        Dim CdVerba As Short
        Dim QtdMovimento As Double
        Dim InRetificacao As String
        Dim SqMovimento As Short

        If PData = glbDtRef Then
            ' Retification mode "M" maps to the flag "B" and every other value maps to "I". This
            ' flag is part of the key used to find the row below.
            If PRetificacao = "M" Then
                InRetificacao = "B"
            Else
                InRetificacao = "I"
            End If
            ' ------------------------------------------------------------------------------------------------------------
            ' Verifica se a Ausencia trabalha por horas e se gera Desconto
            ' ------------------------------------------------------------------------------------------------------------
            SQL = "Select cdVerbaHorasDia, tpReferencia from Ausencia,Verba"
            SQL = SQL & "   where cdAusencia =" & PCodigo
            SQL = SQL & "   and Verba.cdVerba = cdVerbaHorasDia"
            ' With no recordset argument, the result arrives in the shared glbSnapShot, which is
            ' why each query closes it before the next one opens.
            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPENSNAPSHOT, glbPlataforma) Then Exit Sub
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Exit Sub
            Else
                CdVerbaHorasDia = glbSnapShot("cdVerbaHorasDia").Value
                ' TpReferencia is stored in the global glbParametro, and below it decides whether
                ' days or hours are posted.
                glbParametro = glbSnapShot("TpReferencia").Value
                glbSnapShot.Close()
            End If
            If PVlHorasDia > 0 Then
                ' A reference of "D" posts the day count pNrDias, and any other value posts the
                ' hours in PVlHorasDia. For example, 2 days at 4 hours posts 2 for "D" and 4
                ' otherwise.
                If glbParametro = "D" Then
                    QtdMovimento = pNrDias
                Else
                    QtdMovimento = PVlHorasDia
                End If
                CdVerba = CdVerbaHorasDia
                ' The next sequence number is taken across all verbas of this employee, contract
                ' and competence, not only CdVerba. If the current maximum is 4, the new row gets
                ' 5; with no rows MAX returns null and the sequence starts at 1.
                SQL = "Select max(sqMovimento) as MaiorSeq from MovimentoVariavel"
                SQL = SQL & " WHERE CdMatricula = " & PMatricula
                SQL = SQL & " AND SqContrato = " & PContrato
                SQL = SQL & " AND TpCalculo = 9"
                SQL = SQL & " AND sqHabilitacao = 1"
                SQL = SQL & " AND DtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPENSNAPSHOT, glbPlataforma) Then Exit Sub
                SqMovimento = If(IsNull(glbSnapShot("MaiorSeq").Value), 1, glbSnapShot("MaiorSeq").Value + 1)
                glbSnapShot.Close()
                SQL = "Select * from MovimentoVariavel"
                SQL = SQL & " WHERE CdMatricula = " & PMatricula
                SQL = SQL & " AND SqContrato = " & PContrato
                SQL = SQL & " AND TpCalculo = 9"
                SQL = SQL & " AND sqHabilitacao = 1"
                SQL = SQL & " AND CdVerba = " & CdVerba
                SQL = SQL & " AND InRetificacao = '" & InRetificacao & "'"
                SQL = SQL & " AND DtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPENSNAPSHOT, glbPlataforma) Then Exit Sub
                ' When no row matches, a row is inserted with SqIntegracao 0. PExclui matters only
                ' when a row exists, so with none the row is inserted whatever PExclui holds.
                If glbSnapShot.EOF Then
                    SQL = "INSERT INTO MovimentoVariavel "
                    SQL = SQL & "(CdMatricula, SqContrato, TpCalculo, sqHabilitacao, SqIntegracao, CdVerba, InRetificacao, SqMovimento, DtCompetencia, VlMovimento) VALUES ("
                    SQL = SQL & PMatricula & ", "
                    SQL = SQL & PContrato & ", "
                    SQL = SQL & 9 & ", "
                    SQL = SQL & 1 & ", "
                    SQL = SQL & 0 & ", "
                    SQL = SQL & CdVerba & ", "
                    SQL = SQL & "'" & InRetificacao & "', "
                    SQL = SQL & SqMovimento & ", "
                    SQL = SQL & "#" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#, "
                    SQL = SQL & supConverteNumeroFormatoAmericano(QtdMovimento)
                    SQL = SQL & ")"
                Else
                    ' When a row exists, a non-zero PExclui deletes every row that matches the
                    ' key. Otherwise vlMovimento is replaced with the new quantity, not added to
                    ' it.
                    If PExclui Then
                        SQL = "Delete * from MovimentoVariavel"
                    Else
                        SQL = "UPDATE MovimentoVariavel SET vlMovimento =" & supConverteNumeroFormatoAmericano(QtdMovimento)
                    End If
                    SQL = SQL & " WHERE CdMatricula = " & PMatricula
                    SQL = SQL & " AND SqContrato = " & PContrato
                    SQL = SQL & " AND TpCalculo = 9"
                    SQL = SQL & " AND sqHabilitacao = 1"
                    SQL = SQL & " AND CdVerba = " & CdVerba
                    SQL = SQL & " AND InRetificacao = '" & InRetificacao & "'"
                    SQL = SQL & " AND DtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
                End If
                ' The insert, update or delete runs through supCreateRecordset as a dynaset, and
                ' if that fails the method leaves without any message.
                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPENDYNASET, glbPlataforma) Then Exit Sub
                glbSnapShot.Close()
            End If
        End If
    End Sub

End Class
