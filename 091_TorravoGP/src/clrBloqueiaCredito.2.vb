' Event handlers for a credit-block history screen. They validate paired date fields when focus
' leaves them, switch which sections are enabled when substitution is toggled, and run lookup
' dialogs. Every lookup follows the same sequence: write the query descriptors into the glb*
' globals, call supConsultaTabela, then test glbItemSelect. The code reads the selected row's
' values in glbRetorno order, using supRetiraRetorno for each value except the last, which it
' reads directly from glbItemSelect. Controls ending in _000 or _001, together with the Index
' argument 0 or 1, decide whether results go to the competência/início/fim section or the De/Até
' section.
Option Strict Off
Option Explicit On

Imports SUControls.VBCompatibility
Imports SULibrary.VBCompatibility
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VB6.VBRUN
Imports SULibrary
Imports GPLI
Imports VBLibrary.VB6.VBLIB


Partial Public Class clrBloqueiaCredito
	Inherits SULibrary.SUControlador
	
	'Objeto para controlar seleção do Funcionário
	
    Public WithEvents mskDtAte As SUControls.ISUMask
    ''' <summary>
    ''' Paired controls with _000 and _001 suffixes belong to the two sections that the lookup
    ''' helpers address with Index 0 and 1.
    ''' </summary>
    Public WithEvents txtDsMotivo_000 As SUControls.ISUMask
    Public WithEvents chkImprimeDt_001 As SUControls.ISUCheckBox
    Public WithEvents chkImprimeDt_002 As SUControls.ISUCheckBox
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.ISUCommandButton
    Public WithEvents CmdBotaoConsultaEspecificaData_001 As SUControls.ISUCommandButton
    Public WithEvents mskDtInicio As SUControls.ISUMask
    Public WithEvents mskDtFim As SUControls.ISUMask
    Public WithEvents msknrOcorrencia As SUControls.ISUMask
    Public WithEvents txtDsMotivo_001 As SUControls.ISUMask
    Public WithEvents CmdBotaoConsultaEspecificaMotivo_000 As SUControls.ISUCommandButton
    Public WithEvents CmdBotaoConsultaEspecificaMotivo_001 As SUControls.ISUCommandButton
    Public WithEvents optMatricula As SUControls.ISUOptionButton
    Public WithEvents mskDtFimAte As SUControls.ISUMask
    Public WithEvents mskDtInicioDe As SUControls.ISUMask

    ''' <summary>
    ''' Only runs the shared field validation; this handler has no other work.
    ''' </summary>
    Public Sub chkImprimeDt_001_Leave()
        Try

            If Not supValidaCampo(chkImprimeDt_001) Then Exit Sub

        Catch excecao As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub chkImprimeDt_002_Leave()
        Try


            If Not supValidaCampo(chkImprimeDt_002) Then Exit Sub

        Catch excecao As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Acts only when optSeleciona is set. Checking Substitui clears chkgera, enables frmPara and
    ''' locks the competência field and its lookup button. Unchecking it reverses those three enable
    ''' states.
    ''' </summary>
    Public Sub chkSubstitui_Click()
        Try


            If optSeleciona.Value Then
                If chkSubstitui.Value = vbChecked Then
                    chkgera.Value = vbUnchecked
                    frmPara.Enabled = True
                    mskdtCompetencia.Enabled = False
                    CmdBotaoConsultaEspecificaData_000.Enabled = False
                Else
                    frmPara.Enabled = False
                    mskdtCompetencia.Enabled = True
                    CmdBotaoConsultaEspecificaData_000.Enabled = True
                End If

                ' After the box is checked, chkgera has just been cleared, so this branch always
                ' re-enables frmDe and chkCancela_000 in that case.
                If chkgera.Value = vbUnchecked Then
                    frmDe.Enabled = True
                    chkCancela_000.Enabled = True
                End If
            End If

        Catch excecao As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub chkSubstitui_Leave()
        Try


            If Not supValidaCampo(chkSubstitui) Then Exit Sub

            ' Copies the month and year of Data De into competência when substitution and
            ' chkData_000 are both checked. Format6 with "mm/yyyy" keeps only the two-digit month,
            ' a slash and the four-digit year of the day-month-year text.
            If chkSubstitui.Value = vbChecked And IsDate6(mskDtDe.Text) And chkData_000.Value = vbChecked Then

                If IsDate6(mskDtDe.Text) Then
                    mskdtCompetencia.Text = Format6(mskDtDe.Text, "mm/yyyy", 0, 0)
                End If

            End If

        Catch excecao As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Employee lookup over the credit-block history. The button is disabled while the modal query
    ''' runs and re-enabled once supConsultaTabela returns.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()
        Try


            CmdBotaoConsultaEspecifica.Enabled = False
            Screen6.MousePointer = vbHourglass
            ' An empty database name plus the company ODBC connect string sends the query to the
            ' company database.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Histórico Crédito Bloqueado"

            glbNomeTabela = "HistoricoCreditoBloqueado"
            ' glbCampo, glbNomeColunas and glbTamanhoColunas each describe the same five displayed
            ' columns in the same order. glbRetorno names the three values read back after a
            ' selection.
            glbCampo = "nmFuncionario Funcionario.cdMatricula Funcionario.sqContrato dtCompetencia dtEnvio"
            glbNomeColunas = "[Nome] [Matr.] [Contr.][Dt.Referencia][Dt. Envio]  "
            glbTamanhoColunas = "30 9 5 12 12 "
            glbRetorno = "cdmatricula sqContrato cdPessoa"

            ' Distinct removes only identical rows, so one employee can still appear once for each
            ' distinct reference and send-date pair.
            glbSQL = "Select Distinct Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.cdPessoa, Pessoa.nmFuncionario, dtCompetencia, dtEnvio from Pessoa, Funcionario, HistoricoCreditoBloqueado "

            glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
            glbSQL = glbSQL & "   and Funcionario.cdMatricula = HistoricoCreditoBloqueado.cdMatricula"
            glbSQL = glbSQL & "   and Funcionario.sqContrato = HistoricoCreditoBloqueado.sqContrato"
            glbSQL = glbSQL & "   order by Dtcompetencia desc, Funcionario.cdMatricula, dtEnvio"

            Call supConsultaTabela("", Nothing)
            CmdBotaoConsultaEspecifica.Enabled = True

            ' Values come back in glbRetorno order: matricula, then contract converted to Short,
            ' then cdPessoa, which is left in glbItemSelect and converted to Double. All three are
            ' then passed to CarregarFuncionario.
            If CBool(glbItemSelect <> "") Then
                glbCdMatricula = supRetiraRetorno()

                glbSqContrato = CShort(supRetiraRetorno())

                glbCdPessoa = CDbl(glbItemSelect)

                SelecaoFuncionario.CarregarFuncionario(glbCdPessoa, glbCdMatricula, glbSqContrato)
            Else
                ' When nothing is chosen, the employee globals are reset, and focus returns to the
                ' matricula field if it can take it.
                glbCdMatricula = ""
                glbSqContrato = 0
                If txtCdMatricula.Enabled Then
                    supVoltaCampo(txtCdMatricula)
                End If
                Exit Sub
            End If

            Screen6.MousePointer = vbDefault

        Catch excecao As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Index 0 sends the chosen history row to the competência, início, fim and first motivo
    ''' fields.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecificaData_000_Click()
        Try


            CmdBotaoConsultaEspecificaData_000.Enabled = False

            Call subConsultaEspecificaData(0)

            CmdBotaoConsultaEspecificaData_000.Enabled = True

        Catch excecao As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Index 1 sends the chosen history row to the Data De, Data Até and second motivo fields.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecificaData_001_Click()
        Try


            CmdBotaoConsultaEspecificaData_001.Enabled = False
            Call subConsultaEspecificaData(1)
            CmdBotaoConsultaEspecificaData_001.Enabled = True

        Catch excecao As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Shows the history with block dates and motive, then spreads the four returned values over
    ''' the section chosen by Index. Afterwards focus goes to that section's first date field.
    ''' </summary>
    Private Sub subConsultaEspecificaData(ByRef Index As Short)
        Try


            Screen6.MousePointer = vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            ' Clearing glbItemSelect first means a cancelled dialog is not mistaken for a
            ' selection left over from an earlier lookup.
            glbItemSelect = ""

            glbTituloConsulta = "Histórico Crédito Bloqueado"

            glbNomeTabela = "HistoricoCreditoBloqueado"
            glbCampo = "nmFuncionario Funcionario.cdMatricula Funcionario.sqContrato dtCompetencia dtEnvio dtInicioBloqueio dtFimBloqueio dsMotivo"
            glbNomeColunas = "[Nome] [Matr.] [Contr.][Dt. Referencia][Dt. Envio] [Dt. Inicio][Dt. Fim] [Motivo]"
            glbTamanhoColunas = "30 9 5 14 14 14 14 50"
            ' Four values come back in this order: three through supRetiraRetorno, and the motive
            ' left in glbItemSelect.
            glbRetorno = "dtCompetencia dtInicioBloqueio dtFimBloqueio dsmotivo"

            glbSQL = "Select Distinct Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario, dtCompetencia, dtEnvio, dtInicioBloqueio, dtFimBloqueio,dsmotivo "

            glbSQL = glbSQL & " from Pessoa, Funcionario, HistoricoCreditoBloqueado "
            glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
            glbSQL = glbSQL & "   and Funcionario.cdMatricula = HistoricoCreditoBloqueado.cdMatricula"
            glbSQL = glbSQL & "   and Funcionario.sqContrato = HistoricoCreditoBloqueado.sqContrato"
            glbSQL = glbSQL & "   order by Dtcompetencia desc, dtInicioBloqueio Desc,  Funcionario.cdMatricula, dtEnvio "

            Call supConsultaTabela("", Nothing)

            If CBool(glbItemSelect <> "") Then

                If Index = 0 Then

                    ' Competência is reduced to month/year, while início and fim keep the block
                    ' start and end dates as returned.
                    mskdtCompetencia.Text = Format6(supRetiraRetorno(), "mm/yyyy", 0, 0)
                    mskDtInicio.Text = supRetiraRetorno()
                    mskDtFim.Text = supRetiraRetorno()

                    If IsDate6(mskDtFim.Text) Then
                        ' Inclusive day count between início and fim. A block from the 1st to the
                        ' 5th of a month gives DateDiff 4, plus 1, which is 5.
                        msknrOcorrencia.Text = DateDiff6("d", mskDtInicio.Text, mskDtFim.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                        ' When fim is earlier than início, the count can fall below zero; for
                        ' example, fim two days before início gives -2 + 1 = -1, which is stored
                        ' as 0.
                        If Val(msknrOcorrencia.Text) < 0 Then msknrOcorrencia.Text = "0"
                    End If

                    txtDsMotivo_000.Text = CStr(glbItemSelect)

                Else

                    ' With chkData_000 checked, De and Até both receive the competência
                    ' month/year. The remaining date values are read into glbSQL only so that the
                    ' return sequence advances to the motive.
                    If chkData_000.Value <> vbUnchecked Then

                        mskDtDe.Text = Format6(supRetiraRetorno(), "mm/yyyy", 0, 0)
                        glbSQL = Format6(supRetiraRetorno(), "mm/yyyy", 0, 0)

                        mskDtAte.Text = mskDtDe.Text
                        glbSQL = Format6(supRetiraRetorno(), "mm/yyyy", 0, 0)

                    Else

                        ' With chkData_000 unchecked, competência is read past, and De and Até
                        ' receive the block start and end dates.
                        glbSQL = Format6(supRetiraRetorno(), "mm/yyyy", 0, 0)
                        mskDtDe.Text = supRetiraRetorno()
                        mskDtAte.Text = supRetiraRetorno()

                    End If

                    txtDsMotivo_001.Text = CStr(glbItemSelect)

                End If

            Else

                ' On cancel, only section 1 clears Data De and returns focus to it. Section 0
                ' keeps its fields as they were.
                If Index <> 0 Then
                    mskDtDe.Clear()
                    supVoltaCampo(mskDtDe)
                End If

                Exit Sub

            End If

            If Index = 0 Then
                Call supVoltaCampo(mskDtInicio)
            Else
                supVoltaCampo(mskDtDe)
            End If

            Screen6.MousePointer = vbDefault

        Catch excecao As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub CmdBotaoConsultaEspecificaMotivo_000_Click()
        Try


            CmdBotaoConsultaEspecificaMotivo_000.Enabled = False

            Call subConsultaEspecificaMotivo(0, txtDsMotivo_000)

            CmdBotaoConsultaEspecificaMotivo_000.Enabled = True

        Catch excecao As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub CmdBotaoConsultaEspecificaMotivo_001_Click()
        Try


            CmdBotaoConsultaEspecificaMotivo_001.Enabled = False
            Call subConsultaEspecificaMotivo(1, txtDsMotivo_001)
            CmdBotaoConsultaEspecificaMotivo_001.Enabled = True

        Catch excecao As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Lists the distinct motives stored in the history so a previously used text can be reused.
    ''' The result goes into whichever motive field the caller passes.
    ''' </summary>
    Private Sub subConsultaEspecificaMotivo(ByRef Index As Short, ByRef parDsMotivo As SUControls.ISUMask)
        Try


            Screen6.MousePointer = vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Histórico Crédito Bloqueado"

            glbNomeTabela = "HistoricoCreditoBloqueado"
            glbCampo = "@[dsMotivo]"
            glbNomeColunas = "[Motivo]"
            glbTamanhoColunas = "50"
            glbRetorno = "dsMotivo"

            glbSQL = "Select Distinct dsMotivo from HistoricoCreditoBloqueado "
            glbSQL = glbSQL & "   order by dsMotivo"

            Call supConsultaTabela("", Nothing)
            ' A selection fills the passed field. A cancel blanks the field and returns focus to
            ' it.
            If CBool(glbItemSelect <> "") Then
                parDsMotivo.Text = CStr(glbItemSelect)
            Else
                parDsMotivo.Text = ""
                supVoltaCampo(parDsMotivo)
                Exit Sub
            End If

            ' After a selection, focus moves to the first date field of the section: competência
            ' for 0, Data De for 1.
            If Index = 0 Then
                supVoltaCampo(mskdtCompetencia)
            Else
                supVoltaCampo(mskDtDe)
            End If

            Screen6.MousePointer = vbDefault

        Catch excecao As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Validates Data Até in three steps: Data De must already be filled, ValidaData must accept
    ''' Até, and Até may not fall before De. Each failure moves focus back to the field concerned.
    ''' </summary>
    Public Sub MskDtAte_Leave()
        Try


            If Not supValidaCampo(mskDtAte) Then Exit Sub

            ' LocDtInicio is used here only to hold Até's formatted text for the IsDate6 test, so
            ' no rules apply while Até is not a valid date.
            LocDtInicio = mskDtAte.FormattedText
            If IsDate6(LocDtInicio) Then
                If Trim(mskDtDe.Text) = "" Then
                    supSMsgBox("Data De não informada.", vbExclamation)
                    supVoltaCampo(mskDtDe)
                    Exit Sub
                End If

                If Not ValidaData(mskDtAte) Then
                    supVoltaCampo(mskDtAte)
                    Exit Sub
                End If

                If IsDate6(mskDtDe.FormattedText) Then
                    If CDate6(mskDtAte.FormattedText) < CDate6(mskDtDe.FormattedText) Then
                        supSMsgBox("Data Até não pode ser menor que Data De.", vbExclamation + vbOKOnly)
                        supVoltaCampo(mskDtAte)
                    End If
                End If
            End If

        Catch excecao As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Opens the modal calendar seeded with glbDtRef as day/month/year. The calendar returns its
    ''' choice in glbdtCalendario.
    ''' </summary>
    Public Sub mskdtCompetencia_ButtonClick()
        Try

            glbdtCalendario = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)

            GPForms.frmCalendario.Show(vbModal, Nothing)

            ' The value "0" is treated as no choice and leaves the field unchanged. Otherwise the
            ' chosen date is reduced to month and year digits.
            If glbdtCalendario = "0" Then
                supVoltaCampo(mskdtCompetencia)
            Else
                mskdtCompetencia.Text = Format6(glbdtCalendario, "mmyyyy", 0, 0)
                supVoltaCampo(mskdtCompetencia)
            End If

        Catch Excecao As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' After the shared validation, a valid Data De must also pass ValidaData.
    ''' </summary>
    Public Sub mskDtDe_Leave()
        Try


            If Not supValidaCampo(mskDtDe) Then Exit Sub

            LocDtInicio = mskDtDe.FormattedText
            If IsDate6(LocDtInicio) Then
                If Not ValidaData(mskDtDe) Then
                    supVoltaCampo(mskDtDe)
                    Exit Sub
                End If
            End If

            ' Applies the same competência synchronisation as chkSubstitui_Leave, so the result
            ' does not depend on which of the two fields is left last.
            If chkSubstitui.Value = vbChecked And IsDate6(mskDtDe.Text) And chkData_000.Value = vbChecked Then

                mskdtCompetencia.Text = Format6(mskDtDe.Text, "mm/yyyy", 0, 0)

            End If

        Catch excecao As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Validation is skipped when focus is moving to the other date fields or to the option
    ''' buttons. This lets the user go back and correct dates or change options without triggering
    ''' these messages.
    ''' </summary>
    Public Sub mskDtFim_Leave()
        Try


            If Form.ActiveControl6 Is mskdtCompetencia Then Exit Sub
            If Form.ActiveControl6 Is mskDtInicio Then Exit Sub
            If Form.ActiveControl6 Is mskDtDe Then Exit Sub
            If Form.ActiveControl6 Is mskDtAte Then Exit Sub
            If Form.ActiveControl6 Is optMatricula Then Exit Sub
            If Form.ActiveControl6 Is optSeleciona Then Exit Sub

            If Not supValidaCampo(mskDtFim) Then Exit Sub

            ' Same rules as Data Até applied to the início/fim pair: início must be filled, fim
            ' must pass ValidaData, and fim may not be earlier than início.
            LocDtInicio = mskDtFim.FormattedText
            If IsDate6(LocDtInicio) Then
                If Trim(mskDtInicio.Text) = "" Then
                    supSMsgBox("Data Início não informada.", vbExclamation)
                    supVoltaCampo(mskDtInicio)
                    Exit Sub
                End If

                If Not ValidaData(mskDtFim) Then
                    supVoltaCampo(mskDtFim)
                    Exit Sub
                End If

                If IsDate6(mskDtInicio.FormattedText) Then
                    If CDate6(mskDtFim.FormattedText) < CDate6(mskDtInicio.FormattedText) Then
                        supSMsgBox("Data Fim não pode ser menor que Data Início.", vbExclamation + vbOKOnly)
                        supVoltaCampo(mskDtFim)
                        Exit Sub

                    End If

                End If

            End If

            ' Fills the inclusive day count only when it is empty or zero. For example, days 10 to
            ' 12 give 2 + 1 = 3.
            If IsDate6(mskDtInicio.Text) And IsDate6(mskDtFim.Text) And Val(msknrOcorrencia.Text) = 0 Then
                msknrOcorrencia.Text = DateDiff6("d", mskDtInicio.Text, mskDtFim.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
            End If

            ' Recomputes the count whenever either date text differs from LocDtInicio or LocDtFim,
            ' so an edited pair replaces a count filled earlier.
            If IsDate6(mskDtInicio.Text) And IsDate6(mskDtFim.Text) Then
                If Not (mskDtInicio.Text = LocDtInicio And mskDtFim.Text = LocDtFim) Then
                    msknrOcorrencia.Text = DateDiff6("d", mskDtInicio.Text, mskDtFim.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                End If
            End If
        Catch excecao As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub


    ''' <summary>
    ''' Same three checks as Data Até, applied to the início-de/fim-até pair. Unlike mskDtFim, this
    ''' handler maintains no day count.
    ''' </summary>
    Public Sub mskDtFimAte_Leave()
        Try


            If Not supValidaCampo(mskDtFimAte) Then Exit Sub

            LocDtInicio = mskDtFimAte.FormattedText
            If IsDate6(mskDtFimAte.Text) Then
                If Trim(mskDtInicioDe.Text) = "" Then
                    supSMsgBox("Data Início não informada.", vbExclamation)
                    supVoltaCampo(mskDtInicioDe)
                    Exit Sub
                End If

                If Not ValidaData(mskDtFimAte) Then
                    supVoltaCampo(mskDtFimAte)
                    Exit Sub
                End If

                If IsDate6(mskDtInicioDe.FormattedText) Then
                    If CDate6(mskDtFimAte.FormattedText) < CDate6(mskDtInicioDe.FormattedText) Then
                        supSMsgBox("Data Fim não pode ser menor que Data Início.", vbExclamation + vbOKOnly)
                        supVoltaCampo(mskDtFimAte)
                    End If

                End If
            End If
        Catch excecao As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub


End Class
