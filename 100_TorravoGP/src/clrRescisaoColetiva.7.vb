' For a collective termination, finds the contract's acquisition periods that ended by the first
' day of the month of the given date, are not prescribed before that day, and have no concession
' row with the same period number and start date yet. For each one it inserts a concession
' covering the period's whole remaining balance, starting at the given date, and then recalculates
' and updates the period's programmed days and its vacation and bonus balances. The payment
' checkbox decides which payment date the concession gets. Whether the concession is paid in
' double comes from the vacation type's installation settings and FuncionarioPossuiFeriasDobro.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class clrRescisaoColetiva
    Inherits SUControlador

    ''' <summary>
    ''' When checked, the concession is written with InPagtoFolha "S", DtPgtoFolha set to the given
    ''' date and dtPagamento null. When unchecked, it gets "N", a null DtPgtoFolha and dtPagamento
    ''' from mskDtPagto.
    ''' </summary>
    Public WithEvents chkInPagtoJuntoFolha As ISUCheckBox

    ''' <summary>
    ''' PData is used in two ways. Only its month and year set the cutoff for the periods, but the
    ''' full date becomes each concession's start date.
    ''' </summary>
    Private Sub GravaRescisao_FeriasSemPeriodo(PMatricula As Integer, PContrato As Short, PData As String)

        Dim Tabela As DAORecordset
        Dim AuxData As String = ""
        Dim Datadefault As String = ""

        Try
            ' Builds the first day of PData's month and the day before it. A date in March gives
            ' the first of March, and Datadefault becomes the last day of February.
            AuxData = "01/" & Format6(PData, "mm/yyyy", 0, 0)
            Datadefault = DateAdd6("d", -1, AuxData)

            glbSQL = "Select * From PeriodoAquisicao"
            glbSQL = glbSQL & " Where (cdMatricula = " & PMatricula & " And sqContrato = " & PContrato & ")"
            glbSQL = glbSQL & " and dtFimPeriodo <= #" & Format6(AuxData, "mm/dd/yyyy", 0, 0) & "#"
            ' A null prescription date is replaced by a far-future literal, so periods with no
            ' prescription date still pass this filter.
            glbSQL = glbSQL & " and COALESCE(dtPrescricao,'12/31/2999') > #" & Format6(Datadefault, "mm/dd/yyyy", 0, 0) & "#"
            ' The subquery skips periods that already have a concession with the same key. Once a
            ' period is inserted below, a later run no longer selects it.
            glbSQL = glbSQL & " and not exists"
            glbSQL = glbSQL & " (Select * from PeriodoConcessao"
            glbSQL = glbSQL & " Where PeriodoConcessao.cdMatricula = PeriodoAquisicao.cdMatricula"
            glbSQL = glbSQL & " and PeriodoConcessao.sqContrato = PeriodoAquisicao.sqContrato"
            glbSQL = glbSQL & " and PeriodoConcessao.nrPeriodo = PeriodoAquisicao.nrPeriodo"
            glbSQL = glbSQL & " and PeriodoConcessao.dtInicioPeriodo = PeriodoAquisicao.dtInicioPeriodo)"

            ' If the query cannot be opened, the method returns without doing anything.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                TipoRecordset.trSnapshot, glbPlataforma, Tabela) Then Exit Sub

            While Not Tabela.EOF
                Dim NrDiasFeriasDireito As Short
                Dim NrDiasFeriasProgramada As Short
                Dim NrDiasAusencia As Short
                Dim nrDiasPerdeAusencia As Short
                Dim NrDiasAbonoAusencia As Short
                Dim NrDiasAfastamento As Short
                Dim Nrdiasperdeafastamento As Short
                Dim NrDiasAbonoAfastamento As Short
                Dim inPagtoFeriasDobro As Short = 0
                ' Rewinds the installation container before LocateWhere, so the search for this
                ' row's vacation type starts from the first record.
                GLFContainerInstalacaoFerias.MoveFirst()
                glbSQL = " cdTipoFerias = " & Tabela("cdTipoFerias").Value
                GLFContainerInstalacaoFerias.LocateWhere(glbSQL, True)

                ' -1 is how VB stores True. Double pay is only checked for vacation types
                ' configured for it.
                If GLFContainerInstalacaoFerias.Fields("inPagtoFeriasDobro").AsInteger = -1 Then
                    ' The concession end date passed here is the termination date plus the
                    ' period's balance days.
                    If FuncionarioPossuiFeriasDobro(Tabela("cdMatricula").Value, _
                                                 Tabela("Sqcontrato").Value, _
                                                 Tabela("NrPeriodo").Value, _
                                                 Tabela("dtInicioPeriodo").Value, _
                                                 DateAdd6("d", Tabela("NrDiasSaldoFeriasPeriodo").Value, mskDtDesligamento.FormattedText), _
                                                 0) Then
                        ' Assigning True to this Short stores -1, and that value is written into
                        ' inPagtoFeriasDobro at the end of the INSERT.
                        inPagtoFeriasDobro = True
                    End If
                End If

                ' The VALUES list below must stay in the same order as this column list, because
                ' values are matched by position only.
                glbSQL = "INSERT INTO PeriodoConcessao ("
                glbSQL = glbSQL & "CdMatricula, "
                glbSQL = glbSQL & "sqContrato, "
                glbSQL = glbSQL & "nrPeriodo, "
                glbSQL = glbSQL & "dtInicioPeriodo, "
                glbSQL = glbSQL & "dtInicioConcessao, "
                glbSQL = glbSQL & "dtFimConcessao, "
                glbSQL = glbSQL & "NrDiasFeriasConcedidas, "
                glbSQL = glbSQL & "NrDiasAbonoConcedidas, "
                glbSQL = glbSQL & "InTipoConcessao, "
                glbSQL = glbSQL & "InSituacaoConcessao, "
                glbSQL = glbSQL & "InPagtoFolha, "
                glbSQL = glbSQL & "DtPgtoFolha, "
                glbSQL = glbSQL & "dtPagamento, "
                glbSQL = glbSQL & "inPgto13Salario, "
                glbSQL = glbSQL & "inPgtoFerias, "
                glbSQL = glbSQL & "inPgtoAbono, "
                glbSQL = glbSQL & "inPgtoMediaFerias, "
                glbSQL = glbSQL & "inPgtoSalarioMesFerias, "
                glbSQL = glbSQL & "vlPercTercoFerias, "
                glbSQL = glbSQL & "vlPercTercoAbono, "
                glbSQL = glbSQL & "vlPercTercoMedia, "
                glbSQL = glbSQL & "vlPerc13Salario, "
                glbSQL = glbSQL & "SqHabilitacaoFicha, "
                glbSQL = glbSQL & "CdTipoMedia, "
                glbSQL = glbSQL & "InTransicaoVerbas, "
                glbSQL = glbSQL & "NrDiasConcedidasPeriodo,"
                glbSQL = glbSQL & "vlBaseFerias,"
                glbSQL = glbSQL & "vlBaseMedia,"
                glbSQL = glbSQL & "InColetivo,"
                glbSQL = glbSQL & "inReciboFeriasEmitido,"
                glbSQL = glbSQL & "inVerbasProcesso20,"
                glbSQL = glbSQL & "inFeriasProporcional,"
                glbSQL = glbSQL & "inMediaProporcional,"
                glbSQL = glbSQL & "inPgtoMediaAbono, "
                glbSQL = glbSQL & "IN_PAGAADIANTAMENTOLIQUIDO, "
                glbSQL = glbSQL & "inTipoperiodo, "
                glbSQL = glbSQL & "inPagtoFeriasDobro)"
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & PMatricula
                glbSQL = glbSQL & ", " & PContrato
                glbSQL = glbSQL & ", " & Tabela("NrPeriodo").Value
                glbSQL = glbSQL & ", #" & Format6(Tabela("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
                ' The end date is PData plus the balance days. For example, a balance of 30 ends
                ' 30 days after PData.
                glbSQL = glbSQL & ", #" & Format6((DateAdd6("d", Tabela("NrDiasSaldoFeriasPeriodo").Value, PData)), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Tabela("NrDiasSaldoFeriasPeriodo").Value)
                glbSQL = glbSQL & ", " & 0
                ' String values are wrapped in double quotes (Chr(34)), and InTipoConcessao gets
                ' "R" and InSituacaoConcessao gets "P".
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("R") & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("P") & Chr(34)
                If chkInPagtoJuntoFolha.Value Then
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("S") & Chr(34)
                    glbSQL = glbSQL & ", #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & ", null"
                Else
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
                    glbSQL = glbSQL & ", null"
                    glbSQL = glbSQL & ", #" & Format6(mskDtPagto.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

                End If
                ' These fill inPgto13Salario, inPgtoFerias, inPgtoAbono, inPgtoMediaFerias and
                ' inPgtoSalarioMesFerias. inPgtoMediaFerias is "S" only when a media type for
                ' overdue vacation is set.
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(locinFeriasVencidas.Value) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(loccdTipoMediaFeriasVencidas <> 0, "S", "N")) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
                ' These are the vacation, bonus, media and 13th salary percentages; the bonus and
                ' 13th salary percentages are fixed at 0.
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locpcFeriasVencidas1Terco)
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locpcFeriasVencidas1TercoMedia)
                glbSQL = glbSQL & ", " & 0
                ' SqHabilitacaoFicha reuses the period number.
                glbSQL = glbSQL & ", " & Tabela("NrPeriodo").Value
                glbSQL = glbSQL & ", " & loccdTipoMediaFeriasVencidas
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("I") & Chr(34)
                ' These zeros fill NrDiasConcedidasPeriodo, vlBaseFerias, vlBaseMedia and
                ' InColetivo. The blank string after them goes to inReciboFeriasEmitido.
                glbSQL = glbSQL & ",0"
                glbSQL = glbSQL & ",0"
                glbSQL = glbSQL & ",0"
                glbSQL = glbSQL & ",0"
                glbSQL = glbSQL & ",' '"
                ' These five zeros fill the columns from inVerbasProcesso20 through
                ' IN_PAGAADIANTAMENTOLIQUIDO, and "F" fills inTipoperiodo.
                glbSQL = glbSQL & ",0"
                glbSQL = glbSQL & ",0"
                glbSQL = glbSQL & ",0"
                glbSQL = glbSQL & ",0"
                glbSQL = glbSQL & ",0"
                glbSQL = glbSQL & ",'F'"
                glbSQL = glbSQL & "," & inPagtoFeriasDobro
                glbSQL = glbSQL & ")"

                ' If the insert fails, the method returns and the remaining periods are not
                ' processed.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.trEdit, glbPlataforma) Then Exit Sub

                ' These values come from the snapshot taken before the insert, so they do not
                ' reflect the concession just written.
                NrDiasFeriasDireito = Tabela("NrDiasFeriasDireito").Value
                NrDiasAusencia = Tabela("NrDiasAusencia").Value
                nrDiasPerdeAusencia = Tabela("nrDiasPerdeAusencia").Value
                NrDiasAfastamento = Tabela("NrDiasAfastamento").Value
                Nrdiasperdeafastamento = Tabela("nrDiasPerdeAfastamento").Value
                ' The days already programmed are the calculated vacation days plus the calculated
                ' bonus days.
                NrDiasFeriasProgramada = Tabela("NrDiasFeriasCalculadas").Value + Tabela("NrDiasAbonoCalculadas").Value
                NrDiasAbonoAusencia = 0
                NrDiasAbonoAfastamento = 0
                Dim vgNrDiasFeriasProgramada As Short
                ' This is the entitlement minus losses and already-programmed days, floored at 0
                ' below. For example, a right of 30 with 10 calculated vacation days gives 20.
                vgNrDiasFeriasProgramada = (NrDiasFeriasDireito + NrDiasAbonoAusencia + NrDiasAbonoAfastamento) - (nrDiasPerdeAusencia + Nrdiasperdeafastamento + NrDiasFeriasProgramada)

                If vgNrDiasFeriasProgramada < 0 Then
                    vgNrDiasFeriasProgramada = 0
                End If

                glbSQL = "UPDATE PeriodoAquisicao SET "
                glbSQL = glbSQL & " NrDiasAbonoAusencia = " & supConverteNumeroFormatoAmericano(NrDiasAbonoAusencia)
                glbSQL = glbSQL & ", NrDiasAbonoAfastamento = " & supConverteNumeroFormatoAmericano(NrDiasAbonoAfastamento)
                glbSQL = glbSQL & ", NrDiasFeriasProgramadas = " & supConverteNumeroFormatoAmericano(vgNrDiasFeriasProgramada)
                ' This resets the stored programmed bonus to 0. The balance formulas below still
                ' read the old nrDiasAbonoProgramadas from the snapshot.
                glbSQL = glbSQL & ", NrDiasAbonoProgramadas = 0"


                Dim NrDiasDireito As Short

                ' This is the entitlement net of losses only. The two abono terms are 0 here.
                NrDiasDireito = (Tabela("NrDiasFeriasDireito").Value + NrDiasAbonoAusencia + NrDiasAbonoAfastamento) - (Tabela("nrDiasPerdeAusencia").Value + Tabela("nrDiasPerdeAfastamento").Value)

                ' The bonus balance is one third of NrDiasDireito minus the bonus already
                ' programmed or calculated, and it becomes 0 in two cases. In the first test only
                ' the bonus sum is doubled. For example, with a right of 30, 10 calculated
                ' vacation days and no bonus, the first test is 10 - 0 > 30 - (20 + 0 + 10 + 0) =
                ' 0, so the balance is 0. The division by 3 can give a fraction, for instance 20 /
                ' 3.
                If ((NrDiasDireito / 3) - (Tabela("nrDiasAbonoProgramadas").Value + Tabela("NrDiasAbonoCalculadas").Value) * 2) > (NrDiasDireito - (vgNrDiasFeriasProgramada + Tabela("nrDiasAbonoProgramadas").Value + Tabela("NrDiasFeriasCalculadas").Value + Tabela("NrDiasAbonoCalculadas").Value)) Or _
                    ((NrDiasDireito / 3) - (Tabela("nrDiasAbonoProgramadas").Value + Tabela("NrDiasAbonoCalculadas").Value)) < 0 Then
                    glbSQL = glbSQL & ", NrDiasSaldoAbonoPeriodo = " & "0"
                Else
                    glbSQL = glbSQL & ", NrDiasSaldoAbonoPeriodo = " & supConverteNumeroFormatoAmericano((NrDiasDireito / 3) - (Tabela("nrDiasAbonoProgramadas").Value + Tabela("NrDiasAbonoCalculadas").Value))
                End If

                ' For the same example, 30 - (20 + 0 + 10 + 0) = 0, so the vacation balance is
                ' stored as 0. Negative results are also stored as 0.
                If NrDiasDireito - _
                   (vgNrDiasFeriasProgramada + Tabela("nrDiasAbonoProgramadas").Value + Tabela("NrDiasFeriasCalculadas").Value + Tabela("NrDiasAbonoCalculadas").Value) < 0 Then
                    glbSQL = glbSQL & ", NrDiasSaldoFeriasPeriodo = " & "0"
                Else
                    glbSQL = glbSQL & ", NrDiasSaldoFeriasPeriodo = " & supConverteNumeroFormatoAmericano(NrDiasDireito - _
                                (vgNrDiasFeriasProgramada + _
                                 Tabela("nrDiasAbonoProgramadas").Value + _
                                 Tabela("NrDiasFeriasCalculadas").Value + _
                                 Tabela("NrDiasAbonoCalculadas").Value))
                End If

                ' The WHERE clause matches the period on its full key: employee, contract, period
                ' number and start date.
                glbSQL = glbSQL & " WHERE "
                glbSQL = glbSQL & "CdMatricula = " & PMatricula
                glbSQL = glbSQL & " AND SqContrato = " & PContrato
                glbSQL = glbSQL & " AND NrPeriodo = " & Tabela("NrPeriodo").Value
                glbSQL = glbSQL & " and DtInicioPeriodo = #" & Format6(Tabela("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"

                ' Unlike the insert, the result of this update is not checked, so the loop
                ' continues even if the update fails.
                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.trEdit, glbPlataforma)

                Tabela.MoveNext()
            End While

            Tabela.Close()

        Catch ex As Exception
            ' An exception from any query or field read stops the loop and is passed to
            ' supTrataErro.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
