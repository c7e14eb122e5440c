' Prints the body of a vacation-pay receipt and supports its level totals, using data already
' positioned in shared recordsets such as SnpRelatorio, snpInstalacaoFerias and snpControleQuebra.
' The receipt body is built in the locLinha buffer: company name, branch address, net amount in
' figures and in words, configured detail and observation texts, and signature lines. Address
' lookups read Filial, then EnderecoFilial or PosicaoLogradouro, and name the city through
' LeituraMunicipio. Per-level counts are reset by Inicializar_Array_De_Niveis and printed by
' Imprimir_Totais_Por_Nivel. The mskCdVias handlers keep the copy count at one or more.
Imports System.Math
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUERR
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports System.Windows.Forms
Imports SULibrary.modSUCTL
Imports GP.Comum
Imports GP.Dominio
Imports SULibrary.modSUPRINT
Partial Class clrReciboFer
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Selection parameters; nrNivelTotalizacao limits which levels get totals and
    ''' nrNivelSaltoPagina limits which level breaks force a new page.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    Dim locMascara As String = ""
    Dim locMensagem As String = ""
    Dim LocDtvenc As String = ""
    ''' <summary>
    ''' Shared 132-column line buffer, reused for every printed line; the receipt itself uses only
    ''' the first 80 columns.
    ''' </summary>
    Dim locLinha As New VBLibrary.VB6FixedString(132)
    Dim locTexto As String = ""
    Dim locTextoDetalhe As String = ""
    Dim locTextoObs As String = ""
    ''' <summary>
    ''' The amount in words is printed on two lines, each indented by 20 spaces, from these two
    ''' fields.
    ''' </summary>
    Dim locPrimeiroExtenso As String = ""
    Dim locSegundoExtenso As String = ""
    Dim locVlExtenso As String = ""
    Dim locExtenso As String = ""
    Dim locNaoEmitiuNada As New VBLibrary.VB6FixedString(1)

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents optDataPagamento As SUControls.ISUOptionButton

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Private Sub ImprimeRestantePagina()
        glbSQL = "SELECT * FROM  Empresa"
        ' If the Empresa or Filial query fails, nothing at all is printed for this receipt.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpEmpresa) = True Then
            glbSQL = "SELECT * FROM  Filial where cdFilial =" & SnpRelatorio("cdFilial").Value
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpFilial) = True Then
                supMontaLinha(locLinha, "--------------------------------------------------------------------------------", 80, "E", 1)
                supImprimeLinha(locLinha.Value, "")
                supImprimeLinha("", "")
                supMontaLinha(locLinha, "RECEBI DA EMPRESA : " & snpEmpresa("nmEmpresa").Value, 80, "E", 1)
                supImprimeLinha(locLinha.Value, "")
                ' A zero cdLogradouro means the branch has no link to the street register, so its
                ' free-text address is read from EnderecoFilial; otherwise the address is built
                ' from street type and street name through PosicaoLogradouro.
                If snpFilial("cdLogradouro").Value = 0 Then
                    glbSQL = "SELECT * FROM EnderecoFilial where CdFilial = " & SnpRelatorio("cdFilial").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, SnpEnderecoFilial) Then
                        ' A failed address query ends the method here, so the amount, texts and
                        ' signature lines are not printed.
                        Exit Sub
                    End If
                    If Not SnpEnderecoFilial.EOF Then
                        supMontaLinha(locLinha, "ESTABELECIDA A....: " & SnpEnderecoFilial("DsEndereco").Value, 80, "E", 1)
                        supImprimeLinha(locLinha.Value, "")
                        supMontaLinha(locLinha, "BAIRRO............: " & ProcuraBairro(snpFilial("cdPais").Value, snpFilial("cdUF").Value, snpFilial("cdMunicipio").Value, SnpEnderecoFilial("cdBairro").Value), 80, "E", 1)
                        supImprimeLinha(locLinha.Value, "")
                        supMontaLinha(locLinha, "CIDADE............: " & LeituraMunicipio(snpFilial("cdPais").Value, snpFilial("cdUF").Value, snpFilial("cdMunicipio").Value), 68, "E", 1)
                        ' The CEP is written into the same buffer starting at column 65, so the
                        ' city and the postal code come out on one printed line.
                        supMontaLinha(locLinha, " - CEP:" & Format6(SnpEnderecoFilial("cdCep").Value, "00000-000"), 16, "D", 65)
                        supImprimeLinha(locLinha.Value, "")
                    End If
                Else
                    ' The street segment is found by country, state, municipality, street code and
                    ' segment number, all taken from the branch row.
                    glbSQL = "SELECT * FROM PosicaoLogradouro where cdPais = " & snpFilial("cdPais").Value & " and cdUF = " & snpFilial("cdUF").Value & " and cdMunicipio = " & snpFilial("cdMunicipio").Value & " and CdLogradouro = " & snpFilial("cdLogradouro").Value & " and NrSegmento = " & snpFilial("nrSegmento").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, SnpPosicaoLogradouro) Then
                        Exit Sub
                    End If
                    If Not SnpPosicaoLogradouro.EOF Then
                        supMontaLinha(locLinha, "ESTABELECIDA A....: " & RTrim(ProcuraTpLogradouro(SnpPosicaoLogradouro("CdTipoLogradouro").Value)) & " " & RTrim(ProcuraLogradouro(snpFilial("cdPais").Value, snpFilial("cdUF").Value, snpFilial("cdMunicipio").Value, SnpPosicaoLogradouro("cdLogradouro").Value)), 80, "E", 1)
                        supImprimeLinha(locLinha.Value, "")

                        supMontaLinha(locLinha, "BAIRRO............: " & ProcuraBairro(snpFilial("cdPais").Value, snpFilial("cdUF").Value, snpFilial("cdMunicipio").Value, SnpPosicaoLogradouro("cdBairro").Value), 80, "E", 1)
                        supImprimeLinha(locLinha.Value, "")
                        supMontaLinha(locLinha, "CIDADE............: " & LeituraMunicipio(snpFilial("cdPais").Value, snpFilial("cdUF").Value, snpFilial("cdMunicipio").Value), 68, "E", 1)
                        supMontaLinha(locLinha, " - CEP:" & Format6(SnpPosicaoLogradouro("cdCep").Value, "00000-000"), 16, "D", 65)
                        supImprimeLinha(locLinha.Value, "")
                    End If
                End If
                supImprimeLinha("", "")
                supMontaLinha(locLinha, "A IMPORTÂNCIA DE  : ", 20, "E", 1)
                ' The value goes in a 14-character field starting at column 21, right after the
                ' 20-character label.
                supMontaLinha(locLinha, Format6(funFormataValor(LocLiquido, 2), "###,###,##0.00") & " -  ", 14, "D", 21)
                supImprimeLinha(locLinha.Value, "")
                locTamanho = 60
                ' Fills the two amount-in-words lines unless both already hold text from an
                ' earlier call.
                TrataExtenso(LocLiquido)
                supMontaLinha(locLinha, String6(20, " ") & Trim(locPrimeiroExtenso), 80, "D", 1)
                supImprimeLinha(locLinha.Value, "")
                supMontaLinha(locLinha, String6(20, " ") & Trim(locSegundoExtenso), 80, "D", 1)
                supImprimeLinha(locLinha.Value, "")
                locLinha.Value = " "
                supImprimeLinha(locLinha.Value, "")
                locTextoDetalhe = BuscaTexto(snpInstalacaoFerias("CdTextoDetalheRecibo").Value)
                ' Detail text comes from the vacation installation settings and is wrapped to 80
                ' columns to match the receipt width.
                loclinhas = supWordWrapString(locTextoDetalhe, 80, 0, True)
                locLinha.Value = " "
                supImprimeLinha(locLinha.Value, "")
                supMontaLinha(locLinha, "PARA CLAREZA E DOCUMENTO, FIRMO O PRESENTE RECIBO", 80, "E", 21)
                supImprimeLinha(locLinha.Value, "")
                locLinha.Value = " "
                supImprimeLinha(locLinha.Value, "")
                locLinha.Value = " "
                supImprimeLinha(locLinha.Value, "")
                supMontaLinha(locLinha, "----------------------------------      ----------------------------------------", 80, "E", 1)
                supImprimeLinha(locLinha.Value, "")
                supMontaLinha(locLinha, "           LOCAL E DATA                          ASSINATURA DO EMPREGADO        ", 80, "E", 1)
                supImprimeLinha(locLinha.Value, "")
                supMontaLinha(locLinha, "--------------------------------------------------------------------------------", 80, "E", 1)
                supImprimeLinha(locLinha.Value, "")
                supMontaLinha(locLinha, "OBSERVAÇÃO: ", 80, "E", 1)
                supImprimeLinha(locLinha.Value, "")

                locTextoObs = BuscaTexto(snpInstalacaoFerias("CdTextoObservacaoRecibo").Value)
                loclinhas = supWordWrapString(locTextoObs, 80, 0, True)
            End If
        End If
    End Sub
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
        ' Levels deeper than the configured totalization level, and levels with no records read,
        ' print nothing.
        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
            If locTabNiveis(Nivel).reglidos <> 0 Then
                ' A page break is requested only for break levels up to the jump level, and only
                ' when a page has not already been jumped.
                If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then
                    locSaltarDePagina = True
                End If
                locImprimeCabecalho = True
                ' The blank separator line is printed once, before the first total; clearing the
                ' flag stops it from being repeated for the next levels.
                If locImprimeTotal Then
                    supImprimeLinha("", "")
                    locImprimeTotal = False
                End If
                supImprimeLinha(locTabNiveis(Nivel).nome, "<CR>")
                ' Count line: 61 spaces, the label, then reglidos in a 4-character field.
                supImprimeLinha(String6(61, " ") & "Quantidade ==> " & Format6(locTabNiveis(Nivel).reglidos, "@@@@"), "")
            End If
        End If
    End Sub
    '--------------------------------------------------------------------- TOTAIS
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
        ' ZeraNivel is used as a flag; any non-zero value clears the level, and zero loads it from
        ' the current break row.
        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            ' The level name is the lotação code edited with locMascara, a dash, and the lotação
            ' name.
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, locMascara) & "-" & snpControleQuebra("nmLotacao").Value
        End If
        ' Both branches reset the value and record counters, so a level always starts counting
        ' from zero.
        locTabNiveis(Nivel).ValAtu = 0
        locTabNiveis(Nivel).reglidos = 0
    End Sub
    Private Function LeituraMunicipio(ByVal PPais As Object, ByVal PUF As Object, ByVal PMunicipio As Object) As String
        Dim locM As String = ""
        ' The join matches on both cdUF and cdPais, so a state code that repeats in another
        ' country does not mix in.
        glbSQL = "SELECT UnidadeFederacao.sgUF, * " &
                 "FROM Municipio INNER JOIN UnidadeFederacao ON (Municipio.cdUF = UnidadeFederacao.cdUF) AND " &
                 "(Municipio.cdPais = UnidadeFederacao.cdPais) WHERE Municipio.cdPais = " & PPais &
                 " and Municipio.cdUF = " & PUF &
                 " and Municipio.cdMunicipio = " & PMunicipio
        ' This call uses the shared glbSnapShot instead of a named recordset, so it must be closed
        ' before another query reuses it.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) = True Then
            If glbSnapShot.RecordCount > 0 Then
                ' The result is "<nmMunicipio> - <sgUF>"; with no matching row, or a failed query,
                ' an empty string is returned.
                locM = glbSnapShot("nmMunicipio").Value & " - " & glbSnapShot("sgUF").Value
            End If
            glbSnapShot.Close()
        End If
        LeituraMunicipio = locM
    End Function
    Private Sub MontaValorExtenso(ByVal parValor)
        locCalculo = 0
        locI = 0
        locVlExtenso = ""
        ' The value is formatted to two decimals before it is turned into Decimal, so 1234.5
        ' becomes 1234.50 before NumeroPorExtenso converts it to words.
        locVlExtenso = glbGenericas.NumeroPorExtenso(CDec(Format6(parValor, "0.00")), True)
        CompletaExtenso()
    End Sub
    Sub mskCdVias_Enter()
        Try
            ' Entering the field always resets the copy count to 1, replacing any earlier value.
            mskCdVias.Text = "1"
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Sub mskCdVias_Leave()
        Try
            ' If validation fails, the method returns and the text is left as typed.
            If supValidaCampo(mskCdVias) = False Then
                Exit Sub
            End If
            ' An empty or zero copy count becomes 1, so at least one copy is printed.
            If mskCdVias.Text = "" Or mskCdVias.Text = "0" Then
                mskCdVias.Text = "1"
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub TrataExtenso(ByVal parValor As Object)
        ' The words are rebuilt when either line is empty; when both already hold text they are
        ' reused unchanged, even if parValor is different.
        If Not (locPrimeiroExtenso <> "" And locSegundoExtenso <> "") Then
            MontaValorExtenso(parValor)
        End If
    End Sub
End Class
