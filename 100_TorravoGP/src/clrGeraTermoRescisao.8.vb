' Builds the printed homologation term for a contract termination as fixed-width text, and loads
' supporting data into class-level fields. LeFilial queries the branch and company rows. It
' formats the employer's registration number into LocCGC and copies the name, address codes, FGTS
' account and CNAE into fields. ImpressaoNormalHomologacao reads LocCGC and LocNmEmpresa, plus the
' current SnpRelatorio row, and emits each boxed line through supImprimeLinha. leIntervalo uses
' the same SnpRelatorio row to fetch the FGTS withdrawal and movement codes. LeFilial and
' leIntervalo share glbSQL and the snpWk recordset, so each overwrites what the other left there.
' IncluiNovaLinha grows locEmissao by one slot and resizes the trgmatricula grid to match.
Imports GP.Comum
Imports GP.DAO
Imports GP.Dominio
Imports VBLibrary
Imports SULibrary
Imports System.Drawing.Printing


Imports SUControls
Imports LayoutsESocial.VB_S2299


Partial Public Class clrGeraTermoRescisao
    Inherits SUControlador



    ''' <summary>
    ''' Emits the term from top to bottom. Every boxed line is "|" plus 130 interior characters plus
    ''' "|", so each literal pairs its text with a Space or String6 pad sized to reach that width.
    ''' The second argument "&lt;N&gt;" is passed only for the three section headings.
    ''' </summary>
    Private Sub ImpressaoNormalHomologacao()
        Dim locnmsindicato As String = ""
        Dim loccnpj As String = ""
        Dim loccgcsindicato As String = ""


        ' "0" marks a net amount not yet computed. In that case it is computed here and stored
        ' back in glfValorLiquido, so a later call skips the calculation.
        If glfValorLiquido = "0" Then
            glfValorLiquido = funCalculaLiquidoRescisao()
        End If

        ' The normal title fills the 130-character interior exactly: 37 spaces + 56 characters of
        ' title + 37 spaces.
        If locTpCalculo = 1 Then
            supImprimeLinha("|" & VB6Methods.String6(37, " ") & "TERMO DE HOMOLOGAÇÃO DE RESCISÃO DE CONTRATO DE TRABALHO" & VB6Methods.String6(37, " ") & "|", "")
        Else
            supImprimeLinha("|" & VB6Methods.String6(23, " ") & "TERMO DE HOMOLOGAÇÃO DE RESCISAO DE CONTRATO DE TRABALHO - Rescisão Complementar" & VB6Methods.String6(24, " ") & "|", "")
        End If
        
        supImprimeLinha("|" & VB6Methods.String6(130, "_") & "|", "")
        supImprimeLinha(" EMPREGADOR", "<N>")
        supImprimeLinha("|" & VB6Methods.String6(130, "_") & "|", "")


        ' LocCGC and LocNmEmpresa are the values LeFilial fills. The name is padded up to 74
        ' characters so the closing bar stays in the same column.
        supImprimeLinha("| 01 CNPJ/CEI: " & Trim(LocCGC.Value) & " |02 Razão Social/Nome: " & LocNmEmpresa & Space(74 - VB6Methods.Len6(LocNmEmpresa)) & "|", "")
        supImprimeLinha("|" & VB6Methods.String6(130, "_") & "|", "")
        supImprimeLinha(" TRABALHADOR", "<N>")
        supImprimeLinha("|" & VB6Methods.String6(130, "_") & "|", "")
        ' The "@" mask right-aligns the PIS number in an 11-character field.
        supImprimeLinha("| 10 PIS/PASEP: " & VB6Methods.Format6(SnpRelatorio("nrPis").Value, "@@@@@@@@@@@", 0, 0) & "   | 11 Nome: " & SnpRelatorio("NmPessoa").Value & Space(90 - VB6Methods.Len6(SnpRelatorio("NmPessoa").Value)) & "|", "")
        supImprimeLinha("|" & VB6Methods.String6(130, "_") & "|", "")
        ' Number, series and UF are joined with "/" and padded to 17 characters so the CPF column
        ' starts at a fixed position.
        locSgEstadoCarteira = SnpRelatorio("NrCarteiraProf").Value & "/" & SnpRelatorio("nrseriecarteiraprof").Value & "/" & SnpRelatorio("sgEstadoCarteira").Value
        locSgEstadoCarteira &= Space(17 - VB6Methods.Len6(locSgEstadoCarteira))
        supImprimeLinha("| 17 Carteira de Trabalho (nº/série/UF): " & locSgEstadoCarteira & "| 18 CPF: " & VB6Methods.Format6(SnpRelatorio("nrCPF").Value, "000\.000\.000\-00", 0, 0) & Space(10) & "| 19 Data de Nascimento: " & SnpRelatorio("DtNascimento").Value & Space(4) & "|", "")
        supImprimeLinha("|" & VB6Methods.String6(130, "_") & "|", "")
        supImprimeLinha("| 20 Nome da Mãe: " & SnpRelatorio("nmMae").Value & Space(60 - VB6Methods.Len6(SnpRelatorio("nmMae").Value)) & Space(53) & "|", "")
        supImprimeLinha("|" & VB6Methods.String6(130, "_") & "|", "")
        supImprimeLinha(" CONTRATO", "<N>")
        supImprimeLinha("|" & VB6Methods.String6(130, "_") & "|", "")
        supImprimeLinha("| 22 Causa do Afastamento  " & Space(103) & " |", "")
        ' The motive is cut to 129 characters and then padded to 129. A long description is
        ' truncated rather than pushing the right border out.
        supImprimeLinha("| " & Mid(locDsMotivo, 1, 129) & Space(129 - VB6Methods.Len6(Mid(locDsMotivo, 1, 129))) & "| ", "")
        supImprimeLinha("|" & VB6Methods.String6(130, "_") & "|", "")
        supImprimeLinha("| 24 Data de Admissão | 25 Data do Aviso Prévio | 26 Data de Afastamento | 27 Cód. Afastamento   | 29 Pensão Alimentícia(%) (FGTS) |", "")
        ' The FGTS pension percentage is formatted twice: first to two decimals, then
        ' right-aligned in a 7-character field. For example, 12.5 becomes "12.50" and then "
        ' 12.50".
        supImprimeLinha("| " & SnpRelatorio("dtAdmissao").Value & Space(10) & "| | " & locdtRescisao & Space(13) & "| " & Trim(locCdMotivo) & Space(3 - VB6Methods.Len6(Trim(locCdMotivo))) & Space(19) & "|" & Space(24) & VB6Methods.Format6(VB6Methods.Format6(locPerPensaoAlimenticiaFGTS, "###0.00", 0, 0), "@@@@@@@", 0, 0) & "% " & "|", "")
        supImprimeLinha("|" & VB6Methods.String6(130, "_") & "|", "")
        supImprimeLinha("| 30 Categoria do Trabalhador " & Space(100) & " |", "")
        Dim locAux As String
        ' The category description is cut to 27 characters before being padded to 129.
        locAux = Mid(BuscaCategoriaVinculo(SnpRelatorio("cdVinculoEmpregaticio").Value), 1, 27)
        supImprimeLinha("| " & locAux & Space(129 - VB6Methods.Len6(locAux)) & "|", "")
        supImprimeLinha("|" & VB6Methods.String6(130, "_") & "|", "")
        supImprimeLinha("| 31 Código Sindical " & Space(23) & "| 32 CNPJ e Nome da Entidade Sindical Laboral " & Space(40) & " |", "")

        ' Three separate lookups on the Sindicato table use the same cdSindicato key, fetching
        ' NrCGC, DsSindicato and CdSindicatoHomologanet. The last one is also kept in the class
        ' field locCdSindicato.
        loccgcsindicato = BuscaDescricao("Sindicato", SnpRelatorio("cdSindicato").Value, "cdSindicato", "NrCGC", "")
        locnmsindicato = BuscaDescricao("Sindicato", SnpRelatorio("cdSindicato").Value, "cdSindicato", "DsSindicato", "")
        loccnpj = VB6Methods.Format6(loccgcsindicato, "000\.000\.000\/0000-00", 0, 0) & " - " & locnmsindicato

        locCdSindicato = BuscaDescricao("Sindicato", SnpRelatorio("cdSindicato").Value, "cdSindicato", "CdSindicatoHomologanet", "")
        ' Math.Max keeps the pad count at zero or more when the CNPJ-plus-name text exceeds 84
        ' characters, because Space rejects a negative count. Such a line then runs wider than the
        ' box instead of failing.
        supImprimeLinha("| " & locCdSindicato & Space(42 - VB6Methods.Len6(locCdSindicato)) & "| " & loccnpj & Space(Math.Max(0, 84 - VB6Methods.Len6(loccnpj))) & " |", "")

        supImprimeLinha("|" & VB6Methods.String6(130, "_") & "|", "")
        supImprimeLinha("", "")
        supImprimeLinha(" Foi prestada, gratuitamente, assistência na rescisão do contrato de trabalho, nos termos do artigo n.° 477, § 1°, da Consolidação das ", "")
        supImprimeLinha(" Leis do Trabalho (CLT), sendo comprovado neste ato o efetivo pagamento das verbas rescisórias especificadas no corpo do TRCT, no ", "")
        ' glfValorLiquido is inserted exactly as stored; no number formatting is applied here.
        supImprimeLinha(" valor líquido de R$ " & glfValorLiquido & ", o qual, devidamente rubricado pelas partes, é parte integrante do presente Termo de Homologação.", "")

        supImprimeLinha("", "")
        supImprimeLinha(" As partes assistidas no presente ato de rescisão contratual foram identificadas como legítimas conforme previsto na Instrução", "")
        supImprimeLinha(" Normativa/SRT n.° 15/2010. ", "")

        supImprimeLinha("", "")
        supImprimeLinha(" Fica ressalvado o direito de o trabalhador pleitear judicialmente os direitos informados no campo 155, abaixo.", "")
        supImprimeLinha("", "")
        supImprimeLinha("", "")

        supImprimeLinha(" ___________________/____, ____ de ________________________ de _______. ", "")
        supImprimeLinha("", "")
        supImprimeLinha("", "")
        supImprimeLinha("", "")
        supImprimeLinha("", "")
        supImprimeLinha(" ______________________________________________________________", "")
        supImprimeLinha(" 150 Assinatura do Empregador ou Preposto", "")
        supImprimeLinha("", "")
        supImprimeLinha("", "")
        supImprimeLinha("", "")
        supImprimeLinha("", "")
        supImprimeLinha(" ______________________________________________________________    ______________________________________________________________", "")
        supImprimeLinha(" 151 Assinatura do Trabalhador                                     152 Assinatura do Responsável Legal do Trabalhador  ", "")
        supImprimeLinha("", "")
        supImprimeLinha("", "")
        supImprimeLinha("", "")
        supImprimeLinha(" ______________________________________________________________    ______________________________________________________________", "")
        supImprimeLinha(" 153 Carimbo e Assinatura do Assistente                            154 Nome do Órgão Homologador", "")

        ' From here on, the lines are fixed text: the Ressalvas box with ten empty lines, the
        ' CAIXA field and the closing notice box.
        supImprimeLinha(VB6Methods.String6(1, " ") & VB6Methods.String6(130, "_"), "")
        supImprimeLinha("| 155 Ressalvas" & Space(116) & "|", "")
        supImprimeLinha("|" & VB6Methods.String6(130, " ") & "|", "")
        supImprimeLinha("|" & VB6Methods.String6(130, " ") & "|", "")
        supImprimeLinha("|" & VB6Methods.String6(130, " ") & "|", "")
        supImprimeLinha("|" & VB6Methods.String6(130, " ") & "|", "")
        supImprimeLinha("|" & VB6Methods.String6(130, " ") & "|", "")
        supImprimeLinha("|" & VB6Methods.String6(130, " ") & "|", "")
        supImprimeLinha("|" & VB6Methods.String6(130, " ") & "|", "")
        supImprimeLinha("|" & VB6Methods.String6(130, " ") & "|", "")
        supImprimeLinha("|" & VB6Methods.String6(130, " ") & "|", "")
        supImprimeLinha("|" & VB6Methods.String6(130, " ") & "|", "")
        supImprimeLinha("|__________________________________________________________________________________________________________________________________|", "")
        supImprimeLinha("| 156 Informações à CAIXA:                                                                                                         |", "")
        supImprimeLinha(" __________________________________________________________________________________________________________________________________", "")
        supImprimeLinha(" __________________________________________________________________________________________________________________________________", "")
        supImprimeLinha("|                                       A ASSISTÊNCIA NO ATO DA RESCISÃO CONTRATUAL É GRATUITA.                                    |", "")
        supImprimeLinha("|    Pode o trabalhador iniciar ação judicial quanto aos créditos resultantes das relações de trabalho até o limite de dois anos   |", "")
        supImprimeLinha("|                      após a extinção do contrato de trabalho (Inc. XXIX, Art. 7° da Constituição Federal/1988.)                  |", "")
        supImprimeLinha("|__________________________________________________________________________________________________________________________________|", "")

    End Sub


    ''' <summary>
    ''' Adds one slot while keeping existing contents, then sets the grid row count to the new upper
    ''' bound. For example, an upper bound of 3 becomes indexes 0..4 and Rows = 4.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve locEmissao(VB6ArrayMethods.UBound6(locEmissao, 1) + 1)

        trgmatricula.Rows = VB6ArrayMethods.UBound6(locEmissao, 1)
        trgmatricula.Refresh(0)
    End Sub

    ''' <summary>
    ''' The fields are reset first, so they keep these defaults when the query fails or returns no
    ''' row. LocCGC and LocNmEmpresa are not reset here, so in that case they keep whatever value
    ''' they had before.
    ''' </summary>
    Private Sub LeFilial()
        loccdpais = 0
        loccdUF = 0
        LocCdLogradouro = 0
        LocNrSegmento = 0
        locCdMunicipio = 0
        locNrContaFgts = " "
        LocCNAE = 0

        'sem inner join pois a empresa não está vinculada à integração
        glbSQL = "select Empresa.NrInscricao as CNPJ, cdAtividadeEconomica, TpInscricao, Filial.* from Filial,Empresa where " &
             "Filial.cdFilial = " & locCdFilial

        ' The parenthesised Not is applied to the return value before the comparison with 0.
        ' Reading therefore continues only when the call returns True (-1).
        If (Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC, TipoRecordset.Forward,
                            glbPlataforma, snpWk)) = 0 Then


            ' Only the first row is read. The query filters on Filial alone, so each Empresa row
            ' is paired with the branch and the remaining rows are ignored.
            If Not snpWk.EOF Then


                ' tpInscricao selects the layout. For type 1, the first eight digits of the
                ' company CNPJ column (zero-padded to 14) form the "12.345.678/" root. The branch
                ' nrInscricao is then added with mask 0000-00, so 123 gives "0001-23".
                If snpWk("tpInscricao").Value = 1 Then
                    LocCGC.Value = VB6Methods.Format6(VB6Methods.Format6(snpWk("CNPJ").Value, "00000000000000", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                    LocCGC.Value = Mid(LocCGC.Value, 1, 1) & Mid(LocCGC.Value, 2, 1) & "." &
                        Mid(LocCGC.Value, 3, 1) & Mid(LocCGC.Value, 4, 1) & Mid(LocCGC.Value, 5, 1) & "." &
                        Mid(LocCGC.Value, 6, 1) & Mid(LocCGC.Value, 7, 1) & Mid(LocCGC.Value, 8, 1) &
                        "/" & VB6Methods.Format6(snpWk("nrInscricao").Value, "0000-00", 0, 0)

                ElseIf snpWk("tpInscricao").Value = 2 Then
                    ' Types 2 and 3 produce the number zero-padded to 14 digits with no
                    ' punctuation. Any other tpInscricao leaves LocCGC unchanged.
                    LocCGC.Value = VB6Methods.Format6(VB6Methods.Format6(snpWk("nrInscricao").Value, "00000000000000", 0, 0), "@@@@@@@@@@@@@@", 0, 0)

                ElseIf snpWk("tpInscricao").Value = 3 Then
                    LocCGC.Value = VB6Methods.Format6(VB6Methods.Format6(snpWk("nrInscricao").Value, "00000000000000", 0, 0), "@@@@@@@@@@@@@@", 0, 0)

                ElseIf snpWk("tpInscricao").Value = 4 Then
                    ' Type 4 pads to 11 digits and shapes them as 000.000.000-00, so 12345678901
                    ' becomes "123.456.789-01".
                    LocCGC.Value = VB6Methods.Format6(VB6Methods.Format6(snpWk("nrInscricao").Value, "00000000000", 0, 0), "@@@@@@@@@@@", 0, 0)
                    LocCGC.Value = Mid(LocCGC.Value, 1, 1) & Mid(LocCGC.Value, 2, 1) & Mid(LocCGC.Value, 3, 1) & "." &
                        Mid(LocCGC.Value, 4, 1) & Mid(LocCGC.Value, 5, 1) & Mid(LocCGC.Value, 6, 1) & "." &
                        Mid(LocCGC.Value, 7, 1) & Mid(LocCGC.Value, 8, 1) & Mid(LocCGC.Value, 9, 1) & "-" &
                        Mid(LocCGC.Value, 10, 1) & Mid(LocCGC.Value, 11, 1)
                End If


                ' The name, address codes, FGTS account, CNAE and address number are copied from
                ' the row without conversion.
                LocNmEmpresa = snpWk("NmFilial").Value

                LocCdLogradouro = snpWk("cdLogradouro").Value
                LocNrSegmento = snpWk("nrSegmento").Value
                loccdpais = snpWk("cdPais").Value
                loccdUF = snpWk("cdUF").Value
                locCdMunicipio = snpWk("cdMunicipio").Value
                locNrContaFgts = snpWk("NrContaFgts").Value
                LocCNAE = snpWk("CdAtividadeEconomica").Value
                LocnrEnderecoFilial = snpWk("NrEndereco").Value

            End If
        End If
    End Sub

    ''' <summary>
    ''' SnpRelatorio must be positioned on the employee's row, since its cdDesligamento is the
    ''' lookup key. Both codes start as "" and nulls map to "". A missing row or a null column
    ''' therefore leaves an empty string.
    ''' </summary>
    Private Sub leIntervalo()
        LocCdSaqueFgts = ""
        LocCdMovimentacaoFgts = ""

        glbSQL = "SELECT CdSaqueFgts,CdMovimentacaoFgts FROM IntervaloDesligamento where CdDesligamento = " & SnpRelatorio("cdDesligamento").Value

        If (Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC, TipoRecordset.Forward,
                            glbPlataforma, snpWk)) = 0 Then

            If Not snpWk.EOF Then

                If IsNull(snpWk("CdSaqueFgts").Value) Then
                    LocCdSaqueFgts = ""
                Else
                    LocCdSaqueFgts = snpWk("CdSaqueFgts").Value
                End If

                If IsNull(snpWk("CdMovimentacaoFgts").Value) Then
                    LocCdMovimentacaoFgts = ""
                Else
                    LocCdMovimentacaoFgts = snpWk("CdMovimentacaoFgts").Value
                End If

            End If
        End If
    End Sub

End Class
