' Handles level breaks in a hierarchical payroll statement. Each record read carries a level
' number, and this routine decides whether to open a deeper level, close the current one, or
' unwind several levels at once. Running totals live in parallel per-level arrays indexed by
' locIndNivel: counts and quantities, net values, per-verba lines and dated history entries, plus
' optional A, D and CT copies that are only touched when the matching check box is ticked. Closing
' a level adds its slot into the slot one index above, prints it with Imprimir_Totais_Por_Nivel
' and then clears it with Inicializar_Array_De_Niveis. That order matters: clearing before the
' roll-up would lose the child's values from the parent. When the read returns to level 0, the
' routine prints a separator and may hand off to subGeraTotalGeralBases.
Imports GP.Dominio
Imports GP.Dao
Imports GP.Extensoes
Imports System.Windows.Forms
Imports GARMETIX.eSocial.eSocialFila
Imports VBLibrary
Partial Public Class clrDemonstrativoFolha
    Inherits SULibrary.SUControlador

#Region "Atributo"
    ''' <summary>
    ''' Compares the level of the record just read (NivelLido) with the level held in the current
    ''' slot and changes locIndNivel and the total arrays to match. A deeper level pushes a new
    ''' slot. The same level with a different cdLotacao closes only the current slot. A shallower
    ''' level closes every slot from the current one down to NivelLido. The method returns nothing;
    ''' all of its effects land in class fields and printed output.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
#Region "Variável"
        ' locNiCalculo and locNiValor are reused as loop indexes with different roles in each
        ' branch. locNivelAuxiliar is only needed for the third nested loop over the history array
        ' in the unwinding branch.
        Dim locNivelAuxiliar As Short, locNiCalculo As Short, locNiValor As Short
