' Handles the save and clear buttons of a tabbed form that records supporting documents for an
' empenho, along with the creditor-type spinners, loading of the payroll tab and clearing of the
' ticket tab. Saving checks the fields of the tab held in locTabAtivo. It then runs that tab's
' Grava routine inside one transaction and adds locValorComprovado to vlComprovado in
' ValoresEmpenho. It adds either the full amount or the change from locValorAnterior, depending on
' locUpdate. subCarregaFolha sets locValorAnterior and locAltera from the stored payroll row, and
' sbbButtonBar_Limpa zeroes them, so an update save measures its change against whatever the last
' load or clear left.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Utils

Partial Public Class frmDocumentosEmpenhoFENRETEC
    Inherits SUControls.SUForm


    ''' <summary>
    ''' Runs in two phases: per-tab validation that leaves through Exit Sub before any database
    ''' work, then a transactional write. Only the creditor checks on the invoice and ticket tabs
    ''' show a message. The other checks just leave, and some of them also move focus to the missing
    ''' field.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        ' Zeroed on every attempt, so the vlComprovado increment below uses only what this save's
        ' tab routine leaves here, not a value left over from an earlier save.
        locValorComprovado = 0

        Select Case locTabAtivo

            Case 1 'Aba Nota Fiscal

                ' An empty name or tax-id re-enables both creditor fields so they can be typed by
                ' hand, but focus goes to the creditor code field.
                If txtRazaoNota.Text = "" Then

                    supSMsgBox("Informe os dados do credor!", vbCritical)

                    txtRazaoNota.Enabled = True
                    mskCgcNota.Enabled = True
                    supVoltaCampo(mskCredorNota)

                    Exit Sub

                End If

                If mskCgcNota.Text = "" Then

                    supSMsgBox("Informe os dados do credor!", vbCritical)

                    txtRazaoNota.Enabled = True
                    mskCgcNota.Enabled = True
                    supVoltaCampo(mskCredorNota)

                    Exit Sub

                End If

                If mskTipoCredorNota.Text = "" Then

                    supSMsgBox("Informe o tipo do credor!", vbCritical)

                    txtRazaoNota.Enabled = True
                    mskCgcNota.Enabled = True
                    mskTipoCredorNota.Enabled = True

                    supVoltaCampo(mskTipoCredorNota)

                    Exit Sub

                End If

                ' Date of the invoice and proof date are always required. Liquidation and
                ' exigibility dates are required only when the movement year is before 2001.
                If (supCampoPreenchido(mskDataNota) _
                    AndAlso supCampoPreenchido(mskDtComprovacaoNota) _
                    AndAlso (Year(glbDtMovimento) >= 2001 _
                        OrElse (Year(glbDtMovimento) < 2001 _
                            AndAlso supCampoPreenchido(mskDtLiquidacaoNota) _
                            AndAlso supCampoPreenchido(mskDtExigibilidadeNota)))) Then

                    ' Before 2001 the committed value must also be filled; from 2001 on a filled
                    ' invoice value is enough.
                    If supNumericoPreenchido(txtValorNota, True) Then

                        If Not supNumericoPreenchido(txtvlComprometidoNota, True) Then Exit Sub

                    Else

                        Exit Sub

                    End If

                Else

                    Exit Sub

                End If

            Case 2 'Aba Recibo

                ' The five base fields are always required. Before 2001 the committed value and
                ' the liquidation and exigibility dates are required as well.
                If (supCampoPreenchido(mskCgcRecibo) _
                    AndAlso supCampoPreenchido(mskDataRecibo) _
                    AndAlso supNumericoPreenchido(txtValorRecibo, True) _
                    AndAlso supCampoPreenchido(mskDtComprovacaoRecibo) _
                    AndAlso supCampoPreenchido(txtDestinatarioRecibo)) Then

                    If Year(glbDtMovimento) < 2001 Then

                        If supNumericoPreenchido(txtvlComprometidoRecibo, True) Then

                            If Not supCampoPreenchido(mskDtLiquidacaoRecibo) Then Exit Sub
                            If Not supCampoPreenchido(mskDtExigibilidadeRecibo) Then Exit Sub

                        Else

                            Exit Sub

                        End If

                    End If

                Else

                    Exit Sub

                End If

            Case 3 'Aba Bilhete

                If txtRazaoBilhete.Text = "" Then

                    supSMsgBox("Informe os dados do credor!", vbCritical)

                    txtRazaoBilhete.Enabled = True
                    mskCgcBilhete.Enabled = True

                    supVoltaCampo(mskCredorBilhete)

                    Exit Sub

                End If

                If mskCgcBilhete.Text = "" Then

                    supSMsgBox("Informe os dados do credor!", vbCritical)

                    txtRazaoBilhete.Enabled = True
                    mskCgcBilhete.Enabled = True

                    supVoltaCampo(mskCredorBilhete)

                    Exit Sub

                End If

                ' Departure time is checked apart from its date so that focus can land on the time
                ' box itself. The same holds for the arrival time once an arrival date is present.
                If supCampoPreenchido(txtDestinoBilhete) _
                    AndAlso supCampoPreenchido(mskDtEmissaoBilhete) _
                    AndAlso supCampoPreenchido(mskDtSaidaBilhete) Then

                    If txtHrSaidaBilhete.Text = "" Then

                        supVoltaCampo(txtHrSaidaBilhete)

                        Exit Sub

                    End If

                    If supCampoPreenchido(mskDtChegadaBilhete) Then

                        If txtHrChegadaBilhete.Text = "" Then

                            supVoltaCampo(txtHrChegadaBilhete)

                            Exit Sub

                        End If

                        If supCampoPreenchido(txtViajanteBilhete) Then

                            If supNumericoPreenchido(txtValorBilhete, True) Then

                                ' As on the other tabs, the committed value is needed only for
                                ' movement years before 2001. The proof date is needed in every
                                ' year.
                                If Year(glbDtMovimento) >= 2001 _
                                    OrElse (Year(glbDtMovimento) < 2001 AndAlso supNumericoPreenchido(txtvlComprometidoBilhete, True)) Then

                                    If Not supCampoPreenchido(mskDtComprovacaoBilhete) Then Exit Sub

                                Else

                                    Exit Sub

                                End If

                            Else

                                Exit Sub

                            End If

                        Else

                            Exit Sub

                        End If

                    Else

                        Exit Sub

                    End If

                Else

                    Exit Sub

                End If

            Case 4 'Aba Folha

                ' Reference year and month, value and proof date are required, plus the committed
                ' value only before 2001.
                If supCampoPreenchido(mskAnoFolha) _
                    AndAlso supCampoPreenchido(mskMesFolha) _
                    AndAlso supNumericoPreenchido(txtValorFolha, True) _
                    AndAlso (Year(glbDtMovimento) >= 2001 OrElse (Year(glbDtMovimento) < 2001 AndAlso supNumericoPreenchido(txtvlComprometidoFolha, True))) Then

                    If Not supCampoPreenchido(mskdtComprovacaoFolha) Then Exit Sub

                Else

                    Exit Sub

                End If

            Case 5 'Aba Diária

                ' The daily-allowance tab has no year-based rule. It needs destination, departure
                ' date and time, arrival date and time, value, quantity and proof date.
                If supCampoPreenchido(txtDestinoDiaria) _
                    AndAlso supCampoPreenchido(mskDtSaidaDiaria) Then

                    If txtHrSaidaDiaria.Text = "" Then

                        supVoltaCampo(txtHrSaidaDiaria)

                        Exit Sub

                    End If

                    If supCampoPreenchido(mskDtChegadaDiaria) Then

                        If txtHrChegadaDiaria.Text = "" Then

                            supVoltaCampo(txtHrChegadaDiaria)
                            Exit Sub

                        End If

                        If supNumericoPreenchido(txtValorDiaria, True) Then

                            If supCampoPreenchido(mskQuantidadeDiaria) Then

                                If Not supCampoPreenchido(mskDtComprovacaoDiaria) Then Exit Sub

                            Else

                                Exit Sub

                            End If

                        Else

                            Exit Sub

                        End If

                    Else

                        Exit Sub

                    End If

                Else

                    Exit Sub

                End If

            Case 6 'Aba Documento

                ' An empty tax-id only re-enables that field and returns focus, with no message.
                If mskCgcDoc.Text = "" Then

                    mskCgcDoc.Enabled = True
                    supVoltaCampo(mskCgcDoc)

                    Exit Sub

                End If

                ' The empty Then branch means that passing every condition simply goes on to the
                ' save.
                If supCampoPreenchido(mskDataDoc) _
                   AndAlso supNumericoPreenchido(txtValorDoc, True) _
                   AndAlso supCampoPreenchido(txtNomeDoc) _
                   AndAlso supCampoPreenchido(mskDtComprovacaoDoc) _
                   AndAlso (Year(glbDtMovimento) >= 2001 OrElse
                       (Year(glbDtMovimento) < 2001 _
                           AndAlso supNumericoPreenchido(txtvlComprometidoDoc, True) _
                           AndAlso supCampoPreenchido(mskDtLiquidacaoDoc) _
                           AndAlso supCampoPreenchido(mskDtExigibilidadeDoc))) Then

                Else

                    Exit Sub

                End If

        End Select

        Try

            ' If authorization fails below, the sub leaves before any transaction has been opened.
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The authorization check runs only when locPeloMenu is -1.
            If locPeloMenu = -1 Then
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                    Exit Sub
                End If
            End If

            ' The transaction is opened before the multi-user lock and before the tab write, so
            ' every rollback path below undoes the tab routine's changes too.
            sugBeginTrans()
            SugBloqueiaAcessoMultiUsuario()

            Select Case locTabAtivo

                Case 1 'Aba Nota Fiscal

                    GravaNotaFiscal()

                Case 2 'Aba Recibo

                    GravaRecibo()

                Case 3 'Aba Bilhete

                    GravaBilhete()

                Case 4 'Aba Folha

                    GravaFolha()

                Case 5 'Aba Diária

                    GravaDiaria()

                Case 6 'Aba Documento

                    GravaDiversos()

            End Select

            ' The four key values come from the globals set when the empenho was loaded, with the
            ' UG taken from the form. The empenho number has its quotes doubled, and the numeric
            ' keys are concatenated as they are.
            glbSQL = "SELECT * FROM ValoresEmpenho"
            glbSQL = glbSQL & " WHERE dtAnoEmissao = " & glbAnoEmpenho
            glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
            glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & glbSequenciaSubEmpenho
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpValoresEmpenho) Then

                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                sugRollback()

                Exit Sub

            End If

            ' With no ValoresEmpenho row nothing is updated, but the document write and the log
            ' still commit.
            If Not snpValoresEmpenho.EOF Then

                glbSQL = "UPDATE ValoresEmpenho SET "

                ' When locUpdate is 2 the whole proved value is added. When it is 1, only the
                ' change is added: for example, locValorComprovado 150 with locValorAnterior 100
                ' adds 50, and a drop to 80 adds -20. The number is converted to a dot-decimal
                ' text so the SQL parses it whatever the locale.
                If locUpdate = 2 Then

                    glbSQL = glbSQL & "vlComprovado = vlComprovado + " & supConverteNumeroFormatoAmericano(locValorComprovado)

                ElseIf locUpdate = 1 Then

                    glbSQL = glbSQL & "vlComprovado = vlComprovado + " & supConverteNumeroFormatoAmericano(locValorComprovado - locValorAnterior)

                End If

                glbSQL = glbSQL & " WHERE"
                glbSQL = glbSQL & " dtAnoEmissao = " & glbAnoEmpenho
                glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
                glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & glbSequenciaSubEmpenho
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

                ' The UPDATE is sent through the same recordset helper as a snapshot. A false
                ' result rolls back the whole save.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    sugRollback()

                    Exit Sub

                End If

            End If

            snpValoresEmpenho.Close()

            glbFuncao = Me.Caption
            ' Left-pads the empenho number with zeros to six characters, so "123" is logged as
            ' "000123".
            glbServico = glbServico & " Empenho Nº " & VB6Methods.String6(6 - VB6Methods.Len6(Trim(mskEmpenho.Text)), "0") & Trim(mskEmpenho.Text)

            ' If the message helper throws, the Catch below rolls back, so the save commits only
            ' after logging is attempted.
            If Not funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "A") Then
                Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível incluir o log")
            End If

            sugCommitTrans()

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Clearing after the commit leaves the form ready for the next document.
            Call subLimpaDados()

        Catch ex As Exception

            ' Any exception undoes the transaction, shows the message and empties the whole form,
            ' so typed data is lost.
            sugRollback()
            sugTrataMensagensSistema(ex)
            supLimpaForm(Me)

        End Try

    End Sub

    ''' <summary>
    ''' Resets the form to its starting state. Grava, Exclui and Consulta are disabled until an
    ''' empenho is loaded again.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        sbbButtonBar.ButtonEnabled("Consulta") = False

        ' The tab control index starts at 0 while locTabAtivo uses 1 for the same first tab, which
        ' is why both are set here.
        picTabs.Tab = 0
        mskMes.Text = Month(glbDtMovimento)
        glbMes = mskMes.Text
        mskEmpenho.Text = ""
        mskSubEmpenho.Text = ""
        lblCategoria.Caption = ""
        mskMes.Enabled = True
        mskEmpenho.Enabled = True
        mskSubEmpenho.Enabled = True
        mskcdUG.Enabled = True

        ' A permission UG of 9999 falls back to the creation UG. Otherwise the user's own UG is
        ' shown. Either one is padded to four digits, so 12 becomes "0012".
        If glbPermissaoUG = 9999 Then

            mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            lbldsUnidadeGestora.Caption = glbdsUGCriacao

        Else

            mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            lbldsUnidadeGestora.Caption = glbdsPermissaoUG

        End If

        ' These fields carry the loaded document's state (previous value, edit flag, empenho keys)
        ' into the next save. Zeroing them keeps a save after clearing from reusing an older
        ' baseline.
        locDtLiquidacao = ""
        locdtPagamento = ""
        locDtExigibilidade = ""
        locvlCalculo = 0
        locValorAnterior = 0
        locAltera = 0
        locConsultaValor = 0
        locTipoEmpenho = 0
        ' The global empenho keys are the ones the save query uses for ValoresEmpenho, so they are
        ' cleared together with the form.
        glbSequenciaSubEmpenho = 0
        glbNrEmpenho = ""
        glbcdUGArgumento = 0

        ' Every tab is cleared, not just the active one.
        subLimpaNota()
        subLimpaRecibo()
        subLimpaBilhete()
        subLimpaFolha()
        subLimpaDiaria()
        subLimpaDoc()

        locTabAtivo = 1

        supVoltaCampo(mskcdUG)

    End Sub


    ''' <summary>
    ''' Steps the creditor type down within 1 to 3 and refreshes its caption. Val of an empty text
    ''' is 0, so nothing changes below 1. The caption is refreshed even when the value did not
    ''' change.
    ''' </summary>
    Private Sub snpTipoCredorDoc_DownClick() Handles snpTipoCredorDoc.DownClick

        If mskTipoCredorDoc.Enabled Then

            If Val(mskTipoCredorDoc.Text) > 1 Then

                mskTipoCredorDoc.Text = Val(mskTipoCredorDoc.Text) - 1
                supVoltaCampo(mskTipoCredorDoc)

            End If

            If mskTipoCredorDoc.Text = "1" Then

                lblTipoCredorDoc.Caption = "Pessoa Física"

            ElseIf mskTipoCredorDoc.Text = "2" Then

                lblTipoCredorDoc.Caption = "Pessoa Jurídica"

            ElseIf mskTipoCredorDoc.Text = "3" Then

                lblTipoCredorDoc.Caption = "Outros"

            End If

        End If

    End Sub

    ''' <summary>
    ''' Steps up within 1 to 3. From an empty field Val gives 0, so the first click sets "1" and
    ''' shows "Pessoa Física".
    ''' </summary>
    Private Sub snpTipoCredorDoc_UpClick() Handles snpTipoCredorDoc.UpClick

        If mskTipoCredorDoc.Enabled Then

            If Val(mskTipoCredorDoc.Text) < 3 Then

                mskTipoCredorDoc.Text = Val(mskTipoCredorDoc.Text) + 1
                supVoltaCampo(mskTipoCredorDoc)

            End If

            If mskTipoCredorDoc.Text = "1" Then

                lblTipoCredorDoc.Caption = "Pessoa Física"

            ElseIf mskTipoCredorDoc.Text = "2" Then

                lblTipoCredorDoc.Caption = "Pessoa Jurídica"

            ElseIf mskTipoCredorDoc.Text = "3" Then

                lblTipoCredorDoc.Caption = "Outros"

            End If

        End If

    End Sub

    ''' <summary>
    ''' Same stepping as the document spinner with the same 1 to 3 range, but only values 1 and 2
    ''' set a caption here.
    ''' </summary>
    Private Sub snpTipoCredorNota_DownClick() Handles snpTipoCredorNota.DownClick

        If mskTipoCredorNota.Enabled Then

            If Val(mskTipoCredorNota.Text) > 1 Then

                mskTipoCredorNota.Text = Val(mskTipoCredorNota.Text) - 1
                supVoltaCampo(mskTipoCredorNota)

            End If

            If mskTipoCredorNota.Text = "1" Then

                lblTipoCredorNota.Caption = "Pessoa Física"

            ElseIf mskTipoCredorNota.Text = "2" Then

                lblTipoCredorNota.Caption = "Pessoa Jurídica"

            End If

        End If

    End Sub

    ''' <summary>
    ''' Moves up to at most 3, while captions are set only for 1 and 2.
    ''' </summary>
    Private Sub snpTipoCredorNota_UpClick() Handles snpTipoCredorNota.UpClick

        If mskTipoCredorNota.Enabled Then

            If Val(mskTipoCredorNota.Text) < 3 Then

                mskTipoCredorNota.Text = Val(mskTipoCredorNota.Text) + 1
                supVoltaCampo(mskTipoCredorNota)

            End If

            If mskTipoCredorNota.Text = "1" Then

                lblTipoCredorNota.Caption = "Pessoa Física"

            ElseIf mskTipoCredorNota.Text = "2" Then

                lblTipoCredorNota.Caption = "Pessoa Jurídica"

            End If

        End If

    End Sub

    ''' <summary>
    ''' Supplier-type spinner: the same 1 to 3 stepping and captions as the document creditor type.
    ''' </summary>
    Private Sub spnTipoFornecedor_DownClick() Handles spnTipoFornecedor.DownClick

        If mskTipoFornecedor.Enabled Then

            If Val(mskTipoFornecedor.Text) > 1 Then

                mskTipoFornecedor.Text = Val(mskTipoFornecedor.Text) - 1
                supVoltaCampo(mskTipoFornecedor)

            End If

            If mskTipoFornecedor.Text = "1" Then

                lblTipoFornecedor.Caption = "Pessoa Física"

            ElseIf mskTipoFornecedor.Text = "2" Then

                lblTipoFornecedor.Caption = "Pessoa Jurídica"

            ElseIf mskTipoFornecedor.Text = "3" Then

                lblTipoFornecedor.Caption = "Outros"

            End If

        End If

    End Sub

    ''' <summary>
    ''' Upper bound 3. An empty field becomes "1" on the first click.
    ''' </summary>
    Private Sub spnTipoFornecedor_UpClick() Handles spnTipoFornecedor.UpClick

        If mskTipoFornecedor.Enabled Then

            If Val(mskTipoFornecedor.Text) < 3 Then

                mskTipoFornecedor.Text = Val(mskTipoFornecedor.Text) + 1
                supVoltaCampo(mskTipoFornecedor)

            End If

            If mskTipoFornecedor.Text = "1" Then

                lblTipoFornecedor.Caption = "Pessoa Física"

            ElseIf mskTipoFornecedor.Text = "2" Then

                lblTipoFornecedor.Caption = "Pessoa Jurídica"

            ElseIf mskTipoFornecedor.Text = "3" Then

                lblTipoFornecedor.Caption = "Outros"

            End If

        End If

    End Sub

    ''' <summary>
    ''' Loads the payroll document for the current year, month, empenho, subempenho and UG. A found
    ''' row puts the form in edit mode; otherwise it fills defaults for a new one.
    ''' </summary>
    Private Sub subCarregaFolha()

        ' An empty subempenho is treated as sequence 0, both on screen and in the global used by
        ' the save.
        If mskSubEmpenho.Text = "" Then

            mskSubEmpenho.Text = "0"
            glbSequenciaSubEmpenho = 0

        End If

        glbSQL = "SELECT * FROM SC_DocumentoFolhaPagto"
        glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & lblAno.Caption
        glbSQL = glbSQL & " AND dtMesMovimento = " & Val(mskMes.Text)
        glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
        glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
        glbSQL = glbSQL & " AND idEmpenho = 1"
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

        Dim snpDocFolhaPagto As DAORecordset = Nothing

        ' Payroll documents are read from the TC database, while ValoresEmpenho is updated in the
        ' movement database. On failure the cursor is reset and the buttons keep their previous
        ' state.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpDocFolhaPagto) Then

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub

        End If

        If Not snpDocFolhaPagto.EOF Then

            ' locAltera -1 marks an existing document. Exclui is enabled only on this path.
            locAltera = -1
            mskAnoFolha.Text = snpDocFolhaPagto("dtAnoReferenciaFolha").Value
            mskMesFolha.Text = snpDocFolhaPagto("dtMesReferenciaFolha").Value
            txtValorFolha.Text = snpDocFolhaPagto("vlTotal").Value
            supFormataConteudo(txtValorFolha)

            If Year(glbDtMovimento) < 2001 Then

                txtvlComprometidoFolha.Text = snpDocFolhaPagto("vlComprometido").Value
                supFormataConteudo(txtvlComprometidoFolha)

            End If

            ' The stored value becomes the baseline that the save's locUpdate 1 branch subtracts:
            ' the committed value before 2001 and the total from then on. For example, a stored
            ' total of 100 re-saved as 150 adds 50.
            If Year(glbDtMovimento) < 2001 Then

                locValorAnterior = snpDocFolhaPagto("vlComprometido").Value

            Else

                locValorAnterior = snpDocFolhaPagto("vlTotal").Value

            End If

            txtDescricaoFolha.Text = snpDocFolhaPagto("dsFolha").Value
            ' A null payment date becomes an empty text, because a null cannot be assigned to the
            ' masked field.
            mskdtComprovacaoFolha.Text = If(IsNull(snpDocFolhaPagto("dtPagamento").Value), "", snpDocFolhaPagto("dtPagamento").Value)

            sbbButtonBar.ButtonEnabled("Exclui") = True

        Else

            ' For a new document the reference year is the last four characters of the movement
            ' date's text, the month is the form's month, and the month caption is that month's
            ' name in upper case.
            mskAnoFolha.Text = Strings.Right(glbDtMovimento, 4)
            mskMesFolha.Text = mskMes.Text
            lblMesFolha.Caption = UCase(Trim(funMesExtenso(CShort(Val(mskMesFolha.Text)))))
            locAltera = 0

        End If

        snpDocFolhaPagto.Close()

        ' Grava is enabled after every load that reaches this point, then switched off with Exclui
        ' when the movement is marked as blocked.
        sbbButtonBar.ButtonEnabled("Grava") = True

        'Verifica se o movimento está bloqueado e desabilita os botões.
        If locMvtoBloqueado.Value = "1" Then

            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False

        End If

    End Sub

    ''' <summary>
    ''' Empties the ticket tab and re-enables the creditor and ticket fields, which a load may have
    ''' locked or the save validation may have re-enabled.
    ''' </summary>
    Private Sub subLimpaBilhete()

        'BILHETE
        txtBilhete.Enabled = True
        mskCredorBilhete.Enabled = True

        mskCredorBilhete.Text = ""
        txtRazaoBilhete.Enabled = True
        txtRazaoBilhete.Text = ""
        lblUnidadeBilhete.Caption = ""
        mskCgcBilhete.Enabled = True
        mskCgcBilhete.Text = ""
        txtBilhete.Text = ""
        txtDestinoBilhete.Text = ""
        mskDtEmissaoBilhete.Text = ""
        mskDtSaidaBilhete.Text = ""
        txtHrSaidaBilhete.Text = ""
        mskDtChegadaBilhete.Text = ""
        txtHrChegadaBilhete.Text = ""
        txtMatriculaBilhete.Text = ""
        txtViajanteBilhete.Text = ""
        txtValorBilhete.Text = ""
        txtvlComprometidoBilhete.Text = ""
        mskCdItemBilhete.Text = ""
        txtDescricaoBilhete.Text = ""
        mskDtComprovacaoBilhete.Text = ""

    End Sub

End Class
