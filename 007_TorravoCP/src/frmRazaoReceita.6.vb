' Builds the printed summary block of the revenue ledger report and handles the receipt,
' management unit and month fields that feed it. subMontaLinhasImpressao fills the shared line
' buffer locLinha piece by piece and prints it. It reads the current receipt from snpReceita and
' the totals from snpMovtoAcumulado, both opened elsewhere before it is called. Quota targets come
' from extra MovimentoCota queries run through the shared snpSaldoReceita and glbSQL. The receipt
' field's Leave handler checks the typed code, fills the unit code and description, and turns on
' the Imprime button, so a report can only start after a receipt passes that check.
Imports GARMETIX.Financeira.REINF
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Partial Public Class frmRazaoReceita
    Inherits SUControls.SUForm

    ''' <summary>
    ''' The unit code typed here drives the whole form: below 9998 limits the lookup and every
    ''' target query to that one unit, and 9999 makes the header show the receipt's own unit instead
    ''' of the selected group.
    ''' </summary>
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents mskDtMes As SUControls.SUMask
    Public WithEvents mskCdReceita As SUControls.SUMask
    Public WithEvents lblProgramaTrabalho As SUControls.SULabel

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

    ''' <summary>
    ''' Writes the header and the value pairs in two columns: estimated, collected and difference
    ''' figures on the left, and, when quota blocking and per-receipt quotas are both on, target
    ''' figures on the right. A month value of 99 skips every month-only figure and prints the
    ''' yearly ones. From 2009 on, targets are split into receipt and deduction parts, with a net
    ''' total. Any failed target query leaves the sub at once, so the block is printed only in part.
    ''' </summary>
    Private Sub subMontaLinhasImpressao()
        Dim locSomaArrecadada As Decimal
        Dim loccdNaturazaReceita As String = ""

        Dim locMetaNoMes As Decimal
        Dim locvlMeta As Decimal
        Dim locSomaMetaNoMes As Decimal

        Dim locSomaMetaAcumulda As Decimal

        Dim locDifAcumulada As Decimal


        ' Starts from a blank 132-character line before the first supMontaLinha call writes into
        ' it.
        locLinha = String6(132, " ")
        supMontaLinha(locLinha, "Unidade Gestora:", 17, "E", 1)
        ' For 9999 the unit name is looked up from the receipt's own cdUnidadeGestora; for any
        ' other code the selected group's description is printed.
        If Val(mskcdUG.Text) <> 9999 Then
            supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 40, "E", 20)
        Else
            supMontaLinha(locLinha, funBuscaUG(snpReceita("cdUnidadeGestora").Value, False, ""), 40, "E", 20)
        End If
        supImprimeLinha(locLinha, "")

        supMontaLinha(locLinha, "Conta  = ", 10, "E", 10)
        ' The account text starts as the receipt code; the nature description and code are added
        ' after it only when the nature query finds a row.
        loccdNaturazaReceita = snpReceita("cdReceita").Value
        ' Every line after the account header is inside this check, so if the nature lookup does
        ' not pass it, nothing else of the block is printed.
        If (Not supCreateRecordset("SELECT cdNaturezaReceita, dsNaturezaReceita FROM DATAVIEW_NATUREZA_RECEITA WHERE idNaturezaReceita = " & snpReceita("idNaturezaReceita").Value, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.trForwardOnly, 2)) = 0 Then
            If Not glbSnapShot.EOF Then
                loccdNaturazaReceita &= " - " & glbSnapShot("dsNaturezaReceita").Value & " - " & glbSnapShot("cdNaturezaReceita").Value
            End If
            ' Cut to 110 characters so the joined code and descriptions fit the 110-wide field.
            supMontaLinha(locLinha, Mid(loccdNaturazaReceita, 1, 110), 110, "E", 20)
            supImprimeLinha(locLinha, "")

            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "Saldos até ", 12, "D", 30)
            ' Drops the first three characters of the month field's description before printing
            ' the rest.
            supMontaLinha(locLinha, Mid(mskDtMes.Description, 4, Len6(mskDtMes.Description)), 27, "E", 43)
            supImprimeLinha(locLinha, "")

            '===Monta a Linha de Impressão vazia =====================================
            locLinha = String6(132, " ")
            '=========================================================================
            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "Valor Previsto ...... = ", 25, "D", 10)
            If snpMovtoAcumulado.EOF Then
                supMontaLinha(locLinha, Format6(0, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
            Else
                ' Values of receipts with idContaRedutora = 2 are printed with their sign flipped;
                ' a null sum prints as zero. For example, SomaPrevista 2,000.00 on a reducing
                ' receipt prints as -2,000.00.
                supMontaLinha(locLinha, Format6(If(IsNull(snpMovtoAcumulado("SomaPrevista").Value), 0, _
                                                snpMovtoAcumulado("SomaPrevista").Value * _
                                                If(snpReceita("idContaRedutora").Value = 2, -1, 1)), _
                                                    "#,###,###,###,##0.00", 0, 0), 20, "D", 38)

            End If
            ' Month target is printed only when a single month is chosen (not 99) and both quota
            ' flags are set; the label text depends on whether the movement year is 2009 or later.
            If locBloqueiaCota And glbCotaPorReceita And Val(mskDtMes.Text) <> 99 Then
                locvlMeta = 0
                If Year(glbDtMovimento) >= 2009 Then
                    supMontaLinha(locLinha, "Meta Receita no Mês= ", 21, "D", 75)
                Else
                    supMontaLinha(locLinha, "Meta do Mês ...... = ", 21, "D", 75)
                End If

                ' Net month target is the sum of type 570 movements minus type 571 movements dated
                ' in the chosen month, for the quota key found from the receipt code.
                glbSQL = "SELECT Sum(iif(cdTipoMovimento = 570 " & _
                            "And Month(dtAplicacao) = " & Val(mskDtMes.Text) & ",VlMovimento,0)) - "
                glbSQL = glbSQL & "Sum(iif(cdTipoMovimento = 571 " & _
                                "And Month(dtAplicacao) = " & Val(mskDtMes.Text) & ",VlMovimento,0)) as vlMeta "

                glbSQL = glbSQL & "FROM MovimentoCota "
                glbSQL = glbSQL & "WHERE chCota = """ & FunProcuraChCotaReceita(0, Val(snpReceita("cdReceita").Value)) & """ "

                If Val(mskcdUG.Text) < 9998 Then
                    'Somente Uma Unidade Gestora
                    glbSQL = glbSQL & "AND cdUnidadeGestora = " & Val(mskcdUG.Text) & " "
                End If

                glbSQL = glbSQL & "And Month(dtAplicacao) = " & Val(mskDtMes.Text) & " "
                ' On failure the sub returns before printing this line, so the rest of the block
                ' is not printed.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trForwardOnly, glbPlataforma, snpSaldoReceita) Then
                    Exit Sub
                Else
                    If Not snpSaldoReceita.EOF Then
                        locvlMeta = If(IsNull(snpSaldoReceita("vlMeta").Value), 0, snpSaldoReceita("vlMeta").Value)
                    End If
                    snpSaldoReceita.Close()
                    supMontaLinha(locLinha, Format6(locvlMeta, "#,###,###,###,##0.00", 0, 0), 20, "D", 97)
                    ' Kept for the net month total printed from 2009 on.
                    locMetaNoMes = locvlMeta
                End If
            End If
            supImprimeLinha(locLinha, "")
            ' The month's collected value is kept in locSomaArrecadada because the right-hand
            ' difference below reuses it.
            If Val(mskDtMes.Text) <> 99 Then
                supMontaLinha(locLinha, "Arrecadado no Mês ... = ", 25, "D", 10)
                locSomaArrecadada = 0
                If Not snpMovtoAcumulado.EOF Then
                    locSomaArrecadada = If(IsNull(snpMovtoAcumulado("SomaArrecadadaNoMes").Value), 0, _
                                        snpMovtoAcumulado("SomaArrecadadaNoMes").Value * _
                                         If(snpReceita("idContaRedutora").Value = 2, -1, 1))
                End If
                supMontaLinha(locLinha, Format6(locSomaArrecadada, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
            End If
            ' From 2009 on, deduction targets are computed the same way from the even-numbered
            ' types 596 to 608 minus the odd types 597 to 609.
            If Year(glbDtMovimento) >= 2009 Then
                If locBloqueiaCota And glbCotaPorReceita And Val(mskDtMes.Text) <> 99 Then
                    locvlMeta = 0
                    supMontaLinha(locLinha, "Meta Dedução no Mês= ", 21, "D", 75)
                    glbSQL = "SELECT Sum(iif(cdTipoMovimento IN (596,598,600,602,604,606,608) " & _
                                "And Month(dtAplicacao) = " & Val(mskDtMes.Text) & ",VlMovimento,0)) - "
                    glbSQL = glbSQL & "Sum(iif(cdTipoMovimento IN (597,599,601,603,605,607,609) " & _
                                    "And Month(dtAplicacao) = " & Val(mskDtMes.Text) & ",VlMovimento,0)) as vlMeta "

                    glbSQL = glbSQL & "FROM MovimentoCota "
                    glbSQL = glbSQL & "WHERE chCota = """ & FunProcuraChCotaReceita(0, Val(snpReceita("cdReceita").Value)) & """ "

                    If Val(mskcdUG.Text) < 9998 Then
                        'Somente Uma Unidade Gestora
                        glbSQL = glbSQL & "AND cdUnidadeGestora = " & Val(mskcdUG.Text) & " "
                    End If

                    glbSQL = glbSQL & "And Month(dtAplicacao) = " & Val(mskDtMes.Text) & " "
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trForwardOnly, glbPlataforma, snpSaldoReceita) Then
                        Exit Sub
                    Else
                        If Not snpSaldoReceita.EOF Then
                            locvlMeta = If(IsNull(snpSaldoReceita("vlMeta").Value), 0, snpSaldoReceita("vlMeta").Value)
                        End If
                        snpSaldoReceita.Close()
                        supMontaLinha(locLinha, Format6(locvlMeta, "#,###,###,###,##0.00", 0, 0), 20, "D", 97)
                        ' Kept so the net month total can subtract it.
                        locSomaMetaNoMes = locvlMeta
                    End If
                End If
            End If

            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "Arrecadado Acumulado  = ", 25, "D", 10)
            If snpMovtoAcumulado.EOF Then
                supMontaLinha(locLinha, Format6(0, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
            Else
                supMontaLinha(locLinha, Format6(If(IsNull(snpMovtoAcumulado("SomaArrecadada").Value), 0, _
                                                snpMovtoAcumulado("SomaArrecadada").Value * _
                                                If(snpReceita("idContaRedutora").Value = 2, -1, 1)), _
                                                    "#,###,###,###,##0.00", 0, 0), 20, "D", 38)

            End If
            ' Net month target equals receipt target minus deduction target; for example 10,000.00
            ' - 1,500.00 prints 8,500.00.
            If Year(glbDtMovimento) >= 2009 Then
                If locBloqueiaCota And glbCotaPorReceita And Val(mskDtMes.Text) <> 99 Then
                    supMontaLinha(locLinha, "Total Meta no Mês..= ", 21, "D", 75)
                    locvlMeta = locMetaNoMes - locSomaMetaNoMes
                    supMontaLinha(locLinha, Format6(locvlMeta, "#,###,###,###,##0.00", 0, 0), 20, "D", 97)
                End If
            End If
            supImprimeLinha(locLinha, "")

            supMontaLinha(locLinha, "Diferença ........... = ", 25, "D", 10)
            locDifAcumulada = 0
            If Not snpMovtoAcumulado.EOF Then
                ' Difference is collected minus estimated, each null taken as zero, then
                ' sign-flipped for reducing receipts: 1,500.00 collected and 2,000.00 estimated
                ' give -500.00, or 500.00 when idContaRedutora is 2.
                locDifAcumulada = (If(IsNull(snpMovtoAcumulado("SomaArrecadada").Value), 0, snpMovtoAcumulado("SomaArrecadada").Value) - If(IsNull(snpMovtoAcumulado("SomaPrevista").Value), 0, snpMovtoAcumulado("SomaPrevista").Value)) * _
                If(snpReceita("idContaRedutora").Value = 2, -1, 1)
            End If
            supMontaLinha(locLinha, Format6(locDifAcumulada, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
            ' This difference reuses locvlMeta as left by the code above: the net month total from
            ' 2009 on, or the plain month target before 2009. Both are set under the same
            ' conditions that reach this line.
            If Val(mskDtMes.Text) <> 99 Then
                If locBloqueiaCota And glbCotaPorReceita Then
                    supMontaLinha(locLinha, "Diferença ........ = ", 21, "D", 75)
                    supMontaLinha(locLinha, Format6(locSomaArrecadada - locvlMeta, "#,###,###,###,##0.00", 0, 0), 20, "D", 97)
                End If
            End If

            supImprimeLinha(locLinha, "")
            ' Unlike the month figures, the yearly target is printed even when the month value is
            ' 99. The query then uses Month(dtAplicacao) <= 99, which takes in every month.
            If locBloqueiaCota And glbCotaPorReceita Then
                locvlMeta = 0
                If Year(glbDtMovimento) >= 2009 Then
                    supMontaLinha(locLinha, "Meta Receita no Ano= ", 21, "D", 75)
                Else
                    supMontaLinha(locLinha, "Meta Acumulada ... = ", 21, "D", 75)
                End If
                ' Same 570 minus 571 sum as the month target, but over all months up to and
                ' including the chosen one.
                glbSQL = "SELECT Sum(iif(cdTipoMovimento = 570 " & _
                            "And Month(dtAplicacao) <= " & Val(mskDtMes.Text) & ",VlMovimento,0)) - "
                glbSQL = glbSQL & " Sum(iif(cdTipoMovimento = 571 " & _
                                "And Month(dtAplicacao) <= " & Val(mskDtMes.Text) & ",VlMovimento,0)) as MetaAcumulada "

                glbSQL = glbSQL & " FROM MovimentoCota "
                glbSQL = glbSQL & " WHERE chCota = """ & FunProcuraChCotaReceita(0, Val(snpReceita("cdReceita").Value)) & """ "

                If Val(mskcdUG.Text) < 9998 Then
                    'Somente Uma Unidade Gestora
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text) & " "
                End If

                glbSQL = glbSQL & " And Month(dtAplicacao) <= " & Val(mskDtMes.Text) & " "
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trForwardOnly, glbPlataforma, snpSaldoReceita) Then
                    Exit Sub
                Else
                    If Not snpSaldoReceita.EOF Then
                        locvlMeta = If(IsNull(snpSaldoReceita("MetaAcumulada").Value), 0, snpSaldoReceita("MetaAcumulada").Value)
                    End If
                    snpSaldoReceita.Close()
                    supMontaLinha(locLinha, Format6(locvlMeta, "#,###,###,###,##0.00", 0, 0), 20, "D", 97)
                    ' Kept so the yearly net total can subtract the yearly deduction target.
                    locSomaMetaAcumulda = locvlMeta
                End If
                supImprimeLinha(locLinha, "")
            End If
            ' Yearly deduction target and net total appear only from 2009 on and only for a single
            ' month, not for 99.
            If Year(glbDtMovimento) >= 2009 Then
                If locBloqueiaCota And glbCotaPorReceita And Val(mskDtMes.Text) <> 99 Then
                    locvlMeta = 0
                    supMontaLinha(locLinha, "Meta Dedução no Ano= ", 21, "D", 75)

                    glbSQL = "SELECT Sum(iif(cdTipoMovimento IN (596,598,600,602,604,606,608) " & _
                                "And Month(dtAplicacao) <= " & Val(mskDtMes.Text) & ",VlMovimento,0)) - "
                    glbSQL = glbSQL & " Sum(iif(cdTipoMovimento IN (597,599,601,603,605,607,609) " & _
                                    "And Month(dtAplicacao) <= " & Val(mskDtMes.Text) & ",VlMovimento,0)) as MetaAcumulada "

                    glbSQL = glbSQL & " FROM MovimentoCota "
                    glbSQL = glbSQL & " WHERE chCota = """ & FunProcuraChCotaReceita(0, Val(snpReceita("cdReceita").Value)) & """ "

                    If Val(mskcdUG.Text) < 9998 Then
                        'Somente Uma Unidade Gestora
                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text) & " "
                    End If

                    glbSQL = glbSQL & " And Month(dtAplicacao) <= " & Val(mskDtMes.Text) & " "
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trForwardOnly, glbPlataforma, snpSaldoReceita) Then
                        Exit Sub
                    Else
                        If Not snpSaldoReceita.EOF Then
                            locvlMeta = If(IsNull(snpSaldoReceita("MetaAcumulada").Value), 0, snpSaldoReceita("MetaAcumulada").Value)
                        End If
                        snpSaldoReceita.Close()
                        supMontaLinha(locLinha, Format6(locvlMeta, "#,###,###,###,##0.00", 0, 0), 20, "D", 97)
                        Dim locSomaMetaDeducoesAcumulada As Decimal = locvlMeta
                        supImprimeLinha(locLinha, "")

                        supMontaLinha(locLinha, "Total Meta no Ano..= ", 21, "D", 75)
                        ' Net yearly target is receipt target minus deduction target, for example
                        ' 120,000.00 - 18,000.00 = 102,000.00, and this value stays in locvlMeta
                        ' for the accumulated difference.
                        locvlMeta = locSomaMetaAcumulda - locSomaMetaDeducoesAcumulada
                        supMontaLinha(locLinha, Format6(locvlMeta, "#,###,###,###,##0.00", 0, 0), 20, "D", 97)
                        supImprimeLinha(locLinha, "")
                    End If
                End If
            End If

            ' Accumulated difference is the sign-adjusted accumulated collection minus whatever
            ' locvlMeta holds now. That is the net yearly total when it was computed, otherwise
            ' the yearly receipt target.
            If locBloqueiaCota And glbCotaPorReceita Then
                supMontaLinha(locLinha, "Diferença Acumulada=  ", 22, "D", 75)
                supMontaLinha(locLinha, Format6(If(IsNull(snpMovtoAcumulado("SomaArrecadada").Value), 0, _
                                                snpMovtoAcumulado("SomaArrecadada").Value) * _
                                                If(snpReceita("idContaRedutora").Value = 2, -1, 1) - _
                                                locvlMeta, _
                                                    "#,###,###,###,##0.00", 0, 0), 20, "D", 97)
            End If
            supImprimeLinha(locLinha, "")
        End If
    End Sub

    ''' <summary>
    ''' Hides the form and drops its references to the unit group object and the record-type filter.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Me.Hide()
        Me.clsGrupoUnidadeGestora = Nothing
        Me.glfFiltroTipoRegistro = Nothing
    End Sub

    ''' <summary>
    ''' Sets the lookup filter from the unit code before opening the receipt search. 9998 limits it
    ''' to institution types 1, 2 and 7, and a code below 9998 limits it to that unit. Above 9998,
    ''' glbWhere is left as it already was.
    ''' </summary>
    Private Sub mskcdReceita_ButtonClick() Handles mskCdReceita.ButtonClick
        ' == SERÁ PESQUISADO Somente = UNIDADE GESTORA
        If Val(mskcdUG.Text) = 9998 Then
            glbWhere = "idTipoInstituicao IN (1,2,7)"
        End If
        If Val(mskcdUG.Text) < 9998 Then
            glbWhere = "UnidadeGestora.cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If
        funConsultaTabela("Receita", True)
        ' A chosen item is copied into the field and the shared selection is cleared. The TAB then
        ' moves focus on, which runs the Leave validation below.
        If glbItemSelect <> "" Then
            mskCdReceita.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Checks the receipt code when the field loses focus. 999999 means all receipts and clears the
    ''' program label. Any other code must exist in Receita, limited to the group's units unless the
    ''' group is consolidated.
    ''' </summary>
    Private Sub mskcdReceita_Leave() Handles mskCdReceita.Leave
        mskCdReceita.Text = mskCdReceita.Text
        If supValidaCampo(mskCdReceita) Then
            If supCampoPreenchido(mskCdReceita) Then
                If mskCdReceita.Text = "999999" Then
                    mskCdReceita.Description = "Todas"
                    lblProgramaTrabalho.Caption = ""
                Else
                    ' Local recordset, separate from the snpReceita read by
                    ' subMontaLinhasImpressao.
                    Dim snpReceita As DAORecordset
                    glbSQL = "SELECT IdNaturezaReceita, "
                    glbSQL = glbSQL & "idContaRedutora, Receita.cdUnidadeGestora "
                    glbSQL = glbSQL & "FROM Receita "
                    glbSQL = glbSQL & " WHERE CdReceita = " & CInt(Val(mskCdReceita.Text))
                    If Not clsGrupoUnidadeGestora.Consolidado Then
                        glbSQL = glbSQL & " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trForwardOnly, glbPlataforma, snpReceita) Then Exit Sub
                    ' An unknown code shows a message, closes the recordset and sends focus back,
                    ' so Imprime is not turned on.
                    If snpReceita.EOF Then
                        supSMsgBox("Receita não cadastrada.", vbExclamation)
                        snpReceita.Close()
                        supVoltaCampo(mskCdReceita)
                        Exit Sub
                    Else
                        ' The unit field takes the receipt's own unit padded to four digits, for
                        ' example 12 becomes 0012, and this replaces any code typed before.
                        mskcdUG.Text = Format6(snpReceita("cdUnidadeGestora").Value, "0000", 0, 0)
                        loccdCategoria = fugRetornacdNaturezaReceita(CType(snpReceita("idNaturezaReceita").Value, Integer))
                        ' The category description is looked up as of 1 January of glbExercicio,
                        ' and the category code is shown in the program label.
                        mskCdReceita.Description = fugRetornadsCatNaturezaReceita(loccdCategoria, "01/01/" & glbExercicio, False, 0)
                        lblProgramaTrabalho.Caption = loccdCategoria
                        snpReceita.Close()
                        sbbButtonBar.ButtonEnabled("Imprime") = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the unit group search over all group types and writes the choice back into mskcdUG.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub

End Class
