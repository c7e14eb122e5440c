' Produces a per-employee installment report: it prints position and level subtotals as rows are
' read, and chains a running balance through the movement rows using tiered criteria read from the
' company database. It also counts and sums the payable rows into two labels, and loads the work
' table into a grid sorted by employee name. The break routines share the stack index locIndNivel,
' the level table locTabNiveis and the 2-D accumulator ArrayValorData, so they must be called in
' reading order. AtualizaSaldo and CalculaCriterio write into the same LocMovimento rows, where
' each row's final balance becomes the next row's starting balance.
Imports SULibrary

Partial Public Class clrLiquidoParcelamento
    Inherits SULibrary.SUControlador

#Region "Declarações"

    ''' <summary>
    ''' Position code of the rows read so far; a different incoming code triggers the position
    ''' subtotal.
    ''' </summary>
    Dim locCdCargoAnterior As Short
    ''' <summary>
    ''' Running quantity for the current position; it is printed only when above zero and is reset
    ''' on every position change.
    ''' </summary>
    Dim locVlrTotalCargo As Double
    Dim locSaltarDePagina As Short
    Dim locQuebrouCargo As Short
    Dim snpControleQuebra As VBLibrary.DAORecordset
    ''' <summary>
    ''' Stack of open break levels, indexed by locIndNivel, which is the current depth. Each entry
    ''' keeps the level number and the cdLotacao it was opened for.
    ''' </summary>
    Dim locTabNiveis() As GlbTotais
    Dim locIndNivel As Short
    Dim locImprimeCabecalho As Short
    Dim snpMovimento As VBLibrary.DAORecordset
    ''' <summary>
    ''' Movement rows used for the balance chain. Row i-1's campo8 (final balance) feeds row i, so
    ''' row 0 is read as the predecessor of row 1 but this class never writes it.
    ''' </summary>
    Dim LocMovimento() As typQualquer
    Dim LoccdMatricula As Integer
    Dim locRetorno As Short
    Dim LocTamanhoMascara As Short
    Dim locNivelCabecalho As Short
    Dim locContador As Short
    Dim ArrayAnterior() As typQualquer
    Dim LocCdCargo As Short
    ''' <summary>
    ''' First index is the break depth and second is the column. Columns 1 and up hold campo2–campo4
    ''' sums, and column 0 holds the campo5 total, where an empty string counts as zero.
    ''' </summary>
    Dim ArrayValorData(,) As typQualquer
    ''' <summary>
    ''' Passed as tpCalculo into the criterion query, so it decides which criterion set
    ''' CalculaCriterio uses.
    ''' </summary>
    Dim locTipoCalculo As Short
    Dim locTipoCalculoImprime As Short
    Dim locLen As Short
    Dim snpWork As VBLibrary.DAORecordset
    Dim locCancelaProcesso As Short
    Dim locDataLimite As Object
    Dim locDataLimiteAte As Object
    Dim snpFuncionario As VBLibrary.DAORecordset
    Dim snpBeneficiario As VBLibrary.DAORecordset
    Dim TotalFuncionarios As Short
    Dim TotalValor As Double
#End Region

#Region "Inicialização"

    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

#End Region

