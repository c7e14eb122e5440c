' Saves one 13th-salary instalment row and sets up the entry controls for it. GravaParcela calls
' LeituraParcela to load any existing row for the same registration, contract, type, period year
' and instalment month into snpParcelas. It then inserts a new row, or rewrites the existing one
' in individual mode only, and may also update the acquisition row, all inside one transaction.
' Most column values come from form controls, and the flag columns get single-letter codes.
' MostraInstalacao sets masks, default values and enabled states from the value/percentage choice,
' the combo index and the snpInstalacao13Salario settings.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrProgramacao13Salario
    Inherits SUControlador

    ''' <summary>
    ''' The option pair decides whether txtValorPercentual holds an amount or a percentage.
    ''' GravaParcela stores this as "V" or "P", and MostraInstalacao changes the input mask to
    ''' match.
    ''' </summary>
    Public WithEvents optValor As SUControls.ISUOptionButton
    Public WithEvents optPercentual As SUControls.ISUOptionButton

    ''' <summary>
    ''' Builds the whole statement as text in locSql, formatting dates as #mm/dd/yyyy#, numbers
    ''' through supConverteNumeroFormatoAmericano and text flags through supDuplicaAspas inside
    ''' double quotes.
    ''' </summary>
    Private Sub GravaParcela()
        ' LeituraParcela must run first, because the EOF state of snpParcelas decides both the
        ' InParcela value and the choice between insert and update.
        LeituraParcela()
        ' A new row is marked "D". An existing row keeps its stored inParcela, so an update writes
        ' that same value back.
        If snpParcelas.EOF Then
            LocInParcela = "D"
        Else
            LocInParcela = snpParcelas("inParcela").Value
        End If
        ' Authorization is checked only in individual mode. A denial restores the mouse pointer
        ' and returns before any transaction is opened.
        If optIndividual.Value = True Then
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub
            End If
        End If
        ' From here on, every path ends either in supRollback or in supCommitTrans at Fim.
        supBeginTrans()
        If snpParcelas.EOF Then
            ' The column names below and the values appended after VALUES are matched by position,
            ' so adding or moving a column means editing both lists at the same place.
            locSql = "INSERT INTO Periodo13SParcelas ("
            locSql = locSql & "CdMatricula, "
            locSql = locSql & "sqContrato, "
            locSql = locSql & "NrAnoPeriodo, "
            locSql = locSql & "Tp13Salario, "
            locSql = locSql & "dtParcela, "
            locSql = locSql & "NrMesProjetado, "
            locSql = locSql & "NrAvosTrab, "
            locSql = locSql & "NrAvosProjetado, "
            locSql = locSql & "nrAvosParcela, "
            locSql = locSql & "InPagtoParcela, "
            locSql = locSql & "pcParcela, "
            locSql = locSql & "vlParcela, "
            locSql = locSql & "InPagaMediaParcela, "
            locSql = locSql & "CdTipoMedia, "
            locSql = locSql & "InDesconta13SAnterior, "
            locSql = locSql & "InPagaAdtoAnterior, "
            locSql = locSql & "InPagaFolhaMes, "
            locSql = locSql & "dtPagamento, "
            locSql = locSql & "vlAnterior, "
            locSql = locSql & "pcAnterior, "
            locSql = locSql & "vlMediaAnterior, "
            locSql = locSql & "pcMediaAnterior, "
            locSql = locSql & "InParcela, "
            locSql = locSql & "InPagaAvosPerdidos, "
            locSql = locSql & "vlBase13S, "
            locSql = locSql & "vlBaseMedia13S, "
            locSql = locSql & "vlCalculado, "
            locSql = locSql & "vlMediaCalculado, "
            locSql = locSql & "pcVlCalculado, "
            locSql = locSql & "PcVlMediaCalculado, "
            locSql = locSql & "InColetivo) "
            locSql = locSql & "VALUES ("
            locSql = locSql & LoccdMatricula
            locSql = locSql & ", " & locSqcontrato
            ' mskDtPeriodo holds the period year. CLng raises an error if that text is not
            ' numeric.
            locSql = locSql & ", " & CLng(mskDtPeriodo.Text)
            locSql = locSql & ", " & """" & supDuplicaAspas(locTp13Salario) & """"
            ' mskDtParcela supplies only month and year, so "01/" is added to get the first day.
            ' The result is read as dd/mm/yyyy and rewritten as mm/dd/yyyy. For example, month 03
            ' becomes "01/03/yyyy" and then #03/01/yyyy#.
            locSql = locSql & ", #" & VB6Methods.Format6(VB6Methods.Format6("01" & "/" & mskDtParcela.FormattedText, "dd/mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
            locSql = locSql & ", " & """" & supDuplicaAspas(mskNrMesProjetado.Text) & """"
            locSql = locSql & ", " & locNrAvosGanhos
            ' Projected avos are the projected month minus the month of glbDtRef. For example, a
            ' projected month of 12 with glbDtRef in September gives 3.
            locSql = locSql & ", " & supConverteNumeroFormatoAmericano(CDbl(mskNrMesProjetado.Text) - Month(glbDtRef))
            locSql = locSql & ", " & supConverteNumeroFormatoAmericano(locNrAvosGanhos)
            ' The instalment's avos equal the avos earned, and the same value is kept in
            ' locNrAvosParc.
            locNrAvosParc = locNrAvosGanhos
            ' Only one of pcParcela and vlParcela receives the typed number; the other is zero. In
            ' value mode with 1500,00 typed, the values are "V", 0 and 1500.
            If optValor.Value = True Then
                locSql = locSql & ", " & """" & supDuplicaAspas("V") & """"
                locSql = locSql & ", " & supConverteNumeroFormatoAmericano(0)
                locSql = locSql & ", " & supConverteNumeroFormatoAmericano(txtValorPercentual.Text)
            Else
                locSql = locSql & ", " & """" & supDuplicaAspas("P") & """"
                locSql = locSql & ", " & supConverteNumeroFormatoAmericano(txtValorPercentual.Text)
                locSql = locSql & ", " & supConverteNumeroFormatoAmericano(0)
            End If
            ' CdTipoMedia comes from the installation settings only when the media box is checked.
            ' Otherwise it is stored as 0.
            If chkinPagaMedia13s.Value = 1 Then
                locSql = locSql & ", " & """" & supDuplicaAspas("S") & """"
                locSql = locSql & ", " & snpInstalacao13Salario("CdTipoMedia").Value
            Else
                locSql = locSql & ", " & """" & supDuplicaAspas("N") & """"
                locSql = locSql & ", " & 0
            End If
            '***Coloca Dedução do 13º Anterior***
            If optinDescValor13sAnt.Value = True Then
                ' The four deduction options are tested in order, and the first one selected
                ' supplies the code for InDesconta13SAnterior.
                locSql = locSql & ", " & """" & supDuplicaAspas("D") & """"
            ElseIf optInDescPerc13sAnt.Value = True Then
                locSql = locSql & ", " & """" & supDuplicaAspas("P") & """"
            ElseIf optinDeduzValor13sAnt.Value = True Then
                locSql = locSql & ", " & """" & supDuplicaAspas("X") & """"
            ElseIf optinDeduzPerc13sAnt.Value = True Then
                locSql = locSql & ", " & """" & supDuplicaAspas("Y") & """"
            End If
            ' The advance flag is "S" only when the box is checked and the combo is at index 0.
            ' Any other type stores "N" even if the box is checked.
            If chkInPagaAdtoAnterior.Value = 1 And cboTp13Salario.ListIndex = 0 Then
                locSql = locSql & ", " & """" & supDuplicaAspas("S") & """"
            Else
                locSql = locSql & ", " & """" & supDuplicaAspas("N") & """"
            End If
            ' Paying through the monthly payroll stores a NULL payment date. Otherwise
            ' mskDtPagamento already holds a full date and is only reordered to mm/dd/yyyy.
            If chkInPagaFolhaMes.Value = 1 Then
                locSql = locSql & ", " & """" & supDuplicaAspas("S") & """"
                locSql = locSql & ", " & "NULL"
            Else
                locSql = locSql & ", " & """" & supDuplicaAspas("N") & """"
                locSql = locSql & ", #" & VB6Methods.Format6(mskDtPagamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            End If
            ' The four previous-amount fields are written exactly as they currently stand on the
            ' form instance.
            locSql = locSql & ", " & supConverteNumeroFormatoAmericano(locVlAnterior)
            locSql = locSql & ", " & supConverteNumeroFormatoAmericano(locPcAnterior)
            locSql = locSql & ", " & supConverteNumeroFormatoAmericano(locVlMediaAnterior)
            locSql = locSql & ", " & supConverteNumeroFormatoAmericano(LocPcMediaAnterior)
            locSql = locSql & ", " & """" & supDuplicaAspas(LocInParcela) & """"
            If chkPagarMesesPerdidos.Value = 1 Then
                locSql = locSql & ", " & """" & supDuplicaAspas("S") & """"
            Else
                locSql = locSql & ", " & """" & supDuplicaAspas("N") & """"
            End If
            ' The six base and calculated columns, from vlBase13S to PcVlMediaCalculado, always
            ' start at zero here.
            locSql = locSql & ", " & supConverteNumeroFormatoAmericano(0)
            locSql = locSql & ", " & supConverteNumeroFormatoAmericano(0)
            locSql = locSql & ", " & supConverteNumeroFormatoAmericano(0)
            locSql = locSql & ", " & supConverteNumeroFormatoAmericano(0)
            locSql = locSql & ", " & supConverteNumeroFormatoAmericano(0)
            locSql = locSql & ", " & supConverteNumeroFormatoAmericano(0)
            ' LocInColetivo is appended without quotes, so it must already be a valid SQL literal.
            locSql = locSql & ", " & LocInColetivo
            locSql = locSql & ")"
        Else
            ' An existing row is overwritten only in individual mode. Otherwise control jumps to
            ' Fim and commits without running any statement.
            If optIndividual.Value = True Then
                locSql = "UPDATE Periodo13SParcelas SET "
                locSql = locSql & "CdMatricula = " & LoccdMatricula
                locSql = locSql & ", sqContrato = " & locSqcontrato
                locSql = locSql & ", NrAnoPeriodo = " & CLng(mskDtPeriodo.Text)
                locSql = locSql & ", Tp13Salario = " & """" & supDuplicaAspas(locTp13Salario) & """"
                locSql = locSql & ", dtParcela = #" & VB6Methods.Format6(VB6Methods.Format6("01" & "/" & mskDtParcela.FormattedText, "dd/mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                locSql = locSql & ", NrMesProjetado = " & """" & supDuplicaAspas(mskNrMesProjetado.Text) & """"
                locSql = locSql & ", NrAvosTrab = " & locNrAvosGanhos
                locSql = locSql & ", NrAvosProjetado = " & supConverteNumeroFormatoAmericano(CDbl(mskNrMesProjetado.Text) - Month(glbDtRef))
                locSql = locSql & ", nrAvosParcela = " & supConverteNumeroFormatoAmericano(locNrAvosGanhos)
                locNrAvosParc = locNrAvosGanhos
                If optValor.Value = True Then
                    locSql = locSql & ", InPagtoParcela = " & """" & supDuplicaAspas("V") & """"
                    locSql = locSql & ", pcParcela = " & supConverteNumeroFormatoAmericano(0)
                    locSql = locSql & ", vlParcela = " & supConverteNumeroFormatoAmericano(txtValorPercentual.Text)
                Else
                    locSql = locSql & ", InPagtoParcela = " & """" & supDuplicaAspas("P") & """"
                    locSql = locSql & ", pcParcela = " & supConverteNumeroFormatoAmericano(txtValorPercentual.Text)
                    locSql = locSql & ", vlParcela = " & supConverteNumeroFormatoAmericano(0)
                End If
                If chkinPagaMedia13s.Value = 1 Then
                    locSql = locSql & ", InPagaMediaParcela = " & """" & supDuplicaAspas("S") & """"
                    locSql = locSql & ", CdTipoMedia = " & snpInstalacao13Salario("CdTipoMedia").Value
                Else
                    locSql = locSql & ", InPagaMediaParcela = " & """" & supDuplicaAspas("N") & """"
                    locSql = locSql & ", CdTipoMedia = " & 0
                End If
                '***Coloca Dedução do 13º Anterior***
                If optinDescValor13sAnt.Value = True Then
                    locSql = locSql & ", InDesconta13SAnterior = " & """" & supDuplicaAspas("D") & """"
                ElseIf optInDescPerc13sAnt.Value = True Then
                    locSql = locSql & ", InDesconta13SAnterior = " & """" & supDuplicaAspas("P") & """"
                ElseIf optinDeduzValor13sAnt.Value = True Then
                    locSql = locSql & ", InDesconta13SAnterior = " & """" & supDuplicaAspas("X") & """"
                ElseIf optinDeduzPerc13sAnt.Value = True Then
                    locSql = locSql & ", InDesconta13SAnterior = " & """" & supDuplicaAspas("Y") & """"
                End If
                If chkInPagaAdtoAnterior.Value = 1 And cboTp13Salario.ListIndex = 0 Then
                    locSql = locSql & ", InPagaAdtoAnterior = " & """" & supDuplicaAspas("S") & """"
                Else
                    locSql = locSql & ", InPagaAdtoAnterior = " & """" & supDuplicaAspas("N") & """"
                End If
                If chkInPagaFolhaMes.Value = 1 Then
                    locSql = locSql & ", InPagaFolhaMes = " & """" & supDuplicaAspas("S") & """"
                    locSql = locSql & ", dtPagamento = " & "NULL"
                Else
                    locSql = locSql & ", InPagaFolhaMes = " & """" & supDuplicaAspas("N") & """"
                    locSql = locSql & ", dtPagamento = #" & VB6Methods.Format6(mskDtPagamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                End If
                locSql = locSql & ", vlAnterior = " & supConverteNumeroFormatoAmericano(locVlAnterior)
                locSql = locSql & ", pcAnterior = " & supConverteNumeroFormatoAmericano(locPcAnterior)
                locSql = locSql & ", vlMediaAnterior = " & supConverteNumeroFormatoAmericano(locVlMediaAnterior)
                locSql = locSql & ", pcMediaAnterior = " & supConverteNumeroFormatoAmericano(LocPcMediaAnterior)
                locSql = locSql & ", InParcela = " & """" & supDuplicaAspas(LocInParcela) & """"
                If chkPagarMesesPerdidos.Value = 1 Then
                    locSql = locSql & ", InPagaAvosPerdidos = " & """" & supDuplicaAspas("S") & """"
                Else
                    locSql = locSql & ", InPagaAvosPerdidos = " & """" & supDuplicaAspas("N") & """"
                End If
                ' Overwriting a row also resets its calculated columns to zero, just as an insert
                ' does.
                locSql = locSql & ", vlBase13S = " & supConverteNumeroFormatoAmericano(0)
                locSql = locSql & ", vlBaseMedia13S = " & supConverteNumeroFormatoAmericano(0)
                locSql = locSql & ", vlCalculado = " & supConverteNumeroFormatoAmericano(0)
                locSql = locSql & ", vlMediaCalculado = " & supConverteNumeroFormatoAmericano(0)
                locSql = locSql & ", pcVlCalculado = " & supConverteNumeroFormatoAmericano(0)
                locSql = locSql & ", PcVlMediaCalculado = " & supConverteNumeroFormatoAmericano(0)
                locSql = locSql & ", InColetivo = " & LocInColetivo
                ' The WHERE clause uses the same five keys as LeituraParcela, so it targets the
                ' row that was just found.
                locSql = locSql & " where (CdMatricula = " & LoccdMatricula
                locSql = locSql & " and SqContrato = " & locSqcontrato & ")"
                locSql = locSql & " and Tp13Salario ='" & Replace(locTp13Salario, "'", "''") & "'"
                locSql = locSql & " and NrAnoPeriodo = " & CLng(mskDtPeriodo.Text)
                locSql = locSql & " and DtParcela = #" & VB6Methods.Format6("01" & "/" & mskDtParcela.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            Else
                GoTo Fim
            End If
        End If
        ' If the insert or update fails, the transaction is rolled back and the method returns
        ' without reaching the commit.
        If Not supCreateRecordset(locSql, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            supRollback() : Exit Sub
        End If
        ' The acquisition row is touched only when lost months are paid and locNrAvosAbonados is
        ' positive. Because it runs in the same transaction, both changes are committed or rolled
        ' back together.
        If chkPagarMesesPerdidos.Value = 1 And locNrAvosAbonados > 0 Then
            locSql = "update Periodo13SAquisicao"
            locSql = locSql & " set NrAvosAbonados = " & locNrAvosAbonados
            locSql = locSql & " where (CdMatricula = " & LoccdMatricula
            locSql = locSql & " and SqContrato = " & locSqcontrato & ")"
            locSql = locSql & " and NrAnoPeriodo = " & CLng(mskDtPeriodo.Text)
            If Not supCreateRecordset(locSql, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                supRollback() : Exit Sub
            End If
        End If
' Reached after the statements succeed, or straight from the skipped update, and commits the
' transaction opened above.
Fim:
        supCommitTrans()
    End Sub

    Public Sub lblInParcela_Click()

    End Sub
    ''' <summary>
    ''' Loads into snpParcelas the instalment row matching the registration, contract, type, period
    ''' year and first day of the instalment month. A failed query simply returns without telling
    ''' the caller.
    ''' </summary>
    Private Sub LeituraParcela()
        locSql = "SELECT * from Periodo13SParcelas "
        locSql = locSql & " where (CdMatricula = " & LoccdMatricula
        locSql = locSql & " and SqContrato = " & locSqcontrato & ")"
        ' Here the type is written in single quotes with embedded quotes doubled by Replace, while
        ' the insert path uses double quotes through supDuplicaAspas.
        locSql = locSql & " and Tp13Salario ='" & Replace(locTp13Salario, "'", "''") & "'"
        locSql = locSql & " and NrAnoPeriodo = " & CLng(mskDtPeriodo.Text)
        ' The date key is built as "01/" plus the month/year text, then formatted as mm/dd/yyyy
        ' for the # literal.
        locSql = locSql & " and DtParcela = #" & VB6Methods.Format6("01" & "/" & mskDtParcela.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        If Not supCreateRecordset(locSql, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpParcelas) Then
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Resets the projected month to 12, then configures the controls for value mode or percentage
    ''' mode. If neither option is selected, only the reset happens.
    ''' </summary>
    Private Sub MostraInstalacao()
        mskNrMesProjetado.Text = "12"
        ' Value mode accepts up to nine integer digits and two decimals. It locks the projected
        ' month and the media box, clears both checkboxes and returns early.
        If optValor.Value = True Then
            txtValorPercentual.Mask = "########0,00"
            txtValorPercentual.Tag = "N 9,2"
            mskNrMesProjetado.Enabled = False
            chkinPagaMedia13s.Enabled = False
            chkPagarMesesPerdidos.Value = 0
            chkinPagaMedia13s.Value = 0

            Exit Sub
        ElseIf optPercentual.Value = True Then
            ' Percentage mode limits input to three integer digits and two decimals. The combo
            ' index then chooses which installation setting decides the media box.
            txtValorPercentual.Mask = "##0,00"
            txtValorPercentual.Tag = "N 3,2"
            ' For index 0, PcLimite is filled in only when the field is blank, so a percentage
            ' already typed is kept.
            If cboTp13Salario.ListIndex = 0 Then
                If Trim(txtValorPercentual.Text) = "" Then
                    txtValorPercentual.Text = VB6Methods.Format6(snpInstalacao13Salario("PcLimite").Value, "##0.00", 0, 0)
                End If
                If snpInstalacao13Salario("InPagaMedia13SAdto").Value = "S" Then chkinPagaMedia13s.Value = 1
            ElseIf cboTp13Salario.ListIndex = 1 Then
                ' For index 1, the percentage is always forced to 100, replacing whatever was
                ' typed.
                txtValorPercentual.Text = VB6Methods.Format6(100, "##0.00", 0, 0)
                If snpInstalacao13Salario("InPagaMediaAnual").Value = "S" Then chkinPagaMedia13s.Value = 1
            ElseIf cboTp13Salario.ListIndex = 2 Then
                ' For index 2, the typed percentage is left unchanged, and only the media default
                ' is applied.
                If snpInstalacao13Salario("InPagaMediaFinal").Value = "S" Then chkinPagaMedia13s.Value = 1
            End If
            ' Only percentage mode re-enables these controls. The media box is set to 1 by the
            ' settings above but is never cleared in this mode.
            mskNrMesProjetado.Enabled = True
            chkinPagaMedia13s.Enabled = True
        End If
    End Sub

End Class
