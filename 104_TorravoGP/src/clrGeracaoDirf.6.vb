' Folds one DIRF record row into per-type monthly totals held in shared fields, giving precedence
' to manual adjustment rows stored in DirfAcerto. The single method reads the row's record type.
' For each of twelve months it takes the DirfAcerto value for that employee, contract, base year,
' month, topic and subtopic, or else falls back to the row's own month field. For most types it
' then gathers the verbas tied to the topic in DIRFVERBATOPICO and adds matching FichaFinanceira
' amounts into a thirteenth slot; for RIP65 that slot is also written back to the DIRF table. All
' totals and the glfTemAlgumAcertoRend flag live in shared fields that the method only adds to and
' never clears.
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSUSQL
Imports SULibrary.SUString

Imports VBLibrary
Imports GP.Comum.RotinaSegundoPlano

Imports SULibrary
Imports SULibrary.modMensagem

Imports Torravo.GP.modRotinas
Imports Torravo.GP.modComum
Partial Public Class clrGeracaoDirf
    Inherits SUControlador

''' <summary>
''' Expects PsnpW2 on one row that carries cdMatricula, sqContrato, cdTopico, cdSubTopico,
''' cdTipoRegistro and cdPessoa, with the twelve monthly values at field positions 7 to 18. Each
''' block compares cdTipoRegistro with a different literal, so at most one block runs per call.
''' Every sum uses +=, so calling this for several rows of the same type adds them together, and the
''' arrays must already hold their starting totals.
''' </summary>
Public Sub ApuraValoresContinuacao_2_2010EmDiante(PsnpW2 As DAORecordset)

    ' Month counter from 1 to 12. It both fills the month in the adjustment query and selects
    ' field iCont + 6 of the row.
    Dim iCont As Short
    Dim sSQL As String
    Dim sSQLacerto As String
    ' Comma-separated cdVerba list, shared by every block that looks up FichaFinanceira amounts
    ' and reset to empty before each use.
    Dim sVerbasTributaveisRecebimentoAcumulado As String

    ' Adjustment query template. The row's keys and the base year are concatenated in now, while
    ' the month stays as the {0} placeholder so String.Format can fill it on each loop pass.
    sSQL = "SELECT vlDirfAcerto FROM DirfAcerto "
    sSQL = sSQL & " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value
    sSQL = sSQL & "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & ")"
    sSQL = sSQL & "   and (DirfAcerto.dtAnoBase = " & CStr(glfAnoBase)
    sSQL = sSQL & "   and  DirfAcerto.cdMes = {0}"
    sSQL = sSQL & "   and  DirfAcerto.cdTopico = " & PsnpW2("cdTopico").Value
    sSQL = sSQL & "   and  DirfAcerto.cdSubTopico = " & PsnpW2("cdSubTopico").Value & "))"

    ' Any exception jumps to the handler at the end; totals already added before the failure stay
    ' in the shared arrays.
    Try

        'RICAP - RENDIMENTOS TRIBUTÁVEIS - RECEBIMENTO ACUMULADO DA PESSOA FÍSICA (RICAP)
        If glfAnoBase >= 2014 And PsnpW2("cdTipoRegistro").Value = "RICAP" Then
            ' For iCont = 3 the template becomes cdMes = 3 and the fallback reads field 9, so the
            ' month and the field stay aligned.
            For iCont = 1 To 12 Step 1
                ' A failed query returns at once, leaving earlier months added in and later months
                ' untouched. snpAcerto is the recordset this call fills.
                If Not supCreateRecordset(String.Format(sSQL, iCont), 0, glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, _
                               TipoRecordset.Somente_LeituraRO, glbPlataforma, _
                               snpAcerto) Then Return
                ' An adjustment row is used instead of the row's computed value for this month,
                ' not on top of it, and it marks that some adjustment was applied.
                If Not snpAcerto.EOF Then
                    ' Topics above 4 collapse all twelve months into slot 13. With 100 in each
                    ' month, slot 13 grows by 1200 and slots 1 to 12 stay as they were.
                    If PsnpW2("cdTopico").Value > 4 Then
                        glfVlRICAP(13) += snpAcerto("vlDirfAcerto").Value
                        glfTemAlgumAcertoRend = True
                    Else
                        glfVlRICAP(iCont) += snpAcerto("vlDirfAcerto").Value
                        glfTemAlgumAcertoRend = True
                    End If
                Else
                    ' Without an adjustment, the row's own month value is used with the same topic
                    ' split as above, and the flag is left unchanged.
                    If PsnpW2("cdTopico").Value > 4 Then
                        glfVlRICAP(13) += PsnpW2.Fields(iCont + 6).Value
                    Else
                        glfVlRICAP(iCont) += PsnpW2.Fields(iCont + 6).Value
                    End If
                End If

                ' Closed on each pass because the next supCreateRecordset call refills the same
                ' snpAcerto.
                snpAcerto.Close()

            Next iCont
        End If

        'RIMOG - PARCELA ISENTA DE PROVENTOS DE APONSENTADORIA, PENSAO E REFORMA MOTIVADA POR MOLESTIA GRAVE OU DEFICIENCIA FISICA
        If PsnpW2("cdTipoRegistro").Value = "RIMOG" Then
            ' RIMOG only sums the twelve months; unlike most types below, it adds nothing from
            ' FichaFinanceira to slot 13.
            For iCont = 1 To 12 Step 1
                If Not supCreateRecordset(String.Format(sSQL, iCont), 0, glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, _
                               TipoRecordset.Somente_LeituraRO, glbPlataforma, _
                               snpAcerto) Then Return
                If Not snpAcerto.EOF Then
                    glfVlMolestiaGrave(iCont) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    ' The row's month fields land in matching slots, so field 7 fills slot 1 and
                    ' field 18 fills slot 12.
                    glfVlMolestiaGrave(iCont) += PsnpW2.Fields(iCont + 6).Value
                End If

                snpAcerto.Close()

            Next iCont
        End If

        'RIP65 - PARCELA ISENTA (MAIOR DE 65 ANOS)
        If PsnpW2("cdTipoRegistro").Value = "RIP65" Then
            ' RIP65 first builds slots 1 to 12 the same way, then derives slot 13 from the mapped
            ' verbas.
            For iCont = 1 To 12 Step 1
                If Not supCreateRecordset(String.Format(sSQL, iCont), 0, glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, _
                               TipoRecordset.Somente_LeituraRO, glbPlataforma, _
                               snpAcerto) Then Return
                If Not snpAcerto.EOF Then
                    glfVlParcelaIsentos65Anos(iCont) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    glfVlParcelaIsentos65Anos(iCont) += PsnpW2.Fields(iCont + 6).Value
                End If

                snpAcerto.Close()

            Next iCont

            ' Lists the verbas mapped to this topic and subtopic for the base year; their
            ' FichaFinanceira amounts feed slot 13 below.
            sSQLacerto = "select cdVerba from DIRFVERBATOPICO Where dtAnoBase =  " & CStr(glfAnoBase)
            sSQLacerto = sSQLacerto & "   and  cdTopico = " & PsnpW2("cdTopico").Value
            sSQLacerto = sSQLacerto & "   and  cdSubTopico = " & PsnpW2("cdSubTopico").Value

            If Not supCreateRecordset(sSQLacerto _
                                  , 0, glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.Somente_LeituraRO, _
                                  glbPlataforma, _
                                  snpAcerto) Then Return

            ' Builds the list with a separator only between items, so codes 101 and 205 give "101,
            ' 205", ready for an SQL IN clause.
            sVerbasTributaveisRecebimentoAcumulado = ""
            While Not snpAcerto.EOF

                If sVerbasTributaveisRecebimentoAcumulado <> "" Then sVerbasTributaveisRecebimentoAcumulado += ", "
                sVerbasTributaveisRecebimentoAcumulado &= snpAcerto("cdVerba").Value

                snpAcerto.MoveNext()

            End While

            ' With no mapped verbas the IN clause would be empty, so the FichaFinanceira lookup
            ' and the VlMes13 update are both skipped.
            If sVerbasTributaveisRecebimentoAcumulado <> "" Then

                ' Selects monthly amounts of the mapped verbas for this employee and contract in
                ' the base year, limited to calculations of type 6 with sqHabilitacao above zero.
                sSQLacerto = "Select vlMensal FROM FichaFinanceira"
                sSQLacerto = sSQLacerto & " Where (cdMatricula = " & PsnpW2("cdMatricula").Value
                sSQLacerto = sSQLacerto & "   and  sqContrato = " & PsnpW2("sqContrato").Value & ")"

                sSQLacerto = sSQLacerto & "   and (year(dtCompetencia) = " & CStr(glfAnoBase) & ")"
                sSQLacerto = sSQLacerto & "   and (tpCalculo = 6 and sqHabilitacao > 0) "
                sSQLacerto = sSQLacerto & "   and cdVerba IN (" & sVerbasTributaveisRecebimentoAcumulado & ")"

                ' This call passes no recordset argument, and the rows are then read from
                ' glbSnapShot.
                If Not supCreateRecordset(sSQLacerto, _
                                       128, glbDataBaseEmpresa, _
                                       glbDatabaseEmpresaODBC, _
                                       TipoRecordset.Somente_LeituraRO, _
                                       glbPlataforma) Then Return

                ' Each returned vlMensal adds to slot 13 on top of whatever it already held, so
                ' the value written below includes earlier additions.
                While Not glbSnapShot.EOF
                    glfVlParcelaIsentos65Anos(13) += glbSnapShot("vlMensal").Value
                    glbSnapShot.MoveNext()
                End While

                ' Writes slot 13 back to the RIP65 line of this employee, contract and person in
                ' the table named by glfNomeTabelaDirf. The value passes through
                ' supConverteNumeroFormatoAmericano before it is placed in the SQL text. RIP65 is
                ' the only type that does this write.
                sSQLacerto = "UPDATE " & glfNomeTabelaDirf & " SET "
                sSQLacerto += " VlMes13 = " & supConverteNumeroFormatoAmericano(glfVlParcelaIsentos65Anos(13))
                sSQLacerto &= " WHERE cdMatricula = " & PsnpW2("cdMatricula").Value
                sSQLacerto &= " AND sqContrato = " & PsnpW2("sqContrato").Value
                sSQLacerto &= " AND CdPessoa = " & PsnpW2("cdPessoa").Value
                sSQLacerto += " AND cdTipoRegistro = 'RIP65'"

                ' The update's result is not checked, so a failed write does not stop the method.
                supCreateRecordset(sSQLacerto, _
                                    128, glbDataBaseEmpresa, _
                                    glbDatabaseEmpresaODBC, _
                                    TipoRecordset.Inclusao_Alteracao_Exclusao, _
                                    glbPlataforma)

            End If


        End If

        'RIAP - PARCELA ISENTA (65 ANOS AOSENTADORIA, RESERVA OU REFORMA)
        If PsnpW2("cdTipoRegistro").Value = "RIAP" Then
            ' RIAP follows the RIP65 pattern of monthly values plus mapped verbas into slot 13,
            ' but it has no write-back.
            For iCont = 1 To 12 Step 1
                If Not supCreateRecordset(String.Format(sSQL, iCont), 0, glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, _
                               TipoRecordset.Somente_LeituraRO, glbPlataforma, _
                               snpAcerto) Then Return
                If Not snpAcerto.EOF Then
                    glfVlRIAP(iCont) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    glfVlRIAP(iCont) += PsnpW2.Fields(iCont + 6).Value
                End If

                snpAcerto.Close()

            Next iCont

            sSQLacerto = "select cdVerba from DIRFVERBATOPICO Where dtAnoBase = " & CStr(glfAnoBase)
            sSQLacerto &= "   and cdTopico = " & PsnpW2("cdTopico").Value
            sSQLacerto &= "   and cdSubTopico = " & PsnpW2("cdSubTopico").Value

            If Not supCreateRecordset(sSQLacerto _
                                  , 0, glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.Somente_LeituraRO, _
                                  glbPlataforma, _
                                  snpAcerto) Then Return

            sVerbasTributaveisRecebimentoAcumulado = ""
            While Not snpAcerto.EOF

                If sVerbasTributaveisRecebimentoAcumulado <> "" Then sVerbasTributaveisRecebimentoAcumulado += ", "
                sVerbasTributaveisRecebimentoAcumulado &= snpAcerto("cdVerba").Value

                snpAcerto.MoveNext()

            End While

            ' Skipped when no verbas are mapped, leaving slot 13 with only what it held before.
            If sVerbasTributaveisRecebimentoAcumulado <> "" Then
                sSQLacerto = "Select  vlMensal FROM FichaFinanceira "
                sSQLacerto &= " Where (cdMatricula = " & PsnpW2("cdMatricula").Value
                sSQLacerto &= "   and  sqContrato = " & PsnpW2("sqContrato").Value & ")"

                sSQLacerto += "   and (year(dtCompetencia) = " & CStr(glfAnoBase) & ")"
                sSQLacerto += "   and (tpCalculo = 6 and sqHabilitacao > 0) "
                sSQLacerto += "   and cdVerba IN (" & sVerbasTributaveisRecebimentoAcumulado & ")"

                If Not supCreateRecordset(sSQLacerto, _
                                       128, glbDataBaseEmpresa, _
                                       glbDatabaseEmpresaODBC, _
                                       TipoRecordset.Somente_LeituraRO, _
                                       glbPlataforma) Then Return
                ' Every matching FichaFinanceira row is added, whatever its competence month,
                ' because all of them go to the single slot 13.
                While Not glbSnapShot.EOF
                    glfVlRIAP(13) += glbSnapShot("vlMensal").Value
                    glbSnapShot.MoveNext()
                End While

            End If

        End If


        'RIIRP - INDENIZACOES OU RESPONSABILIDADES CIVIS, POR FORÇA DE SENTENCA JUDICIAL OU ACORDO HOMOLOGADOS JUDICIALMENTE
        If PsnpW2("cdTipoRegistro").Value = "RIIRP" Then
            ' RIIRP uses the same three steps: a per-month adjustment or row value, the mapped
            ' verbas, then the FichaFinanceira total into slot 13.
            For iCont = 1 To 12 Step 1
                If Not supCreateRecordset(String.Format(sSQL, iCont), 0, glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, _
                               TipoRecordset.Somente_LeituraRO, glbPlataforma, _
                               snpAcerto) Then Return
                If Not snpAcerto.EOF Then
                    glfVlRIIRP(iCont) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    glfVlRIIRP(iCont) += PsnpW2.Fields(iCont + 6).Value
                End If

                snpAcerto.Close()

            Next iCont

            sSQLacerto = "select cdVerba from DIRFVERBATOPICO Where dtAnoBase =  " & CStr(glfAnoBase)
            sSQLacerto &= "   and  cdTopico = " & PsnpW2("cdTopico").Value
            sSQLacerto &= "   and  cdSubTopico = " & PsnpW2("cdSubTopico").Value

            If Not supCreateRecordset(sSQLacerto _
                                  , 0, glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.Somente_LeituraRO, _
                                  glbPlataforma, _
                                  snpAcerto) Then Return

            sVerbasTributaveisRecebimentoAcumulado = ""
            While Not snpAcerto.EOF

                If sVerbasTributaveisRecebimentoAcumulado <> "" Then sVerbasTributaveisRecebimentoAcumulado += ", "
                sVerbasTributaveisRecebimentoAcumulado &= snpAcerto("cdVerba").Value

                snpAcerto.MoveNext()

            End While

            ' The same empty-list guard applies, so RIIRP slot 13 changes only when verbas are
            ' mapped.
            If sVerbasTributaveisRecebimentoAcumulado <> "" Then
                sSQLacerto = "Select  vlMensal FROM FichaFinanceira "
                sSQLacerto &= " Where (cdMatricula = " & PsnpW2("cdMatricula").Value
                sSQLacerto &= "   and  sqContrato = " & PsnpW2("sqContrato").Value & ")"

                sSQLacerto += "   and (year(dtCompetencia) = " & CStr(glfAnoBase) & ")"
                sSQLacerto += "   and (tpCalculo = 6 and sqHabilitacao > 0) "
                sSQLacerto += "   and cdVerba IN (" & sVerbasTributaveisRecebimentoAcumulado & ")"

                If Not supCreateRecordset(sSQLacerto, _
                                       128, glbDataBaseEmpresa, _
                                       glbDatabaseEmpresaODBC, _
                                       TipoRecordset.Somente_LeituraRO, _
                                       glbPlataforma) Then Return
                While Not glbSnapShot.EOF
                    glfVlRIIRP(13) += glbSnapShot("vlMensal").Value
                    glbSnapShot.MoveNext()
                End While

            End If

        End If

        'RIL96 - INDENIZACOES POR ADESAO A PLANO DE DEMISSAO VOLUNTARIA
        If PsnpW2("cdTipoRegistro").Value = "RIL96" Then
            ' RIL96 repeats the pattern, adding into glfVlRIL96.
            For iCont = 1 To 12 Step 1
                If Not supCreateRecordset(String.Format(sSQL, iCont), 0, glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, _
                               TipoRecordset.Somente_LeituraRO, glbPlataforma, _
                               snpAcerto) Then Return
                If Not snpAcerto.EOF Then
                    glfVlRIL96(iCont) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    glfVlRIL96(iCont) += PsnpW2.Fields(iCont + 6).Value
                End If

                snpAcerto.Close()

            Next iCont

            sSQLacerto = "select cdVerba from DIRFVERBATOPICO Where dtAnoBase =  " & CStr(glfAnoBase)
            sSQLacerto &= "   and  cdTopico = " & PsnpW2("cdTopico").Value
            sSQLacerto &= "   and  cdSubTopico = " & PsnpW2("cdSubTopico").Value

            If Not supCreateRecordset(sSQLacerto _
                                  , 0, glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.Somente_LeituraRO, _
                                  glbPlataforma, _
                                  snpAcerto) Then Return

            sVerbasTributaveisRecebimentoAcumulado = ""
            While Not snpAcerto.EOF

                If sVerbasTributaveisRecebimentoAcumulado <> "" Then sVerbasTributaveisRecebimentoAcumulado += ", "
                sVerbasTributaveisRecebimentoAcumulado &= snpAcerto("cdVerba").Value

                snpAcerto.MoveNext()

            End While

            If sVerbasTributaveisRecebimentoAcumulado <> "" Then
                sSQLacerto = "Select vlMensal FROM FichaFinanceira "
                sSQLacerto &= " Where (cdMatricula = " & PsnpW2("cdMatricula").Value
                sSQLacerto &= "   and  sqContrato = " & PsnpW2("sqContrato").Value & ")"

                sSQLacerto += "   and (year(dtCompetencia) = " & CStr(glfAnoBase) & ")"
                sSQLacerto += "   and (tpCalculo = 6 and sqHabilitacao > 0) "
                ' Only this block passes the list through Trim, which removes outer spaces; the
                ' builder adds spaces only after inner commas, so the IN list is the same as in
                ' the other blocks.
                sSQLacerto += "   and cdVerba IN (" & Trim(sVerbasTributaveisRecebimentoAcumulado) & ")"

                If Not supCreateRecordset(sSQLacerto, _
                                       128, glbDataBaseEmpresa, _
                                       glbDatabaseEmpresaODBC, _
                                       TipoRecordset.Somente_LeituraRO, _
                                       glbPlataforma) Then Return
                While Not glbSnapShot.EOF
                    glfVlRIL96(13) += glbSnapShot("vlMensal").Value
                    glbSnapShot.MoveNext()
                End While

            End If

        End If

        'RIO - INDENIZACOES OU RESPONSABILIDADES - OUTRAS FONTES
        If PsnpW2("cdTipoRegistro").Value = "RIO" Then
            ' RIO repeats the pattern, adding into glfVlRIO.
            For iCont = 1 To 12 Step 1
                If Not supCreateRecordset(String.Format(sSQL, iCont), 0, glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, _
                               TipoRecordset.Somente_LeituraRO, glbPlataforma, _
                               snpAcerto) Then Return
                If Not snpAcerto.EOF Then
                    glfVlRIO(iCont) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    glfVlRIO(iCont) += PsnpW2.Fields(iCont + 6).Value
                End If

                snpAcerto.Close()

            Next iCont

            sSQLacerto = "select cdVerba from DIRFVERBATOPICO Where dtAnoBase =  " & CStr(glfAnoBase)
            sSQLacerto &= "   and cdTopico = " & PsnpW2("cdTopico").Value
            sSQLacerto &= "   and cdSubTopico = " & PsnpW2("cdSubTopico").Value

            If Not supCreateRecordset(sSQLacerto _
                                  , 0, glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.Somente_LeituraRO, _
                                  glbPlataforma, _
                                  snpAcerto) Then Return

            sVerbasTributaveisRecebimentoAcumulado = ""
            While Not snpAcerto.EOF

                If sVerbasTributaveisRecebimentoAcumulado <> "" Then sVerbasTributaveisRecebimentoAcumulado += ", "
                sVerbasTributaveisRecebimentoAcumulado &= snpAcerto("cdVerba").Value

                snpAcerto.MoveNext()

            End While

            If sVerbasTributaveisRecebimentoAcumulado <> "" Then

                sSQLacerto = "Select vlMensal FROM FichaFinanceira "
                sSQLacerto &= " Where (cdMatricula = " & PsnpW2("cdMatricula").Value
                sSQLacerto &= "   and  sqContrato = " & PsnpW2("sqContrato").Value & ")"

                sSQLacerto += "   and (year(dtCompetencia) = " & CStr(glfAnoBase) & ")"
                sSQLacerto += "   and (tpCalculo = 6 and sqHabilitacao > 0) "
                sSQLacerto += "   and cdVerba IN (" & sVerbasTributaveisRecebimentoAcumulado & ")"

                If Not supCreateRecordset(sSQLacerto, _
                                       128, glbDataBaseEmpresa, _
                                       glbDatabaseEmpresaODBC, _
                                       TipoRecordset.Somente_LeituraRO, _
                                       glbPlataforma) Then Return
                While Not glbSnapShot.EOF
                    glfVlRIO(13) += glbSnapShot("vlMensal").Value
                    glbSnapShot.MoveNext()
                End While

            End If

        End If

        'RIDAC - VALOR/ENCARGOS DE ALUGUEL PAGOS A PESSOA JURIDICA
        If PsnpW2("cdTipoRegistro").Value = "RIDAC" Then
            ' RIDAC only sums monthly values and adds nothing to slot 13.
            For iCont = 1 To 12 Step 1
                If Not supCreateRecordset(String.Format(sSQL, iCont), 0, glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, _
                               TipoRecordset.Somente_LeituraRO, glbPlataforma, _
                               snpAcerto) Then Return
                ' Unlike the other types, an RIDAC adjustment does not set glfTemAlgumAcertoRend.
                If Not snpAcerto.EOF Then
                    glfVlRIDAC(iCont) += snpAcerto("vlDirfAcerto").Value
                Else
                    glfVlRIDAC(iCont) += PsnpW2.Fields(iCont + 6).Value
                End If

                snpAcerto.Close()

            Next iCont

        End If

        'RIVC - Rendimentos Isentos - Verbas Indenizatórias Decorrentes da rescisão de contrato de trabalho
        If glfAnoBase >= 2012 Then
            ' RIVC is considered only for base years from 2012 onward, and then follows the
            ' monthly plus slot 13 pattern.
            If PsnpW2("cdTipoRegistro").Value = "RIVC" Then
                For iCont = 1 To 12 Step 1
                    If Not supCreateRecordset(String.Format(sSQL, iCont), 0, glbDataBaseEmpresa, _
                                   glbDatabaseEmpresaODBC, _
                                   TipoRecordset.Somente_LeituraRO, glbPlataforma, _
                                   snpAcerto) Then Return
                    If Not snpAcerto.EOF Then
                        glfVlRIVC(iCont) += snpAcerto("vlDirfAcerto").Value
                        glfTemAlgumAcertoRend = True
                    Else
                        glfVlRIVC(iCont) += PsnpW2.Fields(iCont + 6).Value
                    End If

                    snpAcerto.Close()

                Next iCont

                sSQLacerto = "select cdVerba from DIRFVERBATOPICO Where dtAnoBase =  " & CStr(glfAnoBase)
                sSQLacerto &= "   and  cdTopico = " & PsnpW2("cdTopico").Value
                sSQLacerto &= "   and  cdSubTopico = " & PsnpW2("cdSubTopico").Value

                If Not supCreateRecordset(sSQLacerto _
                                      , 0, glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, _
                                      TipoRecordset.Somente_LeituraRO, _
                                      glbPlataforma, _
                                      snpAcerto) Then Return

                sVerbasTributaveisRecebimentoAcumulado = ""
                While Not snpAcerto.EOF

                    If sVerbasTributaveisRecebimentoAcumulado <> "" Then sVerbasTributaveisRecebimentoAcumulado += ", "
                    sVerbasTributaveisRecebimentoAcumulado &= snpAcerto("cdVerba").Value

                    snpAcerto.MoveNext()

                End While

                If sVerbasTributaveisRecebimentoAcumulado <> "" Then
                    sSQLacerto = "Select  vlMensal FROM FichaFinanceira "
                    sSQLacerto &= " Where (cdMatricula = " & PsnpW2("cdMatricula").Value
                    sSQLacerto &= "   and  sqContrato = " & PsnpW2("sqContrato").Value & ")"

                    sSQLacerto += "   and (year(dtCompetencia) = " & CStr(glfAnoBase) & ")"
                    sSQLacerto += "   and (tpCalculo = 6 and sqHabilitacao > 0) "
                    sSQLacerto += "   and cdVerba IN (" & sVerbasTributaveisRecebimentoAcumulado & ")"

                    If Not supCreateRecordset(sSQLacerto, _
                                           128, glbDataBaseEmpresa, _
                                           glbDatabaseEmpresaODBC, _
                                           TipoRecordset.Somente_LeituraRO, _
                                           glbPlataforma) Then Return
                    ' Matching FichaFinanceira amounts go to glfVlRIVC slot 13.
                    While Not glbSnapShot.EOF
                        glfVlRIVC(13) += glbSnapShot("vlMensal").Value
                        glbSnapShot.MoveNext()
                    End While

                End If

            End If
        End If

        'RIBMR - Rendimentos Bruto oriundos do Trabalho com Vinculo em Beneficio da Pessoa Fisica
        If glfAnoBase >= 2012 Then
            ' RIBMR is also limited to base years from 2012 onward. It is the last block and uses
            ' the same steps, adding into glfVlRIBMR.
            If PsnpW2("cdTipoRegistro").Value = "RIBMR" Then
                For iCont = 1 To 12 Step 1
                    If Not supCreateRecordset(String.Format(sSQL, iCont), 0, glbDataBaseEmpresa, _
                                   glbDatabaseEmpresaODBC, _
                                   TipoRecordset.Somente_LeituraRO, glbPlataforma, _
                                   snpAcerto) Then Return
                    If Not snpAcerto.EOF Then
                        glfVlRIBMR(iCont) += snpAcerto("vlDirfAcerto").Value
                        glfTemAlgumAcertoRend = True
                    Else
                        glfVlRIBMR(iCont) += PsnpW2.Fields(iCont + 6).Value
                    End If

                    snpAcerto.Close()

                Next iCont

                sSQLacerto = "select cdVerba from DIRFVERBATOPICO Where dtAnoBase =  " & CStr(glfAnoBase)
                sSQLacerto &= "   and  cdTopico = " & PsnpW2("cdTopico").Value
                sSQLacerto &= "   and  cdSubTopico = " & PsnpW2("cdSubTopico").Value

                If Not supCreateRecordset(sSQLacerto _
                                      , 0, glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, _
                                      TipoRecordset.Somente_LeituraRO, _
                                      glbPlataforma, _
                                      snpAcerto) Then Return

                sVerbasTributaveisRecebimentoAcumulado = ""
                While Not snpAcerto.EOF

                    If sVerbasTributaveisRecebimentoAcumulado <> "" Then sVerbasTributaveisRecebimentoAcumulado += ", "
                    sVerbasTributaveisRecebimentoAcumulado &= snpAcerto("cdVerba").Value

                    snpAcerto.MoveNext()

                End While

                If sVerbasTributaveisRecebimentoAcumulado <> "" Then
                    sSQLacerto = "Select vlMensal FROM FichaFinanceira "
                    sSQLacerto &= " Where (cdMatricula = " & PsnpW2("cdMatricula").Value
                    sSQLacerto &= "   and  sqContrato = " & PsnpW2("sqContrato").Value & ")"

                    sSQLacerto += "   and (year(dtCompetencia) = " & CStr(glfAnoBase) & ")"
                    sSQLacerto += "   and (tpCalculo = 6 and sqHabilitacao > 0) "
                    sSQLacerto += "   and cdVerba IN (" & sVerbasTributaveisRecebimentoAcumulado & ")"

                    If Not supCreateRecordset(sSQLacerto, _
                                           128, glbDataBaseEmpresa, _
                                           glbDatabaseEmpresaODBC, _
                                           TipoRecordset.Somente_LeituraRO, _
                                           glbPlataforma) Then Return
                    ' Matching FichaFinanceira amounts go to glfVlRIBMR slot 13.
                    While Not glbSnapShot.EOF
                        glfVlRIBMR(13) += glbSnapShot("vlMensal").Value
                        glbSnapShot.MoveNext()
                    End While

                End If

            End If
        End If

    Catch oErro As Exception
        ' supTrataErro receives the VB Err object. The exception is not rethrown, so the caller
        ' sees a normal return with whatever totals were added before the error.
        supTrataErro(Err(), Nothing)
    End Try

End Sub

End Class
