' Computes, for the person on the current row of the snpFuncionario recordset, the yearly total of
' one topic and subtopic, and stores it in the class field locValor. BuscaTotal reads the
' consecutive rows that match the person, topic and subtopic, and adds their month values into
' locvlApurado. It then merges DirfAcerto adjustments through locvlAcerto: per row when a row is
' flagged, otherwise per person after the loop. Both are combined month by month into locvlFinal.
' For topic 5 subtopic 1 it can also add month values read through snpFilterTabDirf. The arrays,
' flags and recordsets are class fields shared with the rest of clrComprovante, and the method
' moves the snpFuncionario cursor, which later code reads from.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN

Imports SUControls

Imports SULibrary.modSUControl
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Comum.modComum
Imports VBLibrary.DAOEnums

Partial Public Class clrComprovante
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' The result is not returned: locValor holds the total, and locvlFinal holds the per-month
    ''' values it was summed from. Both recordset cursors and the class flags are changed as a side
    ''' effect.
    ''' </summary>
    Private Sub BuscaTotal(ByVal pTopico As Short, ByVal pSubTopico As Short)

        ' Holds the person code of the starting row. Each later row is compared with it to find
        ' where this person's rows end.
        Dim locPensao As Double
        Dim locBeneficiario As Short

        ' Stays 0 while only the first row of the group has been read, and becomes -1 from a
        ' second row on. Because it only ever holds 0 or -1, the bitwise Not and And applied to it
        ' below act as logical operators.
        Dim locFuncionario As Short

        Dim locQtdeMeses As Short
        Dim y As Short

        ' Only topic 4 with subtopic 7, 3 or 1 uses a 13th month. For example, BuscaTotal(4, 3)
        ' fills indices 1 to 13, while BuscaTotal(3, 3) fills 1 to 12. Index 0 is never used.
        If pTopico = 4 And (pSubTopico = 7 Or pSubTopico = 3 Or pSubTopico = 1) Then
            locQtdeMeses = 13
        Else
            locQtdeMeses = 12
        End If


        ' Zeroed first so that every Exit Sub further down leaves a total of 0.
        locValor = 0
        ReDim locvlApurado(0)
        ReDim locvlAcerto(0)
        ReDim locvlFinal(0)

        ' ReDim without Preserve gives fresh arrays, so no month value from an earlier call
        ' carries over into this one.
        ReDim locvlApurado(locQtdeMeses)
        ReDim locvlAcerto(locQtdeMeses)
        ReDim locvlFinal(locQtdeMeses)

        ' A locMatriculaAnt of 0 means no row of the group has been read yet. The two acerto flags
        ' are set further down when a row is flagged with TemAcerto.
        locMatriculaAnt = 0
        locSqcontrato = 0
        locTemAcerto = 0
        locTemAlgumAcerto = 0

        ' Adjustment slots start as the string "0". With Option Strict Off, "0" plus a Double adds
        ' numerically, so the first adjustment for a month becomes its value. The later "= "0""
        ' and "> 0" tests treat months that are still zero as having no adjustment.
        For x = 1 To locQtdeMeses
            locvlAcerto(x) = "0"
        Next

        locPensao = snpFuncionario("cdPessoa").Value

        locFuncionario = 0
        ' Skips forward to the requested topic only when locGeraLaser is set and the starting
        ' row's topic is lower; this relies on rows being ordered by ascending topic. On EOF the
        ' cursor is put back on the last row so that field reads stay valid.
        If (pTopico > snpFuncionario("cdTopico").Value) And (locPensao = snpFuncionario("cdPessoa").Value) And locGeraLaser Then
            While (pTopico > snpFuncionario("cdTopico").Value)
                snpFuncionario.MoveNext()
                If snpFuncionario.EOF Then
                    snpFuncionario.MoveLast(0)
                    Exit While
                End If
            End While
        End If

        ' Runs over consecutive rows with the same person, topic and subtopic. If the current row
        ' does not match, the body never runs, locvlApurado stays zero and only person-level
        ' adjustments can reach the total.
        While (pTopico = snpFuncionario("cdTopico").Value And pSubTopico = snpFuncionario("cdSubTopico").Value And locPensao = snpFuncionario("cdPessoa").Value)

            'Houve modificação de Funcionário
            If locMatriculaAnt = 0 Then

                ' On the first row of the group, the matricula and contract are remembered. The
                ' beneficiary code is kept only for base years from 2016; Val of a non-numeric
                ' mask text gives 0, which skips it.
                locMatriculaAnt = snpFuncionario("cdMatricula").Value
                locSqcontrato = snpFuncionario("sqContrato").Value
                If Val(mskAnoBase.Text) >= 2016 Then
                    locBeneficiario = snpFuncionario("cdBeneficiario").Value
                End If

                'Houve modificação na Matricula
                '03/11/2010 - Para o caso da mesma Pessoa na Matricula como Beneficiario e Funcionario
            ElseIf locPensao = snpFuncionario("cdPessoa").Value Then
                'O segundo registro já é tratado como o primeiro
                locFuncionario = -1
                ' Reaching this branch means a second or later row of the group, so locFuncionario
                ' is now -1. That later turns on the capped rule for 3/7 and 5/6 and the verba
                ' summation, and turns off the clamping of negative months.
                If Val(mskAnoBase.Text) >= 2016 Then
                    locBeneficiario = snpFuncionario("cdBeneficiario").Value
                End If

            Else

                'Se Houve modificação de funcionario - ou seja - começou outro subtopico
                If locTemAlgumAcerto = 0 Then

                    snpFilterAcerto.Filter = "cdTopico = " & pTopico & " and cdSubTopico = " & pSubTopico & " and cdMatricula =" & locMatriculaAnt & " and sqContrato =" & locSqcontrato & " and cdBeneficiario =" & locBeneficiario
                    snpAcerto = snpFilterAcerto.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

                    While Not snpAcerto.EOF

                        If IsNumeric6(locvlAcerto(snpAcerto("cdMes").Value)) Then
                            locvlAcerto(snpAcerto("cdMes").Value) = locvlAcerto(snpAcerto("cdMes").Value) + CDbl(snpAcerto("vlDirfAcerto").Value)
                            locvlApurado(snpAcerto("cdMes").Value) = snpAcerto("vlDirfAcerto").Value
                        Else
                            locvlAcerto(snpAcerto("cdMes").Value) = CDbl(snpAcerto("vlDirfAcerto").Value)
                        End If

                        snpAcerto.MoveNext()

                    End While

                    snpAcerto.Close()

                End If

                'Consiste substituição do débito pelo acerto - Rotina Gera Dirf. e Tabelas DIRF -
                For x = 1 To locQtdeMeses
                    If IsNumeric6(locvlAcerto(x)) Then
                        locvlFinal(x) += locvlAcerto(x)
                    Else
                        If (pTopico = 3 And pSubTopico = 7) Or _
                           (pTopico = 5 And pSubTopico = 6) Then
                            If locvlApurado(x) > locvlFinal(x) Then
                                locvlFinal(x) += locvlApurado(x)
                            End If
                        Else
                            locvlFinal(x) += locvlApurado(x)
                        End If
                    End If

                Next

                ReDim locvlApurado(0)
                ReDim locvlAcerto(0)

                ReDim locvlApurado(locQtdeMeses)
                ReDim locvlAcerto(locQtdeMeses)

                locMatriculaAnt = snpFuncionario("cdMatricula").Value
                locSqcontrato = snpFuncionario("sqContrato").Value
                locBeneficiario = snpFuncionario("cdBeneficiario").Value
                locTemAlgumAcerto = 0

                locFuncionario = -1

            End If

            ' Adds every row's month values into the computed sums. For example, two rows with
            ' vlMes1 of 100 and 50 give locvlApurado(1) = 150. The 13th value is read only when 13
            ' months are in use.
            locvlApurado(1) += snpFuncionario("vlmes1").Value
            locvlApurado(2) += snpFuncionario("vlMes2").Value
            locvlApurado(3) += snpFuncionario("vlMes3").Value
            locvlApurado(4) += snpFuncionario("vlmes4").Value
            locvlApurado(5) += snpFuncionario("vlMes5").Value
            locvlApurado(6) += snpFuncionario("vlMes6").Value
            locvlApurado(7) += snpFuncionario("vlMes7").Value
            locvlApurado(8) += snpFuncionario("vlMes8").Value
            locvlApurado(9) += snpFuncionario("vlMes9").Value
            locvlApurado(10) += snpFuncionario("vlmes10").Value
            locvlApurado(11) += snpFuncionario("vlMes11").Value
            locvlApurado(12) += snpFuncionario("vlMes12").Value

            If locQtdeMeses = 13 Then
                locvlApurado(13) += snpFuncionario("vlMes13").Value
            End If

            ' Per-row adjustments apply only for topic 3 with a subtopic other than 4. Setting
            ' locTemAcerto also stops the person-level adjustment query after the loop.
            If snpFuncionario("TemAcerto").Value = 1 And (pTopico = 3 And pSubTopico <> 4) Then
                locTemAcerto = -1
                locTemAlgumAcerto = -1

                'Rotina utilizada desde a V11
                If Not supCreateRecordset("SELECT DISTINCT DirfAcerto.* " & _
                                        "From DirfAcerto, funcionario" & _
                                            " Where ((funcionario.cdPessoa = " & snpFuncionario("cdPessoa").Value & _
                                                    " and funcionario.cdmatricula = " & snpFuncionario("cdmatricula").Value & _
                                                    " and funcionario.sqContrato = " & snpFuncionario("sqContrato").Value & _
                                                    ")" & _
                                                    " And (DirfAcerto.cdmatricula = funcionario.cdmatricula " & _
                                                    " And DirfAcerto.sqcontrato = funcionario.sqcontrato))" & _
                                            " And dtAnoBase = " & Val(mskAnoBase.Text) & _
                                            " And cdTopico = " & pTopico & _
                                            " And cdSubTopico = " & pSubTopico, , _
                                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, snpAcerto) Then
                    ' When the query fails, only the mouse pointer is reset. The row's values stay
                    ' as summed, and the loop continues.
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                Else

                    While Not snpAcerto.EOF
                        ' For each adjustment month, this row's own value (already added above) is
                        ' taken out and the adjustment is put in, replacing only this row's share.
                        ' Example: two rows give apurado(3) = 100 + 40; for this row's 40 with an
                        ' adjustment of 25, apurado(3) becomes 140 - 40 + 25 = 125. A month that
                        ' matches no Case gets the adjustment added with nothing subtracted.
                        Select Case Val(snpAcerto("cdMes").Value)
                            Case 1
                                locvlApurado(snpAcerto("cdMes").Value) -= snpFuncionario("vlmes1").Value
                            Case 2
                                locvlApurado(snpAcerto("cdMes").Value) -= snpFuncionario("vlMes2").Value
                            Case 3
                                locvlApurado(snpAcerto("cdMes").Value) -= snpFuncionario("vlMes3").Value
                            Case 4
                                locvlApurado(snpAcerto("cdMes").Value) -= snpFuncionario("vlmes4").Value
                            Case 5
                                locvlApurado(snpAcerto("cdMes").Value) -= snpFuncionario("vlMes5").Value
                            Case 6
                                locvlApurado(snpAcerto("cdMes").Value) -= snpFuncionario("vlMes6").Value
                            Case 7
                                locvlApurado(snpAcerto("cdMes").Value) -= snpFuncionario("vlMes7").Value
                            Case 8
                                locvlApurado(snpAcerto("cdMes").Value) -= snpFuncionario("vlMes8").Value
                            Case 9
                                locvlApurado(snpAcerto("cdMes").Value) -= snpFuncionario("vlMes9").Value
                            Case 10
                                locvlApurado(snpAcerto("cdMes").Value) -= snpFuncionario("vlmes10").Value
                            Case 11
                                locvlApurado(snpAcerto("cdMes").Value) -= snpFuncionario("vlMes11").Value
                            Case 12
                                locvlApurado(snpAcerto("cdMes").Value) -= snpFuncionario("vlMes12").Value
                        End Select
                        locvlApurado(snpAcerto("cdMes").Value) += CDbl(snpAcerto("vlDirfAcerto").Value)

                        snpAcerto.MoveNext()
                    End While

                    snpAcerto.Close()

                End If

            End If

            ' On EOF, MoveLast keeps a current row for the cdPessoa reads below. On a row of
            ' another person, MovePrevious leaves the cursor on this person's last row. When only
            ' the topic or subtopic changes, the While test ends the loop with the cursor on that
            ' next row.
            snpFuncionario.MoveNext()

            If snpFuncionario.EOF Then
                snpFuncionario.MoveLast(0)
                Exit While

            ElseIf locPensao <> snpFuncionario("cdPessoa").Value Then
                snpFuncionario.MovePrevious()
                Exit While

            End If

            ' Called once for each row after which the loop goes on, not for a row that ends it
            ' through EOF or a change of person.
            subAtualizaPercentual()

        End While
        ' até aqui loop dos funcionários

        'Rotina utilizada antes da V11
        If locTemAcerto = 0 Then

            ' This is the person-level path, used when no row triggered per-row adjustments. It
            ' fetches the adjustments of every matricula and contract of the person for the base
            ' year, topic and subtopic, with the values concatenated into the SQL. For topic 3
            ' subtopic 4 from base year 2016, the DIRFVALOR rows of beneficiaries that have no
            ' adjustment are fetched first.
            glbSQL = "SELECT DISTINCT DirfAcerto.* From DirfAcerto, funcionario"
            glbSQL += "   Where ((funcionario.cdPessoa = " & snpFuncionario("cdPessoa").Value & ")"
            glbSQL += "    and (DirfAcerto.cdmatricula = funcionario.cdmatricula "
            glbSQL += "    and DirfAcerto.sqcontrato = funcionario.sqcontrato))"
            glbSQL += " and dtAnoBase = " & Val(mskAnoBase.Text)
            glbSQL += " and cdTopico = " & pTopico
            glbSQL += " and cdSubTopico = " & pSubTopico

            'Trata Beneficiarios sem Acerto
            If pTopico = 3 And pSubTopico = 4 And Val(mskAnoBase.Text) > 2015 Then

                ' Obtem lista de beneficiarios que não serão tratados como desconto a recolher e SIM deduzidos
                If Not supCreateRecordset(" Select * From DIRFVALOR" & Val(mskAnoBase.Text) & _
                                          " Where cdPessoa = " & snpFuncionario("cdPessoa").Value & _
                                          " And cdTopico = " & pTopico & _
                                          " And cdSubTopico = " & pSubTopico & _
                                          " And cdBeneficiario not in ( " & _
                                          "     SELECT DISTINCT DirfAcerto.cdBeneficiario From DirfAcerto, funcionario" & _
                                          "             Where ((funcionario.cdPessoa = " & snpFuncionario("cdPessoa").Value & ")" & _
                                          "             and (DirfAcerto.cdmatricula = funcionario.cdmatricula " & _
                                          "             and DirfAcerto.sqcontrato = funcionario.sqcontrato))" & _
                                          "             and dtAnoBase = " & Val(mskAnoBase.Text) & _
                                          "             and cdTopico = " & pTopico & _
                                          "             and cdSubTopico = " & pSubTopico & _
                                         ")", 0, _
                                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, snpBeneficiarioSemAcerto) Then
                    ' A failed beneficiary query ends the method here, with locValor still 0 from
                    ' the start.
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

            End If

            If Not supCreateRecordset(glbSQL, 0, _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, snpAcerto) Then
                ' A failed adjustment query likewise ends the method with a total of 0.
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Sums the adjustments per month and zeroes that month's computed value unless the
            ' call is for topic 6 subtopic 7. Example: apurado(2) = 500 with adjustments of 300
            ' and 50 gives acerto(2) = 350 and apurado(2) = 0, so final(2) = 350; for 6/7 the same
            ' inputs give 850.
            While Not snpAcerto.EOF

                If IsNumeric6(locvlAcerto(snpAcerto("cdMes").Value)) Then
                    locvlAcerto(snpAcerto("cdMes").Value) = locvlAcerto(snpAcerto("cdMes").Value) + CDbl(snpAcerto("vlDirfAcerto").Value)
                    'limpa valor anterior quando o acerto for substituição
                    If pTopico <> 6 Or pSubTopico <> 7 Then
                        locvlApurado(snpAcerto("cdMes").Value) = 0
                    End If
                Else
                    locvlAcerto(snpAcerto("cdMes").Value) = CDbl(snpAcerto("vlDirfAcerto").Value)
                End If

                snpAcerto.MoveNext()

            End While

            'Trata Beneficiarios sem Acerto
            If pTopico = 3 And pSubTopico = 4 And Val(mskAnoBase.Text) > 2015 Then
                ' Only positive monthly values of beneficiaries without an adjustment are added
                ' into the adjustment slots, so those months take the adjustment branch below. For
                ' example, rows with vlMes5 of 30 and -10 add just 30.
                While Not snpBeneficiarioSemAcerto.EOF
                    If snpBeneficiarioSemAcerto("vlMes1").Value > 0 Then locvlAcerto(1) += CDbl(snpBeneficiarioSemAcerto("vlMes1").Value)
                    If snpBeneficiarioSemAcerto("vlMes2").Value > 0 Then locvlAcerto(2) += CDbl(snpBeneficiarioSemAcerto("vlMes2").Value)
                    If snpBeneficiarioSemAcerto("vlMes3").Value > 0 Then locvlAcerto(3) += CDbl(snpBeneficiarioSemAcerto("vlMes3").Value)
                    If snpBeneficiarioSemAcerto("vlMes4").Value > 0 Then locvlAcerto(4) += CDbl(snpBeneficiarioSemAcerto("vlMes4").Value)
                    If snpBeneficiarioSemAcerto("vlMes5").Value > 0 Then locvlAcerto(5) += CDbl(snpBeneficiarioSemAcerto("vlMes5").Value)
                    If snpBeneficiarioSemAcerto("vlMes6").Value > 0 Then locvlAcerto(6) += CDbl(snpBeneficiarioSemAcerto("vlMes6").Value)
                    If snpBeneficiarioSemAcerto("vlMes7").Value > 0 Then locvlAcerto(7) += CDbl(snpBeneficiarioSemAcerto("vlMes7").Value)
                    If snpBeneficiarioSemAcerto("vlMes8").Value > 0 Then locvlAcerto(8) += CDbl(snpBeneficiarioSemAcerto("vlMes8").Value)
                    If snpBeneficiarioSemAcerto("vlMes9").Value > 0 Then locvlAcerto(9) += CDbl(snpBeneficiarioSemAcerto("vlMes9").Value)
                    If snpBeneficiarioSemAcerto("vlMes10").Value > 0 Then locvlAcerto(10) += CDbl(snpBeneficiarioSemAcerto("vlMes10").Value)
                    If snpBeneficiarioSemAcerto("vlMes11").Value > 0 Then locvlAcerto(11) += CDbl(snpBeneficiarioSemAcerto("vlMes11").Value)
                    If snpBeneficiarioSemAcerto("vlMes12").Value > 0 Then locvlAcerto(12) += CDbl(snpBeneficiarioSemAcerto("vlMes12").Value)
                    ' AndAlso keeps vlMes13 from being read when only 12 months are in use.
                    If locQtdeMeses = 13 AndAlso snpBeneficiarioSemAcerto("vlMes13").Value > 0 Then locvlAcerto(13) += CDbl(snpBeneficiarioSemAcerto("vlMes13").Value)

                    snpBeneficiarioSemAcerto.MoveNext()
                End While

                snpBeneficiarioSemAcerto.Close()
            End If

            ' snpAcerto is closed here. snpBeneficiarioSemAcerto was closed above, and only in the
            ' 3/4 branch that opened it.
            snpAcerto.Close()

        End If

        'Consiste substituição do débito pelo acerto - Gera Dirf. e TabDirf. - Continuidade TU
        For x = 1 To locQtdeMeses

            ' A positive adjustment takes the place of the computed value, and for 6/7 both are
            ' added. A zero or negative adjustment falls through to the computed value; for
            ' example, acerto(4) = -20 leaves final(4) built from apurado(4).
            If locvlAcerto(x) > 0 Then
                locvlFinal(x) += locvlAcerto(x)
                If pTopico = 6 And pSubTopico = 7 Then
                    locvlFinal(x) += locvlApurado(x)
                End If

            ElseIf(
            (pTopico = 3 And pSubTopico = 7) Or _
            (pTopico = 5 And pSubTopico = 6)) And locFuncionario Then
                ' For 3/7 and 5/6 with more than one row, the computed value is added only when it
                ' exceeds what the month already holds. For example, with final(x) at 0, 80 is
                ' added but -5 is not.
                If locvlApurado(x) > locvlFinal(x) Then
                    locvlFinal(x) += locvlApurado(x)
                End If

            Else
                ' Every other case adds the computed value as it is, negative values included.
                locvlFinal(x) += locvlApurado(x)

            End If

        Next
        'fim

        'somatoria da verba - Ini 15/08/2009
        If locFuncionario Then
            ' Only pTopico 5 with pSubTopico 1 yields "51", because the subtopic always adds at
            ' least one character. This block runs only when more than one row was read.
            Select Case CStr(pTopico) & CStr(pSubTopico)
                Case "51"
                    If locAnoBase >= 2010 Then
                        ' From 2010 on, the filter takes the person's topic-5 RTDP rows; earlier
                        ' years take topic 5, subtopic 4, verba 1299. In both cases the rows are
                        ' ordered by ascending yearly sum, which the loops below depend on.
                        snpFilterTabDirf.Filter = "cdPessoa =" & snpFuncionario("cdPessoa").Value & _
                                         " And cdTopico = 5 And cdTipoRegistro = 'RTDP' ORDER BY vlmes1+vlmes2+vlmes3+vlmes4+vlmes5+vlmes6+vlmes7+vlmes8+vlmes9+vlmes10+vlmes11+vlmes12+vlmes13"
                    Else
                        snpFilterTabDirf.Filter = "cdPessoa =" & snpFuncionario("cdPessoa").Value & _
                                        " and cdTopico = 5 and cdSubTopico = 4 and cdVerba = 1299 ORDER BY vlmes1+vlmes2+vlmes3+vlmes4+vlmes5+vlmes6+vlmes7+vlmes8+vlmes9+vlmes10+vlmes11+vlmes12+vlmes13"
                    End If
                    snpwkDirfVerba = snpFilterTabDirf.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

                    Dim aComparaMatricula As System.Boolean = True
                    Dim snpComparaMatricula As DAORecordset
                    Dim snpCompara As DAORecordset

                    If locAnoBase >= 2010 Then
                        If snpwkDirfVerba.RecordCount > 1 Then
                            ' Compares the number of distinct matricula and contract pairs for the
                            ' person overall with the number among topic-5 RTDP rows. If both are
                            ' non-empty and the counts differ, aComparaMatricula becomes False and
                            ' nothing is added. If either query fails, the flag stays True.
                            If supConsultaSQL("Select distinct cdMatricula, sqContrato" & _
                                             " From DirfValor" & Val(mskAnoBase.Text) & _
                                              " Where cdPessoa = " & snpFuncionario("cdPessoa").Value, , _
                                              glbDatabaseEmpresaODBC, snpComparaMatricula) Then


                                If supConsultaSQL("Select distinct cdMatricula, sqContrato" & _
                                                 " From DirfValor" & Val(mskAnoBase.Text) & _
                                                  " Where cdPessoa = " & snpFuncionario("cdPessoa").Value & _
                                                  " And cdTopico = 5 " & _
                                                  " And cdTipoRegistro = 'RTDP' ", , _
                                                  glbDatabaseEmpresaODBC, snpCompara) Then

                                    If Not (snpComparaMatricula.EOF) And Not (snpCompara.EOF) Then
                                        If Not (snpComparaMatricula.RecordCount = snpCompara.RecordCount) Then
                                            aComparaMatricula = False
                                        End If
                                    End If

                                    snpCompara.Close()

                                End If

                                snpComparaMatricula.Close()

                            End If

                            If snpwkDirfVerba.RecordCount Then
                                If aComparaMatricula Then
                                    ' Reads the first RecordCount - 1 rows, so the row with the
                                    ' largest yearly sum is left out. Example: totals of 100, 200
                                    ' and 900 add the 100 and 200 rows, only into months whose
                                    ' adjustment still equals "0"; month 13 is never included.
                                    For y = 1 To (snpwkDirfVerba.RecordCount - 1)
                                        If (locvlAcerto(1) = "0") Then
                                            locvlFinal(1) += snpwkDirfVerba("vlmes1").Value
                                        End If
                                        If (locvlAcerto(2) = "0") Then
                                            locvlFinal(2) += snpwkDirfVerba("vlMes2").Value
                                        End If
                                        If (locvlAcerto(3) = "0") Then
                                            locvlFinal(3) += snpwkDirfVerba("vlMes3").Value
                                        End If
                                        If (locvlAcerto(4) = "0") Then
                                            locvlFinal(4) += snpwkDirfVerba("vlmes4").Value
                                        End If
                                        If (locvlAcerto(5) = "0") Then
                                            locvlFinal(5) += snpwkDirfVerba("vlMes5").Value
                                        End If
                                        If (locvlAcerto(6) = "0") Then
                                            locvlFinal(6) += snpwkDirfVerba("vlMes6").Value
                                        End If
                                        If (locvlAcerto(7) = "0") Then
                                            locvlFinal(7) += snpwkDirfVerba("vlMes7").Value
                                        End If
                                        If (locvlAcerto(8) = "0") Then
                                            locvlFinal(8) += snpwkDirfVerba("vlMes8").Value
                                        End If
                                        If (locvlAcerto(9) = "0") Then
                                            locvlFinal(9) += snpwkDirfVerba("vlMes9").Value
                                        End If
                                        If (locvlAcerto(10) = "0") Then
                                            locvlFinal(10) += snpwkDirfVerba("vlmes10").Value
                                        End If
                                        If (locvlAcerto(11) = "0") Then
                                            locvlFinal(11) += snpwkDirfVerba("vlMes11").Value
                                        End If
                                        If (locvlAcerto(12) = "0") Then
                                            locvlFinal(12) += snpwkDirfVerba("vlMes12").Value

                                        End If
                                        snpwkDirfVerba.MoveNext()
                                    Next
                                End If
                            End If
                        End If
                    Else
                        If snpwkDirfVerba.RecordCount > 1 Then
                            ' Before 2010 the same summation runs over the 5/4 verba 1299 rows,
                            ' without the matricula comparison.
                            For y = 1 To (snpwkDirfVerba.RecordCount - 1)
                                If (locvlAcerto(1) = "0") Then
                                    locvlFinal(1) += snpwkDirfVerba("vlmes1").Value
                                End If
                                If (locvlAcerto(2) = "0") Then
                                    locvlFinal(2) += snpwkDirfVerba("vlMes2").Value
                                End If
                                If (locvlAcerto(3) = "0") Then
                                    locvlFinal(3) += snpwkDirfVerba("vlMes3").Value
                                End If
                                If (locvlAcerto(4) = "0") Then
                                    locvlFinal(4) += snpwkDirfVerba("vlmes4").Value
                                End If
                                If (locvlAcerto(5) = "0") Then
                                    locvlFinal(5) += snpwkDirfVerba("vlMes5").Value
                                End If
                                If (locvlAcerto(6) = "0") Then
                                    locvlFinal(6) += snpwkDirfVerba("vlMes6").Value
                                End If
                                If (locvlAcerto(7) = "0") Then
                                    locvlFinal(7) += snpwkDirfVerba("vlMes7").Value
                                End If
                                If (locvlAcerto(8) = "0") Then
                                    locvlFinal(8) += snpwkDirfVerba("vlMes8").Value
                                End If
                                If (locvlAcerto(9) = "0") Then
                                    locvlFinal(9) += snpwkDirfVerba("vlMes9").Value
                                End If
                                If (locvlAcerto(10) = "0") Then
                                    locvlFinal(10) += snpwkDirfVerba("vlmes10").Value
                                End If
                                If (locvlAcerto(11) = "0") Then
                                    locvlFinal(11) += snpwkDirfVerba("vlMes11").Value
                                End If
                                If (locvlAcerto(12) = "0") Then
                                    locvlFinal(12) += snpwkDirfVerba("vlMes12").Value
                                End If
                                snpwkDirfVerba.MoveNext()

                            Next

                        End If
                    End If

                    snpwkDirfVerba.Close()

            End Select

        End If
        'somatoria da verba - Fim 15/08/2009

        locValor = 0
        ' For a single-row group, a negative month is clamped to 0 unless the topic is 5 or the
        ' subtopic is 1, since both inequalities must hold. Example: topic 3 subtopic 2 turns -40
        ' into 0, while topic 5 subtopic 2 keeps -40. The months are then summed into locValor.
        For x = 1 To locQtdeMeses

            'Recebendo Beneficio
            If Not locFuncionario And pTopico <> 5 And pSubTopico <> 1 Then
                If locvlFinal(x) < 0 Then locvlFinal(x) = 0
            End If

            locValor += locvlFinal(x)
        Next

        ' A negative sum ends as 0; for example, months of 50 and -80 sum to -30, which becomes 0.
        If locValor < 0 Then locValor = 0

    End Sub

End Class