#End Region

        ' The record is deeper than the open level. No totals are closed; a fresh slot is opened
        ' one index further in, where the record's values will accumulate.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel = locIndNivel + 1
            ' The new slot is cleared with 0 so it does not carry values left over from an earlier
            ' group that used the same index.
            Inicializar_Array_De_Niveis(locIndNivel, 0)
        Else
            ' At the same level, a break happens only when the lotação changes. Consecutive
            ' records with the same cdLotacao keep adding into the same slot and nothing is
            ' printed.
            If locTabNiveis(locIndNivel).Nivel = NivelLido Then
                ' snpControleQuebra holds the current record, so this compares the lotação stored
                ' in the open slot with the one just read.
                If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                    ' Closing a same-level group begins by adding its counters into the parent
                    ' slot (locIndNivel - 1). The parent then holds the sum of all its children
                    ' that have closed so far.
                    locTabNiveis(locIndNivel - 1).Valor(1) = locTabNiveis(locIndNivel - 1).Valor(1) + locTabNiveis(locIndNivel).Valor(1)
                    locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                    locTabNiveis(locIndNivel - 1).qtde1 = locTabNiveis(locIndNivel - 1).qtde1 + locTabNiveis(locIndNivel).qtde1
                    locTabNiveis(locIndNivel - 1).qtde2 = locTabNiveis(locIndNivel - 1).qtde2 + locTabNiveis(locIndNivel).qtde2
                    locTabNiveis(locIndNivel - 1).qtde3 = locTabNiveis(locIndNivel - 1).qtde3 + locTabNiveis(locIndNivel).qtde3
                    ' The net-value fields valor1 to valor4 and Valor(1) are summed into the
                    ' parent in the same way, so the parent total equals the sum of its closed
                    ' children.
                    locLiquidoNivel(locIndNivel - 1).valor1 = locLiquidoNivel(locIndNivel - 1).valor1 + locLiquidoNivel(locIndNivel).valor1
                    locLiquidoNivel(locIndNivel - 1).valor2 = locLiquidoNivel(locIndNivel - 1).valor2 + locLiquidoNivel(locIndNivel).valor2
                    locLiquidoNivel(locIndNivel - 1).valor3 = locLiquidoNivel(locIndNivel - 1).valor3 + locLiquidoNivel(locIndNivel).valor3
                    locLiquidoNivel(locIndNivel - 1).valor4 = locLiquidoNivel(locIndNivel - 1).valor4 + locLiquidoNivel(locIndNivel).valor4
                    locLiquidoNivel(locIndNivel - 1).Valor(1) = locLiquidoNivel(locIndNivel - 1).Valor(1) + locLiquidoNivel(locIndNivel).Valor(1)

                    ' Verba rows are matched by position: row n of the child is merged into row n
                    ' of the parent. The parent's identifying fields are overwritten by the
                    ' child's, and only the value fields are added.
                    For locNiCalculo = 1 To VB6ArrayMethods.UBound6(LocVerbasNivel, 1)
                        ' Rows with cdverba not greater than 0 are treated as empty and skipped,
                        ' so unused rows leave the parent untouched.
                        If LocVerbasNivel(locNiCalculo, locIndNivel).cdverba > 0 Then
                            LocVerbasNivel(locNiCalculo, locIndNivel - 1).cdverba = LocVerbasNivel(locNiCalculo, locIndNivel).cdverba
                            ' The description is cut to its first 22 characters as it is copied
                            ' up. For example, a 30-character dsVerba arrives in the parent as its
                            ' first 22 characters.
                            LocVerbasNivel(locNiCalculo, locIndNivel - 1).dsVerba = Left(LocVerbasNivel(locNiCalculo, locIndNivel).dsVerba, 22)
                            LocVerbasNivel(locNiCalculo, locIndNivel - 1).tpVerba = LocVerbasNivel(locNiCalculo, locIndNivel).tpVerba
                            LocVerbasNivel(locNiCalculo, locIndNivel - 1).tpCalculo = LocVerbasNivel(locNiCalculo, locIndNivel).tpCalculo
                            ' Amounts accumulate. A parent vlVerba of 100 and a child vlVerba of
                            ' 50 leave 150 in the parent.
                            LocVerbasNivel(locNiCalculo, locIndNivel - 1).vlVerba = LocVerbasNivel(locNiCalculo, locIndNivel - 1).vlVerba + LocVerbasNivel(locNiCalculo, locIndNivel).vlVerba
                            LocVerbasNivel(locNiCalculo, locIndNivel - 1).vlComplementoNr = LocVerbasNivel(locNiCalculo, locIndNivel - 1).vlComplementoNr + LocVerbasNivel(locNiCalculo, locIndNivel).vlComplementoNr
                            ' Both slots of vlRetificacao are added element by element, index 1
                            ' into index 1 and index 2 into index 2.
                            LocVerbasNivel(locNiCalculo, locIndNivel - 1).vlRetificacao(1) = LocVerbasNivel(locNiCalculo, locIndNivel - 1).vlRetificacao(1) + LocVerbasNivel(locNiCalculo, locIndNivel).vlRetificacao(1)
                            LocVerbasNivel(locNiCalculo, locIndNivel - 1).vlRetificacao(2) = LocVerbasNivel(locNiCalculo, locIndNivel - 1).vlRetificacao(2) + LocVerbasNivel(locNiCalculo, locIndNivel).vlRetificacao(2)
                        End If
                    Next locNiCalculo

                    ' The A arrays are rolled up only while chkSepararAfastados is ticked.
                    ' Otherwise they are neither read nor changed here.
                    If chkSepararAfastados.Value = 1 Then
                        locLiquidoNivelA(locIndNivel - 1).valor1 = locLiquidoNivelA(locIndNivel - 1).valor1 + locLiquidoNivelA(locIndNivel).valor1
                        locLiquidoNivelA(locIndNivel - 1).valor2 = locLiquidoNivelA(locIndNivel - 1).valor2 + locLiquidoNivelA(locIndNivel).valor2
                        locLiquidoNivelA(locIndNivel - 1).valor3 = locLiquidoNivelA(locIndNivel - 1).valor3 + locLiquidoNivelA(locIndNivel).valor3
                        locLiquidoNivelA(locIndNivel - 1).valor4 = locLiquidoNivelA(locIndNivel - 1).valor4 + locLiquidoNivelA(locIndNivel).valor4
                        locLiquidoNivelA(locIndNivel - 1).Valor(1) = locLiquidoNivelA(locIndNivel - 1).Valor(1) + locLiquidoNivelA(locIndNivel).Valor(1)

                        ' The loop bound is taken from LocVerbasNivel, not LocVerbasNivelA, so the
                        ' A array is walked over the same first dimension as the main verba array.
                        For locNiCalculo = 1 To VB6ArrayMethods.UBound6(LocVerbasNivel, 1)
                            If LocVerbasNivelA(locNiCalculo, locIndNivel).cdverba > 0 Then
                                LocVerbasNivelA(locNiCalculo, locIndNivel - 1).cdverba = LocVerbasNivelA(locNiCalculo, locIndNivel).cdverba
                                LocVerbasNivelA(locNiCalculo, locIndNivel - 1).dsVerba = Left(LocVerbasNivelA(locNiCalculo, locIndNivel).dsVerba, 22)
                                LocVerbasNivelA(locNiCalculo, locIndNivel - 1).tpVerba = LocVerbasNivelA(locNiCalculo, locIndNivel).tpVerba
                                LocVerbasNivelA(locNiCalculo, locIndNivel - 1).tpCalculo = LocVerbasNivelA(locNiCalculo, locIndNivel).tpCalculo
                                LocVerbasNivelA(locNiCalculo, locIndNivel - 1).vlVerba = LocVerbasNivelA(locNiCalculo, locIndNivel - 1).vlVerba + LocVerbasNivelA(locNiCalculo, locIndNivel).vlVerba
                                LocVerbasNivelA(locNiCalculo, locIndNivel - 1).vlComplementoNr = LocVerbasNivelA(locNiCalculo, locIndNivel - 1).vlComplementoNr + LocVerbasNivelA(locNiCalculo, locIndNivel).vlComplementoNr
                                LocVerbasNivelA(locNiCalculo, locIndNivel - 1).vlRetificacao(1) = LocVerbasNivelA(locNiCalculo, locIndNivel - 1).vlRetificacao(1) + LocVerbasNivelA(locNiCalculo, locIndNivel).vlRetificacao(1)
                                LocVerbasNivelA(locNiCalculo, locIndNivel - 1).vlRetificacao(2) = LocVerbasNivelA(locNiCalculo, locIndNivel - 1).vlRetificacao(2) + LocVerbasNivelA(locNiCalculo, locIndNivel).vlRetificacao(2)
                            End If
                        Next locNiCalculo
                    End If

                    ' The D arrays follow the same roll-up as the A arrays, guarded by
                    ' chkSepararDemitidos.
                    If chkSepararDemitidos.Value = 1 Then
                        locLiquidoNivelD(locIndNivel - 1).valor1 = locLiquidoNivelD(locIndNivel - 1).valor1 + locLiquidoNivelD(locIndNivel).valor1
                        locLiquidoNivelD(locIndNivel - 1).valor2 = locLiquidoNivelD(locIndNivel - 1).valor2 + locLiquidoNivelD(locIndNivel).valor2
                        locLiquidoNivelD(locIndNivel - 1).valor3 = locLiquidoNivelD(locIndNivel - 1).valor3 + locLiquidoNivelD(locIndNivel).valor3
                        locLiquidoNivelD(locIndNivel - 1).valor4 = locLiquidoNivelD(locIndNivel - 1).valor4 + locLiquidoNivelD(locIndNivel).valor4
                        locLiquidoNivelD(locIndNivel - 1).Valor(1) = locLiquidoNivelD(locIndNivel - 1).Valor(1) + locLiquidoNivelD(locIndNivel).Valor(1)

                        For locNiCalculo = 1 To VB6ArrayMethods.UBound6(LocVerbasNivel, 1)
                            If LocVerbasNivelD(locNiCalculo, locIndNivel).cdverba > 0 Then
                                LocVerbasNivelD(locNiCalculo, locIndNivel - 1).cdverba = LocVerbasNivelD(locNiCalculo, locIndNivel).cdverba
                                LocVerbasNivelD(locNiCalculo, locIndNivel - 1).dsVerba = Left(LocVerbasNivelD(locNiCalculo, locIndNivel).dsVerba, 22)
                                LocVerbasNivelD(locNiCalculo, locIndNivel - 1).tpVerba = LocVerbasNivelD(locNiCalculo, locIndNivel).tpVerba
                                LocVerbasNivelD(locNiCalculo, locIndNivel - 1).tpCalculo = LocVerbasNivelD(locNiCalculo, locIndNivel).tpCalculo
                                LocVerbasNivelD(locNiCalculo, locIndNivel - 1).vlVerba = LocVerbasNivelD(locNiCalculo, locIndNivel - 1).vlVerba + LocVerbasNivelD(locNiCalculo, locIndNivel).vlVerba
                                LocVerbasNivelD(locNiCalculo, locIndNivel - 1).vlComplementoNr = LocVerbasNivelD(locNiCalculo, locIndNivel - 1).vlComplementoNr + LocVerbasNivelD(locNiCalculo, locIndNivel).vlComplementoNr
                                LocVerbasNivelD(locNiCalculo, locIndNivel - 1).vlRetificacao(1) = LocVerbasNivelD(locNiCalculo, locIndNivel - 1).vlRetificacao(1) + LocVerbasNivelD(locNiCalculo, locIndNivel).vlRetificacao(1)
                                LocVerbasNivelD(locNiCalculo, locIndNivel - 1).vlRetificacao(2) = LocVerbasNivelD(locNiCalculo, locIndNivel - 1).vlRetificacao(2) + LocVerbasNivelD(locNiCalculo, locIndNivel).vlRetificacao(2)
                            End If
                        Next locNiCalculo
                    End If

                    ' The CT arrays follow the same roll-up, guarded by
                    ' chkConsiderarConselhoTutelar.
                    If chkConsiderarConselhoTutelar.Value = 1 Then
                        locLiquidoNivelCT(locIndNivel - 1).valor1 = locLiquidoNivelCT(locIndNivel - 1).valor1 + locLiquidoNivelCT(locIndNivel).valor1
                        locLiquidoNivelCT(locIndNivel - 1).valor2 = locLiquidoNivelCT(locIndNivel - 1).valor2 + locLiquidoNivelCT(locIndNivel).valor2
                        locLiquidoNivelCT(locIndNivel - 1).valor3 = locLiquidoNivelCT(locIndNivel - 1).valor3 + locLiquidoNivelCT(locIndNivel).valor3
                        locLiquidoNivelCT(locIndNivel - 1).valor4 = locLiquidoNivelCT(locIndNivel - 1).valor4 + locLiquidoNivelCT(locIndNivel).valor4
                        locLiquidoNivelCT(locIndNivel - 1).Valor(1) = locLiquidoNivelCT(locIndNivel - 1).Valor(1) + locLiquidoNivelCT(locIndNivel).Valor(1)

                        For locNiCalculo = 1 To VB6ArrayMethods.UBound6(LocVerbasNivel, 1)
                            If LocVerbasNivelCT(locNiCalculo, locIndNivel).cdverba > 0 Then
                                LocVerbasNivelCT(locNiCalculo, locIndNivel - 1).cdverba = LocVerbasNivelCT(locNiCalculo, locIndNivel).cdverba
                                LocVerbasNivelCT(locNiCalculo, locIndNivel - 1).dsVerba = Left(LocVerbasNivelCT(locNiCalculo, locIndNivel).dsVerba, 22)
                                LocVerbasNivelCT(locNiCalculo, locIndNivel - 1).tpVerba = LocVerbasNivelCT(locNiCalculo, locIndNivel).tpVerba
                                LocVerbasNivelCT(locNiCalculo, locIndNivel - 1).tpCalculo = LocVerbasNivelCT(locNiCalculo, locIndNivel).tpCalculo
                                LocVerbasNivelCT(locNiCalculo, locIndNivel - 1).vlVerba = LocVerbasNivelCT(locNiCalculo, locIndNivel - 1).vlVerba + LocVerbasNivelCT(locNiCalculo, locIndNivel).vlVerba
                                LocVerbasNivelCT(locNiCalculo, locIndNivel - 1).vlComplementoNr = LocVerbasNivelCT(locNiCalculo, locIndNivel - 1).vlComplementoNr + LocVerbasNivelCT(locNiCalculo, locIndNivel).vlComplementoNr
                                LocVerbasNivelCT(locNiCalculo, locIndNivel - 1).vlRetificacao(1) = LocVerbasNivelCT(locNiCalculo, locIndNivel - 1).vlRetificacao(1) + LocVerbasNivelCT(locNiCalculo, locIndNivel).vlRetificacao(1)
                                LocVerbasNivelCT(locNiCalculo, locIndNivel - 1).vlRetificacao(2) = LocVerbasNivelCT(locNiCalculo, locIndNivel - 1).vlRetificacao(2) + LocVerbasNivelCT(locNiCalculo, locIndNivel).vlRetificacao(2)
                            End If
                        Next locNiCalculo
                    End If

                    '-----------------------------------------------------
                    For locNiCalculo = 0 To VB6ArrayMethods.UBound6(locHistoricoDatasNivel, 1)
                        ' The history array is three-dimensional, and its last index is the level.
                        ' Both of the first two dimensions are walked from 0, unlike the verba
                        ' loops, which start at 1.
                        For locNiValor = 0 To VB6ArrayMethods.UBound6(locHistoricoDatasNivel, 2)
                            ' campo1 holds a number stored as text. Val turns text that does not
                            ' parse into 0, so those entries, and entries with zero or negative
                            ' values, are not carried up.
                            If Val(locHistoricoDatasNivel(locNiCalculo, locNiValor, locIndNivel).campo1) > 0 Then
                                ' The numeric sum is written back as text. A parent holding "3"
                                ' and a child holding "2" leaves "5" in the parent.
                                locHistoricoDatasNivel(locNiCalculo, locNiValor, locIndNivel - 1).campo1 = CStr(Val(locHistoricoDatasNivel(locNiCalculo, locNiValor, locIndNivel - 1).campo1) + Val(locHistoricoDatasNivel(locNiCalculo, locNiValor, locIndNivel).campo1))
                                ' campo2 to campo4 are copied rather than summed, so after several
                                ' children have closed, the parent keeps the values of the last
                                ' child with a positive campo1.
                                locHistoricoDatasNivel(locNiCalculo, locNiValor, locIndNivel - 1).campo2 = locHistoricoDatasNivel(locNiCalculo, locNiValor, locIndNivel).campo2
                                locHistoricoDatasNivel(locNiCalculo, locNiValor, locIndNivel - 1).campo3 = locHistoricoDatasNivel(locNiCalculo, locNiValor, locIndNivel).campo3
                                locHistoricoDatasNivel(locNiCalculo, locNiValor, locIndNivel - 1).campo4 = locHistoricoDatasNivel(locNiCalculo, locNiValor, locIndNivel).campo4
                            End If
                        Next locNiValor
                    Next locNiCalculo

                    'Acumular determinados verbas do funcionaria para apresentar
                    inicializaVariaveisAcumulacaoFormadoras()

                    '---------------------------------------------------------------------------
                    Call Imprimir_Totais_Por_Nivel(locIndNivel)
                    ' The slot is printed before it is cleared, and it keeps its index, so the
                    ' next lotação at this level accumulates in the same place.
                    Inicializar_Array_De_Niveis(locIndNivel, 0)

                    'Acumular determinados verbas do funcionaria para apresentar
                    inicializaVariaveisAcumulacaoFormadoras()
                    '---------------------------------------------------------------------------
                End If
            Else
                ' Unwinds from the current index down to the level just read, closing each slot on
                ' the way. For example, with locIndNivel = 3 and NivelLido = 1, slots 3, 2 and 1
                ' are rolled up, printed and cleared in that order, and the loop exits with
                ' locNiCalculo = 0.
                For locNiCalculo = locIndNivel To NivelLido Step -1
                    ' Slot 0 has no parent, so at index 0 the roll-up is skipped but the slot is
                    ' still printed and cleared below.
                    If locNiCalculo > 0 Then
                        ' The same roll-up as in the same-level branch, but it walks the loop
                        ' index so that each closed slot feeds the one above it before that slot
                        ' is itself closed on the next iteration.
                        locTabNiveis(locNiCalculo - 1).Valor(1) = locTabNiveis(locNiCalculo - 1).Valor(1) + locTabNiveis(locNiCalculo).Valor(1)
                        locTabNiveis(locNiCalculo - 1).reglidos = locTabNiveis(locNiCalculo - 1).reglidos + locTabNiveis(locNiCalculo).reglidos
                        locTabNiveis(locNiCalculo - 1).qtde1 = locTabNiveis(locNiCalculo - 1).qtde1 + locTabNiveis(locNiCalculo).qtde1
                        locTabNiveis(locNiCalculo - 1).qtde2 = locTabNiveis(locNiCalculo - 1).qtde2 + locTabNiveis(locNiCalculo).qtde2
                        locTabNiveis(locNiCalculo - 1).qtde3 = locTabNiveis(locNiCalculo - 1).qtde3 + locTabNiveis(locNiCalculo).qtde3
                        locLiquidoNivel(locNiCalculo - 1).valor1 = locLiquidoNivel(locNiCalculo - 1).valor1 + locLiquidoNivel(locNiCalculo).valor1
                        locLiquidoNivel(locNiCalculo - 1).valor2 = locLiquidoNivel(locNiCalculo - 1).valor2 + locLiquidoNivel(locNiCalculo).valor2
                        locLiquidoNivel(locNiCalculo - 1).valor3 = locLiquidoNivel(locNiCalculo - 1).valor3 + locLiquidoNivel(locNiCalculo).valor3
                        locLiquidoNivel(locNiCalculo - 1).valor4 = locLiquidoNivel(locNiCalculo - 1).valor4 + locLiquidoNivel(locNiCalculo).valor4
                        locLiquidoNivel(locNiCalculo - 1).Valor(1) = locLiquidoNivel(locNiCalculo - 1).Valor(1) + locLiquidoNivel(locNiCalculo).Valor(1)

                        ' Here locNiValor indexes the verba row and locNiCalculo indexes the
                        ' level, the opposite of the roles these variables have in the same-level
                        ' branch.
                        For locNiValor = 1 To VB6ArrayMethods.UBound6(LocVerbasNivel, 1)
                            If LocVerbasNivel(locNiValor, locNiCalculo).cdverba > 0 Then
                                LocVerbasNivel(locNiValor, locNiCalculo - 1).cdverba = LocVerbasNivel(locNiValor, locNiCalculo).cdverba
                                LocVerbasNivel(locNiValor, locNiCalculo - 1).dsVerba = Left(LocVerbasNivel(locNiValor, locNiCalculo).dsVerba, 22)
                                LocVerbasNivel(locNiValor, locNiCalculo - 1).tpVerba = LocVerbasNivel(locNiValor, locNiCalculo).tpVerba
                                LocVerbasNivel(locNiValor, locNiCalculo - 1).tpCalculo = LocVerbasNivel(locNiValor, locNiCalculo).tpCalculo
                                LocVerbasNivel(locNiValor, locNiCalculo - 1).vlVerba = LocVerbasNivel(locNiValor, locNiCalculo - 1).vlVerba + LocVerbasNivel(locNiValor, locNiCalculo).vlVerba
                                LocVerbasNivel(locNiValor, locNiCalculo - 1).vlComplementoNr = LocVerbasNivel(locNiValor, locNiCalculo - 1).vlComplementoNr + LocVerbasNivel(locNiValor, locNiCalculo).vlComplementoNr
                                LocVerbasNivel(locNiValor, locNiCalculo - 1).vlRetificacao(1) = LocVerbasNivel(locNiValor, locNiCalculo - 1).vlRetificacao(1) + LocVerbasNivel(locNiValor, locNiCalculo).vlRetificacao(1)
                                LocVerbasNivel(locNiValor, locNiCalculo - 1).vlRetificacao(2) = LocVerbasNivel(locNiValor, locNiCalculo - 1).vlRetificacao(2) + LocVerbasNivel(locNiValor, locNiCalculo).vlRetificacao(2)
                                ' This branch also adds both slots of vlComplRetificacao into the
                                ' parent.
                                LocVerbasNivel(locNiValor, locNiCalculo - 1).vlComplRetificacao(1) = LocVerbasNivel(locNiValor, locNiCalculo - 1).vlComplRetificacao(1) + LocVerbasNivel(locNiValor, locNiCalculo).vlComplRetificacao(1)
                                LocVerbasNivel(locNiValor, locNiCalculo - 1).vlComplRetificacao(2) = LocVerbasNivel(locNiValor, locNiCalculo - 1).vlComplRetificacao(2) + LocVerbasNivel(locNiValor, locNiCalculo).vlComplRetificacao(2)
                            End If
                        Next locNiValor

                        ' The A, D and CT copies are unwound under the same check-box conditions
                        ' as in the same-level branch.
                        If chkSepararAfastados.Value = 1 Then
                            locLiquidoNivelA(locNiCalculo - 1).valor1 = locLiquidoNivelA(locNiCalculo - 1).valor1 + locLiquidoNivelA(locNiCalculo).valor1
                            locLiquidoNivelA(locNiCalculo - 1).valor2 = locLiquidoNivelA(locNiCalculo - 1).valor2 + locLiquidoNivelA(locNiCalculo).valor2
                            locLiquidoNivelA(locNiCalculo - 1).valor3 = locLiquidoNivelA(locNiCalculo - 1).valor3 + locLiquidoNivelA(locNiCalculo).valor3
                            locLiquidoNivelA(locNiCalculo - 1).valor4 = locLiquidoNivelA(locNiCalculo - 1).valor4 + locLiquidoNivelA(locNiCalculo).valor4
                            locLiquidoNivelA(locNiCalculo - 1).Valor(1) = locLiquidoNivelA(locNiCalculo - 1).Valor(1) + locLiquidoNivelA(locNiCalculo).Valor(1)

                            ' As above, the bound is taken from LocVerbasNivel.
                            For locNiValor = 1 To VB6ArrayMethods.UBound6(LocVerbasNivel, 1)
                                If LocVerbasNivelA(locNiValor, locNiCalculo).cdverba > 0 Then
                                    LocVerbasNivelA(locNiValor, locNiCalculo - 1).cdverba = LocVerbasNivelA(locNiValor, locNiCalculo).cdverba
                                    LocVerbasNivelA(locNiValor, locNiCalculo - 1).dsVerba = Left(LocVerbasNivelA(locNiValor, locNiCalculo).dsVerba, 22)
                                    LocVerbasNivelA(locNiValor, locNiCalculo - 1).tpVerba = LocVerbasNivelA(locNiValor, locNiCalculo).tpVerba
                                    LocVerbasNivelA(locNiValor, locNiCalculo - 1).tpCalculo = LocVerbasNivelA(locNiValor, locNiCalculo).tpCalculo
                                    LocVerbasNivelA(locNiValor, locNiCalculo - 1).vlVerba = LocVerbasNivelA(locNiValor, locNiCalculo - 1).vlVerba + LocVerbasNivelA(locNiValor, locNiCalculo).vlVerba
                                    LocVerbasNivelA(locNiValor, locNiCalculo - 1).vlComplementoNr = LocVerbasNivelA(locNiValor, locNiCalculo - 1).vlComplementoNr + LocVerbasNivelA(locNiValor, locNiCalculo).vlComplementoNr
                                    LocVerbasNivelA(locNiValor, locNiCalculo - 1).vlRetificacao(1) = LocVerbasNivelA(locNiValor, locNiCalculo - 1).vlRetificacao(1) + LocVerbasNivelA(locNiValor, locNiCalculo).vlRetificacao(1)
                                    LocVerbasNivelA(locNiValor, locNiCalculo - 1).vlRetificacao(2) = LocVerbasNivelA(locNiValor, locNiCalculo - 1).vlRetificacao(2) + LocVerbasNivelA(locNiValor, locNiCalculo).vlRetificacao(2)
                                    LocVerbasNivelA(locNiValor, locNiCalculo - 1).vlComplRetificacao(1) = LocVerbasNivelA(locNiValor, locNiCalculo - 1).vlComplRetificacao(1) + LocVerbasNivelA(locNiValor, locNiCalculo).vlComplRetificacao(1)
                                    LocVerbasNivelA(locNiValor, locNiCalculo - 1).vlComplRetificacao(2) = LocVerbasNivelA(locNiValor, locNiCalculo - 1).vlComplRetificacao(2) + LocVerbasNivelA(locNiValor, locNiCalculo).vlComplRetificacao(2)
                                End If
                            Next locNiValor
                        End If

                        If chkSepararDemitidos.Value = 1 Then
                            locLiquidoNivelD(locNiCalculo - 1).valor1 = locLiquidoNivelD(locNiCalculo - 1).valor1 + locLiquidoNivelD(locNiCalculo).valor1
                            locLiquidoNivelD(locNiCalculo - 1).valor2 = locLiquidoNivelD(locNiCalculo - 1).valor2 + locLiquidoNivelD(locNiCalculo).valor2
                            locLiquidoNivelD(locNiCalculo - 1).valor3 = locLiquidoNivelD(locNiCalculo - 1).valor3 + locLiquidoNivelD(locNiCalculo).valor3
                            locLiquidoNivelD(locNiCalculo - 1).valor4 = locLiquidoNivelD(locNiCalculo - 1).valor4 + locLiquidoNivelD(locNiCalculo).valor4
                            locLiquidoNivelD(locNiCalculo - 1).Valor(1) = locLiquidoNivelD(locNiCalculo - 1).Valor(1) + locLiquidoNivelD(locNiCalculo).Valor(1)

                            For locNiValor = 1 To VB6ArrayMethods.UBound6(LocVerbasNivel, 1)
                                If LocVerbasNivelD(locNiValor, locNiCalculo).cdverba > 0 Then
                                    LocVerbasNivelD(locNiValor, locNiCalculo - 1).cdverba = LocVerbasNivelD(locNiValor, locNiCalculo).cdverba
                                    LocVerbasNivelD(locNiValor, locNiCalculo - 1).dsVerba = Left(LocVerbasNivelD(locNiValor, locNiCalculo).dsVerba, 22)
                                    LocVerbasNivelD(locNiValor, locNiCalculo - 1).tpVerba = LocVerbasNivelD(locNiValor, locNiCalculo).tpVerba
                                    LocVerbasNivelD(locNiValor, locNiCalculo - 1).tpCalculo = LocVerbasNivelD(locNiValor, locNiCalculo).tpCalculo
                                    LocVerbasNivelD(locNiValor, locNiCalculo - 1).vlVerba = LocVerbasNivelD(locNiValor, locNiCalculo - 1).vlVerba + LocVerbasNivelD(locNiValor, locNiCalculo).vlVerba
                                    LocVerbasNivelD(locNiValor, locNiCalculo - 1).vlComplementoNr = LocVerbasNivelD(locNiValor, locNiCalculo - 1).vlComplementoNr + LocVerbasNivelD(locNiValor, locNiCalculo).vlComplementoNr
                                    LocVerbasNivelD(locNiValor, locNiCalculo - 1).vlRetificacao(1) = LocVerbasNivelD(locNiValor, locNiCalculo - 1).vlRetificacao(1) + LocVerbasNivelD(locNiValor, locNiCalculo).vlRetificacao(1)
                                    LocVerbasNivelD(locNiValor, locNiCalculo - 1).vlRetificacao(2) = LocVerbasNivelD(locNiValor, locNiCalculo - 1).vlRetificacao(2) + LocVerbasNivelD(locNiValor, locNiCalculo).vlRetificacao(2)
                                    LocVerbasNivelD(locNiValor, locNiCalculo - 1).vlComplRetificacao(1) = LocVerbasNivelD(locNiValor, locNiCalculo - 1).vlComplRetificacao(1) + LocVerbasNivelD(locNiValor, locNiCalculo).vlComplRetificacao(1)
                                    LocVerbasNivelD(locNiValor, locNiCalculo - 1).vlComplRetificacao(2) = LocVerbasNivelD(locNiValor, locNiCalculo - 1).vlComplRetificacao(2) + LocVerbasNivelD(locNiValor, locNiCalculo).vlComplRetificacao(2)
                                End If
                            Next locNiValor
                        End If

                        ' The CT roll-up mirrors the A and D blocks.
                        If chkConsiderarConselhoTutelar.Value = 1 Then
                            locLiquidoNivelCT(locNiCalculo - 1).valor1 = locLiquidoNivelCT(locNiCalculo - 1).valor1 + locLiquidoNivelCT(locNiCalculo).valor1
                            locLiquidoNivelCT(locNiCalculo - 1).valor2 = locLiquidoNivelCT(locNiCalculo - 1).valor2 + locLiquidoNivelCT(locNiCalculo).valor2
                            locLiquidoNivelCT(locNiCalculo - 1).valor3 = locLiquidoNivelCT(locNiCalculo - 1).valor3 + locLiquidoNivelCT(locNiCalculo).valor3
                            locLiquidoNivelCT(locNiCalculo - 1).valor4 = locLiquidoNivelCT(locNiCalculo - 1).valor4 + locLiquidoNivelCT(locNiCalculo).valor4
                            locLiquidoNivelCT(locNiCalculo - 1).Valor(1) = locLiquidoNivelCT(locNiCalculo - 1).Valor(1) + locLiquidoNivelCT(locNiCalculo).Valor(1)
                            For locNiValor = 1 To VB6ArrayMethods.UBound6(LocVerbasNivel, 1)
                                If LocVerbasNivelCT(locNiValor, locNiCalculo).cdverba > 0 Then
                                    LocVerbasNivelCT(locNiValor, locNiCalculo - 1).cdverba = LocVerbasNivelCT(locNiValor, locNiCalculo).cdverba
                                    LocVerbasNivelCT(locNiValor, locNiCalculo - 1).dsVerba = Left(LocVerbasNivelCT(locNiValor, locNiCalculo).dsVerba, 22)
                                    LocVerbasNivelCT(locNiValor, locNiCalculo - 1).tpVerba = LocVerbasNivelCT(locNiValor, locNiCalculo).tpVerba
                                    LocVerbasNivelCT(locNiValor, locNiCalculo - 1).tpCalculo = LocVerbasNivelCT(locNiValor, locNiCalculo).tpCalculo
                                    LocVerbasNivelCT(locNiValor, locNiCalculo - 1).vlVerba = LocVerbasNivelCT(locNiValor, locNiCalculo - 1).vlVerba + LocVerbasNivelCT(locNiValor, locNiCalculo).vlVerba
                                    LocVerbasNivelCT(locNiValor, locNiCalculo - 1).vlComplementoNr = LocVerbasNivelCT(locNiValor, locNiCalculo - 1).vlComplementoNr + LocVerbasNivelCT(locNiValor, locNiCalculo).vlComplementoNr
                                    LocVerbasNivelCT(locNiValor, locNiCalculo - 1).vlRetificacao(1) = LocVerbasNivelCT(locNiValor, locNiCalculo - 1).vlRetificacao(1) + LocVerbasNivelCT(locNiValor, locNiCalculo).vlRetificacao(1)
                                    LocVerbasNivelCT(locNiValor, locNiCalculo - 1).vlRetificacao(2) = LocVerbasNivelCT(locNiValor, locNiCalculo - 1).vlRetificacao(2) + LocVerbasNivelCT(locNiValor, locNiCalculo).vlRetificacao(2)
                                    LocVerbasNivelCT(locNiValor, locNiCalculo - 1).vlComplRetificacao(1) = LocVerbasNivelCT(locNiValor, locNiCalculo - 1).vlComplRetificacao(1) + LocVerbasNivelCT(locNiValor, locNiCalculo).vlComplRetificacao(1)
                                    LocVerbasNivelCT(locNiValor, locNiCalculo - 1).vlComplRetificacao(2) = LocVerbasNivelCT(locNiValor, locNiCalculo - 1).vlComplRetificacao(2) + LocVerbasNivelCT(locNiValor, locNiCalculo).vlComplRetificacao(2)
                                End If
                            Next locNiValor
                        End If

                        ' Here locNiValor and locNivelAuxiliar index the first two dimensions of
                        ' the history array, and locNiCalculo is the level being closed.
                        For locNiValor = 0 To VB6ArrayMethods.UBound6(locHistoricoDatasNivel, 1)
                            For locNivelAuxiliar = 0 To VB6ArrayMethods.UBound6(locHistoricoDatasNivel, 2)
                                ' The same rule applies: only entries whose campo1 parses to a
                                ' positive number are carried up, and their campo1 is added as a
                                ' number and stored back as text.
                                If Val(locHistoricoDatasNivel(locNiValor, locNivelAuxiliar, locNiCalculo).campo1) > 0 Then
                                    locHistoricoDatasNivel(locNiValor, locNivelAuxiliar, locNiCalculo - 1).campo1 = CStr(Val(locHistoricoDatasNivel(locNiValor, locNivelAuxiliar, locNiCalculo - 1).campo1) + Val(locHistoricoDatasNivel(locNiValor, locNivelAuxiliar, locNiCalculo).campo1))
                                    locHistoricoDatasNivel(locNiValor, locNivelAuxiliar, locNiCalculo - 1).campo2 = locHistoricoDatasNivel(locNiValor, locNivelAuxiliar, locNiCalculo).campo2
                                    locHistoricoDatasNivel(locNiValor, locNivelAuxiliar, locNiCalculo - 1).campo3 = locHistoricoDatasNivel(locNiValor, locNivelAuxiliar, locNiCalculo).campo3
                                    locHistoricoDatasNivel(locNiValor, locNivelAuxiliar, locNiCalculo - 1).campo4 = locHistoricoDatasNivel(locNiValor, locNivelAuxiliar, locNiCalculo).campo4
                                End If
                            Next locNivelAuxiliar
                        Next locNiValor
                    End If

                    'Acumular determinados verbas do funcionaria para apresentar
                    inicializaVariaveisAcumulacaoFormadoras()

                    '--------------------------------------------------------------------------------
                    Call Imprimir_Totais_Por_Nivel(locNiCalculo)

                    ' Slots deeper than the level just read are cleared with -1. The slot at
                    ' NivelLido itself is cleared with 0, the same argument the push and
                    ' same-level branches use.
                    If locNiCalculo > NivelLido Then
                        Inicializar_Array_De_Niveis(locNiCalculo, -1)
                    Else
                        Inicializar_Array_De_Niveis(locNiCalculo, 0)
                    End If
                    '--------------------------------------------------------------------------------
                Next locNiCalculo

                ' After the Step -1 loop, locNiCalculo equals NivelLido - 1. For NivelLido >= 1
                ' this gives locIndNivel = NivelLido; for NivelLido = 0 the loop leaves -1 and the
                ' guard resets the index to 0. In the example above (3 down to 1) locIndNivel
                ' becomes 1.
                locIndNivel = If(locNiCalculo >= 0, locNiCalculo + 1, 0)

                ' A read that returns to level 0 means the outermost group has just been closed
                ' and printed.
                If NivelLido = 0 Then
                    ' Prints a separator of 132 hyphens below the totals that were just printed.
                    locLinha = VB6Methods.String6(132, "-")
                    Call ImprimeLinhaDetalhe(locLinha, "")
                    ' Only calculation types 9 and 6 can end the routine early. Any other type
                    ' falls through without generating bases.
                    If locTpCalculo = 9 Then
                        ' Bases are generated and the routine exits when VerificaCalculoFechado(0,
                        ' 9) returns true, or when glbDtRef differs from "01/" followed by the
                        ' month and year formatted from mskdtRef.
                        If VerificaCalculoFechado(0, 9) Or glbDtRef <> "01/" & VB6Methods.Format6(mskdtRef.FormattedText, "MM/YYYY", 0, 0) Then
                            Call subGeraTotalGeralBases()
                            Exit Sub
                        End If
                    ElseIf locTpCalculo = 6 Then
                        ' For type 6, the flag locImprimeBases13 replaces the closed-calculation
                        ' check; the date comparison is the same as for type 9.
                        If locImprimeBases13 = True Or glbDtRef <> "01/" & VB6Methods.Format6(mskdtRef.FormattedText, "MM/YYYY", 0, 0) Then
                            ' Exit Sub right after generating the bases skips any later steps of
                            ' this routine.
                            Call subGeraTotalGeralBases()
                            Exit Sub
                        End If
                    End If
                Else
                    'Acumular determinados verbas do funcionaria para apresentar
                    inicializaVariaveisAcumulacaoFormadoras()
                End If
            End If
        End If
    End Sub
#End Region
End Class
