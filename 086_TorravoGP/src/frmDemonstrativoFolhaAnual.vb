' Accumulates payroll amounts into running totals held in form-level arrays. AcululaValorLiquido
' adds the current employee's proventos, vantagens, descontos, net and formadoras to the slot for
' the level read from snpControleQuebra, and also to a grand-total slot at index 0. When
' chkSepararDemitidos is checked, employees with a valid rescission date go to separate D arrays
' instead. AcumulaQuebraGeral and AcumulaTotalNivelGeral then fold the separated D amounts, for a
' break or for one level, back into the general arrays. Every method reads and changes shared
' fields, so the totals, the recordset position and the array sizes must be set before any of them
' runs.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.clsTrataTipos
Imports VBLibrary.modErroTratamento
Imports GP.Comum
Imports GP.Comum.RotinasGlobais
Imports SU.Sistema
Imports SU.Sistema.modControles
Imports SU.Funcoes
Imports SU.Formularios

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDemonstrativoFolhaAnual
    Inherits frmBase

#Region "Declaração de Variáveis"

    Private dadosSelecaoFuncionario As Seleciona
    Private loccdCargoVinculoAnterior As Short
    Private locVlrTotalCargo As Double
    Private locVlrTotalCargoD As Double
    Private locSaltarDePagina As Short 'imprime o agrupamento na proxima pagina
    Private locQuebrouCargo As Short 'Teve cargo de quebra

    ''' <summary>
    ''' The nrNivel field of the current row picks which level slot AcululaValorLiquido adds to.
    ''' </summary>
    Private snpControleQuebra As DAORecordset 'controle das quebras
    Private snpFuncionario As DAORecordset
    Private SnpRelatorio As DAORecordset
    Private snpTipoCalculo As DAORecordset
    Private SnpFuncaoCargo As DAORecordset

    Private locTabNiveis() As GlbTotais 'Local
    ''' <summary>
    ''' Indexed as (verba row, level). The D twin holds the dismissed employees' amounts, and
    ''' AcumulaTotalNivelGeral merges them into this array.
    ''' </summary>
    Private LocVerbasNivel(,) As typverbas 'Local
    Private LocVerbasNivelD(,) As typverbas
    ''' <summary>
    ''' Used from index 1. AcumulaQuebraGeral adds each index of locVerbasQuebraD into the same
    ''' index here.
    ''' </summary>
    Private locVerbasQuebra() As typverbas
    Private locVerbasQuebraD() As typverbas 'Local 'Demitidos
    Private locVerbasQuebraClass() As typQualquer
    ''' <summary>
    ''' One slot per level. valor1, valor2, valor3, valor4 and Valor(1) hold proventos, vantagens,
    ''' descontos, net and formadoras, as summed by AcululaValorLiquido.
    ''' </summary>
    Private locLiquidoNivel() As GlbTotais 'Local
    Private locLiquidoNivelD() As GlbTotais 'Local
    Private locLiquidoQuebra() As GlbTotais 'Local
    Private locLiquidoQuebraD() As GlbTotais 'Local
    Private locIndNivel As Short 'Local
    Private locListaVerbas() As typQualquer
    Private locListaVerbasF() As typQualquer
    Private LocMascara As String
    Private locImprimeTotal As Short
    Private locImprimeCabecalho As Short 'Local
    Private LocTamanhoMascara As Short 'Local
    Private locSaltaLinhasCabecalho As Short 'Local
    Private locNivelCabecalho As Short 'Local
    Private locDataReferencia As Object
    Private locDataReferenciaFim As Object
    ''' <summary>
    ''' These are the current employee's totals read by AcululaValorLiquido, which adds them without
    ''' resetting them.
    ''' </summary>
    Private locTotalProventos As Double
    Private locTotalDescontos As Double
    Private locTotalFormadoras As Double
    Private locTotalVantagens As Double
    Private locNomeTabela As String
    Private locRetorno As Short
    Private LocCdLotacao As String
    Private loccdVerbaProvento As Short
    Private loccdVerbaDesconto As Short
    Private loccdVerbaVantagem As Short
    Private loccdVerbaLiquido As Short
    Private locData As String
    Private locTpCalculo As Short
    Private locVerbas() As typQualquer
    Private locTotNivel() As typQualquer
    Private locTotNivelF() As typQualquer
    Private locTotCargoF() As typQualquer
    Private locLinha As String
    Private locLinhaLotacao As String
    Private locLota() As VB6FixedString_34
    Private locTipoProcesso As Short
    Private locHistoricoDatas() As typQualquer
    Private locHistoricoDatasQuebra() As typQualquer
    Private locHistoricoDatasNivel(,,) As typQualquer
    Private locVerbasAux() As typQualquer 'aux para a classificação
    Private locOrdemF As Short
    Private ArrayWork() As typQualquer
    Private locTabItens() As String
    Private LocTotalVerbas As Short
    Private locHrMes As Integer
    Private locHrInt As Integer
    Private locnrDepIR As Short
    Private locnrDepSF As Short
    Private LocRegLidos As Integer
    Private LocDtFim As Object
    Private LocDtInicio As Object
    Private LocTipoValor As String
    Private ArraySalvaOpcoes() As String
    Private LocNrProv As Short
    Private LocNrDesc As Short
    Private LocProv As Short
    Private LocDesc As Short
    ''' <summary>
    ''' If this passes IsDate6 while chkSepararDemitidos is checked, the employee's amounts go to
    ''' the D arrays rather than the general ones.
    ''' </summary>
    Private locdtRescisao As String
    Private locDt As Short
    Private locTabelaWork As String
    Private locContador As Short
    Private snpComplemento As DAORecordset
    Private locAcumulaTotalGeral As Short
    Private locImprimeTotalGeral As Short
    Private locArrayApontador() As VerbaApontador
    Private locTabNiveisG() As GlbTotais
    Private locHistoricoDatasNivelG(,,) As typQualquer
    ''' <summary>
    ''' Only index 0 is used here, as a grand total across all levels.
    ''' </summary>
    Private locLiquidoNivelG() As GlbTotais
    Private locLiquidoNivelDG() As GlbTotais
    Private LocVerbasNivelG(,) As typverbas
    Private LocVerbasNivelDG(,) As typverbas

