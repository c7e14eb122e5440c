' Generates or refreshes verba 1198 entries in FichaFinanceira from verba 3174 entries, for the
' selected employees whose competency falls in the month range typed on the main form. For each
' source row it works out an hour count according to PTipo. It then writes the source monthly
' value as the base and integral values, and that value divided by the hours as the monthly value.
' An existing 1198 row with the same key is updated; otherwise a new one is inserted. The outer
' loop walks snpWork, while snpWork1 is reused for the per-row lookups and closed between uses;
' any failed database call ends the routine at Fim.
#Region "Imports"

Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports SUControls
Imports SULibrary
Imports VBLibrary


#End Region

Partial Module modGPATU

#Region "Declaração de variaveis"

    ''' <summary>
    ''' PTipo picks the hour source: 1 uses the scale's daily hours times 30, 2 uses vlAuxiliar of
    ''' the verba row linked to the vinculo, and any other value uses that row's vlComplemento when
    ''' it is numeric.
    ''' </summary>
    Public Sub GeraVerba1198(ByVal PTipo As Object, ByVal dadosSelecaoFuncionario As Seleciona)
        'Tipo = 1 -> Arredondar para horas integrais

        If VB6Methods.IsDate6("01/" & ConverteForms.frmPrincipal.mskDtDe.FormattedText) = False Then
            supSMsgBox("Data (De) Inválida", vbExclamation + vbOKOnly) : supVoltaCampo(ConverteForms.frmPrincipal.mskDtDe)
            Exit Sub
        End If
        If VB6Methods.IsDate6("01/" & ConverteForms.frmPrincipal.mskDtAte.FormattedText) = False Then
            supSMsgBox("Data (Ate) Inválida", vbExclamation + vbOKOnly) : supVoltaCampo(ConverteForms.frmPrincipal.mskDtAte)
            Exit Sub
        End If

        ' Joins each financial row to its employee by matricula plus contrato, and to the
        ' employee's work scale to get nrHorasDia and the vinculo code.
        glbSQL = "Select FichaFinanceira.*,cdVinculoEmpregaticio,nrHorasDia from FichaFinanceira, Funcionario, Escala "
        glbSQL = glbSQL & " Where (funcionario.cdMatricula = fichafinanceira.cdMatricula"
        glbSQL = glbSQL & " and funcionario.sqContrato = fichafinanceira.sqContrato)"
        glbSQL = glbSQL & " and Escala.cdEscala = Funcionario.cdEscalaTrabalho"
        glbSQL = glbSQL & " and dtCompetencia between "
        ' The range runs from the first day of the De month to the first day of the Ate month,
        ' written month first inside # delimiters, so an Ate-month row falls inside only if it is
        ' dated on that first day.
        glbSQL = glbSQL & "#" & VB6Methods.Format6("01/" & ConverteForms.frmPrincipal.mskDtDe.FormattedText, "mm/dd/yyyy") & "# "
        glbSQL = glbSQL & " and #" & VB6Methods.Format6("01/" & ConverteForms.frmPrincipal.mskDtAte.FormattedText, "mm/dd/yyyy") & "# "
        glbSQL = glbSQL & " and cdVerba = 3174"
        glbSQL = glbSQL & " and tpCalculo = 9"
        ' Appends the filter for the chosen employees to the Where clause.
        glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

        ' A result whose Not equals zero means the call returned True, with the rows placed in
        ' snpWork.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENTE_SERVIDOR_LEITURA, glbPlataforma, snpWork)) = 0 Then
            ConverteForms.frmPrincipal.pnlAviso.Caption = "Aguarde... Atualização"
            If Not snpWork.EOF Then
                ConverteForms.frmPrincipal.panStatus.Visible = True
                ' Moving to the end and back makes RecordCount cover every row, so each row adds
                ' an equal share of 100 to the progress bar; with no rows the loop never runs.
                snpWork.MoveLast()
                snpWork.MoveFirst()
                locTotal = 100 / snpWork.RecordCount
            End If
            ConverteForms.frmPrincipal.panStatus.FloodPercent = 0
            LocSeq = 0

            Do While Not snpWork.EOF
                LocSeq = LocSeq + locTotal
                ConverteForms.frmPrincipal.panStatus.FloodPercent = LocSeq

                Dim PHoras As Double = 0
                ' Example for type 1: 8 daily hours gives 240 hours for the month.
                If PTipo = 1 Then
                    PHoras = snpWork("nrHorasDia").Value * 30
                Else
                    ' Looks up the row with the same employee, contract, competency, calc type and
                    ' habilitação whose verba is the one mapped to the employee's vinculo.
                    glbSQL = "Select * from FichaFinanceira"
                    glbSQL = glbSQL & " where cdMatricula    =" & snpWork("cdMatricula").Value
                    glbSQL = glbSQL & "   and  SqContrato    =" & snpWork("Sqcontrato").Value
                    glbSQL = glbSQL & "   and  dtCompetencia =#" & VB6Methods.Format6(snpWork("DtCompetencia").Value, "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & "   and  TpCalculo     =" & snpWork("tpCalculo").Value
                    glbSQL = glbSQL & "   and  sqHabilitacao =" & snpWork("sqHabilitacao").Value
                    '-- 3168 e 3171: veios da tabela de vinculo X verba
                    glbSQL = glbSQL & "   and  cdVerba       = " & VerbaDestinoVinculo(snpWork("cdVinculoEmpregaticio").Value)
                    ' A failed query jumps to Fim, ending the whole run rather than skipping this
                    ' row.
                    If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENTE_SERVIDOR_LEITURA, glbPlataforma, snpWork1)) <> 0 Then
                        GoTo Fim
                    End If
                    ' When no such row exists, PHoras stays 0 and nothing is written for this
                    ' source row.
                    If Not snpWork1.EOF Then
                        If PTipo = 2 Then
                            PHoras = snpWork1("vlAuxiliar").Value
                        Else
                            'Arredondar para horas integrais mas deverá ser a média
                            If VB6Methods.IsNumeric6(snpWork1("vlComplemento").Value) = True Then
                                PHoras = snpWork1("vlComplemento").Value
                            End If
                        End If
                    End If
                    ' Closed here because snpWork1 is reopened for the 1198 lookup below.
                    snpWork1.Close()
                End If

                ' This guard also keeps the divisions below from dividing by zero or by a negative
                ' count.
                If PHoras > 0 Then
                    glbSQL = "Select * from FichaFinanceira"
                    glbSQL = glbSQL & " where cdMatricula    =" & snpWork("cdMatricula").Value
                    glbSQL = glbSQL & "   and  SqContrato    =" & snpWork("Sqcontrato").Value
                    glbSQL = glbSQL & "   and  dtCompetencia =#" & VB6Methods.Format6(snpWork("DtCompetencia").Value, "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & "   and  TpCalculo     =" & snpWork("tpCalculo").Value
                    glbSQL = glbSQL & "   and  sqHabilitacao =" & snpWork("sqHabilitacao").Value
                    glbSQL = glbSQL & "   and  cdVerba       = 1198"

                    If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENTE_SERVIDOR_LEITURA, glbPlataforma, snpWork1)) <> 0 Then
                        GoTo Fim
                    End If
                    ' Updating an existing 1198 row for the key means rerunning the same range
                    ' does not add duplicate rows.
                    If Not snpWork1.EOF Then

                        glbSQL = " update FichaFinanceira set "
                        ' Example: a VlMensal of 1200 with 240 hours stores 1200 as base and
                        ' integral, 5 as the monthly value and 240 as qtIntegral; the update
                        ' changes only these four columns.
                        glbSQL = glbSQL & " vlBaseCalculo = " & supConverteNumeroFormatoAmericano(snpWork("VlMensal").Value)
                        glbSQL = glbSQL & ", vlIntegral = " & supConverteNumeroFormatoAmericano(snpWork("VlMensal").Value)
                        glbSQL = glbSQL & ", vlMensal = " & supConverteNumeroFormatoAmericano(snpWork("VlMensal").Value / PHoras)
                        glbSQL = glbSQL & ", qtIntegral = " & supConverteNumeroFormatoAmericano(PHoras)
                        glbSQL = glbSQL & " where cdMatricula    =" & snpWork("cdMatricula").Value
                        glbSQL = glbSQL & "   and  SqContrato    =" & snpWork("Sqcontrato").Value
                        glbSQL = glbSQL & "   and  dtCompetencia =#" & VB6Methods.Format6(snpWork("DtCompetencia").Value, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & "   and  TpCalculo     =" & snpWork("tpCalculo").Value
                        glbSQL = glbSQL & "   and  sqHabilitacao =" & snpWork("sqHabilitacao").Value
                        glbSQL = glbSQL & "   and  cdVerba = 1198"
                    Else
                        ' New rows carry the fixed flags B and S and copy dtPagamento from the
                        ' source row. They set vlAuxiliar to 0, qtMensal to 1, InGerado to S and
                        ' both hour quantities to 0, with the value columns following the same
                        ' rule as the update.
                        glbSQL = "INSERT INTO FichaFinanceira ("
                        glbSQL = glbSQL & "CdMatricula, "
                        glbSQL = glbSQL & "SqContrato, "
                        glbSQL = glbSQL & "dtCompetencia, "
                        glbSQL = glbSQL & "tpCalculo, "
                        glbSQL = glbSQL & "sqHabilitacao, "
                        glbSQL = glbSQL & "CdVerba, "
                        glbSQL = glbSQL & "inRetificacao, "
                        glbSQL = glbSQL & "inHabilitadoMovto, "
                        glbSQL = glbSQL & "dtPagamento, "
                        glbSQL = glbSQL & "vlComplemento, "
                        glbSQL = glbSQL & "vlBaseCalculo, "
                        glbSQL = glbSQL & "vlIntegral, "
                        glbSQL = glbSQL & "vlMensal, "
                        glbSQL = glbSQL & "vlAuxiliar, "
                        glbSQL = glbSQL & "qtIntegral, "
                        glbSQL = glbSQL & "qtMensal, "
                        glbSQL = glbSQL & "InGerado, "
                        glbSQL = glbSQL & "qtHorasIntegral, "
                        glbSQL = glbSQL & "qtHorasMensal) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & snpWork("cdMatricula").Value
                        glbSQL = glbSQL & ", " & snpWork("Sqcontrato").Value
                        glbSQL = glbSQL & ", #" & VB6Methods.Format6(snpWork("DtCompetencia").Value, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", " & snpWork("tpCalculo").Value
                        glbSQL = glbSQL & ", " & snpWork("sqHabilitacao").Value
                        glbSQL = glbSQL & ", " & 1198
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("B") & """"
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("S") & """"
                        glbSQL = glbSQL & ", #" & VB6Methods.Format6(snpWork("DtPagamento").Value, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpWork("VlMensal").Value)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpWork("VlMensal").Value)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpWork("VlMensal").Value / PHoras)
                        glbSQL = glbSQL & ", 0"
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(PHoras)
                        glbSQL = glbSQL & ", 1"
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("S") & """"
                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ")"
                    End If
                    ' Runs the update or insert as a transaction-type command, with no recordset
                    ' returned.
                    If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENTE_SERVIDOR_TRANSACAO, glbPlataforma)) <> 0 Then
                        GoTo Fim
                    End If
                    ' Releases the 1198 lookup before the next source row reuses snpWork1.
                    snpWork1.Close()
                End If
                snpWork.MoveNext()
            Loop
            snpWork.Close()
        End If
' Reached on normal completion and from every failed database call.
Fim:

    End Sub

#End Region

End Module
