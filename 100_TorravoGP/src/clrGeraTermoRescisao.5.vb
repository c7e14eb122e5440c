' Builds the figures for a rescission term by turning Homologanet verba codes into amounts and
' short description texts taken from the company's payroll tables. LeValorVerba looks up the
' payroll verbas mapped to one code, sums their ficha values with a sign chosen by the mapping,
' and fills a ByRef description whose wording depends on the code's first two characters. For
' vacation codes 66 and 67, class-level counters carry the last used habilitation sequence from
' one call to the next, so successive calls with the same prefix step through successive vested
' periods. DescAdicional gives the percentage text for a code.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeraTermoRescisao
    Inherits SUControlador

    ''' <summary>
    ''' Returns the signed sum of the ficha values for every payroll verba mapped to VerbaHN. When
    ''' inProDes is not "D", nothing is summed and the result is 0. VerAdtDes is assigned only in
    ''' the prefix branches at the end, so other prefixes leave the caller's text unchanged.
    ''' </summary>
    Private Function LeValorVerba(ByVal VerbaHN As String, ByVal inProDes As String, ByRef VerAdtDes As String, Optional parVariosPeriodosVencidos_66_67 As Boolean = False) As Double

        Dim AuxStr, TempStr As String
        Dim snpAvo, snpTempo As DAORecordset
        Dim CalEventoAux As Double
        Dim CalEventoQT As Double
        ' Habilitation sequence whose rows are summed for codes 66/67; it starts from the value
        ' the previous call left.
        Dim glfsqCalculo As Short
        ' First sqHabilitacao met in this call; it is stored for the next call and picks the
        ' acquisition period in the 66/67 description.
        Dim sqCalculoInicial As Short

        ' With no vested periods, codes such as "66.x" or "67.x" return 0 and leave VerAdtDes
        ' untouched.
        If GlfnrPeriodosvencidos = 0 And (InStr(VerbaHN, "66.") > 0 Or InStr(VerbaHN, "67.") > 0) Then
            Exit Function
        End If

        LeValorVerba = 0
        AuxStr = ""
        glbSQL = "SELECT DP.CdVerba, DP.operacaoVerba, VH.* FROM DeParaVerbasHomologanet DP, VerbasHomologanet VH  "
        ' Double quotes inside the code are doubled, so the value stays one quoted literal in the
        ' query.
        glbSQL = glbSQL & " WHERE VH.CdVerbaHomologanet = DP.CdVerbaHomologanet and VH.CdVerbaHomologanet = " & Chr(34) & Replace(VerbaHN, Chr(34), Chr(34) & Chr(34)) & Chr(34)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enumSomenteLeitura, glbPlataforma, snpVerbaHN) Then Exit Function

        ' The sequence carry-over holds only between calls that share the same two-character
        ' prefix; a new prefix restarts it at 0.
        If GlfVerbaHNAnt <> Mid(VerbaHN, 1, 2) Then
            GlfsqCalculoAnt = 0
            GlfVerbaHNAnt = Mid(VerbaHN, 1, 2)
        End If

        glfsqCalculo = GlfsqCalculoAnt

        Do While Not snpVerbaHN.EOF

            ' With vested periods, a 66/67 prefix and the multi-period flag, values are read from
            ' FichaFinanceiraCalculo with tpCalculo 3 instead of FichaFinanceira with the current
            ' locTpCalculo.
            If (GlfnrPeriodosvencidos > 0 And (Mid(VerbaHN, 1, 2) = "66" Or Mid(VerbaHN, 1, 2) = "67")) And parVariosPeriodosVencidos_66_67 Then
                glbSQL = "SELECT FichaFinanceiraCalculo.*, Verba.TpCategoria from "
                glbSQL = glbSQL & " FichaFinanceiraCalculo "
                glbSQL = glbSQL & " INNER JOIN Verba ON FichaFinanceiraCalculo.cdVerba = Verba.CdVerba"
            Else
                glbSQL = "SELECT FichaFinanceira.*, Verba.TpCategoria from "
                glbSQL = glbSQL & " FichaFinanceira "
                glbSQL = glbSQL & " INNER JOIN Verba ON FichaFinanceira.cdVerba = Verba.CdVerba"
            End If
            glbSQL = glbSQL & " where cdMatricula = " & SnpRelatorio!cdMatricula.Value
            glbSQL = glbSQL & " and sqContrato = " & SnpRelatorio!Sqcontrato.Value
            ' The competence date goes in as mm/dd/yyyy between # marks, the date literal form
            ' these queries use.
            glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6(locdtFichaRescisao, "mm/dd/yyyy", 0, 0) & "#"

            If (GlfnrPeriodosvencidos > 0 And (Mid(VerbaHN, 1, 2) = "66" Or Mid(VerbaHN, 1, 2) = "67")) And parVariosPeriodosVencidos_66_67 Then
                glbSQL = glbSQL & " and tpCalculo = 3"
            Else
                glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
            End If
            ' In multi-period mode, habilitations up to the one used by the previous call are
            ' skipped, so each call reaches the next period.
            If (Mid(VerbaHN, 1, 2) = "66" Or Mid(VerbaHN, 1, 2) = "67") And GlfsqCalculoAnt > 0 And parVariosPeriodosVencidos_66_67 Then
                glbSQL = glbSQL & " and sqHabilitacao > " & GlfsqCalculoAnt
            Else
                glbSQL = glbSQL & " and sqHabilitacao > 0"

            End If
            glbSQL = glbSQL & " and Verba.CdVerba = " & snpVerbaHN!cdVerba.Value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enumSomenteLeitura, glbPlataforma, snpVerba) Then Exit Function

            ' The first row returned sets the habilitation to sum when vested periods exist.
            If (GlfnrPeriodosvencidos > 0 And (Mid(VerbaHN, 1, 2) = "66" Or Mid(VerbaHN, 1, 2) = "67")) Then
                If snpVerba.RecordCount > 0 Then
                    glfsqCalculo = CShort(snpVerba!sqHabilitacao.Value)
                End If
            End If


            Do While Not snpVerba.EOF


                If sqCalculoInicial = 0 Then
                    sqCalculoInicial = CShort(snpVerba!sqHabilitacao.Value)
                End If
                If Mid(VerbaHN, 1, 2) = "66" Or Mid(VerbaHN, 1, 2) = "67" Then

                    ' For 66/67, summing stops at the first row from another habilitation. The
                    ' cursor steps back one row, and that row's sequence is kept for later use.
                    If glfsqCalculo <> snpVerba!sqHabilitacao.Value Then
                        snpVerba.MovePrevious()
                        ' With a single row the step back lands before it; MoveLast returns to it
                        ' so it is still summed.
                        If snpVerba.RecordCount = 1 Then

                            snpVerba.MoveLast(0)
                        Else
                            glfsqCalculo = CShort(snpVerba!sqHabilitacao.Value)
                            Exit Do
                        End If
                    End If
                End If

                ' A deduction-category row with retification "C" adds nothing. Other rows count
                ' only when both the category and the retification differ from "D".
                If inProDes = "D" And snpVerba!TpCategoria.Value = "D" And snpVerba!inRetificacao.Value = "C" Then
                    'SEM ALTERAÇÃO
                ElseIf inProDes = "D" And snpVerba!TpCategoria.Value <> "D" And snpVerba!inRetificacao.Value <> "D" Then
                    ' A "+" or empty operacaoVerba keeps inOperacao's sign. Any other value
                    ' inverts it. Example: operacaoVerba "-", inOperacao "+", TpLancamento "VM",
                    ' vlMensal 123.456 gives 123.45 subtracted.
                    If snpVerbaHN!operacaoVerba.Value = "+" Or IsNull(snpVerbaHN!operacaoVerba.Value) Or Trim(snpVerbaHN!operacaoVerba.Value) = "" Then
                        If snpVerbaHN!inOperacao.Value = "+" Then
                            If snpVerbaHN!TpLancamento.Value = "VM" Then
                                LeValorVerba = LeValorVerba + TruncaDecimal(snpVerba!vlMensal.Value, 2)
                            Else
                                LeValorVerba = LeValorVerba + snpVerba!vlIntegral.Value
                            End If
                            ' AuxStr keeps the complement text of the last row summed and feeds
                            ' the descriptions below.
                            AuxStr = snpVerba!vlComplemento.Value
                        ElseIf snpVerbaHN!inOperacao.Value = "-" Then
                            If snpVerbaHN!TpLancamento.Value = "VM" Then
                                LeValorVerba = LeValorVerba - TruncaDecimal(snpVerba!vlMensal.Value, 2)
                            Else
                                LeValorVerba = LeValorVerba - snpVerba!vlIntegral.Value
                            End If
                            AuxStr = snpVerba!vlComplemento.Value
                        End If
                    Else
                        If snpVerbaHN!inOperacao.Value = "+" Then
                            If snpVerbaHN!TpLancamento.Value = "VM" Then
                                LeValorVerba = LeValorVerba - TruncaDecimal(snpVerba!vlMensal.Value, 2)
                            Else
                                LeValorVerba = LeValorVerba - snpVerba!vlIntegral.Value
                            End If
                            AuxStr = snpVerba!vlComplemento.Value
                        ElseIf snpVerbaHN!inOperacao.Value = "-" Then
                            If snpVerbaHN!TpLancamento.Value = "VM" Then
                                LeValorVerba = LeValorVerba + TruncaDecimal(snpVerba!vlMensal.Value, 2)
                            Else
                                LeValorVerba = LeValorVerba + snpVerba!vlIntegral.Value
                            End If
                            AuxStr = snpVerba!vlComplemento.Value
                        End If
                        ' QtMensal is summed only on this inverted-sign path, so the prefix 50 day
                        ' count comes from these rows alone.
                        CalEventoQT = CalEventoQT + snpVerba!QtMensal.Value
                    End If
                End If

                snpVerba.MoveNext()

            Loop

            snpVerbaHN.MoveNext()

        Loop

        ' The next call with the same prefix filters on sequences above this one. If no rows were
        ' read, it becomes 0.
        GlfsqCalculoAnt = sqCalculoInicial

        Select Case Mid(VerbaHN, 1, 2)
            Case "50"

                glbSQL = "SELECT nrHorasDia FROM FUNCIONARIO Fun, ESCALA Esc"
                glbSQL = glbSQL & " WHERE cdMatricula = " & SnpRelatorio!cdMatricula.Value
                glbSQL = glbSQL & " AND sqContrato = " & SnpRelatorio!Sqcontrato.Value
                glbSQL = glbSQL & " AND Fun.CdEscalaTrabalho = Esc.CdEscala"

                ' An early exit here or at the 66/67 query still returns the sum already built,
                ' but without a description.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enumSomenteLeitura, glbPlataforma, snpTempo) Then Exit Function
                If Not snpTempo.EOF Then
                    ' Hours become days by dividing by the schedule's daily hours. Example: 16
                    ' hours with 8 hours a day gives "2".
                    VerAdtDes = CalEventoQT / snpTempo!nrHorasDia.Value
                End If
                snpTempo.Close()
            Case "55"
                If Trim(AuxStr) <> "" Then
                    VerAdtDes = " " & Trim(AuxStr) & " Horas"
                End If
            Case "56"
                If Trim(AuxStr) <> "" Then
                    VerAdtDes = " " & Trim(AuxStr) & " Horas"
                End If
            Case "63"
                If Trim(AuxStr) <> "" Then
                    VerAdtDes = " " & Trim(AuxStr) & " Avos "
                End If
            Case "64"
                If Trim(AuxStr) <> "" Then
                    VerAdtDes = " " & Trim(AuxStr) & " Avos "
                End If
            ' The complement's first word is read as days and divided by 2.5 to give twelfths.
            ' Example: "30 dias" gives 30/2.5 = 12, so "12/12 Avos".
            Case "65"
                CalEventoAux = 0
                TempStr = AuxStr 'salva valor original
                On Error Resume Next
                ' Without a space, InStr is 0 and the text cut is empty. Val then gives 0 and the
                ' original text is restored.
                AuxStr = Mid(Trim(AuxStr), 1, InStr(Trim(AuxStr), " "))
                CalEventoAux = CDbl(Val(AuxStr) / 2.5)
                If CalEventoAux > 0 Then
                    AuxStr = CalEventoAux & "/12 Avos"
                Else
                    AuxStr = TempStr 'restaura valor original
                End If
                On Error GoTo 0


                If Trim(AuxStr) <> "" Then
                    VerAdtDes = " " & Trim(AuxStr) & " "
                End If
            Case "66", "67"
                CalEventoAux = 0
                TempStr = AuxStr 'salva valor original
                On Error Resume Next
                AuxStr = Mid(Trim(AuxStr), 1, InStr(Trim(AuxStr), " "))
                CalEventoAux = CDbl(Val(AuxStr) / 2.5)
                If CalEventoAux > 0 Then
                    AuxStr = CalEventoAux & "/12 Avos"
                Else
                    AuxStr = TempStr 'restaura valor original
                End If
                On Error GoTo 0

                ' When no concession has started and only absences cut days, the balance is
                ' acquired days minus absence days. Otherwise the stored period balance is used.
                glbSQL = "SELECT PA.dtInicioPeriodo, PA.dtFimPeriodo,nrDiasFeriasConcedidas, CASE WHEN dtInicioConcessao IS NULL AND nrDiasPerdeAusencia > 0 AND NrDiasPerdeAfastamento = 0 THEN nrdiasadquiridos - NrDiasPerdeAusencia ELSE nrDiasSaldoFeriasPeriodo END AS nrDiasSaldoFeriasPeriodo"
                glbSQL = glbSQL & " FROM   PERIODOAQUISICAO PA"
                glbSQL = glbSQL & "        LEFT JOIN PERIODOCONCESSAO PC"
                ' A concession is joined to its acquisition period by start date or by period
                ' number, within the same contract and registration.
                glbSQL = glbSQL & "               ON ( ( PA.dtinicioperiodo = PC.dtinicioperiodo ) OR ( PA.nrperiodo = PC.nrperiodo ) )"
                glbSQL = glbSQL & "               AND ( PA.sqcontrato = PC.sqcontrato ) AND ( PA.cdmatricula = PC.cdmatricula )"
                glbSQL = glbSQL & " WHERE PA.cdMatricula = " & SnpRelatorio!cdMatricula.Value
                glbSQL = glbSQL & " and PA.sqContrato = " & SnpRelatorio!Sqcontrato.Value
                glbSQL = glbSQL & "        AND PA.DtFimPeriodo <= #" & VB6Methods.Format6(locdtRescisao, "mm/dd/yyyy", 0, 0) & "#"
                ' With vested periods, only the period whose number equals the first habilitation
                ' sequence of this call is read.
                If GlfnrPeriodosvencidos > 0 And (Mid(VerbaHN, 1, 2) = "66" Or Mid(VerbaHN, 1, 2) = "67") Then
                    glbSQL = glbSQL & "        AND PA.nrPeriodo = " & sqCalculoInicial
                End If
                ' Only periods ended by the rescission date that still have balance, or whose
                ' concession starts on or after that date, are kept.
                glbSQL = glbSQL & "        AND ( nrDiasSaldoFeriasPeriodo > 0 OR dtInicioConcessao >= #" & VB6Methods.Format6(locdtRescisao, "mm/dd/yyyy", 0, 0) & "# )"
                glbSQL = glbSQL & " ORDER  BY PA.dtInicioPeriodo"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enumSomenteLeitura, glbPlataforma, snpAvo) Then Exit Function
                If Not snpAvo.EOF Then
                    ' This always yields non-empty text because "/12 Avos" is appended, so the
                    ' date range below is always written when a period exists.
                    AuxStr = snpAvo!NrDiasFeriasConcedidas.Value / 2.5 & "/12 Avos"
                    If Trim(AuxStr) <> "" Then
                        snpAvo.MoveFirst()
                        ' The text runs from the first period's start to the last period's end,
                        ' for example " 01/03/22 a 28/02/23 12/12 Avos ".
                        VerAdtDes = " " & VB6Methods.Format6(snpAvo!dtInicioPeriodo.Value, "DD/MM/YY", 0, 0) & " a "

                        snpAvo.MoveLast(0)

                        VerAdtDes = VerAdtDes & VB6Methods.Format6(snpAvo!dtFimPeriodo.Value, "DD/MM/YY", 0, 0) & " " & Trim(AuxStr) & " "
                    End If
                Else
                    ' Without matching periods, only the twelfths derived from the complement are
                    ' shown.
                    If Trim(AuxStr) <> "" Then
                        VerAdtDes = Trim(AuxStr) & " "
                    End If
                End If
                snpAvo.Close()

        End Select


    End Function

    ''' <summary>
    ''' Returns the code's percentage as " NN%", or an empty string when the lookup fails, no row
    ''' exists or the percentage is not positive.
    ''' </summary>
    Private Function DescAdicional(ByVal cdVerbaHomologanet As String) As String
        DescAdicional = ""
        Dim snpVerbaHN As DAORecordset
        glbSQL = "SELECT * FROM VerbasHomologanet VH WHERE VH.CdVerbaHomologanet = " & Chr(34) & Replace(cdVerbaHomologanet, Chr(34), Chr(34) & Chr(34)) & Chr(34)
        ' Not True is False, and False equals 0, so this branch runs when the query succeeds.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enumSomenteLeitura, glbPlataforma, snpVerbaHN)) = 0 Then
            ' AndAlso keeps nrPercentual from being read when no row was found.
            If Not snpVerbaHN.EOF AndAlso snpVerbaHN!nrPercentual.Value > 0 Then
                ' The "##0" format drops leading zeros and gives at least one digit. Example: 15
                ' gives " 15%".
                DescAdicional = " " & VB6Methods.Format6(snpVerbaHN!nrPercentual.Value, "##0", 0, 0) & "%"
            End If
        End If
    End Function

End Class
