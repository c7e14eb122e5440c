' Handles the events of a screen that generates net-amount (Liquido) files. The calculation-type
' field resolves a description into locTpCalculo and enables the Gera button. The payment-date
' lookups build their queries from locTpCalculo and from the month in mskdtMovimento, which
' cmdSeleciona_Click fills, so both must be set before those lookups return useful dates. Lookups
' pass their title, columns, SQL and return field through shared glb* globals that
' supConsultaTabela or ConsultaTabela reads, and they get the user's choice back in glbItemSelect.
' The blocked-credit frame is enabled only when HistoricoCreditoBloqueado has at least one row.
Imports Torravo.GP.Comum
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrGeraLiquidos
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Mask field for the output file name; sbbButtonBar_Limpa clears it together with
    ''' locNmArquivo.
    ''' </summary>
    Public WithEvents txtNmArquivo As SUControls.ISUMask
    ''' <summary>
    ''' Header-generation checkbox; sbbButtonBar_Limpa resets it to unticked (0).
    ''' </summary>
    Public WithEvents chkGeraHeader As SUControls.ISUCheckBox

    ''' <summary>
    ''' Only list index 1 allows the update checkbox. Any other choice disables it and also unticks
    ''' it, so a ticked value cannot stay hidden behind a disabled box.
    ''' </summary>
    Public Sub cboEmissao_Click()
        Try

            If cboEmissao.ListIndex = 1 Then
                chkAtualiza.Enabled = True
            Else
                chkAtualiza.Enabled = False
                chkAtualiza.Value = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Errors here are shown directly as a critical message with the translated error text, not
    ''' passed to supTrataErro.
    ''' </summary>
    Public Sub cboEmissao_Enter()
        Try

            ' With nothing chosen (-1), entering the combo preselects index 1, the entry that
            ' cboEmissao_Click treats as allowing update.
            If cboEmissao.ListIndex = -1 Then
                cboEmissao.ListIndex = 1
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as cboEmissao_Click, applied to the blocked-credit emission combo and its update
    ''' checkbox.
    ''' </summary>
    Public Sub cboEmissaoBloq_Click()
        Try
            If cboEmissaoBloq.ListIndex = 1 Then
                chkAtualizaBloq.Enabled = True
            Else
                chkAtualizaBloq.Enabled = False
                chkAtualizaBloq.Value = 0
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cboEmissaoBloq_Enter()
        Try

            ' Preselects index 1 when nothing is chosen, as cboEmissao_Enter does.
            If cboEmissaoBloq.ListIndex = -1 Then
                cboEmissaoBloq.ListIndex = 1
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' If validation fails, the handler leaves quietly, and locTpCalculo and the Gera button keep
    ''' their current state.
    ''' </summary>
    Public Sub cboTpCalculo_Leave()
        Try

            If supValidaCampo(cboTpCalculo) = False Then Exit Sub

            glbSQL = "SELECT * FROM TipoCalculo"
            ' Single quotes in the description are doubled, so a text containing ' is sent as ''
            ' and stays inside the SQL string literal.
            glbSQL = glbSQL & " WHERE DsTipoCalculo = '" & Replace(cboTpCalculo.Text, "'", "''") & "'"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then Exit Sub

            ' With no matching row, locTpCalculo keeps its earlier value. The Gera button below is
            ' enabled in either case.
            If glbSnapShot.EOF = False Then
                locTpCalculo = glbSnapShot("cdTipoCalculo").Value
            End If
            glbSnapShot.Close()

            sbbButtonBar.Buttons("Gera").Enabled = True

            ' Runs after locTpCalculo has been updated.
            Call SqCalculoCarregarTabela()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkIgnoraBloqueado_Click()
        Try

            ' Value 1 means blocked credits are ignored. The emission combo loses its selection,
            ' and its update checkbox and lookup button are turned off.
            If chkIgnoraBloqueado.Value = 1 Then
                cboEmissaoBloq.ListIndex = -1
                cboEmissaoBloq.Enabled = False
                chkAtualizaBloq.Value = 0
                chkAtualizaBloq.Enabled = False
                cmdConsultaEspecBloq.Enabled = False
            Else
                cboEmissaoBloq.Enabled = True
                ' The update checkbox comes back only if index 1 is still chosen. After a
                ' tick-and-untick the combo sits at -1, so the checkbox stays disabled until a new
                ' choice is made.
                If cboEmissaoBloq.ListIndex = 1 Then
                    chkAtualizaBloq.Enabled = True
                    cboEmissaoBloq.Enabled = True
                End If
                cmdConsultaEspecBloq.Enabled = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub cmdCancela_Click()
        Try

            ' Only raises locCancela; nothing is stopped here. sbbButtonBar_Limpa resets it to
            ' False.
            locCancela = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmdConsultaEspecBloq_Click()
        Try

            ' The button stays disabled while the lookup runs, which blocks a second click, and is
            ' re-enabled afterwards.
            Me.cmdConsultaEspecBloq.Enabled = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' These globals set up the generic lookup: connection, title, table, displayed fields,
            ' headers and widths in the same order. glbRetorno is empty, so no column is handed
            ' back and the lookup only displays rows.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Histórico Crédito Bloqueado a Enviar"
            glbNomeTabela = "HistoricoCreditoBloqueado"
            glbCampo = "nmFuncionario Funcionario.cdMatricula Funcionario.sqContrato dtCompetencia @dtEnvio dtInicioBloqueio dtFimBloqueio dsMotivo "
            glbNomeColunas = "[Nome] [Matr.] [Contr.]" &
               "[Dt. Referencia]" &
               "[Dt. Envio] [Dt. Inicio]" &
               "[Dt. Fim] [Motivo]"
            glbTamanhoColunas = "30 9 5 14 14 14 14 50"
            glbRetorno = ""

            ' Lists blocked credits for the chosen competence month whose block has an end date
            ' but which have not been sent yet (dtEnvio null). The newest competence comes first.
            glbSQL = "Select Distinct Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario, dtCompetencia, dtEnvio, dtInicioBloqueio, dtFimBloqueio,dsmotivo from Pessoa, Funcionario, HistoricoCreditoBloqueado "
            glbSQL &= " where Pessoa.cdPessoa = Funcionario.cdPessoa"
            glbSQL &= "   and Funcionario.cdMatricula = HistoricoCreditoBloqueado.cdMatricula"
            glbSQL &= "   and Funcionario.sqContrato = HistoricoCreditoBloqueado.sqContrato"
            ' mskdtMovimento holds mm/yyyy. Prefixing "01/" gives a full date on day 01 of that
            ' month, from which the year and the month are formatted separately.
            glbSQL &= "   and year(HistoricoCreditoBloqueado.dtCompetencia) = " & Format6("01/" & mskdtMovimento.FormattedText, "yyyy")
            glbSQL &= "   and month(HistoricoCreditoBloqueado.dtCompetencia) = " & Format6("01/" & mskdtMovimento.FormattedText, "mm")
            glbSQL &= "   and HistoricoCreditoBloqueado.dtfimbloqueio is not null "
            glbSQL &= "   and HistoricoCreditoBloqueado.dtEnvio is  null "
            glbSQL &= "   order by Dtcompetencia desc, dtEnvio asc, dtInicioBloqueio Desc,  Funcionario.cdMatricula "

            supConsultaTabela("", Nothing)

            Me.cmdConsultaEspecBloq.Enabled = True

            ' Focus returns to the blocked-credit emission combo after the lookup closes.
            supVoltaCampo(cboEmissaoBloq)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskDataPagamentoAte_Enter()
        Try

            ' Auto-fill runs only when the payment-date lookup button is usable.
            If Not cmdDataLiquidoAte.Enabled Then Exit Sub

            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            ' Competence is matched as day 01 of the month in mskdtMovimento, written as a
            ' #mm/dd/yyyy# date literal.
            glbSQL &= " where dtCompetencia = #" & Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy") & "#"
            glbSQL &= " and tpCalculo = " & locTpCalculo
            ' For calculation types 8, 9 and 10, the query also filters by sqHabilitacao taken
            ' from cboSqCalculo. Val turns non-numeric text into 0.
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                glbSQL &= " and sqHabilitacao = " & Val(Me.cboSqCalculo.Text)
            End If
            glbSQL &= " order by dtPagamento DESC"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma, snpWork) Then Exit Sub

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Fills the field only when it is empty. One distinct date is filled in directly,
            ' several dates open the lookup, and no dates leaves the field blank.
            If Me.mskDataPagamentoAte.Text = "" Then
                If Not snpWork.EOF Then
                    If snpWork.RecordCount = 1 Then
                        Me.mskDataPagamentoAte.Text = Format6(snpWork("DtPagamento").Value, "dd/mm/yyyy")
                    Else
                        ' The recordset is closed before the lookup opens, because the lookup
                        ' builds its own query.
                        snpWork.Close()
                        cmdDataLiquidoAte_Click()
                        DoEvents6()
                    End If
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try

            ' Routes the toolbar's custom buttons. Event names other than "Gera" and "Seleciona"
            ' are ignored.
            Select Case parEvento
                Case "Gera"
                    Gera()
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Public Sub mskcdAgencia_ButtonClick()
        Try

            ' The current bank code is handed to ConsultaTabela through glbParametro before the
            ' agency lookup opens.
            glbParametro = Me.mskcdBanco.Text
            ConsultaTabela("Agência", "")
            If glbItemSelect <> "" Then
                Me.mskcdAgencia.Text = glbItemSelect
                ' glbItemSelect is reset after use so a later lookup does not see an old
                ' selection. TAB then moves focus past the filled field.
                glbItemSelect = Null6
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdBanco_ButtonClick()
        Try

            ConsultaTabela("Banco", "")
            If glbItemSelect <> "" Then
                Me.mskcdBanco.Text = glbItemSelect
                glbItemSelect = Null6
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskCdFormatacao_ButtonClick()
        Try

            ConsultaTabela("Formatacao", "")
            If glbItemSelect <> "" Then
                Me.mskCdFormatacao.Text = glbItemSelect
                glbItemSelect = Null6
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same query as mskDataPagamentoAte_Enter, shown newest first. glbRetorno tells the lookup to
    ''' hand back dtPagamento in glbItemSelect.
    ''' </summary>
    Public Sub cmdDataLiquidoAte_Click()
        Try

            Me.cmdDataLiquidoAte.Enabled = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Data de Pagamento"
            glbNomeTabela = "Liquido"
            glbCampo = "[dtPagamento]"
            glbTamanhoColunas = "10"
            glbNomeColunas = "[Data Pagamento]"
            glbRetorno = "dtPagamento"

            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            glbSQL = glbSQL & " where dtCompetencia = #" & Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                glbSQL &= " and sqHabilitacao = " & Val(Me.cboSqCalculo.Text)
            End If
            glbSQL = glbSQL & " order by dtPagamento DESC"

            supConsultaTabela("", Nothing)

            Me.cmdDataLiquidoAte.Enabled = True

            ' Focus returns to the end-date field whether or not a date was picked. When nothing
            ' is picked, the field keeps its value.
            If glbItemSelect <> "" Then
                Me.mskDataPagamentoAte.Text = glbItemSelect
                supVoltaCampo(Me.mskDataPagamentoAte)
            Else
                supVoltaCampo(Me.mskDataPagamentoAte)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Start-date counterpart of cmdDataLiquidoAte_Click, with dates listed oldest first.
    ''' </summary>
    Public Sub cmdDataLiquidoDe_Click()
        Try

            Me.cmdDataLiquidoDE.Enabled = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Data de Pagamento"
            glbNomeTabela = "Liquido"
            glbCampo = "[dtPagamento]"
            glbNomeColunas = "Data Pagamento"
            glbTamanhoColunas = "10"
            glbRetorno = "dtPagamento"

            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            glbSQL = glbSQL & " where dtCompetencia = #" & Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                glbSQL &= " and sqHabilitacao = " & Val(Me.cboSqCalculo.Text)
            End If
            glbSQL = glbSQL & " order by dtPagamento"

            supConsultaTabela("", Nothing)

            Me.cmdDataLiquidoDE.Enabled = True

            If glbItemSelect <> "" Then
                Me.mskDataPagamentoDe.Text = glbItemSelect
                ' Choosing a new start date clears the end date, so the range must be chosen again
                ' from the new start.
                mskDataPagamentoAte.Clear()
                supVoltaCampo(Me.mskDataPagamentoDe)
            Else
                supVoltaCampo(Me.mskDataPagamentoDe)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskDataPagamentoAte_ButtonClick()
        Try

            ' The calendar opens on day 01 of the competence month, or on glbDtRef when no month
            ' has been chosen.
            If Me.mskdtMovimento.Text <> "" Then
                glbdtCalendario = "01/" & mskdtMovimento.FormattedText
            Else
                glbdtCalendario = CDate6(glbDtRef)
            End If

            ConsultaCalendario(mskDataPagamentoAte)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskDataPagamentoDe_ButtonClick()
        Try

            If Me.mskdtMovimento.Text <> "" Then
                glbdtCalendario = "01/" & mskdtMovimento.FormattedText
            Else
                glbdtCalendario = CDate6(glbDtRef)
            End If

            ConsultaCalendario(mskDataPagamentoDe)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskdtPagamentoArquivo_ButtonClick()
        Try

            ' The calendar opens on the date already in the field. TAB then moves focus onward
            ' after the pick.
            glbdtCalendario = CDate6(Me.mskdtPagamentoArquivo.Text)
            ConsultaCalendario(mskdtPagamentoArquivo)

            SendKeys("{TAB}", False)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Resets the screen to its starting state. The movement month is locked, header and trailer
    ''' options are cleared, blocked credits are ignored by default (1), and Gera stays disabled
    ''' until cboTpCalculo_Leave resolves a calculation type.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            sbbButtonBar.Enabled = True
            ocxFormato.Enabled = True
            mskdtMovimento.Enabled = False
            txtNmArquivo.Clear()
            mskCdFormatacao.Clear()
            mskcdBanco.Clear()
            mskcdAgencia.Clear()
            mskDataPagamentoDe.Clear()
            mskDataPagamentoAte.Clear()
            mskdtPagamentoArquivo.Clear()
            chkGeraHeader.Value = 0
            cbotpRegHeader.ListIndex = -1
            cbotpRegTrailer.ListIndex = -1
            chkGeraTrailer.Value = 0
            cboEmissao.ListIndex = -1
            cboEmissaoBloq.ListIndex = -1
            chkIgnoraBloqueado.Value = 1
            chkAtualiza.Value = 0
            chkAtualizaBloq.Value = 0
            chkAtualiza.Enabled = False
            chkAtualizaBloq.Enabled = False
            locNmArquivo = ""
            txtNmArquivo.Clear()
            supVoltaCampo(Me.mskCdFormatacao)

            pnlProcesso.Visible = False
            pnlProgresso.Visible = False
            cmdCancela.Visible = False
            locCancela = False

            sbbButtonBar.Buttons("Gera").Enabled = False

            ' The frame starts disabled and is enabled only if the table returns a row. If the
            ' recordset cannot be created, the handler exits with the frame still disabled.
            fraCreditoBloqueado.Enabled = False
            lblSelecao.Enabled = fraCreditoBloqueado.Enabled
            chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled

            ' TOP 1 is enough here, because the query only checks whether any row exists.
            glbSQL = "SELECT top 1 cdmatricula FROM HistoricocreditoBloqueado "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then Exit Sub

            If Not glbSnapShot.EOF Then
                fraCreditoBloqueado.Enabled = True
                chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
                lblSelecao.Enabled = fraCreditoBloqueado.Enabled
            End If

            glbSnapShot.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdSeleciona_Click()
        Try

            ' "S"/"N" flags tell the selection form which options to show. Seleciona shows the
            ' status, dismissed, assignment and function options, but not the other screens or the
            ' from/to dates.
            dadosSelecaoFuncionario.inMostraSituacaoFuncional.Value = "S"
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            ' The competence month comes from the selection's dtAte. LocDtMovimento keeps it as
            ' day 01 of that month.
            mskdtMovimento.Text = Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")
            LocDtMovimento = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")

            ' The payment-date queries filter by competence month. If the chosen start date falls
            ' in another year/month (both formatted as yyyy/mm), both payment dates are cleared.
            If IsDate6(mskDataPagamentoDe.Text) Then
                If CDate6(Format6(LocDtMovimento, "yyyy/mm")) <> CDate6(Format6(mskDataPagamentoDe.Text, "yyyy/mm")) Then
                    mskDataPagamentoDe.Clear()
                    mskDataPagamentoAte.Clear()
                End If
            End If

            ' Re-runs the same check as sbbButtonBar_Limpa to decide whether the blocked-credit
            ' frame is usable.
            fraCreditoBloqueado.Enabled = False
            lblSelecao.Enabled = fraCreditoBloqueado.Enabled
            chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled

            glbSQL = "SELECT top 1 cdmatricula FROM HistoricocreditoBloqueado "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then Exit Sub

            If Not glbSnapShot.EOF Then
                fraCreditoBloqueado.Enabled = True
                chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
                lblSelecao.Enabled = fraCreditoBloqueado.Enabled
            End If

            glbSnapShot.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
