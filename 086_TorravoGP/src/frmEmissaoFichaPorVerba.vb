' Builds a per-pay-item report ("ficha por verba") for selected employees over a month range. The
' print handler validates the period, the pay-item grid and the calculation type, then hands off
' to Impressao. While records are read, Analisar_Quebra_De_Cargo and Analisar_Quebra_De_Nivel
' detect position and organisational-level breaks. On each break they print totals and roll
' lower-level sums into their parents. All of this state is kept in form-level fields, which these
' routines share and update in turn.
Option Explicit On

Imports VBLibrary
Imports SULibrary

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmEmissaoFichaPorVerba
    Inherits frmBase

#Region "Defini_Variaveis"

    ''' <summary>
    ''' Selection criteria passed to the selection dialog; the break routines read
    ''' nrNivelSaltoPagina and inCargoSaltaPagina from it to decide page breaks.
    ''' </summary>
    Dim dadosSelecaoFuncionario As Seleciona

    ''' <summary>
    ''' Position-break state: the position code of the previous record, and the quantity accumulated
    ''' for it; flags here use -1 as true.
    ''' </summary>
    Dim locCdCargoAnterior As Short
    Dim locVlrTotalCargo As Double
    Dim locSaltarDePagina As Short
    Dim locQuebrouCargo As Short


    Dim snpControleQuebra As DAORecordset
    Dim snpFuncionario As DAORecordset
    Dim snpEmpresa As DAORecordset

    Dim LocMascara As String
    Dim loccdOrganograma As Short
    Dim locCdOrgao As String

    Dim locRetorno As Short

    Dim locImprimeTotal As Short
    Dim locImprimiuTotal As Short

    Dim LoctpReferencia As String

    Dim locMatriculaAnt As Double
    Dim locSeqAnt As Short
    Dim locTotalHoras As Double
    Dim locTotalValor As Double
    Dim locTotalValorFormadora As Double
    Dim ehClienteDorreLia As Boolean
    ''' <summary>
    ''' Emptied to a single slot at the start of every print run.
    ''' </summary>
    Dim locMatrizValorFormadora() As typFormadora
    ''' <summary>
    ''' One slot per organisational level, indexed by level; locIndNivel points at the deepest level
    ''' currently open.
    ''' </summary>
    Dim locTabNiveis() As GlbTotais
    Dim locIndNivel As Short
    Dim locImprimeCabecalho As Short
    Dim LocTamanhoMascara As Short
    Dim locNivelCabecalho As Short

    Dim snpFicha As DAORecordset

    ''' <summary>
    ''' Pay items typed in the grid; grid rows map to indices 1 through the upper bound, so slot 0
    ''' holds no row and an upper bound of 0 means nothing was entered.
    ''' </summary>
    Dim locVerbas() As typQualquer
    ''' <summary>
    ''' The first dimension is the level index, matching locTabNiveis; the other three are walked in
    ''' full whenever a level is rolled into its parent.
    ''' </summary>
    Dim LocVerbasNivel(,,,) As typverbas

    Dim LocStringPeriodos As String              ' p/ montar string dos períodos de vigencia do cargo/regime/sueldo
    Dim locApontadorVerba() As typverbas
    Dim locPeriodoFunc As String
    Dim locVerbaFunc As String
    Dim locTpCalculoFunc As String
    Dim locTabelaWork As String
    Dim locContador As Short
    Dim LocRegLidos As Double

    Dim locLinha As String
    Dim LoccdMatricula As Integer

    Dim locSqcontrato As Short
    Dim loccdVerba As Short
    Dim LocSeq As Integer
    Dim locDt As Short

    Dim LocTabelaWork_FIC As String
    Dim snpWk As DAORecordset
    Dim locdtIni As String
    Dim LocDtFim As String
    Dim locCdMatricula2 As Integer
    Dim locsqContrato2 As Short
    Dim loccdVerbaAnt As Short
    Dim locIndiceVerbaFor As Short
    Dim locTemVerba As Short
    Dim locSqlVerba As String

#End Region

#Region "Windows Form Designer generated code "
    'Necessary for the Windows Form Designer
    Public Label4 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
#End Region

    ''' <summary>
    ''' On a change of position, prints the previous position's quantity total only if it is
    ''' positive. It then requests a page break if the current record's level is at or above the
    ''' configured break level, or if breaking on every position is switched on. Either way, the
    ''' request is skipped when a page was just skipped.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
        If locCdCargoAnterior <> CargoLido Then
            If locVlrTotalCargo > 0 Then
                locQuebrouCargo = -1
                modSUPRINT.supImprimeLinha("", "")
                locImprimeTotal = 0
                modSUPRINT.supImprimeLinha("                   Total do Cargo ", "<CR>")
                modSUPRINT.supImprimeLinha(VB6Methods.String6(61, " ") & "Quantidade ==> " & VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
            End If
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not modSUPRINT.glbSaltouPagina Then
                locSaltarDePagina = -1
            End If
            ' Reset for the new position even when no total was printed, so counts never carry
            ' across positions.
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If
    End Sub

    ''' <summary>
    ''' Handles one record's level against the stack of open levels; three cases follow.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        Dim IndNivel, i, j, k As Short
        ' Going deeper: open the next slot, with nothing yet to total.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel += 1
            Inicializar_Array_De_Niveis(locIndNivel, 0)
            Exit Sub
        End If
        ' Same level: only a change of cdLotacao is a break; with an unchanged cdLotacao nothing
        ' happens.
        If locTabNiveis(locIndNivel).Nivel = NivelLido Then
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                ' Rolls the closing slot into its parent before printing, so the parent total
                ' includes it. Pay-item amounts and both retificacao values are summed; code,
                ' description and vlComplemento are copied over.
                locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
                locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                For i = 0 To VB6ArrayMethods.UBound6(LocVerbasNivel, 2)
                    For j = 0 To VB6ArrayMethods.UBound6(LocVerbasNivel, 3)
                        For k = 0 To VB6ArrayMethods.UBound6(LocVerbasNivel, 4)
                            LocVerbasNivel(locIndNivel - 1, i, j, k).vlVerba = LocVerbasNivel(locIndNivel - 1, i, j, k).vlVerba + LocVerbasNivel(locIndNivel, i, j, k).vlVerba
                            LocVerbasNivel(locIndNivel - 1, i, j, k).vlRetificacao(1) = LocVerbasNivel(locIndNivel - 1, i, j, k).vlRetificacao(1) + LocVerbasNivel(locIndNivel, i, j, k).vlRetificacao(1)
                            LocVerbasNivel(locIndNivel - 1, i, j, k).vlRetificacao(2) = LocVerbasNivel(locIndNivel - 1, i, j, k).vlRetificacao(2) + LocVerbasNivel(locIndNivel, i, j, k).vlRetificacao(2)
                            LocVerbasNivel(locIndNivel - 1, i, j, k).cdverba = LocVerbasNivel(locIndNivel, i, j, k).cdverba
                            LocVerbasNivel(locIndNivel - 1, i, j, k).dsVerba = LocVerbasNivel(locIndNivel, i, j, k).dsVerba
                            LocVerbasNivel(locIndNivel - 1, i, j, k).vlComplemento.Value = LocVerbasNivel(locIndNivel, i, j, k).vlComplemento.Value
                        Next
                    Next
                Next
                Imprimir_Totais_Por_Nivel(locIndNivel)
                Inicializar_Array_De_Niveis(locIndNivel, 0)
                Exit Sub
            End If
        Else
            ' Going shallower: closes every level from the deepest down to the level read, rolling
            ' each into its parent (slot 0 has none), printing it, and clearing it. Example:
            ' locIndNivel 3 and NivelLido 1 close slots 3, 2 and 1 in that order.
            For IndNivel = locIndNivel To NivelLido Step -1
                If IndNivel > 0 Then
                    locTabNiveis(IndNivel - 1).ValAtu = locTabNiveis(IndNivel - 1).ValAtu + locTabNiveis(IndNivel).ValAtu
                    locTabNiveis(IndNivel - 1).reglidos = locTabNiveis(IndNivel - 1).reglidos + locTabNiveis(IndNivel).reglidos
                    For i = 0 To VB6ArrayMethods.UBound6(LocVerbasNivel, 2)
                        For j = 0 To VB6ArrayMethods.UBound6(LocVerbasNivel, 3)
                            For k = 0 To VB6ArrayMethods.UBound6(LocVerbasNivel, 4)
                                LocVerbasNivel(IndNivel - 1, i, j, k).vlVerba = LocVerbasNivel(IndNivel, i, j, k).vlVerba + LocVerbasNivel(IndNivel - 1, i, j, k).vlVerba
                                LocVerbasNivel(IndNivel - 1, i, j, k).vlRetificacao(1) = LocVerbasNivel(IndNivel, i, j, k).vlRetificacao(1) + LocVerbasNivel(IndNivel - 1, i, j, k).vlRetificacao(1)
                                LocVerbasNivel(IndNivel - 1, i, j, k).vlRetificacao(2) = LocVerbasNivel(IndNivel, i, j, k).vlRetificacao(2) + LocVerbasNivel(IndNivel - 1, i, j, k).vlRetificacao(2)
                                LocVerbasNivel(IndNivel - 1, i, j, k).cdverba = LocVerbasNivel(IndNivel, i, j, k).cdverba
                                LocVerbasNivel(IndNivel - 1, i, j, k).dsVerba = LocVerbasNivel(IndNivel, i, j, k).dsVerba
                                LocVerbasNivel(IndNivel - 1, i, j, k).vlComplemento.Value = LocVerbasNivel(IndNivel, i, j, k).vlComplemento.Value
                            Next
                        Next
                    Next
                End If
                Imprimir_Totais_Por_Nivel(IndNivel)
                ' Slots deeper than the level read are cleared with -1; the slot at the level read
                ' is cleared with 0, as in the other two cases.
                If IndNivel > NivelLido Then
                    Inicializar_Array_De_Niveis(IndNivel, -1)
                Else
                    Inicializar_Array_De_Niveis(IndNivel, 0)
                End If
            Next
            ' After the Step -1 loop, IndNivel is NivelLido - 1, so this leaves locIndNivel at
            ' NivelLido, or at 0 when NivelLido is 0 (IndNivel ends at -1).
            locIndNivel = If(IndNivel >= 0, IndNivel + 1, 0)
        End If
    End Sub

    Private Sub cboClassificacao_Leave() Handles cboClassificacao.Leave
        Try
            If Not modSULIB.supValidaCampo(cboClassificacao) Then
                Exit Sub
            End If
            ' Index 1 is "Verba/Funcionários" (second item added in Form_Load); totals are
            ' switched off for that ordering.
            If cboClassificacao.ListIndex = 1 Then
                chkTotalizar.Value = VBRUN.CheckBoxConstants.vbUnchecked
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub chkQuebrarPorVerba_Leave() Handles chkQuebrarPorVerba.Leave
        Try
            modSULIB.supValidaCampo(chkQuebrarPorVerba)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub chkTotalizar_Leave() Handles chkTotalizar.Leave
        Try
            modSULIB.supValidaCampo(chkTotalizar)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            ' Only the "Seleciona" button is handled; other events are ignored.
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select
        Catch ex As Exception
            modSULIB.supSMsgBox(modSULIB.supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub mskcdTipoCalculo_ButtonClick() Handles mskcdTipoCalculo.ButtonClick
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            modGPLIB.ConsultaTabela("TipoCalculo", "")
            ' An empty selection means the lookup was cancelled, so focus returns to the field
            ' instead of tabbing on.
            If modSULIB.glbItemSelect <> "" Then
                mskcdTipoCalculo.Text = modSULIB.glbItemSelect
                mskcdTipoCalculo.Description = modComum.BuscaDescricao("TipoCalculo", mskcdTipoCalculo.Text, "cdTipoCalculo", "dsTipoCalculo", "")
                modRotinas.SendKeys("{TAB}", False)
            Else
                modSULIB.supVoltaCampo(mskcdTipoCalculo)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        On Error GoTo L0
        ' Pay-item accumulators start empty on every run so earlier runs do not add to this one.
        ReDim locMatrizValorFormadora(0)
        ' The month fields hold month/year only; prefixing "01/" turns each into the first day of
        ' that month so the two can be compared as dates.
        If VB6Methods.CDate6("01/" & mskDtDe.FormattedText) > VB6Methods.CDate6("01/" & mskDtAte.FormattedText) Then
            modSULIB.supSMsgBox("Data de maior que a Data até.", 48)
            modSULIB.supVoltaCampo(sbbButtonBar)
            Exit Sub
        End If
        If VB6ArrayMethods.UBound6(locVerbas, 1) = 0 Then
            modSULIB.supSMsgBox("Informe as verbas.", 48)
            modSULIB.supVoltaCampo(trgVerbas)
            Exit Sub
        End If
        ' Blank or "0" both mean all calculation types, and the field is normalised to "0" before
        ' printing.
        If mskcdTipoCalculo.Text = "" Or mskcdTipoCalculo.Text = "0" Then
            mskcdTipoCalculo.Text = "0"
            mskcdTipoCalculo.Description = "Todos os Tipos de Cálculo"
        Else
            mskcdTipoCalculo.Description = modComum.BuscaDescricao("TipoCalculo", mskcdTipoCalculo.Text, "cdTipoCalculo", "dsTipoCalculo", "")
            ' A code whose description lookup comes back blank does not exist, so printing stops.
            If Trim(mskcdTipoCalculo.Description) = "" Then
                modSULIB.supSMsgBox("Tipo de cálculo inválido.", 48)
                modSULIB.supVoltaCampo(mskcdTipoCalculo)
                Exit Sub
            End If
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Impressao()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        MyBase.SetFocus()
        Exit Sub
L0:
        modRotinas.supTrataErro(Err, Nothing)
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Limpa_form()
            ' Shrinks the pay-item list back to the empty slot 0 and adds one fresh row, so the
            ' grid never ends up with zero rows.
            ReDim locVerbas(0)
            IncluiNovaLinha()
            trgVerbas.Refresh(0)
            If mskcdTipoCalculo.Enabled Then
                modSULIB.supVoltaCampo(mskcdTipoCalculo)
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Turns on the extra sections of the selection dialog, then copies the chosen period back into
    ''' the month fields as mm/yyyy.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inopcaoQuebra = 0
            dadosSelecaoFuncionario.inHabilitaDadosAlterados = True
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            modSULIB.supVoltaCampo(sbbButtonBar)
            mskDtDe.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
            mskDtAte.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the grid's current row by shifting later rows up one slot and shrinking the array.
    ''' Example: with 3 rows, deleting row 1 copies 2 to 1 and 3 to 2, leaving 2 rows. Row index 0
    ''' is ignored.
    ''' </summary>
    Private Sub excluilinha()
        If trgVerbas.RowIndex > 0 Then
            Dim i As Short
            For i = trgVerbas.RowIndex + 1 To trgVerbas.Rows
                locVerbas(i - 1).campo1 = locVerbas(i).campo1
                locVerbas(i - 1).campo2 = locVerbas(i).campo2
            Next
            ReDim Preserve locVerbas(VB6ArrayMethods.UBound6(locVerbas, 1) - 1)
            ' If the last row was removed, a new blank row is added instead of leaving an empty
            ' grid.
            If VB6ArrayMethods.UBound6(locVerbas, 1) = 0 Then
                IncluiNovaLinha()
                Exit Sub
            End If
            trgVerbas.Rows = VB6ArrayMethods.UBound6(locVerbas, 1)
            trgVerbas.Refresh(0)
        End If
    End Sub

    Private Sub Form_Load()
        Try
            ' The flag is set when the ini entry is present at all, whatever its value.
            ehClienteDorreLia = FileIni.Ler("PM DORRELIA") <> Nothing
            modGPLIB.ajustaPropriedadesPadrao(Me)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' The lotacao mask comes from the main organisational chart and is used for level
            ' breaks.
            loccdOrganograma = ProcuraOrganogramaPrincipal()
            LocMascara = modComum.ProcuraMascaraLotacao(CStr(loccdOrganograma))
            Limpa_form()
            ' The default period runs from the reference date to one day before the same day next
            ' month, which is the month's last day when the reference is the first.
            dadosSelecaoFuncionario.dtDe = VB6Methods.Format6(modComum.glbDtRef, "dd/mm/yyyy", 0, 0)
            dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, modComum.glbDtRef)), "dd/mm/yyyy", 0, 0)
            mskDtDe.Text = VB6Methods.Format6(modComum.glbDtRef, "mmyyyy", 0, 0)
            mskDtAte.Text = VB6Methods.Format6(modComum.glbDtRef, "mmyyyy", 0, 0)
            ReDim locVerbas(0)
            ReDim locMatrizValorFormadora(0)
            trgVerbas.ColumnButton(1) = True
            IncluiNovaLinha()
            cboClassificacao.AddItem("Funcionário/Verbas", -1)
            cboClassificacao.AddItem("Verba/Funcionários", -1)
            cboClassificacao.ListIndex = 0
            ' Level breaks are turned on by default for the selection.
            dadosSelecaoFuncionario.inOrganogramaQuebra = -1
            ' A preset calculation type, when positive, pre-fills the field.
            If modGPLIB.GlbcdResumoVerba > 0 Then
                mskcdTipoCalculo.Text = CStr(modGPLIB.GlbcdResumoVerba)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
