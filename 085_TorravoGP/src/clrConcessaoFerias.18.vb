' Validates dates for the vacation-concession screen and checks whether a vacation start date
' collides with another concession period. ValidaData and ValidaDataPagamentoFunc reject dates
' that match a holiday of the employee's branch. ValidaData and ValidaDataPagamentoLot also handle
' weekends, which only the first rejects. The payment validators report through the shared flag
' LocDataOk, set to -1 and lowered to 0 on failure. VerificaPeriodoAnterior queries
' PeriodoConcessao first and falls back to the in-memory GlbProgramacaoFerias array only when the
' query returns no rows; on a hit it fills LocDtInicioAnterior/LocDtFimAnterior and may copy
' payment settings into a grid row.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary

Partial Public Class clrConcessaoFerias
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Returns PData unchanged when it is a valid date that is neither a holiday of the employee's
    ''' branch nor a weekend, and an empty string otherwise, so callers test the result for
    ''' emptiness. For example, a valid Saturday date gives Weekday6 = 7 and comes back as "".
    ''' </summary>
    Private Function ValidaData(PData, PMatricula, PContrato) As String
        Dim RegWork As DAORecordset
        Dim LocData As String
        Dim objFilial As String = ""

        ' Start from the input so that a date passing every check is returned as given.
        LocData = PData
        If VB6Methods.IsDate6(PData) = False Then
            LocData = ""
        Else
            ' The branch code comes from the employee's contract and must convert with CShort,
            ' because it is concatenated into the SQL as a number.
            objFilial = BuscaInformacaoFuncionario(PMatricula, PContrato, "CdFilial")

            glbSQL = "select DtFeriado from Feriado where CdFilial = " & CShort(objFilial)
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdClientSide1Way, glbPlataforma, RegWork) = True Then
                While Not RegWork.EOF
                    ' Both sides are formatted as dd/mm/yyyy strings, so any time part is ignored
                    ' and only the calendar day decides a match.
                    If VB6Methods.Format6(RegWork("DtFeriado").Value, "dd/mm/yyyy", 0, 0) = VB6Methods.Format6(PData, "dd/mm/yyyy", 0, 0) Then
                        LocData = ""
                        Exit While
                    Else
                        RegWork.MoveNext()
                    End If
                End While
                RegWork.Close()
                ' Weekday6 with first day 1 (Sunday) yields 1 for Sunday and 7 for Saturday; this
                ' check runs only when the holiday query opened.
                If VB6Support.Weekday6(CDate(PData), 1) = 1 Or VB6Support.Weekday6(CDate(PData), 1) = 7 Then
                    LocData = ""
                End If
            End If
        End If
        ValidaData = LocData
    End Function

    ''' <summary>
    ''' Sets LocDataOk to 0 when the batch payment date equals a holiday of the branch of the
    ''' employee in snpFuncionario; date validity and weekends are not examined here.
    ''' </summary>
    Private Sub ValidaDataPagamentoFunc()
        Dim RegWork As DAORecordset
        Dim LocFilial As String = ""

        ' -1 is the Visual Basic True value, and it stays so when the holiday query cannot be
        ' opened.
        LocDataOk = -1
        LocFilial = BuscaInformacaoFuncionario(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, "CdFilial")
        glbSQL = "select DtFeriado from Feriado where CdFilial = " & CShort(LocFilial)
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdClientSide1Way, glbPlataforma, RegWork) = True Then
            While Not RegWork.EOF
                If VB6Methods.Format6(RegWork("DtFeriado").Value, "dd/mm/yyyy", 0, 0) = VB6Methods.Format6(mskDtPagamentoLot.FormattedText, "dd/mm/yyyy", 0, 0) Then
                    LocDataOk = 0
                    Exit While
                Else
                    RegWork.MoveNext()
                End If
            End While
            RegWork.Close()
        End If
    End Sub

    ''' <summary>
    ''' Checks the batch payment date and start date, then the payment month against glbDtRef, then
    ''' warns about weekends; supVoltaCampo moves focus back to the field to correct.
    ''' </summary>
    Private Sub ValidaDataPagamentoLot()
        LocDataOk = -1
        If VB6Methods.IsDate6(mskDtPagamentoLot.FormattedText) = False Then
            supSMsgBox("Data inválida.", 48)
            LocDataOk = 0
            supVoltaCampo(mskDtPagamentoLot)
            Exit Sub
        Else
            If VB6Methods.IsDate6(mskDtInicioConcLot.FormattedText) = False Then
                supSMsgBox("Data de início inválida.", 48)
                LocDataOk = 0
                ' An invalid start date returns focus to the lotação option rather than to the
                ' date field.
                supVoltaCampo(optLotacao)
                Exit Sub
            End If
        End If
        ' The payment date is reduced to day 1 of its month before comparing, so any day in
        ' glbDtRef's month or later passes; a payment on day 15 of the month before becomes day 1
        ' of that month and is refused.
        If VB6Methods.CDate6("01/" & VB6Methods.Format6(mskDtPagamentoLot.FormattedText, "mm/yyyy", 0, 0)) < VB6Methods.CDate6(glbDtRef) Then
            supSMsgBox("A data deve ser entre o mês de início das férias e a data da folha.", 48)
            supVoltaCampo(mskDtPagamentoLot)
            Exit Sub
        End If

        ' A weekend date only produces a warning; LocDataOk keeps the value set above.
        If VB6Support.Weekday6(CDate(mskDtPagamentoLot.FormattedText), 1) = 1 Or VB6Support.Weekday6(CDate(mskDtPagamentoLot.FormattedText), 1) = 7 Then
            supSMsgBox("A data deverá ser dia útil.", 48)
        End If
    End Sub

    ''' <summary>
    ''' A non-empty glbCdMatricula overrides LoccdMatricula before the admission date and vacation
    ''' type are read for the contract in mskSqContrato.
    ''' </summary>
    Private Sub InformacaoFuncionario()
        CmdBotaoConsultaEspecifica.Enabled = False
        If glbCdMatricula <> "" Then
            LoccdMatricula = glbCdMatricula
        End If
        mskDtAdmissao.Text = BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text(), "dtAdmissao")
        LoccdTipoFerias = BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text(), "cdTipoFerias")
    End Sub

    ''' <summary>
    ''' Returns nonzero when FichaFinanceira has a row for the contract with TpCalculo 3, the given
    ''' SqHabilitacao and a competence equal to day 1 of PData's month; 0 when none exists or the
    ''' query fails.
    ''' </summary>
    Private Function VerificaFichaFinanceira(PMatricula, PContrato, PData, PHabilitacao) As Short
        ' This local glbSQL shadows the shared field, so the shared SQL text is left untouched by
        ' this function.
        Dim glbSQL As String
        glbSQL = "select top 1 cdMatricula from FichaFinanceira"
        VerificaFichaFinanceira = 0
        Dim RegWork As DAORecordset
        ' The competence is built as "01/mm/yyyy" and then reformatted to mm/dd/yyyy for the #
        ' date literal, so any day of the month maps to its first day.
        If supCreateRecordset(glbSQL & " where CdMatricula =" & PMatricula & " and SqContrato = " & PContrato & " and DtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(PData, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#" & " and TpCalculo = 3" & " and SqHabilitacao = " & PHabilitacao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdClientSide1Way, glbPlataforma, RegWork) = True Then
            If RegWork.RecordCount > 0 Then
                ' Assigning True to a Short return gives -1.
                VerificaFichaFinanceira = True
            End If
            RegWork.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns nonzero when PData falls inside another concession period of the contract, or when
    ''' the granted range overlaps one. On a hit it records that period's bounds, and when PLotacao
    ''' is False it copies its payment flags and percentages into
    ''' GlbProgramacaoFerias(pNrLinhaGrid).
    ''' </summary>
    Private Function VerificaPeriodoAnterior(PMatricula As Object, PContrato As Object, PData As String, PLotacao As Object, pNrPeriodo As Object, pNrLinhaGrid As Object, pNrDiasFeriasConcedidas As Object) As Short
        Dim RegWork As DAORecordset
        VerificaPeriodoAnterior = 0
        If VB6Methods.IsDate6(PData) Then
            ' First query: periods of this contract whose concession range contains PData,
            ' excluding period pNrPeriodo itself.
            glbSQL = "Select * from PeriodoConcessao "
            glbSQL = glbSQL & " Where (cdMatricula =" & Val(PMatricula)
            glbSQL = glbSQL & " and sqContrato = " & Val(PContrato) & ")"
            glbSQL = glbSQL & " and (#" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "# between  periodoconcessao.dtinicioconcessao and periodoconcessao.dtfimconcessao"
            glbSQL = glbSQL & " and (#" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "# between  periodoconcessao.dtinicioconcessao and periodoconcessao.dtfimconcessao"
            glbSQL = glbSQL & ")"
            glbSQL = glbSQL & " and nrPeriodo <> " & pNrPeriodo & " ) "
            Dim ContFerias As Short
            Dim DtFimConc As String = ""
            If pNrDiasFeriasConcedidas > 0 Then
                DtFimConc = ""
                ' The granted range ends days-1 after PData, so 30 days starting on day 1 end on
                ' day 30.
                DtFimConc = CStr(VB6VariantMethods.DateAdd6("d", pNrDiasFeriasConcedidas - 1, PData))
                ' The union adds periods that start or end within that range, catching overlaps
                ' that do not contain PData itself.
                glbSQL = glbSQL & " UNION "
                glbSQL = glbSQL & " Select * from PeriodoConcessao "
                glbSQL = glbSQL & " Where (cdMatricula =" & Val(PMatricula)
                glbSQL = glbSQL & " and sqContrato = " & Val(PContrato) & ")"
                glbSQL = glbSQL & " and ( (periodoconcessao.dtinicioconcessao BETWEEN   #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(DtFimConc, "MM/DD/YYYY", 0, 0) & "#) "
                glbSQL = glbSQL & " or (periodoconcessao.dtFimConcessao BETWEEN   #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(DtFimConc, "MM/DD/YYYY", 0, 0) & "# ) )  "
                glbSQL = glbSQL & " and nrPeriodo <> " & pNrPeriodo
            End If

            ' Highest SqHabilitacaoFicha first, because only the first returned row is examined
            ' below.
            glbSQL = glbSQL & " order by SqHabilitacaoFicha Desc"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdClientSide1Way, glbPlataforma, RegWork) = True Then

                Dim sSqHabEmProcessamento As String = ""
                If RegWork.EOF Then
                    ' The in-memory array is scanned only when its upper bound exceeds 1, from
                    ' index 1 upward.
                    If VB6ArrayMethods.UBound6(GlbProgramacaoFerias, 1) > 1 Then
                        For ContFerias = 1 To VB6ArrayMethods.UBound6(GlbProgramacaoFerias, 1)
                            If VB6Methods.IsDate6(GlbProgramacaoFerias(ContFerias).dtInicioConcessao) And VB6Methods.IsDate6(GlbProgramacaoFerias(ContFerias).DtFimConcessao) Then
                                ' With pNrPeriodo 5 the key is "501"; a row whose ficha is "702"
                                ' gives sSqHabEmProcessamento "5" and can match below, while a row
                                ' whose ficha is "501" gives "501" and is skipped by the first
                                ' test.
                                If pNrPeriodo & "01" <> Trim(GlbProgramacaoFerias(ContFerias).SqHabilitacaoFicha) Then
                                    sSqHabEmProcessamento = CStr(pNrPeriodo)
                                Else
                                    sSqHabEmProcessamento = Trim(GlbProgramacaoFerias(ContFerias).SqHabilitacaoFicha)
                                End If
                                ' The first array row whose range contains PData and whose ficha
                                ' differs from the period being processed wins; its settings are
                                ' copied and the loop ends.
                                If VB6Methods.CDate6(PData) >= VB6Methods.CDate6(GlbProgramacaoFerias(ContFerias).dtInicioConcessao) And VB6Methods.CDate6(PData) <= VB6Methods.CDate6(GlbProgramacaoFerias(ContFerias).DtFimConcessao) And Val(Trim(GlbProgramacaoFerias(ContFerias).SqHabilitacaoFicha)) <> Val(sSqHabEmProcessamento) And GlbProgramacaoFerias(ContFerias).SqHabilitacaoFicha > 0 Then
                                    VerificaPeriodoAnterior = True
                                    LocDtFimAnterior = GlbProgramacaoFerias(ContFerias).DtFimConcessao
                                    LocDtInicioAnterior = GlbProgramacaoFerias(ContFerias).dtInicioConcessao
                                    If PLotacao = False Then
                                        GlbProgramacaoFerias(pNrLinhaGrid).inPgtoFerias.Value = GlbProgramacaoFerias(ContFerias).inPgtoFerias.Value
                                        GlbProgramacaoFerias(pNrLinhaGrid).inPgtoAbono.Value = GlbProgramacaoFerias(ContFerias).inPgtoAbono.Value
                                        GlbProgramacaoFerias(pNrLinhaGrid).inPgtoAbonoAnt.Value = GlbProgramacaoFerias(ContFerias).inPgtoAbono.Value
                                        GlbProgramacaoFerias(pNrLinhaGrid).inPgtoMediaFerias.Value = GlbProgramacaoFerias(ContFerias).inPgtoMediaFerias.Value
                                        GlbProgramacaoFerias(pNrLinhaGrid).inPagtoFeriasDobro = GlbProgramacaoFerias(ContFerias).inPagtoFeriasDobro
                                        ' The copied row always starts with 13th-salary and
                                        ' month-salary payment turned off ("N").
                                        GlbProgramacaoFerias(pNrLinhaGrid).inPgto13Salario.Value = "N"
                                        GlbProgramacaoFerias(pNrLinhaGrid).inPgtoSalarioMesFerias.Value = "N"
                                        GlbProgramacaoFerias(pNrLinhaGrid).VlPercTercoFerias = GlbProgramacaoFerias(ContFerias).VlPercTercoFerias
                                        GlbProgramacaoFerias(pNrLinhaGrid).vlPercTercoAbono = GlbProgramacaoFerias(ContFerias).vlPercTercoAbono
                                        GlbProgramacaoFerias(pNrLinhaGrid).vlPercTercoMedia = GlbProgramacaoFerias(ContFerias).vlPercTercoMedia
                                        GlbProgramacaoFerias(pNrLinhaGrid).VlPerc13Salario = GlbProgramacaoFerias(ContFerias).VlPerc13Salario
                                        GlbProgramacaoFerias(pNrLinhaGrid).InPagtoFolha = GlbProgramacaoFerias(ContFerias).InPagtoFolha
                                        ' A null advance flag becomes 0.
                                        GlbProgramacaoFerias(pNrLinhaGrid).inPagaAdtoAnalitico = If(Not IsNull(GlbProgramacaoFerias(ContFerias).inPagaAdtoAnalitico), GlbProgramacaoFerias(ContFerias).inPagaAdtoAnalitico, 0)
                                        GlbProgramacaoFerias(pNrLinhaGrid).InTransicaoVerbas = GlbProgramacaoFerias(ContFerias).InTransicaoVerbas
                                        ' Only one payment date is carried over: the payroll date
                                        ' when InPagtoFolha is "S", the separate payment date
                                        ' otherwise.
                                        If GlbProgramacaoFerias(ContFerias).InPagtoFolha = "S" Then
                                            GlbProgramacaoFerias(pNrLinhaGrid).DtPgtoFolha = GlbProgramacaoFerias(ContFerias).DtPgtoFolha
                                        Else
                                            GlbProgramacaoFerias(pNrLinhaGrid).DtPagamento = GlbProgramacaoFerias(ContFerias).DtPagamento
                                        End If
                                    End If
                                    Exit For
                                ElseIf ((VB6Methods.CDate6(PData) >= VB6Methods.CDate6(GlbProgramacaoFerias(ContFerias).dtInicioConcessao) And VB6Methods.CDate6(PData) <= VB6Methods.CDate6(GlbProgramacaoFerias(ContFerias).DtFimConcessao)) And pNrPeriodo = GlbProgramacaoFerias(ContFerias).SqHabilitacaoFicha) And GlbProgramacaoFerias(ContFerias).SqHabilitacaoFicha > 0 Then
                                    VerificaPeriodoAnterior = True
                                    Exit Function
                                End If
                            End If
                        Next ContFerias
                    End If
                Else
                    If pNrPeriodo = RegWork("NrPeriodo").Value And pNrLinhaGrid = 1 Then
                        Exit Function
                    Else
                        VerificaPeriodoAnterior = True
                        LocDtFimAnterior = RegWork("DtFimConcessao").Value
                        LocDtInicioAnterior = RegWork("dtInicioConcessao").Value
                        If PLotacao = False Then
                            GlbProgramacaoFerias(pNrLinhaGrid).inPgtoFerias.Value = RegWork("inPgtoFerias").Value
                            GlbProgramacaoFerias(pNrLinhaGrid).inPgtoAbono.Value = RegWork("inPgtoAbono").Value
                            GlbProgramacaoFerias(pNrLinhaGrid).inPgtoAbonoAnt.Value = RegWork("inPgtoAbono").Value
                            GlbProgramacaoFerias(pNrLinhaGrid).inPgtoMediaFerias.Value = RegWork("inPgtoMediaFerias").Value
                            GlbProgramacaoFerias(pNrLinhaGrid).inPagtoFeriasDobro = RegWork("inPagtoFeriasDobro").Value
                            GlbProgramacaoFerias(pNrLinhaGrid).inPgto13Salario.Value = "N"
                            GlbProgramacaoFerias(pNrLinhaGrid).inPgtoSalarioMesFerias.Value = "N"
                            ' Null percentages from the database are stored as 0.
                            GlbProgramacaoFerias(pNrLinhaGrid).VlPercTercoFerias = If(IsNull(RegWork("VlPercTercoFerias").Value), 0, RegWork("VlPercTercoFerias").Value)
                            GlbProgramacaoFerias(pNrLinhaGrid).vlPercTercoAbono = If(IsNull(RegWork("vlPercTercoAbono").Value), 0, RegWork("vlPercTercoAbono").Value)
                            GlbProgramacaoFerias(pNrLinhaGrid).vlPercTercoMedia = If(IsNull(RegWork("vlPercTercoMedia").Value), 0, RegWork("vlPercTercoMedia").Value)
                            GlbProgramacaoFerias(pNrLinhaGrid).VlPerc13Salario = If(IsNull(RegWork("VlPerc13Salario").Value), 0, RegWork("VlPerc13Salario").Value)
                            GlbProgramacaoFerias(pNrLinhaGrid).InPagtoFolha = RegWork("InPagtoFolha").Value
                            GlbProgramacaoFerias(pNrLinhaGrid).inPagaAdtoAnalitico = If(IsNull(RegWork("inPagaAdtoAnalitico").Value), 0, RegWork("inPagaAdtoAnalitico").Value)
                            GlbProgramacaoFerias(pNrLinhaGrid).InTransicaoVerbas = RegWork("InTransicaoVerbas").Value
                            If RegWork("InPagtoFolha").Value = "S" Then
                                GlbProgramacaoFerias(pNrLinhaGrid).DtPgtoFolha = RegWork("DtPgtoFolha").Value
                            Else
                                GlbProgramacaoFerias(pNrLinhaGrid).DtPagamento = RegWork("DtPagamento").Value
                            End If
                        End If
                    End If
                End If
                RegWork.Close()
            End If
        End If
    End Function

End Class
