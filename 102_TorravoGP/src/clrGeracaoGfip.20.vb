' Prepares the GFIP generation screen when it loads. It fills the three collection-mode combo
' boxes with fixed options and resolves the payroll item codes through funVerbaPersonalizada. It
' then sets up per-session state: temporary table names, the reference date, the SEFIPMovimento
' container and the grouping company's database name. Everything runs inside one Try block, so the
' first failure skips the remaining setup and is reported through supSMsgBox.
Imports VBLibrary
Imports SULibrary

Partial Public Class clrGeracaoGfip
    Inherits SULibrary.SUControlador

    Public Sub Form_Load()

        Try

            LocMantemFormAberto = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The form is passed through Object so DirectCast can turn it into the VB6Form type
            ' that ajustaPropriedadesPadrao expects.
            Call ajustaPropriedadesPadrao(DirectCast(CObj(Form), VB6Form))

            CboInRecolhimentoFgts.Clear()
            CboInRecolhimentoFgts.AddItem("GRF no Prazo", -1)
            CboInRecolhimentoFgts.AddItem("GRF em Atraso", -1)
            CboInRecolhimentoFgts.AddItem("GRF em Atraso - Ação Judicial", -1)
            CboInRecolhimentoFgts.AddItem("Individualização", -1)
            CboInRecolhimentoFgts.AddItem("Individualização - Ação Judicial", -1)

            CboinRecolhimentoPrevSocial.AddItem("No Prazo", -1)
            CboinRecolhimentoPrevSocial.AddItem("Em Atraso", -1)
            CboinRecolhimentoPrevSocial.AddItem("Não gera GPS", -1)

            cboInParcelamento.AddItem("1-Com Individualização", -1)
            cboInParcelamento.AddItem("2-Apenas Recolhimento", -1)
            cboInParcelamento.AddItem("3-Apenas Individualização", -1)

            ' Each code comes from a parameter number. Val turns the returned text into a number
            ' and yields 0 when the text is empty or not numeric, so an unconfigured parameter
            ' leaves its code at 0.
            LocCdVerba13SlrINSS_111 = Val(funVerbaPersonalizada("P", 111, "V"))
            LocCdVerbaBaseFolhaINSS_123 = Val(funVerbaPersonalizada("P", 123, "V"))
            LocCdVerbaBaseFolhaINSS_367 = Val(funVerbaPersonalizada("P", 367, "V"))
            LocCdVerbaBase13SlrINSS_124 = Val(funVerbaPersonalizada("P", 124, "V"))
            LocCdVerba13SlrINSS_408 = Val(funVerbaPersonalizada("P", 408, "V"))
            LocCdVerbaBase13SlrINSS_407 = Val(funVerbaPersonalizada("P", 407, "V"))
            LocCdVerbaINSSOutraMatricula_302 = Val(funVerbaPersonalizada("P", 302, "V"))
            LocCdVerbaEmpresaINSS13_354 = Val(funVerbaPersonalizada("P", 354, "V"))
            LocCdVerbaEmpresaINSSsat13_355 = Val(funVerbaPersonalizada("P", 355, "V"))
            LocCdVerbaTerceirosComConvenios13_356 = Val(funVerbaPersonalizada("P", 356, "V"))
            LocCdVerbaTerceirosSemConvenios13_357 = Val(funVerbaPersonalizada("P", 357, "V"))
            LocCdVerbaSalMaternidade13_400 = Val(funVerbaPersonalizada("P", 400, "V"))

            LocCdVerbaINSSCI_286 = Val(funVerbaPersonalizada("P", 286, "V"))
            LocCdVerbaBaseFgts13Slr_181 = Val(funVerbaPersonalizada("P", 181, "V"))
            LocCdVerbaBaseFgts13SlrInd_236 = Val(funVerbaPersonalizada("P", 236, "V"))
            LocCdVerbaFolhaINSS_110 = Val(funVerbaPersonalizada("P", 110, "V"))
            LocCdVerbaFolhaINSS_370 = Val(funVerbaPersonalizada("P", 370, "V"))
            LocCdVerbaINSSFerias1oMes_160 = Val(funVerbaPersonalizada("P", 160, "V"))
            ' This code is fixed rather than looked up from a parameter, as are the values 1400
            ' and 1209 below.
            LocCdVerbaINSSFerias2oMes_309 = 1309
            LocCdVerbaBaseFGTSFolha_180 = Val(funVerbaPersonalizada("P", 180, "V"))
            LocCdVerbaBaseFeriasINSS_159 = Val(funVerbaPersonalizada("P", 159, "V"))
            LocCdVerbaSalarioFamilia_4 = Val(funVerbaPersonalizada("P", 4, "V"))
            ' This depends on the line above, because the destination is resolved from the
            ' salary-family code that has just been loaded.
            LocCdVerbaSalarioFamilia_4_Destino = Val(funVerbaDestino(LocCdVerbaSalarioFamilia_4))

            glbItemSelect = BuscaDescricao("VerbasDiferencaEncargos", 1004, "cdVerba", "cdVerbaDestino", "")
            ' Appending an empty string turns a Null result into text. CShort therefore runs only
            ' when a destination is configured for item 1004; otherwise the field keeps its
            ' previous value.
            If Trim(glbItemSelect & "") <> "" Then
                LocCdVerbaSalarioFamilia_4_DestinoCompl = CShort(BuscaDescricao("VerbasDiferencaEncargos", 1004, "cdVerba", "cdVerbaDestino", ""))
            End If

            LocCdVerbaParcela13Slr_172 = Val(funVerbaPersonalizada("P", 172, "V"))
            LocCdVerbaParcelaMedia13Slr_173 = Val(funVerbaPersonalizada("P", 173, "V"))
            LocCdVerbaParcela13SlrAnual_138 = Val(funVerbaPersonalizada("P", 138, "V"))
            LocCdVerbaParcelaMedia13SlrAnual_139 = Val(funVerbaPersonalizada("P", 139, "V"))
            LocCdVerbaParcela13SlrFinal_142 = Val(funVerbaPersonalizada("P", 142, "V"))
            LocCdVerbaParcelaMedia13SlrFinal_143 = Val(funVerbaPersonalizada("P", 143, "V"))

            LocCdVerbaSalMat13_1400 = 1400
            LocCdVerbaBINSS13Anterior_194 = Val(funVerbaPersonalizada("P", 194, "V"))

            LocCdVerbaTetoINSS_1209 = 1209

            LocCdVerbaBaseINSSEmpresa_275 = Val(funVerbaPersonalizada("P", 275, "V"))
            LocCdVerbaINSSEmpresa_075 = Val(funVerbaPersonalizada("P", 75, "V"))
            LocCdVerbaINSSEmpresa_354 = Val(funVerbaPersonalizada("P", 354, "V"))
            LocCdVerbaBaseNegativaCPP_SalMaternidade13_3288 = Val(funVerbaPersonalizada("P", 486, "V"))


            ' The names come from the seconds since midnight, formatted to six digits. For
            ' example, a Timer of 3723.4 gives TMP003723, and the tomador table gets TMP003724.
            ' The +1 keeps the two names distinct even when both calls read the same Timer value.
            LocNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            LocNomeTabelaTomador = "TMP" & VB6Methods.Format6(VB6Methods.Timer6() + 1, "000000", 0, 0)

            ' Employee selection uses the global reference date as its upper limit.
            dadosSelecaoFuncionario.dtAte = glbDtRef
            Call subCarregaLayout()
            sbbButtonBar.Buttons("Seleciona").Visible = False

            glfSEFIPMovimento = New clsContainerDB
            ' The container is opened on the SEFIPMovimento table through the company's ODBC
            ' database and platform.
            glfSEFIPMovimento.InicializarDB("SEFIPMovimento", glbDatabaseEmpresaODBC, glbPlataforma)
            glfSEFIPMovimento.Data.FieldByName("PKID").MemoryField = True
            ' The logical bank name is derived from the connect string of the same company
            ' database used by the container above.
            glfnmBancoEmpresaAgrupadora = funNmLogicoBanco(glbDatabaseEmpresaODBC.Connect)

            funCarregaEmpresasAgrupadas()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            ' Style 16 shows the translated error with the critical icon.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub
End Class
