' Prints the establishment header block of a RAIS adjustment report. It first loads the company
' data for the CGC selected in cboCGCImp, treating it as a branch, the current company or a
' grouped company. It then starts a new page and writes rows of labels and values into a
' 132-character buffer. The printed values come from fields filled by that loading step, so the
' loading call must run before any row is built.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrAcertoRais : Inherits SUControlador


    Private Sub MontaFirma(ByVal PCgc As Double)

        ' When branch totaling is on, the selected inscription becomes the current one and that
        ' branch's data is loaded.
        If locinTotalizaFilial = 1 Then
            LocCdInscricao = Val(cboCGCImp.Text)
            Busca_Dados_Filial()
        ElseIf Val(cboCGCImp.Text) = LocCdInscricao Or locinTotalizaFilial = 1 Then 'Verifica se trabalha com a firma
            Busca_Dados_EMpresa_Atual()
        Else
            ' Any other inscription is loaded as a grouped company, keyed by the LocCdInscricao
            ' already held.
            Busca_Dados_Empresa_Agrupada(LocCdInscricao)
        End If

        ' Chr(12) is a form feed, so the block always begins on a new page.
        supImprimeLinha(Chr(12))

        'Montagem da Linha 04
        locLinha = VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, "Firma/Razão Social do Estabelecimento", 42)
        supImprimeLinha(locLinha)
        ' The buffer is not reset after the label row, so this value row is built on the same
        ' buffer.
        supMontaLinha(locLinha, LEmpresa.Value, 45)
        supMontaLinha(locLinha, "Data Ref. " & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0), 17, "E", 116)
        supImprimeLinha(locLinha)

        'Montagem da Linha 05
        locLinha = VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, "Endereço", 10)
        supImprimeLinha(locLinha)
        supMontaLinha(locLinha, LEndereco.Value, 60)
        supMontaLinha(locLinha, "Ano Base", 8, "E", 125)
        supImprimeLinha(locLinha)

        'Montagem da Linha 06
        locLinha = VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, "Bairro", 6)
        supMontaLinha(locLinha, locAnoBase, 4, "E", 129)
        supImprimeLinha(locLinha)

        'Montagem da Linha 07
        locLinha = VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, LBairro.Value, 30)
        supMontaLinha(locLinha, "Alterou  no  Ano Base", 25, "E", 98)
        supImprimeLinha(locLinha)

        'Montagem da Linha 08
        locLinha = VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, "Cep          Município", 25)
        supMontaLinha(locLinha, "Sigla UF", 8, "E", 48)
        supMontaLinha(locLinha, "CGC/CEI Causa Endereço", 22, "E", 98)
        supImprimeLinha(locLinha)
        'Montagem da Linha 09
        locLinha = VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, VB6Methods.Format6(LCEP, "#####-###", 0, 0), 9, "D")
        supMontaLinha(locLinha, LMunicipio.Value, 40, , 16)
        supMontaLinha(locLinha, LUF.Value, 2, , 54)
        supImprimeLinha(locLinha)
        'Montagem da Linha 10
        locLinha = VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, "Telefone", 8)
        supMontaLinha(locLinha, "Atv.Est.   Nat.Jud.  Propriet.   Dt.Base   Cod.Municipio", 60, , 22)
        supMontaLinha(locLinha, "Insc.no CGC/CEI       CGC/CEI anterior", 38, , 95)
        supImprimeLinha(locLinha)
        'Montagem da Linha 11
        locLinha = VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, LFone.Value, 13, , 3)
        supMontaLinha(locLinha, CStr(LAtivEconom), 7, , 22)
        supMontaLinha(locLinha, LNatJuridica.Value, 10, "D", 35)
        supMontaLinha(locLinha, LNrProprietarios, 2, "D", 45)
        supMontaLinha(locLinha, LDtMesBase, 2, "D", 57)
        supMontaLinha(locLinha, LcdMunicipio, 7, "D", 68)
        ' The inscription is printed as typed in the combo, not taken from the loaded company
        ' data.
        supMontaLinha(locLinha, cboCGCImp.Text, 14, "D", 96)
        ' The previous CGC/CEI field is always printed blank.
        supMontaLinha(locLinha, "", 14, "D", 119)
        supImprimeLinha(locLinha)
    End Sub
End Class
