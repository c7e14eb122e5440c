' Fills the event grid for the month and year typed in msknrAnoExercicio, and routes the "Atualiza
' Verbas" button to subAtualizaFatos. subMontaGrid reads the layout from the current
' snpTipoIntegracao record: the category mask, the reference mode and the situation. It then reads
' ICEvento into glfTabelaCampo one row per record, and a second query per row checks ICLOTACAO.
' glfTabelaCampoAnt ends up as a row-by-row copy of glfTabelaCampo, so both arrays must stay the
' same size. Element 0 of each array is never filled, and grid row N maps to element N.
Imports SellenorProcessos = SULibrary.modGP.enuGrupoProcessos
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class frmEventoContabil
    Inherits frmBase

    Private Sub subMontaGrid()

        Dim I As VBLibrary.DAORecordset
        Dim locCriterio As String = ""
        Dim locCodigo As Short
        Dim locContador As Short
        Dim ct As Short

        ' The ReDim result is thrown away, because Split6 replaces the array with one entry per
        ' dot-separated segment of the category mask.
        ReDim locTamanhoMasc(0)
        locTamanhoMasc = Split6(snpTipoIntegracao("dsMascaraCatEconomica").Value, ".", -1, CompareMethod.Binary)
        glfMascaraCE = funTrocaMascaraporPonto(snpTipoIntegracao("dsMascaraCatEconomica").Value)
        ' The grid mask is the category mask with its dots removed, for example "9.9.99" becomes
        ' "9999".
        tgrnrCampo.ColumnMask(8) = Replace(snpTipoIntegracao("dsMascaraCatEconomica").Value, ".", "")

        ' The width is the mask length plus one, with a floor of 17; "9.9.99" gives 7, which is
        ' raised to 17.
        tgrnrCampo.ColumnWidth(8) = Len6(snpTipoIntegracao("dsMascaraCatEconomica").Value) + 1
        If tgrnrCampo.ColumnWidth(8) < 17 Then
            tgrnrCampo.ColumnWidth(8) = 17
        End If
        ' Joins the mask segments again with an escaped dot between them, so "9", "9", "99" become
        ' "9\.9\.99" in glfMascaraCE2.
        For locContador = 0 To UBound6(locTamanhoMasc, 1)

            If locContador = UBound6(locTamanhoMasc, 1) Then
                locCriterio = locCriterio & locTamanhoMasc(locContador)
            Else
                locCriterio = locCriterio & locTamanhoMasc(locContador) & "\."
            End If
        Next
        glfMascaraCE2 = locCriterio
        ' The description column defaults to 32 and widens to 41 only when the reference columns 7
        ' and 10 are hidden.
        tgrnrCampo.ColumnWidth(2) = 32
        'In0032 - GP - Mostrar referência por Indicador Funcional - Início
        'Caso critério: Sem Referência
        If Trim(snpTipoIntegracao("inReferencia").Value) = "" Then
            ' A blank inReferencia means no reference, so the reference and auxiliary columns are
            ' hidden.
            lblReferencia.Caption = "Referência: Sem Referencia."
            tgrnrCampo.ColumnVisible(7) = False
            tgrnrCampo.ColumnVisible(10) = False
            tgrnrCampo.ColumnWidth(2) = 41
            'Caso critério: Vínculo
        ElseIf snpTipoIntegracao("inReferencia").Value = "V" Then
            lblReferencia.Caption = "Referência pelo Vínculo Empregatício"
            tgrnrCampo.ColumnName(7) = "Vínculo"
            'Caso critério: Indicador Funcional
        ElseIf snpTipoIntegracao("inReferencia").Value = "I" Then
            ' The caption shows the indicator code and its description, looked up in
            ' IndicadorFuncional.
            lblReferencia.Caption = "Referência pelo Indicador Funcional " & snpTipoIntegracao("cdIndicador").Value & " - " & BuscaDescricao("IndicadorFuncional", snpTipoIntegracao("cdIndicador").Value, "cdIndicador", "dsIndicador", "")
            tgrnrCampo.ColumnName(7) = "Indicador"
        End If

        'In0032 - GP - Mostrar referência por Indicador Funcional - Fim

        glbSQL = "SELECT * FROM ICEvento WHERE nrAnoExercicio = " & Format6(msknrAnoExercicio.FormattedText, "YYYY", 0, 0)
        ' Year and month both come from the same masked field, formatted as "YYYY" and "MM", and
        ' are concatenated straight into the SQL.
        glbSQL = glbSQL & " AND nrMesExercicio = " & Format6(msknrAnoExercicio.FormattedText, "MM", 0, 0)

        ' locOrdena values 1 to 3 choose the sort order; any other value leaves the query without
        ' ORDER BY.
        If locOrdena = 1 Then 'cd
            glbSQL = glbSQL & " ORDER BY cdEvento, cdReferencia"
        End If
        If locOrdena = 2 Then 'Ds
            glbSQL = glbSQL & " ORDER BY dsEvento, cdEvento, cdReferencia"
        End If
        If locOrdena = 3 Then 'cdTpReferencia
            glbSQL = glbSQL & " ORDER BY cdTipoDespesa, cdEvento, cdReferencia"
        End If

        ' On failure the cursor is reset and the sub exits before the arrays or grid are touched,
        ' so the previous contents stay.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eTpSnapShot, glbPlataforma, I) Then
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Only situation "A" allows editing. Otherwise all three buttons are disabled, the grid is
        ' read-only and the column buttons are removed.
        If snpTipoIntegracao("INSITUACAO").Value = "A" Then
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Atualiza Verbas") = True
            If Not I.EOF Then
                ' Delete is offered only when the period already has events.
                sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            Else
                sbbButtonBar.ButtonEnabled("Exclui") = False
            End If
            tgrnrCampo.Editable = True
            tgrnrCampo.ColumnButton(8) = True
        Else
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            sbbButtonBar.ButtonEnabled("Atualiza Verbas") = False
            tgrnrCampo.Editable = False
            tgrnrCampo.ColumnButton(8) = False
            tgrnrCampo.ColumnButton(3) = False
        End If
        ' Both arrays drop back to a single unused slot, so after the loop the upper bound equals
        ' the number of records read.
        ReDim glfTabelaCampo(0)
        ReDim glfTabelaCampoAnt(0)
        tgrnrCampo.ColumnEditable(1) = True
        tgrnrCampo.ColumnEditable(2) = True
        tgrnrCampo.ColumnEditable(3) = True
        tgrnrCampo.ColumnEditable(5) = True
        tgrnrCampo.ColumnEditable(7) = True

        Do While Not I.EOF

            ' Each record grows both arrays together, which keeps their indexes aligned.
            ReDim Preserve glfTabelaCampo(UBound6(glfTabelaCampo, 1) + 1)
            ReDim Preserve glfTabelaCampoAnt(UBound6(glfTabelaCampoAnt, 1) + 1)
            glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo1 = I("cdEvento").Value
            glfTabelaCampoAnt(UBound6(glfTabelaCampoAnt, 1)).campo1 = I("cdEvento").Value
            glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo2 = I("dsEvento").Value
            'campo7 Referência
            glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo7 = I("cdReferencia").Value
            glfTabelaCampoAnt(UBound6(glfTabelaCampoAnt, 1)).campo7 = I("cdReferencia").Value

            ' campo20 is "1" for rows whose reference is zero or null, and "0" otherwise.
            If Val(I("cdReferencia").Value) = 0 Or IsNull(I("cdReferencia").Value) Then
                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo20 = "1"
            Else
                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo20 = "0"
            End If

            ' campo3 stays empty when the expense type is zero or blank.
            If Val(I("cdTipoDespesa").Value) > 0 Then
                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo3 = I("cdTipoDespesa").Value
                glfTabelaCampoAnt(UBound6(glfTabelaCampoAnt, 1)).campo3 = I("cdTipoDespesa").Value
            End If
            If Trim(I("cdTipoDespesa").Value) <> "" And Val(I("cdTipoDespesa").Value) > 0 Then
                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo4 = funBuscaDescricaoTipoDespesa("ICEstruturaLancamentoCodigo ", I("cdTipoDespesa").Value, _
                                                                                  "cdCodigoNivel", "dsCodigoNivel")
            End If
            ' Type 45 replaces the looked-up description with fixed text.
            If glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo3 = "45" Then
                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo4 = "45-Receita (5) UG Prefeitura e (4) UG Local Contábil"
            End If
            ' Type 3 takes its retention event and description from ICEvento; if the retention
            ' event is null, campo5 and campo6 are left empty.
            If Val(I("cdTipoDespesa").Value) = 3 And Not IsNull(I("cdEventoRetencao").Value) Then
                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo5 = I("cdEventoRetencao").Value
                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo6 = BuscaDescricao("ICEvento", I("cdEventoRetencao").Value, _
                                                                             "cdEvento", "dsEvento", "")
            ElseIf Val(I("cdTipoDespesa").Value) = 4 Then
                ' Type 4 keeps only the codes 9111, 9222 and 9999, each with a fixed label. Any
                ' other code, such as 1234, is stored as "9999".
                If I("cdEventoRetencao").Value = 9111 Then
                    glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo5 = I("cdEventoRetencao").Value
                    glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo6 = "Prioriza a Retenção com Reg. 1"
                ElseIf I("cdEventoRetencao").Value = 9222 Then
                    glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo5 = I("cdEventoRetencao").Value
                    glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo6 = "Prioriza a Retenção Reg.1 da Despesa na Lotação"
                ElseIf I("cdEventoRetencao").Value = 9999 Then
                    glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo5 = I("cdEventoRetencao").Value
                    glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo6 = "Todas as Verbas com Reg. 1 e 3 "

                Else
                    glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo5 = "9999"
                    glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo6 = "Todas as Verbas com Reg. 1 e 3 "
                End If
            ElseIf Val(I("cdTipoDespesa").Value) = 4 Or Val(I("cdTipoDespesa").Value) = 5 Then
                ' Type 4 is already caught by the branch above, so in practice only type 5 reaches
                ' this branch.
                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo5 = "9999"
                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo6 = "Todas as Verbas com Reg. 1 e 3 "
            ElseIf Val(I("cdTipoDespesa").Value) = 1 Then
                ' Type 1 keeps 9000 as "Sem Retenção"; anything else becomes "0"/"BRANCOS", as do
                ' all types other than 3, 4 and 5.
                If I("cdEventoRetencao").Value = 9000 Then
                    glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo5 = I("cdEventoRetencao").Value
                    glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo6 = "Sem Retenção"
                Else
                    glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo5 = "0"
                    glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo6 = "BRANCOS"
                End If

            ElseIf Val(I("cdTipoDespesa").Value) <> 3 And Val(I("cdTipoDespesa").Value) <> 4 And Val(I("cdTipoDespesa").Value) <> 5 Then
                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo5 = "0"
                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo6 = "BRANCOS"
            End If

            ' An all-zero category is formatted like any other value; only a null category leaves
            ' campo8 blank.
            If I("cdCategoriaEconomica").Value = "000000000000" Then
                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo8 = funFormatCatEconomica(I("cdCategoriaEconomica").Value)
            ElseIf Not IsNull(I("cdCategoriaEconomica").Value) Then
                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo8 = funFormatCatEconomica(I("cdCategoriaEconomica").Value)
            End If
            ' campo11 holds the category as it was loaded.
            glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo11 = glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo8

            ' Any row left with retention "0" is shown as "BRANCOS" whatever branch set it.
            If glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo5 = "0" Then
                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo6 = "BRANCOS"
            End If

            ' A true nature flag gives "D" and a value of 1 gives "C"; any other value leaves
            ' campo9 blank.
            If I("inNaturezaConta").Value = True Then
                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo9 = "D"
            ElseIf I("inNaturezaConta").Value = 1 Then
                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo9 = "C"
            End If

            ' campo13 is True only when ICLOTACAO has rows for this event and reference in the
            ' period with the same register type. Rows with no expense type skip the query and
            ' stay False.
            glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo13 = False
            If Val(glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo3) > 0 Then
                glbSQL = "SELECT ICL.* "
                glbSQL = glbSQL & " FROM ICEvento ICE"
                glbSQL = glbSQL & " INNER JOIN ICLOTACAO ICL ON (ICL.nrAnoExercicio = ICE.nrAnoExercicio AND ICL.nrMesExercicio = ICE.nrMesExercicio"
                glbSQL = glbSQL & " AND  ICL.cdverba = ICE.cdEvento "
                glbSQL = glbSQL & " AND  ICL.cdTpRegistro  = ICE.cdTipoDespesa AND  ICL.cdReferencia = ICE.cdReferencia )"
                glbSQL = glbSQL & " WHERE ICE.nrAnoExercicio = " & Format6(msknrAnoExercicio.FormattedText, "YYYY", 0, 0)
                glbSQL = glbSQL & " AND ICE.nrMesExercicio = " & Format6(msknrAnoExercicio.FormattedText, "MM", 0, 0)
                glbSQL = glbSQL & " AND ICE.CDEvento = " & glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo1
                glbSQL = glbSQL & " AND ICE.cdReferencia = " & Val(glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo7)

                ' This call fills the shared glbSnapShot, which is closed right after the check so
                ' the next row can reuse it.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eTpSnapShot, glbPlataforma) Then
                    Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
                If Not glbSnapShot.EOF Then
                    glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo13 = True
                End If
                glbSnapShot.Close()
            End If

            ' After advancing, the next record's event is compared with locCodigo; on a match the
            ' row just built is relabelled as type 45.
            I.MoveNext()

            If Not I.EOF Then
                If locCodigo = I("cdEvento").Value Then
                    glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo3 = "45"
                    glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo4 = "Receita (5) UG Prefeitura e (4) Demais UG"
                End If
            End If


        Loop
        I.Close()


        ' Whole rows are copied so glfTabelaCampoAnt also gets the descriptions and overrides that
        ' were set only on glfTabelaCampo.
        For ct = 1 To UBound6(glfTabelaCampo, 1)
            glfTabelaCampoAnt(ct) = glfTabelaCampo(ct)
        Next ct

        ' With no records, subIncluiNovaLinha adds a blank row, and glfTabelaCampoAnt is resized
        ' to keep the same upper bound.
        tgrnrCampo.Rows = UBound6(glfTabelaCampo, 1)
        If tgrnrCampo.Rows = 0 Then
            subIncluiNovaLinha()
            ReDim Preserve glfTabelaCampoAnt(UBound6(glfTabelaCampo, 1))
        End If
        'Posição na grid deve ser 1 (não se sabe o motivo)
        tgrnrCampo.RowIndex = 1
        ' The cursor starts on the first editable column, or on column 3 when row 1 already has an
        ' event code.
        tgrnrCampo.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(Me.tgrnrCampo)
        If Trim(glfTabelaCampo(tgrnrCampo.RowIndex).campo1) <> "" Then
            tgrnrCampo.ColumnIndex = 3
        End If

        tgrnrCampo.Refresh(0)
        ' Loading the grid must not count as a user edit, so the change flag is cleared last.
        locAlterouGrid = False
    End Sub

    'CDS-5 24/09/09
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        ' Only "Atualiza Verbas" is handled; any other button event is ignored. Any exception
        ' resets the cursor and shows the translated error.
        Try

            If parEvento = "Atualiza Verbas" Then
                subAtualizaFatos()
            End If

        Catch ex As Exception
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            supSMsgBox(supRetornaErroTraduzido(Err, True), 10)
        End Try

    End Sub

End Class
