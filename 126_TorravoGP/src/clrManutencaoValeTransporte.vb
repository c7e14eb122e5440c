' Builds a printed report of per-employee quantities and values, and looks up the name, masked
' code and level of a work location. Per-row counters and their running totals live in class
' fields. The position break is tracked through glfCdCargoAnterior and glfVlrTotalCargo. The level
' break walks the glfTabNiveis table through glfIndNivel, adding each closed level's sums into its
' parent before printing and resetting it. Both break routines read the current row of
' snpControleQuebra, so they must run while that recordset sits on the row being processed.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6

Imports SULibrary
Imports SUControls
Imports SUControls.Enums

Partial Public Class clrManutencaoValeTransporte
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Level number of the location last found by AcessaLotacao, or 0 when no row matched.
    ''' </summary>
    Dim glfNivel As Short
    Dim glfRetorno As Short
    Dim glfValorUnitario As Double
    Dim glfAviso As Object
    Dim glfLen As Short
    Dim glfVlTarifa As Double
    Dim glfQtValesResEmp As Double
    Dim glfQtValesEmpRes As Double
    Dim glfNrCartao As Double
    Dim glfInMensal As Short
    Dim glfTamanhoMascara As Short
    Dim glfNivelCabecalho As Short
    ''' <summary>
    ''' Index of the active entry in glfTabNiveis, moved up or down by Analisar_Quebra_De_Nivel.
    ''' </summary>
    Dim glfIndNivel As Short
    ''' <summary>
    ''' Position code of the previous row; a change in it triggers the position subtotal.
    ''' </summary>
    Dim glfCdCargoAnterior As Short
    ''' <summary>
    ''' Quantity added up for the current position; its subtotal is printed only when it is above
    ''' zero.
    ''' </summary>
    Dim glfVlrTotalCargo As Double
    Dim glfCdMatricula As Integer
    Dim glfVlFuncionario As Double

    Private glfLidos As Short
    Private glfQtPorDia As Short
    Private glfQtEmDiasCalc As Short
    Private glfQtEmDiasInfo As Short
    Private glfQtMensalCalc As Short
    Private glfQtMensalInfo As Short
    Private glfQtExtraCalc As Short
    Private glfQtExtraInfo As Short
    Private glfQtDevolvida As Short
    Private glfQtTotal As Double
    Private glfVlGasto As Double
    ''' <summary>
    ''' Running totals that mirror the per-row counters above; most are Double, so they are not held
    ''' to the 16-bit range of Short.
    ''' </summary>
    Private glfTLidos As Short
    Private glfTqtPorDia As Short
    Private glfTqtEmDiasCalc As Double
    Private glfTqtEmDiasInfo As Double
    Private glfTqtMensalCalc As Double
    Private glfTqtMensalInfo As Double
    Private glfTqtExtraCalc As Double
    Private glfTqtExtraInfo As Double
    Private glfTqtDevolvida As Double
    Private glfTqtTotal As Double
    Private glfTVlGasto As Double

    Dim snpWk As DAORecordset
    Dim snpRelatorio As DAORecordset
    Dim snpMovtoTransp As DAORecordset

    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    Public WithEvents lblCdLotacao As ISULabel

    Private Declare Function GetSystemMetrics Lib "user32" (ByVal nIndex As Short) As Integer

    ''' <summary>
    ''' Returns the location code for PLocal within glfCdOrganograma, or an empty string when the
    ''' query cannot be created or no row matches.
    ''' </summary>
    Private Function AcessaLotacao(ByVal PLocal As Object) As String
        '*------------------------------------------------------------------*
        '//// BUSCA NOME DA LOTACAO
        '*------------------------------------------------------------------*

        Dim snLotacao As DAORecordset

        ' PLocal is concatenated into the SQL unquoted, so it must already be a value the WHERE
        ' clause accepts as written.
        If Not supCreateRecordset("SELECT * " & vbNewLine & "            FROM Lotacao " & vbNewLine & "            WHERE cdOrganograma = " & glfCdOrganograma & " " & vbNewLine & "                AND cdLocal = " & PLocal, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, SULibrary.modSUSQL.glbPlataforma, snLotacao) Then

            ' On a failed query, glfNaLotacao, the label and glfNivel keep whatever values they
            ' held before.
            Return ""
        Else

            Try

                If Not snLotacao.EOF Then

                    glfNaLotacao = CStr(snLotacao("NmLotacao").Value)
                    lblCdLotacao.Caption = supEditaMascara(CStr(snLotacao("cdLotacao").Value), glfMascara)
                    glfNivel = CShort(snLotacao("NrNivel").Value)

                    Return CStr(snLotacao("CdLotacao").Value)
                Else

                    ' With no match, all three outputs are cleared so values from an earlier
                    ' lookup do not carry over.
                    glfNaLotacao = ""
                    lblCdLotacao.Caption = ""
                    glfNivel = 0
                    Return ""
                End If
            Finally

                ' Runs after either Return, so the recordset is closed on both the found and
                ' not-found paths.
                snLotacao.Close()
            End Try

        End If

    End Function
    ''' <summary>
    ''' Does nothing while the position stays the same; on a change it prints the previous
    ''' position's subtotal if any, may request a page break, then starts counting for CargoLido.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)

        If glfCdCargoAnterior <> CargoLido Then

            If glfVlrTotalCargo > 0.0# Then

                ' Sets the flag to the Short form of True, derived from the negation of FALSO.
                glfQuebrouCargo = CShort(Not CBool(GP.modGlobal.FALSO))

                glfLinhaDetalhe = ""
                supImprimeLinha(glfLinhaDetalhe, "")

                glfImprimeTotal = GP.modGlobal.FALSO

                glfLinhaDetalhe = "                   Total do Cargo "
                supImprimeLinha(glfLinhaDetalhe, "<CR>")

                glfLinhaDetalhe = String6(61, " ") & "Quantidade ==> " & Format6(glfVlrTotalCargo, "@@@@", 0, 0)
                supImprimeLinha(glfLinhaDetalhe, "")

            End If

            ' A page break is requested when the current row's level is at or above the configured
            ' break level (a lower or equal number), or when a break on every position is enabled,
            ' but not if a page was just skipped.
            If CBool((snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina _
                  Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina) Then

                glfSaltarDePagina = CShort(Not CBool(GP.modGlobal.FALSO))

            End If

            ' Reset happens even when nothing was printed, so the next row compares against the
            ' new position with a zero total.
            glfCdCargoAnterior = CargoLido
            glfVlrTotalCargo = 0.0#


        End If
    End Sub
    ''' <summary>
    ''' Keeps glfTabNiveis as a stack of open levels: a deeper level pushes an entry, and a
    ''' shallower one closes every entry down to it, rolling its sums into the parent.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)

        Dim i As Short

        ' A deeper level only opens a new entry; nothing is printed.
        If glfTabNiveis(glfIndNivel).Nivel < NivelLido Then

            glfIndNivel = glfIndNivel + 1S

            Inicializar_Array_De_Niveis(glfIndNivel, GP.modGlobal.FALSO)

            Exit Sub

        End If

        ' At the same level, a break occurs only when the location code differs; the same location
        ' at the same level leaves the table unchanged.
        If glfTabNiveis(glfIndNivel).Nivel = NivelLido Then

            ' The closed entry's amounts and record count are added into the entry below it, then
            ' printed and reset with 0 for the new location.
            If glfTabNiveis(glfIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then

                glfTabNiveis(glfIndNivel - 1).ValAnt = glfTabNiveis(glfIndNivel - 1).ValAnt + glfTabNiveis(glfIndNivel).ValAnt
                glfTabNiveis(glfIndNivel - 1).ValAtu = glfTabNiveis(glfIndNivel - 1).ValAtu + glfTabNiveis(glfIndNivel).ValAtu

                glfTabNiveis(glfIndNivel - 1).valor1 = glfTabNiveis(glfIndNivel - 1).valor1 + glfTabNiveis(glfIndNivel).valor1
                glfTabNiveis(glfIndNivel - 1).valor2 = glfTabNiveis(glfIndNivel - 1).valor2 + glfTabNiveis(glfIndNivel).valor2
                glfTabNiveis(glfIndNivel - 1).valor3 = glfTabNiveis(glfIndNivel - 1).valor3 + glfTabNiveis(glfIndNivel).valor3
                glfTabNiveis(glfIndNivel - 1).valor4 = glfTabNiveis(glfIndNivel - 1).valor4 + glfTabNiveis(glfIndNivel).valor4

                glfTabNiveis(glfIndNivel - 1).Valor(5) = glfTabNiveis(glfIndNivel - 1).Valor(5) + glfTabNiveis(glfIndNivel).Valor(5)
                glfTabNiveis(glfIndNivel - 1).Valor(6) = glfTabNiveis(glfIndNivel - 1).Valor(6) + glfTabNiveis(glfIndNivel).Valor(6)
                glfTabNiveis(glfIndNivel - 1).Valor(7) = glfTabNiveis(glfIndNivel - 1).Valor(7) + glfTabNiveis(glfIndNivel).Valor(7)

                glfTabNiveis(glfIndNivel - 1).reglidos = glfTabNiveis(glfIndNivel - 1).reglidos + glfTabNiveis(glfIndNivel).reglidos

                Imprimir_Totais_Por_Nivel(glfIndNivel)
                Inicializar_Array_De_Niveis(glfIndNivel, 0)

                Exit Sub

            End If

        Else

            ' Closes levels from the innermost outward. For example, with glfIndNivel 3 and
            ' NivelLido 1, entries 3, 2 and 1 are added into their parents, printed and reset.
            For i = glfIndNivel To NivelLido Step -1

                If i > 0 Then

                    glfTabNiveis(i - 1).ValAnt = glfTabNiveis(i - 1).ValAnt + glfTabNiveis(i).ValAnt
                    glfTabNiveis(i - 1).ValAtu = glfTabNiveis(i - 1).ValAtu + glfTabNiveis(i).ValAtu

                    glfTabNiveis(i - 1).valor1 = glfTabNiveis(i - 1).valor1 + glfTabNiveis(i).valor1
                    glfTabNiveis(i - 1).valor2 = glfTabNiveis(i - 1).valor2 + glfTabNiveis(i).valor2
                    glfTabNiveis(i - 1).valor3 = glfTabNiveis(i - 1).valor3 + glfTabNiveis(i).valor3
                    glfTabNiveis(i - 1).valor4 = glfTabNiveis(i - 1).valor4 + glfTabNiveis(i).valor4

                    glfTabNiveis(i - 1).Valor(5) = glfTabNiveis(i - 1).Valor(5) + glfTabNiveis(i).Valor(5)
                    glfTabNiveis(i - 1).Valor(6) = glfTabNiveis(i - 1).Valor(6) + glfTabNiveis(i).Valor(6)
                    glfTabNiveis(i - 1).Valor(7) = glfTabNiveis(i - 1).Valor(7) + glfTabNiveis(i).Valor(7)

                    glfTabNiveis(i - 1).reglidos = glfTabNiveis(i - 1).reglidos + glfTabNiveis(i).reglidos
                End If

                Imprimir_Totais_Por_Nivel(i)

                ' Entries deeper than the level read are reset with -1, and the entry at that
                ' level with 0.
                If i > NivelLido Then

                    Inicializar_Array_De_Niveis(i, -1)

                Else

                    Inicializar_Array_De_Niveis(i, 0)

                End If

            Next i

            ' After the loop, i is one below NivelLido, so the index lands back on NivelLido: in
            ' the example, i ends at 0 and becomes 1. When NivelLido is 0, i ends at -1 and is
            ' clamped to 0.
            If i < 0 Then

                i = 0S

            Else

                i = i + 1S

            End If

            glfIndNivel = i

        End If

    End Sub

    ''' <summary>
    ''' Imprime cabeçalho do relatório
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Cabecalho()

        Dim LinhaDeMontagem As String

        LinhaDeMontagem = String6(141, "_")
        supImprimeLinha(LinhaDeMontagem, "")

        LinhaDeMontagem = "                                                              _______ _________ _________ _________ ____ ________ _________________________ "
        supImprimeLinha(LinhaDeMontagem, "<CR>")

        LinhaDeMontagem = "MATRICULA  NOME SERVIDOR                 Nr. Cartão  |       |                         QUANTIDADES                              VALORES     |"
        supImprimeLinha(LinhaDeMontagem, "")

        LinhaDeMontagem = "                                                                      ____ ____ ____ ____ ____ ____                                          "
        supImprimeLinha(LinhaDeMontagem, "<CR>")

        ' Both dates are formatted to day/month/year and converted back, so any time of day is
        ' dropped. The DT Desc column is shown only when the range spans more than one day.
        If CDate6(Format6(glfDtDescIni, _
                          "dd/mm/yyyy", 0, 0)) = CDate6(Format6(glfDtDescFim, _
                                                                "dd/mm/yyyy", 0, 0)) Then
            'Imprime o cabeçalho sem a coluna DT. Desc
            LinhaDeMontagem = "           Lotação         Empresa        Linha      |Sentido|POR DIA| EM DIAS |  MENSAL |  EXTRA  |DESC|DEVOL|  TOTAL |   GASTO    |TARIFA |"
            supImprimeLinha(LinhaDeMontagem, "")

        Else
            'Imprime o cabeçalho com a coluna DT. Desc
            LinhaDeMontagem = "DT Desc    Lotação         Empresa        Linha      |Sentido|POR DIA| EM DIAS |  MENSAL |  EXTRA  |DESC|DEVOL|  TOTAL |   GASTO    |TARIFA |"
            supImprimeLinha(LinhaDeMontagem, "")

        End If

        LinhaDeMontagem = String6(141, "_")
        supImprimeLinha(LinhaDeMontagem, "<CR>")

        LinhaDeMontagem = "                                                     |       |       |Calc|Info|Calc|Info|Calc|Info|    |     |        |            |       |"

        supImprimeLinha(LinhaDeMontagem, "")

    End Sub

End Class
