' Builds the working tables behind a length-of-service statement for the employee in
' snpFuncionarioHabilita. It fills the module array LocTabelaTempo through CTS_CriaTabelaTempo and
' reduces its rows to a years/months/days figure and a net day total. It writes numbered
' description lines to FDWORK35_, per-year totals to FDWORK36_ and one summary row to FDWORK37_,
' each suffixed with glbCdUsuario. snpFuncionarioHabilita must already be on the employee's
' record, and the FDWORK tables must exist before the call.
Imports Torravo.GP.CTS
Imports GP.Calculo
Imports GP.DAO.StoredProcedures
Imports GP.Dominio.ESocial
Imports GP.Dominio.StoredProcedures
Imports SULibrary
Imports SULibrary.SUConversion
Imports SULibrary.ESocial
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports GP.Utils.Extensions
Imports GP.Utils.ExtensoesGP

Partial Public Module modDOCUMENT

    ''' <summary>
    ''' Runs the whole calculation for one employee, so every table row is derived from the same
    ''' LocTabelaTempo content. parOutrosEmpregos adds the HistoricoTempoServico sections for
    ''' earlier jobs. parContagemDiasPadraoINSS chooses the INSS routine instead of calendar month
    ''' arithmetic for the years/months/days split. dadosSelecaoFuncionario.dtDe is the issue date
    ''' and the end of any open period. Errors are reported in a message box rather than thrown.
    ''' </summary>
    Private Sub Query_CTS_Monta(parOutrosEmpregos As Object, parContagemDiasPadraoINSS As Boolean, parIdImprimeSeparadoTS As Boolean, dadosSelecaoFuncionario As Seleciona)

        Dim datasExtenso As Short
        Dim i As Short
        Dim il As Short
        Dim qtdeTotalDias As Integer
        Dim qtdeItens As Short

        Dim dtDe As String = ""
        Dim dtDe_AnoAnt As String = ""

        Dim qtdeMeses As Short
        Dim qtdeAnos As Short
        Dim qtdeTotalTempoAtual As Short

        Dim dsData As String = ""
        Dim ExtensoParcial As String = ""

        Dim nrAnoAnt As Short
        Dim tempo() As Short
        Dim cdVinculoEmpregaticioAnt As Short

        Dim dtData As String = ""
        Dim nrDias As Integer

        Dim vlsSQLInsere As String = ""
        Dim sql As String = ""

        Dim vldDataAdmissao As String = ""
        Dim vldDataRescisao As String = ""
        Dim dtDeAux As String = ""

        Try
            ' Clears the module-level array so rows left from a previous employee are not summed
            ' again. Only indexes from 1 upward are read after CTS_CriaTabelaTempo fills it.
            ReDim LocTabelaTempo(0)

            qtdeTotalDias = 0
            qtdeItens = 0

            'Comparar as datas com admissao e rescisao, pois podemos ter alguma data laçada acima destes itens.
            dtDeAux = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)

            vldDataAdmissao = snpFuncionarioHabilita("dtAdmissao").Value
            ' A rescission value that is not a valid date is treated as no rescission, and the
            ' selected date becomes the reference end.
            If IsDate6(snpFuncionarioHabilita("dtRescisao").Value) Then
                vldDataRescisao = snpFuncionarioHabilita("dtRescisao").Value
            Else
                vldDataRescisao = ""
            End If

            'Gera tabela temporaria com as datas
            qtdeItens = CTS_CriaTabelaTempo(snpFuncionarioHabilita("cdMatricula").Value, snpFuncionarioHabilita("Sqcontrato").Value, snpFuncionarioHabilita("dtAdmissao").Value, vldDataRescisao, snpFuncionarioHabilita("cdFilial").Value, snpFuncionarioHabilita("cdEscalaTrabalho").Value, parOutrosEmpregos, parContagemDiasPadraoINSS, dadosSelecaoFuncionario, parIdImprimeSeparadoTS)

            ' The counting start is moved back from admission by the number CTS_CriaTabelaTempo
            ' returns, so earlier service counts before admission.
            dtDe = DateAdd6("d", qtdeItens * -1, vldDataAdmissao)

            'Data de referência: rescisão ou data selecionada
            If IsDate6(vldDataRescisao) Then
                ' With a rescission the span is measured up to the rescission, otherwise up to the
                ' selected date.
                dtDe_AnoAnt = Format6(vldDataRescisao, "dd/mm/yyyy", 0, 0)
            Else
                dtDe_AnoAnt = Format6(dtDeAux, "dd/mm/yyyy", 0, 0)
            End If

            qtdeMeses = 0

            Dim contador As Integer
            Dim GerenciaTabelaGRRF As clsContainerDB

            'Soma a quantidade de dias já presentes no período e subtrai os dias negativos de licença e outros
            For i = 1 To UBound6(LocTabelaTempo, 1)
                contador = Val(LocTabelaTempo(i).campo13)
                contador = contador + (Val(LocTabelaTempo(i).campo12) * -1)
                contador = contador + (Val(LocTabelaTempo(i).campo14) * -1)
                qtdeMeses = qtdeMeses + (Val(LocTabelaTempo(i).campo5) + Val(LocTabelaTempo(i).campo6) + contador)
            Next

            ' Shortening the end date by the net deductions lets the plain date arithmetic below
            ' give the net service time.
            dtDe_AnoAnt = DateAdd6("d", -qtdeMeses, dtDe_AnoAnt)

            ' Both sides use yyyy/mm/dd strings, so text order matches date order. Deductions can
            ' never move the end before the start.
            If Format6(dtDe_AnoAnt, "yyyy/mm/dd", 0, 0) < Format6(dtDe, "yyyy/mm/dd", 0, 0) Then
                dtDe_AnoAnt = dtDe
            End If

            qtdeMeses = 0

            ' In the INSS branch the total calendar days are passed to RetornaDataFimINSS. Years
            ' and then months are read back with supRetiraRetorno in that order, and the leftover
            ' days come from glbItemSelect. Reordering these calls would swap the values.
            If parContagemDiasPadraoINSS Then

                glbItemSelect = RetornaDiasCorridos(dtDe, dtDe_AnoAnt, 0)
                nrDias = supRetiraRetorno()
                glbItemSelect = RetornaDataFimINSS(dtDe, Null6, nrDias, "dtFim")
                qtdeAnos = supRetiraRetorno()
                qtdeMeses = supRetiraRetorno()
                qtdeTotalTempoAtual = CShort(glbItemSelect)

            Else

                'Buscar a quantidade de meses completos
                qtdeMeses = DateDiff6("m", dtDe, dtDe_AnoAnt, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

                'Verificar a quantidade de Anos corridos
                qtdeAnos = CShort(qtdeMeses) \ 12

                'Descobrir qual número corresponde dentro do ano
                dtData = DateAdd6("yyyy", qtdeAnos, dtDe)

                ' After whole years are added to the start, this counts the whole months still
                ' left before the end date.
                qtdeMeses = DateDiff6("m", dtData, dtDe_AnoAnt, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                dtData = DateAdd6("m", qtdeMeses, dtData)

                ' DateDiff6 counts month boundaries, not full months. If the day of the month has
                ' not yet been reached, one month is taken back. Example: start on the 20th and
                ' end on the 5th five years and five months later. This gives 65 months and 5
                ' years, lands on the 20th past the end, and drops back to 4 months and 17 days.
                If Format6(dtData, "yyyy/mm/dd", 0, 0) > Format6(dtDe_AnoAnt, "yyyy/mm/dd", 0, 0) Then
                    dtData = DateAdd6("m", -1, dtData)
                    qtdeMeses = qtdeMeses - 1
                    ' This case arises when whole years overshoot the end. Example: start on the
                    ' 20th and end on the 5th of the same month five years later. Repeating the
                    ' split against the end minus one month gives 4 years and 11 months, with the
                    ' days counted from the 20th of the previous month.
                    If qtdeMeses = -1 Then 'Logo: se datas estiverem expandidas

                        qtdeMeses = DateDiff6("m", dtDe, DateAdd6("m", -1, dtDe_AnoAnt), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                        qtdeAnos = qtdeMeses \ 12
                        dtData = DateAdd6("yyyy", qtdeAnos, dtDe)

                        qtdeMeses = DateDiff6("m", dtData, DateAdd6("m", -1, dtDe_AnoAnt), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                        dtData = DateAdd6("m", qtdeMeses, dtData)

                    End If

                End If

                ' The +1 counts both the first and the last day.
                qtdeTotalTempoAtual = DateDiff6("d", dtData, dtDe_AnoAnt, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

                ' If the leftover days equal the length of the end month (for example 31 in a
                ' 31-day month), they count as one more month with zero days.
                If qtdeTotalTempoAtual = Format6(RetornaUltimoDiaMes(CDate6(dtDe_AnoAnt)), "DD", 0, 0) Then

                    'Significa que é um mês completo e temos que expandir
                    qtdeMeses = qtdeMeses + 1
                    qtdeTotalTempoAtual = 0

                End If

            End If

            'Soma total de dias
            qtdeTotalDias = 0
            ' Net days per row are campo4 − campo5 − campo6 − campo13 + campo12 + campo14. This is
            ' the reverse of the deduction sum above. The total is recomputed after the leap-day
            ' adjustments below.
            For i = 1 To UBound6(LocTabelaTempo, 1)
                contador = Val(LocTabelaTempo(i).campo13) * -1
                contador = contador + Val(LocTabelaTempo(i).campo12)
                contador = contador + Val(LocTabelaTempo(i).campo14)
                qtdeTotalDias = qtdeTotalDias + (Val(LocTabelaTempo(i).campo4) - (Val(LocTabelaTempo(i).campo5) + Val(LocTabelaTempo(i).campo6)) + contador)
            Next i

            ' With no rows from CTS_CriaTabelaTempo, nothing is written to any FDWORK table.
            If UBound6(LocTabelaTempo, 1) > 0 Then

                ' il is shared by every section that follows, so nrSequencia in FDWORK35_ keeps
                ' the sections in the order they are written here.
                il = 0

                If parOutrosEmpregos Then
                    '------------------------------------------------------------------------
                    glbSQL = "Select HistoricoTempoServico.dtDe, HistoricoTempoServico.dtAte, HistoricoTempoServico.cdVinculoEmpregaticio,HistoricoTempoServico.nrDias "
                    glbSQL = glbSQL & " FROM HistoricoTempoServico, HistoricoTempoServicoContr "
                    glbSQL = glbSQL & " where HistoricoTempoServicoContr.cdMatricula =" & snpFuncionarioHabilita("cdMatricula").Value
                    glbSQL = glbSQL & " and HistoricoTempoServicoContr.sqContrato =" & snpFuncionarioHabilita("Sqcontrato").Value
                    glbSQL = glbSQL & " and HistoricoTempoServico.cdPessoa =  HistoricoTempoServicoContr.cdPessoa"
                    glbSQL = glbSQL & " and HistoricoTempoServico.dtDe = HistoricoTempoServicoContr.dtDe"
                    glbSQL = glbSQL & " and HistoricoTempoServico.nrSequencia = HistoricoTempoServicoContr.nrSequencia"
                    glbSQL = glbSQL & " and inTempoServico =-1"
                    glbSQL = glbSQL & " order by HistoricoTempoServicoContr.dtDe, HistoricoTempoServico.cdAgenteNocivo "

                    ' A failed query skips all remaining output, including the per-year and
                    ' summary tables.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuOpenStatic, glbPlataforma, snpWork) Then GoTo Fim
                    If Not snpWork.EOF Then

                        ' The section heading line is written only when at least one row exists.
                        il = il + 1
                        sql = "Período de Tempo de Serviço (Anterior)"

                        vlsSQLInsere = "INSERT INTO FDWORK35_" & glbCdUsuario & " (nrSequencia, dsPeriodo) values (" & il & ",""" & supDuplicaAspas(Mid(sql, 1, 100)) & """)"
                        supCreateRecordset(vlsSQLInsere, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuExecute, glbPlataforma)

                        While Not snpWork.EOF
                            ' Rows carrying this fixed start date are printed as a right-aligned
                            ' day count with the link type, not as a date range.
                            If snpWork("dtDe").Value = "01/01/1900" Then
                                il = il + 1

                                sql = Format6(Format6(snpWork("nrDias").Value, "###,###", 0, 0), "@@@@@@@", 0, 0) & " Dias " &
                                Format6(snpWork("cdVinculoEmpregaticio").Value, "000", 0, 0) & " - " &
                                Mid(BuscaDescricao("VinculoEmpregaticio", snpWork("cdVinculoEmpregaticio").Value, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", ""), 1, 20)

                                ' Each dsPeriodo is cut to 100 characters and passed through
                                ' supDuplicaAspas before it is placed between double quotes.
                                vlsSQLInsere = "INSERT INTO FDWORK35_" & glbCdUsuario & " (nrSequencia, dsPeriodo) values (" & il & ",""" & supDuplicaAspas(Mid(sql, 1, 100)) & """)"
                                supCreateRecordset(vlsSQLInsere, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuExecute, glbPlataforma)
                            Else
                                il = il + 1
                                sql = snpWork("dtDe").Value & " à " & snpWork("dtAte").Value & " " & Format6(snpWork("cdVinculoEmpregaticio").Value, "000", 0, 0) & " - " &
                                Mid(BuscaDescricao("VinculoEmpregaticio", snpWork("cdVinculoEmpregaticio").Value, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", ""), 1, 20)

                                vlsSQLInsere = "INSERT INTO FDWORK35_" & glbCdUsuario & " (nrSequencia, dsPeriodo) values (" & il & ",""" & supDuplicaAspas(Mid(sql, 1, 100)) & """)"
                                supCreateRecordset(vlsSQLInsere, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuExecute, glbPlataforma)
                            End If
                            snpWork.MoveNext()
                        End While
                    End If
                    snpWork.Close()
                End If

                '-------------------------------------------------------------------------------------------

                'Imprimir os tempos de os vínculos empregaticios
                glbSQL = "select * FROM HistoricoVinculo"
                glbSQL = glbSQL & " where cdMatricula =" & snpFuncionarioHabilita("cdMatricula").Value
                glbSQL = glbSQL & " and sqContrato =" & snpFuncionarioHabilita("Sqcontrato").Value
                glbSQL = glbSQL & " order by dtInicio"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuOpenStatic, glbPlataforma, snpWork) Then GoTo Fim
                If Not snpWork.EOF Then

                    il = il + 1
                    sql = "Período de Tempo de Serviço (Atual)"
                    vlsSQLInsere = "INSERT INTO FDWORK35_" & glbCdUsuario & " (nrSequencia, dsPeriodo) values (" & il & ",""" & supDuplicaAspas(Mid(sql, 1, 100)) & """)"
                    supCreateRecordset(vlsSQLInsere, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuExecute, glbPlataforma)

                    ' The first range starts at the first history row, or at admission if that row
                    ' is earlier.
                    glbItemSelect = CStr(snpWork("dtInicio").Value)
                    cdVinculoEmpregaticioAnt = snpWork("cdVinculoEmpregaticio").Value
                    If CDate6(snpWork("dtInicio").Value) < CDate6(snpFuncionarioHabilita("dtAdmissao").Value) Then
                        glbItemSelect = CStr(snpFuncionarioHabilita("dtAdmissao").Value)
                    End If

                    ' Each link type runs from its own start to the day before the next row's
                    ' start, so each line is written one row late using the stored start and code.
                    ' Three history rows give three ranges after the heading.
                    snpWork.MoveNext()

                    While Not snpWork.EOF
                        il = il + 1

                        sql = glbItemSelect & " à " & DateAdd6("d", -1, snpWork("dtInicio").Value) & " " &
                        Format6(cdVinculoEmpregaticioAnt, "000", 0, 0) & " - " &
                        BuscaDescricao("VinculoEmpregaticio", cdVinculoEmpregaticioAnt, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", "")

                        vlsSQLInsere = "INSERT INTO FDWORK35_" & glbCdUsuario & " (nrSequencia, dsPeriodo) values (" & il & ",""" & supDuplicaAspas(Mid(sql, 1, 100)) & """)"
                        supCreateRecordset(vlsSQLInsere, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuExecute, glbPlataforma)

                        glbItemSelect = CStr(snpWork("dtInicio").Value)
                        cdVinculoEmpregaticioAnt = snpWork("cdVinculoEmpregaticio").Value
                        snpWork.MoveNext()
                    End While

                    il = il + 1

                    ' The last link type still open is closed at the selected date.
                    sql = glbItemSelect & " à " & Format6(dtDeAux, "dd/mm/yyyy", 0, 0) & " " &
                    Format6(cdVinculoEmpregaticioAnt, "000", 0, 0) & " - " &
                    BuscaDescricao("VinculoEmpregaticio", cdVinculoEmpregaticioAnt, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", "")

                    vlsSQLInsere = "INSERT INTO FDWORK35_" & glbCdUsuario & " (nrSequencia, dsPeriodo) values (" & il & ",""" & supDuplicaAspas(Mid(sql, 1, 100)) & """)"
                    supCreateRecordset(vlsSQLInsere, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuExecute, glbPlataforma)
                End If
                snpWork.Close()

                If parOutrosEmpregos Then
                    '------------------------------------------------------------------------
                    'Imprimir os tempos de agentes nocivos e insalubridade e periculosidade
                    'Imprimir TempoAgenteNocivo
                    glbSQL = "Select HistoricoTempoServico.dtDe, HistoricoTempoServico.dtAte, HistoricoTempoServico.cdAgenteNocivo, HistoricoTempoServico.cdVinculoEmpregaticio "
                    glbSQL = glbSQL & " FROM HistoricoTempoServico, HistoricoTempoServicoContr "
                    glbSQL = glbSQL & " where HistoricoTempoServicoContr.cdMatricula =" & snpFuncionarioHabilita("cdMatricula").Value
                    glbSQL = glbSQL & " and HistoricoTempoServicoContr.sqContrato =" & snpFuncionarioHabilita("Sqcontrato").Value
                    glbSQL = glbSQL & " and HistoricoTempoServico.cdPessoa =  HistoricoTempoServicoContr.cdPessoa"
                    glbSQL = glbSQL & " and HistoricoTempoServico.dtDe = HistoricoTempoServicoContr.dtDe"
                    glbSQL = glbSQL & " and HistoricoTempoServico.cdAgenteNocivo > 0"
                    glbSQL = glbSQL & " and inTempoServico =-1"
                    glbSQL = glbSQL & " order by HistoricoTempoServicoContr.dtDe, HistoricoTempoServico.cdAgenteNocivo "

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuOpenStatic, glbPlataforma, snpWork) Then GoTo Fim
                    If Not snpWork.EOF Then

                        ' This section lists earlier-job periods that have a harmful agent code
                        ' above zero. Each row becomes a date range with its link-type
                        ' description.
                        il = il + 1
                        sql = "Período de Tempo Serviço exposição Agente Nocivo (Anterior):"

                        vlsSQLInsere = "INSERT INTO FDWORK35_" & glbCdUsuario & " (nrSequencia, dsPeriodo) values (" & il & ",""" & supDuplicaAspas(Mid(sql, 1, 100)) & """)"
                        supCreateRecordset(vlsSQLInsere, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuExecute, glbPlataforma)

                        While Not snpWork.EOF

                            il = il + 1

                            sql = snpWork("dtDe").Value & " à " & snpWork("dtAte").Value & " " &
                            Format6(snpWork("cdVinculoEmpregaticio").Value, "000", 0, 0) & " - " &
                            BuscaDescricao("VinculoEmpregaticio", snpWork("cdVinculoEmpregaticio").Value, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", "")

                            vlsSQLInsere = "INSERT INTO FDWORK35_" & glbCdUsuario & " (nrSequencia, dsPeriodo) values (" & il & ",""" & supDuplicaAspas(Mid(sql, 1, 100)) & """)"
                            supCreateRecordset(vlsSQLInsere, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuExecute, glbPlataforma)

                            snpWork.MoveNext()
                        End While
                    End If
                    snpWork.Close()
                End If
                '------------------------------------------------------------------------
                'Imprimir os tempos de agentes nocivos e insalubridade e periculosidade
                'Imprimir TempoAgenteNocivo
                glbSQL = "select * FROM HistoricoAgenteNocivo"
                glbSQL = glbSQL & " where cdMatricula =" & snpFuncionarioHabilita("cdMatricula").Value
                glbSQL = glbSQL & " and sqContrato =" & snpFuncionarioHabilita("Sqcontrato").Value
                glbSQL = glbSQL & " order by dtHistorico"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuOpenStatic, glbPlataforma, snpWork) Then GoTo Fim
                If Not snpWork.EOF Then

                    il = il + 1
                    sql = "Período de Tempo Serviço exposição Agente Nocivo (Atual):"

                    vlsSQLInsere = "INSERT INTO FDWORK35_" & glbCdUsuario & " (nrSequencia, dsPeriodo) values (" & il & ",""" & supDuplicaAspas(Mid(sql, 1, 100)) & """)"
                    supCreateRecordset(vlsSQLInsere, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuExecute, glbPlataforma)

                    glbItemSelect = CStr(snpWork("dtHistorico").Value)
                    If CDate6(snpWork("dtHistorico").Value) < CDate6(snpFuncionarioHabilita("dtAdmissao").Value) Then
                        glbItemSelect = CStr(snpFuncionarioHabilita("dtAdmissao").Value)
                    End If
                    ' cdVinculoEmpregaticioAnt is reused here to carry the harmful-agent code
                    ' between rows.
                    cdVinculoEmpregaticioAnt = snpWork("cdAgenteNocivo").Value
                    snpWork.MoveNext()

                    While Not snpWork.EOF
                        il = il + 1
                        ' Agent periods are chained the same way as link types: each runs to the
                        ' day before the next dtHistorico.
                        sql = glbItemSelect & " à " & DateAdd6("d", -1, snpWork("dtHistorico").Value) & " " &
                        Format6(cdVinculoEmpregaticioAnt, "000", 0, 0) & " - " &
                        BuscaDescricao("AgenteNocivo", cdVinculoEmpregaticioAnt, "cdAgenteNocivo", "dsAgenteNocivo", "")

                        vlsSQLInsere = "INSERT INTO FDWORK35_" & glbCdUsuario & " (nrSequencia, dsPeriodo) values (" & il & ",""" & supDuplicaAspas(Mid(sql, 1, 100)) & """)"
                        supCreateRecordset(vlsSQLInsere, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuExecute, glbPlataforma)

                        glbItemSelect = CStr(snpWork("dtHistorico").Value)
                        cdVinculoEmpregaticioAnt = snpWork("cdAgenteNocivo").Value
                        snpWork.MoveNext()
                    End While

                    il = il + 1

                    sql = glbItemSelect & " à " & Format6(dtDeAux, "dd/mm/yyyy", 0, 0) & " " &
                    Format6(cdVinculoEmpregaticioAnt, "000", 0, 0) & " - " &
                    BuscaDescricao("AgenteNocivo", cdVinculoEmpregaticioAnt, "cdAgenteNocivo", "dsAgenteNocivo", "")

                    vlsSQLInsere = "INSERT INTO FDWORK35_" & glbCdUsuario & " (nrSequencia, dsPeriodo) values (" & il & ",""" & supDuplicaAspas(Mid(sql, 1, 100)) & """)"
                    supCreateRecordset(vlsSQLInsere, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuExecute, glbPlataforma)
                Else
                    'No Caso de o funcionário estar exposto a qualquer agente nocivo e
                    'não ter tido nenhuma alteraçao deve ser gravado o agente a partir
                    'de sua Admissão.
                    If snpFuncionarioHabilita("cdAgenteNocivo").Value > 0 Then
                        il = il + 1
                        sql = snpFuncionarioHabilita("dtAdmissao").Value & " à " & Format6(dtDeAux, "dd/mm/yyyy", 0, 0) & " " &
                        Format6(snpFuncionarioHabilita("cdAgenteNocivo").Value, "000", 0, 0) & " - " &
                        Mid(BuscaDescricao("AgenteNocivo", snpFuncionarioHabilita("cdAgenteNocivo").Value, "cdAgenteNocivo", "dsAgenteNocivo", ""), 1, 20)

                        vlsSQLInsere = "INSERT INTO FDWORK35_" & glbCdUsuario & " (nrSequencia, dsPeriodo) values (" & il & ",""" & supDuplicaAspas(Mid(sql, 1, 100)) & """)"
                        supCreateRecordset(vlsSQLInsere, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuExecute, glbPlataforma)
                    End If

                End If
                snpWork.Close()

                '-----------------------------------------------------------------------------------------
                nrAnoAnt = -1
                ReDim tempo(20)
                qtdeTotalDias = 0
                GerenciaTabelaGRRF = New clsContainerDB
                GerenciaTabelaGRRF.InicializarDB("FDWORK36_" & glbCdUsuario, glbDatabaseEmpresaODBC, 2)
                GerenciaTabelaGRRF.Servico = enumContainerDBServico.enuinsert

                ' Clears any rows in the container before the new yearly rows are added.
                GerenciaTabelaGRRF.Data.DeleteAll()

                For i = 1 To UBound6(LocTabelaTempo, 1)

                    ' Rows are grouped by campo3 as they come. A year that appears again after
                    ' another year starts a new group, so the rows must be ordered by year.
                    If nrAnoAnt <> 0 Then
                        datasExtenso = Val(LocTabelaTempo(i).campo3)
                        nrAnoAnt = 0
                    End If

                    If datasExtenso = Val(LocTabelaTempo(i).campo3) Then
                        ' Gross days for the year are campo4 plus campo14 and campo12. Absences,
                        ' leave and campo13 are kept apart as deductions.
                        tempo(1) = tempo(1) + (Val(LocTabelaTempo(i).campo4) + Val(LocTabelaTempo(i).campo14) + Val(LocTabelaTempo(i).campo12))
                        tempo(2) = tempo(2) + Val(LocTabelaTempo(i).campo5)
                        tempo(3) = tempo(3) + Val(LocTabelaTempo(i).campo6)
                        tempo(4) = tempo(4) + (Val(LocTabelaTempo(i).campo5) + Val(LocTabelaTempo(i).campo6))
                        tempo(5) = tempo(5) + (Val(LocTabelaTempo(i).campo4) - (Val(LocTabelaTempo(i).campo5) + Val(LocTabelaTempo(i).campo6) + Val(LocTabelaTempo(i).campo13)))
                        tempo(13) = tempo(13) + Val(LocTabelaTempo(i).campo13)

                        ' When the flag is set and the year is a leap year, one day is taken from
                        ' both the yearly gross and campo4. Because campo4 changes, the net total
                        ' computed below drops by the same day. The test reads the start date's
                        ' month and day as a number, so the first of March gives 301, which is
                        ' above 228.
                        If Val(Format6(dtDe, "MMdd", 0, 0)) > 228 And AnoEhBissextoD(Val(LocTabelaTempo(i).campo3)) And glbConsiderar28DiasFevereiroBisexto Then
                            tempo(1) = tempo(1) - 1
                            LocTabelaTempo(i).campo4 = Val(LocTabelaTempo(i).campo4) - 1
                        End If

                    Else

                        ' A change of year first writes the finished year's totals and then
                        ' restarts the counters with the current row. Net days equal gross minus
                        ' absences, leave and campo13.
                        GerenciaTabelaGRRF.Data.Insert()

                        GerenciaTabelaGRRF.Data.Fields("nrAno").AsInteger = datasExtenso
                        GerenciaTabelaGRRF.Data.Fields("nrTempo").AsInteger = tempo(1)
                        GerenciaTabelaGRRF.Data.Fields("nrFalta").AsInteger = tempo(2)
                        GerenciaTabelaGRRF.Data.Fields("nrLicenca").AsInteger = tempo(3)
                        GerenciaTabelaGRRF.Data.Fields("nrSupenso").AsInteger = 0
                        GerenciaTabelaGRRF.Data.Fields("nrOutros").AsInteger = tempo(13)
                        GerenciaTabelaGRRF.Data.Fields("nrSomaDeducoes").AsInteger = (tempo(2) + tempo(3)) + tempo(13)
                        GerenciaTabelaGRRF.Data.Fields("nrTempoLiquidoAno").AsInteger = (tempo(1) - ((tempo(2) + tempo(3)) + tempo(13)))
                        GerenciaTabelaGRRF.Data.Fields("nrLicencaSemVcto").AsInteger = 0
                        GerenciaTabelaGRRF.Data.Fields("nrDisponibilidade").AsInteger = 0

                        datasExtenso = Val(LocTabelaTempo(i).campo3)

                        tempo(1) = 0
                        tempo(2) = 0
                        tempo(3) = 0
                        tempo(4) = 0
                        tempo(5) = 0
                        tempo(13) = 0

                        tempo(1) = tempo(1) + (Val(LocTabelaTempo(i).campo4) + Val(LocTabelaTempo(i).campo14) + Val(LocTabelaTempo(i).campo12))
                        tempo(2) = tempo(2) + Val(LocTabelaTempo(i).campo5)
                        tempo(3) = tempo(3) + Val(LocTabelaTempo(i).campo6)
                        tempo(4) = tempo(4) + (Val(LocTabelaTempo(i).campo5) + Val(LocTabelaTempo(i).campo6))
                        tempo(5) = tempo(5) + (Val(LocTabelaTempo(i).campo4) - (Val(LocTabelaTempo(i).campo5) + Val(LocTabelaTempo(i).campo6) + Val(LocTabelaTempo(i).campo13)))
                        tempo(13) = tempo(13) + Val(LocTabelaTempo(i).campo13)

                        If AnoEhBissextoD(Val(LocTabelaTempo(i).campo3)) And glbConsiderar28DiasFevereiroBisexto Then

                            ' In the year of the reference end date, the leap day is removed only
                            ' if the end falls after the 28th of February. In other leap years it
                            ' is always removed.
                            If Format6(dtDe_AnoAnt, "yyyy", 0, 0) = Format6(Val(LocTabelaTempo(i).campo3), "yyyy", 0, 0) Then
                                If Val(Format6(dtDe_AnoAnt, "MMdd", 0, 0)) > 228 Then
                                    tempo(1) = tempo(1) - 1
                                    LocTabelaTempo(i).campo4 = Val(LocTabelaTempo(i).campo4) - 1
                                End If
                            Else
                                tempo(1) = tempo(1) - 1
                                LocTabelaTempo(i).campo4 = Val(LocTabelaTempo(i).campo4) - 1
                            End If

                        End If

                    End If

                    contador = Val(LocTabelaTempo(i).campo13) * -1
                    contador = contador + Val(LocTabelaTempo(i).campo12)
                    contador = contador + Val(LocTabelaTempo(i).campo14)
                    ' The total is rebuilt from the adjusted campo4, so the FDWORK37_ figure
                    ' follows the leap-day rule.
                    qtdeTotalDias = qtdeTotalDias + ((Val(LocTabelaTempo(i).campo4) - (Val(LocTabelaTempo(i).campo5) + Val(LocTabelaTempo(i).campo6))) + contador)

                Next i

                ' The last group is never closed inside the loop, so it is written here if it has
                ' gross days.
                If tempo(1) > 0 Then

                    GerenciaTabelaGRRF.Data.Insert()

                    GerenciaTabelaGRRF.Data.Fields("nrAno").AsInteger = datasExtenso
                    GerenciaTabelaGRRF.Data.Fields("nrTempo").AsInteger = tempo(1)
                    GerenciaTabelaGRRF.Data.Fields("nrFalta").AsInteger = tempo(2)
                    GerenciaTabelaGRRF.Data.Fields("nrLicenca").AsInteger = tempo(3)
                    GerenciaTabelaGRRF.Data.Fields("nrSupenso").AsInteger = 0
                    GerenciaTabelaGRRF.Data.Fields("nrOutros").AsInteger = tempo(13)
                    GerenciaTabelaGRRF.Data.Fields("nrSomaDeducoes").AsInteger = (tempo(2) + tempo(3)) + tempo(13)
                    GerenciaTabelaGRRF.Data.Fields("nrTempoLiquidoAno").AsInteger = (tempo(1) - ((tempo(2) + tempo(3)) + tempo(13)))
                    GerenciaTabelaGRRF.Data.Fields("nrLicencaSemVcto").AsInteger = 0
                    GerenciaTabelaGRRF.Data.Fields("nrDisponibilidade").AsInteger = 0

                End If

                If GerenciaTabelaGRRF.Data.Count > 0 Then

                    ' The yearly rows are written only when some were added. A failure skips the
                    ' summary row.
                    If Not GerenciaTabelaGRRF.Executar() Then
                        GoTo Fim
                    End If

                End If

                vlsSQLInsere = "Insert Into FDWORK37_" & glbCdUsuario & " ("
                vlsSQLInsere = vlsSQLInsere & "nrTotalTempo,"
                vlsSQLInsere = vlsSQLInsere & "dsTotalTempoExtenso,"
                vlsSQLInsere = vlsSQLInsere & "dsTotalTempoDescritivo,"
                vlsSQLInsere = vlsSQLInsere & "dtDataEmissao,"
                vlsSQLInsere = vlsSQLInsere & "dsDataEmissao"

                vlsSQLInsere = vlsSQLInsere & ") Values ("
                vlsSQLInsere = vlsSQLInsere & qtdeTotalDias
                dsData = ""
                ' With the second argument True, the words end in a currency term. The Mid/InStr
                ' call keeps only the text that comes before it.
                ExtensoParcial = glbGenericas.NumeroPorExtenso(qtdeTotalDias, True)
                If ExtensoParcial <> "" Then
                    dsData = dsData & Mid(ExtensoParcial, 1, InStr(ExtensoParcial, "rea") - 2) 'Reais
                Else
                    dsData = dsData & Mid(ExtensoParcial, 1, 0)
                End If

                vlsSQLInsere = vlsSQLInsere & ",""" & supDuplicaAspas(dsData) & """"

                dsData = ""
                ExtensoParcial = ""
                ' Builds the descriptive form, for example 5 years, 0 months and 16 days as "5 (…)
                ' anos  e 16 (…) dias". Parts that are zero are left out.
                If qtdeAnos > 0 Then
                    ExtensoParcial = glbGenericas.NumeroPorExtenso(qtdeAnos, False)
                    dsData = qtdeAnos & " (" & ExtensoParcial & ") " & If(qtdeAnos > 1, " anos ", " ano ")
                End If

                If qtdeMeses > 0 Then
                    ExtensoParcial = glbGenericas.NumeroPorExtenso(qtdeMeses, False)
                    ' " e " goes before the months only when no days follow. Days always get their
                    ' own " e ", so the last two parts are joined by "e".
                    If qtdeTotalTempoAtual = 0 Then
                        dsData = dsData & " e "
                    End If
                    dsData = dsData & qtdeMeses & " (" & ExtensoParcial & ") " & If(qtdeMeses > 1, " meses ", " mês ")
                End If
                If qtdeTotalTempoAtual > 0 Then
                    ExtensoParcial = glbGenericas.NumeroPorExtenso(qtdeTotalTempoAtual, False)
                    dsData = dsData & " e " & qtdeTotalTempoAtual & " (" & ExtensoParcial & ") " & If(qtdeTotalTempoAtual > 1, " dias ", " dia ")
                End If

                vlsSQLInsere = vlsSQLInsere & ",""" & supDuplicaAspas(dsData) & """"

                vlsSQLInsere = vlsSQLInsere & ",""" & supDuplicaAspas(Format6(dtDeAux, "dd/mm/yyyy", 0, 0)) & """"

                dsData = ""

                ' The long form joins the day, the trimmed month name from MesExtenso and the year
                ' of the selected date with " de ".
                dsData = dsData & Day(CDate(dtDeAux)) & " de " & Trim(MesExtenso(Month(CDate(dtDeAux)))) & " de " & Year(CDate(dtDeAux))

                vlsSQLInsere = vlsSQLInsere & ", """ & supDuplicaAspas(dsData) & """)"

                supCreateRecordset(vlsSQLInsere, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuExecute, glbPlataforma)

            End If

' All failed queries jump here. The container is released whether or not the yearly rows were
' written.
Fim:
            GerenciaTabelaGRRF = Nothing
        Catch ex As Exception
            ' Any exception becomes a translated message shown with style 16, the VB critical-icon
            ' value. No error reaches the caller.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

End Module
