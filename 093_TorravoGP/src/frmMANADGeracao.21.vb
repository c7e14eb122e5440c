' These routines total one employee's payroll amounts for one competence month into two running
' totals, LocBasePS and LocBaseIRRF. Each joins FichaFinanceira to ManardVerbasBase on cdVerba and
' routes each row by cdTipoBase: 1 adds to LocBasePS and 2 adds to LocBaseIRRF. The variants
' differ in the tpCalculo they read and in the pay items they exclude. All of them read the
' current employee from snpFuncionario and the month from LocDtCompetencia, and build their query
' in the shared glbSQL before running it through supCreateRecordset. The totals are reset only
' after the recordset opens, so a failed open leaves the previous values in place.
Imports System.Math
Imports Microsoft.VisualBasic.FileIO
Imports SMARTINFOLib
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls.BarraProgresso
Imports GP.Comum.GlbDB
Imports GP.Comum

Partial Friend Class frmMANADGeracao
    Inherits frmBase


#Region " FUNÇÕES DA BASE DE CALCULO"

    ''' <summary>
    ''' ParTpCalculo is a String that is compared with numbers, so its value is converted before
    ''' each comparison. Below -10 it selects tpCalculo 6 and 7. Otherwise its absolute value is
    ''' used: "-11" gives in(6,7), "-8" gives in(8), and "3" gives in(3).
    ''' </summary>
    Private Sub LeituraBase(ParTpCalculo As String)

        ' DISTINCT works on amount, payment date, base type and calculation type, with no cdVerba.
        ' Two different pay items with the same amount and the same types therefore become one row
        ' and are summed only once.
        glbSQL = " SELECT Distinct VlMensal, DtPagamento, ManardVerbasBase.cdTipoBase, ManardVerbasBase.cdTipoCalculo "
        glbSQL += " FROM FichaFinanceira, ManardVerbasBase   "
        glbSQL += " WHERE FichaFinanceira.cdmatricula = " & snpFuncionario("cdMatricula").Value
        glbSQL += "   and FichaFinanceira.sqcontrato = " & snpFuncionario("sqContrato").Value
        glbSQL += "   and FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(LocDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
        If ParTpCalculo < -10 Then
            glbSQL += " and FichaFinanceira.tpCalculo in(6,7"
        Else
            ' A negative code other than one below -10 is turned positive here. "-10" gives in(10)
            ' and does not take the exclusion below, because -10 is not greater than -10.
            glbSQL += " and FichaFinanceira.tpCalculo in(" & If(ParTpCalculo < 0, ParTpCalculo * -1, ParTpCalculo)
        End If
        ' Closes the in( list opened by either branch, so both branches must leave it open.
        glbSQL += ")"
        glbSQL += " and sqHabilitacao > 0 "
        glbSQL += " and FichaFinanceira.cdVerba  = ManardVerbasBase.cdVerba"
        ' Only -9 and -8 reach this filter. It drops pay items that also appear in tpCalculo 6 or
        ' 7 records for the same employee, contract and month. The trailing conditions repeat the
        ' outer filters inside the added parenthesis.
        If ParTpCalculo > -10 And ParTpCalculo < -7 Then
            glbSQL += " and (FichaFinanceira.cdVerba not in ( "
            glbSQL += " SELECT FichaFinanceira.CDVERBA "
            glbSQL += " FROM  FichaFinanceira, ManardVerbasBase   "
            glbSQL += " WHERE FichaFinanceira.cdmatricula = " & snpFuncionario("cdMatricula").Value
            glbSQL += "   and FichaFinanceira.sqcontrato = " & snpFuncionario("sqContrato").Value
            glbSQL += "   and FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(LocDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL += "   and FichaFinanceira.tpCalculo in (6, 7)"
            glbSQL += "   )"
            glbSQL += "   and sqHabilitacao > 0 "
            glbSQL += "   and (FichaFinanceira.cdVerba  = ManardVerbasBase.cdVerba))"
        End If

        Dim snpFichaBase As DAORecordset

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynamic, glbPlataforma, snpFichaBase) Then

            ' The totals are reset only once the query has opened, so they never mix with sums
            ' from an earlier call.
            LocBasePS = 0
            LocBaseIRRF = 0

            Do While Not snpFichaBase.EOF
                ' The payment date is taken from the first row read, and only while LocDtPagto is
                ' still empty. A value set by an earlier call or routine is therefore kept.
                If LocDtPagto = "" Then LocDtPagto = snpFichaBase("DtPagamento").Value
                Select Case snpFichaBase("cdTipoBase").Value
                    Case 1
                        ' PS amounts count here only when cdTipoCalculo is 0, while IRRF amounts
                        ' count for every calculation type. The other routines apply the 0 filter
                        ' in SQL instead, so it affects both bases there.
                        If snpFichaBase("cdTipoCalculo").Value = 0 Then
                            LocBasePS = LocBasePS + CDbl(snpFichaBase("vlMensal").Value)
                        End If
                    Case 2
                        LocBaseIRRF = LocBaseIRRF + CDbl(snpFichaBase("vlMensal").Value)

                End Select

                snpFichaBase.MoveNext()
            Loop


            snpFichaBase.Close()

        End If


    End Sub

    ''' <summary>
    ''' Reads tpCalculo 9 records, falling back to tpCalculo 1 for an employee with a rescission
    ''' date when no rows come back. Errors are caught and passed to supTrataErro.
    ''' </summary>
    Private Sub LeituraBase_Folha()


        Try

            ' Unlike LeituraBase, cdVerba is selected here. Equal amounts from different pay items
            ' stay as separate rows and are all summed.
            glbSQL = " SELECT Distinct VlMensal, DtPagamento, ManardVerbasBase.cdTipoBase, fichafinanceira.cdVerba, ManardVerbasBase.cdTipoCalculo "
            glbSQL += " FROM FichaFinanceira, ManardVerbasBase   "
            glbSQL += " WHERE FichaFinanceira.cdmatricula = " & snpFuncionario("cdMatricula").Value
            glbSQL += "   and FichaFinanceira.sqcontrato = " & snpFuncionario("sqContrato").Value
            glbSQL += "    and   FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(LocDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL += " and FichaFinanceira.tpCalculo = 9 "
            glbSQL += " and sqHabilitacao > 0 "
            glbSQL += " and FichaFinanceira.cdVerba  = ManardVerbasBase.cdVerba"
            ' Pay items 3124 and 3122 are left out unless the employee's dtRescisao falls in the
            ' same month and year as the competence. When that is true, the EXISTS branch lets
            ' them back in.
            glbSQL += " and (( ManardVerbasBase.cdVerba <> 3124 "
            glbSQL += " and  ManardVerbasBase.cdVerba <> 3122 ) "
            glbSQL += " OR (EXISTS (SELECT DtRescisao FROM FUNCIONARIO F"
            glbSQL += " WHERE F.cdMatricula = fichafinanceira.cdmatricula AND F.SqContrato = fichafinanceira.sqContrato  "
            ' The month is written as two digits and the year as four. A competence in month 3
            ' gives "03", and a year is padded to four digits.
            glbSQL += " AND month(F.dtRescisao) = #" & VB6Methods.Format6(Month(LocDtCompetencia), "00", 0, 0) & "#"
            glbSQL += " and YEAR(F.dtRescisao) = #" & VB6Methods.Format6(Year(LocDtCompetencia), "0000", 0, 0) & "#)))"
            glbSQL += " AND ManardVerbasBase.cdTipoCalculo = 0 "

            Dim snpFichaBase As DAORecordset

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynamic, glbPlataforma, snpFichaBase) Then


                LocBasePS = 0
                LocBaseIRRF = 0


                ' The fallback runs only when tpCalculo 9 returned no rows and dtRescisao is not
                ' null. The first recordset is closed before it is reused for the tpCalculo 1
                ' query with the same filters.
                If snpFichaBase.EOF And Not isNull(snpFuncionario("dtRescisao").Value) Then

                    snpFichaBase.Close()


                    glbSQL = " SELECT Distinct VlMensal, DtPagamento, ManardVerbasBase.cdTipoBase, fichafinanceira.cdVerba, ManardVerbasBase.cdTipoCalculo "
                    glbSQL += " FROM FichaFinanceira, ManardVerbasBase   "
                    glbSQL += " WHERE FichaFinanceira.cdmatricula = " & snpFuncionario("cdMatricula").Value
                    glbSQL += "   and FichaFinanceira.sqcontrato = " & snpFuncionario("sqContrato").Value
                    glbSQL += "   and FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(LocDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL += " and FichaFinanceira.tpCalculo = 1 "
                    glbSQL += " and sqHabilitacao > 0 "
                    glbSQL += " and FichaFinanceira.cdVerba  = ManardVerbasBase.cdVerba"
                    glbSQL += " and (( ManardVerbasBase.cdVerba <> 3124 "
                    glbSQL += " and  ManardVerbasBase.cdVerba <> 3122 ) "
                    glbSQL += " OR (EXISTS (SELECT DtRescisao FROM FUNCIONARIO F"
                    glbSQL += " WHERE F.cdMatricula = fichafinanceira.cdmatricula AND F.SqContrato = fichafinanceira.sqContrato  "
                    glbSQL += " AND month(F.dtRescisao) = #" & VB6Methods.Format6(Month(LocDtCompetencia), "00", 0, 0) & "#"
                    glbSQL += " and YEAR(F.dtRescisao) = #" & VB6Methods.Format6(Year(LocDtCompetencia), "0000", 0, 0) & "#)))"
                    glbSQL += " AND ManardVerbasBase.cdTipoCalculo = 0 "

                    ' If the fallback query cannot be opened, the routine leaves with both totals
                    ' already reset to zero.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynamic, glbPlataforma, snpFichaBase) Then Exit Sub

                End If
                ' No cdTipoCalculo check is needed in the loop, because the query already keeps
                ' only rows with 0.
                Do While Not snpFichaBase.EOF
                    If LocDtPagto = "" Then LocDtPagto = snpFichaBase("DtPagamento").Value
                    Select Case snpFichaBase("cdTipoBase").Value
                        Case 1

                            LocBasePS = LocBasePS + CDbl(snpFichaBase("vlMensal").Value)


                        Case 2
                            LocBaseIRRF = LocBaseIRRF + CDbl(snpFichaBase("vlMensal").Value)

                    End Select

                    snpFichaBase.MoveNext()
                Loop


                snpFichaBase.Close()

            End If
        Catch ex As Exception
            ' Any failure, including one partway through the loop, goes to supTrataErro. In that
            ' case the totals can hold a partial sum.
            Call supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Same filters as LeituraBase_Folha but for tpCalculo 8, with no fallback query. There is no
    ''' Try here, so errors reach the caller.
    ''' </summary>
    Private Sub LeituraBase_Folha_Adiantamento()

        glbSQL = " SELECT Distinct VlMensal, DtPagamento, ManardVerbasBase.cdTipoBase, fichafinanceira.cdVerba, ManardVerbasBase.cdTipoCalculo "
        glbSQL += " FROM FichaFinanceira, ManardVerbasBase   "
        glbSQL += " WHERE FichaFinanceira.cdmatricula = " & snpFuncionario("cdMatricula").Value
        glbSQL += "   and FichaFinanceira.sqcontrato = " & snpFuncionario("sqContrato").Value
        glbSQL += "    and   FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(LocDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL += " and FichaFinanceira.tpCalculo = 8 "
        glbSQL += " and sqHabilitacao > 0 "
        glbSQL += " and FichaFinanceira.cdVerba  = ManardVerbasBase.cdVerba"
        glbSQL += " and (( ManardVerbasBase.cdVerba <> 3124 "
        glbSQL += " and  ManardVerbasBase.cdVerba <> 3122 ) "
        glbSQL += " OR (EXISTS (SELECT DtRescisao FROM FUNCIONARIO F"
        glbSQL += " WHERE F.cdMatricula = fichafinanceira.cdmatricula AND F.SqContrato = fichafinanceira.sqContrato  "
        glbSQL += " AND month(F.dtRescisao) = #" & VB6Methods.Format6(Month(LocDtCompetencia), "00", 0, 0) & "#"
        glbSQL += " and YEAR(F.dtRescisao) = #" & VB6Methods.Format6(Year(LocDtCompetencia), "0000", 0, 0) & "#)))"
        glbSQL += " AND ManardVerbasBase.cdTipoCalculo = 0 "

        ' Declared only after the query text is built, and assigned through the supCreateRecordset
        ' output argument.
        Dim snpFichaBase As DAORecordset

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynamic, glbPlataforma, snpFichaBase) Then

            LocBasePS = 0
            LocBaseIRRF = 0

            Do While Not snpFichaBase.EOF
                If LocDtPagto = "" Then LocDtPagto = snpFichaBase("DtPagamento").Value
                Select Case snpFichaBase("cdTipoBase").Value
                    Case 1
                        LocBasePS = LocBasePS + CDbl(snpFichaBase("vlMensal").Value)
                    Case 2
                        LocBaseIRRF = LocBaseIRRF + CDbl(snpFichaBase("vlMensal").Value)

                End Select

                snpFichaBase.MoveNext()
            Loop


            snpFichaBase.Close()

        End If


    End Sub

    ''' <summary>
    ''' Same filters as LeituraBase_Folha but for tpCalculo 10, with no fallback query. Errors are
    ''' caught and passed to supTrataErro.
    ''' </summary>
    Private Sub LeituraBase_Complementar()


        Try

            glbSQL = " SELECT Distinct VlMensal, DtPagamento, ManardVerbasBase.cdTipoBase, fichafinanceira.cdVerba, ManardVerbasBase.cdTipoCalculo "
            glbSQL += " FROM FichaFinanceira, ManardVerbasBase   "
            glbSQL += " WHERE FichaFinanceira.cdmatricula = " & snpFuncionario("cdMatricula").Value
            glbSQL += "   and FichaFinanceira.sqcontrato = " & snpFuncionario("sqContrato").Value
            glbSQL += "   and FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(LocDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL += " and FichaFinanceira.tpCalculo = 10 "
            glbSQL += "       and   sqHabilitacao > 0 "
            glbSQL += " and FichaFinanceira.cdVerba  = ManardVerbasBase.cdVerba"
            glbSQL += " and (( ManardVerbasBase.cdVerba <> 3124 "
            glbSQL += " and  ManardVerbasBase.cdVerba <> 3122 ) "
            glbSQL += " OR (EXISTS (SELECT DtRescisao FROM FUNCIONARIO F"
            glbSQL += " WHERE F.cdMatricula = fichafinanceira.cdmatricula AND F.SqContrato = fichafinanceira.sqContrato  "
            glbSQL += " AND month(F.dtRescisao) = #" & VB6Methods.Format6(Month(LocDtCompetencia), "00", 0, 0) & "#"
            glbSQL += " and YEAR(F.dtRescisao) = #" & VB6Methods.Format6(Year(LocDtCompetencia), "0000", 0, 0) & "#)))"
            glbSQL += " AND ManardVerbasBase.cdTipoCalculo = 0 "

            Dim snpFichaBase As DAORecordset

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynamic, glbPlataforma, snpFichaBase) Then

                ' Reset only after a successful open. A failed open leaves the totals from the
                ' previous routine untouched.
                LocBasePS = 0
                LocBaseIRRF = 0

                Do While Not snpFichaBase.EOF
                    If LocDtPagto = "" Then LocDtPagto = snpFichaBase("DtPagamento").Value
                    Select Case snpFichaBase("cdTipoBase").Value
                        Case 1
                            LocBasePS = LocBasePS + CDbl(snpFichaBase("vlMensal").Value)
                        Case 2
                            LocBaseIRRF = LocBaseIRRF + CDbl(snpFichaBase("vlMensal").Value)

                    End Select

                    snpFichaBase.MoveNext()
                Loop

                snpFichaBase.Close()

            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Reads tpCalculo 6 and always excludes pay items 3123 and 3120, with no exception for a
    ''' rescission in the month. There is no Try, so errors reach the caller.
    ''' </summary>
    Private Sub LeituraBase_13_Anual()

        ' As in LeituraBase, no cdVerba is selected, so equal amounts with the same types collapse
        ' into one row before summing.
        glbSQL = " SELECT Distinct VlMensal, DtPagamento, ManardVerbasBase.cdTipoBase, ManardVerbasBase.cdTipoCalculo "
        glbSQL += " FROM FichaFinanceira, ManardVerbasBase   "
        glbSQL += " WHERE FichaFinanceira.cdmatricula = " & snpFuncionario("cdMatricula").Value
        glbSQL += "   and FichaFinanceira.sqcontrato = " & snpFuncionario("sqContrato").Value
        glbSQL += "   and FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(LocDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL += " and FichaFinanceira.tpCalculo = 6 "
        glbSQL += " and sqHabilitacao > 0 "
        glbSQL += " and FichaFinanceira.cdVerba  = ManardVerbasBase.cdVerba"
        glbSQL += " and ( ManardVerbasBase.cdVerba <> 3123 "
        glbSQL += " and  ManardVerbasBase.cdVerba <> 3120 ) "
        ' Filtering cdTipoCalculo = 0 in SQL means both PS and IRRF sums here exclude other
        ' calculation types.
        glbSQL += " AND ManardVerbasBase.cdTipoCalculo = 0 "

        Dim snpFichaBase As DAORecordset
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynamic, glbPlataforma, snpFichaBase) Then


            LocBasePS = 0
            LocBaseIRRF = 0

            Do While Not snpFichaBase.EOF
                If LocDtPagto = "" Then LocDtPagto = snpFichaBase("DtPagamento").Value
                Select Case snpFichaBase("cdTipoBase").Value
                    Case 1
                        LocBasePS = LocBasePS + CDbl(snpFichaBase("vlMensal").Value)
                    Case 2
                        LocBaseIRRF = LocBaseIRRF + CDbl(snpFichaBase("vlMensal").Value)

                End Select

                snpFichaBase.MoveNext()
            Loop
            ' The recordset is closed only when it opened, which matches the If around the whole
            ' read.
            snpFichaBase.Close()

        End If

    End Sub

#End Region

End Class
