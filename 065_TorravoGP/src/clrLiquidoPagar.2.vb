' Event handlers that let the user pick a payment date range, "from" and "to", for Liquido
' records. Each lookup button builds a SELECT DISTINCT query in shared globals such as glbSQL and
' glbNomeTabela, calls supConsultaTabela, and then reads the chosen date from glbItemSelect. Each
' calendar button sets glbdtCalendario, opens the modal calendar form, and reads the same global
' back. Choosing a "from" date always clears the "to" field, so a new start is never paired with
' an old end.
Imports SUControls
Imports SULibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrLiquidoPagar
    Inherits SULibrary.SUControlador

    Public WithEvents cmdDataLiquidoAte As SUControls.ISUCommandButton
    Public WithEvents cmdDataLiquidoDe As SUControls.ISUCommandButton
    Public WithEvents mskDataPagamentoDe As SUControls.ISUMask

    Public Sub cmdDataLiquidoAte_Click()
        Try
            Screen6.MousePointer = 11
            cmdDataLiquidoAte.Enabled = False
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTamanhoColunas = "10"
            glbTituloConsulta = "Data de Pagamento"
            glbNomeTabela = "Liquido"
            glbCampo = "[dtPagamento]"
            glbNomeColunas = "[Data de Pagamento]"
            glbRetorno = "dtPagamento"
            glbSQL = "SELECT DISTINCT dtPagamento FROM Liquido "
            ' mskdtRef holds only month and year, so "01/" is prefixed to make the first day of
            ' that month. It is then formatted as mm/dd/yyyy inside # delimiters, so MM/YYYY
            ' becomes #MM/01/YYYY#.
            glbSQL = glbSQL & " WHERE dtCompetencia = #" & Format6("01/" & mskdtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND "
            ' When retroactive vacation is allowed and the calculation type is 3, the query is
            ' rebuilt from scratch. It then filters on the month and year of the payment date
            ' instead of the competence date. Both branches end with " AND ", so the tpCalculo
            ' condition on the next line always joins correctly.
            If locinPermiteFeriasRetroativa And locTpCalculo = 3 Then
                glbSQL = "SELECT DISTINCT dtPagamento FROM Liquido "
                glbSQL = glbSQL & " WHERE MONTH(dtPagamento) =" & Month(CDate(mskdtRef.FormattedText))
                glbSQL = glbSQL & " AND YEAR(dtPagamento) =" & Year(CDate(mskdtRef.FormattedText))
                glbSQL = glbSQL & " AND "
            End If
            glbSQL = glbSQL & " tpCalculo = " & locTpCalculo
            ' For calculation types 8, 9 and 10, a non-empty sequence combo adds a filter on
            ' sqHabilitacao. Val followed by CLng turns the combo text into a whole number before
            ' it goes into the SQL.
            If (locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10) AndAlso Trim(cboSqCalculo.Text) <> "" Then
                glbSQL = glbSQL & " AND sqHabilitacao = " & CLng(Val(cboSqCalculo.Text))
            End If
            ' Descending order puts the latest payment dates first for the "to" field.
            glbSQL = glbSQL & " ORDER BY dtPagamento DESC"
            supConsultaTabela("", Nothing)
            cmdDataLiquidoAte.Enabled = True
            ' An empty glbItemSelect means nothing was picked. In that case focus returns to the
            ' field and its text is left unchanged.
            If glbItemSelect <> "" Then
                mskDataPagamentoAte.Text = glbItemSelect
                supVoltaCampo(mskDataPagamentoAte)
            Else
                supVoltaCampo(mskDataPagamentoAte)
                ' The pointer is reset here because Exit Sub skips the reset further down.
                Screen6.MousePointer = 0
                Exit Sub
            End If

            Screen6.MousePointer = 0

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmdDataLiquidoDe_Click()
        Try
            Screen6.MousePointer = 11
            cmdDataLiquidoDe.Enabled = False
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTamanhoColunas = "10"
            glbTituloConsulta = "Data de Pagamento"
            glbNomeTabela = "Liquido"
            glbCampo = "[dtPagamento]"
            glbNomeColunas = "[Data de Pagamento]"
            glbRetorno = "dtPagamento"
            glbSQL = "SELECT DISTINCT dtPagamento FROM Liquido "
            glbSQL = glbSQL & " WHERE dtCompetencia = #" & Format6("01/" & mskdtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND "
            If locinPermiteFeriasRetroativa And locTpCalculo = 3 Then
                glbSQL = "SELECT DISTINCT dtPagamento FROM Liquido "
                glbSQL = glbSQL & " WHERE MONTH(dtPagamento) =" & Month(CDate(mskdtRef.FormattedText))
                glbSQL = glbSQL & " AND YEAR(dtPagamento) =" & Year(CDate(mskdtRef.FormattedText))
                glbSQL = glbSQL & " AND "
            End If
            glbSQL = glbSQL & " tpCalculo = " & locTpCalculo
            If (locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10) AndAlso Trim(cboSqCalculo.Text) <> "" Then
                glbSQL = glbSQL & " AND sqHabilitacao = " & CLng(Val(cboSqCalculo.Text))
            End If
            ' Ascending order puts the earliest payment dates first for the "from" field.
            glbSQL = glbSQL & " ORDER BY dtPagamento"
            supConsultaTabela("", Nothing)
            cmdDataLiquidoDe.Enabled = True
            If glbItemSelect <> "" Then
                mskDataPagamentoDe.Text = glbItemSelect
                ' The "to" date is cleared whenever a new "from" date is chosen.
                mskDataPagamentoAte.Clear()
                supVoltaCampo(mskDataPagamentoDe)
            Else
                supVoltaCampo(mskDataPagamentoDe)
                Screen6.MousePointer = 0
                Exit Sub
            End If

            Screen6.MousePointer = 0
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskDataPagamentoAte_ButtonClick()
        Try
            If mskdtRef.Text <> "" Then
                ' The calendar opens on the first day of the reference month when one is filled
                ' in, otherwise on glbDtRef.
                glbdtCalendario = "01/" & mskdtRef.FormattedText
            Else
                glbdtCalendario = CDate6(glbDtRef)
            End If
            ' Show(1) opens the calendar modally, so glbdtCalendario holds the chosen date when
            ' the call returns.
            GPForms.frmCalendario.Show(1, Nothing)
            mskDataPagamentoAte.Text = Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
            supVoltaCampo(mskDataPagamentoAte)
            ' After focus returns to the field, a TAB keystroke moves it on to the next control.
            modRotinas.SendKeys("{TAB}", False)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskDataPagamentoDe_ButtonClick()
        Try
            ' Unlike the "to" calendar, the "from" calendar always opens on glbDtRef.
            glbdtCalendario = CDate6(glbDtRef)
            GPForms.frmCalendario.Show(1, Nothing)
            DoEvents6()
            mskDataPagamentoDe.Text = Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
            mskDataPagamentoAte.Clear()
            supVoltaCampo(mskDataPagamentoDe)
            modRotinas.SendKeys("{TAB}", False)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
