' Prepares the payroll-slip generation form when it loads, all within one Form_Load routine. It
' marks a loading window with a global flag and clears the form. It fills four competence fields
' and their matching calculation type and sequence combos from the global reference date, and
' reads several bank credit installation settings. It also positions or hides many buttons,
' picture boxes and grids, then picks the starting tabs from the Bradesco and CEF flags. Any
' exception is handed to supTrataErro.
Imports SUControls
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary
Imports GP.Dominio
Imports GP.Comum

Partial Public Class frmGeraContracheque
    Inherits frmBase

    Private Sub Form_Load()
        Dim indiceTpCalculo As Short
        Try
            ' The flag stays True across all the setup below and is set back to False only as the
            ' last step of the Try block.
            glfCarregandoForm = True

            LimpaFormNovo(Me)
            ajustaPropriedadesPadrao(Me)

            With dadosSelecaoFuncionario
                .dtAte = glbDtRef
            End With

            ' All four competence masks get the same reference date in the "mmyyyy" pattern. A
            ' March reference, for example, becomes "03" followed by the four-digit year.
            mskDataCompetencia(0).Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mmyyyy", 0, 0)
            mskDataCompetencia(1).Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mmyyyy", 0, 0)
            mskDataCompetencia(2).Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mmyyyy", 0, 0)
            mskDataCompetencia(3).Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mmyyyy", 0, 0)

            LimpaForm()

            ' Each slot follows the same three steps: load the type combo, select the index held
            ' in indiceTpCalculo, then load the sequence combo from locTpCalculo and that slot's
            ' formatted competence. The masks therefore have to be filled before this point. The
            ' slots run in the order 0, 2, 1, 3.
            cboTpCalculoCarregarTabela(cboTpCalculo(0), locTpCalculo, indiceTpCalculo, False)
            cboTpCalculo(0).ListIndex = indiceTpCalculo
            cboSqCalculoCarregarTabela(cboSqCalculo(0), locTpCalculo, mskDataCompetencia(0).FormattedText)

            cboTpCalculoCarregarTabela(cboTpCalculo(2), locTpCalculo, indiceTpCalculo, False)
            cboTpCalculo(2).ListIndex = indiceTpCalculo
            cboSqCalculoCarregarTabela(cboSqCalculo(2), locTpCalculo, mskDataCompetencia(2).FormattedText)

            cboTpCalculoCarregarTabela(cboTpCalculo(1), locTpCalculo, indiceTpCalculo, False)
            cboTpCalculo(1).ListIndex = indiceTpCalculo
            cboSqCalculoCarregarTabela(cboSqCalculo(1), locTpCalculo, mskDataCompetencia(1).FormattedText)

            cboTpCalculoCarregarTabela(cboTpCalculo(3), locTpCalculo, indiceTpCalculo, False)
            cboTpCalculo(3).ListIndex = indiceTpCalculo
            cboSqCalculoCarregarTabela(cboSqCalculo(3), locTpCalculo, mskDataCompetencia(3).FormattedText)

            ' ReDim without Preserve resets the indicator array to a single empty element,
            ' dropping any earlier contents.
            ReDim LocIndicadores(0)

            ' These installation reads run before the Bradesco and CEF checks further down, which
            ' decide which extra readers run and which tabs are shown.
            LeInstalacaoCredito()
            LeInstalacaoCreditoCEF()
            LeInstalacaoCreditoSB()
            LeInstalacaoSB()

            ' The items are added in this order, so they map to list indexes 0, 1 and 2.
            With cbocdOperacaoLote
                .AddItem("Inclusão")
                .AddItem("Acerto")
                .AddItem("Substituição")
            End With

            PicBB.BorderStyle = 0
            picBradesco.BorderStyle = 0
            PicCEF.BorderStyle = 0
            PicSantanderBanespa.BorderStyle = 0

            zzzTrocaTab(picTabs, 0)

            ' Setting Top to -5000 moves these navigation buttons far above the visible area, so
            ' they cannot be seen or clicked while still existing on the form.
            cmdGuiaDepIr.Top = -5000
            cmdGuiaDepSF.Top = -5000
            cmdGuiaFGTS.Top = -5000
            cmdguiaFGTSr.Top = -5000
            cmdGuiaINSS.Top = -5000
            cmdGuiaIRRF.Top = -5000
            cmdGuiaSB.Top = -5000

            cmdVoltaSB.Top = -5000
            cmdVoltaDepIR.Top = -5000
            cmdVoltaDepSf.Top = -5000
            cmdVoltaFGTS.Top = -5000
            cmdVoltaFGTSr.Top = -5000
            cmdVoltaINSS.Top = -5000
            cmdVoltaIRRF.Top = -5000


            ComdvoltapicVerbaIRRFCEF.Top = -5000
            ComdvoltapicVerbaFGTSCEF.Top = -5000
            ComdVoltaPicVerbaInssCEF.Top = -5000
            ComdVoltapicVerbaDepIrCEF.Top = -5000
            CmdvoltapicVerbaDepSFCEF.Top = -5000
            ComdVoltapicVerbaSBCEF.Top = -5000
            CmdVOltapicVerbaFGTSRCEF.Top = -5000


            ComdproximopicVerbaIRRFCEF.Top = -5000
            ComdproximopicVerbaFGTSCEF.Top = -5000
            CmdProximoPicVerbaInssCEF.Top = -5000
            ComdProximopicVerbaDepIrCEF.Top = -5000
            CmdProximopicVerbaDepSFCEF.Top = -5000
            CmdProximopicVerbaSBCEF.Top = -5000
            CmdProximopicVerbaFGTSRCEF.Top = -5000

            ' Both instances (0 and 1) of each verba picture box lose their border here. The next
            ' blocks then put them all at the same Top and Left, so they overlap in one spot.
            PicVerbaInss(1).BorderStyle = 0
            picVerbaSB(1).BorderStyle = 0
            picVerbaFGTS(1).BorderStyle = 0
            picVerbaIRRF(1).BorderStyle = 0
            picVerbaFGTSR(1).BorderStyle = 0
            picVerbaDepSF(1).BorderStyle = 0
            picVerbaDepIr(1).BorderStyle = 0

            PicVerbaInss(0).BorderStyle = 0
            picVerbaSB(0).BorderStyle = 0
            picVerbaFGTS(0).BorderStyle = 0
            picVerbaIRRF(0).BorderStyle = 0
            picVerbaFGTSR(0).BorderStyle = 0
            picVerbaDepSF(0).BorderStyle = 0
            picVerbaDepIr(0).BorderStyle = 0

            PicVerbaInss(1).Top = 350
            ' Each box copies Top from PicVerbaInss of the same index, so changing the 350 above
            ' moves the whole group.
            picVerbaSB(1).Top = PicVerbaInss(1).Top
            picVerbaFGTS(1).Top = PicVerbaInss(1).Top
            picVerbaIRRF(1).Top = PicVerbaInss(1).Top
            picVerbaFGTSR(1).Top = PicVerbaInss(1).Top
            picVerbaDepSF(1).Top = PicVerbaInss(1).Top
            picVerbaDepIr(1).Top = PicVerbaInss(1).Top

            PicVerbaInss(0).Top = 350
            picVerbaSB(0).Top = PicVerbaInss(0).Top
            picVerbaFGTS(0).Top = PicVerbaInss(0).Top
            picVerbaIRRF(0).Top = PicVerbaInss(0).Top
            picVerbaFGTSR(0).Top = PicVerbaInss(0).Top
            picVerbaDepSF(0).Top = PicVerbaInss(0).Top
            picVerbaDepIr(0).Top = PicVerbaInss(0).Top

            PicVerbaInss(1).Left = 60
            ' Left is chained the same way. Changing 60 on PicVerbaInss shifts every box of that
            ' index.
            picVerbaSB(1).Left = PicVerbaInss(1).Left
            picVerbaFGTS(1).Left = PicVerbaInss(1).Left
            picVerbaIRRF(1).Left = PicVerbaInss(1).Left
            picVerbaFGTSR(1).Left = PicVerbaInss(1).Left
            picVerbaDepSF(1).Left = PicVerbaInss(1).Left
            picVerbaDepIr(1).Left = PicVerbaInss(1).Left

            PicVerbaInss(0).Left = 60
            picVerbaSB(0).Left = PicVerbaInss(0).Left
            picVerbaFGTS(0).Left = PicVerbaInss(0).Left
            picVerbaIRRF(0).Left = PicVerbaInss(0).Left
            picVerbaFGTSR(0).Left = PicVerbaInss(0).Left
            picVerbaDepSF(0).Left = PicVerbaInss(0).Left
            picVerbaDepIr(0).Left = PicVerbaInss(0).Left

            ' All fourteen grids, indexes 0 to 13, sit at offset 45,45 inside their containers.
            trgVerbas(0).Top = 45
            trgVerbas(0).Left = 45

            trgVerbas(1).Top = 45
            trgVerbas(1).Left = 45

            trgVerbas(2).Top = 45
            trgVerbas(2).Left = 45

            trgVerbas(3).Top = 45
            trgVerbas(3).Left = 45

            trgVerbas(4).Top = 45
            trgVerbas(4).Left = 45

            trgVerbas(5).Top = 45
            trgVerbas(5).Left = 45

            trgVerbas(6).Top = 45
            trgVerbas(6).Left = 45

            trgVerbas(7).Top = 45
            trgVerbas(7).Left = 45

            trgVerbas(8).Top = 45
            trgVerbas(8).Left = 45

            trgVerbas(9).Top = 45
            trgVerbas(9).Left = 45

            trgVerbas(10).Top = 45
            trgVerbas(10).Left = 45

            trgVerbas(11).Top = 45
            trgVerbas(11).Left = 45

            trgVerbas(12).Top = 45
            trgVerbas(12).Left = 45

            trgVerbas(13).Top = 45
            trgVerbas(13).Left = 45

            ' Column 1 of every one of the fourteen grids gets ColumnButton set to True.
            trgVerbas(0).ColumnButton(1) = True
            trgVerbas(1).ColumnButton(1) = True
            trgVerbas(2).ColumnButton(1) = True
            trgVerbas(3).ColumnButton(1) = True
            trgVerbas(4).ColumnButton(1) = True
            trgVerbas(5).ColumnButton(1) = True
            trgVerbas(6).ColumnButton(1) = True
            trgVerbas(7).ColumnButton(1) = True
            trgVerbas(8).ColumnButton(1) = True
            trgVerbas(9).ColumnButton(1) = True
            trgVerbas(10).ColumnButton(1) = True
            trgVerbas(11).ColumnButton(1) = True
            trgVerbas(12).ColumnButton(1) = True
            trgVerbas(13).ColumnButton(1) = True

            ' When LocinBradesco is set, the main tab strip switches from tab 0, chosen earlier,
            ' to tab 1 after the Bradesco installation is read.
            If LocinBradesco Then
                LeInstalacaoBradesco()
                zzzTrocaTab(picTabs, 1)
            End If
            ' When LocinCEF is set, the CEF installation is read and the CEF verba tabs start at
            ' tab 0.
            If LocinCEF Then
                LeInstalacaoCEF()
                TrocaTab(picTabsVerbasCEF, 0)
            End If

            ' locVerbas is assigned from locVerbasSB through CloneArray6 after all installation
            ' reads have run.
            locVerbas = VB6Support.CloneArray6(locVerbasSB, False)

            ' Both verba tab strips are set to tab 0 whatever the flags were. For CEF this repeats
            ' the call made inside the LocinCEF branch.
            TrocaTab(picTabsVerbasBradesco, 0)
            TrocaTab(picTabsVerbasCEF, 0)

            ' This call runs after every tab choice above, passing picTabs, the first credit date
            ' field and tab index 0.
            supVoltaCampoComSSTab(picTabs, mskDtCredito(0), 0)
            glfCarregandoForm = False

        Catch ex As Exception
            ' Any exception raised during setup skips the remaining steps, including clearing the
            ' loading flag, and goes to the shared handler with Err.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
