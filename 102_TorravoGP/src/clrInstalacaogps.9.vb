' Validates and stores the rows of the pending-GPS grid in the shared array locMatrizGpsPendente,
' and normalizes the money and percentage text boxes of an installation screen. Each grid edit is
' checked and then written to the matching array row, and the row total in campo9 is recomputed.
' The text boxes remove their mask when focused and default blanks when left. Leaving the FAP box
' recomputes the adjusted RAT from FAP and SAT. The FAP button fills global lookup settings before
' opening a history query, and the grouped-company routine resets FAP settings in each company
' database.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULController
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modCBD
Imports SULibrary.modSUSQL
Imports SULibrary.SUFuncoesTela
Imports SULibrary.modSUFORMS
Imports SULibrary.modSULIB
Imports GPeSocial.clseSocialLayoutS1005
Imports GPeSocial
Imports GARMETIX.eSocial.Model

Partial Public Class clrInstalacaoGPS
    Inherits SULibrary.SUControlador

#Region " Variáveis de Modulo "

    ''' <summary>
    ''' Fixed-width string buffers of 11, 12 and 1 characters; the plain strings below start empty.
    ''' </summary>
    Dim locMascara As New VBLibrary.VB6FixedString(11)
    Dim LocCdLotacao As New VBLibrary.VB6FixedString(12)
    Dim lblPagto As New VBLibrary.VB6FixedString(1)
    Dim LocNomeTabela As String = ""
    Dim glfTpProcessoRATAnterior As String = ""
    Dim glfTpProcessoFAPAnterior As String = ""


#End Region

#Region "Variaveis de Controle de checkin"

#End Region

#Region "Variáveis Públicas"

#End Region

#Region "Procedimentos de Controles"
    ''' <summary>
    ''' Grid row numbers index locMatrizGpsPendente directly. Column 1 is a month/year, columns 2 to
    ''' 4 are amounts stored in campo6, campo7 and campo8, and campo9 holds their sum. Setting
    ''' Cancel to True rejects the edit.
    ''' </summary>
    Public Sub trgGPSPEndente_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgGPSPendente.CellValidate
        Try
            Select Case Col
                Case 1
                    If Trim(Value) <> "" Then
                        ' Prefixing "01/" makes the month/year a first-of-month date, so "03/2024"
                        ' is checked and compared as 01/03/2024.
                        Value = VBLibrary.VB6Methods.Format6(Value, "00/0000", 0, 0)
                        If Not VBLibrary.VB6Methods.IsDate6("01/" & Value) Then
                            supSMsgBox("Data inválida " & Value & "!", 48)
                            Cancel = True
                            Exit Sub
                        End If
                        ' A month later than the competence month in locDtCompetencia is rejected.
                        If VBLibrary.VB6Methods.CDate6("01/" & Value) > VBLibrary.VB6Methods.CDate6(locDtCompetencia) Then
                            supSMsgBox("Data não deve ser maior do que a referência!", 48)
                            Cancel = True
                            Exit Sub
                        End If
                        With Me
                            ' Scans every array row so the same month cannot be entered twice; the
                            ' current row is skipped so re-entering its own value passes.
                            For locContador = 1 To VBLibrary.VB6ArrayMethods.UBound6(locMatrizGpsPendente, 1)
                                If locMatrizGpsPendente(locContador).campo3 = Value And locContador <> Row Then
                                    supSMsgBox("Data já informada!", 48)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Next

                            ' Stored only after all checks pass, so a rejected month leaves the
                            ' array unchanged.
                            locMatrizGpsPendente(Row).campo3 = Value

                        End With
                    Else

                        locMatrizGpsPendente(Row).campo3 = ""


                    End If
                Case 2
                    If Value <> "" Then
                        ' The INSS amount may be blank but not zero; a blank value leaves the row
                        ' untouched.
                        If CDbl(Value) = 0 Then
                            supSMsgBox("Informe o valor INSS!", 48)
                            Cancel = True
                            Exit Sub
                        End If
                        locMatrizGpsPendente(Row).campo6 = VBLibrary.VB6Methods.Format6(CDec(Value), "###,###,##0.00", 0, 0)
                        ' The total restarts from this column's amount and adds whichever other
                        ' amounts are filled. For example, with campo7 "5,00" and campo8 blank,
                        ' entering 100 gives campo9 "105,00".
                        locMatrizGpsPendente(Row).campo9 = VBLibrary.VB6Methods.Format6(CDec(locMatrizGpsPendente(Row).campo6), "###,###,##0.00", 0, 0)
                        If locMatrizGpsPendente(Row).campo7 <> "" Then
                            locMatrizGpsPendente(Row).campo9 = VBLibrary.VB6Methods.Format6(CDec(locMatrizGpsPendente(Row).campo9) + CDec(locMatrizGpsPendente(Row).campo7), "###,###,##0.00", 0, 0)
                        End If
                        If locMatrizGpsPendente(Row).campo8 <> "" Then
                            locMatrizGpsPendente(Row).campo9 = VBLibrary.VB6Methods.Format6(CDec(locMatrizGpsPendente(Row).campo9) + CDec(locMatrizGpsPendente(Row).campo8), "###,###,##0.00", 0, 0)
                        End If
                    End If
                Case 3
                    If Value <> "" Then

                        ' Amounts are kept as formatted text with thousand separators, and CDec
                        ' parses them back before each addition.
                        locMatrizGpsPendente(Row).campo7 = VBLibrary.VB6Methods.Format6(CDec(Value), "###,###,##0.00", 0, 0)
                        locMatrizGpsPendente(Row).campo9 = VBLibrary.VB6Methods.Format6(CDec(locMatrizGpsPendente(Row).campo7), "###,###,##0.00", 0, 0)

                        If locMatrizGpsPendente(Row).campo6 <> "" Then
                            locMatrizGpsPendente(Row).campo9 = VBLibrary.VB6Methods.Format6(CDec(locMatrizGpsPendente(Row).campo9) + CDec(locMatrizGpsPendente(Row).campo6), "###,###,##0.00", 0, 0)
                        End If
                        If locMatrizGpsPendente(Row).campo8 <> "" Then
                            locMatrizGpsPendente(Row).campo9 = VBLibrary.VB6Methods.Format6(CDec(locMatrizGpsPendente(Row).campo9) + CDec(locMatrizGpsPendente(Row).campo8), "###,###,##0.00", 0, 0)
                        End If

                    Else
                        ' A cleared value is stored as zero rather than blank, so later totals
                        ' still add it.
                        locMatrizGpsPendente(Row).campo7 = VBLibrary.VB6Methods.Format6(0D, "###,###,##0.00", 0, 0)
                    End If
                Case 4
                    If Value <> "" Then

                        locMatrizGpsPendente(Row).campo8 = VBLibrary.VB6Methods.Format6(CDec(Value), "###,###,##0.00", 0, 0)

                        locMatrizGpsPendente(Row).campo9 = VBLibrary.VB6Methods.Format6(CDec(locMatrizGpsPendente(Row).campo8), "###,###,##0.00", 0, 0)
                        If locMatrizGpsPendente(Row).campo6 <> "" Then
                            locMatrizGpsPendente(Row).campo9 = VBLibrary.VB6Methods.Format6(CDec(locMatrizGpsPendente(Row).campo9) + CDec(locMatrizGpsPendente(Row).campo6), "###,###,##0.00", 0, 0)
                        End If
                        If locMatrizGpsPendente(Row).campo7 <> "" Then
                            locMatrizGpsPendente(Row).campo9 = VBLibrary.VB6Methods.Format6(CDec(locMatrizGpsPendente(Row).campo9) + CDec(locMatrizGpsPendente(Row).campo7), "###,###,##0.00", 0, 0)
                        End If
                    Else
                        locMatrizGpsPendente(Row).campo8 = VBLibrary.VB6Methods.Format6(0D, "###,###,##0.00", 0, 0)
                    End If
            End Select
            ' Redraws the row so the recomputed total shows at once.
            trgGPSPendente.Refresh(Row)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