#Region "Métodos Privados"

    ''' <summary>
    ''' Call once per row read, before adding that row's quantity to locVlrTotalCargo. The subtotal
    ''' for the old position is printed only on a change, and the page-skip flag is only raised
    ''' here, never cleared.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)

        'Se mudou de cargo ...

        If locCdCargoAnterior <> CargoLido Then

            'Se houve troca de cargo e havia total, imprime o total do cargo

            If locVlrTotalCargo > 0 Then

                'Marca como tendo ocorrido quebra de cargo

                locQuebrouCargo = True

                'Imprime o total do cargo

                Call SULibrary.supImprimeLinha("", "")
                Call SULibrary.supImprimeLinha("                   Total do Cargo ", "<CR>")
                ' Pads with 61 spaces so the quantity lines up under the report's value column;
                ' "@@@@" right-aligns it in four characters.
                Call SULibrary.supImprimeLinha(VBLibrary.VB6Methods.String6(61, " ") & "Quantidade ==> " & VBLibrary.VB6Methods.Format6(locVlrTotalCargo, "@@@@"), "")

            End If

            'Se a pessoa pediu pra pular pagina a cada quebra de cargo ou
            'se o nivel da quebra é menor que o nivel restante para quebra
            'e não houve salto de página, liga o indicador de salto de
            'página.

            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina _
            Or dadosSelecaoFuncionario.inCargoSaltaPagina) _
            And Not SULibrary.glbSaltouPagina Then

                'Indica que vai haver quebra de página

                locSaltarDePagina = True

            End If

            'Atualiza o cargo anterior

            locCdCargoAnterior = CargoLido
            ' Resetting the total here means a run of zero-quantity positions prints no subtotal
            ' lines at all.
            locVlrTotalCargo = 0

        End If

    End Sub

    ''' <summary>
    ''' Keeps the level stack in step with the level number of the incoming row. A deeper level
    ''' opens a new slot. The same level with a different cdLotacao closes and reopens the slot. A
    ''' shallower level closes every slot down to the incoming one, folding each slot into its
    ''' parent before printing it.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)

        Dim i As Short
        Dim j As Short

        'Se o nível lido é maior, não imprime totais

        If locTabNiveis(locIndNivel).Nivel < NivelLido Then

            ' Going deeper prints nothing; the new slot is just cleared so it can start
            ' accumulating.
            locIndNivel += 1
            Call Inicializar_Array_De_Niveis(locIndNivel, False)

        Else

            If locTabNiveis(locIndNivel).Nivel = NivelLido Then

                If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then

                    ' Rolls this slot's columns into the parent slot before printing, so parent
                    ' totals include every closed child.
                    For j = 1 To VBLibrary.VB6ArrayMethods.UBound6(ArrayValorData, 2)

                        'Acumula de nível mais alto para nível mais baixo

                        ArrayValorData(locIndNivel - 1, j).campo2 = CDbl(ArrayValorData(locIndNivel - 1, j).campo2) + CDbl(ArrayValorData(locIndNivel, j).campo2)
                        ArrayValorData(locIndNivel - 1, j).campo3 = CDbl(ArrayValorData(locIndNivel - 1, j).campo3) + CDbl(ArrayValorData(locIndNivel, j).campo3)
                        ArrayValorData(locIndNivel - 1, j).campo4 = CDbl(ArrayValorData(locIndNivel - 1, j).campo4) + CDbl(ArrayValorData(locIndNivel, j).campo4)

                    Next

                    ' Column 0's campo5 is summed separately with empty strings treated as 0,
                    ' because CDbl of an empty string would fail.
                    ArrayValorData(locIndNivel - 1, 0).campo5 = CDbl(IIf(ArrayValorData(locIndNivel - 1, 0).campo5 = "", 0, ArrayValorData(locIndNivel - 1, 0).campo5)) + CDbl(IIf(ArrayValorData(locIndNivel, 0).campo5 = "", 0, ArrayValorData(locIndNivel, 0).campo5))
                    Call Imprimir_Totais_Por_Nivel((locIndNivel))
                    Call Inicializar_Array_De_Niveis(locIndNivel, False)

                End If

            Else

                ' Unwinds from the current depth down to NivelLido. For example, with locIndNivel
                ' 3 and NivelLido 1, the loop prints levels 3, 2 and 1, and each prints after it
                ' has been rolled into its parent.
                For i = locIndNivel To NivelLido Step -1

                    If i > 0 Then

                        For j = 1 To VBLibrary.VB6ArrayMethods.UBound6(ArrayValorData, 2)

                            'Acumula de nível mais alto para nível mais baixo

                            ArrayValorData(i - 1, j).campo2 = CDbl(ArrayValorData(i - 1, j).campo2) + CDbl(ArrayValorData(i, j).campo2)
                            ArrayValorData(i - 1, j).campo3 = CDbl(ArrayValorData(i - 1, j).campo3) + CDbl(ArrayValorData(i, j).campo3)
                            ArrayValorData(i - 1, j).campo4 = CDbl(ArrayValorData(i - 1, j).campo4) + CDbl(ArrayValorData(i, j).campo4)

                        Next

                        ArrayValorData(i - 1, 0).campo5 = CDbl(IIf(ArrayValorData(i - 1, 0).campo5 = "", 0, ArrayValorData(i - 1, 0).campo5)) + CDbl(IIf(ArrayValorData(i, 0).campo5 = "", 0, ArrayValorData(i, 0).campo5))

                    End If

                    Call Imprimir_Totais_Por_Nivel(i)

                    ' Slots above the incoming level are cleared with True, while the incoming
                    ' level's own slot is cleared with False, because that level is reopened for
                    ' the new row.
                    If i > NivelLido Then

                        Call Inicializar_Array_De_Niveis(i, True)

                    Else

                        Call Inicializar_Array_De_Niveis(i, False)

                    End If

                Next

                ' After the loop i equals NivelLido - 1, so this sets the depth back to NivelLido.
                ' It clamps to 0 when NivelLido is 0 and i ended at -1.
                locIndNivel = IIf(i >= 0, i + 1, 0)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Walks the rows in order so each balance uses the already-updated previous row. Rows with no
    ''' criterion in campo5 are left untouched, and an empty previous balance zeroes all three
    ''' amounts.
    ''' </summary>
    Private Sub AtualizaSaldo()

        Dim i As Short

        For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(LocMovimento, 1)

            'desconsidera a linha de total

            If LocMovimento(i).campo11 <> "S" Then

                ' campo4 records the index of the predecessor row whose balance this row consumes.
                LocMovimento(i).campo4 = i - 1

                If LocMovimento(i).campo5 <> "" Then

                    ' campo8 is a formatted string here, so the comparison relies on VB's implicit
                    ' numeric conversion.
                    If LocMovimento(i - 1).campo8 > 0 Then

                        If LocMovimento(i).campo5 = "0" Then

                            ' Criterion "0" is a plain carry-over. For example, a previous balance
                            ' of 500 and a campo7 of 120 give campo6 500.00 and campo8 380.00.
                            LocMovimento(i).campo6 = VBLibrary.VB6Methods.Format6(LocMovimento(i - 1).campo8, "###,###,##0.00")

                            If LocMovimento(i).campo7 = "" Then LocMovimento(i).campo7 = "0"

                            LocMovimento(i).campo8 = VBLibrary.VB6Methods.Format6(CStr(CDbl(LocMovimento(i).campo6) - CDbl(LocMovimento(i).campo7)), "###,###,##0.00")

                        Else

                            'se não retornar 0 acabou o saldo

                            If CalculaCriterio(LocMovimento(i).campo5, i, CDbl(LocMovimento(i - 1).campo8)) <> 0 Then

                            End If

                        End If

                    Else

                        'não tem saldo

                        LocMovimento(i).campo6 = VBLibrary.VB6Methods.Format6(0, "###,###,##0.00")
                        LocMovimento(i).campo7 = VBLibrary.VB6Methods.Format6(0, "###,###,##0.00")
                        LocMovimento(i).campo8 = VBLibrary.VB6Methods.Format6(0, "###,###,##0.00")

                    End If

                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Fills the two summary labels. Under optVerba the totals come from LocMovimento with
    ''' duplicates removed; otherwise they come from the work table, skipping rows whose dsCor is
    ''' "S".
    ''' </summary>
    Private Sub AtualizaTotal()

        Dim i As Short
        Dim j As Short
        Dim Funcionario As Short
        Dim ValorTotal As Double

        Funcionario = 0
        ValorTotal = 0

        If optVerba.Value Then

            'marca as linhas repetidas de matricula e verba

            For i = VBLibrary.VB6ArrayMethods.UBound6(LocMovimento, 1) To 1 Step -1

                ' Working from the end, a row is flagged "S" when any earlier row has the same
                ' campo1, campo2 and campo12, so only the first occurrence of each key stays
                ' counted.
                If Trim(LocMovimento(i).campo1) <> "" Then

                    For j = i - 1 To 1 Step -1

                        If LocMovimento(i).campo1 & LocMovimento(i).campo2 & LocMovimento(i).campo12 = LocMovimento(j).campo1 & LocMovimento(j).campo2 & LocMovimento(j).campo12 Then

                            LocMovimento(i).campo11 = "S"

                        End If

                    Next

                End If

            Next

            'Conta e soma somente nao repetidos

            For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(LocMovimento, 1)

                ' This pass must run after the flagging pass. The Trim check avoids calling CDbl
                ' on an empty amount.
                If Trim(LocMovimento(i).campo7) <> "" Then

                    If CDbl(LocMovimento(i).campo7) > 0 Then

                        If LocMovimento(i).campo11 <> "S" Then

                            Funcionario = Funcionario + 1
                            ValorTotal = ValorTotal + CDbl(LocMovimento(i).campo7)

                        End If

                    End If

                End If

            Next

        Else

            ' Reads the whole work table named by locNomeTabela through the shared glbSnapShot,
            ' which is closed after the scan.
            glbSQL = "Select * from " & locNomeTabela

            If SULibrary.supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.Somente_Leitura, SULibrary.glbPlataforma) Then

                While Not glbSnapShot.EOF

                    If glbSnapShot("vlParcela").Value > 0 Then

                        If glbSnapShot("dsCor").Value <> "S" Then

                            Funcionario = Funcionario + 1
                            ValorTotal = ValorTotal + glbSnapShot("vlParcela").Value

                        End If

                    End If

                    glbSnapShot.MoveNext()

                End While

                glbSnapShot.Close()

            End If

        End If

        ' Both labels are always rewritten, so they show zero when nothing qualifies or the
        ' recordset cannot be opened.
        lblTotalFuncionarios.Caption = VBLibrary.VB6Methods.Format6(Funcionario, "###,##0")
        lblValorTotal.Caption = VBLibrary.VB6Methods.Format6(ValorTotal, "###,##0.00")

    End Sub

    ''' <summary>
    ''' Fills campo6 (opening balance), campo7 (amount applied) and campo8 (closing balance) for row
    ''' pLinha. It returns 0 only when the query finds no intervals, and -1 in every other case.
    ''' </summary>
    Private Function CalculaCriterio(ByVal PCriterio As Object, ByVal pLinha As Object, ByVal PSaldo As Double) As Short

        Dim saldo As VBLibrary.DAORecordset

        ' Default result: it stays -1 for a non-positive balance, a failed query and any matched
        ' or unmatched interval scan.
        CalculaCriterio = -1

        LocMovimento(pLinha).campo6 = VBLibrary.VB6Methods.Format6(PSaldo, "###,###,##0.00")

        ' A zero or negative balance leaves campo7 and campo8 from before unchanged.
        If PSaldo <= 0 Then

            Exit Function

        End If

        glbSQL = "Select LiquidoCriterio.tpCriterio, LiquidoCriterioIntervalo.* from LiquidoCriterio, LiquidoCriterioIntervalo "
        ' The competency is the first day of the month typed in mskDtRef, written as a
        ' #mm/dd/yyyy# literal for the work database's SQL dialect.
        glbSQL = glbSQL & " where LiquidoCriterio.dtCompetencia = #" & VBLibrary.VB6Methods.Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " and (LiquidoCriterio.tpCalculo = " & locTipoCalculo
        glbSQL = glbSQL & " and LiquidoCriterio.sqHabilitacao = " & Val(cboSqHabilitacao.Text)
        glbSQL = glbSQL & ") and LiquidoCriterio.cdCriterio = " & Val(PCriterio)

        'Alterado para mudar a lógica utilizada para buscar os intervalos

        glbSQL = glbSQL & " and LiquidoCriterio.DtCompetencia = LiquidoCriterioIntervalo.DtCompetencia"
        glbSQL = glbSQL & " and LiquidoCriterio.tpCalculo = LiquidoCriterioIntervalo.tpCalculo"
        glbSQL = glbSQL & " and LiquidoCriterio.sqHabilitacao = LiquidoCriterioIntervalo.sqHabilitacao"
        glbSQL = glbSQL & " and LiquidoCriterio.cdCriterio = LiquidoCriterioIntervalo.cdCriterio"
        ' Ordering by cdIntervalo makes the scan below pick the first interval, in code order,
        ' whose ceiling covers the balance.
        glbSQL = glbSQL & " order by LiquidoCriterioIntervalo.DtCompetencia, LiquidoCriterioIntervalo.tpCalculo, LiquidoCriterioIntervalo.sqHabilitacao, LiquidoCriterioIntervalo.cdCriterio, LiquidoCriterioIntervalo.cdIntervalo"

        If SULibrary.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Somente_Leitura, SULibrary.glbPlataforma, saldo) = True Then

            ' Starts from zero, so a balance above every interval ceiling applies nothing and
            ' campo8 equals campo6.
            LocMovimento(pLinha).campo7 = "0"

            If Not saldo.EOF Then

                While Not saldo.EOF

                    ' Type "V" applies a fixed amount capped at the balance. For example, balance
                    ' 800, ceiling 1000 and parameter 300 give campo7 300.00 and campo8 500.00.
                    If saldo("tpCriterio").Value = "V" Then

                        If PSaldo <= saldo("VlIntervalo").Value Then

                            If PSaldo <= saldo("vlParametro").Value Then

                                LocMovimento(pLinha).campo7 = VBLibrary.VB6Methods.Format6(PSaldo, "###,###,##0.00")

                            Else

                                LocMovimento(pLinha).campo7 = VBLibrary.VB6Methods.Format6(saldo("vlParametro").Value, "###,###,##0.00")

                            End If

                            Exit While

                        End If

                    Else

                        ' Any other type applies a percentage of the balance. For example, balance
                        ' 800 with parameter 10 gives campo7 80.00 and campo8 720.00.
                        If PSaldo <= saldo("VlIntervalo").Value Then

                            LocMovimento(pLinha).campo7 = VBLibrary.VB6Methods.Format6((PSaldo * saldo("vlParametro").Value) / 100, "###,###,##0.00")

                            Exit While

                        End If

                    End If

                    saldo.MoveNext()

                End While

            Else

                CalculaCriterio = 0

            End If

            ' Closing balance, which AtualizaSaldo passes on to the next row. It is computed only
            ' when the query succeeded.
            LocMovimento(pLinha).campo8 = VBLibrary.VB6Methods.Format6(CStr(CDbl(LocMovimento(pLinha).campo6) - CDbl(LocMovimento(pLinha).campo7)), "###,###,##0.00")

            saldo.Close()

        End If

    End Function

    ''' <summary>
    ''' Binds the named work table, sorted by employee name, to the grid, with the hourglass shown
    ''' during the load.
    ''' </summary>
    Private Sub CarregaDataControl(ByVal parNomeTabela As String)

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        glbSQL = "Select * from " & parNomeTabela
        glbSQL = glbSQL & " ORDER BY nmFuncionario"

        Call SULibrary.supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.Somente_Leitura, SULibrary.glbPlataforma, snpMovimento)

        ' On an empty result, the desktop shows a warning box (48 is the exclamation style) and
        ' hides the wait panel and the cancel button. The empty recordset is still bound below.
        If snpMovimento.EOF Then

            If SULibrary.supAmbienteDesktop() Then

                CType(pnlAviso, VBLibrary.VB6Label).Visible = False
                cmdCancelaProcesso.Visible = False

            End If

            Call SULibrary.supSMsgBox("Não há dados a serem consultados.", 48)

        End If

        ' The grid is bound and refreshed whether or not rows came back, so an empty grid replaces
        ' any previous contents.
        trgDataControl.Recordset = snpMovimento
        Call trgDataControl.Refresh(0)

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub

#End Region

#Region "Propriedades de Controle"

    ''' <summary>
    ''' Chooses which source AtualizaTotal counts: deduplicated LocMovimento rows or the work table.
    ''' </summary>
    Public WithEvents optVerba As SUControls.ISUOptionButton

    Public WithEvents lblTotalFuncionarios As SUControls.ISULabel

    Public WithEvents lblValorTotal As SUControls.ISULabel

    ''' <summary>
    ''' Supplies the month/year that CalculaCriterio turns into the first-of-month competency date,
    ''' and cboSqHabilitacao supplies the sqHabilitacao filter.
    ''' </summary>
    Public WithEvents mskDtRef As SUControls.ISUMask

    Public WithEvents cboSqHabilitacao As SUControls.ISUComboBox

    Friend WithEvents pnlAviso As SUControls.SUSSPanel

    Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton

    Public WithEvents trgDataControl As SUControls.ISUGrid

#End Region

End Class