#End Region

    ''' <summary>
    ''' The two conditions are complementary, so each call adds to exactly one set. Checked with a
    ''' valid rescission date goes to D and DG. Unchecked, or checked with no valid date, goes to
    ''' the general and G arrays. No employee is counted twice. Example: proventos 1000, vantagens
    ''' 200 and descontos 150 add 1050 to valor4.
    ''' </summary>
    Public Sub AcululaValorLiquido()

        'Geral
        If (chkSepararDemitidos.Value = VBRUN.CheckBoxConstants.vbChecked And IsDate6(locdtRescisao) <> True) Or (chkSepararDemitidos.Value <> VBRUN.CheckBoxConstants.vbChecked) Then
            
            ' The nrNivel value is used directly as an array index, so it must lie within the
            ' bounds of locLiquidoNivel.
            locLiquidoNivel(snpControleQuebra("nrNivel").Value).valor1 = locLiquidoNivel(snpControleQuebra("nrNivel").Value).valor1 + CDbl(funFormataValor(locTotalProventos, 2))
            locLiquidoNivel(snpControleQuebra("nrNivel").Value).valor2 = locLiquidoNivel(snpControleQuebra("nrNivel").Value).valor2 + CDbl(funFormataValor(locTotalVantagens, 2))
            locLiquidoNivel(snpControleQuebra("nrNivel").Value).valor3 = locLiquidoNivel(snpControleQuebra("nrNivel").Value).valor3 + CDbl(funFormataValor(locTotalDescontos, 2))
            locLiquidoNivel(snpControleQuebra("nrNivel").Value).valor4 = locLiquidoNivel(snpControleQuebra("nrNivel").Value).valor4 + CDbl(funFormataValor(locTotalProventos + locTotalVantagens - locTotalDescontos, 2))
            ' Formadoras go through CStr and CDbl only, skipping the funFormataValor step used for
            ' the other four sums, and they are not part of the net in valor4.
            locLiquidoNivel(snpControleQuebra("nrNivel").Value).Valor(1) = locLiquidoNivel(snpControleQuebra("nrNivel").Value).Valor(1) + CDbl(CStr(locTotalFormadoras))

            'Geral
            locLiquidoNivelG(0).valor1 = locLiquidoNivelG(0).valor1 + CDbl(funFormataValor(locTotalProventos, 2))
            ' Slot 0 of the G array grows for every general employee, whatever the nrNivel.
            locLiquidoNivelG(0).valor2 = locLiquidoNivelG(0).valor2 + CDbl(funFormataValor(locTotalVantagens, 2))
            locLiquidoNivelG(0).valor3 = locLiquidoNivelG(0).valor3 + CDbl(funFormataValor(locTotalDescontos, 2))
            locLiquidoNivelG(0).valor4 = locLiquidoNivelG(0).valor4 + CDbl(funFormataValor(locTotalProventos + locTotalVantagens - locTotalDescontos, 2))
            locLiquidoNivelG(0).Valor(1) = locLiquidoNivelG(0).Valor(1) + CDbl(CStr(locTotalFormadoras))

        End If

        'Demitidos
        If (chkSepararDemitidos.Value = VBRUN.CheckBoxConstants.vbChecked And IsDate6(locdtRescisao) = True) Then
            ' This mirrors the general branch, adding the same five sums to the level slot of
            ' locLiquidoNivelD and to slot 0 of locLiquidoNivelDG.
            locLiquidoNivelD(snpControleQuebra("nrNivel").Value).valor1 = locLiquidoNivelD(snpControleQuebra("nrNivel").Value).valor1 + CDbl(funFormataValor(locTotalProventos, 2))
            locLiquidoNivelD(snpControleQuebra("nrNivel").Value).valor2 = locLiquidoNivelD(snpControleQuebra("nrNivel").Value).valor2 + CDbl(funFormataValor(locTotalVantagens, 2))
            locLiquidoNivelD(snpControleQuebra("nrNivel").Value).valor3 = locLiquidoNivelD(snpControleQuebra("nrNivel").Value).valor3 + CDbl(funFormataValor(locTotalDescontos, 2))
            locLiquidoNivelD(snpControleQuebra("nrNivel").Value).valor4 = locLiquidoNivelD(snpControleQuebra("nrNivel").Value).valor4 + CDbl(funFormataValor(locTotalProventos + locTotalVantagens - locTotalDescontos, 2))
            locLiquidoNivelD(snpControleQuebra("nrNivel").Value).Valor(1) = locLiquidoNivelD(snpControleQuebra("nrNivel").Value).Valor(1) + CDbl(CStr(locTotalFormadoras))

            locLiquidoNivelDG(0).valor1 = locLiquidoNivelDG(0).valor1 + CDbl(funFormataValor(locTotalProventos, 2))
            locLiquidoNivelDG(0).valor2 = locLiquidoNivelDG(0).valor2 + CDbl(funFormataValor(locTotalVantagens, 2))
            locLiquidoNivelDG(0).valor3 = locLiquidoNivelDG(0).valor3 + CDbl(funFormataValor(locTotalDescontos, 2))
            locLiquidoNivelDG(0).valor4 = locLiquidoNivelDG(0).valor4 + CDbl(funFormataValor(locTotalProventos + locTotalVantagens - locTotalDescontos, 2))
            locLiquidoNivelDG(0).Valor(1) = locLiquidoNivelDG(0).Valor(1) + CDbl(CStr(locTotalFormadoras))
        End If

    End Sub

    ''' <summary>
    ''' Merges the dismissed break totals into the general break entry by entry. Entries are matched
    ''' by array index, not by cdverba. Entries whose vlVerba is zero are skipped, while negative
    ''' ones are still added. Index 0 is never touched.
    ''' </summary>
    Private Sub AcumulaQuebraGeral()

        Dim i As Short

        ' The bound comes from locVerbasQuebra but locVerbasQuebraD is indexed too, so the D array
        ' needs at least the same upper bound.
        For i = 1 To VB6ArrayMethods.UBound6(locVerbasQuebra, 1)
            'adicionasando o verba na qubra geral
            If locVerbasQuebraD(i).vlVerba <> 0 Then
                locVerbasQuebra(i).cdverba = locVerbasQuebraD(i).cdverba
                ' The code is overwritten and the description is cut to 22 characters, so a
                ' 30-character description keeps only its first 22.
                locVerbasQuebra(i).dsVerba = VB.Left(locVerbasQuebraD(i).dsVerba, 22)
                locVerbasQuebra(i).vlVerba = locVerbasQuebra(i).vlVerba + locVerbasQuebraD(i).vlVerba
                locVerbasQuebra(i).vlComplementoNr = locVerbasQuebra(i).vlComplementoNr + locVerbasQuebraD(i).vlComplementoNr
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Merges one level column of LocVerbasNivelD into LocVerbasNivel, row by row at the same
    ''' index. vlVerba, vlRetificacao(1) and vlRetificacao(2) are checked separately. Each is merged
    ''' only when strictly positive, so zero or negative amounts stay out, unlike
    ''' AcumulaQuebraGeral, which takes any nonzero value. Nivel is taken as Object and used as the
    ''' second index.
    ''' </summary>
    Private Sub AcumulaTotalNivelGeral(ByVal Nivel As Object)
        Dim i As Short

        ' The bound comes from the D array, so LocVerbasNivel must be at least as large in both
        ' dimensions.
        For i = 1 To VB6ArrayMethods.UBound6(LocVerbasNivelD, 1)

            If LocVerbasNivelD(i, Nivel).vlVerba > 0 Then
                LocVerbasNivel(i, Nivel).vlVerba = LocVerbasNivel(i, Nivel).vlVerba + LocVerbasNivelD(i, Nivel).vlVerba
                LocVerbasNivel(i, Nivel).cdverba = LocVerbasNivelD(i, Nivel).cdverba
                LocVerbasNivel(i, Nivel).dsVerba = LocVerbasNivelD(i, Nivel).dsVerba
                LocVerbasNivel(i, Nivel).tpVerba = LocVerbasNivelD(i, Nivel).tpVerba
                'Faz acumulo para formadora somente qunado a verba é diferente de F
                If LocVerbasNivelD(i, Nivel).tpVerba <> "F" Then
                    ' A general complement of 10 and a D complement of 4 give 14 here. For type
                    ' "F", the else branch gives 4 instead.
                    LocVerbasNivel(i, Nivel).vlComplementoNr = LocVerbasNivel(i, Nivel).vlComplementoNr + LocVerbasNivelD(i, Nivel).vlComplementoNr
                Else
                    LocVerbasNivel(i, Nivel).vlComplementoNr = LocVerbasNivelD(i, Nivel).vlComplementoNr
                End If
            End If

            ' The first retification is merged even when vlVerba is zero, and it still copies
            ' code, description and type from the D row.
            If LocVerbasNivelD(i, Nivel).vlRetificacao(1) > 0 Then
                LocVerbasNivel(i, Nivel).vlRetificacao(1) = LocVerbasNivel(i, Nivel).vlRetificacao(1) + LocVerbasNivelD(i, Nivel).vlRetificacao(1)
                LocVerbasNivel(i, Nivel).cdverba = LocVerbasNivelD(i, Nivel).cdverba
                LocVerbasNivel(i, Nivel).dsVerba = LocVerbasNivelD(i, Nivel).dsVerba
                LocVerbasNivel(i, Nivel).tpVerba = LocVerbasNivelD(i, Nivel).tpVerba
                'Faz acumulo para formadora somente qunado a verba é diferente de F
                If LocVerbasNivelD(i, Nivel).tpVerba <> "F" Then
                    LocVerbasNivel(i, Nivel).vlComplementoNr = LocVerbasNivel(i, Nivel).vlComplementoNr + LocVerbasNivelD(i, Nivel).vlComplementoNr
                Else
                    LocVerbasNivel(i, Nivel).vlComplementoNr = LocVerbasNivelD(i, Nivel).vlComplementoNr
                End If
            End If

            ' The second retification slot follows the same rule, merging independently of vlVerba
            ' and of the first slot.
            If LocVerbasNivelD(i, Nivel).vlRetificacao(2) > 0 Then
                LocVerbasNivel(i, Nivel).vlRetificacao(2) = LocVerbasNivel(i, Nivel).vlRetificacao(2) + LocVerbasNivelD(i, Nivel).vlRetificacao(2)
                LocVerbasNivel(i, Nivel).cdverba = LocVerbasNivelD(i, Nivel).cdverba
                LocVerbasNivel(i, Nivel).dsVerba = LocVerbasNivelD(i, Nivel).dsVerba
                LocVerbasNivel(i, Nivel).tpVerba = LocVerbasNivelD(i, Nivel).tpVerba
                'Faz acumulo para formadora somente qunado a verba é diferente de F
                If LocVerbasNivelD(i, Nivel).tpVerba <> "F" Then
                    LocVerbasNivel(i, Nivel).vlComplementoNr = LocVerbasNivel(i, Nivel).vlComplementoNr + LocVerbasNivelD(i, Nivel).vlComplementoNr
                Else
                    LocVerbasNivel(i, Nivel).vlComplementoNr = LocVerbasNivelD(i, Nivel).vlComplementoNr
                End If
            End If

        Next i

    End Sub

End Class