#End Region

#Region "Procedimentos de Eventos de Controles"
    ''' <summary>
    ''' Removes the display mask so the raw number can be edited.
    ''' </summary>
    Public Sub TxtVlEmpresa_Enter()
        Try
            TxtVlEmpresa.Text = supTiraMascara(TxtVlEmpresa.Text, 1)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub TxtVlEmpresa_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            supVerificaTeclasEspeciais(TxtVlEmpresa, KeyCode)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A blank value becomes "0,00" on leaving, so later numeric conversions get a number.
    ''' </summary>
    Public Sub TxtVlEmpresa_Leave()
        Try
            If Not supValidaCampo(TxtVlEmpresa) Then Exit Sub
            If TxtVlEmpresa.Text = "" Then
                TxtVlEmpresa.Text = "0,00"
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' supConsultaTabela reads its table, columns and query from these globals, so they must all be
    ''' set before the call. The seven column titles match the seven widths in order, and
    ''' dtReferencia is the value returned.
    ''' </summary>
    Public Sub txtvlFAP_ButtonClick()
        Try
            glbNomeDatabase = ""

            ' Clears the database name and takes the connection string from the company ODBC
            ' database.
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Histórico FAP"

            glbNomeTabela = "InstalacaoFPASHistorico"

            glbCampo = "@dtReferencia vlRAT vlFAP vlRATReajustado CdFPAS CdPagamentoGPS vlContribEmpresa "
            glbNomeColunas = "[Data Referência]  [% RAT] [FAP] [RAT Ajustado] [FPAS] [Cód. Pagto GPS] [% Contribuição Empresa]"
            glbTamanhoColunas = "17 9 7 11 7 14 20"

            glbRetorno = "dtReferencia"


            glbSQL = "Select distinct dtReferencia, CdFPAS, CdPagamentoGPS, vlRAT, vlFAP, vlRATReajustado, vlContribEmpresa " &
                         " from InstalacaoFPASHistorico order by dtReferencia"


            supConsultaTabela("", Nothing)

            ' After the lookup, both parameters are reset to "0", pending events are processed,
            ' and focus goes back to the FAP box.
            glbParametro = "0"
            glbParametro1 = "0"
            VBLibrary.VB6Methods.DoEvents6()
            supVoltaCampo(txtvlFAP)
        Catch ex As Exception

            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Public Sub txtvlFAP_Enter()
        Try
            ' Unlike the other boxes, this one passes locRetorno instead of 1 as the second
            ' argument.
            txtvlFAP.Text = supTiraMascara(txtvlFAP.Text, locRetorno)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub txtvlFAP_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            supVerificaTeclasEspeciais(txtvlFAP, KeyCode)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub txtvlFAP_Leave()
        Try
            If Not supValidaCampo(txtvlFAP) Then Exit Sub
            If Not supCampoPreenchido(txtvlFAP) Then Exit Sub


            ' A blank or zero FAP becomes 1, so the multiplier leaves RAT unchanged.
            If txtvlFAP.Text = "" _
           Or txtvlFAP.Text = "0,0000" Then
                txtvlFAP.Text = "1"

            End If
            ' Adjusted RAT is FAP times SAT. For example, SAT 2 with FAP 0,5 gives 1, and with FAP
            ' 1 it gives 2.
            txtvlRATReajustado.Text = CDbl(txtvlFAP.Text) * CDbl(txtVlSat.Text)


        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Public Sub txtVlLimite_Enter()
        Try
            txtVlLimite.Text = supTiraMascara(txtVlLimite.Text, locRetorno)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub txtVlLimite_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            supVerificaTeclasEspeciais(txtVlLimite, KeyCode)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub txtVlLimite_Leave()
        Try
            If Not supValidaCampo(txtVlLimite) Then Exit Sub
            If txtVlLimite.Text = "" Then txtVlLimite.Text = "0,00"
            ' The confirmation is asked only when the value differs from locVlLimiteAnt. Style 36
            ' shows Yes/No buttons with a question icon, and any answer other than Yes (6)
            ' restores the previous value.
            If CDbl(txtVlLimite.Text) <> CDec(locVlLimiteAnt) Then

                If supFMsgBox(" Atenção a mudança deste valor implica significantemente no controle da GPS pendente pelo sistema, os valores da GPS pendente serão informadas na SEFIP e na guia GPS, portanto suas consequências são graves se usado indevidamente. Deseja alterar o valor?", 36, 0) <> 6 Then
                    txtVlLimite.Text = CStr(locVlLimiteAnt)
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub txtVlSat_Enter()
        Try
            txtVlSat.Text = supTiraMascara(txtVlSat.Text, 1)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub txtVlSat_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            supVerificaTeclasEspeciais(txtVlSat, KeyCode)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub txtVlSat_Leave()
        Try
            If Not supValidaCampo(txtVlSat) Then Exit Sub
            ' As with the other amounts, a blank value becomes "0,00".
            If txtVlSat.Text = "" Then txtVlSat.Text = "0,00"
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try
            ' The tab change is cancelled when ValidaTab reports that the current tab's fields are
            ' not valid.
            If Not ValidaTab(Form, picTabs) Then Cancel = True
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Gets the companies grouped by legal nature, then resets the FAP settings in each company's
    ''' database, passing statusCheck unchanged. An empty list does nothing.
    ''' </summary>
    Public Sub AjustarFAPEmpresasAgrupadasParametrizadas(statusCheck As Integer)
        Dim seSocial As New clseSocialLayoutS1005
        Dim regras As New clsRegrasFAP
        Dim empresas As List(Of EmpresaAgrupada) = seSocial.ObtemEmpresasAgrupadasPorNaturezaJuridica()
        For Each empresa As EmpresaAgrupada In empresas
            regras.ResetarConfiguracoesFAP(empresa.NmFisicoDB, statusCheck)
        Next
    End Sub

#End Region

#Region "Procedimentos de Inicialização da Classe (Construtores)"
    ''' <summary>
    ''' Passes the form to the SUControlador base, which binds this controller to it.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
#End Region

End Class
