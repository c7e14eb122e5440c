' Builds the initial health-plan beneficiary rows, holders and their dependents, for each
' insurance operator, based on payroll entries of the year before the reference date. For each
' operator it reads the payroll codes tied to its monthly fee and expands formula codes into their
' component codes. It then selects employees with matching payroll entries and queues INSERT
' statements, or DELETE statements in holder-only mode, into one string. Existence checks and
' age-band lookups run per person, but nothing is written until the whole batch executes once at
' the end. Everything runs inside one transaction, committed on success and rolled back at the
' error label.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary

Partial Public Module modPLANOSAUDE
    ''' <summary>
    ''' Returns True when the batch ran or when nothing needed queuing. A nonzero parcdPessoa limits
    ''' holders to that person. A parcdPlanoDependente that names a plan of the current operator is
    ''' used for dependents. parinSoTitular skips dependents and instead queues removal of existing
    ''' dependent rows.
    ''' </summary>
    Public Function funCargaInicialBeneficiariosPlanoSaude(Optional parcdPessoa As Integer = Nothing, Optional parcdPlanoDependente As Short = Nothing, Optional ByVal parinSoTitular As Boolean = Nothing) As Boolean

        ' ssSQL holds the holders of the current operator and ssSQL1 the dependents of the current
        ' holder. Both stay open while glbSnapShot is reused for every lookup inside their loops.
        Dim ssSQL As DAORecordset
        Dim ssSQL1 As DAORecordset
        Dim rsOpePlano As DAORecordset

        Dim lrSQL As String
        Dim rstmp As String
        Dim cdOperadora As Short
        Dim cdVerbaTitular As Short
        Dim cdVerbaDependente As Short

        ' True when the operator's fee has a variable part. It turns on the plan lookup and the
        ' age-band calculation; otherwise plan 1 and band 1 are written.
        Dim TemParteVariavel As Boolean

        ' liPlano, liInscricao and liSos go into every INSERT queued for the current operator.
        Dim liPlano As Short
        Dim liInscricao As Short
        Dim liSos As Short
        ' Comma-separated payroll codes extracted from the holder and dependent formulas, empty
        ' when the fee code is not a formula.
        Dim lsslcrVerbaTit As String
        Dim lsslcrVerbaDep As String
        Dim lsDscrFormula As String
        Dim lsDtNascimento As String
        Dim npidade As Short
        Dim i As Short


        ' Module-level years relative to the reference date: a reference year Y gives Y-1, Y-2 and
        ' Y-3. Y-1 sets the payroll year and the December lookups, and Y-2 supplies the fallback
        ' inclusion date for dependents.
        LocExercicio_1 = Year(CDate(glbDtRef)) - 1
        LocExercicio_2 = Year(CDate(glbDtRef)) - 2
        LocExercicio_3 = Year(CDate(glbDtRef)) - 3


        ' Any runtime error, including CShort failing on a malformed formula code, jumps to
        ' trata_erro.
        On Error GoTo trata_erro


        funCargaInicialBeneficiariosPlanoSaude = False


        ' The transaction ends only at the commit after Fim or at the rollback under trata_erro.
        supBeginTrans()


        ' lrSQL is cleared once only, so statements from every operator build up in the same
        ' batch.
        lrSQL = ""
        rstmp = "Select distinct CDOPERADORA from OperadoraConvenio"

        ' Passing rsOpePlano keeps the operator list in its own recordset. Calls without a
        ' recordset argument are read back through glbSnapShot, so each such call replaces the
        ' previous lookup.
        If Not supCreateRecordset(rstmp, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , , rsOpePlano) Then GoTo trata_erro


        Do While Not rsOpePlano.EOF
            InstanciaProgressoCria("Carga Inicial dos Beneficiários do Plano de Saúde", 1, , "Gerando Operadoras de Convênio", "Iniciando...", , " ")

            'Retorna as verbas base faixa etária de um titular
            cdOperadora = rsOpePlano("cdOperadora").Value


            ' Takes the first fee configuration dated the first of December of Y-1, because Jet #
            ' literals read month first. If no row matches, the three values below are not
            ' reassigned and keep what the previous operator set.
            rstmp = "Select top 1 cdVerbaDifBaseFuncionario, cdVerbaBaseFaixaPart , inMensalidadeValor from OperadoraConvenioVerba "
            rstmp = rstmp & " WHERE cdOperadora = " & CStr(cdOperadora)
            rstmp = rstmp & " AND dtMesAno = #" & "12/01" & "/" & CStr(LocExercicio_1) & "#"


            If Not supCreateRecordset(rstmp, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) Then GoTo trata_erro

            ' The values are copied out now because the next lookup overwrites glbSnapShot.
            If Not glbSnapShot.EOF Then
                cdVerbaTitular = glbSnapShot("cdVerbaDifBaseFuncionario").Value
                cdVerbaDependente = glbSnapShot("cdVerbaBaseFaixaPart").Value
                TemParteVariavel = glbSnapShot("inMensalidadeValor").Value
            End If


            ' Cleared per operator so codes from the previous operator's formula stay out of this
            ' filter.
            lsslcrVerbaTit = ""
            rstmp = "Select * from VERBA "
            rstmp = rstmp & " WHERE cdVerba = " & CStr(cdVerbaTitular)
            If Not supCreateRecordset(rstmp, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) Then GoTo trata_erro

            If Not glbSnapShot.EOF Then
                If glbSnapShot("tpVerba").Value = "F" Then
                    ' Only verbas of type F have a formula. For any other type the list stays
                    ' empty and the fee code itself is used in the employee filter.
                    rstmp = "SELECT * from Formula WHERE " & " cdFormula = " & glbSnapShot("cdFormula").Value

                    If Not supCreateRecordset(rstmp, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) Then GoTo trata_erro

                    If Not glbSnapShot.EOF Then

                        lsDscrFormula = glbSnapShot("dsComposicaoFormula").Value
                        ' Extracts each 'VM' reference followed by a four-character code. Example:
                        ' 'VM0012+VM0034' finds VM at 1 and takes '0012' as 12, then cuts to
                        ' '+VM0034'. It finds VM at 2 and takes '0034' as 34, then cuts to empty
                        ' and stops, giving '12,34'. The length test stops once fewer than six
                        ' characters, the size of one reference, remain.
                        Do While VB6Methods.Len6(lsDscrFormula) > 5
                            i = InStr(1, lsDscrFormula, "VM")
                            If i <= 0 Then
                                Exit Do
                            Else
                                ' Drops everything before the match, so positions 3 to 6 hold the
                                ' code.
                                lsDscrFormula = Mid(lsDscrFormula, i)
                                If Trim(lsslcrVerbaTit) = "" Then
                                    ' CShort drops leading zeros, so '0012' is listed as 12.
                                    lsslcrVerbaTit = lsslcrVerbaTit & CStr(CShort(Mid(lsDscrFormula, 3, 4)))
                                Else
                                    lsslcrVerbaTit = lsslcrVerbaTit & "," & CStr(CShort(Mid(lsDscrFormula, 3, 4)))
                                End If
                            End If
                            ' Skips the six characters of the reference just read. When no VM is
                            ' found, the loop has already exited.
                            lsDscrFormula = Mid(lsDscrFormula, 7)
                        Loop
                    End If

                End If
            End If


            ' Same extraction as above, applied to the dependent fee code.
            lsslcrVerbaDep = ""
            rstmp = "Select * from VERBA "
            rstmp = rstmp & " WHERE cdVerba = " & CStr(cdVerbaDependente)
            If Not supCreateRecordset(rstmp, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) Then GoTo trata_erro

            If Not glbSnapShot.EOF Then
                If glbSnapShot("tpVerba").Value = "F" Then
                    rstmp = "SELECT * from Formula WHERE " & " cdFormula = " & glbSnapShot("cdFormula").Value

                    If Not supCreateRecordset(rstmp, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) Then GoTo trata_erro

                    If Not glbSnapShot.EOF Then
                        lsDscrFormula = glbSnapShot("dsComposicaoFormula").Value


                        Do While VB6Methods.Len6(lsDscrFormula) > 5
                            i = InStr(1, lsDscrFormula, "VM")

                            If i <= 0 Then
                                Exit Do
                            Else
                                lsDscrFormula = Mid(lsDscrFormula, i)
                                If Trim(lsslcrVerbaDep) = "" Then
                                    lsslcrVerbaDep = lsslcrVerbaDep & CStr(CShort(Mid(lsDscrFormula, 3, 4)))
                                Else
                                    lsslcrVerbaDep = lsslcrVerbaDep & "," & CStr(CShort(Mid(lsDscrFormula, 3, 4)))
                                End If
                            End If
                            lsDscrFormula = Mid(lsDscrFormula, 7)
                        Loop

                    End If

                End If
            End If

            ' With a variable fee, the plan comes from the first OperadoraPlanoMes row for this
            ' operator at the date built from '01/12/' and Y-1. If there is no row, liPlano keeps
            ' its value from the previous operator.
            If TemParteVariavel Then
                rstmp = "Select top 1 * from OperadoraPlanoMes OP "
                rstmp = rstmp & " WHERE OP.cdOperadora = " & CStr(Val(cdOperadora))
                rstmp = rstmp & " and OP.dtMesAno = #" & VB6Methods.Format6(VB6Methods.CDate6("01/12/" & CStr(LocExercicio_1)), "MM/DD/YYYY") & "#"

                If Not supCreateRecordset(rstmp, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) Then GoTo trata_erro

                If Not glbSnapShot.EOF Then
                    liPlano = glbSnapShot("cdPlano").Value
                End If

                glbSnapShot.Close()
            Else
                ' Without a variable fee every beneficiary of this operator is placed in plan 1.
                liPlano = 1
            End If


            ' Every row queued by this call gets inInscricao 1 and inSOS 0.
            liInscricao = 1
            liSos = 0


            'faz dois loops para trabalhar com colunas variáveis
            'loop que traz os titulares
            rstmp = "Select Funcionario.cdPessoa, Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.dtAdmissao "
            ' Holders are employee contracts with payroll entries in Y-1 for either the holder or
            ' the dependent codes.
            rstmp = rstmp & " from Funcionario"
            rstmp = rstmp & " INNER JOIN FichaFinanceira ON (Funcionario.cdMatricula = FichaFinanceira.cdMatricula and Funcionario.sqContrato = FichaFinanceira.sqcontrato )"
            ' Keeps employees still active or dismissed on or after 1 January of Y-1.
            rstmp = rstmp & " where (Funcionario.dtRescisao is null Or Funcionario.dtRescisao >=  #01/01/" & CStr(LocExercicio_1) & "# )"

            ' An Integer left at Nothing is 0, so the person filter is added only for a real
            ' person code.
            If Val(parcdPessoa) <> 0 Then
                rstmp = rstmp & " and  Funcionario.cdPessoa =" & parcdPessoa
            End If

            ' Opens the parenthesis closed by the dependent condition below, keeping the OR inside
            ' the AND. Example: holder list '12,34' with dependent code 50 gives 'and (cdVerba in
            ' (12,34) or cdVerba = 50)'.
            If Trim(lsslcrVerbaTit) = "" Then
                rstmp = rstmp & " and (FichaFinanceira.cdVerba = " & cdVerbaTitular
            Else
                rstmp = rstmp & " and (FichaFinanceira.cdVerba in (" & lsslcrVerbaTit & ")"
            End If

            If Trim(lsslcrVerbaDep) = "" Then
                rstmp = rstmp & " or FichaFinanceira.cdVerba = " & cdVerbaDependente & ")"
            Else
                rstmp = rstmp & " or FichaFinanceira.cdVerba in (" & lsslcrVerbaDep & "))"
            End If

            ' Restricts payroll entries to competence dates in Y-1.
            rstmp = rstmp & " and YEAR(FichaFinanceira.dtCompetencia) =  " & CStr(LocExercicio_1)
            ' Grouping leaves one row per person, registration and contract, however many payroll
            ' entries match.
            rstmp = rstmp & " GROUP BY Funcionario.cdPessoa, Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.dtAdmissao "
            rstmp = rstmp & " ORDER by Funcionario.cdPessoa , Funcionario.cdMatricula , Funcionario.sqContrato "

            If Not supCreateRecordset(rstmp, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , , ssSQL) Then GoTo trata_erro

            ' An operator with no matching holders is skipped without queuing anything.
            If ssSQL.EOF Then
                GoTo proximoPlano
            End If

            Do While Not ssSQL.EOF
                InstanciaProgressoAtualiza("Gerando Operadoras de Convênio", "Gerando Operadora " & rsOpePlano.AbsolutePosition + 1 & " de " & CStr(rsOpePlano.RecordCount), "Gerando Beneficiário " & ssSQL.AbsolutePosition + 1 & " de " & CStr(ssSQL.RecordCount + 1))
                ' Reset per holder so no earlier age reaches the band lookup.
                npidade = 0

                'Se já for dependente do plano, não faz nada.
                rstmp = "Select * from PlanoBeneficiarioDep"
                ' nrDependente 0 marks the holder's own row. This check sees only rows stored
                ' before this call, since queued statements run at the end.
                rstmp = rstmp + " WHERE cdMatricula = " & ssSQL("cdMatricula").Value
                rstmp = rstmp + " and sqcontrato = " & ssSQL("Sqcontrato").Value
                rstmp = rstmp & " and nrDependente = 0"
                rstmp = rstmp & " and cdOperadora = " & CStr(Val(cdOperadora))
                If Not supCreateRecordset(rstmp, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) Then GoTo trata_erro

                ' An existing holder row is left unchanged, but its dependents are still processed
                ' below.
                If glbSnapShot.RecordCount = 0 Then

                    lrSQL = lrSQL & "INSERT INTO PlanoBeneficiarioDep ("
                    lrSQL = lrSQL & " cdMatricula,"
                    lrSQL = lrSQL & " sqContrato, "
                    lrSQL = lrSQL & " cdPessoa, "
                    lrSQL = lrSQL & " cdOperadora,"
                    lrSQL = lrSQL & " cdPessoaDep, "
                    lrSQL = lrSQL & " nrDependente,"
                    lrSQL = lrSQL & " cdGrauParentesco,"
                    lrSQL = lrSQL & " cdPlano,"
                    lrSQL = lrSQL & " inSOS,"
                    lrSQL = lrSQL & " inInscricao,"
                    lrSQL = lrSQL & " dtInclusao,"
                    lrSQL = lrSQL & " nrFaixaEtariaDe)"
                    lrSQL = lrSQL & " Values ("
                    lrSQL = lrSQL & ssSQL("cdMatricula").Value & ","
                    lrSQL = lrSQL & ssSQL("Sqcontrato").Value & ","
                    lrSQL = lrSQL & ssSQL("cdPessoa").Value & ","
                    lrSQL = lrSQL & CStr(Val(cdOperadora)) & ","
                    ' cdPessoaDep, nrDependente and cdGrauParentesco are all 0 for the holder's
                    ' own row.
                    lrSQL = lrSQL & "0,"
                    lrSQL = lrSQL & "0 ,"
                    lrSQL = lrSQL & "0 ,"
                    lrSQL = lrSQL & CStr(Val(liPlano)) & ","
                    lrSQL = lrSQL & CStr(Val(liSos)) & ","
                    lrSQL = lrSQL & CStr(Val(liInscricao)) & ","
                    ' The admission date becomes the inclusion date, quoted as MM/DD/YYYY text.
                    lrSQL = lrSQL & "'" & VB6Methods.Format6(ssSQL("dtAdmissao").Value, "MM/DD/YYYY") & "',"

                    ' In each branch below, the last value, nrFaixaEtariaDe, closes the VALUES
                    ' list.
                    If TemParteVariavel Then
                        'Na 1a matrícula, define a faixa etária
                        npidade = VB6VariantMethods.DateDiff6("YYYY", BuscaDescricao("PESSOA", ssSQL("cdPessoa").Value, "cdPessoa", "DtNascimento"), Today)

                        ' Age comes from DateDiff in years against today, which counts
                        ' calendar-year boundaries: someone born in December counts as 1 the
                        ' following January. The band is the row whose inclusive range holds that
                        ' age. For example, age 34 with bands 29–33 and 34–38 writes 34.
                        rstmp = "SELECT coalesce(OPeplan.nrFaixaEtariaDe, 0) as nrFaixaEtariaDe "
                        rstmp = rstmp & " FROM  OperadoraPlanoFaixas OpePlan"
                        rstmp = rstmp & " WHERE " & CStr(npidade) & " BETWEEN OPeplan.nrfaixaetariade AND OPeplan.nrFaixaEtariaAte"
                        rstmp = rstmp & " AND OpePlan.cdOperadora = " & CStr(Val(cdOperadora))
                        rstmp = rstmp & " AND OpePlan.cdPlano = " & CStr(Val(liPlano))
                        rstmp = rstmp & " AND  OpePlan.dtMesAno = #" & VB6Methods.Format6(VB6Methods.CDate6("01/12/" & CStr(LocExercicio_1)), "MM/DD/YYYY") & "#"

                        If Not supCreateRecordset(rstmp, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) Then Exit Function
                        If Not glbSnapShot.EOF Then
                            lrSQL = lrSQL & glbSnapShot("nrFaixaEtariaDe").Value & ")"
                        Else
                            ' When no range matches, the highest band start for this plan is used,
                            ' looked up at the glbDtRef date rather than the date used just above.
                            ' With no band rows at all, 0 is written.
                            rstmp = "SELECT coalesce(MAX (OPeplan.nrFaixaEtariaDe), 0) as nrFaixaEtariaDe "
                            rstmp = rstmp & " FROM  OperadoraPlanoFaixas OpePlan"
                            rstmp = rstmp & " WHERE "
                            rstmp = rstmp & " OpePlan.cdOperadora = " & CStr(Val(cdOperadora))
                            rstmp = rstmp & " AND OpePlan.cdPlano = " & CStr(Val(liPlano))
                            rstmp = rstmp & " AND  OpePlan.dtMesAno = #" & VB6Methods.Format6(glbDtRef, "MM/DD/YYYY") & "#"

                            If Not supCreateRecordset(rstmp, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) Then Exit Function
                            If Not glbSnapShot.EOF Then
                                lrSQL = lrSQL & glbSnapShot("nrFaixaEtariaDe").Value & ")"
                            Else
                                lrSQL = lrSQL & "0)"
                            End If
                        End If
                        glbSnapShot.Close()
                    Else
                        ' Without a variable fee the band is written as 1.
                        lrSQL = lrSQL & "1)"
                    End If


                End If

                ' In full mode the holder's dependents are queued. In holder-only mode the Else
                ' branch instead queues deletion of this contract's dependent rows for the
                ' operator.
                If Not parinSoTitular Then


                    'Procura os dependentes que são pelo menos elegíveis
                    rstmp = "Select dependente.cdpessoa, dependente.cdDependente, dependente.cdpessoadependente , dependente.cdgraudependencia, dependente.dtInicioRelacao"
                    rstmp = rstmp & " From dependente"
                    rstmp = rstmp & " left join dependenteverba on (dependenteverba.cdpessoa = dependente.cdpessoa"
                    rstmp = rstmp & " and dependenteverba.cdDependente = dependente.cdDependente )"
                    rstmp = rstmp & " Where dependente.cdPessoa = " & ssSQL("cdPessoa").Value
                    ' Only the listed relationship codes qualify. The dependent must also be tied
                    ' to this registration and contract through the verba below, and the
                    ' relationship must have no end date.
                    rstmp = rstmp & " and dependente.cdgraudependencia in (11, 21, 22, 41)"
                    rstmp = rstmp & " and dependenteVerba.cdVerba = 1158" ' V1158MP        DEPENDENTES DO PLANO MÉDICO
                    rstmp = rstmp & " and dependenteVerba.cdMatricula = " & ssSQL("cdMatricula").Value
                    rstmp = rstmp & " and dependenteVerba.sqContrato = " & ssSQL("Sqcontrato").Value

                    rstmp = rstmp & " and dependente.DtFimRelacao IS NULL "

                    rstmp = rstmp & " group by  dependente.cdpessoa, dependente.cdDependente, dependente.cdpessoadependente , dependente.cdgraudependencia, dependente.dtInicioRelacao"
                    rstmp = rstmp & " order by dependente.cdpessoa, dependente.cddependente"

                    ' ssSQL1 is opened per holder and closed after its loop, while ssSQL stays on
                    ' the current holder.
                    If Not supCreateRecordset(rstmp, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , , ssSQL1) Then GoTo trata_erro


                    Do While Not ssSQL1.EOF
                        'Verifica se já não é dependente do plano
                        rstmp = "Select * from PlanoBeneficiarioDep"
                        rstmp = rstmp + " WHERE cdMatricula = " & ssSQL("cdMatricula").Value
                        rstmp = rstmp + " and sqcontrato = " & ssSQL("Sqcontrato").Value
                        ' A dependent already stored under the same dependent number for this
                        ' contract and operator is skipped.
                        rstmp = rstmp + " and nrDependente = " & ssSQL1("CdDependente").Value
                        rstmp = rstmp & " and cdOperadora = " & CStr(Val(cdOperadora))
                        If Not supCreateRecordset(rstmp, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) Then GoTo trata_erro

                        If glbSnapShot.RecordCount = 0 Then
                            ' Before the first dependent's statement, a separator is added when
                            ' the batch already holds text, such as the holder INSERT just queued.
                            If ssSQL1.AbsolutePosition = 0 Then
                                If Trim(lrSQL) <> "" And Right(lrSQL, 1) <> ";" Then
                                    lrSQL = lrSQL & ";"
                                End If
                            End If


                            lrSQL = lrSQL & "INSERT INTO PlanoBeneficiarioDep ("
                            lrSQL = lrSQL & " cdMatricula,"
                            lrSQL = lrSQL & " sqContrato, "
                            lrSQL = lrSQL & " cdPessoa, "
                            lrSQL = lrSQL & " cdOperadora,"
                            lrSQL = lrSQL & " cdPessoaDep, "
                            lrSQL = lrSQL & " nrDependente,"
                            lrSQL = lrSQL & " cdGrauParentesco,"
                            lrSQL = lrSQL & " cdPlano,"
                            lrSQL = lrSQL & " inSOS,"
                            lrSQL = lrSQL & " inInscricao,"
                            lrSQL = lrSQL & " dtInclusao,"
                            lrSQL = lrSQL & " nrFaixaEtariaDe)"
                            lrSQL = lrSQL & " Values ("
                            lrSQL = lrSQL & ssSQL("cdMatricula").Value & ","
                            lrSQL = lrSQL & ssSQL("Sqcontrato").Value & ","
                            lrSQL = lrSQL & ssSQL("cdPessoa").Value & ","
                            lrSQL = lrSQL & CStr(Val(cdOperadora)) & ","
                            ' The dependent's person code, dependent number and relationship code
                            ' replace the zeros used in the holder row.
                            lrSQL = lrSQL & ssSQL1("CdPessoaDependente").Value & ","
                            lrSQL = lrSQL & ssSQL1("CdDependente").Value & " ,"
                            lrSQL = lrSQL & ssSQL1("cdGrauDependencia").Value & ","
                            ' With a variable fee, parcdPlanoDependente is used only when
                            ' OperadoraPlano has a description for that plan under this operator;
                            ' otherwise the holder's plan applies. Without one, plan 1 is written,
                            ' as for the holder.
                            If TemParteVariavel Then
                                'se o dependente tem plano diferente do titular
                                If BuscaDescricao_2("OperadoraPlano", CStr(Val(cdOperadora)), "cdOperadora", CStr(Val(parcdPlanoDependente)), "cdPlano", "dsplano") <> "" Then
                                    lrSQL = lrSQL & CStr(Val(parcdPlanoDependente)) & ","
                                Else
                                    lrSQL = lrSQL & CStr(Val(liPlano)) & ","
                                End If
                            Else
                                lrSQL = lrSQL & " 1 ,"
                            End If


                            lrSQL = lrSQL & CStr(Val(liSos)) & ","
                            lrSQL = lrSQL & CStr(Val(liInscricao)) & ","
                            ' The inclusion date is the start of the relationship, or 1 December
                            ' of Y-2 when that is null.
                            If Not IsNull(ssSQL1("dtInicioRelacao").Value) Then
                                lrSQL = lrSQL & "'" & VB6Methods.Format6(ssSQL1("dtInicioRelacao").Value, "MM/DD/YYYY") & "',"
                            Else
                                lrSQL = lrSQL & "'12/01/" & CStr(LocExercicio_2) & "',"
                            End If

                            If TemParteVariavel Then

                                ' A blank or non-date birth date gives age 0. That age then
                                ' selects the band containing 0, or falls back to the highest
                                ' band.
                                lsDtNascimento = BuscaDescricao("PESSOA", ssSQL1("CdPessoaDependente").Value, "cdPessoa", "DtNascimento")
                                If Trim(lsDtNascimento) <> "" Then
                                    If VB6Methods.IsDate6(VB6Methods.CDate6(lsDtNascimento)) Then
                                        npidade = VB6VariantMethods.DateDiff6("YYYY", VB6Methods.CDate6(lsDtNascimento), Today)
                                    Else
                                        npidade = 0
                                    End If
                                Else
                                    npidade = 0
                                End If

                                rstmp = "SELECT coalesce(OPeplan.nrFaixaEtariaDe, 0) as nrFaixaEtariaDe "
                                rstmp = rstmp & " FROM  OperadoraPlanoFaixas OpePlan"
                                rstmp = rstmp & " WHERE " & CStr(npidade) & " BETWEEN OPeplan.nrfaixaetariade AND OPeplan.nrFaixaEtariaAte"
                                rstmp = rstmp & " AND OpePlan.cdOperadora = " & CStr(Val(cdOperadora))
                                rstmp = rstmp & " AND OpePlan.cdPlano = " & CStr(Val(liPlano))
                                ' Unlike the holder's first band lookup, the dependent's band is
                                ' searched at the glbDtRef date.
                                rstmp = rstmp & " AND  OpePlan.dtMesAno = #" & VB6Methods.Format6(glbDtRef, "MM/DD/YYYY") & "#"

                                If Not supCreateRecordset(rstmp, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) Then Exit Function
                                If Not glbSnapShot.EOF Then
                                    lrSQL = lrSQL & glbSnapShot("nrFaixaEtariaDe").Value & ")"

                                Else
                                    rstmp = "SELECT coalesce(MAX (OPeplan.nrFaixaEtariaDe), 0) as nrFaixaEtariaDe "
                                    rstmp = rstmp & " FROM  OperadoraPlanoFaixas OpePlan"
                                    rstmp = rstmp & " WHERE "
                                    rstmp = rstmp & " OpePlan.cdOperadora = " & CStr(Val(cdOperadora))
                                    rstmp = rstmp & " AND OpePlan.cdPlano = " & CStr(Val(liPlano))
                                    rstmp = rstmp & " AND  OpePlan.dtMesAno = #" & VB6Methods.Format6(glbDtRef, "MM/DD/YYYY") & "#"

                                    If Not supCreateRecordset(rstmp, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) Then Exit Function
                                    If Not glbSnapShot.EOF Then
                                        lrSQL = lrSQL & glbSnapShot("nrFaixaEtariaDe").Value & ")"
                                    Else
                                        lrSQL = lrSQL & "0)"
                                    End If
                                End If
                                glbSnapShot.Close()
                            Else
                                lrSQL = lrSQL & "1)"
                            End If
                        End If

                        ' After advancing, a separator is appended when another dependent remains.
                        ssSQL1.MoveNext()
                        If Not ssSQL1.EOF Then lrSQL = lrSQL & ";"
                    Loop
                    ssSQL1.Close()
                Else
                    ' Separates the DELETE from anything already queued, such as this holder's
                    ' INSERT.
                    If Trim(lrSQL) <> "" And Right(lrSQL, 1) <> ";" Then
                        lrSQL = lrSQL & ";"
                    End If
                    ' Removes every dependent row of this contract and operator, those with
                    ' nrDependente other than 0, and keeps the holder row.
                    rstmp = "DELETE FROM PlanoBeneficiarioDep "
                    rstmp = rstmp & "WHERE cdMatricula = " & ssSQL("cdMatricula").Value
                    rstmp = rstmp & "  and sqContrato = " & ssSQL("Sqcontrato").Value
                    rstmp = rstmp & "  and cdOperadora = " & CStr(Val(cdOperadora))
                    rstmp = rstmp & "  and nrDependente <> 0"

                    lrSQL = lrSQL & rstmp
                End If

                ' Separator between holders; none follows the last holder of an operator.
                ssSQL.MoveNext()
                If Not ssSQL.EOF Then
                    lrSQL = lrSQL & ";"
                End If
            Loop

' Reached directly when an operator has no holders, and after its last holder otherwise.
proximoPlano:

            rsOpePlano.MoveNext()
        Loop


        ' With nothing queued there is nothing to execute; the function still commits and returns
        ' True.
        If Trim(lrSQL) = "" Then GoTo Fim


        ' The whole accumulated batch of INSERT and DELETE statements is sent in a single call.
        If Not supCreateRecordset(lrSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4) Then GoTo trata_erro

Fim:
        ' ssSQL is the recordset from the last holder query that ran.
        ssSQL.Close()


        funCargaInicialBeneficiariosPlanoSaude = True

        InstanciaProgressoDestroi()
        ' The commit follows setting the return value and closing the progress window.
        supCommitTrans()
        Exit Function

trata_erro:

        funCargaInicialBeneficiariosPlanoSaude = False
        InstanciaProgressoDestroi()
        ' Returns False after closing the progress window and rolling back the transaction begun
        ' at the start.
        supRollback()
    End Function


End Module
