' Builds the personnel-movement report by reading query results and printing lines with page
' breaks and subtotals. SQL helpers either write the failing statement and error to the shared log
' file and cancel the report, or print a single observation. Two break routines run per record and
' share class fields: one for job-position changes, which print a count and may request a page
' jump, and one for level changes, which roll totals up a stack of levels. A lookup turns a motive
' code into text taken from the admission or dismissal list box.
Imports SULibrary

Partial Public Class clrMovimentacaoPessoal
    Inherits SULibrary.SUControlador


    Dim x As Short
    Dim locTabelaWork As Object, locPrimeiraVez As Short
    Dim snpWork, snpRelato, snpControleQuebra, snpWk As VBLibrary.DAORecordset
    Dim snpSalarioBase As VBLibrary.DAORecordset
    Dim snpTotMovimentos As VBLibrary.DAORecordset
    Dim snpTabTempFuncionarios As VBLibrary.DAORecordset
    Dim LocMovimento() As typQualquer
    Dim locLocal As Short
    Dim LocDataInicio, LocDataFim As Object
    Dim locNivelCabecalho, LocTamanhoMascara As Short
    Dim locImprimeCabecalho, locIndNivel As Short
    ''' <summary>
    ''' Stack of running totals, one slot per hierarchy level; locIndNivel is the index of the
    ''' deepest open slot.
    ''' </summary>
    Dim locTabNiveis() As GlbTotais
    Dim locImprimiuTotal, locTotalMovto As Short
    Dim locImprimeTotal As Short
    Dim locTMPCriado As Short
    Dim LocMatriculaAnt As Integer
    Dim locContratoAnt As Short
    ''' <summary>
    ''' Position of the previous record and the count for that position, compared and reset by
    ''' Analisar_Quebra_De_Cargo.
    ''' </summary>
    Dim locCdCargoAnterior As Short
    Dim locVlrTotalCargo, locVlIntegral As Double
    Dim locSaltarDePagina, locQuebrouCargo As Short
    Dim LocFuncionarios() As typQualquer
    Dim locMovimentos() As typQualquer
    Dim locIndTipo As Short
    Dim LocVerbas(), LocVerbas1() As typQualquer
    Dim locTodos As Short
    Dim locqtMotivoAfast(), locqtMotivoAfastTT() As Integer
    Dim locTotalFaltas, locTotalAfastDia As Double
    Dim locCID() As typQualquer

#Region "form Designer"
    Public WithEvents chkAdmissao As SUControls.ISUCheckBox
    Public WithEvents lstMotivoAdmissao As SUControls.ISUListBox
    Public WithEvents lstMotivoDemissao As SUControls.ISUListBox
