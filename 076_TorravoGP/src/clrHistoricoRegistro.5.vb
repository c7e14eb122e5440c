' Decides whether a dependant of an employee contract counts for income-tax deduction or for
' family allowance, and finds the weekday of a rest day in a repeating schedule. Both dependant
' checks query the dependant's pay items joined to the installation settings, go through every row
' and return the text "Sim" or "Não". Only rows whose item code matches a code from
' funVerbaPersonalizada are considered. Age is counted as calendar years between the birth date
' and the reference date, so someone born in November and checked in March of the year they turn
' 21 counts as 21.
Imports SULibrary

Partial Public Class clrHistoricoRegistro
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Starts as "Não", and any matching row may set it to "Sim". A later suspension check on that
    ''' same row, or a later matching row, can reset it to "Não", so the last matching row decides.
    ''' </summary>
    Private Function DependenteIR(pcdMatricula, pSqContrato, PCdDependente, PDtNascimento) As String
        Dim SQL As String
        Dim rst As VBLibrary.DAORecordset
        Dim lngVerbaRenda As Short

        lngVerbaRenda = funVerbaPersonalizada("P", 158, "V")
        DependenteIR = "Não"

        SQL = "SELECT DependenteVerba.cdVerba, DependenteVerba.DtSuspensao, 
                              DependenteVerba.NrIdadeLimite AS DV_NrIdadeLimite, 
                              InstalacaoDependente.nrIdadeLimite AS ID_NrIdadeLimite, 
                              InstalacaoDependente.InLimite 
                         FROM DependenteVerba, InstalacaoDependente
                        WHERE CdMatricula                  = {0}
                          AND SqContrato                   = {1}
                          AND CdDependente                 = {2}
                          AND InstalacaoDependente.cdVerba = DependenteVerba.cdVerba"
        ' The block runs only when supCreateRecordset returns True. The parameters are placed
        ' straight into the SQL text, so they must already be valid numeric values.
        If (Not supCreateRecordset(String.Format(SQL, pcdMatricula, pSqContrato, PCdDependente), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, rst)) = 0 Then
            If Not rst.EOF Then
                While rst.EOF = False
                    If rst!cdVerba.Value = lngVerbaRenda Then
                        ' Below the limit gives "Sim". At the limit year, the birth month decides.
                        ' If the birthday month is still ahead of the reference month, the result
                        ' is "Sim". If it is the same month, the result depends on InLimite not
                        ' being "A".
                        If rst!DV_NrIdadeLimite.Value = 99 Then 'IR-Dep. B vitalicio
                            DependenteIR = "Sim"
                        ElseIf CDbl(VBLibrary.VB6VariantMethods.DateDiff6("yyyy", PDtNascimento, glfDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) < rst!DV_NrIdadeLimite.Value Then
                            DependenteIR = "Sim"
                        ElseIf VBLibrary.VB6VariantMethods.DateDiff6("yyyy", PDtNascimento, glfDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = rst!DV_NrIdadeLimite.Value Then
                            'mês do aniversário
                            If Month(PDtNascimento) = Month(glbDtRef) Then
                                If rst!inLimite.Value <> "A" Then 'anterior ao aniversário
                                    DependenteIR = "Sim"
                                End If
                            ElseIf Month(PDtNascimento) > Month(glfDtRef) Then
                                DependenteIR = "Sim"
                            End If
                        End If

                        'IMP-Dep. B, Relaciona o último mês daqueles que tiveram IR suspenso
                        If VBLibrary.VB6Methods.IsDate6(rst!dtSuspensao.Value) Then
                            ' A suspension date on or before the reference date cancels any "Sim"
                            ' this row gave. It does not cancel a "Sim" left by an earlier row.
                            If VBLibrary.VB6Methods.CDate6(rst!dtSuspensao.Value) <= VBLibrary.VB6Methods.CDate6(glbDtRef) Then
                                DependenteIR = "Não"
                            End If
                        End If


                    End If
                    rst.MoveNext()
                End While
            End If
            rst.Close()
        End If

    End Function

    ''' <summary>
    ''' Uses the same age rule as DependenteIR, but against the installation limit
    ''' (ID_NrIdadeLimite) instead of the dependant's own. It has no lifetime value and no
    ''' suspension check, and either of the two allowance item codes qualifies.
    ''' </summary>
    Private Function DependenteSF(pcdMatricula, pSqContrato, PCdDependente, pdtnascimento) As String
        Dim SQL As String
        Dim rst As VBLibrary.DAORecordset
        Dim lngVerbaSalarioFamilia As Short
        Dim lngVerbaSalarioFamilia100 As Short

        DependenteSF = "Não"
        lngVerbaSalarioFamilia = funVerbaPersonalizada("P", 4, "V")
        lngVerbaSalarioFamilia100 = funVerbaPersonalizada("P", 166, "V")

        SQL = "SELECT DependenteVerba.cdVerba, 
                              DependenteVerba.NrIdadeLimite      AS DV_NrIdadeLimite, 
                              InstalacaoDependente.nrIdadeLimite AS ID_NrIdadeLimite, 
                              InstalacaoDependente.InLimite 
                         FROM DependenteVerba, InstalacaoDependente
                        WHERE CdMatricula                  = {0}
                          AND SqContrato                   = {1}
                          AND CdDependente                 = {2}
                          AND InstalacaoDependente.cdVerba = DependenteVerba.cdVerba"
        If (Not supCreateRecordset(String.Format(SQL, pcdMatricula, pSqContrato, PCdDependente), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, rst)) = 0 Then
            If Not rst.EOF Then
                While rst.EOF = False
                    If (rst!cdVerba.Value = lngVerbaSalarioFamilia Or rst!cdVerba.Value = lngVerbaSalarioFamilia100) Then
                        If CDbl(VBLibrary.VB6VariantMethods.DateDiff6("yyyy", pdtnascimento, glfDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) < rst!ID_NrIdadeLimite.Value Then 'diferente de vitalício
                            DependenteSF = "Sim"
                        ElseIf VBLibrary.VB6VariantMethods.DateDiff6("yyyy", pdtnascimento, glfDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = rst!ID_NrIdadeLimite.Value Then 'completará o limite neste ano
                            'mês do aniversário
                            If Month(pdtnascimento) = Month(glbDtRef) Then
                                If rst!inLimite.Value <> "A" Then 'anterior ao aniversário
                                    DependenteSF = "Sim"
                                End If
                            ElseIf Month(pdtnascimento) > Month(glfDtRef) Then
                                DependenteSF = "Sim"
                            End If


                        End If
                    End If
                    rst.MoveNext()
                End While
            End If
            rst.Close()
        End If
    End Function

    ''' <summary>
    ''' Finds the next date, starting from parData itself, whose position in a cycle of
    ''' parTamanhoEscala days equals parPosicao, and returns its weekday. Position is the date's
    ''' serial number modulo the cycle length, plus one. For example, serial 45000 with a cycle of 7
    ''' gives 4 + 1 = 5, so reaching position 7 takes two added days. parPosicao must lie between 1
    ''' and parTamanhoEscala, or the loop never ends.
    ''' </summary>
    Private Function diasemanarepouso(ByVal parData As Object, ByVal parPosicao As Object, ByVal parTamanhoEscala As Object) As Object
        Dim temp As Double
        ' Rebuilding through DateSerial drops any time of day, so the serial number is a whole
        ' day.
        temp = VBLibrary.VB6Support.DateToDouble6(DateSerial(Year(parData), Month(parData), Day(parData)))
        parData = Date.FromOADate(temp)
        Dim intDiaDaSemana As Short
        intDiaDaSemana = ((CInt(temp) Mod CInt(parTamanhoEscala))) + 1
        Do While intDiaDaSemana <> parPosicao
            parData = VBLibrary.VB6VariantMethods.DateAdd6("d", 1, parData)
            intDiaDaSemana = ((CInt(VBLibrary.VB6Support.DateToDouble6(DateSerial(Year(parData), Month(parData), Day(parData)))) Mod CInt(parTamanhoEscala))) + 1
        Loop
        ' Weekday is counted with Sunday as 1.
        diasemanarepouso = VBLibrary.VB6Support.Weekday6(parData, 1)
    End Function
End Class
