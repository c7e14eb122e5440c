' Builds the yearly totals for one DIRF person or matricula/contract: monthly and thirteenth-slot
' income, deductions and withholding. The totals go into class-level arrays that later steps read.
' ApuraValores runs one main query over the table named by glfNomeTabelaDirf, and the query's
' shape depends on glfAnoBase. For each row it looks up DirfAcerto adjustments month by month, and
' an adjustment replaces the stored monthly value. Up to 2009 the target array comes from the
' row's cdCampo; from 2010 it comes from cdTipoRegistro and cdTopico. When the matricula/contract
' pair changes, ApuraValoresParte1 runs and the adjustment flags are cleared; pre-2007 fallbacks
' and a negative-income clamp finish the work.
Imports SULibrary

Partial Public Class clrGeracaoDirf
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Reads snpDirf, glfAnoBase, glfNomeTabelaDirf and the company database handles, and writes
    ''' only class-level state: glfVlRendimento, glfVlDeducao, glfVlIR, glfVlESRT, glfVlESIR,
    ''' glfVlESDJ, the glfTemAlgumAcerto flags and the group trackers. The value arrays are only
    ''' added to with +=, never zeroed here, so the totals build on whatever the arrays hold on
    ''' entry. A failed recordset open ends the method at once. That skips the remaining rows, the
    ''' pre-2007 fallbacks and the final clamp.
    ''' </summary>
    Private Sub ApuraValores()
        ' Month index for the 2010-onward loop, used directly as an array slot, so it stays within
        ' 1 to 12 there.
        Dim i As Short
        ' Counts rows in the pre-2007 cdVerba 1000 fallback and is not used elsewhere.
        Dim k As Short
        ' Main row source for the loop. The Finally around the loop closes it on normal end, on an
        ' Exit Sub from a failed adjustment lookup and on an exception.
        Dim snpDirf1 As VBLibrary.DAORecordset = Nothing
        ' Reused for every query in the method, so each query text is complete before it is passed
        ' to supCreateRecordset.
        Dim sSQL As String
        ' Holds the 2010-onward adjustment query with every value filled in except the month,
        ' which stays as a literal {0} for the per-month format.
        Dim sSQLMes As String


        ' Zero means no matricula/contract group has been seen yet. The grouping step after each
        ' row treats 0 as the first row and only records the pair, without calling
        ' ApuraValoresParte1.
        glfMatriculaAnt = 0
        ' Contract of the group being gathered. It is compared together with glfMatriculaAnt, so
        ' two contracts under one matricula count as separate groups.
        glfSqContrato = 0
        ' The adjustment flags start cleared for the first group. Inside the loop they are cleared
        ' again on each change of matricula/contract, so each flag tells whether any DirfAcerto
        ' value fed its array for the current group.
        glfTemAlgumAcertoRend = 0
        glfTemAlgumAcertoDeducao = 0
        glfTemAlgumAcertoIR = 0
        glfTemAlgumAcertoRend13 = 0
        glfTemAlgumAcertoDeducao13 = 0
        glfTemAlgumAcertoIR13 = 0
        ' The pension flag is only ever cleared in the code shown here; any setting of it happens
        ' outside this method.
        glfTemAlgumAcertoPensao = 0
        ' Same cddirf value that filters VinculoEmpregaticio.cdDirf in the pre-2010 query and in
        ' the first half of the 2010-onward query.
        glfCodigoDIRFFunc = snpDirf("cddirf").Value
        ' Before 2010 the query selects by the matricula and contract of the current snpDirf row
        ' and brings DirfColuna.cdCampo, which picks the target array. From 2010 it selects every
        ' matricula of the person by cdPessoa and brings cdTipoRegistro instead.
        If glfAnoBase < 2010 Then
            ' DIRFValorAno.* supplies cdMatricula, sqContrato, cdTopico, cdSubTopico and vlmes1 to
            ' vlmes12, which are read by name later. DirfColunaTopico ties each topic/subtopic to
            ' a DirfColuna of the same base year, and only cdVerba = 0 value rows take part.
            ' DISTINCT collapses identical rows the joins can repeat. Sorting by person, matricula
            ' and contract keeps each matricula/contract pair together, and the grouping step at
            ' the end of each pass relies on that.
            sSQL = "SELECT DISTINCT " & vbCrLf & _
                "	TabelaValidaDIRF.cdPessoa" & vbCrLf & _
                "	,DIRFValorAno.*" & vbCrLf & _
                "	,DirfColuna.cdCampo" & vbCrLf & _
                "	,VinculoEmpregaticio.cdDirf" & vbCrLf & _
                "FROM TabelaValidaDIRF" & vbCrLf & _
                "	, DirfColuna" & vbCrLf & _
                "	, DirfColunaTopico" & vbCrLf & _
                "	, VinculoEmpregaticio" & vbCrLf & _
                "	, {0} AS DIRFValorAno" & vbCrLf & _
                "WHERE TabelaValidaDIRF.cdMatricula = {1}" & vbCrLf & _
                "	AND TabelaValidaDIRF.sqContrato = {2}" & vbCrLf & _
                "	AND DirfColuna.dtAnoBase = {3}" & vbCrLf & _
                "	AND DirfColunaTopico.dtAnoBase = {4}" & vbCrLf & _
                "	AND DirfColunaTopico.cdTipoValor = DirfColuna.cdTipoValor" & vbCrLf & _
                "	AND DirfColunaTopico.nrColuna = DirfColuna.nrColuna" & vbCrLf & _
                "	AND DirfColunaTopico.cdTopico = DIRFValorAno.cdTopico" & vbCrLf & _
                "	AND DirfColunaTopico.cdSubTopico = DIRFValorAno.cdSubTopico" & vbCrLf & _
                "	AND TabelaValidaDIRF.cdmatricula = DIRFValorAno.cdmatricula" & vbCrLf & _
                "	AND TabelaValidaDIRF.sqcontrato = DIRFValorAno.sqcontrato" & vbCrLf & _
                "	AND TabelaValidaDIRF.cdVinculoEmpregaticio = VinculoEmpregaticio.cdVinculoEmpregaticio" & vbCrLf & _
                "	AND VinculoEmpregaticio.cdDirf = {5}" & vbCrLf & _
                "	AND DIRFValorAno.cdVerba = 0" & vbCrLf & _
                "ORDER BY TabelaValidaDIRF.cdPessoa" & vbCrLf & _
                "	, DIRFValorAno.CdMatricula" & vbCrLf & _
                "	, DIRFValorAno.SqContrato"

            ' Placeholders {3} and {4} both receive glfAnoBase, so DirfColuna and DirfColunaTopico
            ' are pinned to the same year. Values go in as plain text without quotes. For example,
            ' matricula 1234, contract 1 and year 2008 give "cdMatricula = 1234 AND sqContrato = 1
            ' ... DirfColuna.dtAnoBase = 2008".
            sSQL = String.Format(sSQL, glfNomeTabelaDirf,
                         snpDirf("cdMatricula").Value,
                         snpDirf("sqContrato").Value,
                         glfAnoBase,
                         glfAnoBase,
                         snpDirf("cddirf").Value)
        Else
            ' AbreEmpresaProcessa runs only when the company of the current snpDirf row differs
            ' from glfCdEmpresaOutra, the last company seen. Consecutive persons of the same
            ' company skip it. The field is updated before the call.
            If snpDirf("cdEmpresa").Value <> glfCdEmpresaOutra Then
                glfCdEmpresaOutra = snpDirf("cdEmpresa").Value
                AbreEmpresaProcessa()
            End If

            ' Columns are listed one by one because the query is a UNION: both halves must yield
            ' the same number of columns in the same order. The order also matters to the month
            ' loop, which reads month values by position. Six leading columns plus cdverba put
            ' vlmes1 at position 7, counting from zero.
            sSQL = "SELECT DISTINCT " & vbCrLf & _
            "	                TabelaValidaDIRF.cdPessoa" & vbCrLf & _
            "	                , DIRFValorAno.cdMatricula" & vbCrLf & _
            "	                , DIRFValorAno.sqContrato" & vbCrLf & _
            "	                , DIRFValorAno.cdPessoa" & vbCrLf & _
            "	                , DIRFValorAno.cdTopico" & vbCrLf & _
            "	                , DIRFValorAno.cdSubTopico" & vbCrLf & _
            "	                , DIRFValorAno.cdverba" & vbCrLf & _
            "	                , DIRFValorAno.vlmes1" & vbCrLf & _
            "	                , DIRFValorAno.vlmes2" & vbCrLf & _
            "	                , DIRFValorAno.vlmes3" & vbCrLf & _
            "	                , DIRFValorAno.vlmes4" & vbCrLf & _
            "	                , DIRFValorAno.vlmes5" & vbCrLf & _
            "	                , DIRFValorAno.vlmes6" & vbCrLf & _
            "	                , DIRFValorAno.vlmes7" & vbCrLf & _
            "	                , DIRFValorAno.vlmes8" & vbCrLf & _
            "	                , DIRFValorAno.vlmes9" & vbCrLf & _
            "	                , DIRFValorAno.vlmes10" & vbCrLf & _
            "	                , DIRFValorAno.vlmes11" & vbCrLf & _
            "	                , DIRFValorAno.vlmes12" & vbCrLf & _
            "	                , DIRFValorAno.vlmes13" & vbCrLf & _
            "	                , DIRFValorAno.cdTipoRegistro"
            ' From 2016, cdBeneficiario is appended after cdTipoRegistro. The same year test later
            ' appends dirfacerto.cdbeneficiario to the second half at the matching position.
            ' Changing one without the other leaves the two halves with different column counts,
            ' which a UNION rejects.
            If glfAnoBase >= 2016 Then
                sSQL = sSQL & ", DIRFValorAno.cdBeneficiario "
            End If

            ' 2013-10-30 - Início - #43146
            sSQL = sSQL & String.Format("	,DIRFValorAno.inControle" & vbCrLf & _
            "	                ,VinculoEmpregaticio.cdDirf" & vbCrLf & _
            "	                FROM TabelaValidaDIRF" & vbCrLf & _
            "	                , DirfColuna" & vbCrLf & _
            "	                , DirfColunaTopico" & vbCrLf & _
            "	                , VinculoEmpregaticio" & vbCrLf & _
            "	                , {0} AS DIRFValorAno" & vbCrLf & _
            "                    ,DIRFTOPICO" & vbCrLf & _
            "	                WHERE TabelaValidaDIRF.cdPessoa = {1}" & vbCrLf & _
            "	                AND TabelaValidaDIRF.cdmatricula = DIRFValorAno.cdmatricula" & vbCrLf & _
            "	                AND TabelaValidaDIRF.sqcontrato = DIRFValorAno.sqcontrato" & vbCrLf & _
            "	                AND TabelaValidaDIRF.cdVinculoEmpregaticio = VinculoEmpregaticio.cdVinculoEmpregaticio" & vbCrLf & _
            "	                AND VinculoEmpregaticio.cdDirf = {2}" & vbCrLf & _
            "	                AND DIRFValorAno.cdVerba = 0" & vbCrLf & _
            "                    AND DIRFTOPICO.dtAnoBase = {3}" & vbCrLf & _
            "	                AND DIRFTOPICO.cdTopico = DIRFValorAno.cdTopico" & vbCrLf & _
            "	                AND DIRFTOPICO.cdSubTopico = DIRFValorAno.cdSubTopico" & vbCrLf & _
            "                    AND DIRFTOPICO.inIRRF = 'S'" & vbCrLf & _
            "                    AND DIRFTOPICO.cdTipoRegistro <> ' '" & vbCrLf & _
            "                UNION" & vbCrLf & _
            "                SELECT " & vbCrLf & _
            "                    TabelaValidaDIRF.cdPessoa" & vbCrLf & _
            "	                ,TabelaValidaDIRF.cdMatricula" & vbCrLf & _
            "	                ,TabelaValidaDIRF.sqContrato" & vbCrLf & _
            "	                ,TabelaValidaDIRF.cdPessoa" & vbCrLf & _
            "	                ,DIRFACERTO.cdTopico" & vbCrLf & _
            "	                ,DIRFACERTO.cdSubTopico" & vbCrLf & _
            "	                ,0 AS cdverba" & vbCrLf & _
            "	                ,0 AS vlmes1" & vbCrLf & _
            "	                ,0 AS vlmes2" & vbCrLf & _
            "	                ,0 AS vlmes3" & vbCrLf & _
            "	                ,0 AS vlmes4" & vbCrLf & _
            "	                ,0 AS vlmes5" & vbCrLf & _
            "	                ,0 AS vlmes6" & vbCrLf & _
            "	                ,0 AS vlmes7" & vbCrLf & _
            "	                ,0 AS vlmes8" & vbCrLf & _
            "	                ,0 AS vlmes9" & vbCrLf & _
            "	                ,0 AS vlmes10" & vbCrLf & _
            "	                ,0 AS vlmes11" & vbCrLf & _
            "	                ,0 AS vlmes12" & vbCrLf & _
            "	                ,0 AS vlmes13" & vbCrLf & _
            "	                ,DIRFTOPICO.cdTipoRegistro ",
                         glfNomeTabelaDirf,
                         snpDirf("cdPessoa").Value,
                         snpDirf("cddirf").Value,
                         glfAnoBase)
            ' Keeps cdBeneficiario aligned in both halves. A 2015 run leaves it out of both, and a
            ' 2016 run adds it to both.
            If glfAnoBase >= 2016 Then
                sSQL = sSQL + ", dirfacerto.cdbeneficiario"
            End If
            ' inControle is forced to 0 for adjustment-only rows. The LEFT JOIN plus
            ' "DIRFValorAno.cdMatricula IS NULL" keeps only DirfAcerto rows with no value row for
            ' the same matricula, contract, topic and subtopic. An adjustment for topic 5/3 with
            ' no value row yields one zero-valued row; if a value row exists, the first half
            ' already returns it. The WHERE tests on TabelaValidaDIRF and DIRFTOPICO drop rows
            ' where those outer joins found nothing. The closing ORDER BY sorts the combined
            ' result.
            sSQL = sSQL & String.Format("	,0 AS incontrole" & vbCrLf & _
            "	                ,VinculoEmpregaticio.cdDirf" & vbCrLf & _
            "                FROM DirfAcerto" & vbCrLf & _
            "                LEFT JOIN {0} AS DIRFValorAno" & vbCrLf & _
            "                	ON DIRFValorAno.cdMatricula = DIRFACERTO.cdMatricula" & vbCrLf & _
            "                		AND DIRFValorAno.sqContrato = DIRFACERTO.sqContrato" & vbCrLf & _
            "                		AND DIRFValorAno.cdSubTopico = DIRFACERTO.cdSubTopico" & vbCrLf & _
            "                		AND DIRFValorAno.cdTopico = dirfacerto.cdTopico" & vbCrLf & _
            "                LEFT JOIN TabelaValidaDIRF" & vbCrLf & _
            "                	ON TabelaValidaDIRF.cdmatricula = DirfAcerto.cdmatricula" & vbCrLf & _
            "                		AND TabelaValidaDIRF.sqcontrato = DirfAcerto.sqcontrato" & vbCrLf & _
            "                LEFT JOIN VinculoEmpregaticio" & vbCrLf & _
            "                	ON TabelaValidaDIRF.cdVinculoEmpregaticio = VinculoEmpregaticio.cdVinculoEmpregaticio" & vbCrLf & _
            "                		AND VinculoEmpregaticio.cdDirf = 561" & vbCrLf & _
            "                LEFT JOIN DIRFTOPICO" & vbCrLf & _
            "                	ON DIRFTOPICO.cdTopico = DIRFACERTO.cdTopico" & vbCrLf & _
            "                		AND DIRFTOPICO.cdsubTopico = DIRFACERTO.cdsubTopico" & vbCrLf & _
            "                WHERE DIRFValorAno.cdMatricula IS NULL" & vbCrLf & _
            "                	AND TabelaValidaDIRF.cdPessoa = {1}" & vbCrLf & _
            "                	AND DIRFTOPICO.dtAnoBase = {2}" & vbCrLf & _
            "                	AND DIRFTOPICO.inIRRF = 'S'" & vbCrLf & _
            "                	AND DIRFTOPICO.cdTipoRegistro <> ' '" & vbCrLf & _
            "                ORDER BY TabelaValidaDIRF.cdPessoa" & vbCrLf & _
            "                	, DIRFValorAno.CdMatricula" & vbCrLf & _
            "                	, DIRFValorAno.SqContrato",
                         glfNomeTabelaDirf,
                         snpDirf("cdPessoa").Value,
                         glfAnoBase)
            '2013-10-30 - Fim - #43146
        End If

        ' Opens one dynaset over the company database. If the open fails, the method returns with
        ' only the flags and trackers reset, leaving the accumulators as they were.
        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpDirf1) Then
            Exit Sub
        End If

        ' Exceptions are not caught here; they reach the caller after snpDirf1 is closed.
        Try
            ' Every branch of the grouping step at the end of the pass calls MoveNext, so each row
            ' is visited exactly once and the loop always moves forward.
            While Not snpDirf1.EOF
                ' Up to 2009, six fixed cdCampo codes each map to one array and one fixed
                ' DirfAcerto topic/subtopic pair. From 2010 the topic and subtopic come from the
                ' row itself. A pre-2010 row with any other cdCampo adds nothing in this part and
                ' goes straight to the continuation calls.
                If glfAnoBase < 2010 Then
                    ' cdCampo 285 fills months 1 to 12 of glfVlRendimento. For month m, the
                    ' DirfAcerto row with cdMes = m, topic 3 and subtopic 1 for this matricula,
                    ' contract and year replaces vlmes m. For example, vlmes1 = 1000 with an
                    ' adjustment of 1200 adds 1200, not 1000 or 2200. The twelve month blocks
                    ' differ only in cdMes, the slot and the vlmes column.
                    If snpDirf1("cdCampo").Value = 285 Then
                        ' Topic, subtopic and month are written into the text, and {0} to {2} come
                        ' from the current snpDirf1 row and glfAnoBase. Only the first returned
                        ' row is read, so a second DirfAcerto row with the same key would not be
                        ' counted.
                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 1" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 1"

                        ' Keys are read from snpDirf1, the row being processed, not from snpDirf.
                        ' Before 2010 they coincide, because the main query was filtered by the
                        ' snpDirf matricula and contract.
                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        ' snpAcerto is a class-level recordset shared by every adjustment lookup
                        ' in this method. Each lookup opens it here and its Finally closes it
                        ' before the next open. If the open fails the method exits, and the outer
                        ' Finally still closes snpDirf1.
                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            ' EOF right after opening means no adjustment exists for this month,
                            ' key and topic.
                            If Not snpAcerto.EOF Then
                                ' Only vlDirfAcerto of the first matching row is added.
                                glfVlRendimento(1) += snpAcerto("vlDirfAcerto").Value
                                ' Setting the flag in any month is enough. It stays set for the
                                ' rest of the current matricula/contract group.
                                glfTemAlgumAcertoRend = True
                            Else
                                ' Without adjustments, a cdCampo 285 row adds vlmes1 to vlmes12
                                ' into slots 1 to 12 one to one.
                                glfVlRendimento(1) += snpDirf1("vlmes1").Value
                            End If
                        Finally
                            ' Closing in Finally frees the shared snpAcerto even if reading
                            ' vlDirfAcerto throws.
                            snpAcerto.Close()
                        End Try

                        ' Same lookup as month 1 with cdMes = 2. Every month reruns a full query,
                        ' so one cdCampo 285 row costs twelve round trips.
                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 2" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 1"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                ' An adjustment row replaces the base value even when it holds
                                ' zero. With vlMes2 = 800 and an adjustment of 0, slot 2 grows by
                                ' 0.
                                glfVlRendimento(2) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoRend = True
                            Else
                                ' The column is named "vlMes2" here and "vlmes1" for month 1; the
                                ' month blocks read the same value columns whatever the casing.
                                glfVlRendimento(2) += snpDirf1("vlMes2").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 1"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                ' Negative adjustments are added as they are, so a slot can go
                                ' below zero while rows are processed. Only the final loop clamps
                                ' glfVlRendimento back to zero.
                                glfVlRendimento(3) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoRend = True
                            Else
                                glfVlRendimento(3) += snpDirf1("vlMes3").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 4" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 1"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                ' Month 4 follows the same rule. With vlmes4 = 500 and an
                                ' adjustment of 450, slot 4 grows by 450, not 500.
                                glfVlRendimento(4) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoRend = True
                            Else
                                glfVlRendimento(4) += snpDirf1("vlmes4").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 1"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlRendimento(5) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoRend = True
                            Else
                                glfVlRendimento(5) += snpDirf1("vlMes5").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 6" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 1"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                ' Several rows with cdCampo 285 in one group each run their own
                                ' twelve lookups with their own keys and each add to the same
                                ' slots.
                                glfVlRendimento(6) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoRend = True
                            Else
                                glfVlRendimento(6) += snpDirf1("vlMes6").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 7" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 1"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlRendimento(7) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoRend = True
                            Else
                                glfVlRendimento(7) += snpDirf1("vlMes7").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 8" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 1"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlRendimento(8) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoRend = True
                            Else
                                ' Slot 8 takes vlMes8 from the same row when no month-8 adjustment
                                ' exists for topic 3, subtopic 1.
                                glfVlRendimento(8) += snpDirf1("vlMes8").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 9" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 1"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlRendimento(9) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoRend = True
                            Else
                                glfVlRendimento(9) += snpDirf1("vlMes9").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 10" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 1"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlRendimento(10) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoRend = True
                            Else
                                glfVlRendimento(10) += snpDirf1("vlmes10").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 11" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 1"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlRendimento(11) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoRend = True
                            Else
                                glfVlRendimento(11) += snpDirf1("vlMes11").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 12" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 1"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                ' After month 12, the twelve monthly income slots hold this row's
                                ' contribution.
                                glfVlRendimento(12) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoRend = True
                            Else
                                glfVlRendimento(12) += snpDirf1("vlMes12").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try
                    End If

                    ' cdCampo 286 counts only before 2007; for 2007 to 2009 the test fails and
                    ' such rows add nothing here. Each month goes to glfVlDeducao, with topic 3
                    ' and subtopic 6 adjustments taking precedence.
                    If snpDirf1("cdCampo").Value = 286 And glfAnoBase < 2007 Then
                        ' Same template as the income lookups, differing only in subtopic 6.
                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 1" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 6"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                ' glfTemAlgumAcertoDeducao says that at least one month took an
                                ' adjustment. It is separate from the per-slot array
                                ' glfTemAcertoDeducao, which the pre-2007 fallback after the loop
                                ' reads and which is not assigned in this method.
                                glfVlDeducao(1) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoDeducao = True
                            Else
                                ' Without an adjustment, the row's own month value becomes the
                                ' deduction for that month.
                                glfVlDeducao(1) += snpDirf1("vlmes1").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 2" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 6"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlDeducao(2) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoDeducao = True
                            Else
                                glfVlDeducao(2) += snpDirf1("vlMes2").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 6"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlDeducao(3) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoDeducao = True
                            Else
                                glfVlDeducao(3) += snpDirf1("vlMes3").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 4" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 6"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                ' Month 4: an adjustment of 60 against vlmes4 = 0 adds 60, so
                                ' adjustments can bring in deductions that have no base value.
                                glfVlDeducao(4) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoDeducao = True
                            Else
                                glfVlDeducao(4) += snpDirf1("vlmes4").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 6"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlDeducao(5) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoDeducao = True
                            Else
                                glfVlDeducao(5) += snpDirf1("vlMes5").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 6" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 6"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlDeducao(6) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoDeducao = True
                            Else
                                glfVlDeducao(6) += snpDirf1("vlMes6").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 7" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 6"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlDeducao(7) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoDeducao = True
                            Else
                                glfVlDeducao(7) += snpDirf1("vlMes7").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 8" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 6"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlDeducao(8) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoDeducao = True
                            Else
                                glfVlDeducao(8) += snpDirf1("vlMes8").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 9" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 6"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlDeducao(9) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoDeducao = True
                            Else
                                glfVlDeducao(9) += snpDirf1("vlMes9").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 10" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 6"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                ' Month 10 reads the lower-case "vlmes10" column, like months 1
                                ' and 4.
                                glfVlDeducao(10) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoDeducao = True
                            Else
                                glfVlDeducao(10) += snpDirf1("vlmes10").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 11" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 6"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlDeducao(11) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoDeducao = True
                            Else
                                glfVlDeducao(11) += snpDirf1("vlMes11").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 12" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 6"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                ' After month 12, monthly deductions for this row are done. Slot
                                ' 13 deductions come only from cdCampo 289 rows or from the verba
                                ' 1299 fallback.
                                glfVlDeducao(12) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoDeducao = True
                            Else
                                glfVlDeducao(12) += snpDirf1("vlMes12").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                    End If

                    ' cdCampo 287 applies to every year before 2010 and fills months 1 to 12 of
                    ' glfVlIR, with topic 3 and subtopic 5 adjustments taking precedence.
                    If snpDirf1("cdCampo").Value = 287 Then
                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 1" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 5"

                        ' The key values come from the same snpDirf1 row for all twelve months, so
                        ' the key fields are read again on each format.
                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                ' Example: withholding vlmes1 = 150 with an adjustment of 175 adds
                                ' 175 to slot 1 and raises glfTemAlgumAcertoIR.
                                glfVlIR(1) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoIR = True
                            Else
                                ' Without an adjustment, vlmes1 is added unchanged.
                                glfVlIR(1) += snpDirf1("vlmes1").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 2" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 5"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlIR(2) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoIR = True
                            Else
                                glfVlIR(2) += snpDirf1("vlMes2").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 5"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlIR(3) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoIR = True
                            Else
                                glfVlIR(3) += snpDirf1("vlMes3").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 4" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 5"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlIR(4) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoIR = True
                            Else
                                glfVlIR(4) += snpDirf1("vlmes4").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 5"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlIR(5) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoIR = True
                            Else
                                glfVlIR(5) += snpDirf1("vlMes5").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 6" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 5"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlIR(6) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoIR = True
                            Else
                                glfVlIR(6) += snpDirf1("vlMes6").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 7" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 5"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                ' Month 7 goes to slot 7. Monthly withholding never reaches slot
                                ' 13 from cdCampo 287 rows.
                                glfVlIR(7) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoIR = True
                            Else
                                glfVlIR(7) += snpDirf1("vlMes7").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 8" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 5"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlIR(8) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoIR = True
                            Else
                                glfVlIR(8) += snpDirf1("vlMes8").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 9" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 5"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlIR(9) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoIR = True
                            Else
                                glfVlIR(9) += snpDirf1("vlMes9").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 10" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 5"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlIR(10) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoIR = True
                            Else
                                glfVlIR(10) += snpDirf1("vlmes10").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 11" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 5"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlIR(11) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoIR = True
                            Else
                                glfVlIR(11) += snpDirf1("vlMes11").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 12" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 5"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlIR(12) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoIR = True
                            Else
                                ' With the month-12 value added, this row's withholding is spread
                                ' over slots 1 to 12 exactly as its months are.
                                glfVlIR(12) += snpDirf1("vlMes12").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try
                    End If

                    ' cdCampo 288 folds all twelve months into slot 13 of glfVlRendimento, using
                    ' topic 5 and subtopic 3 adjustments. Example: months 1 to 11 are 0 and month
                    ' 12 is 3000, with a 3100 adjustment only for month 12; slot 13 grows by 3100.
                    ' All twelve lookups run even when most months are zero.
                    If snpDirf1("cdCampo").Value = 288 Then
                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 1" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 3"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                ' glfTemAlgumAcertoRend13 is kept apart from
                                ' glfTemAlgumAcertoRend, so adjustments to slot 13 are tracked on
                                ' their own.
                                glfVlRendimento(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoRend13 = True
                            Else
                                ' Every month adds into the same slot, so slot 13 receives the sum
                                ' of the twelve months, each taken from the adjustment or the base
                                ' value.
                                glfVlRendimento(13) += snpDirf1("vlmes1").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 2" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 3"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                ' Month 2 also goes to slot 13. Monthly position is lost here,
                                ' only the total is kept.
                                glfVlRendimento(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoRend13 = True
                            Else
                                glfVlRendimento(13) += snpDirf1("vlMes2").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 3"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlRendimento(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoRend13 = True
                            Else
                                glfVlRendimento(13) += snpDirf1("vlMes3").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 4" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 3"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlRendimento(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoRend13 = True
                            Else
                                glfVlRendimento(13) += snpDirf1("vlmes4").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 3"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlRendimento(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoRend13 = True
                            Else
                                glfVlRendimento(13) += snpDirf1("vlMes5").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 6" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 3"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlRendimento(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoRend13 = True
                            Else
                                glfVlRendimento(13) += snpDirf1("vlMes6").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 7" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 3"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlRendimento(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoRend13 = True
                            Else
                                glfVlRendimento(13) += snpDirf1("vlMes7").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 8" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 3"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlRendimento(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoRend13 = True
                            Else
                                glfVlRendimento(13) += snpDirf1("vlMes8").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 9" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 3"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlRendimento(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoRend13 = True
                            Else
                                glfVlRendimento(13) += snpDirf1("vlMes9").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 10" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 3"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlRendimento(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoRend13 = True
                            Else
                                glfVlRendimento(13) += snpDirf1("vlmes10").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 11" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 3"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlRendimento(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoRend13 = True
                            Else
                                glfVlRendimento(13) += snpDirf1("vlMes11").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 12" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 3"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlRendimento(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoRend13 = True
                            Else
                                ' Last month folded in. For example, adjustments of 100 in month 3
                                ' and base values of 50 in months 6 and 12 give slot 13 a total of
                                ' 200.
                                glfVlRendimento(13) += snpDirf1("vlMes12").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try
                    End If

                    ' cdCampo 289 counts only before 2007. Its twelve months sum into slot 13 of
                    ' glfVlDeducao, with topic 5 and subtopic 4 adjustments taking precedence.
                    If snpDirf1("cdCampo").Value = 289 And glfAnoBase < 2007 Then
                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 1" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 4"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                ' glfTemAlgumAcertoDeducao13 tracks adjustments to slot 13
                                ' deductions only.
                                glfVlDeducao(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoDeducao13 = True
                            Else
                                ' Without an adjustment, the month value still joins the slot-13
                                ' sum.
                                glfVlDeducao(13) += snpDirf1("vlmes1").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 2" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 4"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlDeducao(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoDeducao13 = True
                            Else
                                glfVlDeducao(13) += snpDirf1("vlMes2").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 4"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlDeducao(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoDeducao13 = True
                            Else
                                glfVlDeducao(13) += snpDirf1("vlMes3").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 4" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 4"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlDeducao(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoDeducao13 = True
                            Else
                                glfVlDeducao(13) += snpDirf1("vlmes4").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 4"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlDeducao(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoDeducao13 = True
                            Else
                                glfVlDeducao(13) += snpDirf1("vlMes5").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 6" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 4"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlDeducao(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoDeducao13 = True
                            Else
                                glfVlDeducao(13) += snpDirf1("vlMes6").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 7" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 4"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlDeducao(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoDeducao13 = True
                            Else
                                glfVlDeducao(13) += snpDirf1("vlMes7").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 8" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 4"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlDeducao(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoDeducao13 = True
                            Else
                                glfVlDeducao(13) += snpDirf1("vlMes8").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 9" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 4"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlDeducao(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoDeducao13 = True
                            Else
                                glfVlDeducao(13) += snpDirf1("vlMes9").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 10" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 4"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlDeducao(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoDeducao13 = True
                            Else
                                glfVlDeducao(13) += snpDirf1("vlmes10").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 11" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 4"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlDeducao(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoDeducao13 = True
                            Else
                                glfVlDeducao(13) += snpDirf1("vlMes11").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 12" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 4"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlDeducao(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoDeducao13 = True
                            Else
                                ' After month 12, slot 13 deductions hold the twelve-month total
                                ' for this row. The verba 1299 fallback after the loop can add
                                ' more when glfTemAcertoDeducao(13) is unset.
                                glfVlDeducao(13) += snpDirf1("vlMes12").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try
                    End If

                    ' cdCampo 290 applies to every year before 2010 and sums the twelve months
                    ' into slot 13 of glfVlIR, with topic 5 and subtopic 5 adjustments taking
                    ' precedence.
                    If snpDirf1("cdCampo").Value = 290 Then
                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 1" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 5"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                ' Example: adjustments of 40 and 60 in two months plus base values
                                ' of 0 elsewhere add 100 to slot 13 and raise
                                ' glfTemAlgumAcertoIR13.
                                glfVlIR(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoIR13 = True
                            Else
                                ' Without an adjustment, the month's base withholding joins the
                                ' slot-13 sum.
                                glfVlIR(13) += snpDirf1("vlmes1").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 2" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 5"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlIR(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoIR13 = True
                            Else
                                glfVlIR(13) += snpDirf1("vlMes2").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 3" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 5"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlIR(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoIR13 = True
                            Else
                                glfVlIR(13) += snpDirf1("vlMes3").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 4" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 5"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlIR(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoIR13 = True
                            Else
                                glfVlIR(13) += snpDirf1("vlmes4").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 5"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlIR(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoIR13 = True
                            Else
                                glfVlIR(13) += snpDirf1("vlMes5").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 6" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 5"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlIR(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoIR13 = True
                            Else
                                glfVlIR(13) += snpDirf1("vlMes6").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 7" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 5"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlIR(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoIR13 = True
                            Else
                                glfVlIR(13) += snpDirf1("vlMes7").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 8" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 5"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlIR(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoIR13 = True
                            Else
                                glfVlIR(13) += snpDirf1("vlMes8").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 9" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 5"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlIR(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoIR13 = True
                            Else
                                glfVlIR(13) += snpDirf1("vlMes9").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 10" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 5"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlIR(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoIR13 = True
                            Else
                                glfVlIR(13) += snpDirf1("vlmes10").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 11" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 5"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlIR(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoIR13 = True
                            Else
                                glfVlIR(13) += snpDirf1("vlMes11").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try

                        sSQL = "SELECT " & vbCrLf & _
                            "	vlDirfAcerto" & vbCrLf & _
                            "FROM DirfAcerto" & vbCrLf & _
                            "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                            "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                            "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                            "	AND DirfAcerto.cdMes = 12" & vbCrLf & _
                            "	AND DirfAcerto.cdTopico = 5" & vbCrLf & _
                            "	AND DirfAcerto.cdSubTopico = 5"

                        sSQL = String.Format(sSQL,
                                     snpDirf1("cdMatricula").Value,
                                     snpDirf1("sqContrato").Value,
                                     glfAnoBase)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                glfVlIR(13) += snpAcerto("vlDirfAcerto").Value
                                glfTemAlgumAcertoIR13 = True
                            Else
                                ' Month 12 completes the slot-13 withholding total for this row.
                                glfVlIR(13) += snpDirf1("vlMes12").Value
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try
                    End If
                    ' The pre-2010 continuation methods get the same open row after the per-campo
                    ' accumulation. The grouping step that follows reads cdMatricula and
                    ' sqContrato from whatever row snpDirf1 is on when they return.
                    ApuraValoresContinuacao_1_Ate2009(snpDirf1)
                    ApuraValoresContinuacao_2_Ate2009(snpDirf1)
                Else
                    ' {{0}} is an escaped brace, so the first String.Format leaves a literal {0}
                    ' for the month while filling the other keys. With matricula 77, contract 2,
                    ' year 2012, topic 3 and subtopic 1, the text reads "cdMes = {0} AND cdTopico
                    ' = 3 AND cdSubTopico = 1". Month 4 then yields "cdMes = 4".
                    sSQL = "SELECT " & vbCrLf & _
                        "	vlDirfAcerto" & vbCrLf & _
                        "FROM DirfAcerto" & vbCrLf & _
                        "WHERE DirfAcerto.cdMatricula = {0}" & vbCrLf & _
                        "	AND DirfAcerto.sqContrato = {1}" & vbCrLf & _
                        "	AND DirfAcerto.dtAnoBase = {2}" & vbCrLf & _
                        "	AND DirfAcerto.cdMes = {{0}}" & vbCrLf & _
                        "	AND DirfAcerto.cdTopico = {3}" & vbCrLf & _
                        "	AND DirfAcerto.cdSubTopico = {4}"

                    ' Formatting once per row keeps the row values out of the month loop; only the
                    ' month changes across the twelve lookups.
                    sSQLMes = String.Format(sSQL,
                                 snpDirf1("cdMatricula").Value,
                                 snpDirf1("sqContrato").Value,
                                 glfAnoBase,
                                 snpDirf1("cdTopico").Value,
                                 snpDirf1("cdSubTopico").Value)

                    ' Twelve lookups run per row whatever cdTipoRegistro holds. A type not listed
                    ' in the Select Case still costs twelve queries but changes nothing.
                    For i = 1 To 12
                        ' Fills only the month placeholder left by the first format.
                        sSQL = String.Format(sSQLMes, i)

                        ' Same shared snpAcerto as in the pre-2010 branch. A failed open ends the
                        ' method mid-row, and the outer Finally closes snpDirf1.
                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpAcerto.EOF Then
                                ' If an adjustment exists for month i, its value replaces the
                                ' row's month value in the array chosen by cdTipoRegistro. The
                                ' RTRT and RTIRF cases raise the matching flag; ESRT, ESIR and
                                ' ESDJ raise none and have no slot-13 routing.
                                Select Case snpDirf1("cdTipoRegistro").Value
                                    Case "RTRT" 'Rendimento
                                        ' Topics above 3 go to slot 13 whatever the month, so
                                        ' their monthly values add up into one total. For example,
                                        ' topic 5 with adjustments of 100 in month 6 and 200 in
                                        ' month 12 adds 300 to slot 13. Topics 3 and below keep
                                        ' month i in slot i.
                                        If snpDirf1("cdTopico").Value > 3 Then
                                            glfVlRendimento(13) += snpAcerto("vlDirfAcerto").Value
                                            glfTemAlgumAcertoRend = True
                                        Else
                                            glfVlRendimento(i) += snpAcerto("vlDirfAcerto").Value
                                            glfTemAlgumAcertoRend = True
                                        End If
                                    ' Same topic rule for withholding: topic 2 in month 7 goes to
                                    ' glfVlIR(7), and topic 4 in any month goes to glfVlIR(13).
                                    Case "RTIRF" 'IRRF
                                        If snpDirf1("cdTopico").Value > 3 Then
                                            glfVlIR(13) += snpAcerto("vlDirfAcerto").Value
                                            glfTemAlgumAcertoIR = True
                                        Else
                                            glfVlIR(i) += snpAcerto("vlDirfAcerto").Value
                                            glfTemAlgumAcertoIR = True
                                        End If
                                    ' Slot i receives the adjustment directly, with no flag
                                    ' raised.
                                    Case "ESRT"
                                        glfVlESRT(i) += snpAcerto("vlDirfAcerto").Value
                                    Case "ESIR"
                                        glfVlESIR(i) += snpAcerto("vlDirfAcerto").Value
                                    Case "ESDJ"
                                        glfVlESDJ(i) += snpAcerto("vlDirfAcerto").Value
                                End Select
                            Else
                                ' Without an adjustment, the month value is read by position from
                                ' snpDirf1 instead of by name, and no flag is set.
                                Select Case snpDirf1("cdTipoRegistro").Value
                                    Case "RTRT" 'Rendimento
                                        If snpDirf1("cdTopico").Value > 3 Then
                                            ' In the select list, cdPessoa, cdMatricula,
                                            ' sqContrato, cdPessoa, cdTopico, cdSubTopico and
                                            ' cdverba sit at positions 0 to 6 counting from zero.
                                            ' So i = 1 reads vlmes1 and i = 12 reads vlmes12, and
                                            ' adding or reordering leading columns would shift
                                            ' these reads. For adjustment-only rows from the
                                            ' second UNION half these values are 0, so only
                                            ' adjustments count for them.
                                            glfVlRendimento(13) += snpDirf1.Fields(i + 6).Value
                                        Else
                                            glfVlRendimento(i) += snpDirf1.Fields(i + 6).Value
                                        End If
                                    Case "RTIRF" 'IRRF
                                        If snpDirf1("cdTopico").Value > 3 Then
                                            glfVlIR(13) += snpDirf1.Fields(i + 6).Value
                                        Else
                                            glfVlIR(i) += snpDirf1.Fields(i + 6).Value
                                        End If
                                    ' ESRT, ESIR and ESDJ always use slot i, even for topics above
                                    ' 3.
                                    Case "ESRT"
                                        glfVlESRT(i) += snpDirf1.Fields(i + 6).Value
                                    Case "ESIR"
                                        glfVlESIR(i) += snpDirf1.Fields(i + 6).Value
                                    Case "ESDJ"
                                        glfVlESDJ(i) += snpDirf1.Fields(i + 6).Value
                                End Select
                            End If
                        Finally
                            snpAcerto.Close()
                        End Try
                    Next
                    ' Called once per row after all twelve months, at the same point in the pass
                    ' as the pre-2010 continuation pair.
                    ApuraValoresContinuacao_1_2010EmDiante(snpDirf1)
                    ApuraValoresContinuacao_2_2010EmDiante(snpDirf1)
                End If

                ' Grouping runs after the current row's values have been accumulated. The first
                ' row only records its matricula and contract.
                If glfMatriculaAnt = 0 Then
                    glfMatriculaAnt = snpDirf1("cdMatricula").Value
                    glfSqContrato = snpDirf1("sqContrato").Value
                    snpDirf1.MoveNext()
                Else
                    ' Same pair as the previous row, so there is nothing to close out; just
                    ' advance. The ORDER BY on cdMatricula and sqContrato keeps a pair's rows
                    ' together.
                    If glfMatriculaAnt = snpDirf1("cdMatricula").Value And glfSqContrato = snpDirf1("sqContrato").Value Then
                        snpDirf1.MoveNext()
                    Else
                        If glfMatriculaAnt > 0 Then
                            ' ApuraValoresParte1 works on the shared arrays as they stand at this
                            ' point, which already include the current row's values.
                            ApuraValoresParte1()
                        End If
                        ' The flags are cleared only after ApuraValoresParte1 has run, so it sees
                        ' the flags of the group just ended. The value arrays are not cleared
                        ' here.
                        glfTemAlgumAcertoRend = 0
                        glfTemAlgumAcertoDeducao = 0
                        glfTemAlgumAcertoIR = 0
                        glfTemAlgumAcertoRend13 = 0
                        glfTemAlgumAcertoDeducao13 = 0
                        glfTemAlgumAcertoIR13 = 0
                        glfTemAlgumAcertoPensao = 0

                        ' The new pair becomes the reference for the following rows.
                        glfMatriculaAnt = snpDirf1("cdMatricula").Value
                        glfSqContrato = snpDirf1("sqContrato").Value
                        snpDirf1.MoveNext()
                    End If
                End If
            End While
        Finally
            snpDirf1.Close()
        End Try

        ' After the loop, with glfTemMaisMatricula set, the fallback queries filter by cdPessoa
        ' across all of the person's matriculas; otherwise they filter by the snpDirf matricula
        ' and contract. Both paths act only for base years before 2007; for later years nothing
        ' runs until the clamp.
        If glfTemMaisMatricula Then
            If glfAnoBase < 2007 Then
                'caso a pessoa não tenha nenhum registro com cdCampo = 289
                'no DirfAcerto, será necessário buscar o Acerto
                'de Deduções em CdVerba = 1158 (acerto de deduções)
                'mais precisamente coluna Nr 24 linha 10
                For glfX = 1 To 12
                    ' glfX is a class-level index shared across these loops. Only months whose
                    ' glfTemAcertoDeducao slot is False get a fallback value.
                    If Not glfTemAcertoDeducao(glfX) Then
                        ' TOP 1 with ORDER BY vlMesN DESC picks the largest positive verba 1158
                        ' value for that month across the person's rows. For example, rows with
                        ' 40, 120 and 0 in vlMes3 add 120 to slot 3.
                        sSQL = "SELECT TOP 1 " & vbCrLf & _
                            "	vlMes{0} AS valor" & vbCrLf & _
                            "FROM {1}" & vbCrLf & _
                            "WHERE {2}.cdPessoa = {3}" & vbCrLf & _
                            "	AND {4}.cdVerba = 1158" & vbCrLf & _
                            "	AND vlMes{5} > 0" & vbCrLf & _
                            "ORDER BY vlMes{6} DESC"

                        ' {0}, {5} and {6} all take glfX so the selected, filtered and sorted
                        ' columns are the same month. The table name fills {1}, {2} and {4}.
                        sSQL = String.Format(sSQL,
                                     glfX,
                                     glfNomeTabelaDirf,
                                     glfNomeTabelaDirf,
                                     snpDirf("cdPessoa").Value,
                                     glfNomeTabelaDirf,
                                     glfX,
                                     glfX)

                        ' snpDed is a class-level recordset reused by every fallback query here
                        ' and closed in each Finally.
                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpDed) Then
                            Exit Sub
                        End If

                        Try
                            ' When no positive value exists for the month, the slot is left as the
                            ' loop made it.
                            If Not snpDed.EOF Then
                                glfVlDeducao(glfX) += snpDed("Valor").Value
                            End If
                        Finally
                            snpDed.Close()
                        End Try
                    End If
                Next

                ' Slot 13 deductions fall back to verba 1299 when glfTemAcertoDeducao(13) is not
                ' set.
                If Not glfTemAcertoDeducao(13) Then
                    'procurando 13 acerto de deducao
                    sSQL = "SELECT *" & vbCrLf & _
                        "FROM {0}" & vbCrLf & _
                        "WHERE {1}.cdPessoa = {2}" & vbCrLf & _
                        "	AND {3}.cdVerba = 1299"

                    ' Filters by cdPessoa, so rows from all of the person's matriculas are
                    ' scanned.
                    sSQL = String.Format(sSQL,
                                 glfNomeTabelaDirf,
                                 glfNomeTabelaDirf,
                                 snpDirf("cdPessoa").Value,
                                 glfNomeTabelaDirf)

                    If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpDed) Then
                        Exit Sub
                    End If

                    Try

                        ' glfValor starts at 0, so the result is the largest positive month value
                        ' or 0, and an empty result adds 0. Example: one row with vlmes1 = 90 and
                        ' vlMes13 = 310, plus another with vlMes6 = 200, gives 310.
                        glfValor = 0

                        ' The maximum runs over all thirteen month columns of every returned row,
                        ' not per month.
                        While Not snpDed.EOF
                            If snpDed("vlmes1").Value > glfValor Then
                                glfValor = snpDed("vlmes1").Value
                            End If
                            If snpDed("vlMes2").Value > glfValor Then
                                glfValor = snpDed("vlMes2").Value
                            End If
                            If snpDed("vlMes3").Value > glfValor Then
                                glfValor = snpDed("vlMes3").Value
                            End If
                            If snpDed("vlmes4").Value > glfValor Then
                                glfValor = snpDed("vlmes4").Value
                            End If
                            If snpDed("vlMes5").Value > glfValor Then
                                glfValor = snpDed("vlMes5").Value
                            End If
                            If snpDed("vlMes6").Value > glfValor Then
                                glfValor = snpDed("vlMes6").Value
                            End If
                            If snpDed("vlMes7").Value > glfValor Then
                                glfValor = snpDed("vlMes7").Value
                            End If
                            If snpDed("vlMes8").Value > glfValor Then
                                glfValor = snpDed("vlMes8").Value
                            End If
                            If snpDed("vlMes9").Value > glfValor Then
                                glfValor = snpDed("vlMes9").Value
                            End If
                            If snpDed("vlmes10").Value > glfValor Then
                                glfValor = snpDed("vlmes10").Value
                            End If
                            If snpDed("vlMes11").Value > glfValor Then
                                glfValor = snpDed("vlMes11").Value
                            End If
                            If snpDed("vlMes12").Value > glfValor Then
                                glfValor = snpDed("vlMes12").Value
                            End If
                            If snpDed("vlMes13").Value > glfValor Then
                                glfValor = snpDed("vlMes13").Value
                            End If
                            snpDed.MoveNext()
                        End While
                    Finally
                        snpDed.Close()
                    End Try

                    ' Only the single largest value is added to slot 13, not a sum.
                    glfVlDeducao(13) += glfValor
                End If

                'caso a pessoa não tenha nenhum registro com cdCampo = 285
                'no DirfAcerto, será necessário buscar o Acerto de Rendimento
                'em CdVerba = 1000 (valor total)
                For glfX = 1 To 13
                    ' Runs over all 13 income slots, including the thirteenth, for those that
                    ' glfTemAcertoRend does not mark. Without TOP 1, every row with a positive
                    ' value for the month comes back, sorted ascending.
                    If Not glfTemAcertoRend(glfX) Then
                        sSQL = "SELECT " & vbCrLf & _
                            "	vlMes{0} AS valor" & vbCrLf & _
                            "FROM {1}" & vbCrLf & _
                            "WHERE {2}.cdPessoa = {3}" & vbCrLf & _
                            "	AND {4}.cdVerba = 1000" & vbCrLf & _
                            "	AND vlMes{5} > 0" & vbCrLf & _
                            "ORDER BY vlMes{6}"

                        sSQL = String.Format(sSQL,
                                     glfX,
                                     glfNomeTabelaDirf,
                                     glfNomeTabelaDirf,
                                     snpDirf("cdPessoa").Value,
                                     glfNomeTabelaDirf,
                                     glfX,
                                     glfX)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpDed) Then
                            Exit Sub
                        End If

                        Try

                            ' Adds from the current row and moves forward with MoveNext, in
                            ' ascending order of the month value.
                            If Not snpDed.EOF Then
                                If snpDed.RecordCount > 1 Then
                                    For k = 1 To snpDed.RecordCount - 1
                                        glfVlRendimento(glfX) += snpDed("Valor").Value
                                        snpDed.MoveNext()
                                    Next
                                End If
                            End If
                        Finally
                            snpDed.Close()
                        End Try
                    End If
                Next
            End If
        Else
            'se a funcionaria tem 13 no departamento pessoal, os
            'acertos de deducao ficam armazenados na tabela dirfacerto com codigo de topico
            'diferente de 13. Assim, siguinifica que o acerto esta no acerto de 1158
            'que acumula os acertos de deducao
            'mas devemos pegar o acerto de 1000 com cautela. O valor utilizado nos dados cadastrais
            'do 13o. salario eh aquele de base do calculo e nao do acerto.
            'caso a pessoa não tenha nenhum registro com cdCampo = 289
            'no DirfAcerto, será necessário buscar o Acerto
            'de Deduções em CdVerba = 1158 (acerto de deduções)
            'mais precisamente coluna Nr 24 linha 10.
            If glfAnoBase < 2007 Then
                ' Same pre-2007 deduction fallback, keyed by the snpDirf matricula and contract
                ' instead of cdPessoa.
                For glfX = 1 To 12
                    If Not glfTemAcertoDeducao(glfX) Then
                        ' TOP 1 with descending order again takes the largest positive verba 1158
                        ' month value, here only within one matricula/contract.
                        sSQL = "SELECT TOP 1 " & vbCrLf & _
                            "	vlMes{0} AS valor" & vbCrLf & _
                            "FROM {1}" & vbCrLf & _
                            "WHERE {2}.cdMatricula = {3}" & vbCrLf & _
                            "	AND {4}.sqContrato = {5}" & vbCrLf & _
                            "	AND {6}.cdVerba = 1158" & vbCrLf & _
                            "	AND vlMes{7} > 0" & vbCrLf & _
                            "ORDER BY vlMes{8} DESC"

                        ' Nine placeholders: glfX fills {0}, {7} and {8}, the table name fills
                        ' {1}, {2}, {4} and {6}, and {3} and {5} take matricula and contract.
                        sSQL = String.Format(sSQL,
                                     glfX,
                                     glfNomeTabelaDirf,
                                     glfNomeTabelaDirf,
                                     snpDirf("cdMatricula").Value,
                                     glfNomeTabelaDirf,
                                     snpDirf("sqContrato").Value,
                                     glfNomeTabelaDirf,
                                     glfX,
                                     glfX)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpDed) Then
                            Exit Sub
                        End If

                        Try
                            If Not snpDed.EOF Then
                                glfVlDeducao(glfX) += snpDed("Valor").Value
                            End If
                        Finally
                            snpDed.Close()
                        End Try
                    End If
                Next

                ' The slot-13 verba 1299 fallback restricted to the current matricula/contract.
                If Not glfTemAcertoDeducao(13) Then
                    'procurando 13 acerto de deducao
                    sSQL = "SELECT *" & vbCrLf & _
                        "FROM {0}" & vbCrLf & _
                        "WHERE {1}.cdMatricula = {2}" & vbCrLf & _
                        "	AND {3}.sqContrato = {4}" & vbCrLf & _
                        "	AND {5}.cdVerba = 1299"

                    sSQL = String.Format(sSQL,
                                 glfNomeTabelaDirf,
                                 glfNomeTabelaDirf,
                                 snpDirf("cdMatricula").Value,
                                 glfNomeTabelaDirf,
                                 snpDirf("sqContrato").Value,
                                 glfNomeTabelaDirf)

                    If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpDed) Then
                        Exit Sub
                    End If

                    Try

                        ' Reset before the scan so a previous scan's maximum does not carry over.
                        ' For example, scanned values 50, 500 and 70 add 500.
                        glfValor = 0

                        While Not snpDed.EOF
                            If snpDed("vlmes1").Value > glfValor Then
                                glfValor = snpDed("vlmes1").Value
                            End If
                            If snpDed("vlMes2").Value > glfValor Then
                                glfValor = snpDed("vlMes2").Value
                            End If
                            If snpDed("vlMes3").Value > glfValor Then
                                glfValor = snpDed("vlMes3").Value
                            End If
                            If snpDed("vlmes4").Value > glfValor Then
                                glfValor = snpDed("vlmes4").Value
                            End If
                            If snpDed("vlMes5").Value > glfValor Then
                                glfValor = snpDed("vlMes5").Value
                            End If
                            If snpDed("vlMes6").Value > glfValor Then
                                glfValor = snpDed("vlMes6").Value
                            End If
                            If snpDed("vlMes7").Value > glfValor Then
                                glfValor = snpDed("vlMes7").Value
                            End If
                            If snpDed("vlMes8").Value > glfValor Then
                                glfValor = snpDed("vlMes8").Value
                            End If
                            If snpDed("vlMes9").Value > glfValor Then
                                glfValor = snpDed("vlMes9").Value
                            End If
                            If snpDed("vlmes10").Value > glfValor Then
                                glfValor = snpDed("vlmes10").Value
                            End If
                            If snpDed("vlMes11").Value > glfValor Then
                                glfValor = snpDed("vlMes11").Value
                            End If
                            If snpDed("vlMes12").Value > glfValor Then
                                glfValor = snpDed("vlMes12").Value
                            End If
                            If snpDed("vlMes13").Value > glfValor Then
                                glfValor = snpDed("vlMes13").Value
                            End If
                            snpDed.MoveNext()
                        End While
                    Finally
                        snpDed.Close()
                    End Try

                    ' With no matching rows glfValor stays 0, so the slot is unchanged.
                    glfVlDeducao(13) += glfValor
                End If
            End If
        End If

        'garantir que não há valores menores que zero nos acumuladores
        'para matricula, de forma que não impactem o cálculo no total do empregador
        For glfX = 1 To 13
            ' Example: a slot at -50 becomes 0 while 75 stays. Only glfVlRendimento is clamped;
            ' glfVlDeducao, glfVlIR and the ES arrays keep any negative totals. The clamp does not
            ' run when an earlier Exit Sub left the method.
            If glfVlRendimento(glfX) < 0 Then
                glfVlRendimento(glfX) = 0
            End If
        Next
    End Sub
End Class
