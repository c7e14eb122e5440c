' Converts service-time bands that are flagged for separate absence handling into absence groups.
' For each such band it walks the absences that make the period be lost (Tipo 1) or suspended
' (Tipo 2), and then each absence's day-range rows. It creates GRUPOFALTAAFAST groups, links them
' to the band through FaixaTempoGrupoFXA, and copies the day ranges into GRUPOFALTAAFASTITEMDIA.
' New groups are numbered on from the current highest cdGrupo. The running group number and the
' last absence/type key carry across bands and decide whether an absence opens a new group or
' joins the current one. All writes run in one transaction, which is committed at the end or
' rolled back, with the failing SQL logged, on any error.
Imports SULibrary
Imports VBLibrary

Partial Module AbsenceGroupConverter

    Public Sub subConverteTabelaFaixaTempoOpcaoSeparadoFalta()
        Dim snpFaixaTempoFalta As DAORecordset
        Dim intGrupo As Short
        Dim intSeq As Short
        Dim snpTotalFaixa As DAORecordset
        Dim snpTotalGrupo As DAORecordset
        Dim snpVerificaGrupo As DAORecordset

        ' Called with 4 before the transaction opens and with 0 only on the success path; the
        ' error path does not call it again.
        Call subAtualizaTabelaSegurancaConverte(4)

        Call supBeginTrans()

        ' Armed after supBeginTrans, so every jump to TrataErro has an open transaction to roll
        ' back.
        On Error GoTo TrataErro

        ' coalesce returns 0 when the table is empty, so the first new group then becomes 1.
        glbSQL = "Select coalesce(max(cdGrupo),0) as MaiorGrupo " & _
         " from GrupoFaltaAfast"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpPadrao, glbPlataforma, snpWork) Then GoTo TrataErro
        If snpWork.RecordCount > 0 Then
            intGrupo = snpWork("MaiorGrupo").Value
        End If
        snpWork.Close()

        glbSQL = "Select * from FaixaTempo"
        ' -1 is the stored true value for the boolean flags in these tables, as in the other
        ' filters below.
        glbSQL = glbSQL & " where inApuraFaltasAfastSeparado = -1"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpPadrao, glbPlataforma, snpWork) Then GoTo TrataErro

        ' The first group created is the highest existing code plus one; later numbers come only
        ' from the increment in the totals comparison below.
        intGrupo = intGrupo + 1

        Dim strFaltaAux As String = ""


        ' Ler todas as faixas de tempos de serviço separado por falta
        While Not snpWork.EOF
            ' Tipo tags each row: 1 when the absence makes the period be lost, 2 when it suspends
            ' it. An absence with both flags set comes back twice and is converted once per Tipo,
            ' and ordering by Tipo then cdFalta keeps each absence/type pair together.
            glbSQL = "Select cdFaixa,cdFalta,inPerdePeriodo,inSuspendePeriodo,1 AS Tipo from FaixaTempoFalta"
            glbSQL = glbSQL & " where cdFaixa = " & snpWork("cdFaixa").Value
            glbSQL = glbSQL & "   and inPerdePeriodo = -1"
            glbSQL = glbSQL & " Union Select cdFaixa,cdFalta,inPerdePeriodo,inSuspendePeriodo,2 AS Tipo from FaixaTempoFalta"
            glbSQL = glbSQL & " where cdFaixa = " & snpWork("cdFaixa").Value
            glbSQL = glbSQL & "   and inSuspendePeriodo = -1"
            glbSQL = glbSQL & " ORDER BY cdFaixa, Tipo,cdFalta "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpPadrao, glbPlataforma, snpWork1) Then GoTo TrataErro

            While Not snpWork1.EOF
                ' Ler as faixas de dias de cada falta
                glbSQL = "Select *  from FaixaTempoFaltaDia"
                glbSQL = glbSQL & " where cdFaixa = " & snpWork("cdFaixa").Value
                glbSQL = glbSQL & "   and cdFalta = " & snpWork1("cdFalta").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpPadrao, glbPlataforma, snpFaixaTempoFalta) Then GoTo TrataErro

                ' intSeq holds the lower bound (NrDiasDe) of the next day range for this absence.
                intSeq = 1

                While Not snpFaixaTempoFalta.EOF


                    ' -1 means this day row is written to the current group; 0 means the group
                    ' header and day rows are skipped for it.
                    Dim intTabela As Short = -1
                    ' Verificar se o cadastro já esta feito

                    If strFaltaAux <> (CStr(snpWork1("cdFalta").Value) & CStr(snpWork1("Tipo").Value)) Then

                        intSeq = 1

                        ' Verificar o total de dias da faixa 
                        glbSQL = "SELECT coalesce(Sum(nrDiasAte),0) as TotalDias " & _
                                 "FROM FaixaTempoFaltaDia "
                        glbSQL = glbSQL & " where FaixaTempoFaltaDia.cdFaixa = " & snpWork("cdFaixa").Value
                        glbSQL = glbSQL & "   and cdFalta = " & snpWork1("cdFalta").Value

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpPadrao, glbPlataforma, snpTotalFaixa) Then GoTo TrataErro

                        ' Verificar se as faltas ja foram adicionadas
                        glbSQL = "SELECT coalesce(Sum(nrDiasAte),0) as TotalDias " & _
                                "FROM GRUPOFALTAAFASTITEMDIA,FaixaTempoGrupoFXA"
                        ' Sums the day limits already written for the current group, counted only
                        ' when that group is linked to this band with the same Tipo flag.
                        glbSQL = glbSQL & " where GRUPOFALTAAFASTITEMDIA.cdGrupo = " & intGrupo
                        glbSQL = glbSQL & "   and FaixaTempoGrupoFXA.cdFaixa = " & snpWork("cdFaixa").Value
                        glbSQL = glbSQL & "   and FaixaTempoGrupoFXA.cdGrupo = " & intGrupo

                        If snpWork1("Tipo").Value = 1 Then
                            glbSQL = glbSQL & "  and FaixaTempoGrupoFXA.inPerdePeriodo = -1"
                        Else
                            glbSQL = glbSQL & "  and FaixaTempoGrupoFXA.inSuspendePeriodo = -1"
                        End If

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpPadrao, glbPlataforma, snpTotalGrupo) Then GoTo TrataErro

                        ' Skipped for the very first pair, which uses the number reserved above.
                        ' Afterwards equal totals (say 5+10=15 on both sides) keep intGrupo and
                        ' set intTabela to 0, so the absence becomes only an extra item of the
                        ' current group; different totals move on to a new group number.
                        If strFaltaAux <> "" Then
                            ' Verificar se as faltas ja foram adicionadas
                            If snpTotalFaixa("TotalDias").Value = snpTotalGrupo("TotalDias").Value Then
                                intTabela = 0
                            Else
                                intGrupo = intGrupo + 1
                            End If
                        End If

                        snpTotalFaixa.Close()
                        snpTotalGrupo.Close()

                        ' Verificar se o item já foi cadastrado
                        glbSQL = "Select * from GRUPOFALTAAFASTITEM "
                        glbSQL = glbSQL & " where CdGrupo = " & intGrupo
                        glbSQL = glbSQL & " and tpItem = 1"
                        glbSQL = glbSQL & " and cdItem =" & snpWork1("cdFalta").Value
                        glbSQL = glbSQL & " and sqIntervalo = 1"

                        ' No recordset is passed here, so the result is read through glbSnapShot.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpPadrao, glbPlataforma) Then GoTo TrataErro

                        ' The absence is added as item tpItem 1, interval 1, only if the group
                        ' does not already hold it.
                        If glbSnapShot.EOF Then

                            glbSQL = "INSERT INTO GRUPOFALTAAFASTITEM ("
                            glbSQL = glbSQL & "CdGrupo, "
                            glbSQL = glbSQL & "tpItem, "
                            glbSQL = glbSQL & "cdItem, "
                            glbSQL = glbSQL & "sqIntervalo, "
                            glbSQL = glbSQL & "inNaoAlteraPeriodoFerias)"
                            glbSQL = glbSQL & "VALUES ("

                            glbSQL = glbSQL & intGrupo & ","
                            glbSQL = glbSQL & 1 & ","
                            glbSQL = glbSQL & snpWork1("cdFalta").Value & ","
                            glbSQL = glbSQL & 1 & ","
                            glbSQL = glbSQL & "-1"
                            glbSQL = glbSQL & ")"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpInclusao, glbPlataforma) Then GoTo TrataErro
                        End If

                        glbSnapShot.Close()
                    End If

                    ' A Short used as a condition: -1 counts as True and 0 as False.
                    If intTabela Then

                        ' The group header and its band link are written once per absence/type
                        ' pair; storing the key afterwards makes later day rows of the same pair
                        ' skip this block.
                        If strFaltaAux <> CStr(snpWork1("cdFalta").Value) & CStr(snpWork1("Tipo").Value) Then

                            glbSQL = "INSERT INTO GRUPOFALTAAFAST (CdGrupo, NmGrupo)"
                            glbSQL = glbSQL & " VALUES ("
                            glbSQL = glbSQL & intGrupo
                            ' The group name is built from the band code and description, passed
                            ' through supDuplicaAspas and placed between double quotes.
                            glbSQL = glbSQL & ",""" & supDuplicaAspas("Tempo de Serviço " & snpWork("cdFaixa").Value & " - " & snpWork("dsFaixa").Value) & """)"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpInclusao, glbPlataforma) Then GoTo TrataErro

                            glbSQL = "INSERT INTO FaixaTempoGrupoFXA ("
                            glbSQL = glbSQL & "cdFaixa,"
                            glbSQL = glbSQL & "cdGrupo,"
                            glbSQL = glbSQL & "inPerdePeriodo,"
                            glbSQL = glbSQL & "inSuspendePeriodo"
                            glbSQL = glbSQL & ")"
                            glbSQL = glbSQL & " Values ("

                            glbSQL = glbSQL & snpWork("cdFaixa").Value & ","
                            glbSQL = glbSQL & intGrupo & ","
                            ' Only the flag that matches Tipo is copied and the other is written
                            ' as 0, so each Tipo of a band gets its own link row.
                            If snpWork1("Tipo").Value = 1 Then
                                glbSQL = glbSQL & snpWork1("inPerdePeriodo").Value & ","
                                glbSQL = glbSQL & "0"
                            Else
                                glbSQL = glbSQL & "0,"
                                glbSQL = glbSQL & snpWork1("inSuspendePeriodo").Value
                            End If
                            glbSQL = glbSQL & ")"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpInclusao, glbPlataforma) Then GoTo TrataErro

                            strFaltaAux = CStr(snpWork1("cdFalta").Value) & CStr(snpWork1("Tipo").Value)
                        End If

                        glbSQL = "Select * from GRUPOFALTAAFASTITEMDIA"
                        glbSQL = glbSQL & " where cdGrupo =" & intGrupo
                        glbSQL = glbSQL & "   and nrSequencia =" & snpFaixaTempoFalta("nrSequencia").Value

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpPadrao, glbPlataforma, snpVerificaGrupo) Then GoTo TrataErro

                        ' Day rows are keyed by group and nrSequencia; a row that already exists
                        ' is left unchanged.
                        If snpVerificaGrupo.EOF Then

                            glbSQL = "INSERT INTO GRUPOFALTAAFASTITEMDIA ("
                            glbSQL = glbSQL & " CdGrupo, "
                            glbSQL = glbSQL & "nrSequencia, "
                            glbSQL = glbSQL & "NrDiasDe, "
                            glbSQL = glbSQL & "NrDiasAte, "
                            glbSQL = glbSQL & "NrDiasTabela)"
                            glbSQL = glbSQL & "VALUES ("

                            glbSQL = glbSQL & intGrupo & ","
                            glbSQL = glbSQL & snpFaixaTempoFalta("nrSequencia").Value & ","
                            ' NrDiasDe is one past the previous row's NrDiasAte, e.g. limits 5 and
                            ' 10 give the ranges 1-5 and 6-10.
                            glbSQL = glbSQL & intSeq & ","
                            glbSQL = glbSQL & snpFaixaTempoFalta("NrDiasAte").Value & ","
                            glbSQL = glbSQL & snpFaixaTempoFalta("NrDiasTabela").Value
                            glbSQL = glbSQL & ")"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpInclusao, glbPlataforma) Then GoTo TrataErro

                        End If

                        snpVerificaGrupo.Close()

                    End If

                    ' Advanced even when intTabela is 0, so the next range still starts right
                    ' after this one.
                    intSeq = snpFaixaTempoFalta("NrDiasAte").Value + 1

                    snpFaixaTempoFalta.MoveNext()

                End While

                snpFaixaTempoFalta.Close()
                snpWork1.MoveNext()

            End While

            snpWork1.Close()
            snpWork.MoveNext()

        End While

        snpWork.Close()

        ' Reached only when every loop finished without error, so the reset and the commit cover
        ' the whole conversion.
        Call subAtualizaTabelaSegurancaConverte(0)

        Call supCommitTrans()

        Exit Sub

TrataErro:

        ' Rolls back every group, link and item written in this run; the failing SQL and the error
        ' text go to locFile, and glbRelatorioCancelado marks the run as cancelled.
        Call supRollback()
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
        Exit Sub

    End Sub

End Module