#End Region

    ''' <summary>
    ''' supCreateRecordset returns -1 on success, so any other result logs the SQL and error text
    ''' and sets glbRelatorioCancelado. Callers must check that flag, since the sub returns normally
    ''' either way.
    ''' </summary>
    Private Sub subSqlExecute(ByVal parSQL As String)

        If Not supCreateRecordset(parSQL, 128, glbDatabase,
                          glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) = -1 Then
            VBLibrary.VB6FileMethods.FilePrintLine6(modComum.locFile, parSQL)
            VBLibrary.VB6FileMethods.FilePrintLine6(modComum.locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

    End Sub

    Private Sub subImpObsHistCedencia(ByVal parcdMatricula As Integer, ByVal parsqContrato As Short, ByVal pardtInicio As Date, ByVal parTamanhoMargem As Short)

        Dim snpTempCedencia As VBLibrary.DAORecordset
        Dim locCMD As String
        ' The date goes between # delimiters in month/day/year order, which is the DAO/Access date
        ' literal form, whatever the machine's locale.
        locCMD = "SELECT TOP 1 dsObservacao FROM HISTORICOCEDENCIA " &
                 " Where cdMatricula = " & parcdMatricula &
                 "   AND sqContrato = " & parsqContrato &
                 "   AND dtInicio = #" & VBLibrary.VB6Methods.Format6(pardtInicio, "mm/dd/yyyy", 0, 0) & "#"
        ' Only the first matching row is read. If there is no row, or the query fails, nothing is
        ' printed.
        If (supCreateRecordset(locCMD, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpTempCedencia) = -1) Then
            If Not snpTempCedencia.EOF Then
                ' The observation is word-wrapped at 120 columns and indented by the caller's
                ' margin.
                Call supWordWrapString("Observação...:" & snpTempCedencia("dsObservacao").Value, 120, parTamanhoMargem, True)
            End If
            snpTempCedencia.Close()
            snpTempCedencia = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Runs for each record before it is printed. When the position changes, this closes the
    ''' previous position's block and clears its count.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)

        Dim locLinha As String

        If locCdCargoAnterior <> CargoLido Then
            ' Skips the total when the previous position had no records, for example on the first
            ' record.
            If locVlrTotalCargo > 0 Then
                locQuebrouCargo = -1
                Call supImprimeLinha(locLinha, "")
                locImprimeTotal = 0
                locLinha = "                   Total do Cargo "
                Call supImprimeLinha(locLinha, "<CR>")
                ' Pads 61 spaces, then right-aligns the count in four characters with "@@@@". For
                ' example, 7 prints as "   7".
                locLinha = VBLibrary.VB6Methods.String6(61, " ") & "Quantidade ==> " & VBLibrary.VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0)
                Call supImprimeLinha(locLinha, "")
            End If
            ' The page jump is only flagged here, and only if the break level is at or above the
            ' configured jump level or jumps by position are enabled. glbSaltouPagina prevents a
            ' second jump right after one has already happened.
            If ((snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) Or (dadosSelecaoFuncionario.inCargoSaltaPagina)) And (Not glbSaltouPagina) Then
                locSaltarDePagina = True
            End If
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If
    End Sub

    ''' <summary>
    ''' Three cases. A deeper level opens a new slot. The same level with a different lotação adds
    ''' the slot into its parent, prints it and clears it. A shallower level unwinds every slot from
    ''' the current one down to the level read.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)

        Dim Ind As Short

        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel = locIndNivel + 1
            Call Inicializar_Array_De_Niveis(locIndNivel, 0)
        ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
                locTabNiveis(locIndNivel - 1).ValAnt = locTabNiveis(locIndNivel - 1).ValAnt + locTabNiveis(locIndNivel).ValAnt
                locTabNiveis(locIndNivel - 1).valor1 = locTabNiveis(locIndNivel - 1).valor1 + locTabNiveis(locIndNivel).valor1
                locTabNiveis(locIndNivel - 1).valor2 = locTabNiveis(locIndNivel - 1).valor2 + locTabNiveis(locIndNivel).valor2
                locTabNiveis(locIndNivel - 1).valor3 = locTabNiveis(locIndNivel - 1).valor3 + locTabNiveis(locIndNivel).valor3
                locTabNiveis(locIndNivel - 1).valor4 = locTabNiveis(locIndNivel - 1).valor4 + locTabNiveis(locIndNivel).valor4
                For locIndTipo = 1 To 18
                    locTabNiveis(locIndNivel - 1).Valor(locIndTipo) = locTabNiveis(locIndNivel - 1).Valor(locIndTipo) + locTabNiveis(locIndNivel).Valor(locIndTipo)
                Next
                Call Imprimir_Totais_Por_Nivel(locIndNivel)
                Call Inicializar_Array_De_Niveis(locIndNivel, 0)
            End If
        Else
            ' For example, with locIndNivel = 3 and NivelLido = 1, slots 3, 2 and 1 are each added
            ' into the slot below and printed. Slots 3 and 2 are reset with -1 and slot 1 with 0.
            ' The loop exits with Ind = 0, so locIndNivel becomes 1.
            For Ind = locIndNivel To NivelLido Step -1
                ' Slot 0 has no parent, so it is printed but adds its totals nowhere.
                If Ind > 0 Then
                    locTabNiveis(Ind - 1).ValAtu = locTabNiveis(Ind - 1).ValAtu + locTabNiveis(Ind).ValAtu
                    locTabNiveis(Ind - 1).reglidos = locTabNiveis(Ind - 1).reglidos + locTabNiveis(Ind).reglidos
                    locTabNiveis(Ind - 1).ValAnt = locTabNiveis(Ind - 1).ValAnt + locTabNiveis(Ind).ValAnt
                    locTabNiveis(Ind - 1).valor1 = locTabNiveis(Ind - 1).valor1 + locTabNiveis(Ind).valor1
                    locTabNiveis(Ind - 1).valor2 = locTabNiveis(Ind - 1).valor2 + locTabNiveis(Ind).valor2
                    locTabNiveis(Ind - 1).valor3 = locTabNiveis(Ind - 1).valor3 + locTabNiveis(Ind).valor3
                    locTabNiveis(Ind - 1).valor4 = locTabNiveis(Ind - 1).valor4 + locTabNiveis(Ind).valor4
                    For locIndTipo = 1 To 18
                        locTabNiveis(Ind - 1).Valor(locIndTipo) = locTabNiveis(Ind - 1).Valor(locIndTipo) + locTabNiveis(Ind).Valor(locIndTipo)
                    Next
                End If
                Call Imprimir_Totais_Por_Nivel(Ind)
                If Ind > NivelLido Then
                    Call Inicializar_Array_De_Niveis(Ind, -1)
                Else
                    Call Inicializar_Array_De_Niveis(Ind, 0)
                End If
            Next
            ' After the For loop, Ind is one below NivelLido, so this puts the index back on the
            ' level just read, or at 0.
            locIndNivel = If(Ind >= 0, Ind + 1, 0)
        End If
    End Sub

    ''' <summary>
    ''' Each list entry holds the two-digit code in characters 1 to 2 and the description from
    ''' character 6, up to 30 characters. Returns "" when no entry matches. CShort raises an error
    ''' if an entry's first two characters are not numeric.
    ''' </summary>
    Private Function BuscaMotivo(ByVal Motivo As Short) As Object

        BuscaMotivo = ""

        If chkAdmissao.Value = 1 Then
            ' Uses the class field x as the loop counter, so any other routine that uses x loses
            ' its value here.
            For x = 0 To lstMotivoAdmissao.ListCount - 1
                If Motivo = CShort(Mid(lstMotivoAdmissao.List(x), 1, 2)) Then
                    BuscaMotivo = Mid(lstMotivoAdmissao.List(x), 6, 30)
                    Exit For
                End If
            Next x
        Else
            For x = 0 To lstMotivoDemissao.ListCount - 1
                If Motivo = CShort(Mid(lstMotivoDemissao.List(x), 1, 2)) Then
                    BuscaMotivo = Mid(lstMotivoDemissao.List(x), 6, 30)
                    Exit For
                End If
            Next x
        End If

    End Function

End Class
