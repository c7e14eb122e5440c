' Cross-checks one employee contract's health-plan amounts for a month, comparing payroll entries
' in fichafinanceira against the plan beneficiary totals in FichaFinanceiraPlanoSaudeBenef, and
' prints any differences to an already open output file. The payroll rows are selected by verba
' codes. Their monthly values are then either summed per part (company, employee, enrollment) or
' taken from the caller. Those totals are compared with the plan sums for the earliest competence
' date found. The function reads and overwrites the shared glbSQL and raises the module flag
' glfAchouInconsistencias.
Imports SULibrary
Imports VBLibrary

Partial Public Module modFOLHA

    ''' <summary>
    ''' Returns True only when matching payroll rows exist and the comparison runs to the end. It
    ''' returns False when no rows match, a recordset cannot be opened, or a runtime error occurs.
    ''' parFile must be an open file number. A nonblank verba list string takes the place of the
    ''' single code for the same part.
    ''' </summary>
    Function funConsisteFichaFinanceiraPlanoSaude_FichaFinanceira_FOLHA(ByVal parcdMatricula As Integer,
                                     ByVal parsqContrato As Short,
                                     ByVal parcdOperadora As Short,
                                     ByVal pardtMes As Short,
                                     Optional ByVal parcdVerbaBaseEmpresa As Short = 0,
                                     Optional ByVal parcdVerbaBaseFuncionario As Short = 0,
                                     Optional ByVal parcdVerbaDifBaseFuncionario As Short = 0,
                                     Optional ByVal parcdVerbaBaseFaixaPart As Short = 0,
                                     Optional ByVal parcdVerbaInscricaoFuncionario As Short = 0,
                                     Optional ByVal parBuscaValoresFichaFinanceira As Boolean = False,
                                     Optional ByVal parvlEmpresa As Decimal = 0,
                                     Optional ByVal parvlFuncionario As Decimal = 0,
                                     Optional ByVal parvlInscricao As Decimal = 0,
                                     Optional parFile As Short = 0,
                                     Optional parAchouInconsistencia As Boolean = False,
                                     Optional parStringVerbas As String = "",
                                     Optional parStringVerbasEmpresa As String = "",
                                     Optional parStringVerbasDifFunc As String = "",
                                     Optional parTestaRescisao As Boolean = False) As Boolean

    '12/10/2019 funConsisteFichaFinanceiraPlanoSaude_FichaFinanceira - modFOLHA

        'Baseada em funConsisteFichaFinanceiraPlanoSaude - modFolhaLib

        Dim rstPlanoBeneficiarioDep As DAORecordset
        Dim rstFichaFinanceira As DAORecordset
        Dim rstFichaFinanceiraPlanoSaudeBenef As DAORecordset
        Dim locvlEmpresa As Decimal, locVlFuncionario As Decimal
        Dim locvlInscricao As Decimal
        Dim locAchouInconsistencia As Boolean
        Dim locFile As Short
        Dim regimeIR As String
        Dim locStringVerbas As String = ""
        Dim locStringVerbasEmpresa As String = ""
        Dim locStringVerbasDifFunc As String = ""

        ' Any runtime error jumps to the label at the end, which exits with whatever return value
        ' was last assigned.
        On Error GoTo L_funConsisteFichaFinanceiraPlanoSaude_Err

        ' False is the default, so every early Exit Function reports failure.
        funConsisteFichaFinanceiraPlanoSaude_FichaFinanceira_FOLHA = False
        ' The caller's flag decides whether the report header at 176 still needs printing. The
        ' flag is copied into a local, so the change made here stays inside this call.
        locAchouInconsistencia = parAchouInconsistencia
        locStringVerbas = parStringVerbas
        locStringVerbasDifFunc = parStringVerbasDifFunc
        locStringVerbasEmpresa = parStringVerbasEmpresa
        locFile = parFile

        ' Builds the IN list in the order company, employee, employee difference. Example: a blank
        ' company list with code 301, employee list "310, 311" and a blank difference list with
        ' code 0 gives "in (301   , 310, 311   , 0".
        glbSQL = "Select * from fichafinanceira "
        glbSQL = glbSQL & "   WHERE FichaFinanceira.cdVerba in ("
        If Trim(locStringVerbasEmpresa) = "" Then
            glbSQL = glbSQL & CStr(parcdVerbaBaseEmpresa)
        Else
            glbSQL = glbSQL & locStringVerbasEmpresa
        End If
        If Trim(locStringVerbas) = "" Then
            glbSQL = glbSQL & "   , " & CStr(parcdVerbaBaseFuncionario)
        Else
            glbSQL = glbSQL & "   , " & locStringVerbas
        End If
        If Trim(locStringVerbasDifFunc) = "" Then
            glbSQL = glbSQL & "   , " & CStr(parcdVerbaDifBaseFuncionario)
        Else
            glbSQL = glbSQL & "   , " & locStringVerbasDifFunc
        End If
        ' The band and enrollment codes are appended only when nonzero, unlike the three parts
        ' above, which are always added.
        If Val(parcdVerbaBaseFaixaPart) <> 0 Then glbSQL = glbSQL & "   , " & CStr(parcdVerbaBaseFaixaPart)
        If Val(parcdVerbaInscricaoFuncionario) <> 0 Then glbSQL = glbSQL & "   , " & CStr(parcdVerbaInscricaoFuncionario)

        glbSQL = glbSQL & "   )"
        regimeIR = modComum.BuscaDescricao("Empresa", CStr(glbCdEmpresa), "cdEmpresa", "tpRegimeIR", "")
        If regimeIR = "M" Then
            glbSQL = glbSQL & " AND (Year(FichaFinanceira.dtCompetencia) = 2010 and Month(FichaFinanceira.dtCompetencia) = " & pardtMes
        Else
            If regimeIR = "C" Then
                glbSQL = glbSQL & " AND (Year(FichaFinanceira.dtPagamento) = 2010 and Month(FichaFinanceira.dtPagamento) =  " & pardtMes
            End If
        End If
        glbSQL = glbSQL & "    )"
        ' Ordinary runs keep tpCalculo 9, 5, 6 and 7. Under regime "C" they keep only rows whose
        ' competence month differs from the payment month. With parTestaRescisao, only tpCalculo 1
        ' or 2 is kept.
        If parTestaRescisao = False Then
            glbSQL = glbSQL & " and (FichaFinanceira.tpCalculo in (9 , 5,6 ,7 ))"
            If regimeIR = "C" Then
                glbSQL = glbSQL & " and ( MONTH(FichaFinanceira.dtCompetencia) <>  MONTH(fichafinanceira.dtPagamento) )"
            End If
        Else
            glbSQL = glbSQL & "   and (FichaFinanceira.tpCalculo = 1 or  FichaFinanceira.tpCalculo = 2 )"
        End If
        ' Rows are sorted by dtCompetencia, so the first row holds the earliest competence date,
        ' and 169 relies on that order.
        glbSQL = glbSQL & "   and FichaFinanceira.sqHabilitacao > 0 "
        glbSQL = glbSQL & "   and FichaFinanceira.cdMatricula = " & CStr(parcdMatricula)
        glbSQL = glbSQL & "   and FichaFinanceira.sqContrato = " & CStr(parsqContrato)
        glbSQL = glbSQL & "   ORDER BY FichaFinanceira.dtCompetencia "

        ' If the snapshot cannot be opened, the function leaves with False.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapshot, glbPlataforma, rstFichaFinanceira) Then Exit Function

        If Not rstFichaFinanceira.EOF Then

            ' 11/11/2008
            If parBuscaValoresFichaFinanceira Then

                If Not rstFichaFinanceira.EOF Then
                    locSQL = "Select * from PlanoBeneficiarioDep "
                    locSQL = locSQL & " where cdMatricula = " & parcdMatricula
                    locSQL = locSQL & " and sqContrato = " & parsqContrato
                    ' The dependents recordset only serves as an existence test; none of its
                    ' fields are read.
                    locSQL = locSQL & " ORDER BY nrDependente DESC "

                    If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapshot, glbPlataforma, rstPlanoBeneficiarioDep) Then Exit Function

                    If Not rstPlanoBeneficiarioDep.EOF Then

                        locvlEmpresa = 0
                        locVlFuncionario = 0
                        locvlInscricao = 0

                        rstFichaFinanceira.MoveFirst()

                        While Not rstFichaFinanceira.EOF

                            ' 12/01/2010
                            Select Case rstFichaFinanceira("cdVerba").Value

                                Case parcdVerbaBaseEmpresa
                                    locvlEmpresa = locvlEmpresa + rstFichaFinanceira("vlMensal").Value

                                Case parcdVerbaBaseFuncionario, parcdVerbaDifBaseFuncionario

                                    locVlFuncionario = locVlFuncionario + rstFichaFinanceira("vlMensal").Value

                                Case parcdVerbaInscricaoFuncionario

                                    locvlInscricao = locvlInscricao + rstFichaFinanceira("vlMensal").Value

                            End Select
                            ' Independently of the Select Case, a row whose code appears as text
                            ' inside a list string adds its value to that list's total. Example:
                            ' code 310 found in "310, 311" adds vlMensal to the employee total.
                            If InStr(1, locStringVerbas, rstFichaFinanceira("cdVerba").Value) > 0 Then
                                locVlFuncionario = locVlFuncionario + rstFichaFinanceira("vlMensal").Value
                            End If

                            If InStr(1, locStringVerbasDifFunc, rstFichaFinanceira("cdVerba").Value) > 0 Then
                                locVlFuncionario = locVlFuncionario + rstFichaFinanceira("vlMensal").Value
                            End If

                            If InStr(1, locStringVerbasEmpresa, rstFichaFinanceira("cdVerba").Value) > 0 Then
                                locvlEmpresa = locvlEmpresa + rstFichaFinanceira("vlMensal").Value
                            End If

                            rstFichaFinanceira.MoveNext()

                        End While

                    End If

                End If

            Else
                ' Without parBuscaValoresFichaFinanceira, the caller's totals are compared as
                ' given.
                locvlEmpresa = parvlEmpresa
                locVlFuncionario = parvlFuncionario
                locvlInscricao = parvlInscricao
            End If

            ' The summing loop leaves the cursor at EOF, so this returns to the earliest row,
            ' whose competence date keys the plan lookup.
            rstFichaFinanceira.MoveFirst()

            ' 10/03/2003
            glbSQL = "SELECT COALESCE (sum(vlEmpresa), 0) as vlEmpresa, COALESCE(sum(vlFuncionario), 0) as vlFuncionario, COALESCE( sum(vlInscricao), 0) as vlInscricao "
            ' The plan values are summed for the same contract and operator at that competence
            ' date, passed as a #MM/DD/YYYY# literal. An aggregate without GROUP BY yields one
            ' row, and COALESCE turns missing sums into zeros.
            glbSQL = glbSQL & " FROM FichaFinanceiraPlanoSaudeBenef "
            glbSQL = glbSQL & " WHERE cdMatricula = " & CStr(parcdMatricula)
            glbSQL = glbSQL & " and sqContrato = " & CStr(parsqContrato)
            glbSQL = glbSQL & " AND cdOperadora = " & CStr(parcdOperadora)
            glbSQL = glbSQL & " AND dtMesAno  = #" & VB6Methods.Format6(rstFichaFinanceira("DtCompetencia").Value, "MM/DD/YYYY", 0, 0) & "#"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapshot, glbPlataforma, rstFichaFinanceiraPlanoSaudeBenef) Then Exit Function

            If Not rstFichaFinanceiraPlanoSaudeBenef.EOF Then

                ' The header is printed once, and the flag is set here even when no difference
                ' turns up below.
                If Not locAchouInconsistencia Then
                    VB6FileMethods.FilePrintLine6(locFile, "Lista de inconsistências das fichas financeiras do plano de saúde")
                    VB6FileMethods.FilePrintLine6(locFile, "")
                    locAchouInconsistencia = True
                End If

                ' Verifica se a empresa, o funcionário ou a inscrição são diferentes

                If rstFichaFinanceiraPlanoSaudeBenef("vlEmpresa").Value <> locvlEmpresa Or rstFichaFinanceiraPlanoSaudeBenef("vlInscricao").Value <> locvlInscricao Or
                    rstFichaFinanceiraPlanoSaudeBenef("vlFuncionario").Value <> locVlFuncionario Then

                    ' Any differing total prints a block with the matricula/contract and the
                    ' employee name (Funcionario leads to pessoa). It then prints the operator
                    ' description and the competence as MM/YYYY.
                    VB6FileMethods.FilePrintLine6(locFile, "")
                    VB6FileMethods.FilePrintLine6(locFile, "Funcionário - " & CStr(parcdMatricula) & " / " & CStr(parsqContrato) & " - " & BuscaDescricao("pessoa",
                          BuscaDescricao_2("Funcionario", CStr(parcdMatricula), "cdMatricula", CStr(parsqContrato), "sqContrato",
                                           "cdPessoa"), "cdPessoa", "nmFuncionario", ""))
                    VB6FileMethods.FilePrintLine6(locFile, "Operadora - " & CStr(parcdOperadora) & " - " & BuscaDescricao("OperadoraConvenio", CStr(parcdOperadora), "cdOperadora", "dsOperadora", ""))
                    VB6FileMethods.FilePrintLine6(locFile, "Mês/Ano - " & VB6Methods.Format6(Month(rstFichaFinanceira("DtCompetencia").Value), "00", 0, 0) & "/" & Year(rstFichaFinanceira("DtCompetencia").Value))

                    ' Each differing part gets its own line showing the payroll value and the plan
                    ' value, both formatted to two decimals.
                    If rstFichaFinanceiraPlanoSaudeBenef("vlEmpresa").Value <> locvlEmpresa Then
                        VB6FileMethods.FilePrintLine6(locFile,
                          "Valores da parte da empresa diferentes: " &
                          "Valor Ficha Financeira = " & VB6Methods.Format6(locvlEmpresa, "######0.00", 0, 0) &
                          " - Valor Ficha Financeira Plano de Saúde = " & VB6Methods.Format6(rstFichaFinanceiraPlanoSaudeBenef("vlEmpresa").Value, "######0.00", 0, 0))
                    End If

                    If rstFichaFinanceiraPlanoSaudeBenef("vlFuncionario").Value <> locVlFuncionario Then
                        VB6FileMethods.FilePrintLine6(locFile,
                          "Valores da parte do funcionário diferentes: " &
                          "Valor Ficha Financeira = " & VB6Methods.Format6(locVlFuncionario, "######0.00", 0, 0) &
                          " - Valor Ficha Financeira Plano de Saúde = " & VB6Methods.Format6(rstFichaFinanceiraPlanoSaudeBenef("vlFuncionario").Value, "######0.00", 0, 0))
                    End If

                    If rstFichaFinanceiraPlanoSaudeBenef("vlInscricao").Value <> locvlInscricao Then
                        VB6FileMethods.FilePrintLine6(locFile,
                          "Valores de inscrição diferentes: " &
                          "Valor Ficha Financeira = " & VB6Methods.Format6(locvlInscricao, "######0.00", 0, 0) &
                          " - Valor Ficha Financeira Plano de Saúde = " & VB6Methods.Format6(rstFichaFinanceiraPlanoSaudeBenef("vlInscricao").Value, "######0.00", 0, 0))
                    End If
                End If

            End If

            ' Only the plan recordset is closed here.
            rstFichaFinanceiraPlanoSaudeBenef.Close()

            ' Success and the global flag are set whenever payroll rows were found, whether or not
            ' any difference was printed.
            funConsisteFichaFinanceiraPlanoSaude_FichaFinanceira_FOLHA = True
            glfAchouInconsistencias = True

        End If

        ' This exit keeps normal flow from falling into the error label.
        Exit Function

' The handler does nothing, so an error ends the function silently with its current return value.
L_funConsisteFichaFinanceiraPlanoSaude_Err:

    End Function

End Module
