' Prints GRPM guides for the current break group and prepares or clears the form's state.
' Form_Load reads the first company row, installation data and employee-selection defaults derived
' from glbDtRef. EmiteGRPM can work out deductions first, then prints one guide set per requested
' copy and writes a fund summary to file number 2. It then zeroes the running totals so the next
' group starts from nothing. Form_Unload clears the organogram break flag that Form_Load sets.
Imports SULibrary
Imports VBLibrary
Imports SUControls

Partial Public Class clrEmissaoGRPM
    Inherits SUControlador


    Public WithEvents MskNrVias As ISUMask


    ''' <summary>
    ''' Passing False skips ApuraValorDeducao and prints with the deduction values already held.
    ''' </summary>
    Private Sub EmiteGRPM(Optional ByVal parApurarValorDeducao As Boolean = True)

        Dim locMsg As String


        If parApurarValorDeducao Then
            'Faz a apuração dos descontos
            Call ApuraValorDeducao()
        End If


        ' Val turns empty or non-numeric text into 0, so the loop runs no times and only the
        ' summary is written.
        For LocNrVias = 1 To Val(MskNrVias.Text)

            'Emite GRPM
            LocInEmpregado = 0

            ' A group with zero salary and zero contribution prints no guide but still gets the
            ' page break below.
            If Not (locvlSalario = 0 And locVlContribuicao = 0) Then

                ' The single option prints one guide. Otherwise the employer and employee copies
                ' are chosen independently.
                If chkUnica.Value <> 0 Then
                    Call ImprimeGRPM(Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara))
                Else
                    If chkEmiteEmpregador.Value <> 0 Then
                        Call ImprimeGRPM(Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara))
                    End If

                    If chkEmiteEmpregado.Value <> 0 Then
                        ' -1 is the VB True value. The flag is reset to 0 at the start of each
                        ' copy.
                        LocInEmpregado = -1

                        ' A form feed puts the employee copy on a new page after the employer
                        ' copy.
                        locMsg = Chr(12)
                        Call supImprimeLinha(locMsg, "")

                        Call ImprimeGRPM(Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara))
                    End If
                End If
            End If

            'Pulo de página
            locMsg = Chr(12)
            Call supImprimeLinha(locMsg, "")

        Next

        'Gera relatório
        locdetalhe = Space(132)
        VB6FileMethods.FilePrintLine6(2, locdetalhe)

        ' This must come before the resets below, which would otherwise print fund 0.
        locdetalhe = "Fundo " & " " & locCdFundoAnt
        VB6FileMethods.FilePrintLine6(2, locdetalhe)

        locdetalhe = Space(132)
        VB6FileMethods.FilePrintLine6(2, locdetalhe)


        locMatriculaAnt = 0
        locSeqAnt = 0
        locCdFundoAnt = 0
        locEmpregados = 0

        locEmpregados = 0
        locVlSoma = 0
        LocVlSoma2 = 0
        LocVlRecolher = 0
        locVlContribuicao = 0
        locvlSalario = 0

        ' ReDim without Preserve discards the deductions and leaves a one-element array.
        ReDim locvlDeducao(0)

        LocTTDeducao = 0
        LocVlEmpregado = 0
    End Sub

    Public Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(MyBase.Form)

            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            glbSQL = "Select TOP 1 * from Empresa"
            ' On failure the cursor is restored before leaving, so the hourglass does not stay on.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpEmpresa) Then
                VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            locFilial = snpEmpresa("cdFilial").Value

            Call BuscaDadosEmpresa(snpEmpresa("cdFilial").Value)

            Call LeituraInstalacao()

            ' This gives the last day of the reference month: for 01/03, adding a month gives
            ' 01/04 and subtracting a day gives 31/03.
            dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))
            dadosSelecaoFuncionario.dtDe = glbDtRef

            locDtCompetencia = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "dd/mm/yyyy", 0, 0)
            mskdtCompetencia.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mm/yyyy", 0, 0)

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inOpcaoQuebraCargo = 0
            Call BuscaInstalacao13()
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            dadosSelecaoFuncionario.inOrganogramaQuebra = -1

            'verifica se a folha da empresa trabalha com  INPC
            Call carregaTpCalculo()

            Call funVerificaPrevSuplementar(0)

        Catch ex As Exception

            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        Try
            ' This clears the -1 that Form_Load sets.
            dadosSelecaoFuncionario.inOrganogramaQuebra = 0
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
