' Two routines compute the operand of a payroll formula from the hours (FormulaVerbaHrs) or the
' quantities (FormulaVerbaQtd) of the code held in glcForm_cdConteudoAtual. The month-reference
' value glcForm_inMesReferAtual picks the source. Zero reads the in-memory arrayVerbaFicha entry.
' 99 queries every FichaFinanceira row for the employee, newest first. Any other value queries the
' single month that many months before glcDataCalculo, except that 91 to 95 only writes an error
' line to file 1. Values are summed into the shared glcValorAux and handed on through
' FormulaGeral. sncFuncionario must already be positioned on the employee being calculated.
Option Strict Off
Option Explicit On

Imports GP.Comum.Extensoes.Colecoes
Imports GP.Comum.Extensoes.Formatacao
Imports GP.Comum.Extensoes.Listas
Imports GP.Comum.Extensoes.Tipos
Imports GP.Comum.Globais
Imports Torravo.GP.Vencimentos
Imports SULibrary.modSUGeral
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUSQL_Criacao
Imports SUMsg
Imports VBLibrary
Imports VBLibrary.modROTDATA

Partial Public Module modCALCULO
    'Somente Locais para este Modulo

    Public Sub FormulaVerbaHrs(ByVal PVerba As Object, ByVal POpcao As String)
        Dim locFator As Double

        ' Reset before each use, so a value left by an earlier formula never leaks in; on the
        ' logged 91–95 path or a failed query, glcValorAux stays 0.
        glcValorAux = 0

        ' Both bounds are exclusive, so only 91 through 95 (e.g. 93) are rejected; the line goes
        ' to file number 1, which must already be open, and FormulaGeral is not called.
        If (glcForm_inMesReferAtual > 90 And glcForm_inMesReferAtual < 96) Then
            VB6FileMethods.FilePrintLine6(1, New Object() {"Funcionario: " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & " Formula Verba (" & PVerba & ") com H" & POpcao & VB6Methods.Format6(glcForm_cdConteudoAtual, "0000", 0, 0) & " Invalido p/ Ref.Média"})
        Else
            ' Reference 0 means the current month: the value comes from the in-memory ficha entry
            ' that arrayVerbaApontador maps to this code, with no database access.
            If glcForm_inMesReferAtual = 0 Then
                If POpcao = "M" Then
                    glcValorAux = glcValorAux + arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).qtHorasMensal
                Else
                    glcValorAux = glcValorAux + arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).qtHorasIntegral
                End If
                Call FormulaGeral(PVerba)
            Else
                ' Reference 99 takes the full history; rows dated in year 1900 or earlier are
                ' excluded, and DESC ordering feeds the newest competence first.
                If glcForm_inMesReferAtual = 99 Then
                    glbSQL = "Select * From FichaFinanceira"
                    glbSQL = glbSQL & " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & "    and sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
                    glbSQL = glbSQL & "   and (year(dtCompetencia) > 1900"
                    glbSQL = glbSQL & "   and tpCalculo = " & GlcTipoCalculo
                    glbSQL = glbSQL & "   and sqHabilitacao = " & glcSqHabilitacao & ")"
                    glbSQL = glbSQL & "   and (cdVerba = " & glcForm_cdConteudoAtual & ")"
                    glbSQL = glbSQL & " ORDER BY dtCompetencia DESC"
                Else
                    ' Goes back the given number of months from the calculation date; e.g. an
                    ' offset of 2 with a calculation date in March selects January's competence.
                    locDataFicha = VB6VariantMethods.DateAdd6("m", -glcForm_inMesReferAtual, VB6Methods.Format6(glcDataCalculo, "dd/mm/yyyy", 0, 0))

                    glbSQL = "SELECT * FROM FichaFinanceira"
                    glbSQL = glbSQL & " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & "    and sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
                    ' The date literal is written month-first between # signs, the form the query
                    ' engine's date literal expects regardless of the dd/mm text used above.
                    glbSQL = glbSQL & "   and (dtCompetencia = #" & VB6Methods.Format6(locDataFicha, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "   and tpCalculo = " & GlcTipoCalculo
                    glbSQL = glbSQL & "   and sqHabilitacao = " & glcSqHabilitacao & ")"
                    glbSQL = glbSQL & "   and cdVerba = " & glcForm_cdConteudoAtual
                End If

                ' If the recordset cannot be opened, the routine returns without calling
                ' FormulaGeral.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, snpWorkCalculo) Then Exit Sub
                While Not snpWorkCalculo.EOF
                    ' Categories P and A count rows marked B or C as additions and everything else
                    ' as subtractions; other categories add B or D instead. E.g. a P-category row
                    ' marked D subtracts its hours.
                    If (arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).TpCategoria.Value = "P" Or arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).TpCategoria.Value = "A") Then
                        If snpWorkCalculo("inRetificacao").Value = "B" Or snpWorkCalculo("inRetificacao").Value = "C" Then
                            If POpcao = "M" Then
                                glcValorAux = glcValorAux + snpWorkCalculo("qtHorasMensal").Value
                            Else
                                glcValorAux = glcValorAux + snpWorkCalculo("qtHorasIntegral").Value
                            End If
                        Else
                            If POpcao = "M" Then
                                glcValorAux = glcValorAux - snpWorkCalculo("qtHorasMensal").Value
                            Else
                                glcValorAux = glcValorAux - snpWorkCalculo("qtHorasIntegral").Value
                            End If
                        End If
                    Else
                        If snpWorkCalculo("inRetificacao").Value = "B" Or snpWorkCalculo("inRetificacao").Value = "D" Then
                            If POpcao = "M" Then
                                glcValorAux = glcValorAux + snpWorkCalculo("qtHorasMensal").Value
                            Else
                                glcValorAux = glcValorAux + snpWorkCalculo("qtHorasIntegral").Value
                            End If
                        Else
                            If POpcao = "M" Then
                                glcValorAux = glcValorAux - snpWorkCalculo("qtHorasMensal").Value
                            Else
                                glcValorAux = glcValorAux - snpWorkCalculo("qtHorasIntegral").Value
                            End If
                        End If
                    End If

                    ' FormulaGeral runs once per row with the running total, so with several rows
                    ' it sees a cumulative sum each time; with no rows it never runs.
                    Call FormulaGeral(PVerba)
                    snpWorkCalculo.MoveNext()
                End While
                ' The recordset is closed only after the loop has fully run; the early exit above
                ' never reaches here.
                snpWorkCalculo.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same branching and sign rules as FormulaVerbaHrs, but reads the quantity columns
    ''' QtMensal/qtIntegral and logs with a "Q" prefix instead of "H".
    ''' </summary>
    Public Sub FormulaVerbaQtd(ByVal PVerba As Object, ByVal POpcao As String)
        Dim locFator As Double

        ' Cleared for the same reason as in FormulaVerbaHrs: every exit path leaves either 0 or
        ' the freshly summed quantity.
        glcValorAux = 0

        ' References 91 through 95 are logged as invalid for an average reference and produce no
        ' formula evaluation.
        If (glcForm_inMesReferAtual > 90 And glcForm_inMesReferAtual < 96) Then
            VB6FileMethods.FilePrintLine6(1, New Object() {"Funcionario: " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & " Formula Verba (" & PVerba & ") com Q" & POpcao & VB6Methods.Format6(glcForm_cdConteudoAtual, "0000", 0, 0) & " Invalido p/ Ref.Média"})
        Else
            ' Current-month case: POpcao "M" reads the monthly quantity from the in-memory ficha,
            ' any other option the integral quantity.
            If glcForm_inMesReferAtual = 0 Then
                If POpcao = "M" Then
                    glcValorAux = glcValorAux + arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).QtMensal
                Else
                    glcValorAux = glcValorAux + arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).qtIntegral
                End If
                Call FormulaGeral(PVerba)
            Else
                ' Full-history case: all competences after year 1900 for this code, newest first.
                If glcForm_inMesReferAtual = 99 Then
                    glbSQL = "Select * From FichaFinanceira"
                    glbSQL = glbSQL & " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & "    and sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
                    glbSQL = glbSQL & "   and (year(dtCompetencia) > 1900 "
                    glbSQL = glbSQL & "   and tpCalculo = " & GlcTipoCalculo
                    glbSQL = glbSQL & "   and sqHabilitacao = " & glcSqHabilitacao & ")"
                    glbSQL = glbSQL & "   and (cdVerba = " & glcForm_cdConteudoAtual & ")"
                    glbSQL = glbSQL & " ORDER BY dtCompetencia DESC"
                Else
                    ' Target month is the calculation date minus glcForm_inMesReferAtual months.
                    locDataFicha = VB6VariantMethods.DateAdd6("m", -glcForm_inMesReferAtual, VB6Methods.Format6(glcDataCalculo, "dd/mm/yyyy", 0, 0))

                    glbSQL = "SELECT * FROM FichaFinanceira"
                    glbSQL = glbSQL & " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & "    and sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
                    glbSQL = glbSQL & "   and (dtCompetencia = #" & VB6Methods.Format6(locDataFicha, "mm/dd/yyyy", 0, 0) & "#"
                    ' This single-month query filters on tpCalculo 9, whereas the full-history
                    ' query above uses GlcTipoCalculo.
                    glbSQL = glbSQL & "   and tpCalculo = 9"
                    glbSQL = glbSQL & "   and sqHabilitacao = " & glcSqHabilitacao & ")"
                    glbSQL = glbSQL & "   and cdVerba = " & glcForm_cdConteudoAtual
                End If

                ' A failed query exits early, leaving glcValorAux at 0.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, snpWorkCalculo) Then Exit Sub
                While Not snpWorkCalculo.EOF
                    ' The category lookup uses the row's own cdVerba, which the WHERE clause makes
                    ' equal to glcForm_cdConteudoAtual.
                    If (arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).TpCategoria.Value = "P" Or arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).TpCategoria.Value = "A") Then
                        If snpWorkCalculo("inRetificacao").Value = "B" Or snpWorkCalculo("inRetificacao").Value = "C" Then
                            If POpcao = "M" Then
                                glcValorAux = glcValorAux + snpWorkCalculo("QtMensal").Value
                            Else
                                glcValorAux = glcValorAux + snpWorkCalculo("qtIntegral").Value
                            End If
                        Else
                            If POpcao = "M" Then
                                glcValorAux = glcValorAux - snpWorkCalculo("QtMensal").Value
                            Else
                                glcValorAux = glcValorAux - snpWorkCalculo("qtIntegral").Value
                            End If
                        End If
                    Else
                        ' Non-P/A categories: rows marked B or D add their quantity, any other
                        ' mark subtracts it.
                        If snpWorkCalculo("inRetificacao").Value = "B" Or snpWorkCalculo("inRetificacao").Value = "D" Then
                            If POpcao = "M" Then
                                glcValorAux = glcValorAux + snpWorkCalculo("QtMensal").Value
                            Else
                                glcValorAux = glcValorAux + snpWorkCalculo("qtIntegral").Value
                            End If
                        Else
                            If POpcao = "M" Then
                                glcValorAux = glcValorAux - snpWorkCalculo("QtMensal").Value
                            Else
                                glcValorAux = glcValorAux - snpWorkCalculo("qtIntegral").Value
                            End If
                        End If
                    End If

                    ' Invoked per row with the quantity accumulated so far.
                    Call FormulaGeral(PVerba)
                    snpWorkCalculo.MoveNext()
                End While
                snpWorkCalculo.Close()
            End If
        End If
    End Sub

End Module
