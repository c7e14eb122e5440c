' Prints a provision statement with 13th-salary and vacation columns: a fixed page header, breaks
' by job position (cargo) and breaks by organisational level. Break handling keeps per-level
' running totals in two parallel tables, one for 13th salary and one for vacation, indexed by
' locIndNivel. On a level break, each closing slot's totals are added into the slot above it, that
' slot's totals are printed, and the slot is reset. The break routines read the current
' snpControleQuebra row, so that recordset must be on the record being processed before they are
' called. Button handlers let the user cancel printing or open employee selection.
Partial Public Class clrDemonstrativoProvisao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Last job code seen by Analisar_Quebra_De_Cargo; a different code starts a new job group.
    ''' </summary>
    Dim locCdCargoAnterior As Short
    ''' <summary>
    ''' Quantity for the current job group, printed as "Quantidade" and reset to 0 at each job
    ''' change.
    ''' </summary>
    Dim locVlrTotalCargo As Double
    ''' <summary>
    ''' Set to True when a job change should start a new page; this class only sets it.
    ''' </summary>
    Dim locSaltarDePagina As Short
    Dim locQuebrouCargo As Short
    ''' <summary>
    ''' Control recordset; its current row supplies nrNivel and cdLotacao for the break tests.
    ''' </summary>
    Dim snpControleQuebra As VBLibrary.DAORecordset
    Dim snpFuncionario As VBLibrary.DAORecordset
    ''' <summary>
    ''' Index of the deepest open slot in LocTabNiveis13 and LocTabNiveisFe; both tables use the
    ''' same index.
    ''' </summary>
    Dim locIndNivel As Short
    Dim locImprimeTotal As Short
    Dim locImprimeCabecalho As Short
    Dim LocTamanhoMascara As Short
    Dim locNivelCabecalho As Short
    Dim locInConsMesFerias As Short
    'Array para os Adto. de 13o. Salario
    Dim LocAdto13s() As typQualquer
    ''' <summary>
    ''' Per-level totals for the 13th salary, kept slot for slot with LocTabNiveisFe.
    ''' </summary>
    Dim LocTabNiveis13() As LocTotais
    Dim LocTabNiveisFe() As LocTotais

    Public WithEvents chkAdto13Slr As SUControls.ISUCheckBox
    Public WithEvents mskDtDe As SUControls.ISUMask

    ''' <summary>
    ''' Handles a job change: prints the finished job's total, may request a page break, then starts
    ''' counting for the new job.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)

        ' The same job as before is not a break, so nothing is printed or reset.
        If locCdCargoAnterior = CargoLido Then Exit Sub

        ' A total is printed only if the finished job counted something, so a first call or an
        ' empty group prints no "Total do Cargo" block.
        If locVlrTotalCargo > 0 Then
            locQuebrouCargo = True
            SULibrary.modSUPRINT.supImprimeLinha("")
            locImprimeTotal = False
            SULibrary.modSUPRINT.supImprimeLinha("                   Total do Cargo ", "<CR>")
            ' The quantity is right-aligned in four characters after 61 spaces of padding.
            SULibrary.modSUPRINT.supImprimeLinha(VBLibrary.VB6Methods.String6(61, " ") & "Quantidade ==> " & VBLibrary.VB6Methods.Format6(locVlrTotalCargo, "@@@@"))
        End If

        ' A page break is requested when the current level is at or above the configured break
        ' level, or when a break per job is configured, unless the page has just been broken.
        If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not SULibrary.modSUPRINT.glbSaltouPagina Then
            locSaltarDePagina = True
        End If

        ' Stores the new job and resets its quantity, so the next job change compares against this
        ' job.
        locCdCargoAnterior = CargoLido
        locVlrTotalCargo = 0
    End Sub

    ''' <summary>
    ''' Compares the level just read with the open slot to open, close or roll up level groups,
    ''' printing subtotals as groups close.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        Dim LocCt1, LocCt2 As Short

        ' Reading a deeper level opens one new slot under the current one and prints nothing.
        If LocTabNiveis13(locIndNivel).Nivel < NivelLido Then
            locIndNivel += 1
            Inicializar_Array_De_Niveis(locIndNivel, 0)
            Exit Sub
        End If

        ' At the same level, only a change of cdLotacao closes the group. The slot's totals are
        ' added into slot locIndNivel - 1, printed, and the slot is reset for the new unit.
        If LocTabNiveis13(locIndNivel).Nivel = NivelLido Then

            If LocTabNiveis13(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then

                '13o
                LocTabNiveis13(locIndNivel - 1).reglidos = LocTabNiveis13(locIndNivel - 1).reglidos + LocTabNiveis13(locIndNivel).reglidos
                LocTabNiveis13(locIndNivel - 1).valor1 = LocTabNiveis13(locIndNivel - 1).valor1 + LocTabNiveis13(locIndNivel).valor1
                LocTabNiveis13(locIndNivel - 1).valor2 = LocTabNiveis13(locIndNivel - 1).valor2 + LocTabNiveis13(locIndNivel).valor2
                LocTabNiveis13(locIndNivel - 1).valor3 = LocTabNiveis13(locIndNivel - 1).valor3 + LocTabNiveis13(locIndNivel).valor3
                LocTabNiveis13(locIndNivel - 1).valor4 = LocTabNiveis13(locIndNivel - 1).valor4 + LocTabNiveis13(locIndNivel).valor4
                LocTabNiveis13(locIndNivel - 1).valor5 = LocTabNiveis13(locIndNivel - 1).valor5 + LocTabNiveis13(locIndNivel).valor5

                LocTabNiveis13(locIndNivel - 1).ValAnt = LocTabNiveis13(locIndNivel - 1).ValAnt + LocTabNiveis13(locIndNivel).ValAnt
                LocTabNiveis13(locIndNivel - 1).ValAtuFGTS = LocTabNiveis13(locIndNivel - 1).ValAtuFGTS + LocTabNiveis13(locIndNivel).ValAtuFGTS
                LocTabNiveis13(locIndNivel - 1).ValAtuPrev = LocTabNiveis13(locIndNivel - 1).ValAtuPrev + LocTabNiveis13(locIndNivel).ValAtuPrev

                'Ferias
                LocTabNiveisFe(locIndNivel - 1).valor1 = LocTabNiveisFe(locIndNivel - 1).valor1 + LocTabNiveisFe(locIndNivel).valor1
                LocTabNiveisFe(locIndNivel - 1).valor2 = LocTabNiveisFe(locIndNivel - 1).valor2 + LocTabNiveisFe(locIndNivel).valor2
                LocTabNiveisFe(locIndNivel - 1).valor3 = LocTabNiveisFe(locIndNivel - 1).valor3 + LocTabNiveisFe(locIndNivel).valor3
                LocTabNiveisFe(locIndNivel - 1).valor4 = LocTabNiveisFe(locIndNivel - 1).valor4 + LocTabNiveisFe(locIndNivel).valor4
                LocTabNiveisFe(locIndNivel - 1).valor5 = LocTabNiveisFe(locIndNivel - 1).valor5 + LocTabNiveisFe(locIndNivel).valor5

                LocTabNiveisFe(locIndNivel - 1).ValAnt = LocTabNiveisFe(locIndNivel - 1).ValAnt + LocTabNiveisFe(locIndNivel).ValAnt
                LocTabNiveisFe(locIndNivel - 1).ValAtuFGTS = LocTabNiveisFe(locIndNivel - 1).ValAtuFGTS + LocTabNiveisFe(locIndNivel).ValAtuFGTS
                LocTabNiveisFe(locIndNivel - 1).ValAtuPrev = LocTabNiveisFe(locIndNivel - 1).ValAtuPrev + LocTabNiveisFe(locIndNivel).ValAtuPrev

                ' The Valor arrays of both tables are summed from index 1 up to the upper bound of
                ' Valor in the slot at NivelLido.
                For LocCt1 = 1 To VBLibrary.VB6ArrayMethods.UBound6(LocTabNiveis13(NivelLido).Valor, 1)
                    LocTabNiveis13(locIndNivel - 1).Valor(LocCt1) = LocTabNiveis13(locIndNivel - 1).Valor(LocCt1) + LocTabNiveis13(locIndNivel).Valor(LocCt1)
                    LocTabNiveisFe(locIndNivel - 1).Valor(LocCt1) = LocTabNiveisFe(locIndNivel - 1).Valor(LocCt1) + LocTabNiveisFe(locIndNivel).Valor(LocCt1)
                Next LocCt1

                ' Printing happens after the roll-up and before the reset, so the parent already
                ' includes this group and the printed figures are still intact.
                Imprimir_Totais_Por_Nivel(locIndNivel)
                Inicializar_Array_De_Niveis(locIndNivel, 0)
                Exit Sub

            End If

        Else

            ' Moving up to a shallower level closes every open slot from the deepest down to
            ' NivelLido. For example, with locIndNivel = 3 and NivelLido = 1, slot 3 is added into
            ' 2, slot 2 into 1 and slot 1 into 0, and each slot is printed in that order.
            For LocCt2 = locIndNivel To NivelLido Step -1

                ' Slot 0 has no parent, so it is printed and reset without being added anywhere.
                If LocCt2 > 0 Then

                    LocTabNiveis13(LocCt2 - 1).reglidos = LocTabNiveis13(LocCt2 - 1).reglidos + LocTabNiveis13(LocCt2).reglidos
                    LocTabNiveis13(LocCt2 - 1).valor1 = LocTabNiveis13(LocCt2 - 1).valor1 + LocTabNiveis13(LocCt2).valor1
                    LocTabNiveis13(LocCt2 - 1).valor2 = LocTabNiveis13(LocCt2 - 1).valor2 + LocTabNiveis13(LocCt2).valor2
                    LocTabNiveis13(LocCt2 - 1).valor3 = LocTabNiveis13(LocCt2 - 1).valor3 + LocTabNiveis13(LocCt2).valor3
                    LocTabNiveis13(LocCt2 - 1).valor4 = LocTabNiveis13(LocCt2 - 1).valor4 + LocTabNiveis13(LocCt2).valor4
                    LocTabNiveis13(LocCt2 - 1).valor5 = LocTabNiveis13(LocCt2 - 1).valor5 + LocTabNiveis13(LocCt2).valor5

                    LocTabNiveis13(LocCt2 - 1).ValAnt = LocTabNiveis13(LocCt2 - 1).ValAnt + LocTabNiveis13(LocCt2).ValAnt
                    LocTabNiveis13(LocCt2 - 1).ValAtuFGTS = LocTabNiveis13(LocCt2 - 1).ValAtuFGTS + LocTabNiveis13(LocCt2).ValAtuFGTS
                    LocTabNiveis13(LocCt2 - 1).ValAtuPrev = LocTabNiveis13(LocCt2 - 1).ValAtuPrev + LocTabNiveis13(LocCt2).ValAtuPrev

                    'FERIAS
                    LocTabNiveisFe(LocCt2 - 1).valor1 = LocTabNiveisFe(LocCt2 - 1).valor1 + LocTabNiveisFe(LocCt2).valor1
                    LocTabNiveisFe(LocCt2 - 1).valor2 = LocTabNiveisFe(LocCt2 - 1).valor2 + LocTabNiveisFe(LocCt2).valor2
                    LocTabNiveisFe(LocCt2 - 1).valor3 = LocTabNiveisFe(LocCt2 - 1).valor3 + LocTabNiveisFe(LocCt2).valor3
                    LocTabNiveisFe(LocCt2 - 1).valor4 = LocTabNiveisFe(LocCt2 - 1).valor4 + LocTabNiveisFe(LocCt2).valor4
                    LocTabNiveisFe(LocCt2 - 1).valor5 = LocTabNiveisFe(LocCt2 - 1).valor5 + LocTabNiveisFe(LocCt2).valor5

                    LocTabNiveisFe(LocCt2 - 1).ValAnt = LocTabNiveisFe(LocCt2 - 1).ValAnt + LocTabNiveisFe(LocCt2).ValAnt
                    LocTabNiveisFe(LocCt2 - 1).ValAtuFGTS = LocTabNiveisFe(LocCt2 - 1).ValAtuFGTS + LocTabNiveisFe(LocCt2).ValAtuFGTS
                    LocTabNiveisFe(LocCt2 - 1).ValAtuPrev = LocTabNiveisFe(LocCt2 - 1).ValAtuPrev + LocTabNiveisFe(LocCt2).ValAtuPrev

                    For LocCt1 = 1 To VBLibrary.VB6ArrayMethods.UBound6(LocTabNiveis13(NivelLido).Valor, 1)
                        LocTabNiveis13(LocCt2 - 1).Valor(LocCt1) = LocTabNiveis13(LocCt2 - 1).Valor(LocCt1) + LocTabNiveis13(LocCt2).Valor(LocCt1)
                        LocTabNiveisFe(LocCt2 - 1).Valor(LocCt1) = LocTabNiveisFe(LocCt2 - 1).Valor(LocCt1) + LocTabNiveisFe(LocCt2).Valor(LocCt1)
                    Next LocCt1
                End If

                Imprimir_Totais_Por_Nivel(LocCt2)

                ' Slots above the level read are reset with -1, and the slot at the level read is
                ' reset with 0.
                If LocCt2 > NivelLido Then
                    Inicializar_Array_De_Niveis(LocCt2, -1)
                Else
                    Inicializar_Array_De_Niveis(LocCt2, 0)
                End If

            Next LocCt2

            ' After the loop LocCt2 is NivelLido - 1, so the open slot becomes NivelLido (1 in the
            ' example above). With NivelLido = 0 the loop ends at -1 and the index becomes 0.
            locIndNivel = If(LocCt2 >= 0, LocCt2 + 1, 0)
        End If

    End Sub

    ''' <summary>
    ''' Prints the column header block: two lines of field titles, a blank line, two lines for the
    ''' previous, current and monthly provision with FGTS and PREV, and a 132-dash rule.
    ''' </summary>
    Private Sub Cabecalho()

        ' Each supMontaLinha call places a text of the given width at the given column in
        ' locLinha, and supImprimeLinha then prints the assembled line.
        SULibrary.modSUPRINT.supMontaLinha(locLinha, "Tipo", 4, "D", 7)
        SULibrary.modSUPRINT.supMontaLinha(locLinha, "*------Período-------*", 22, "E", 20)
        SULibrary.modSUPRINT.supMontaLinha(locLinha, "*-----------Avos/Dias----------*", 32, "E", 47)
        ' The 13th-salary advance columns at column 108 appear only when chkAdto13Slr is checked
        ' (Value = 1), in this line and in the title line below.
        If chkAdto13Slr.Value = 1 Then SULibrary.modSUPRINT.supMontaLinha(locLinha, "*-------13ºAdto-------*", 23, "E", 108)
        SULibrary.modSUPRINT.supImprimeLinha(locLinha)

        SULibrary.modSUPRINT.supMontaLinha(locLinha, "Prov.", 5, "E", 12)
        SULibrary.modSUPRINT.supMontaLinha(locLinha, "(De).", 5, "E", 21)
        SULibrary.modSUPRINT.supMontaLinha(locLinha, "(Ate)", 5, "E", 36)
        SULibrary.modSUPRINT.supMontaLinha(locLinha, "Dir.  Adq.  Compl  Perd Abonado", 31, "E", 47)
        SULibrary.modSUPRINT.supMontaLinha(locLinha, "Base Prov.", 10, "E", 82)
        SULibrary.modSUPRINT.supMontaLinha(locLinha, "Base Média", 10, "E", 95)
        If chkAdto13Slr.Value = 1 Then SULibrary.modSUPRINT.supMontaLinha(locLinha, "Valor Adto   Enc.(FGTS)", 23, "E", 108)
        SULibrary.modSUPRINT.supImprimeLinha(locLinha)

        SULibrary.modSUPRINT.supImprimeLinha("")

        SULibrary.modSUPRINT.supMontaLinha(locLinha, "*---------- Total Anterior ----------* " & "*------------ Total Atual -----------*" & "     *-------- Provisão Mês ---------*", 115, "E", 18)
        SULibrary.modSUPRINT.supImprimeLinha(locLinha)
        SULibrary.modSUPRINT.supMontaLinha(locLinha, "Prov.Anterior", 13, "E", 18)
        SULibrary.modSUPRINT.supMontaLinha(locLinha, "FGTS", 4, "E", 39)
        SULibrary.modSUPRINT.supMontaLinha(locLinha, "PREV", 4, "E", 52)
        SULibrary.modSUPRINT.supMontaLinha(locLinha, "Prov.Integral", 13, "E", 57)
        SULibrary.modSUPRINT.supMontaLinha(locLinha, "FGTS", 4, "E", 78)
        SULibrary.modSUPRINT.supMontaLinha(locLinha, "PREV", 4, "E", 91)
        SULibrary.modSUPRINT.supMontaLinha(locLinha, "Prov.Mês", 8, "E", 100)
        SULibrary.modSUPRINT.supMontaLinha(locLinha, "FGTS", 4, "E", 116)
        SULibrary.modSUPRINT.supMontaLinha(locLinha, "PREV", 4, "E", 129)
        SULibrary.modSUPRINT.supImprimeLinha(locLinha)
        SULibrary.modSUPRINT.supImprimeLinha(VBLibrary.VB6Methods.String6(132, "-"))
    End Sub

    ''' <summary>
    ''' Returns IdNaoConsMesFerias from the first row of InstalacaoProvisao. It returns 0 when the
    ''' table is empty or the recordset cannot be created.
    ''' </summary>
    Private Function zzzLeituraInstalacaoProvisaoFerias() As Short
        Dim Valor As VBLibrary.DAORecordset
        Dim Lexico As String

        Lexico = "SELECT * FROM InstalacaoProvisao"
        zzzLeituraInstalacaoProvisaoFerias = 0

        ' Comparing Not of the result with 0 holds when supCreateRecordset returns True, so the
        ' body runs only after the recordset was created.
        If (Not SULibrary.modSUSQL.supCreateRecordset(Lexico, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForSomenteLeitura, SULibrary.modSUSQL.glbPlataforma, Valor)) = 0 Then

            If Not Valor.EOF Then
                zzzLeituraInstalacaoProvisaoFerias = Valor("IdNaoConsMesFerias").Value
            End If

            Valor.Close()
        End If

    End Function

    ''' <summary>
    ''' After confirmation, sets the shared glbRelatorioCancelado flag in the print module. No
    ''' printing is stopped directly here.
    ''' </summary>
    Public Sub cmdCancela_Click()

        Try
            If SULibrary.modSULIB.supFMsgBox("Confirma o cancelamento?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton1 + MsgBoxStyle.ApplicationModal, 0) = MsgBoxResult.Yes Then
                SULibrary.modSUPRINT.glbRelatorioCancelado = True
            End If
        Catch vErro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Routes button-bar events by name; only "Seleciona" is handled and any other name does
    ''' nothing.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select
        Catch vErro As Exception
            ' Errors are shown to the user as a translated critical message.
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the employee selection form with preset options, then copies the chosen start date
    ''' into mskDtDe.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try

            ' Dismissed employees are offered in the selection screen but are not included by
            ' default, and the from/to date fields are hidden.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            ' dadosSelecaoFuncionario is passed to the form, and the dtDe read on the next line is
            ' taken from it after the form is shown.
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            ' The date is shown as a two-digit month and a four-digit year.
            mskDtDe.Text = VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy")

        Catch vErro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

End Class
