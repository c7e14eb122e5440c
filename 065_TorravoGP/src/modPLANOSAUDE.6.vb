' Compares the health plan amounts in the payroll financial ledger with the totals stored for the
' plan's beneficiaries, for one employee contract, health plan operator and month, and writes any
' mismatch to an open text file. The verb codes to read come from the plan's own monthly record,
' and the codes passed in are used when that record gives none. The company's tax regime decides
' whether months are matched by competence date or by payment date. Queries run through
' supCreateRecordset, which fills the shared glbSnapShot or a recordset passed to it, and the SQL
' is built in the shared glbSQL. The caller supplies the file number and passes the
' found-inconsistency flag from call to call, so the report header is written only once.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Reflection
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports Torravo
Imports GP.Dominio
Imports GP.DAO
Imports GP.Dominio.cdp.Dominio
Imports GP.Dominio.cep.Dominio
Imports SUControls
Imports SULibrary.sis.Dominio

Partial Public Module modPLANOSAUDE

    '----------------------------------------------------------------------------------------

    '----------------------------------------------------------------------------------------
    ' Chamada : CONSISTE HISTÓRICO DA FICHA FINANCEIRA
    ' Objetivo: LOGICA COMUM DE UTILIDADE NO PROCESSAMENTO DE CÁLCULOS
    '----------------------------------------------------------------------------------------
    Function funConsisteFichaFinanceiraPlanoSaude_FichaFinanceira(ByVal parcdMatricula As Integer, ByVal parsqContrato As Short, ByVal parcdOperadora As Short, ByVal pardtMes As Short, Optional ByVal parcdVerbaBaseEmpresa As Short = 0, Optional ByVal parcdVerbaBaseFuncionario As Short = 0, Optional ByVal parcdVerbaDifBaseFuncionario As Short = 0, Optional ByVal parcdVerbaBaseFaixaPart As Short = 0, Optional ByVal parcdVerbaInscricaoFuncionario As Short = 0, Optional ByVal parBuscaValoresFichaFinanceira As Boolean = False, Optional ByVal parvlEmpresa As Decimal = 0, Optional ByVal parvlFuncionario As Decimal = 0, Optional ByVal parvlInscricao As Decimal = 0, Optional ByVal parFile As Short = 0, Optional ByRef parAchouInconsistencia As Boolean = False, Optional ByVal parStringVerbas As String = "", Optional ByVal parStringVerbasEmpresa As String = "", Optional ByVal parStringVerbasDifFunc As String = "", Optional ByVal parTestaRescisao As Boolean = False) As Boolean

        ' The three recordsets hold the ledger rows for the plan verbs, the beneficiary totals and
        ' the dependents; vl1, vl2 and vl3 accumulate the company, employee and enrollment amounts
        ' that are compared against those totals.
        Dim rsFichaFinanPlano As DAORecordset
        Dim RsFichaFinancei As DAORecordset
        Dim rsDependente As DAORecordset
        Dim glfAchou As Boolean
        Dim vl1 As Decimal
        Dim vl2 As Decimal
        Dim vl3 As Decimal
        Dim Locintfile As Short
        Dim tpRegimeIR As String
        Dim strVerbasInclusao As String
        Dim strVerbasEmpresa As String
        Dim strVerbasEmpDifFunc As String

        strVerbasInclusao = ""
        strVerbasEmpresa = ""
        strVerbasEmpDifFunc = ""
        tpRegimeIR = ""

        ' Any runtime error jumps to the label at the end, so the function returns the False set
        ' next and leaves both inconsistency flags unchanged.
        On Error GoTo Erro_funConsisteFichaFinanceiraPlanoSaude_FichaFinanceira

        funConsisteFichaFinanceiraPlanoSaude_FichaFinanceira = False

        ' Starting from the caller's flag lets a run over many employees print the report header
        ' only before the first mismatch.
        glfAchou = parAchouInconsistencia

        ' Reads the verb codes set on the plan's monthly record for this employee, contract and
        ' operator; the month filter is appended below.
        glbSQL = "SELECT cdVerbaDifBaseFuncionario, cdVerbaBaseFaixaPart, cdVerbaInscricaoFuncionario"
        glbSQL = glbSQL & " FROM FichaFinanceiraPlanoSaude "
        glbSQL = glbSQL & " WHERE cdMatricula = " & parcdMatricula & ""

        glbSQL = glbSQL & " and sqContrato = " & parsqContrato

        glbSQL = glbSQL & " AND cdOperadora = " & parcdOperadora

        ' The company's tax regime selects the date logic: "M" matches the requested month of 2011
        ' directly, while "C" maps January to December 2010 and keeps the other months in 2011.
        tpRegimeIR = BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "tpRegimeIR", "")

        If tpRegimeIR = "M" Then
            glbSQL = (glbSQL & " AND (Year(dtMesAno) = 2011 and Month(dtMesAno) = " & pardtMes)
        ElseIf tpRegimeIR = "C" Then
            If (pardtMes = 1) Then
                glbSQL = (glbSQL & " AND (Year(dtMesAno) = 2010 and Month(dtMesAno) = " & 12)
            ElseIf pardtMes <= 12 Then
                glbSQL = (glbSQL & " AND (Year(dtMesAno) = 2011 and Month(dtMesAno) = " & pardtMes)
            End If
        End If
        ' Closes the parenthesis opened by the year and month condition.
        glbSQL = glbSQL & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSB_SNAPSHOT, glbPlataforma) Then Exit Function

        ' When no plan record exists, the code lists stay empty and the verb parameters are used
        ' instead.
        If Not glbSnapShot.EOF Then
            'Busca verbas da base de calculo da empresa
            strVerbasEmpresa = CStr(glbSnapShot("cdVerbaBaseFaixaPart").Value)
            ' Builds a comma-separated list; for example, codes 301 and 302 give "301 ,302". The
            ' list is both inserted in the IN clause and searched as text when summing.
            strVerbasInclusao = glbSnapShot("cdVerbaDifBaseFuncionario").Value & " ," & glbSnapShot("cdVerbaInscricaoFuncionario").Value
        End If

        glbSnapShot.Close()

        ' The caller opens the output file and passes its number; this function only writes to it.
        Locintfile = parFile

        glbSQL = "Select * from fichafinanceira "

        glbSQL = (glbSQL & "   WHERE FichaFinanceira.cdVerba in (")
        ' Falls back to the caller's company and employee base verbs when the plan record gave
        ' none; with the defaults of zero the IN list becomes "0 , 0".
        If Trim(strVerbasEmpresa) = "" Then
            glbSQL = (glbSQL & parcdVerbaBaseEmpresa)
        Else
            glbSQL = (glbSQL & strVerbasEmpresa)
        End If
        If Trim(strVerbasInclusao) = "" Then
            glbSQL = (glbSQL & "   , " & parcdVerbaBaseFuncionario)
        Else
            glbSQL = (glbSQL & "   , " & strVerbasInclusao)
        End If
        glbSQL = (glbSQL & "   )")
        ' Under "M", ledger rows are picked by competence month; under "C", they are picked by
        ' payment month, with the same January-to-December-2010 shift as the first query.
        If tpRegimeIR = "M" Then
            glbSQL = (glbSQL & " AND (Year(FichaFinanceira.dtCompetencia) = 2011 and Month(FichaFinanceira.dtCompetencia) = " & pardtMes)
        ElseIf tpRegimeIR = "C" Then
            If (pardtMes = 1) Then
                glbSQL = (glbSQL & " AND (Year(FichaFinanceira.dtPagamento) = 2010 and Month(FichaFinanceira.dtPagamento) = 12 ")
            ElseIf pardtMes <= 12 Then
                glbSQL = (glbSQL & " AND (Year(FichaFinanceira.dtPagamento) = 2011 and Month(FichaFinanceira.dtPagamento) =  " & pardtMes)
            End If
        End If
        glbSQL = (glbSQL & "    )")
        ' Only calculation types 9, 6, 7, 1 and 2, and only rows with a positive sqHabilitacao,
        ' are counted.
        glbSQL = (glbSQL & " and (FichaFinanceira.tpCalculo in (9, 6,7,1,2 ))")
        ' Under regime "C", only rows whose competence month differs from their payment month are
        ' kept.
        If tpRegimeIR = "C" Then
            glbSQL = (glbSQL & " and ( MONTH(FichaFinanceira.dtCompetencia) <>  MONTH(fichafinanceira.dtPagamento) )")
        End If
        glbSQL = (glbSQL & "   and FichaFinanceira.sqHabilitacao > 0 ")
        glbSQL = (glbSQL & "   and FichaFinanceira.cdMatricula = " & parcdMatricula)

        glbSQL = (glbSQL & "   and FichaFinanceira.sqContrato = " & parsqContrato)
        ' Ordering by competence date makes the first row the earliest month, and that month is
        ' used below to pick the beneficiary totals.
        glbSQL = (glbSQL & "   ORDER BY FichaFinanceira.dtCompetencia ")

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSB_SNAPSHOT, glbPlataforma, rsFichaFinanPlano) Then Exit Function

        If rsFichaFinanPlano.EOF = False Then

            ' When parBuscaValoresFichaFinanceira is set, the amounts are summed from the ledger
            ' rows; otherwise the caller's parvlEmpresa, parvlFuncionario and parvlInscricao are
            ' compared as given.
            If parBuscaValoresFichaFinanceira Then

                If rsFichaFinanPlano.EOF = False Then

                    ' Summing happens only when the contract has at least one dependent row; with
                    ' none, all three amounts stay zero.
                    LocSQL = "Select * from PlanoBeneficiarioDep "
                    LocSQL = (LocSQL & " where cdMatricula = " & parcdMatricula)
                    LocSQL = (LocSQL & " and sqContrato = " & parsqContrato)
                    LocSQL = LocSQL & " ORDER BY nrDependente DESC "


                    If Not supCreateRecordset(LocSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSB_SNAPSHOT, glbPlataforma, rsDependente) Then Exit Function
                    If Not (rsDependente.EOF) Then
                        If Not (rsDependente.EOF) Then
                            vl1 = 0
                            vl2 = 0
                            vl3 = 0

                            rsFichaFinanPlano.MoveFirst()
                            Do While Not (rsFichaFinanPlano.EOF)

                                Dim CdVerba As Object = rsFichaFinanPlano("CdVerba").Value

                                ' Matching is a substring test on the code list; for example, verb
                                ' 302 is found in "301 ,302", so its VlMensal is added to the
                                ' employee amount vl2.
                                If InStr(1, strVerbasInclusao, rsFichaFinanPlano("CdVerba").Value) > 0 Then
                                    vl2 = vl2 + rsFichaFinanPlano("VlMensal").Value
                                End If
                                If InStr(1, strVerbasEmpDifFunc, rsFichaFinanPlano("CdVerba").Value) > 0 Then
                                    vl2 = vl2 + rsFichaFinanPlano("VlMensal").Value
                                End If

                                ' Verbs found in the company list add to vl1; vl3 is not summed on
                                ' this path and stays zero.
                                If InStr(1, strVerbasEmpresa, rsFichaFinanPlano("CdVerba").Value) > 0 Then
                                    vl1 = vl1 + rsFichaFinanPlano("VlMensal").Value
                                End If

                                rsFichaFinanPlano.MoveNext()

                            Loop
                        End If
                    End If
                End If
            Else
                vl1 = parvlEmpresa
                vl2 = parvlFuncionario
                vl3 = parvlInscricao
            End If

            ' Rewinds after the summing loop so that DtCompetencia below is read from the first,
            ' earliest row.
            rsFichaFinanPlano.MoveFirst()

            '----------------------------------------------------------------------------------------------------------------------------------------------
            'BUSCA ABONO
            glbSQL = "SELECT COALESCE (sum(vlEmpresa), 0) as vlEmpresa, COALESCE(sum(vlFuncionario), 0) as vlFuncionario, COALESCE( sum(vlInscricao), 0) as vlInscricao "
            ' Sums the beneficiary company, employee and enrollment amounts for the same employee,
            ' contract and operator; COALESCE turns a month without rows into zeros.
            glbSQL = (glbSQL & " FROM FichaFinanceiraPlanoSaudeBenef ")
            glbSQL = (glbSQL & " WHERE cdMatricula = " & parcdMatricula)
            glbSQL = (glbSQL & " and sqContrato = " & parsqContrato)
            glbSQL = (glbSQL & " AND cdOperadora = " & parcdOperadora)
            ' The competence date of the first ledger row is written as an MM/DD/YYYY literal
            ' between # signs, so only beneficiary records for that exact date are summed.
            glbSQL = (glbSQL & " AND dtMesAno  = " & "#" & VB6Methods.Format6(rsFichaFinanPlano("DtCompetencia").Value, "MM/DD/YYYY", 0, 0) & "#")

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSB_SNAPSHOT, glbPlataforma, RsFichaFinancei) Then Exit Function
            If RsFichaFinancei.EOF = False Then
                ' The report title and a blank line are written only while no mismatch has been
                ' recorded yet, in this call or in an earlier one passed in.
                If glfAchou = False Then
                    VB6FileMethods.FilePrintLine6(Locintfile, "Lista de inconsistências das fichas financeiras do plano de saúde")
                    VB6FileMethods.FilePrintLine6(Locintfile, "")
                End If

                ' A difference in any one of the three amounts triggers an entry with the employee
                ' name, operator description and month, then one line per differing amount; for
                ' example, vl1 of 150.00 against a stored 140.00 prints both values with two
                ' decimals.
                If (RsFichaFinancei("vlEmpresa").Value <> vl1) Or (RsFichaFinancei("vlInscricao").Value <> vl3) Or (RsFichaFinancei("vlFuncionario").Value <> vl2) Then

                    VB6FileMethods.FilePrintLine6(Locintfile, "")
                    VB6FileMethods.FilePrintLine6(Locintfile, "Funcionário - " & parcdMatricula & " / " & parsqContrato & " - " & BuscaDescricao("pessoa", BuscaDescricao_2("Funcionario", parcdMatricula, "cdMatricula", parsqContrato, "sqContrato", "cdPessoa"), "cdPessoa", "nmFuncionario", ""))
                    VB6FileMethods.FilePrintLine6(Locintfile, "Operadora" & " - " & parcdOperadora & " - " & BuscaDescricao("OperadoraConvenio", parcdOperadora, "cdOperadora", "dsOperadora", ""))
                    VB6FileMethods.FilePrintLine6(Locintfile, "Mês/Ano" & " - " & (VB6Methods.Format6(Month(CDate(rsFichaFinanPlano("DtCompetencia").Value)), "00", 0, 0) & "/" & Year(CDate(rsFichaFinanPlano("DtCompetencia").Value))))
                    If (RsFichaFinancei("vlEmpresa").Value <> vl1) Then
                        VB6FileMethods.FilePrintLine6(Locintfile, "Valores da parte da empresa diferentes" & ": " & "Valor Ficha Financeira = " & VB6Methods.Format6(vl1, "######0.00", 0, 0) & " - Valor Ficha Financeira Plano de Saúde = " & VB6Methods.Format6(RsFichaFinancei("vlEmpresa").Value, "######0.00", 0, 0))
                    End If
                    If (RsFichaFinancei("vlFuncionario").Value <> vl2) Then
                        VB6FileMethods.FilePrintLine6(Locintfile, "Valores da parte do funcionário diferentes" & ": " & "Valor Ficha Financeira = " & VB6Methods.Format6(vl2, "######0.00", 0, 0) & " - Valor Ficha Financeira Plano de Saúde = " & VB6Methods.Format6(RsFichaFinancei("vlFuncionario").Value, "######0.00", 0, 0))
                    End If
                    If (RsFichaFinancei("vlInscricao").Value <> vl3) Then
                        VB6FileMethods.FilePrintLine6(Locintfile, "Valores de inscrição diferentes" & ": " & "Valor Ficha Financeira = " & VB6Methods.Format6(vl3, "######0.00", 0, 0) & " - Valor Ficha Financeira Plano de Saúde = " & VB6Methods.Format6(RsFichaFinancei("vlInscricao").Value, "######0.00", 0, 0))
                    End If

                    ' Marks the mismatch so the header is not repeated and the caller learns of
                    ' it.
                    glfAchou = True
                End If
            End If

            RsFichaFinancei.Close()
        End If

        ' Also reached when no ledger rows were found; in that case nothing is compared or written
        ' and the flags keep their incoming value.
        funConsisteFichaFinanceiraPlanoSaude_FichaFinanceira = True

        ' The result is published both to the shared glfAchouInconsistencias and to the ByRef
        ' parameter.
        glfAchouInconsistencias = glfAchou
        parAchouInconsistencia = glfAchou

        Exit Function

' Falls through to End Function without changing the result, so an error anywhere above returns
' False.
Erro_funConsisteFichaFinanceiraPlanoSaude_FichaFinanceira:

    End Function

End Module
