' Fills the Stimulsoft data containers for three termination documents (rescisão, quitação,
' homologação) from the employee row in SnpRelatorio, class-level values and database lookups,
' then shows whichever documents are checked on the form. The rescisão container gets one row. The
' header routine calls Insert and writes employer, worker and contract fields. The verbas routine
' calls no Insert: it adds numbered earning lines, a gross total, pipe-delimited discount lists
' and totals to that same row, so the header must run first. Quitação and homologação each insert
' their own row and share glfValorLiquido; the Finaliza routines attach each container as "XML"
' and display it.
Imports VBLibrary.VB6Methods
Imports SULibrary

Partial Public Class clrGeraTermoRescisao
	Inherits SUControlador

    ''' <summary>
    ''' Opens a new row in the rescisão container; every Fields assignment below, and those made
    ''' later by ImpressaoNormalVerbasStimulsoft, land in this row.
    ''' </summary>
    Private Sub ImpressaoNormalCabecalhoStimulsoft()
        ' Imprimir cabeçalho do Termo de Rescisao
        glfContainerTermoRescisao.Insert()
        glfContainerTermoRescisao.Fields("varEmpregadorCnpj").AsString = LocCGC.Value
        glfContainerTermoRescisao.Fields("varEmpregadorRazaoSocial").AsString = LocNmEmpresa
        glfContainerTermoRescisao.Fields("varEmpregadorEndereco").AsString = locDsEnderecoFilial
        glfContainerTermoRescisao.Fields("varEmpregadorBairro").AsString = locNmBairroFilial
        glfContainerTermoRescisao.Fields("varEmpregadorMunicipio").AsString = LocNmCidade
        glfContainerTermoRescisao.Fields("varEmpregadorUF").AsString = locUF
        glfContainerTermoRescisao.Fields("varEmpregadorCEP").AsString = locCdCepFilial
        glfContainerTermoRescisao.Fields("varEmpregadorCNAE").AsString = LocCNAE
        glfContainerTermoRescisao.Fields("varEmpregadorCNPJTomador").AsString = BuscaCNPJEntidadeTomador()

        ' The worker address fields below read LocDsEnderecoPessoa, LocDsBairroPessoa,
        ' LocDsCidadePessoa, LocSgUfPessoa and LoccdCepPessoa only after this call returns, so it
        ' has to stay ahead of them.
        BuscaEnderecoPessoa()

        glfContainerTermoRescisao.Fields("varTrabalhadorPisPasep").AsString = SnpRelatorio.Fields("nrPis").Value
        glfContainerTermoRescisao.Fields("varTrabalhadorNome").AsString = SnpRelatorio.Fields("NmPessoa").Value
        glfContainerTermoRescisao.Fields("varTrabalhadorEndereco").AsString = LocDsEnderecoPessoa
        glfContainerTermoRescisao.Fields("varTrabalhadorBairro").AsString = LocDsBairroPessoa
        glfContainerTermoRescisao.Fields("varTrabalhadorMunicipio").AsString = LocDsCidadePessoa
        glfContainerTermoRescisao.Fields("varTrabalhadorUF").AsString = LocSgUfPessoa
        ' The mask puts a hyphen after the fifth digit, so the CEP 12345678 prints as 12345-678.
        glfContainerTermoRescisao.Fields("varTrabalhadorCEP").AsString = Format6(LoccdCepPessoa, "00000-000")
        ' CTPS prints as number/series/state joined by slashes, e.g. 1234567/00012/SP; an empty
        ' part still leaves its slash.
        glfContainerTermoRescisao.Fields("varTrabalhadorCTPS").AsString = SnpRelatorio.Fields("NrCarteiraProf").Value & "/" & SnpRelatorio.Fields("nrseriecarteiraprof").Value & "/" & SnpRelatorio.Fields("sgEstadoCarteira").Value
        ' Backslashes make the dots and hyphen literal, so 12345678901 prints as 123.456.789-01.
        glfContainerTermoRescisao.Fields("varTrabalhadorCPF").AsString = Format6(SnpRelatorio.Fields("nrCPF").Value, "000\.000\.000\-00")
        glfContainerTermoRescisao.Fields("varTrabalhadorDataNascimento").AsString = SnpRelatorio.Fields("DtNascimento").Value
        glfContainerTermoRescisao.Fields("varTrabalhadorNomeMae").AsString = SnpRelatorio.Fields("nmMae").Value

        ' glbSQL, the shared SQL text buffer, is borrowed to hold the contract-type label; only
        ' codes 0, 1 and 2 assign it, so for any other code the field receives whatever glbSQL
        ' held at this point.
        If locCdTipoContrato = 0 Then
            glbSQL = "Prazo Indeterminado"
        ElseIf locCdTipoContrato = 1 Then
            glbSQL = "Prazo Determinado COM Direito Recíproco de Rescisão Antecipada"
        ElseIf locCdTipoContrato = 2 Then
            glbSQL = "Prazo Determinado SEM Direito Recíproco de Rescisão Antecipada"
        End If
        glfContainerTermoRescisao.Fields("varContratoTipoContrato").AsString = glbSQL

        glfContainerTermoRescisao.Fields("varContratoCausaAfastamento").AsString = Me.locDsMotivo
        ' Two decimals with thousands grouping, e.g. 2500 prints as 2,500.00 (separators follow
        ' the current culture).
        glfContainerTermoRescisao.Fields("VarContratoRemuneracaoMesAnt").AsString = Format6(locSlrFixo, "###,###,###,##0.00")
        glfContainerTermoRescisao.Fields("varContratoDataAdmissao").AsString = SnpRelatorio.Fields("dtAdmissao").Value
        ' Ten spaces leave the notice date blank while still filling the field.
        glfContainerTermoRescisao.Fields("varContratoDataAvisoPrevio").AsString = Space(10)
        glfContainerTermoRescisao.Fields("varContratoDataAfastamento").AsString = locdtRescisao
        glfContainerTermoRescisao.Fields("varContratoCodigoAfastamento").AsString = locCdMotivo
        ' Two decimals plus a trailing percent sign, e.g. 12.5 becomes 12.50%; the TRCT and FGTS
        ' shares are written to separate fields.
        glfContainerTermoRescisao.Fields("varContratoPensaoAlimTRCT").AsString = Format6(locPerPensaoAlimenticiaTRCT, "###0.00") & "%"
        glfContainerTermoRescisao.Fields("varContratoPensaoAlimFGTS").AsString = Format6(locPerPensaoAlimenticiaFGTS, "###0.00") & "%"
        glfContainerTermoRescisao.Fields("varContratoCategoriaTrabalhador").AsString = BuscaCategoriaVinculo(SnpRelatorio.Fields("cdVinculoEmpregaticio").Value)
        glfContainerTermoRescisao.Fields("varContratoCodigoSindical").AsString = BuscaDescricao("Sindicato", SnpRelatorio.Fields("cdSindicato").Value, "cdSindicato", "CdSindicatoHomologanet", "")
        ' The union is looked up by cdSindicato three times, once each for its Homologanet code,
        ' its CGC number (masked with literal dots, slash and hyphen) and its description; the
        ' last two are joined with " - ".
        glfContainerTermoRescisao.Fields("varContratoCNPJNomeEntidadeSindical").AsString = Format6(BuscaDescricao("Sindicato", SnpRelatorio.Fields("cdSindicato").Value, "cdSindicato", "NrCGC", ""), "000\.000\.000\/0000-00") & " - " & BuscaDescricao("Sindicato", SnpRelatorio.Fields("cdSindicato").Value, "cdSindicato", "DsSindicato", "")

    End Sub

    ''' <summary>
    ''' Earning codes not starting with "1" each become an rrdN description and rrvN value when
    ''' their value is nonzero or chkImprimeTudo is 1, followed by TotalBruto. Codes starting with
    ''' "1" are then treated as discounts and written as two pipe-delimited strings plus the
    ''' discount and net totals.
    ''' </summary>
    Private Sub ImpressaoNormalVerbasStimulsoft()
        ' Variavel com campo CdVerbaHomologanet
        Dim locCdVerba As String

        ' Variavel para gravar o valor da verba
        Dim locValorVerba As Double

        ' Variaveis para preenchimento dos quadrados
        Dim locSQXNrLinha As Double
        Dim locSQXDespesas As Double

        ' Variavel para Previdencia
        Dim strCidSubi As String
        Dim strDsSVerba As String
        Dim strVDSCASubVerbasAUX As String
        Dim strVDSCASubVerbasI As String
        Dim strVDSCASubVerbasF As String
        Dim strStr As String
        Dim valoresStr As String

        ' Suffix for the next printed earning line; it advances only when a line is written, so
        ' skipped codes leave no gaps between rrd1, rrd2 and so on.
        Dim sqxVerba As Short
        Dim blnExiste As Boolean

        sqxVerba = 1

        ' Every code whose first character is not "1" is read as an earning; the doubled quotes
        ' produce a quoted "1" inside the SQL text.
        glbSQL = "SELECT VH.* FROM VerbasHomologanet VH " & _
                 " WHERE SUBSTRING(VH.CdVerbaHomologanet,1,1) <> ""1"" "

        ' On a failed earnings query the routine returns before writing any rrd/rrv field or
        ' total.
        If Not supCreateRecordset(glbSQL) Then Exit Sub

        Do While Not glbSnapShot.EOF

            ' Only when GlfnrPeriodosvencidos is positive and the code is 66 or 67 does a second
            ' query check for subcodes such as 66.1; blnExiste carries the answer into
            ' LeValorVerba and into the choice of description layout.
            If GlfnrPeriodosvencidos > 0 And (glbSnapShot("cdVerbaHomologanet").Value = "66" Or _
                    glbSnapShot("cdVerbaHomologanet").Value = "67") Then

                Dim rstCodVerbaPai As VBLibrary.DAORecordset

                blnExiste = False

                glbSQL = "SELECT top 1 VH.* FROM VerbasHomologanet VH"
                ' Embedded double quotes in the code are doubled so the value stays inside the
                ' quoted LIKE pattern; the trailing ".%" matches any subcode.
                glbSQL &= " where cdverbahomologanet like """ & Replace(CStr(glbSnapShot("cdVerbaHomologanet").Value), """", """""") & ".%"""

                ' A failed subcode query ends the whole routine mid-loop, so TotalBruto and the
                ' discount fields are not written. The recordset is closed right after the EOF
                ' test because only existence matters.
                If Not supCreateRecordset(glbSQL, , , , 2, , rstCodVerbaPai) Then Exit Sub
                If Not rstCodVerbaPai.EOF Then blnExiste = True
                rstCodVerbaPai.Close()
            End If

            ' inicializando o campo valor
            locCdVerba = ""
            'Verifica se na verba que está sendo pesquisada diz respeito a valores credito / debito
            locValorVerba = LeValorVerba(CStr(glbSnapShot("cdVerbaHomologanet").Value), "P", locCdVerba, blnExiste)


            ' entrando apenas se houver credito valor

            If (locValorVerba <> 0) Or chkImprimeTudo.Value = 1 Then
                ' Running gross total; as a local Double it starts at 0, is written as TotalBruto
                ' and later has the discounts subtracted for the net total.
                locSQXNrLinha += locValorVerba
                glfContainerTermoRescisao.Fields("rrv" & sqxVerba).AsString = Format6(locValorVerba, "###,###,##0.00")
                ' The first two characters of the code choose the description layout; only prefix
                ' "50" gets the period parsing below.
                strCidSubi = Mid(CStr(glbSnapShot("cdVerbaHomologanet").Value), 1, 2)

                '='CÓDIGO ** DESCRIÇÃO
                If strCidSubi = "50" Then
                    '=0 - VALOR DA PENSÃO - período DE 00/00/0000 A 00/00/0000
                    If InStr(CStr(glbSnapShot("DscVerbaHomologanet").Value), "/") > 0 Then

                        strVDSCASubVerbasAUX = Mid(CStr(glbSnapShot("DscVerbaHomologanet").Value), 1, InStr(CStr(glbSnapShot("DscVerbaHomologanet").Value), "/") - 1)
                        strDsSVerba = Mid(CStr(glbSnapShot("DscVerbaHomologanet").Value), Len6(strVDSCASubVerbasAUX), Len6(CStr(glbSnapShot("DscVerbaHomologanet").Value)))
                        ' The length comes from the first lowercase "f" in strDsSVerba, so the
                        ' description needs such a letter at position 4 or later for a
                        ' non-negative length.
                        strVDSCASubVerbasI = Mid(strDsSVerba, 2, InStr(strDsSVerba, "f") - 4)
                        strVDSCASubVerbasF = Mid(strDsSVerba, Len6(strVDSCASubVerbasI) + 3, Len6(CStr(glbSnapShot("DscVerbaHomologanet").Value)))


                        ' The line is code, space, AUX, the text from subBuscaDataRescisao, I, a
                        ' space, locCdVerba and F. A locCdVerba of "0" is printed literally
                        ' because the "##,##" mask shows no digit for zero; other values get
                        ' grouping, e.g. 1234 becomes 1,234.
                        glfContainerTermoRescisao.Fields("rrd" & sqxVerba).AsString = glbSnapShot("cdVerbaHomologanet").Value & _
                        " " & strVDSCASubVerbasAUX & _
                        subBuscaDataRescisao(locCdVerba) & _
                        strVDSCASubVerbasI & _
                        " " & If(locCdVerba = "0", "0", Format6(locCdVerba, "##,##")) & _
                        strVDSCASubVerbasF

                    Else
                        glfContainerTermoRescisao.Fields("rrd" & sqxVerba).AsString = glbSnapShot("cdVerbaHomologanet").Value & _
                        " " & _
                        glbSnapShot("DscVerbaHomologanet").Value & _
                        locCdVerba & _
                        DescAdicional(CStr(glbSnapShot("cdVerbaHomologanet").Value))
                    End If
                ElseIf blnExiste Then
                    ' With subcodes found, the layout matches the slash-free code-50 case: code,
                    ' description, locCdVerba appended directly, then DescAdicional.
                    glfContainerTermoRescisao.Fields("rrd" & sqxVerba).AsString = glbSnapShot("cdVerbaHomologanet").Value & _
                        " " & _
                        glbSnapShot("DscVerbaHomologanet").Value & _
                        locCdVerba & _
                        DescAdicional(CStr(glbSnapShot("cdVerbaHomologanet").Value))
                Else
                    ' Here locCdVerba is left out and a space separates the description from
                    ' DescAdicional.
                    glfContainerTermoRescisao.Fields("rrd" & sqxVerba).AsString = glbSnapShot("cdVerbaHomologanet").Value & _
                        " " & _
                        glbSnapShot("DscVerbaHomologanet").Value & _
                        " " & _
                        DescAdicional(CStr(glbSnapShot("cdVerbaHomologanet").Value))
                End If

                sqxVerba = sqxVerba + 1
            End If

            glbSnapShot.MoveNext()
        Loop

        ' Gravando Total Bruto
        glfContainerTermoRescisao.Fields("TotalBruto").AsString = Format6(locSQXNrLinha, "###,###,##0.00")


        'Inicio lógica para montar os valores e descrições das verbas de desconto
        glbSQL = "SELECT VH.* FROM VerbasHomologanet VH " & _
                 " WHERE SUBSTRING(VH.CdVerbaHomologanet,1,1) = ""1"" "

        ' Not on the Boolean result compared with 0 holds only when the call returns True (Not
        ' True is False, which equals 0), so this block runs only when the discount query
        ' succeeds.
        If (Not supCreateRecordset(glbSQL)) = 0 Then
            locSQXDespesas = 0
            strStr = ""
            valoresStr = ""

            While Not glbSnapShot.EOF()

                ' Discounts are read with "D" and a False subcode flag; no subcode lookup is made
                ' for them.
                locValorVerba = LeValorVerba(CStr(glbSnapShot("cdVerbaHomologanet").Value), "D", locCdVerba, False)

                ' entrando apenas se houver Debito valor
                If (locValorVerba <> 0) Or chkImprimeTudo.Value = 1 Then

                    locSQXDespesas += locValorVerba

                    ' Descriptions and values build two parallel pipe-terminated lists in the same
                    ' order, e.g. "101 A|102 B|" with "100.00|50.00|"; each entry, the last
                    ' included, ends with a pipe.
                    strStr &= glbSnapShot("cdVerbaHomologanet").Value & _
                        " " & _
                        glbSnapShot("DscVerbaHomologanet").Value & _
                        locCdVerba & _
                        DescAdicional(CStr(glbSnapShot("cdVerbaHomologanet").Value)) & _
                        "|"

                    valoresStr = valoresStr & _
                        Format6(locValorVerba, "###,###,##0.00") & _
                        "|"
                End If

                glbSnapShot.MoveNext()
            End While

            ' gravando descricoes e valores das verbas de desconto
            glfContainerTermoRescisao.Fields("StringDescricoes").AsString = strStr
            ' The discount and net totals follow; net is gross minus discounts, e.g. 1,500.00 -
            ' 200.00 = 1,300.00. None of these are written when the discount query fails.
            glfContainerTermoRescisao.Fields("StringValores").AsString = valoresStr

            ' Gravando Total de Desconto
            glfContainerTermoRescisao.Fields("TotalDescontos").AsString = Format6(locSQXDespesas, "###,###,##0.00")

            ' Gravando Total Liquido
            glfContainerTermoRescisao.Fields("TotalLiquido").AsString = Format6(locSQXNrLinha - locSQXDespesas, "###,###,##0.00")

        End If
        'Fim logica para montar os valores e descrições das verbas de desconto

    End Sub

    ''' <summary>
    ''' Each checked document is finalised on its own, in the fixed order rescisão, quitação,
    ''' homologação; unchecked ones are never shown.
    ''' </summary>
    Private Sub FinalizaRelatoriosStimulsoft()
        If ChkTermoRescisao.Value = CheckState.Checked Then
            FinalizaTermoRescisaoStimulsoft()
        End If
        If ChkTermoQuitacao.Value = CheckState.Checked Then
            FinalizaTermoQuitacaoStimulsoft()
        End If
        If ChkTermoHomo.Value = CheckState.Checked Then
            FinalizaTermoHomologacaoStimulsoft()
        End If
    End Sub

    Private Sub FinalizaTermoRescisaoStimulsoft()
        ' The filled container is attached under the name "XML" and only then is the report shown;
        ' the other two Finaliza routines follow the same order.
        glfRelatorioTermoRescisao.AdicionaContainer("XML", glfContainerTermoRescisao)
        glfRelatorioTermoRescisao.MostraRelatorio()
    End Sub

    Private Sub FinalizaTermoQuitacaoStimulsoft()
        glfRelatorioTermoQuitacao.AdicionaContainer("XML", glfContainerTermoQuitacao)
        glfRelatorioTermoQuitacao.MostraRelatorio()
    End Sub

    Private Sub FinalizaTermoHomologacaoStimulsoft()

        glfRelatorioTermoHomologacao.AdicionaContainer("XML", glfContainerTermoHomologacao)
        glfRelatorioTermoHomologacao.MostraRelatorio()

    End Sub

    ''' <summary>
    ''' Writes a subset of the rescisão header, without address, remuneration or union fields, plus
    ''' the net value.
    ''' </summary>
    Private Sub ImpressaoNormalQuitacaoStimulsoft()

        ' glfValorLiquido is shared with the homologação routine and "0" marks it as not yet
        ' computed, so whichever routine runs first calls funCalculaLiquidoRescisao and the other
        ' reuses the string.
        If glfValorLiquido = "0" Then glfValorLiquido = funCalculaLiquidoRescisao()

        ' Imprimir cabeçalho do Termo de Quitação
        glfContainerTermoQuitacao.Insert()
        glfContainerTermoQuitacao.Fields("varEmpregadorCnpj").AsString = LocCGC.Value
        glfContainerTermoQuitacao.Fields("varEmpregadorRazaoSocial").AsString = LocNmEmpresa
        ' Eleven @ placeholders pad the PIS to eleven characters, adding leading spaces to shorter
        ' values.
        glfContainerTermoQuitacao.Fields("varTrabalhadorPisPasep").AsString = Format6(SnpRelatorio.Fields("nrPis").Value, "@@@@@@@@@@@")
        glfContainerTermoQuitacao.Fields("varTrabalhadorNome").AsString = SnpRelatorio.Fields("NmPessoa").Value
        glfContainerTermoQuitacao.Fields("varTrabalhadorCTPS").AsString = SnpRelatorio.Fields("NrCarteiraProf").Value & "/" & SnpRelatorio.Fields("nrseriecarteiraprof").Value & "/" & SnpRelatorio.Fields("sgEstadoCarteira").Value
        glfContainerTermoQuitacao.Fields("varTrabalhadorCPF").AsString = Format6(SnpRelatorio.Fields("nrCPF").Value, "000\.000\.000\-00")
        glfContainerTermoQuitacao.Fields("varTrabalhadorDataNascimento").AsString = SnpRelatorio.Fields("DtNascimento").Value
        glfContainerTermoQuitacao.Fields("varTrabalhadorNomeMae").AsString = SnpRelatorio.Fields("nmMae").Value
        glfContainerTermoQuitacao.Fields("varContratoCausaAfastamento").AsString = Me.locDsMotivo
        glfContainerTermoQuitacao.Fields("varContratoDataAdmissao").AsString = SnpRelatorio.Fields("dtAdmissao").Value
        glfContainerTermoQuitacao.Fields("varContratoDataAvisoPrevio").AsString = Space(10)
        glfContainerTermoQuitacao.Fields("varContratoDataAfastamento").AsString = locdtRescisao
        glfContainerTermoQuitacao.Fields("varContratoCodigoAfastamento").AsString = locCdMotivo
        glfContainerTermoQuitacao.Fields("varContratoPensaoAlimFGTS").AsString = Format6(locPerPensaoAlimenticiaFGTS, "###0.00") & "%"
        glfContainerTermoQuitacao.Fields("varContratoCategoriaTrabalhador").AsString = BuscaCategoriaVinculo(SnpRelatorio.Fields("cdVinculoEmpregaticio").Value)
        glfContainerTermoQuitacao.Fields("varValorLiquido").AsString = glfValorLiquido

    End Sub

    ''' <summary>
    ''' Writes the quitação fields plus the union code and the union CGC and name.
    ''' </summary>
    Private Sub ImpressaoNormalHomologacaoStimulsoft()

        ' Same lazy computation as in the quitação routine, so both documents print the same net
        ' value.
        If glfValorLiquido = "0" Then glfValorLiquido = funCalculaLiquidoRescisao()

        ' Imprimir cabeçalho do Termo de Homologação
        glfContainerTermoHomologacao.Insert()
        glfContainerTermoHomologacao.Fields("varEmpregadorCnpj").AsString = LocCGC.Value
        glfContainerTermoHomologacao.Fields("varEmpregadorRazaoSocial").AsString = LocNmEmpresa
        glfContainerTermoHomologacao.Fields("varTrabalhadorPisPasep").AsString = Format6(SnpRelatorio.Fields("nrPis").Value, "@@@@@@@@@@@")
        glfContainerTermoHomologacao.Fields("varTrabalhadorNome").AsString = SnpRelatorio.Fields("NmPessoa").Value
        glfContainerTermoHomologacao.Fields("varTrabalhadorCTPS").AsString = SnpRelatorio.Fields("NrCarteiraProf").Value & "/" & SnpRelatorio.Fields("nrseriecarteiraprof").Value & "/" & SnpRelatorio.Fields("sgEstadoCarteira").Value
        glfContainerTermoHomologacao.Fields("varTrabalhadorCPF").AsString = Format6(SnpRelatorio.Fields("nrCPF").Value, "000\.000\.000\-00")
        glfContainerTermoHomologacao.Fields("varTrabalhadorDataNascimento").AsString = SnpRelatorio.Fields("DtNascimento").Value
        glfContainerTermoHomologacao.Fields("varTrabalhadorNomeMae").AsString = SnpRelatorio.Fields("nmMae").Value
        glfContainerTermoHomologacao.Fields("varContratoCausaAfastamento").AsString = Me.locDsMotivo
        glfContainerTermoHomologacao.Fields("varContratoDataAdmissao").AsString = SnpRelatorio.Fields("dtAdmissao").Value
        glfContainerTermoHomologacao.Fields("varContratoDataAvisoPrevio").AsString = Space(10)
        glfContainerTermoHomologacao.Fields("varContratoDataAfastamento").AsString = locdtRescisao
        glfContainerTermoHomologacao.Fields("varContratoCodigoAfastamento").AsString = locCdMotivo
        glfContainerTermoHomologacao.Fields("varContratoPensaoAlimFGTS").AsString = Format6(locPerPensaoAlimenticiaFGTS, "###0.00") & "%"
        glfContainerTermoHomologacao.Fields("varContratoCodigoSindical").AsString = BuscaDescricao("Sindicato", SnpRelatorio.Fields("cdSindicato").Value, "cdSindicato", "CdSindicatoHomologanet", "")
        glfContainerTermoHomologacao.Fields("varContratoCNPJNomeEntidadeSindical").AsString = Format6(BuscaDescricao("Sindicato", SnpRelatorio.Fields("cdSindicato").Value, "cdSindicato", "NrCGC", ""), "000\.000\.000\/0000-00") & " - " & BuscaDescricao("Sindicato", SnpRelatorio.Fields("cdSindicato").Value, "cdSindicato", "DsSindicato", "")
        glfContainerTermoHomologacao.Fields("varContratoCategoriaTrabalhador").AsString = BuscaCategoriaVinculo(SnpRelatorio.Fields("cdVinculoEmpregaticio").Value)
        glfContainerTermoHomologacao.Fields("varValorLiquido").AsString = glfValorLiquido

    End Sub


    ''' <summary>
    ''' Flag is reset to False before each return, so every call finds it False, sets inteiro to
    ''' True and returns True.
    ''' </summary>
    Private Function IsEXE() As Boolean
        ' Static keeps Flag between calls, but the reset below means no call sees it True on
        ' entry.
        Static Flag As Boolean
        Dim inteiro As Boolean
        If Flag = False Then
            Flag = True
            inteiro = Flag
        End If
        Flag = False
        Return inteiro
    End Function

#Region "Variavel do Cabeçalho"

#End Region

#Region "Variaveis de Endereço da Pessoa"

#End Region

End Class
