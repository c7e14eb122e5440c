' Loads leave and absence records for one employee contract from three history tables and
' accumulates them into shared class fields: total days and hours (LocNrDias, LocNrHoras), the
' first row's dtInicio (LocDtInicialAfasFal) and the last row's dtFim (LocDtFinalAfastFal). Each
' function builds its SQL in glbSQL, opens it through supCreateRecordset, walks the rows, and
' returns True when at least one row matched. The two 13th-period functions also spread days by
' the month of dtInicio. They clear the per-month fields themselves, but the running …Tl totals
' are cleared only by subInicializaVariaveisTotal, so a caller calls that first to start the
' totals from zero.
Imports SULibrary

Partial Public Class clrExtratoFaltasAfastamentos
    Inherits SULibrary.SUControlador

#Region " Definição de Variáveis "

#End Region

#Region " Tempo de Serviço Para Faltas "

    ''' <summary>
    ''' Reads bands of service time for the employee chosen in SelecaoFuncionario and the contract
    ''' typed in mskSqContrato, for the period starting at Pano. PIgual True keeps only rows whose
    ''' DsSituacao is "A", and False keeps all others. LocNrDias and LocNrHoras are not reset here,
    ''' so the sums add to whatever the caller left in them.
    ''' </summary>
    Private Function RetornaInformacoesAfastamentosTempoServico(ByVal Pano As Object, ByVal PCdMotivo As Object, ByVal PIgual As Object, ByVal PcdFaixa As Object) As Boolean
        Dim I As Short
        Dim NrRegistro As Short
        Dim lConst_Ativo As String
        lConst_Ativo = "A"

        glbSQL = "SELECT * FROM HistoricoFaixaTempoFaltaAfast h "
        glbSQL = glbSQL & " WHERE H.CdMatricula = " & Val(SelecaoFuncionario.Matricula)
        glbSQL = glbSQL & " AND H.SqContrato = " & Val(mskSqContrato.Text)
        ' The date is written in month/day/year order between # marks, so a Pano of 5 March 2020
        ' becomes #03/05/2020#.
        glbSQL = glbSQL & " AND H.DtInicioPeriodo = #" & VBLibrary.VB6Methods.Format6(Pano, "mm/dd/yyyy", 0, 0) & "#"
        ' The band and reason codes are concatenated without quotes, so they must be numeric
        ' values.
        glbSQL = glbSQL & " AND H.CdFaixa = " & PcdFaixa
        glbSQL = glbSQL & " AND H.CdMotivo = " & PCdMotivo
        If PIgual = True Then
            glbSQL = glbSQL & " AND DsSituacao = """ & modSULIB.supDuplicaAspas(lConst_Ativo) & """"
        Else
            glbSQL = glbSQL & " AND DsSituacao <> """ & modSULIB.supDuplicaAspas(lConst_Ativo) & """"
        End If

        ' The body runs only when Not applied to the call's result gives 0, as it does for a True
        ' result; otherwise no field is changed and the function returns its default False.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma, SnpTempoServico)) = 0 Then
            ' The row count is kept so the loop can tell when it has reached the last row and take
            ' its dtFim.
            NrRegistro = SnpTempoServico.RecordCount
            While Not SnpTempoServico.EOF
                LocNrDias = LocNrDias + SnpTempoServico("NrDias").Value
                LocNrHoras = LocNrHoras + SnpTempoServico("nrHoras").Value

                I = I + 1
                If I = 1 Then
                    LocDtInicialAfasFal = SnpTempoServico("dtInicio").Value
                End If
                If NrRegistro = I Then
                    LocDtFinalAfastFal = SnpTempoServico("dtFim").Value
                End If

                SnpTempoServico.MoveNext()
            End While
            ' Rewinds the recordset so SnpTempoServico can be read again from its first row after
            ' this function returns.
            SnpTempoServico.MoveFirst()

            ' True only when the query matched rows, so callers can tell an empty result from a
            ' filled one.
            If NrRegistro > 0 Then
                RetornaInformacoesAfastamentosTempoServico = True
            Else
                RetornaInformacoesAfastamentosTempoServico = False
            End If

        End If

    End Function
#End Region


    ''' <summary>
    ''' Reads the vacation acquisition periods with status "A" that start on Pano, ordered by
    ''' dtInicio. The earliest start therefore sets LocDtInicialAfasFal, and the last-starting row
    ''' sets LocDtFinalAfastFal. As in the service-time read, the day and hour sums are added to the
    ''' current values, not reset.
    ''' </summary>
    Private Function RetornaInformacoesAfastamentosFerias(ByVal PcdMatricula As Integer, ByVal PsqContrato As Short, ByVal Pano As Date, ByVal PCdMotivo As Short) As Boolean
        Dim I As Short
        Dim NrRegistro As Short
        Dim lConst_Ativo As String
        lConst_Ativo = "A"

        glbSQL = "SELECT * FROM PeriodoAquisicaoFaltaAfast "
        glbSQL = glbSQL & " WHERE CdMatricula = " & PcdMatricula
        glbSQL = glbSQL & " AND SqContrato =  " & PsqContrato
        glbSQL = glbSQL & " AND DtInicioPeriodo = #" & VBLibrary.VB6Methods.Format6(Pano, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND CdMotivo = " & PCdMotivo
        ' Unlike the service-time read, this one has no parameter to choose the other statuses, so
        ' only status "A" rows are counted.
        glbSQL = glbSQL & " AND DsSituacao = """ & modSULIB.supDuplicaAspas(lConst_Ativo) & """"
        glbSQL = glbSQL & " ORDER BY dtInicio      "

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma, snpAfastamento)) = 0 Then
            NrRegistro = snpAfastamento.RecordCount
            While Not snpAfastamento.EOF
                LocNrDias = LocNrDias + snpAfastamento("NrDias").Value
                LocNrHoras = LocNrHoras + snpAfastamento("nrHoras").Value

                I = I + 1
                If I = 1 Then
                    LocDtInicialAfasFal = snpAfastamento("dtInicio").Value
                End If
                If NrRegistro = I Then
                    LocDtFinalAfastFal = snpAfastamento("dtFim").Value
                End If
                snpAfastamento.MoveNext()

            End While
            If NrRegistro > 0 Then
                RetornaInformacoesAfastamentosFerias = True
            Else
                RetornaInformacoesAfastamentosFerias = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads the 13th-salary period rows with status "A" for the year number Pano. It fills both
    ''' the grand totals and the per-month day fields, and it also adds to the running …Tl month
    ''' totals.
    ''' </summary>
    Private Function RetornaInformacoesAfastamentos13(ByVal PcdMatricula As Object, ByVal PsqContrato As Object, ByVal Pano As Object, ByVal PCdMotivo As Object) As Boolean
        Dim I As Short
        Dim NrRegistro As Short
        Dim MesData As Short
        Dim lConst_Ativo As String
        lConst_Ativo = "A"
        I = 0

        ' Clears the per-call totals and month fields, so after this function they describe only
        ' this employee, year and reason.
        LocNrDias = 0
        LocNrHoras = 0
        LocDiasJan = 0
        LocDiasFev = 0
        LocDiasMar = 0
        LocDiasAbr = 0
        LocDiasMai = 0
        LocDiasJun = 0
        LocDiasJul = 0
        LocDiasAgo = 0
        LocDiasSet = 0
        LocDiasOut = 0
        LocDiasNov = 0
        LocDiasDez = 0

        glbSQL = "SELECT * FROM Periodo13SAquisicaoFaltaAfast "
        glbSQL = glbSQL & " WHERE CdMatricula = " & PcdMatricula
        glbSQL = glbSQL & " AND SqContrato =  " & PsqContrato
        ' NrAnoPeriodo is compared with a plain year number, not a date literal like the other two
        ' queries.
        glbSQL = glbSQL & " AND NrAnoPeriodo = " & Pano
        glbSQL = glbSQL & " AND CdMotivo = " & PCdMotivo
        glbSQL = glbSQL & " AND DsSituacao = """ & modSULIB.supDuplicaAspas(lConst_Ativo) & """"
        glbSQL = glbSQL & " ORDER BY dtInicio      "

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma, snpAfastamento)) = 0 Then
            NrRegistro = snpAfastamento.RecordCount
            While Not snpAfastamento.EOF

                ' Takes characters 4 and 5 of dtInicio's text form as the month, which assumes a
                ' day/month/year layout. For "15/03/2020" this gives "03", stored in the Short
                ' MesData as 3, which then matches Case "03".
                MesData = Mid(snpAfastamento("dtInicio").Value, 4, 2)

                Select Case MesData
                    Case "01"
                        ' The month field is assigned, not added, while the …Tl total adds. For
                        ' two March rows of 2 and 5 days, LocDiasMar ends as 5 and LocDiasMarTl
                        ' grows by 7.
                        LocDiasJan = snpAfastamento("NrDias").Value
                        LocDiasJanTl = LocDiasJanTl + snpAfastamento("NrDias").Value
                    Case "02"
                        LocDiasFev = snpAfastamento("NrDias").Value
                        LocDiasFevTl = LocDiasFevTl + snpAfastamento("NrDias").Value
                    Case "03"
                        LocDiasMar = snpAfastamento("NrDias").Value
                        LocDiasMarTl = LocDiasMarTl + snpAfastamento("NrDias").Value
                    Case "04"
                        LocDiasAbr = snpAfastamento("NrDias").Value
                        LocDiasAbrTl = LocDiasAbrTl + snpAfastamento("NrDias").Value
                    Case "05"
                        LocDiasMai = snpAfastamento("NrDias").Value
                        LocDiasMaiTl = LocDiasMaiTl + snpAfastamento("NrDias").Value
                    Case "06"
                        LocDiasJun = snpAfastamento("NrDias").Value
                        LocDiasJunTl = LocDiasJunTl + snpAfastamento("NrDias").Value
                    Case "07"
                        LocDiasJul = snpAfastamento("NrDias").Value
                        LocDiasJulTl = LocDiasJulTl + snpAfastamento("NrDias").Value
                    Case "08"
                        LocDiasAgo = snpAfastamento("NrDias").Value
                        LocDiasAgoTl = LocDiasAgoTl + snpAfastamento("NrDias").Value
                    Case "09"
                        LocDiasSet = snpAfastamento("NrDias").Value
                        LocDiasSetTl = LocDiasSetTl + snpAfastamento("NrDias").Value
                    Case "10"
                        LocDiasOut = snpAfastamento("NrDias").Value
                        LocDiasOutTl = LocDiasOutTl + snpAfastamento("NrDias").Value
                    Case "11"
                        LocDiasNov = snpAfastamento("NrDias").Value
                        LocDiasNovTl = LocDiasNovTl + snpAfastamento("NrDias").Value
                    Case "12"
                        LocDiasDez = snpAfastamento("NrDias").Value
                        LocDiasDezTl = LocDiasDezTl + snpAfastamento("NrDias").Value
                End Select

                ' Every row adds to the grand totals, whatever its month.
                LocNrDias = LocNrDias + snpAfastamento("NrDias").Value
                LocNrHoras = LocNrHoras + snpAfastamento("nrHoras").Value
                I = I + 1
                If I = 1 Then
                    LocDtInicialAfasFal = snpAfastamento("dtInicio").Value
                End If
                If NrRegistro = I Then
                    LocDtFinalAfastFal = snpAfastamento("dtFim").Value
                End If
                snpAfastamento.MoveNext()
            End While

            If NrRegistro > 0 Then
                RetornaInformacoesAfastamentos13 = True
            Else
                RetornaInformacoesAfastamentos13 = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Zeroes the twelve running month totals that the two 13th-period functions keep adding to,
    ''' and clears locImprimeTotal. Calling it before a series of those reads makes each …Tl field
    ''' start from 0.
    ''' </summary>
    Private Function subInicializaVariaveisTotal()
        LocDiasJanTl = 0
        LocDiasFevTl = 0
        LocDiasMarTl = 0
        LocDiasAbrTl = 0
        LocDiasMaiTl = 0
        LocDiasJunTl = 0
        LocDiasJulTl = 0
        LocDiasAgoTl = 0
        LocDiasSetTl = 0
        LocDiasOutTl = 0
        LocDiasNovTl = 0
        LocDiasDezTl = 0
        locImprimeTotal = False
    End Function

    ''' <summary>
    ''' Works like the status "A" 13th-period read, but keeps the rows whose DsSituacao is not "A"
    ''' and reads them into snpFaltas. Together the two functions split one year's rows of the same
    ''' table by status. It resets the same per-call fields and adds to the same …Tl totals, so
    ''' calling both after one reset combines their month totals.
    ''' </summary>
    Private Function RetornaInformacoesAFaltas13(ByVal PcdMatricula As Object, ByVal PsqContrato As Object, ByVal Pano As Object, ByVal PCdMotivo As Object) As Boolean
        Dim I As Short
        Dim NrRegistro As Short
        Dim MesData As Short
        Dim lConst_Ativo As String
        lConst_Ativo = "A"
        I = 0

        LocNrDias = 0
        LocNrHoras = 0
        LocDiasJan = 0
        LocDiasFev = 0
        LocDiasMar = 0
        LocDiasAbr = 0
        LocDiasMai = 0
        LocDiasJun = 0
        LocDiasJul = 0
        LocDiasAgo = 0
        LocDiasSet = 0
        LocDiasOut = 0
        LocDiasNov = 0
        LocDiasDez = 0

        glbSQL = "SELECT * FROM Periodo13SAquisicaoFaltaAfast "
        glbSQL = glbSQL & " WHERE CdMatricula = " & PcdMatricula
        glbSQL = glbSQL & " AND SqContrato =  " & PsqContrato
        glbSQL = glbSQL & " AND NrAnoPeriodo = " & Pano
        glbSQL = glbSQL & " AND CdMotivo = " & PCdMotivo
        ' This is the opposite of the filter in the status "A" read, so no row is counted by both
        ' functions.
        glbSQL = glbSQL & " AND DsSituacao <> """ & modSULIB.supDuplicaAspas(lConst_Ativo) & """"
        glbSQL = glbSQL & " ORDER BY dtInicio      "

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma, snpFaltas)) = 0 Then
            NrRegistro = snpFaltas.RecordCount
            While Not snpFaltas.EOF
                ' Uses the same month extraction as the other 13th-period read, so dtInicio must
                ' again come out as day/month/year text.
                MesData = Mid(snpFaltas("dtInicio").Value, 4, 2)

                Select Case MesData
                    Case "01"
                        ' Assigned rather than added, as in the other read, so only the last row
                        ' for a month stays in LocDiasJan, while LocDiasJanTl keeps the sum.
                        LocDiasJan = snpFaltas("NrDias").Value
                        LocDiasJanTl = LocDiasJanTl + snpFaltas("NrDias").Value
                    Case "02"
                        LocDiasFev = snpFaltas("NrDias").Value
                        LocDiasFevTl = LocDiasFevTl + snpFaltas("NrDias").Value
                    Case "03"
                        LocDiasMar = snpFaltas("NrDias").Value
                        LocDiasMarTl = LocDiasMarTl + snpFaltas("NrDias").Value
                    Case "04"
                        LocDiasAbr = snpFaltas("NrDias").Value
                        LocDiasAbrTl = LocDiasAbrTl + snpFaltas("NrDias").Value
                    Case "05"
                        LocDiasMai = snpFaltas("NrDias").Value
                        LocDiasMaiTl = LocDiasMaiTl + snpFaltas("NrDias").Value
                    Case "06"
                        LocDiasJun = snpFaltas("NrDias").Value
                        LocDiasJunTl = LocDiasJunTl + snpFaltas("NrDias").Value
                    Case "07"
                        LocDiasJul = snpFaltas("NrDias").Value
                        LocDiasJulTl = LocDiasJulTl + snpFaltas("NrDias").Value
                    Case "08"
                        LocDiasAgo = snpFaltas("NrDias").Value
                        LocDiasAgoTl = LocDiasAgoTl + snpFaltas("NrDias").Value
                    Case "09"
                        LocDiasSet = snpFaltas("NrDias").Value
                        LocDiasSetTl = LocDiasSetTl + snpFaltas("NrDias").Value
                    Case "10"
                        LocDiasOut = snpFaltas("NrDias").Value
                        LocDiasOutTl = LocDiasOutTl + snpFaltas("NrDias").Value
                    Case "11"
                        LocDiasNov = snpFaltas("NrDias").Value
                        LocDiasNovTl = LocDiasNovTl + snpFaltas("NrDias").Value
                    Case "12"
                        LocDiasDez = snpFaltas("NrDias").Value
                        LocDiasDezTl = LocDiasDezTl + snpFaltas("NrDias").Value
                End Select
                'Levanta Total Geral

                LocNrDias = LocNrDias + snpFaltas("NrDias").Value
                LocNrHoras = LocNrHoras + snpFaltas("nrHoras").Value
                I = I + 1
                If I = 1 Then
                    LocDtInicialAfasFal = snpFaltas("dtInicio").Value
                End If
                ' Ordering by dtInicio makes the end date that of the latest-starting row, not
                ' necessarily the latest dtFim.
                If NrRegistro = I Then
                    LocDtFinalAfastFal = snpFaltas("dtFim").Value
                End If
                snpFaltas.MoveNext()

            End While
            ' False here means the year had no non-"A" rows for this reason code, but the month
            ' fields and totals have still been reset to 0.
            If NrRegistro > 0 Then
                RetornaInformacoesAFaltas13 = True
            Else
                RetornaInformacoesAFaltas13 = False
            End If
        End If
    End Function
End Class
