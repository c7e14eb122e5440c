' Records the settlement (quitação) of an amount received under a convênio, or the reversal
' (estorno) of such a settlement; the mode comes from the text of txtTipoOpcao. The unit (UG) and
' movement-date handlers validate the unit and fix locDtMovimento. Leaving the convênio field
' validates the convênio and calls funSelecionaArrecadacao, which picks the open receipt or the
' settlement to reverse, stores its sequence numbers and receita code in the glf* fields, and
' fills the value. The save opens a transaction, writes the Movimento and MovimentoAuxiliar rows
' through funGravaMovimentoConvenio, and passes them to the accounting engine through
' funChamaEngrenagem. It then logs and commits, or rolls everything back.
#Region "Imports"
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
#End Region

Partial Public Class frmQuitacaoConvenio
    Inherits Global.SUControls.SUForm

#Region "Declarações"

    ''' <summary>
    ''' Parsed movement date, filled by supValidaData in several handlers. Receipt dates, document
    ''' dates and the expiration date are all compared against this value, not against the field
    ''' text.
    ''' </summary>
    Dim locDtMovimento As Date
    ''' <summary>
    ''' Parsed document date. It is put back to the #12/30/1899# zero date whenever the field is
    ''' cleared or rejected.
    ''' </summary>
    Dim locdtDocumento As Date
    ''' <summary>
    ''' Last movement date that was accepted. mskdtMovimento_Leave asks to confirm a past date only
    ''' when the new date differs from this one, so re-leaving an unchanged date does not ask again.
    ''' </summary>
    Dim locDataAnterior As Date
    ''' <summary>
    ''' Set in mskcdUG_Leave when the unit's idRPPS column is "S". When it is true, the month-13 row
    ''' of MovimentoBloqueado can switch off the blocked-month check.
    ''' </summary>
    Dim locBaseRPPS As Boolean
    ''' <summary>
    ''' Short used as a Boolean (True is -1). It gates the first Activate/Paint pass. limpa_form
    ''' only fills the default UG while it is still set, so later clears keep the unit that was
    ''' typed.
    ''' </summary>
    Dim locPrimeiraVez As Short
    ''' <summary>
    ''' While set, the movement date is reloaded from the global movement date (limpa_form,
    ''' mskdtMovimento_Enter). It is cleared once the user picks or validates a date.
    ''' </summary>
    Dim locInformaData As Short
    ''' <summary>
    ''' nrSequenciaSistema of the chosen row. It is written as nrSequenciaSistema of a new quitação
    ''' and shown in the log text. It is zeroed at the start of each selection.
    ''' </summary>
    Dim glfnrSequenciaArrecadacao As Integer
    ''' <summary>
    ''' Receita code of the chosen row. It is only consumed by funChamaEngrenagem for the SP /
    ''' exercício 2021+ branch.
    ''' </summary>
    Dim glfcdReceita As Integer
    ''' <summary>
    ''' nrSequencia of the quitação being reversed. It stays 0 in Quitação mode, and in Estorno mode
    ''' it becomes the new movement's nrSequenciaSistema.
    ''' </summary>
    Dim glfnrSequenciaEstorno As Integer
    ''' <summary>
    ''' Error text filled by the accounting engine and shown by sugTrataMensagensSistema after a
    ''' rollback.
    ''' </summary>
    Dim locMensagem As String = ""
    ''' <summary>
    ''' Whether funVerificaMesBloqueado must run for the movement month. It is recomputed on every
    ''' date/UG validation and becomes False only for an RPPS unit whose month-13 row has
    ''' idMesBloqueado = 1.
    ''' </summary>
    Dim locConsisteMovimentoBloqueado As Boolean

    ''' <summary>
    ''' Built in Form_Load and bound to the convênio number and year fields.
    ''' </summary>
    Private glfPesquisaConvenio As PesquisaConvenio

#End Region

#Region "Eventos"

    ''' <summary>
    ''' Runs its body only on the first activation. If funVerificaMesBloqueado passes for the
    ''' creation UG (month 0, zero date), the flag is set back to True so Form_Paint clears the
    ''' form. Otherwise the date field is re-enabled, focused, and the form is passed to
    ''' SugFechaForm.
    ''' </summary>
    Private Sub Form_Activate() Handles MyBase.Activate
        If locPrimeiraVez = True Then
            locPrimeiraVez = False
            If funVerificaMesBloqueado(Val(glbCdUgCriacao), 0, #12/30/1899#, True, "#NULL#", True, 0) = True Then
                locPrimeiraVez = True
            Else
                mskdtMovimento.Enabled = True
                Call supVoltaCampo(mskdtMovimento)
                Call SugFechaForm(Me)
            End If
        End If
    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Call subPoeHelpContexIdObjetos(Me)
        Call supTornaLabelTransparente(Me)

        ' Both flags start set. Activate and Paint consume locPrimeiraVez, and locInformaData
        ' makes the first clear take the global movement date.
        locPrimeiraVez = True '<---- para inicializar o form qdo receber permição p/ criar movto
        locInformaData = True
        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)

        Call supTornaLabelTransparente(Me)

        ' Lookup helper tied to the convênio number and year masks; no third control is given.
        glfPesquisaConvenio = New PesquisaConvenio(mskcdConvenio, mskDtAnoConvenio, Nothing)
    End Sub

    ''' <summary>
    ''' One-time clear on the first paint after Activate left the flag set; the flag is dropped
    ''' right away so repaints do not wipe typed data.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        If locPrimeiraVez Then
            Call supLimpaForm(Me)
            locPrimeiraVez = False
        End If
    End Sub

    ''' <summary>
    ''' Resets the entry fields, reopens the key fields that mskCdConvenio_Leave and
    ''' mskdtMovimento_Leave lock, and disables Grava until a convênio is selected again. It ends by
    ''' placing the movement date and moving focus to the UG. Called after a successful save and by
    ''' the Limpa button.
    ''' </summary>
    Private Sub limpa_form()
        mskcdHistoricoPadrao.Text = ""
        mskcdHistoricoPadrao.Description = ""
        txtdsComplHistorico.Text = ""
        If locPrimeiraVez = True Then
            ' 9999 means the user may use any unit, so the creation UG is proposed; otherwise the
            ' user's own unit. Example: glbPermissaoUG = 12 gives "0012".
            If glbPermissaoUG = 9999 Then
                mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
                mskcdUG.Description = glbdsUGCriacao
            Else
                mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
                mskcdUG.Description = glbdsPermissaoUG
            End If
        End If
        mskcdCredor.Text = ""
        mskcdCredor.Description = ""
        locMensagem = ""
        txtVlMovimento.Text = ""
        locdtDocumento = #12/30/1899#
        mskdtDocumento.Text = ""
        txtnrDocumento.Text = ""
        mskDtAnoConvenio.Text = ""
        mskcdConvenio.Text = ""

        mskcdUG.Enabled = True
        mskdtMovimento.Enabled = True
        mskDtAnoConvenio.Enabled = True
        spnAnoConvenio.Enabled = True
        mskcdConvenio.Enabled = True

        Me.sbbButtonBar.ButtonEnabled("Grava") = False

        ' The user's date is kept only when locInformaData is 0, the field has text and
        ' locDtMovimento is past the zero date. Any other combination forces a reload from the
        ' global date.
        If locInformaData = 0 And mskdtMovimento.Text <> "" And locDtMovimento > #12/30/1899# Then
        Else
            locInformaData = True
        End If
        If locInformaData Then
            mskdtMovimento.Text = VB6Methods.Format6(VariaveisGlobais.glbDtMovimento, "dd/mm/yyyy", 0, 0)
            ' The reloaded text is parsed back into locDtMovimento. On failure the routine stops
            ' with focus on the date instead of moving on to the UG.
            If Not supValidaData(mskdtMovimento, locDtMovimento) Then
                Call supVoltaCampo(mskdtMovimento)
                Exit Sub
            End If
        Else
            ' A kept date whose year differs from the exercício is replaced in the field text.
            ' locDtMovimento itself is not reparsed here.
            If Year(locDtMovimento) <> Val(glbExercicio) Then
                mskdtMovimento.Text = VB6Methods.Format6(VariaveisGlobais.glbDtMovimento, "dd/mm/yyyy", 0, 0)
            End If
        End If
        Call supVoltaCampo(mskcdUG)
    End Sub

    ''' <summary>
    ''' Opens the generic table lookup over ConvenioInicial for the typed UG. Platform 1 uses the
    ''' movement database name; any other platform uses the ODBC connect string. The title follows
    ''' the mode.
    ''' </summary>
    Private Sub mskCdConvenio_ButtonClick() Handles mskcdConvenio.ButtonClick

        Try
            If glbPlataforma <> 1 Then
                glbConnect = glbDatabaseMvtoODBC.Connect
                glbNomeDatabase = ""
            Else
                glbConnect = ""
                glbNomeDatabase = glbNomeDataBaseMvto
            End If
            If txtTipoOpcao.Text = "Quitação" Then
                glbTituloConsulta = "Convênios"
            Else
                glbTituloConsulta = "Convênios Quitados"
            End If
            glbNomeTabela = "ConvenioInicial"
            glbNomeColunas = "[Ano] [Número] [Tipo Convênio] [Descrição]"
            ' The @ marker sits on the year column by default and moves to the number column once
            ' a year has been typed, matching the extra year filter added below.
            If Val(mskDtAnoConvenio.Text) > 0 Then
                glbCampo = "dtAnoConvenioInicial @nrConvenioInicial nmTipoConvenio dsObjeto"
            Else
                glbCampo = "@dtAnoConvenioInicial nrConvenioInicial nmTipoConvenio dsObjeto"
            End If
            glbRetorno = "dtAnoConvenioInicial nrConvenioInicial"
            glbTamanhoColunas = "12 16 18 100"
            glbSQL = "SELECT * FROM ConvenioInicial"
            glbSQL &= " INNER JOIN TipoConvenio ON ConvenioInicial.cdTipoConvenio = TipoConvenio.cdTipoConvenio"
            glbSQL &= " WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)
            If Val(mskDtAnoConvenio.Text) > 0 Then glbSQL &= " AND dtAnoConvenioInicial = " & Val(mskDtAnoConvenio.Text)
            ' In Estorno mode only convênios that already have a linked movement of type 464 with
            ' cdHistoricoSistema 733 are listed. The link goes through MovimentoAuxiliar on UG,
            ' sequence, year and number.
            If txtTipoOpcao.Text = "Estorno" Then
                glbSQL &= " AND EXISTS (SELECT Mov.cdUnidadeGestora, Mov.nrSequencia"
                glbSQL &= " FROM Movimento AS Mov"
                glbSQL &= " INNER JOIN MovimentoAuxiliar AS MovAux"
                glbSQL &= " ON Mov.nrSequencia = MovAux.nrSequencia AND Mov.cdUnidadeGestora = MovAux.cdUnidadeGestora"
                glbSQL &= " WHERE MovAux.dtAnoConvenioInicial = ConvenioInicial.dtAnoConvenioInicial"
                glbSQL &= " AND MovAux.nrConvenioInicial = ConvenioInicial.nrConvenioInicial"
                glbSQL &= " AND MovAux.cdUnidadeGestora = ConvenioInicial.cdUnidadeGestora"
                glbSQL &= " AND Mov.cdTipoMovimento = 464 AND cdHistoricoSistema = 733)"
            End If
            glbSQL &= " ORDER BY ConvenioInicial.dtAnoConvenioInicial, ConvenioInicial.nrConvenioInicial"
            Call sugConsultaTabela(glbSQL)
            ' glbRetorno lists year before number, so supRetiraRetorno yields the year and the
            ' number is left in glbItemSelect. The TAB moves focus on, which fires
            ' mskCdConvenio_Leave and starts the selection.
            If glbItemSelect <> "" Then
                mskDtAnoConvenio.Text = supRetiraRetorno()
                mskcdConvenio.Text = glbItemSelect
                Call SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the row the new movement will point at and returns True only when one was chosen and
    ''' its date is not after locDtMovimento. On success it fills txtVlMovimento with the open
    ''' value. The glf* fields are zeroed first, so an early exit leaves no sequence from an earlier
    ''' convênio.
    ''' </summary>
    Private Function funSelecionaArrecadacao() As Boolean
        Dim dtaRecebimento As Date
        Dim vlMovimento As Decimal
        Dim recRecordset As DAORecordset

        glfnrSequenciaArrecadacao = 0
        glfnrSequenciaEstorno = 0
        glfcdReceita = 0
        ' Quitação mode lists receipts (type 580) of this UG and convênio with balance = receipt
        ' value − (sum of its 733 quitações − sum of estornos of those quitações). Example:
        ' receipt 1,000.00, quitações of 600 and 300, and a 300 estorno of the second give 1,000 −
        ' (900 − 300) = 400, offered as 400. Estornos count only when dtAno equals the year of the
        ' quitação's date.
        If txtTipoOpcao.Text = "Quitação" Then
            glbSQL = "SELECT Recebimento.cdReceita, Recebimento.nrSequenciaSistema, Recebimento.nrSequencia, Recebimento.dtMovimento, "
            glbSQL &= " Recebimento.vlMovimento - ( COALESCE(( "
            glbSQL &= "        SELECT SUM(Quitacao.vlMovimento) "
            glbSQL &= "        FROM Movimento Quitacao "
            glbSQL &= "        WHERE Quitacao.nrSequenciaSistema = Recebimento.nrSequenciaSistema "
            glbSQL &= "           AND Quitacao.cdUnidadeGestora = Recebimento.cdUnidadeGestora "
            glbSQL &= "           AND Quitacao.cdtipomovimento = 733 "
            glbSQL &= "        ), 0) - COALESCE(( "
            glbSQL &= "        SELECT SUM(Estorno.vlMovimento) "
            glbSQL &= "        FROM Movimento Quitacao, MovimentoEstorno Estorno "
            glbSQL &= "        WHERE Quitacao.nrSequenciaSistema = Recebimento.nrSequenciaSistema "
            glbSQL &= "           AND Quitacao.cdUnidadeGestora = Recebimento.cdUnidadeGestora "
            glbSQL &= "           AND Quitacao.cdUnidadeGestora = Estorno.cdUnidadeGestora "
            glbSQL &= "           AND Quitacao.cdtipomovimento = 733 "
            glbSQL &= "           and Estorno.nrsequencia = quitacao.nrsequencia  "
            glbSQL &= "           and Estorno.dtano = YEAR(quitacao.dtmovimento) "
            glbSQL &= "        ), 0) ) vlMovimento "
            glbSQL &= "  FROM Movimento Recebimento, MovimentoAuxiliar"
            glbSQL &= " WHERE Recebimento.cdUnidadeGestora = " & Val(mskcdUG.Text)
            glbSQL &= "   AND Recebimento.nrSequencia = MovimentoAuxiliar.nrSequencia"
            glbSQL &= "   AND Recebimento.cdUnidadeGestora = MovimentoAuxiliar.cdUnidadeGestora"
            glbSQL &= "   AND Recebimento.cdTipoMovimento = " & 580
            glbSQL &= "   AND MovimentoAuxiliar.dtAnoConvenio = " & Val(mskDtAnoConvenio.Text)
            glbSQL &= "   AND MovimentoAuxiliar.nrConvenio = " & funSQLAjustaString(mskcdConvenio.Text)
            ' The same balance expression is repeated in WHERE so fully settled receipts are left
            ' out of the list.
            glbSQL &= " AND Recebimento.vlMovimento - ( COALESCE(( "
            glbSQL &= "        SELECT SUM(Quitacao.vlMovimento) "
            glbSQL &= "        FROM Movimento Quitacao "
            glbSQL &= "        WHERE Quitacao.nrSequenciaSistema = Recebimento.nrSequenciaSistema "
            glbSQL &= "           AND Quitacao.cdUnidadeGestora = Recebimento.cdUnidadeGestora "
            glbSQL &= "           AND Quitacao.cdtipomovimento = 733 "
            glbSQL &= "        ), 0) - COALESCE(( "
            glbSQL &= "        SELECT SUM(Estorno.vlMovimento) "
            glbSQL &= "        FROM Movimento Quitacao, MovimentoEstorno Estorno "
            glbSQL &= "        WHERE Quitacao.nrSequenciaSistema = Recebimento.nrSequenciaSistema "
            glbSQL &= "           AND Quitacao.cdUnidadeGestora = Recebimento.cdUnidadeGestora "
            glbSQL &= "           AND Quitacao.cdUnidadeGestora = Estorno.cdUnidadeGestora "
            glbSQL &= "           AND Quitacao.cdtipomovimento = 733 "
            glbSQL &= "           and Estorno.nrsequencia = quitacao.nrsequencia  "
            glbSQL &= "           and Estorno.dtano = YEAR(quitacao.dtmovimento) "
            glbSQL &= "        ), 0) ) > 0 "
            ' The receipt itself must also keep a positive value after its own MovimentoEstorno
            ' rows in its year, so a reversed receipt is not offered.
            glbSQL &= "   AND Recebimento.vlMovimento - COALESCE((SELECT SUM(vlMovimento) FROM MovimentoEstorno WHERE MovimentoEstorno.nrSequencia = Recebimento.nrSequencia" &
                                                               " AND MovimentoEstorno.cdUnidadeGestora = Recebimento.cdUnidadeGestora" &
                                                               " AND MovimentoEstorno.dtAno = YEAR(Recebimento.dtMovimento)),0) > 0"
            ' If the recordset cannot be created, the function returns False with no message of
            ' its own.
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuDynaset, glbPlataforma, recRecordset) = True Then
                If recRecordset.EOF Then
                    Call supSMsgBox("Não há recebimento deste Convênio para ser quitado.", vbInformation)
                    Call supVoltaCampo(mskcdConvenio)
                    Exit Function
                End If
                ' A single match is taken without asking; several matches go to the lookup window,
                ' which re-runs the same SQL.
                If recRecordset.RecordCount = 1 Then
                    glfnrSequenciaArrecadacao = recRecordset("nrSequenciaSistema").Value
                    glfcdReceita = recRecordset("cdReceita").Value
                    dtaRecebimento = recRecordset("dtMovimento").Value
                    vlMovimento = recRecordset("vlMovimento").Value
                Else
                    glbTituloConsulta = "Recebimentos do Convênio"
                    glbNomeColunas = "[Receita] [Sequência] [Data] [Valor]"
                    glbCampo = "@cdReceita nrSequenciaSistema dtMovimento vlMovimento"
                    glbRetorno = "nrSequenciaSistema dtMovimento cdReceita vlMovimento"
                    glbTamanhoColunas = "7 9 10 16"
                    glbConnect = glbDatabaseMvtoODBC.Connect
                    Call sugConsultaTabela(glbSQL)
                    If IsNull(glbItemSelect) Or glbItemSelect = "" Then
                        Call supSMsgBox("Selecione um recebimento deste Convênio para ser quitado.", vbInformation)
                        Call supVoltaCampo(mskcdConvenio)
                        Exit Function
                    End If
                    ' The three supRetiraRetorno calls must follow glbRetorno's order (sequence,
                    ' date, receita); the fourth value, the balance, is what remains in
                    ' glbItemSelect.
                    glfnrSequenciaArrecadacao = supRetiraRetorno()
                    dtaRecebimento = supRetiraRetorno()
                    glfcdReceita = supRetiraRetorno()
                    vlMovimento = glbItemSelect
                End If
                ' DateDiff counts days from the movement date to the receipt date, so a positive
                ' result means the receipt is later. Example: movement on the 10th and receipt on
                ' the 15th give 5 and are rejected. The date field is then reopened for
                ' correction.
                If VB6VariantMethods.DateDiff6("d", locDtMovimento, dtaRecebimento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                    supSMsgBox("M1459 - Data do recebimento do convênio (" & dtaRecebimento & ") maior que data de movimento informada para a sua Quitação!", vbExclamation)
                    recRecordset.Close()
                    mskdtMovimento.Enabled = True
                    supVoltaCampo(mskdtMovimento)
                    Exit Function
                End If
            Else
                Exit Function
            End If
        Else
            ' Estorno mode lists this convênio's quitações (type 733) whose value minus their own
            ' estornos is still positive, oldest first. Example: a 400 quitação with a 150 estorno
            ' is offered as 250. cdReceita is taken from the movement whose nrSequencia equals the
            ' quitação's nrSequenciaSistema.
            glbSQL = "SELECT "
            glbSQL &= " (SELECT TOP 1 cdReceita  "
            glbSQL &= "  FROM Movimento MovtoArrec  "
            glbSQL &= "  WHERE movtoArrec.cdunidadegestora = quitacao.cdunidadegestora  "
            glbSQL &= "    AND movtoarrec.nrsequencia = quitacao.nrsequenciasistema  "
            glbSQL &= " ) AS cdReceita,  "
            glbSQL &= " Quitacao.nrSequenciaSistema, Quitacao.nrSequencia, Quitacao.dtMovimento, Quitacao.vlMovimento - "
            glbSQL &= " COALESCE((SELECT SUM(vlMovimento) FROM MovimentoEstorno WHERE MovimentoEstorno.nrSequencia = Quitacao.nrSequencia" &
                      " AND MovimentoEstorno.cdUnidadeGestora = Quitacao.cdUnidadeGestora" &
                      " AND MovimentoEstorno.dtAno = YEAR(Quitacao.dtMovimento)),0) vlMovimento"
            glbSQL &= "  FROM Movimento Quitacao, MovimentoAuxiliar"
            glbSQL &= " WHERE Quitacao.cdUnidadeGestora = " & Val(mskcdUG.Text)
            glbSQL &= "   AND Quitacao.nrSequencia = MovimentoAuxiliar.nrSequencia"
            glbSQL &= "   AND Quitacao.cdUnidadeGestora = MovimentoAuxiliar.cdUnidadeGestora"
            glbSQL &= "   AND Quitacao.cdTipoMovimento = " & 733
            glbSQL &= "   AND MovimentoAuxiliar.dtAnoConvenio = " & Val(mskDtAnoConvenio.Text)
            glbSQL &= "   AND MovimentoAuxiliar.nrConvenio = " & funSQLAjustaString(mskcdConvenio.Text)
            glbSQL &= "   AND Quitacao.vlMovimento - COALESCE((SELECT SUM(vlMovimento) FROM MovimentoEstorno WHERE MovimentoEstorno.nrSequencia = Quitacao.nrSequencia" &
                                                               " AND MovimentoEstorno.cdUnidadeGestora = Quitacao.cdUnidadeGestora" &
                                                               " AND MovimentoEstorno.dtAno = YEAR(Quitacao.dtMovimento)),0) > 0"
            glbSQL &= " ORDER BY Quitacao.dtMovimento"
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuDynaset, glbPlataforma, recRecordset) = True Then
                If recRecordset.EOF Then
                    Call supSMsgBox("Não há Quitação para este Convênio.", vbInformation)
                    Call supVoltaCampo(mskcdConvenio)
                    Exit Function
                End If
                ' Both sequences are stored: the receipt's (through the quitação's
                ' nrSequenciaSistema) and the quitação's own, which becomes the target of the
                ' reversal.
                If recRecordset.RecordCount = 1 Then
                    glfnrSequenciaArrecadacao = recRecordset("nrSequenciaSistema").Value
                    glfnrSequenciaEstorno = recRecordset("nrSequencia").Value
                    glfcdReceita = recRecordset("cdReceita").Value
                    dtaRecebimento = recRecordset("dtMovimento").Value
                    vlMovimento = recRecordset("vlMovimento").Value
                Else
                    glbTituloConsulta = "Quitação de Convênios"
                    glbNomeColunas = "[Receita] [Arrecadação] [Sequência] [Data] [Valor]"
                    glbCampo = "@cdReceita nrSequenciaSistema nrSequencia dtMovimento vlMovimento"
                    glbRetorno = "nrSequenciaSistema nrSequencia dtMovimento cdReceita vlMovimento"
                    glbTamanhoColunas = "8 9 9 10 16"
                    glbConnect = glbDatabaseMvtoODBC.Connect
                    glbNomeTabela = "Quitacao MovimentoAuxiliar"
                    Call sugConsultaTabela(glbSQL)
                    If IsNull(glbItemSelect) Or glbItemSelect = "" Then
                        Call supSMsgBox("Selecione um recebimento deste Convênio para ser estornado.", vbInformation)
                        Call supVoltaCampo(mskcdConvenio)
                        Exit Function
                    End If
                    ' Read order follows glbRetorno: receipt sequence, quitação sequence, date,
                    ' receita; the value is what remains in glbItemSelect.
                    glfnrSequenciaArrecadacao = supRetiraRetorno()
                    glfnrSequenciaEstorno = supRetiraRetorno()
                    dtaRecebimento = supRetiraRetorno()
                    glfcdReceita = supRetiraRetorno()
                    vlMovimento = glbItemSelect
                End If
                ' Same day check as in Quitação mode: a quitação dated after the chosen reversal
                ' date is refused.
                If VB6VariantMethods.DateDiff6("d", locDtMovimento, dtaRecebimento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                    supSMsgBox("M1459 - Data de quitação do Convênio (" & dtaRecebimento & ") maior que data de movimento informada para o seu estorno!", vbExclamation)
                    recRecordset.Close()
                    mskdtMovimento.Enabled = True
                    supVoltaCampo(mskdtMovimento)
                    Exit Function
                End If
            Else
                Exit Function
            End If
        End If
        ' The open balance becomes the movement value; the save later converts this formatted text
        ' back with CDec.
        txtVlMovimento.Text = VB6Methods.Format6(vlMovimento, "###,###,###,##0.00", 0, 0)

        funSelecionaArrecadacao = True
    End Function

    ''' <summary>
    ''' Requires year and number together, validates the convênio, runs the selection, and only then
    ''' locks the key fields and loads the creditor. GoTo SaiRotina skips everything after a failed
    ''' step.
    ''' </summary>
    Private Sub mskCdConvenio_Leave() Handles mskcdConvenio.Leave

        Dim Convenio As String = ""
        Dim recRecordset As DAORecordset

        If supValidaCampo(mskcdConvenio) Then
            ' A year without a number, or a number without a year, sends the missing one through
            ' supCampoPreenchido.
            If VB6Methods.Len6(Trim(mskcdConvenio.Text)) = 0 And Val(mskDtAnoConvenio.Text) > 0 Then
                If Not supCampoPreenchido(mskcdConvenio) Then GoTo SaiRotina
            ElseIf VB6Methods.Len6(Trim(mskcdConvenio.Text)) > 0 And Val(mskDtAnoConvenio.Text) = 0 Then
                If Not supCampoPreenchido(mskDtAnoConvenio) Then GoTo SaiRotina
            End If
            If supCampoPreenchido(mskcdConvenio) Then
                Convenio = mskcdConvenio.Text
                ' Convenio is written back to the field afterwards, so whatever value the check
                ' leaves in the variable is what gets saved.
                If Not funVerificaConvenioInicialValido(Val(mskcdUG.Text), Val(mskDtAnoConvenio.Text), Convenio, locDtMovimento, "", False) Then
                    supVoltaCampo(mskcdConvenio)
                    GoTo SaiRotina
                Else
                    mskcdConvenio.Text = Convenio
                    If funSelecionaArrecadacao() Then
                        ' UG, date, year and convênio are locked so the glf* values just selected
                        ' stay consistent with the fields the save reads.
                        mskdtMovimento.Enabled = False
                        mskcdUG.Enabled = False
                        mskDtAnoConvenio.Enabled = False
                        spnAnoConvenio.Enabled = False
                        mskcdConvenio.Enabled = False

                        glbSQL = "SELECT cdFornecedor FROM ConvenioInicial"
                        glbSQL &= " WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)
                        glbSQL &= " AND dtAnoConvenioInicial = " & Val(mskDtAnoConvenio.Text)
                        ' The number is compared as a double-quoted literal, with embedded quotes
                        ' doubled by supDuplicaAspas.
                        glbSQL &= " AND nrConvenioInicial = """ & supDuplicaAspas(mskcdConvenio.Text) & """"

                        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuDynaset, glbPlataforma, recRecordset) = True Then
                            If Not recRecordset.EOF Then
                                mskcdCredor.Text = recRecordset("cdFornecedor").Value
                                mskcdCredor.Description = funBuscaFornecedor(Val(mskcdCredor.Text), Val(mskcdUG.Text), False)
                            End If
                            recRecordset.Close()
                            ' Grava is enabled whenever this query runs, even if no creditor row
                            ' was found.
                            If Not Me.sbbButtonBar.ButtonEnabled("Grava") Then Me.sbbButtonBar.ButtonEnabled("Grava") = True
                        End If
                    End If
                End If
            End If
        End If
SaiRotina:

    End Sub

    ''' <summary>
    ''' Lookup of standard histories; a chosen code is written and focus advances.
    ''' </summary>
    Private Sub mskcdHistoricoPadrao_ButtonClick() Handles mskcdHistoricoPadrao.ButtonClick
        Dim locHistoricoPadrao As Short

        If fugConsultaHistoricoPadrao(locHistoricoPadrao) Then
            mskcdHistoricoPadrao.Text = CStr(locHistoricoPadrao)
            Call supProximoCampo(Me)
        End If
    End Sub

    Private Sub mskcdHistoricoPadrao_Leave() Handles mskcdHistoricoPadrao.Leave
        If supValidaCampo(mskcdHistoricoPadrao) = False Then Exit Sub
        ' A blank code or any code above 400 is replaced by the mode's default, 733 for Quitação
        ' and 734 for Estorno. Example: typing 512 in Quitação mode yields 733. An empty
        ' description afterwards means the code was not found, and focus returns to the field.
        If mskcdHistoricoPadrao.Text = "" Or Val(mskcdHistoricoPadrao.Text) > 400 Then
            If txtTipoOpcao.Text = "Quitação" Then
                mskcdHistoricoPadrao.Text = "733"
            Else
                mskcdHistoricoPadrao.Text = "734"
            End If
        End If
        mskcdHistoricoPadrao.Text = mskcdHistoricoPadrao.Text
        mskcdHistoricoPadrao.Description = funBuscaHistoricoPadrao(mskcdHistoricoPadrao.Text, True)
        If mskcdHistoricoPadrao.Description = "" Then
            Call supVoltaCampo(mskcdHistoricoPadrao)
        End If
    End Sub

    ''' <summary>
    ''' Builds glbWhere for the unit lookup. Unrestricted users (9999) see units below 9998, or,
    ''' when glbTipoInstituicao is 1, only those with idFormaContabilizacao 1 plus unit 0. Other
    ''' users see only their own unit.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        If glbPermissaoUG = 9999 Then
            If glbTipoInstituicao = 1 Then
                glbWhere = "(cdUnidadeGestora < 9998 And cdUnidadeGestora <> 0 And idFormaContabilizacao = 1) or cdUnidadeGestora = 0"
            Else
                glbWhere = "cdUnidadeGestora < 9998"
            End If
        Else
            glbWhere = " cdUnidadeGestora = " & glbPermissaoUG
        End If
        Call funConsultaTabela("UnidadeGestora", True)

        ' The text is cleared even when the lookup is cancelled, so the following Leave falls back
        ' to glbCdUgCriacao.
        mskcdUG.Enabled = True
        mskcdUG.Text = ""
        If glbItemSelect <> "" Then
            mskcdUG.Text = glbItemSelect
            mskcdUG.Text = VB6Methods.Format6(mskcdUG.Text, "0000", 0, 0)
            ' glbItemSelect is reset so a later lookup does not reuse this selection.
            glbItemSelect = VB6VariantMethods.Null6
            Call SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Validates the unit and loads its description and RPPS flag. It then applies the permission
    ''' check. When movement dates follow the unit group, it also fixes and checks the movement date
    ''' here, since the date field is disabled in that mode.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        Dim recRecordset As DAORecordset

        If Not supValidaCampo(mskcdUG) Then Exit Sub

        If Trim(mskcdUG.Text) = "" Then
            mskcdUG.Text = glbCdUgCriacao
        End If
        ' Pads to four digits, for example "7" becomes "0007". Codes 9998 and above are refused
        ' before any query.
        mskcdUG.Text = VB6Methods.Format6(Val(mskcdUG.Text), "0000", 0, 0)
        If Val(mskcdUG.Text) >= 9998 Then
            Call supSMsgBox("M1210 - Unidade Gestora não cadastrada!", vbExclamation)
            Call supVoltaCampo(mskcdUG)
            Exit Sub
        End If

        locBaseRPPS = False
        glbSQL = "SELECT * FROM UnidadeGestora "
        glbSQL &= "WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuDynaset, glbPlataforma, recRecordset) = True Then
            If recRecordset.EOF Then
                Call supSMsgBox("M1210 - Unidade Gestora não cadastrada!", vbExclamation)
                recRecordset.Close()
                Call supVoltaCampo(mskcdUG)
                Exit Sub
            Else
                mskcdUG.Description = recRecordset("dsUnidadeGestora").Value
            End If
            ' For institution type 1, only units with idFormaContabilizacao 1 are accepted,
            ' matching the lookup filter.
            If glbTipoInstituicao = 1 Then
                If recRecordset("idFormaContabilizacao").Value <> 1 Then
                    Call supSMsgBox("M1204 - Unidade Gestora com processamento descentralizado ou autônomo, não poderá ser usada!", vbExclamation)
                    recRecordset.Close()
                    Call supVoltaCampo(mskcdUG)
                    Exit Sub
                End If
            End If
            If recRecordset("idRPPS").Value = "S" Then
                locBaseRPPS = True
            End If
            recRecordset.Close()
            If glbPermissaoUG <> 9999 Then
                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    Call supSMsgBox("M1205 - Unidade Gestora não Autorizada para este Usuário!", vbExclamation)
                    Call supVoltaCampo(mskcdUG)
                    Exit Sub
                End If
            End If
            ' The group's movement date replaces the typed one and goes through the same
            ' expiration and blocked-month checks as mskdtMovimento_Leave. locDataAnterior is then
            ' updated so no past-date confirmation is asked for it.
            If glbidDataMovtoGrupoUG = True Then
                mskdtMovimento.Text = VB6Methods.Format6(funBuscaDataMovtoGrupoUG(mskcdUG.Text, 5, True), "dd/mm/yyyy", 0, 0)
                If Not supValidaData(mskdtMovimento, locDtMovimento) Then Call supVoltaCampo(mskcdUG) : Exit Sub
                If locDtMovimento > VariaveisGlobais.glbDataExpiracao Then
                    Call supSMsgBox("DM1460 - Data do Movimento maior Data Expiração!", vbExclamation)
                    Call supVoltaCampo(mskcdUG)
                    Exit Sub
                End If
                locConsisteMovimentoBloqueado = True
                If locBaseRPPS Then
                    ' This copy reads the month-13 row through glbSnapShot, as the recordset is
                    ' not passed to supCreateRecordset.
                    glbSQL = "SELECT * FROM MovimentoBloqueado WHERE dtMesMovimento = 13"
                    glbSQL &= " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuDynaset, glbPlataforma) Then
                        Exit Sub
                    End If
                    If Not glbSnapShot.EOF Then
                        If glbSnapShot("idMesBloqueado").Value = 1 Then
                            locConsisteMovimentoBloqueado = False
                        End If
                    End If
                    glbSnapShot.Close()
                End If
                If locConsisteMovimentoBloqueado Then
                    If funVerificaMesBloqueado(Val(mskcdUG.Text), Month(locDtMovimento), locDtMovimento, True, "#NULL#", True, 0) = False Then Call supVoltaCampo(mskcdUG) : Exit Sub
                End If
                If locInformaData = True Then locInformaData = False
                locDataAnterior = locDtMovimento
            End If
        End If
    End Sub

    Private Sub mskDtAnoConvenio_Enter() Handles mskDtAnoConvenio.Enter
        ' An empty year defaults to the exercício when the field is entered.
        If mskDtAnoConvenio.Text = "" Then mskDtAnoConvenio.Text = Val(glbExercicio)
    End Sub

    Private Sub mskDtAnoConvenio_Leave() Handles mskDtAnoConvenio.Leave
        If supValidaCampo(mskDtAnoConvenio) = False Then Exit Sub
        If supCampoPreenchido(mskDtAnoConvenio) Then
            ' Accepted range is the exercício and the ten years before it: with exercício E, E−10
            ' through E.
            If Val(mskDtAnoConvenio.Text) > Val(glbExercicio) Then
                supSMsgBox("Ano inválido, não poderá ser maior que o Ano do Exercício!", vbInformation)
                supVoltaCampo(mskDtAnoConvenio)
                Exit Sub
            ElseIf Val(mskDtAnoConvenio.Text) < Val(glbExercicio) - 10 Then
                supSMsgBox("Ano inválido!", vbInformation)
                supVoltaCampo(mskDtAnoConvenio)
                Exit Sub
            End If
        End If
    End Sub

    Private Sub mskdtDocumento_ButtonClick() Handles mskdtDocumento.ButtonClick
        ' Calendar picker for the document date; a cancelled pick returns focus to the field.
        If fugMostraTelaCalendario(Me, mskdtDocumento) = False Then Call supVoltaCampo(mskdtDocumento)
    End Sub

    ''' <summary>
    ''' Parses the document date into locdtDocumento. It refuses a date after the movement date and
    ''' puts the stored value back to the zero date when rejected.
    ''' </summary>
    Private Sub mskdtDocumento_Leave() Handles mskdtDocumento.Leave
        If supValidaCampo(mskdtDocumento) = False Then Exit Sub
        If mskdtDocumento.Text <> "" Then
            If Not supValidaData(mskdtDocumento, locdtDocumento) Then
                Call supVoltaCampo(mskdtDocumento)
                locdtDocumento = #12/30/1899#
                Exit Sub
            End If
        End If
        mskdtDocumento.Text = mskdtDocumento.Text
        If mskdtDocumento.Text <> "" Then
            ' Positive day difference means the document is dated after the movement.
            If VB6VariantMethods.DateDiff6("d", locDtMovimento, locdtDocumento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                Call supSMsgBox("M1459 - Data do Documento maior que Data de Movimento!", vbExclamation)
                locdtDocumento = #12/30/1899#
                Call supVoltaCampo(mskdtDocumento)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A date picked from the calendar counts as user-chosen, so locInformaData is cleared and
    ''' limpa_form stops overwriting it.
    ''' </summary>
    Private Sub mskdtMovimento_ButtonClick() Handles mskdtMovimento.ButtonClick
        If fugMostraTelaCalendario(Me, mskdtMovimento) = False Then
            Call supVoltaCampo(mskdtMovimento)
        Else
            If locInformaData = True Then locInformaData = False
        End If
    End Sub

    ''' <summary>
    ''' In group-date mode the field is disabled on entry. Otherwise, while locInformaData is set,
    ''' it is refilled from FunRetornaDtMovimento for the typed unit.
    ''' </summary>
    Private Sub mskdtMovimento_Enter() Handles mskdtMovimento.Enter
        If glbidDataMovtoGrupoUG = True Then
            mskdtMovimento.Enabled = False
        Else
            If locInformaData Then
                mskdtMovimento.Text = CStr(FunRetornaDtMovimento(Val(mskcdUG.Text), VariaveisGlobais.glbDtMovimento))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks in order: parse, expiration, same year as the global movement date, confirmation for
    ''' an earlier date (only when the date changed), and blocked month. Passing all of them records
    ''' the date and locks the date and UG fields.
    ''' </summary>
    Private Sub mskdtMovimento_Leave() Handles mskdtMovimento.Leave
        Dim recRecordset As DAORecordset

        If supValidaCampo(mskdtMovimento) = False Then Exit Sub
        If supCampoPreenchido(mskdtMovimento) = False Then Exit Sub

        If supValidaData(mskdtMovimento, locDtMovimento) = False Then
            Call supVoltaCampo(mskdtMovimento)
            Exit Sub
        End If

        If locDtMovimento > VariaveisGlobais.glbDataExpiracao Then
            Call supSMsgBox("DM1460 - Data do Movimento maior Data Expiração!", vbExclamation)
            Call supVoltaCampo(mskdtMovimento)
            Exit Sub
        End If

        If Year(locDtMovimento) <> Year(VariaveisGlobais.glbDtMovimento) Then
            Call supSMsgBox("M1605 - Ano de movimento diferente do exercício!", vbExclamation)
            Call supVoltaCampo(mskdtMovimento)
            Exit Sub
        End If

        If locDataAnterior <> locDtMovimento Then
            If locDtMovimento < VariaveisGlobais.glbDtMovimento Then
                If supFMsgBox("M1630 - Data Anterior, Confirma?", vbQuestion + vbYesNo, 0) = vbNo Then
                    Call supVoltaCampo(mskdtMovimento)
                    Exit Sub
                End If
            End If
        End If

        If locInformaData = True Then locInformaData = False

        locConsisteMovimentoBloqueado = True
        ' For an RPPS unit, a month-13 MovimentoBloqueado row with idMesBloqueado = 1 turns off
        ' the month check below.
        If locBaseRPPS Then
            glbSQL = "SELECT * FROM MovimentoBloqueado WHERE dtMesMovimento = 13"
            glbSQL &= " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuDynaset, glbPlataforma, recRecordset) Then
                Exit Sub
            End If
            If Not recRecordset.EOF Then
                If recRecordset("idMesBloqueado").Value = 1 Then
                    locConsisteMovimentoBloqueado = False
                End If
            End If
            recRecordset.Close()
        End If
        If locConsisteMovimentoBloqueado Then
            If funVerificaMesBloqueado(Val(mskcdUG.Text), Month(locDtMovimento), locDtMovimento, True, "#NULL#", True, 0) = False Then
                mskdtMovimento.Enabled = True
                Call supVoltaCampo(mskdtMovimento)
                Exit Sub
            End If
        End If
        locDataAnterior = locDtMovimento

        mskdtMovimento.Enabled = False
        mskcdUG.Enabled = False
    End Sub

    ''' <summary>
    ''' Saves the movement. Each failed step after the transaction opens reaches Desfaz, which rolls
    ''' back, shows locMensagem and re-enables Grava. An exception rolls back in the Catch.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim nrSequenciaMovto As Integer

        If supPermiteGravacao(Me, False, True) Then
            'Validar dados..............................
            If Trim(txtVlMovimento.Text) = "" OrElse Trim(txtVlMovimento.Text) = "0" Then
                Call supSMsgBox("M1050 - Valor do movimento não informado, não será efetuado o lançamento!", vbExclamation)
                Call supLimpaForm(Me)
                Exit Sub
            End If
            ' Same default rule as mskcdHistoricoPadrao_Leave, applied here in case the field was
            ' never left.
            If mskcdHistoricoPadrao.Text = "" OrElse Val(mskcdHistoricoPadrao.Text) > 400 Then
                If txtTipoOpcao.Text = "Quitação" Then
                    mskcdHistoricoPadrao.Text = "733"
                Else
                    mskcdHistoricoPadrao.Text = "734"
                End If
                mskcdHistoricoPadrao.Description = funBuscaHistoricoPadrao(mskcdHistoricoPadrao.Text, False)
            End If
            '...........................................

            Dim nrControleFatoContabil As String = ""

            Try
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                ' Grava is disabled during the save so a second click cannot start another
                ' transaction.
                Me.sbbButtonBar.ButtonEnabled("Grava") = False
                If supVerificaAutorizacao(Me.sbbButtonBar.Menu, Me.sbbButtonBar.ActiveButton.Name) = False Then
                    Exit Sub
                End If

                ' The transaction is opened before the multi-user lock, so everything written up
                ' to the commit or rollback belongs to it.
                Call sugBeginTrans()
                Call SugBloqueiaAcessoMultiUsuario()

                'Grava data de movimento
                If locDtMovimento > VariaveisGlobais.glbDtMovimento Then
                    ' A movement date later than the stored one advances the stored date. The
                    ' table and column depend on SISTEMA_ENTRADA, and the date is written in
                    ' MM/DD/YYYY between # delimiters.
                    If SISTEMA_ENTRADA = "CPcetil" Then
                        glbSQL = "UPDATE ParametrosMovimento SET "
                        glbSQL &= "dtMovimento = #" & VB6Methods.Format6(locDtMovimento, "MM/DD/YYYY", 0, 0) & "#"
                        VariaveisGlobais.glbDtMovimento = locDtMovimento
                        If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuSnapShot, glbPlataforma) Then GoTo Desfaz
                    ElseIf SISTEMA_ENTRADA = "STcetil" Then
                        glbSQL = "UPDATE ParametrosTesouraria SET "
                        glbSQL &= "dtMovimentoTesouraria = #" & VB6Methods.Format6(locDtMovimento, "MM/DD/YYYY", 0, 0) & "#"
                        If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuSnapShot, glbPlataforma) Then GoTo Desfaz
                        VariaveisGlobais.glbDtMovimento = locDtMovimento
                    End If
                End If

                Dim locEvento As enumEngrenagem
                ' The mode picks the event; it is written as idFatoContabil on the movement and
                ' drives the engine.
                locEvento = If(txtTipoOpcao.Text = "Estorno", enumEngrenagem.Estorno_De_Quitacao_De_Convenio_Recebido, enumEngrenagem.Quitacao_De_Convenio_Recebido)
                If funGravaMovimentoConvenio(locEvento, nrSequenciaMovto, nrControleFatoContabil) Then
                    ' The engine receives the new movement's sequence and control number produced
                    ' by funGravaMovimentoConvenio.
                    If funChamaEngrenagem(locEvento, nrSequenciaMovto, nrControleFatoContabil, locMensagem) Then
                        glbFuncao = Me.Caption
                        ' The log line carries the receipt sequence and the formatted value.
                        glbServico = "Movto (" & glfnrSequenciaArrecadacao & ") Valor:" & VB6Methods.Format6(txtVlMovimento.Text, "###,###,###,##0.00", 0, 0)
                        If Not funIncluiLog(locDtMovimento, glbFuncao, glbServico, "A") Then
                            ' A failed log rolls back and then continues into Desfaz, like a
                            ' failed write or engine call.
                            Call sugRollback()
                        Else
                            Call sugCommitTrans()
                            Call limpa_form()
                            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                    End If
                End If
' Reached by GoTo or by falling through whenever the commit did not happen.
Desfaz:
                Call sugRollback()
                Call sugTrataMensagensSistema(locMensagem)
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Me.sbbButtonBar.ButtonEnabled("Grava") = True
            Catch ex As Exception
                Call sugRollback()
                Call sugTrataMensagensSistema(ex)
            End Try
        End If
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        ' Clears the form through the same routine used after a successful save.
        limpa_form()
    End Sub

    Private Sub spnAnoConvenio_DownClick() Handles spnAnoConvenio.DownClick
        ' Decrements only while the year is above the movement year minus 10, so that is the
        ' lowest value the spinner reaches.
        If Val(mskDtAnoConvenio.Text) > Year(VariaveisGlobais.glbDtMovimento) - 10 Then mskDtAnoConvenio.Text = Val(mskDtAnoConvenio.Text) - 1
    End Sub

    Private Sub spnAnoConvenio_UpClick() Handles spnAnoConvenio.UpClick
        ' Increments only while below the exercício, matching the upper bound checked in
        ' mskDtAnoConvenio_Leave.
        If Val(mskDtAnoConvenio.Text) < Val(glbExercicio) Then mskDtAnoConvenio.Text = Val(mskDtAnoConvenio.Text) + 1
    End Sub

    Private Sub txtdsComplHistorico_KeyPress(ByRef KeyAscii As Short) Handles txtdsComplHistorico.KeyPress
        ' Carriage return and line feed are swallowed so the history complement stays on one line.
        If KeyAscii = 13 OrElse KeyAscii = 10 Then
            KeyAscii = 0
        End If
    End Sub

    Private Sub txtdsComplHistorico_Leave() Handles txtdsComplHistorico.Leave
        Call supValidaCampo(txtdsComplHistorico)
    End Sub

    Private Sub txtnrDocumento_Leave() Handles txtnrDocumento.Leave
        If supValidaCampo(txtnrDocumento) = False Then Exit Sub
        If txtnrDocumento.Text <> "" Then
            ' A typed document number is checked as numeric; the save sends it as
            ' nrDocumentoPagto.
            Call supNumericoPreenchido(txtnrDocumento, False)
        End If
    End Sub

    ''' <summary>
    ''' Sets the caption for the mode; both branches leave the document date and number visible.
    ''' </summary>
    Private Sub txtTipoOpcao_Change() Handles txtTipoOpcao.Change
        VB6Methods.Load6(Me)
        If txtTipoOpcao.Text = "Quitação" Then
            Me.Caption = "Quitação de Convênios Recebidos"
            mskdtDocumento.Visible = True
            txtnrDocumento.Visible = True
        Else
            Me.Caption = "Estorno de Quitação de Convênios Recebidos"
            mskdtDocumento.Visible = True
            txtnrDocumento.Visible = True
        End If
    End Sub

#End Region

#Region "Funções Internas"
    ''' <summary>
    ''' Writes the movement through clsMovimento, then inserts the MovimentoAuxiliar row linking the
    ''' new sequence to the convênio. That link is what the selection queries join on. Returns False
    ''' as soon as either write fails; the caller rolls back.
    ''' </summary>
    Private Function funGravaMovimentoConvenio(ByVal parEvento As enumEngrenagem, ByRef parnrSequenciaMovto As Integer, ByRef parnrControleFatoContabil As String) As Boolean
        Dim objMovimento As New clsMovimento

        objMovimento.InicializaContainer()
        objMovimento.DescricaoLog = Me.Caption
        objMovimento.EhMovimentoEstorno = txtTipoOpcao.Text = "Estorno"

        objMovimento.Data("cdUsuario").AsInteger = glbcdUsuarioAutentica
        ' Type 733 for a quitação and 734 for an estorno; the system history copies the type.
        objMovimento.Data("cdTipoMovimento").AsInteger = If(Not objMovimento.EhMovimentoEstorno, 733, 734)
        objMovimento.Data("cdHistoricoSistema").AsInteger = objMovimento.Data("cdTipoMovimento").AsInteger
        objMovimento.Data("cdHistoricoPadrao").AsInteger = Val(mskcdHistoricoPadrao.Text)

        ' An estorno points at the quitação it reverses, while a quitação points at the receipt;
        ' this is what lets the balance subqueries in funSelecionaArrecadacao subtract it.
        If objMovimento.EhMovimentoEstorno Then
            objMovimento.Data("nrSequenciaSistema").AsInteger = glfnrSequenciaEstorno
        Else
            objMovimento.Data("nrSequenciaSistema").AsInteger = glfnrSequenciaArrecadacao
        End If

        objMovimento.Data("idFatoContabil").AsInteger = parEvento
        objMovimento.Data("vlMovimento").AsCurrency = CDec(txtVlMovimento.Text)
        objMovimento.Data("cdFornecedor").AsInteger = Val(mskcdCredor.Text)
        objMovimento.Data("dtMovimento").AsDate = VB6Methods.CDate6(mskdtMovimento.Text)
        objMovimento.Data("cdUnidadeGestora").AsInteger = Val(mskcdUG.Text)
        ' Code 5 marks that a document number was typed; without one, both type and number are 0.
        objMovimento.Data("idDocumentoPagto").AsInteger = If(Trim(txtnrDocumento.Text) = "", "0", "5")
        objMovimento.Data("nrDocumentoPagto").AsCurrency = If(Trim(txtnrDocumento.Text) = "", "0", txtnrDocumento.Text)

        If Not objMovimento.Executar() Then
            funGravaMovimentoConvenio = False
            Exit Function
        End If

        ' The generated control number and sequence come back through the ByRef parameters for
        ' funChamaEngrenagem and the MovimentoAuxiliar row.
        parnrControleFatoContabil = objMovimento.Data("nrControleFatoContabil").AsString
        parnrSequenciaMovto = objMovimento.Data("nrSequencia").AsInteger

        Dim x As New clsContainerDB

        x.Inicializar("MovimentoAuxiliar", enuBancoFinanceira.enuFinanceiroCorrente, 512)
        x.Servico = enumContainerDBServico.enuInsert
        x.Data.FieldByName("cdUnidadeGestora").AsInteger = Val(mskcdUG.Text)
        x.Data.FieldByName("nrSequencia").AsInteger = parnrSequenciaMovto
        ' The plain and the Inicial year/number columns get the same values, so both kinds of
        ' lookup find this movement.
        x.Data.FieldByName("dtAnoConvenio").AsInteger = Val(mskDtAnoConvenio.Text)
        x.Data.FieldByName("dtAnoConvenioInicial").AsInteger = Val(mskDtAnoConvenio.Text)
        x.Data.FieldByName("nrConvenio").AsString = mskcdConvenio.Text
        x.Data.FieldByName("nrConvenioInicial").AsString = mskcdConvenio.Text
        If Not x.Executar() Then
            funGravaMovimentoConvenio = False
            Exit Function
        End If

        funGravaMovimentoConvenio = True
    End Function

    ''' <summary>
    ''' Fills the accounting engine container from the form and the saved movement and returns
    ''' Executar's result; any error text comes back in parMensagemErro.
    ''' </summary>
    Private Function funChamaEngrenagem(ByVal parEvento As enumEngrenagem, _
                                    ByVal parnrSequenciaSistema As Integer, _
                                    ByVal parnrControleFatoContabil As String, _
                                    ByRef parMensagemErro As String) As Boolean

        Dim objEngrenagem As New clsEngrenagemContabil

        objEngrenagem.InicializaContainer()

        objEngrenagem.Evento = parEvento
        ' For SP prefeituras from exercício 2021, receita/despesa fields are loaded for the
        ' selected receita before the movement fields are set.
        If ParametrosSistema.UFPrefeitura = "SP" AndAlso ParametrosSistema.Exercicio >= 2021 Then
            objEngrenagem.CarregaCamposReceitaDespesa(2, Val(mskcdUG.Text), glfcdReceita, 0, False)
        End If

        objEngrenagem.Data.FieldByName("cdUnidadeGestora").AsInteger = Val(mskcdUG.Text)
        objEngrenagem.Data.FieldByName("dtMovimento").AsDate = VB6Methods.CDate6(mskdtMovimento.Text)
        objEngrenagem.Data.FieldByName("vlMovimento").AsCurrency = CDec(txtVlMovimento.Text)
        objEngrenagem.Data.FieldByName("nrSequenciaSistema").AsInteger = parnrSequenciaSistema
        objEngrenagem.Data.FieldByName("idFuncionalidade").AsInteger = objEngrenagem.Evento
        objEngrenagem.Data.FieldByName("dtAnoConvenio").AsInteger = Val(mskDtAnoConvenio.Text)

        objEngrenagem.Data.FieldByName("nrConvenio").AsString = mskcdConvenio.Text
        objEngrenagem.Data.FieldByName("dsComplementoHistorico").AsString = txtdsComplHistorico.Text
        objEngrenagem.Data.FieldByName("nrControleFatoContabil").AsString = parnrControleFatoContabil

        ' Only reversals carry the sequence of the quitação being reversed.
        If txtTipoOpcao.Text = "Estorno" Then
            objEngrenagem.Data.FieldByName("nrSequenciaEstorno").AsInteger = glfnrSequenciaEstorno
        End If

        funChamaEngrenagem = objEngrenagem.Executar(parMensagemErro, True, False, "", Nothing)
    End Function

#End Region

End Class
