' Looks up a grouped company's registration record for the selected base year and inscription
' number. It copies the name, address, phone, economic activity, legal nature, base month, owner
' count and municipality into screen controls and private fields. The query runs forward-only
' against the company database, then either the found values or placeholder defaults are written,
' and the recordset is closed.
Imports Torravo.GP.clsGlobal
Imports SUControls
Imports SULibrary
Imports SULibrary.modSUControles
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.modVB

Partial Public Class clrAcertoRais
    Inherits SULibrary.SUControlador

    Private locPrimeiraVez As Short
    Private locNrCGC As Double
    Private locNrPrefixo As Short
    Private LocCdInscricao As Double
    Private locRetorno As Short
    Private locIndice As Short
    Private LocCGC As Short
    Private locLen As Short
    ''' <summary>
    ''' Base year that filters the EmpresaAgrupadaRais query; it must hold the intended year before
    ''' Busca_Dados_Empresa_Agrupada runs.
    ''' </summary>
    Private locAnoBase As Short

    ''' <summary>
    ''' Company values kept as numbers rather than shown in controls; the lookup sets them to zero
    ''' when no row matches.
    ''' </summary>
    Private LCEP As Integer
    Private LAtivEconom As Integer
    Private LDtMesBase As Short
    Private LNrProprietarios As Short
    Private LcdMunicipio As Integer

    Private snpRaisValor As DAORecordset
    Private snpRAIS As DAORecordset
    Private SnpConsulta As DAORecordset
    Private snpEmpresa As DAORecordset
    Private SnpInstalacaoRais As DAORecordset
    Private snpWk As DAORecordset

    Private locTabItens() As String
    Private locTabelaCampo() As typQualquer
    Private locTabelaHoras() As typQualquer
    Private locCdFilial As Short
    Private locDias1 As Short
    Private locDias2 As Short
    Private locDias3 As Short
    Private locDiasToT As Short

    Private locInAcerto
    Private snpAcerto As DAORecordset
    Private loccdSindicato As Short

    Private loccdFilialTransf As Short
    Private locinTotalizaFilial As Short
    Private locDlgRais As Short


    Public WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    ''' <summary>
    ''' The query text is built by concatenating the year and inscription number. Only a return of 0
    ''' from supCreateRecordset leads to filling the values; on any other result nothing is changed
    ''' and nothing is closed.
    ''' </summary>
    Private Sub Busca_Dados_Empresa_Agrupada(ByVal PnrInscricao As Double)
        Dim SnpEmpresaAgrupada As DAORecordset

        If supCreateRecordset(
                   "SELECT * FROM EmpresaAgrupadaRais" &
                   " WHERE dtAnoBase = " & locAnoBase &
                   " AND   nrInscricao = " & PnrInscricao,
                   0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                   TipoRecordset.Forward,
                   glbPlataforma, SnpEmpresaAgrupada) = 0 Then

            ' Only the first matching row is read; any further rows with the same year and
            ' inscription are ignored.
            If Not SnpEmpresaAgrupada.EOF Then
                LEmpresa.Value = SnpEmpresaAgrupada("nmEmpresa").Value
                LEndereco.Value = SnpEmpresaAgrupada("dsEndereco").Value
                LBairro.Value = SnpEmpresaAgrupada("NmBairro").Value
                LCEP = SnpEmpresaAgrupada("cdCep").Value
                LMunicipio.Value = SnpEmpresaAgrupada("nmMunicipio").Value
                LUF.Value = SnpEmpresaAgrupada("sgUF").Value
                LFone.Value = SnpEmpresaAgrupada("nrFone").Value
                LAtivEconom = SnpEmpresaAgrupada("CdAtividadeEconomica").Value
                LNatJuridica.Value = SnpEmpresaAgrupada("CdNaturezaJuridica").Value
                LDtMesBase = SnpEmpresaAgrupada("DtMesDataBase").Value
                LNrProprietarios = SnpEmpresaAgrupada("nrProprietarios").Value
                LcdMunicipio = SnpEmpresaAgrupada("cdMunicipio").Value
            Else
                ' With no match, the name shows "Não Encontrada" and every other value is blanked
                ' or zeroed, so data from an earlier lookup is not left on screen.
                LEmpresa.Value = "Não Encontrada"
                LEndereco.Value = ""
                LBairro.Value = ""
                LCEP = 0
                LMunicipio.Value = ""
                LUF.Value = ""
                LFone.Value = ""
                LAtivEconom = 0
                LNatJuridica.Value = ""
                LDtMesBase = 0
                LNrProprietarios = 0
                LcdMunicipio = 0
            End If
            ' Closing happens only inside the success branch, the one case where the recordset was
            ' opened.
            SnpEmpresaAgrupada.Close()
        End If
    End Sub

End Class
