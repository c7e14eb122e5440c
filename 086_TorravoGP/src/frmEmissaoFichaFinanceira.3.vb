' Prints the heading block of one employee contract's financial sheet, using the matrícula and
' contract held in locMatriculaAnt and locSqContratoAnt. For an analytic selection it prints the
' identification line. When the registration-data box is checked it fills a work table through
' subTabelaHistorico and queries it with person, lotação, bank, agency and account-type data. It
' then prints the lotação and situation, personal documents, address and bank details. Last, it
' fills the shared glbColunas headings and prints them through supMontaImprimeLinhaDetalhe, which
' the detail lines printed later follow.
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports GP.Comum.modCOMUM
Imports GP.Comum.modSITUACAO
Imports GP.Comum.modVARIAVEISEXTERNAS
Imports GP.DAO.ModDAO
Imports GP.GPLIB.modGPLIB

Partial Public Class frmEmissaoFichaFinanceira
    Inherits frmBase

    ''' <summary>
    ''' Reads form-level state (the current contract, the date fields and the selection data) and
    ''' writes printed lines through supImprimeLinha. It returns nothing, and it returns early if
    ''' any query fails.
    ''' </summary>
    Private Sub ImprimeCabecalhoNome()

        Dim lcSQL As String = ""
        Dim locTabelaWork As DAORecordset
        Dim locrsPessoa As DAORecordset
        Dim locrsEnderecoPessoa As DAORecordset
        Dim locrsPosicaoLogradouro As DAORecordset

        Dim locCdPessoa As Integer
        Dim LocUF As String = ""
        Dim LocCdLotacao As String = ""
        Dim LocDsLotacao As String = ""
        Dim LocMascaraLotacao As String = ""

        If dadosSelecaoFuncionario.inAnalitico = True Then
            ' The fixed runs of spaces place each heading over the matching field of the next
            ' line.
            supImprimeLinha("Nome" & VB6Methods.String6(28, " ") & "Matr/Contr        Cargo" & VB6Methods.String6(30, " ") & "CTPS" & VB6Methods.String6(16, " ") & "Admissão     Rescisão" & "", "")
            ' Space(n - Len) pads a value to a fixed width: 6 for the CTPS number, 4 for series
            ' and 4 for state. For example, CTPS "123" gets 3 spaces before the slash, so the
            ' later columns stay aligned.
            supImprimeLinha(locNomeFuncionario.Value & " " & VB6Methods.Format6(locMatriculaAnt, "@@@@@@-@", 0, 0) & "/" & locSqContratoAnt & "         " & LocCdCargo & "-" & locdsCargo.Value & "   " & locNrCarteiraProf.Value & Space(6 - VB6Methods.Len6(locNrCarteiraProf.Value)) & "/" & locNrSerieCarteiraProf.Value & Space(4 - VB6Methods.Len6(locNrSerieCarteiraProf.Value)) & "/" & locSgEstadoCarteira.Value & Space(4 - VB6Methods.Len6(locSgEstadoCarteira.Value)) & "    " & LocDtAdmissao & "   " & locdtRescisao & "", "")

            If CType(chkImprimirDadosCadastrais, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbChecked Then

                ' The name comes from Timer (seconds since midnight) formatted as six digits, for
                ' example "WorkDC045297". The work table name therefore depends on the time of the
                ' call.
                locTabelaWorkDadosCadastrais = "WorkDC" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

                ' Must run before the SELECT below, which reads its columns from this work table.
                ' The contract state is taken as of the "Até" date.
                subTabelaHistorico(locTabelaWorkDadosCadastrais, locMatriculaAnt, locSqContratoAnt, mskDtAte.FormattedText)

                lcSQL = "SELECT L.cdLotacao, DTNASCIMENTO, P.CDPESSOA, NRCPF, NRPIS, nrIdentidade , NrAgenciaContaCorrente, NrBancoContaCorrente , NrContaCorrente , F.cdTipoContaCorrente, dgContaCorrente, dgAgencia, nmAgencia, nmBanco , dsTipoContaCorrente, L.dsLotacao "
                lcSQL = lcSQL & " FROM " & locTabelaWorkDadosCadastrais & " F "
                lcSQL = lcSQL & " LEFT JOIN PESSOA P ON (P.CdPessoa = F.CdPessoa )"
                ' Lotação is joined only within the principal organogram. Other organograms are
                ' resolved separately further down.
                lcSQL = lcSQL & " LEFT JOIN LOTACAO L ON (L.cdlocal = F.cdlocal and L.cdOrganograma = " & glbcdOrganogramaPrincipal & ")"
                lcSQL = lcSQL & " LEFT JOIN BANCO B ON (B.nrBanco = F.NrBancoContaCorrente )"
                lcSQL = lcSQL & " LEFT JOIN AGENCIA AG ON (F.NrBancoContaCorrente = Ag.nrBanco and F.NrAgenciaContaCorrente = Ag.nrAgencia)"
                lcSQL = lcSQL & " LEFT JOIN TipoContaCorrente TCC ON (TCC.cdTipoContaCorrente = F.cdTipoContaCorrente )"
                lcSQL = lcSQL & " WHERE F.cdMatricula = " & locMatriculaAnt & " And F.sqContrato = " & locSqContratoAnt

                ' On failure the whole routine exits, which also skips the column headings at its
                ' end.
                If Not supCreateRecordset(lcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinaset, glbPlataforma, locTabelaWork) Then Exit Sub

                If locTabelaWork.EOF = False Then
                    locCdPessoa = locTabelaWork("cdPessoa").Value

                    ' Runs before the lotação line, which prints GlbSituacao(1) after this call.
                    VerificaSituacao(locMatriculaAnt, locSqContratoAnt, mskDtDe.FormattedText, mskDtAte.FormattedText)

                    ' For a non-principal organogram, the principal lotação is passed in
                    ' glbParametro/glbParametro1 to zzzIndicadorFuncional, and the values left
                    ' there afterwards are printed. GlbMascara is replaced by that organogram's
                    ' mask.
                    If dadosSelecaoFuncionario.cdOrganograma <> glbcdOrganogramaPrincipal Then
                        GlbMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
                        glbParametro = locTabelaWork("cdLotacao").Value
                        glbParametro1 = locTabelaWork("dsLotacao").Value
                        zzzIndicadorFuncional(dadosSelecaoFuncionario.cdOrganograma, mskDtDe.FormattedText, locMatriculaAnt, locSqContratoAnt)
                        LocCdLotacao = glbParametro
                        LocDsLotacao = glbParametro1

                    Else
                        ' For the principal organogram, the lotação comes straight from the query
                        ' and the current GlbMascara is used.
                        LocMascaraLotacao = GlbMascara
                        LocCdLotacao = locTabelaWork("cdLotacao").Value
                        LocDsLotacao = locTabelaWork("dsLotacao").Value
                    End If

                    ' Turns the mask into a Format pattern: dots become literal dots and each #
                    ' becomes a zero-padding digit, so "##.###" becomes "00\.000".
                    LocMascaraLotacao = Replace(LocMascaraLotacao, ".", "\.")
                    LocMascaraLotacao = Replace(LocMascaraLotacao, "#", "0")
                    ' The padding counts only "Lotação: " plus the description, not the formatted
                    ' code.
                    supImprimeLinha("Lotação: " & VB6Methods.Format6(LocCdLotacao, LocMascaraLotacao, 0, 0) & " - " & LocDsLotacao & Space(85 - VB6Methods.Len6("Lotação: " & LocDsLotacao)) & "Situação: " & GlbSituacao(1), "")

                    supImprimeLinha("", "")

                    ' The CPF pattern inserts dots and a dash into the digit string, and the birth
                    ' date prints as day/month/year.
                    supImprimeLinha("Data de Nascimento: " & VB6Methods.Format6(locTabelaWork("DtNascimento").Value, "DD/MM/YYYY", 0, 0) & Space(10) & "CPF: " & VB6Methods.Format6(locTabelaWork("nrCPF").Value, "000\.000\.###\-##", 0, 0) & Space(10) & "PIS: " & locTabelaWork("nrPis").Value & Space(10) & "Identidade: " & locTabelaWork("NrIdentidade").Value, "")

                    'Aqui começa os dados do endereço do trabalhador
                    lcSQL = "SELECT * FROM Pessoa"
                    ' The address comes from the Pessoa row of the person found in the work table.
                    lcSQL = lcSQL & " Where cdPessoa = " & locCdPessoa

                    If Not supCreateRecordset(lcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinaset, glbPlataforma, locrsPessoa) Then Exit Sub

                    If locrsPessoa.EOF = False Then

                        ' A cdLogradouro of 0 means no registered street. In that case the
                        ' free-text address in EnderecoPessoa is used instead of the street
                        ' tables.
                        If locrsPessoa("cdLogradouro").Value = 0 Then
                            glbSQL = "SELECT * FROM EnderecoPessoa where CdPessoa = " & locrsPessoa("cdPessoa").Value

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinaset, glbPlataforma, locrsEnderecoPessoa) Then Exit Sub

                            If locrsEnderecoPessoa.EOF = False Then
                                LocUF = ProcuraUF(locrsPessoa("cdPais").Value, locrsPessoa("cdUF").Value)

                                ' The address text is cut to 64 characters and padded to 66, so
                                ' "CEP:" starts at a fixed column. A 40-character address gets 26
                                ' spaces. The UF text is cut to its first two characters.
                                supImprimeLinha(Microsoft.VisualBasic.Left(Trim("Endereço: " & locrsEnderecoPessoa("DsEndereco").Value & ", " & locrsPessoa("NrEndereco").Value & " - " & ProcuraBairro(locrsPessoa("cdPais").Value, locrsPessoa("cdUF").Value, locrsPessoa("cdMunicipio").Value, locrsEnderecoPessoa("cdBairro").Value)), 64) & Space(66 - VB6Methods.Len6(Microsoft.VisualBasic.Left(Trim("Endereço: " & locrsEnderecoPessoa("DsEndereco").Value & ", " & locrsPessoa("NrEndereco").Value & " - " & ProcuraBairro(locrsPessoa("cdPais").Value, locrsPessoa("cdUF").Value, locrsPessoa("cdMunicipio").Value, locrsEnderecoPessoa("cdBairro").Value)), 64))) & "CEP: " & VB6Methods.Format6(locrsEnderecoPessoa("cdCep").Value, "00\.0##\-###", 0, 0) & Space(8) & "Cidade: " & LeituraMunicipio(locrsPessoa("cdPais").Value, locrsPessoa("cdUF").Value, locrsPessoa("cdMunicipio").Value) & " - " & Microsoft.VisualBasic.Left(LocUF, 2), "")
                            End If

                            locrsEnderecoPessoa.Close()
                        Else
                            ' The street segment is located by country, UF, municipality, street
                            ' code and segment number, all taken from Pessoa.
                            glbSQL = "SELECT * FROM PosicaoLogradouro where cdPais = " & locrsPessoa("cdPais").Value & " and cdUF = " & locrsPessoa("cdUF").Value & " and cdMunicipio = " & locrsPessoa("cdMunicipio").Value & " and CdLogradouro = " & locrsPessoa("cdLogradouro").Value & " and NrSegmento = " & locrsPessoa("nrSegmento").Value

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinaset, glbPlataforma, locrsPosicaoLogradouro) Then Exit Sub

                            If locrsPosicaoLogradouro.EOF = False Then
                                LocUF = ProcuraUF(locrsPessoa("cdPais").Value, locrsPessoa("cdUF").Value)

                                ' Same layout as the free-text case, but the address is built from
                                ' street type plus street name, and the bairro comes from the
                                ' street segment.
                                supImprimeLinha(Microsoft.VisualBasic.Left(Trim("Endereço: " & RTrim(ProcuraTpLogradouro(locrsPosicaoLogradouro("cdTipoLogradouro").Value)) & " " & RTrim(ProcuraLogradouro(locrsPessoa("cdPais").Value, locrsPessoa("cdUF").Value, locrsPessoa("cdMunicipio").Value, locrsPosicaoLogradouro("cdLogradouro").Value)) & ", " & locrsPessoa("NrEndereco").Value & " - " & ProcuraBairro(locrsPessoa("cdPais").Value, locrsPessoa("cdUF").Value, locrsPessoa("cdMunicipio").Value, locrsPosicaoLogradouro("cdBairro").Value)), 64) & Space(66 - VB6Methods.Len6(Microsoft.VisualBasic.Left(Trim("Endereço: " & RTrim(ProcuraTpLogradouro(locrsPosicaoLogradouro("cdTipoLogradouro").Value)) & " " & RTrim(ProcuraLogradouro(locrsPessoa("cdPais").Value, locrsPessoa("cdUF").Value, locrsPessoa("cdMunicipio").Value, locrsPosicaoLogradouro("cdLogradouro").Value)) & ", " & locrsPessoa("NrEndereco").Value & " - " & ProcuraBairro(locrsPessoa("cdPais").Value, locrsPessoa("cdUF").Value, locrsPessoa("cdMunicipio").Value, locrsPosicaoLogradouro("cdBairro").Value)), 64))) & "CEP: " & VB6Methods.Format6(locrsPosicaoLogradouro("cdCep").Value, "00\.0##\-###", 0, 0) & Space(8) & "Cidade: " & LeituraMunicipio(locrsPessoa("cdPais").Value, locrsPessoa("cdUF").Value, locrsPessoa("cdMunicipio").Value) & " - " & Microsoft.VisualBasic.Left(LocUF, 2), "")
                            End If

                            locrsPosicaoLogradouro.Close()
                        End If

                        ' The bank section reads the rows already joined in the work-table query.
                        supImprimeLinha("", "")
                        supImprimeLinha("Dados Bancários:", "")
                        ' The bank part is padded to 50 characters so the agency data starts at a
                        ' fixed column.
                        supImprimeLinha("Banco: " & locTabelaWork("NrBancoContaCorrente").Value & " - " & locTabelaWork("NmBanco").Value & Space(50 - VB6Methods.Len6("Banco: " & locTabelaWork("NrBancoContaCorrente").Value & " - " & locTabelaWork("NmBanco").Value)) & "Agência: " & locTabelaWork("NrAgenciaContaCorrente").Value & "-" & locTabelaWork("DgAgencia").Value & " - " & locTabelaWork("NmAgencia").Value, "")
                        ' The account check digit is appended only when it is not blank: "12345"
                        ' with digit "6" prints "12345-6", while a blank digit prints "12345".
                        supImprimeLinha("Número da conta-corrente: " & locTabelaWork("NrContaCorrente").Value & If(Trim(locTabelaWork("dgContaCorrente").Value) = "", "", "-" & locTabelaWork("dgContaCorrente").Value) & Space(50 - VB6Methods.Len6("Número da conta-corrente: " & locTabelaWork("NrContaCorrente").Value & If(Trim(locTabelaWork("dgContaCorrente").Value) = "", "", "-" & locTabelaWork("dgContaCorrente").Value))) & "Tipo da conta-corrente: " & locTabelaWork("cdTipoContaCorrente").Value & " - " & locTabelaWork("dsTipoContaCorrente").Value, "")
                        locTabelaWork.Close()

                        locrsPessoa.Close()
                    End If
                End If
            End If
        End If

        ' From here on the code runs for every call that was not cut short, analytic or not.
        supImprimeLinha("", "")

        ' The 24 heading cells are Verba, Cat. and Ret., then five Comp./Valor pairs, with
        ' single-space cells in between. The indices start at 1.
        glbColunas(1).dsTexto = "Verba            "
        glbColunas(2).dsTexto = " "
        glbColunas(3).dsTexto = "Cat."
        glbColunas(4).dsTexto = " "
        glbColunas(5).dsTexto = "Ret."
        glbColunas(6).dsTexto = "Comp."
        glbColunas(7).dsTexto = " "
        glbColunas(8).dsTexto = "Valor"
        glbColunas(9).dsTexto = " "
        glbColunas(10).dsTexto = "Comp."
        glbColunas(11).dsTexto = " "
        glbColunas(12).dsTexto = "Valor"
        glbColunas(13).dsTexto = " "
        glbColunas(14).dsTexto = "Comp."
        glbColunas(15).dsTexto = " "
        glbColunas(16).dsTexto = "Valor"
        glbColunas(17).dsTexto = " "
        glbColunas(18).dsTexto = "Comp."
        glbColunas(19).dsTexto = " "
        glbColunas(20).dsTexto = "Valor"
        glbColunas(21).dsTexto = " "
        glbColunas(22).dsTexto = "Comp."
        glbColunas(23).dsTexto = " "
        glbColunas(24).dsTexto = "Valor"

        ' Builds and prints the heading line from the glbColunas texts set just above.
        supMontaImprimeLinhaDetalhe()
        supImprimeLinha("", "")

    End Sub


End Class
