' Prints alimony payment receipts for employees' beneficiaries from payroll records, one receipt
' per employee, contract and beneficiary. The print handler first validates the form and builds
' one query that joins beneficiaries with the payroll entries of the chosen base month and
' calculation type. It then walks the rows in order, opening a receipt with ImprimeParteInicial
' when the beneficiary key changes, printing one line per payroll item, and closing it with
' ImprimeParteFinal. Company header data, the template text and the amount in words are held in
' form-level fields that these routines share. The order of calls between them matters.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Public Class frmReciboPensaoAlimenticia

    '#########################################################################
    'OBJETIVO...: CONTROLE DE RECIBO DE PENSÃO ALIMENTÍCIA
    '#########################################################################
    Dim dadosSelecaoFuncionario As Seleciona
    Dim snpInstalacaoAusenciaFerias As DAORecordset
    Dim snpInstalacaoAfastamentoFerias As DAORecordset
    Dim snpTipoCalculo As DAORecordset
    ''' <summary>
    ''' Template text read from the Texto table by BuscaTexto; ImprimeParteFinal copies it into the
    ''' class-level locLinha before filling in the placeholders.
    ''' </summary>
    Dim LocDsTexto As String
    ''' <summary>
    ''' Base date kept as the first day of the chosen month, for example "01/" plus the month and
    ''' year; it drives the competency filter and the inclusion and limit checks.
    ''' </summary>
    Dim locDtBase As String
    ''' <summary>
    ''' Set by Critica: -1 when every check passed, 0 when one failed.
    ''' </summary>
    Dim LocOkCriticas As Short
    Dim LocDtFerias As String
    Dim locLen As Short
    ''' <summary>
    ''' Calculation type code found from the combo text; only 9, 6 and 1 are offered, and 9 is the
    ''' fallback.
    ''' </summary>
    Dim locTpCalculo As Short
    Dim locPrimeiroExtenso As String
    Dim locSegundoExtenso As String
    Dim locVlExtenso As String
    Dim locExtenso As String
    Dim locCalculo As Short
    ''' <summary>
    ''' Shared scratch width: used as a loop counter and column position, and set to 80 just before
    ''' TrataExtenso, because CompletaExtenso reads it as the width of each line of the amount in
    ''' words.
    ''' </summary>
    Dim locTamanho As Short
    Dim locI As Short
    Dim LocEndereco As String
    Dim locUF As String
    Dim locNmUF As String
    Dim LocCidade As String
    Dim locNmEmpresa As String
    Dim locInscricao As String
    ''' <summary>
    ''' Running total of the current receipt; ImprimeParteInicial resets it and each printed item
    ''' line adds to it.
    ''' </summary>
    Dim locVlTotal As Decimal
    ''' <summary>
    ''' These three fields form the control-break key of the print loop; a matricula of 0 means no
    ''' receipt has been opened yet.
    ''' </summary>
    Dim LoccdMatricula As Double
    Dim locSqcontrato As Short
    Dim loccdBeneficiario As Short
    Dim LocNmFuncionario As String
    Dim LocNmBeneficiario As String
    Dim locNrCpf As String
    Dim locLinhas As Short
    ''' <summary>
    ''' Class-level line that receives the template text; the local locLinha in ImprimeParteFinal
    ''' hides it, so that routine reaches it through Me.locLinha.
    ''' </summary>
    Dim locLinha As String
    ''' <summary>
    ''' Report rows; ImprimeParteInicial reads names, CPF and bank data from whichever row is
    ''' current.
    ''' </summary>
    Dim SnpRelatorio As DAORecordset
    Dim LocX As String
    ''' <summary>
    ''' Count of item lines printed on the current receipt; ImprimeParteFinal pads short receipts
    ''' with blank lines.
    ''' </summary>
    Dim locContaLinha As Short
    Dim locDtEmissao As String
    Public Label3 As VB6ControlArray(Of SUControls.SULabel)

    Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave

        On Error GoTo TrataErro

        ' Leaving the combo toward the base date field skips the type lookup.
        If Me.ActiveControl6 Is mskDtBase Then
            Exit Sub
        End If

        If Not supValidaCampo(cboTipoCalculo) Then
            Exit Sub
        End If

        Call TesteTpCalculo()

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub BuscaDadosEmpresa()

        ' One recordset variable is reused for all three queries; the second and third read
        ' cdFilial from the first result while building their SQL, before supCreateRecordset
        ' replaces it.
        Dim snpTabelas As DAORecordset

        glbSQL = "SELECT TOP 1 Empresa.NrInscricao as NrInscricaoEmpresa, Filial.NrInscricao as NrInscricaoFilial, Empresa.cdFilial, "
        glbSQL = glbSQL & "Filial.CdPais, Filial.CdUF, Filial.cdMunicipio, Filial.CdLogradouro, Filial.NmFilial, Filial.NrFone, Empresa.TpInscricao "
        glbSQL = glbSQL & "FROM Filial, Empresa WHERE Filial.CdFilial = Empresa.cdFilial "

        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.orSnapShot, glbPlataforma, snpTabelas) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not snpTabelas.EOF Then
            ' The lookup result goes into glbItemSelect, and the two supRetiraRetorno calls that
            ' follow are read, in this order, into the state code and the state name.
            glbItemSelect = ProcuraUF(snpTabelas!cdPais.Value, snpTabelas!cdUF.Value)
            locUF = supRetiraRetorno()
            locNmUF = supRetiraRetorno()
            LocCidade = ProcuraMunicipio(snpTabelas!cdPais.Value, snpTabelas!cdUF.Value, snpTabelas!cdMunicipio.Value)
            locNmEmpresa = snpTabelas!NmFilial.Value
            ' Formats the inscription by type: type 1 joins the first 8 digits of the company
            ' number with the branch number, types 2 and 3 zero-pad to 14 digits, and type 4
            ' splits into base digits and two final digits.
            If snpTabelas!tpInscricao.Value = 1 Then
                locInscricao = Format6(Mid(snpTabelas!NrInscricaoEmpresa.Value, 1, 8), "@@.@@@.@@@", 0, 0) & "/" & Format6(snpTabelas!NrInscricaoFilial.Value, "0000-00", 0, 0)
            ElseIf snpTabelas!tpInscricao.Value = 2 Then
                locInscricao = Format6(snpTabelas!NrInscricaoEmpresa.Value, "00000000000000", 0, 0)
            ElseIf snpTabelas!tpInscricao.Value = 3 Then
                locInscricao = Format6(snpTabelas!NrInscricaoEmpresa.Value, "00000000000000", 0, 0)
            ElseIf snpTabelas!tpInscricao.Value = 4 Then
                ' For type 4 a number shorter than 11 digits takes 7 or 8 base digits instead of
                ' 9. For example, a 10-digit value gives digits 1 to 8 and then 9 to 10.
                If Len6(CStr(snpTabelas!NrInscricaoEmpresa.Value)) < 10 Then
                    locInscricao = Format6(Mid(snpTabelas!NrInscricaoEmpresa.Value, 1, 7), "000,000,000", 0, 0) & "-" & Format6(Mid(snpTabelas!NrInscricaoEmpresa.Value, 8, 2), "00", 0, 0)
                ElseIf Len6(CStr(snpTabelas!NrInscricaoEmpresa.Value)) < 11 Then
                    locInscricao = Format6(Mid(snpTabelas!NrInscricaoEmpresa.Value, 1, 8), "000,000,000", 0, 0) & "-" & Format6(Mid(snpTabelas!NrInscricaoEmpresa.Value, 9, 2), "00", 0, 0)
                Else
                    locInscricao = Format6(Mid(snpTabelas!NrInscricaoEmpresa.Value, 1, 9), "000,000,000", 0, 0) & "-" & Format6(Mid(snpTabelas!NrInscricaoEmpresa.Value, 10, 2), "00", 0, 0)
                End If
            End If
            ' A branch with a street code builds its address from the street tables (type, name,
            ' number); otherwise the free-text EnderecoFilial row is used.
            If snpTabelas!cdLogradouro.Value > 0 Then
                glbSQL = " SELECT PosicaoLogradouro.dsSegmento, PosicaoLogradouro.cdCep, Bairro.nmBairro, Filial.cdPais, "
                glbSQL = glbSQL & " Filial.cdUF, filial.cdFilial, Logradouro.naLogradouro, PosicaoLogradouro.CdTipoLogradouro, Filial.NrEndereco "
                glbSQL = glbSQL & " FROM Filial, PosicaoLogradouro, Bairro, Logradouro "
                glbSQL = glbSQL & " WHERE Filial.CdLogradouro = PosicaoLogradouro.cdLogradouro "
                glbSQL = glbSQL & " AND Filial.cdMunicipio = PosicaoLogradouro.cdMunicipio"
                glbSQL = glbSQL & " AND Filial.NrSegmento = PosicaoLogradouro.NrSegmento"
                glbSQL = glbSQL & " AND Filial.cdUF = PosicaoLogradouro.cdUF"
                glbSQL = glbSQL & " AND Filial.cdPais = PosicaoLogradouro.cdPais"
                glbSQL = glbSQL & " AND PosicaoLogradouro.cdBairro = Bairro.cdBairro"
                glbSQL = glbSQL & " AND Filial.cdMunicipio = Bairro.cdMunicipio AND Filial.cdUF = Bairro.cdUF"
                glbSQL = glbSQL & " AND PosicaoLogradouro.cdBairro = Bairro.cdBairro"
                glbSQL = glbSQL & " AND Filial.cdPais = Bairro.cdPais"
                glbSQL = glbSQL & " AND Filial.CdLogradouro = Logradouro.cdLogradouro AND Filial.cdUF = Logradouro.cdUF AND Filial.cdMunicipio = Logradouro.cdMunicipio AND Filial.cdPais = Logradouro.cdPais"
                glbSQL = glbSQL & " AND Filial.CdFilial = " & snpTabelas("cdFilial").Value

                If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.orSnapShot, glbPlataforma, snpTabelas) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
                If Not snpTabelas.EOF Then
                    LocEndereco = RTrim(ProcuraTpLogradouro(snpTabelas!cdTipoLogradouro.Value)) & " " & RTrim(snpTabelas!NaLogradouro.Value) & " " & snpTabelas!NrEndereco.Value
                End If
            Else
                glbSQL = "SELECT EnderecoFilial.dsEndereco, EnderecoFilial.cdCep, "
                glbSQL = glbSQL & " Bairro.nmBairro, Filial.NrEndereco "
                glbSQL = glbSQL & " FROM Filial, EnderecoFilial, Bairro"
                glbSQL = glbSQL & " WHERE Filial.CdFilial = EnderecoFilial.CdFilial"
                glbSQL = glbSQL & " AND Filial.cdMunicipio = Bairro.cdMunicipio"
                glbSQL = glbSQL & " AND Filial.cdUF = Bairro.cdUF"
                glbSQL = glbSQL & " AND Filial.cdPais = Bairro.cdPais"
                glbSQL = glbSQL & " AND Filial.cdPais = Bairro.cdPais"
                glbSQL = glbSQL & " AND EnderecoFilial.cdBairro = Bairro.cdBairro"
                glbSQL = glbSQL & " AND Filial.cdPais = Bairro.cdPais"
                glbSQL = glbSQL & " AND Filial.CdFilial = " & snpTabelas("cdFilial").Value

                If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.orSnapShot, glbPlataforma, snpTabelas) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
                If Not snpTabelas.EOF Then
                    LocEndereco = snpTabelas!DsEndereco.Value & " " & snpTabelas!NrEndereco.Value
                End If
            End If
        End If
        ' When the first query returns no row, none of the header fields change and only the
        ' recordset is closed.
        snpTabelas.Close()

    End Sub

    Private Function BuscaTexto(ByVal Ptexto As Object) As String

        Dim SnpLinha As DAORecordset

        ' Returns an empty string when the query fails or no text has that code.
        BuscaTexto = ""

        ' Val keeps only the leading number of the typed code, so non-numeric input becomes 0.
        glbSQL = "SELECT DsTexto FROM Texto WHERE cdTexto = " & Val(CStr(Ptexto))

        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.orSnapShot, glbPlataforma, SnpLinha) Then
            GoTo BuscaTextoExit
        End If

        If SnpLinha.RecordCount > 0 Then
            BuscaTexto = SnpLinha!dsTexto.Value
        End If

        SnpLinha.Close()

BuscaTextoExit:

    End Function

    Private Sub CarregasqCalculo()

        If cboTipoCalculo.ListIndex = -1 Then
            locTpCalculo = 9
        Else
            Call TesteTpCalculo()
        End If

    End Sub

    Private Sub carregaTpCalculo()

        'Carrega Tipo de Calculos
        glbSQL = "SELECT * FROM TipoCalculo "
        ' Only these three calculation types are offered; the descending order places code 9
        ' first, so selecting index 0 defaults to it.
        glbSQL = glbSQL & " WHERE cdTipoCalculo = 9 "
        glbSQL = glbSQL & " OR cdTipoCalculo = 6 "
        glbSQL = glbSQL & " OR cdTipoCalculo = 1 "
        glbSQL = glbSQL & " ORDER BY cdtipoCalculo DESC"

        If Not supCreateRecordset(glbSQL, Nothing, glbDatabase, glbDataBaseODBC, TipoRecordset.orSnapShot, glbPlataforma, snpTipoCalculo) Then
            Exit Sub
        End If

        cboTipoCalculo.Clear()

        While Not snpTipoCalculo.EOF
            cboTipoCalculo.AddItem(snpTipoCalculo!dsTipoCalculo.Value, -1)
            snpTipoCalculo.MoveNext()
        End While

        snpTipoCalculo.Close()

        ' After Clear no item is selected, so this selects the first item (code 9) before
        ' TesteTpCalculo turns the combo text into locTpCalculo.
        If cboTipoCalculo.ListIndex = -1 Then
            cboTipoCalculo.ListIndex = 0
        End If

        Call TesteTpCalculo()
        ' Loading the types also refreshes the company header data, so both Form_Load and Limpa
        ' fill the header fields.
        Call BuscaDadosEmpresa()

    End Sub

    Private Function CidadeFilial(ByVal PFilial As Object) As String

        Dim snpFilial As DAORecordset
        Dim locRetCidade As String

        ' Returns a single space when the query fails or the branch is not found.
        CidadeFilial = " "

        glbSQL = "SELECT CdPais, CdUF, cdMunicipio FROM Filial WHERE CdFilial = " & Val(CStr(PFilial))

        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.orSnapShot, glbPlataforma, snpFilial) Then
            Exit Function
        End If

        If snpFilial.RecordCount > 0 Then
            locRetCidade = LeituraMunicipio(snpFilial!cdPais.Value, snpFilial!cdUF.Value, snpFilial!cdMunicipio.Value)
            ' Drops the last five characters of the municipality text returned by
            ' LeituraMunicipio.
            CidadeFilial = Mid(locRetCidade, 1, Len6(locRetCidade) - 5)
        End If

        snpFilial.Close()

    End Function

    Private Sub ImprimeParteFinal()

        Dim locLinha As String

        locLinha = String6(80, "_")
        Call supImprimeLinha(locLinha, "")

        ' Pads the text title to 59 columns and right-aligns the total in 9 columns; for example
        ' 1234.5 formats to an 8-character string, so one space goes in front.
        locLinha = "Total " & Mid(lblTexto.Caption, 1, 59) & Space(59 - Len6(Mid(lblTexto.Caption, 1, 59))) & ":  R$ " & Format6(Format6(locVlTotal, "##,##0.00", 0, 0), "@@@@@@@@@", 0, 0)
        Call supImprimeLinha(locLinha, "")

        locLinha = String6(80, "_")
        Call supImprimeLinha(locLinha, "")

        ' Pads to at least three item lines so the rest of the receipt lands in the same place: 0
        ' items print three blanks, 2 items print one, and 3 or more print none.
        For locTamanho = locContaLinha To 2
            locLinha = ""
            Call supImprimeLinha(locLinha, "")
        Next

        locLinha = ""
        Call supImprimeLinha(locLinha, "")
        locLinha = ""
        Call supImprimeLinha(locLinha, "")

        ' The width must be set here because the loop above left locTamanho at a different value
        ' and CompletaExtenso reads it.
        locTamanho = 80

        Call TrataExtenso((locVlTotal))

        ' Me. reaches the class field, since the local locLinha declared above hides it.
        Me.locLinha = LocDsTexto

        ' Builds the list of placeholder values in a fixed order: company and state, total, amount
        ' in words in parentheses, text title, employee name, matricula/contract, and month/year
        ' of the base date. The month name comes from 9-character slots; month 3 starts at
        ' (3-1)*9+1 = 19, and Trim removes the padding.
        LocX = "<@" & Mid(UCase(locNmEmpresa & " - " & locNmUF), 1, 122) & "@><@" & Format6(locVlTotal, "##,##0.00", 0, 0) & "@><@(" & Strings.Left(UCase(Trim(locPrimeiroExtenso & locSegundoExtenso)), 139) & ")@><@" & Mid(lblTexto.Caption, 1, 30) & "@><@" & UCase(LocNmFuncionario) & "@><@" & Format6(LoccdMatricula, "@@@@@@-@", 0, 0) & "/" & Format6(locSqcontrato, "##", 0, 0) & "@><@" & Trim(UCase(Mid("Janeiro  FevereiroMarço    Abril    Maio     Junho    Julho    Agosto   Setembro Outubro  Novembro Dezembro ", (Month(locDtBase) - 1) * 9 + 1, 9))) & "/" & Format6(locDtBase, "yyyy", 0, 0) & ".@>"

        Call supVerificaMacro(LocX, Me.locLinha)
        ' The result is the starting count of the blank-line padding below, which brings the text
        ' block up to 16 lines.
        locLinhas = supWordWrapString(Me.locLinha, 80, 0, True)

        locLinha = " "
        Call supImprimeLinha(locLinha, "")

        For locTamanho = locLinhas To 15
            locLinha = ""
            Call supImprimeLinha(locLinha, "")
        Next

        locLinha = ""
        Call supImprimeLinha(locLinha, "")

        glbSQL = String6(40, " ")

        glbItemSelect = LocCidade & "-" & locUF
        ' Right-aligns "city-state" in a 40-space buffer; for an 11-character value the start is
        ' 41-11 = 30, so it fills columns 30 to 40. A 41-character value gives 0, which is moved
        ' to 1.
        locTamanho = (41 - Len6(glbItemSelect))
        If locTamanho = 0 Then locTamanho = 1
        Mid(glbSQL, locTamanho) = CType(glbItemSelect, String)

        ' The emission date is read again here rather than taken from the value stored on leaving
        ' the field.
        locDtEmissao = CDate6(mskDtEmissao.FormattedText)

        ' When the date text is shorter than 40 characters, spaces make up the difference in front
        ' (a 22-character date gets 18). Then come the 40-column city buffer, a space and the
        ' date.
        locLinha = If(Len6(" " & Format6(locDtEmissao, "DD", 0, 0) & " de " & Trim(UCase(Mid("Janeiro  FevereiroMarço    Abril    Maio     Junho    Julho    Agosto   Setembro Outubro  Novembro Dezembro ", (Month(locDtEmissao) - 1) * 9 + 1, 9))) & " de " & Format6(locDtEmissao, "yyyy", 0, 0) & ".") < 40, Space(40 - Len6(" " & Format6(locDtEmissao, "DD", 0, 0) & " de " & Trim(UCase(Mid("Janeiro  FevereiroMarço    Abril    Maio     Junho    Julho    Agosto   Setembro Outubro  Novembro Dezembro ", (Month(locDtEmissao) - 1) * 9 + 1, 9))) & " de " & Format6(locDtEmissao, "yyyy", 0, 0) & ".")), "") & glbSQL & " " & Format6(locDtEmissao, "DD", 0, 0) & " de " & Trim(UCase(Mid("Janeiro  FevereiroMarço    Abril    Maio     Junho    Julho    Agosto   Setembro Outubro  Novembro Dezembro ", (Month(locDtEmissao) - 1) * 9 + 1, 9))) & " de " & Format6(locDtEmissao, "yyyy", 0, 0) & "."
        Call supImprimeLinha(locLinha, "")

        locLinha = ""
        Call supImprimeLinha(locLinha, "")
        locLinha = ""
        Call supImprimeLinha(locLinha, "")
        locLinha = ""
        Call supImprimeLinha(locLinha, "")
        locLinha = ""
        Call supImprimeLinha(locLinha, "")
        locLinha = ""
        Call supImprimeLinha(locLinha, "")

        locLinha = Space(30) & "__________________________________________________"
        Call supImprimeLinha(locLinha, "")

        locLinha = Space(30) & UCase(LocNmBeneficiario)
        Call supImprimeLinha(locLinha, "")

        ' A CPF below 1 prints as zeros; otherwise, as with the type-4 inscription, numbers
        ' shorter than 11 digits take 7 or 8 base digits before the final two.
        If Val(locNrCpf) < 1 Then
            glbItemSelect = Format6(0, "000,000,000", 0, 0) & "-" & Format6(0, "00", 0, 0)
        ElseIf Len6(locNrCpf) < 10 Then
            glbItemSelect = Format6(Mid(locNrCpf, 1, 7), "000,000,000", 0, 0) & "-" & Format6(Mid(locNrCpf, 8, 2), "00", 0, 0)
        ElseIf Len6(locNrCpf) < 11 Then
            glbItemSelect = Format6(Mid(locNrCpf, 1, 8), "000,000,000", 0, 0) & "-" & Format6(Mid(locNrCpf, 9, 2), "00", 0, 0)
        Else
            glbItemSelect = Format6(Mid(locNrCpf, 1, 9), "000,000,000", 0, 0) & "-" & Format6(Mid(locNrCpf, 10, 2), "00", 0, 0)
        End If

        locLinha = Space(30) & glbItemSelect
        Call supImprimeLinha(locLinha, "")

    End Sub

    Private Sub ImprimeParteInicial()

        Dim locLinha As String

        ' Character 12 is a form feed, so each receipt starts on a new page.
        locLinha = VB6VariantMethods.Chr6(12)
        Call supImprimeLinha(locLinha, "")

        locLinha = ""
        Call supImprimeLinha(locLinha, "")

        locLinha = ""
        Call supImprimeLinha(locLinha, "")

        locLinha = ""
        Call supImprimeLinha(locLinha, "")

        locLinha = ""
        Call supImprimeLinha(locLinha, "")

        ' Company name and state are cut or padded to 60 columns, followed by the inscription.
        locLinha = UCase(Mid(locNmEmpresa & "-" & locUF, 1, 60)) & Space(60 - Len6(UCase(Mid(locNmEmpresa & "-" & locUF, 1, 60)))) & "  " & locInscricao
        Call supImprimeLinha(locLinha, "")

        glbSQL = String6(40, " ")

        glbItemSelect = LocCidade & "-" & locUF
        locTamanho = (41 - Len6(glbItemSelect))
        If locTamanho = 0 Then locTamanho = 1
        Mid(glbSQL, locTamanho) = CType(glbItemSelect, String)

        locLinha = Mid(UCase(LocEndereco), 1, 40) & Space(40 - Len6(Mid(UCase(LocEndereco), 1, 40))) & UCase(glbSQL)
        Call supImprimeLinha(locLinha, "")

        locLinha = ""
        Call supImprimeLinha(locLinha, "")
        locLinha = ""
        Call supImprimeLinha(locLinha, "")
        locLinha = ""
        Call supImprimeLinha(locLinha, "")

        ' Bank, agency and account are printed only when the beneficiary has an account type;
        ' otherwise a blank line keeps the layout fixed.
        If SnpRelatorio!TpConta.Value <> 0 Then
            locLinha = "Banco " & SnpRelatorio!NrBanco.Value & " - Agência " & SnpRelatorio!nrAgencia.Value & " - " & SnpRelatorio!dsTipoContaCorrente.Value & ": " & Trim(SnpRelatorio!NrConta.Value) & "-" & Trim(SnpRelatorio!NrDigito.Value)
            Call supImprimeLinha(locLinha, "")
        Else
            locLinha = ""
            Call supImprimeLinha(locLinha, "")
        End If

        locLinha = ""
        Call supImprimeLinha(locLinha, "")
        locLinha = ""
        Call supImprimeLinha(locLinha, "")
        locLinha = ""
        Call supImprimeLinha(locLinha, "")
        locLinha = ""
        Call supImprimeLinha(locLinha, "")
        locLinha = ""
        Call supImprimeLinha(locLinha, "")

        glbSQL = String6(40, " ")

        glbItemSelect = "RECIBO DE " & UCase(Mid(lblTexto.Caption, 1, 30))
        ' Centers the title: for a 20-character title (39-20)/2 = 9.5, and assigning it to a Short
        ' rounds it to 10. The title then goes into a 40-space buffer that is indented 21 columns.
        locTamanho = ((39 - Len6(glbItemSelect)) / 2)
        If locTamanho = 0 Then locTamanho = 1
        Mid(glbSQL, locTamanho) = CType(glbItemSelect, String)

        locLinha = ""
        Call supImprimeLinha(locLinha, "")
        locLinha = ""
        Call supImprimeLinha(locLinha, "")
        locLinha = Space(21) & glbSQL
        ' The "<N>" argument is the only non-empty second argument given to supImprimeLinha in
        ' this form; every other line passes "".
        Call supImprimeLinha(locLinha, "<N>")

        locLinha = ""
        Call supImprimeLinha(locLinha, "")
        locLinha = ""
        Call supImprimeLinha(locLinha, "")
        locLinha = ""
        Call supImprimeLinha(locLinha, "")
        locLinha = ""
        Call supImprimeLinha(locLinha, "")
        locLinha = ""
        Call supImprimeLinha(locLinha, "")
        locLinha = ""
        Call supImprimeLinha(locLinha, "")
        locLinha = ""
        Call supImprimeLinha(locLinha, "")

        ' Captured from the row that opened the receipt, because ImprimeParteFinal prints them
        ' after the loop has moved on.
        LocNmFuncionario = SnpRelatorio!nmFuncionario.Value
        LocNmBeneficiario = SnpRelatorio!NmBeneficiario.Value
        locNrCpf = Trim(Str6(SnpRelatorio!nrCPF.Value))

        ' Resetting here makes the total and line count cover only the receipt just opened.
        locVlTotal = 0
        locContaLinha = 0

    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        On Error GoTo TrataErro

        Select Case parEvento
            Case "Seleciona"
                Call cmdSeleciona_Click()
        End Select

        Exit Sub

TrataErro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    Private Sub mskCdTexto_ButtonClick() Handles mskCdTexto.ButtonClick

        On Error GoTo TrataErro

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Call ConsultaTabela("Texto", "")
        ' An empty glbItemSelect after the lookup means nothing was chosen, so focus goes back to
        ' the field.
        If glbItemSelect <> "" Then
            mskCdTexto.Text = glbItemSelect
            lblTexto.Caption = ProcuraTexto(mskCdTexto.Text)
            LocDsTexto = BuscaTexto(mskCdTexto.Text)
        Else
            Call supVoltaCampo(mskCdTexto)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Dim glbWhere As Object
        Dim LocLinha As String

        On Error GoTo TrataErro

        ' Clearing the key makes the first data row always open a new receipt.
        LoccdMatricula = 0
        locSqcontrato = 0
        loccdBeneficiario = 0

        Call Critica()
        If LocOkCriticas = 0 Then
            Exit Sub
        End If

        ' Organogram 0 means none was selected; the main organogram is used instead.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbWhere = "Funcionario"

        ' A selection month earlier than the reference month, or one that uses cedência or função,
        ' needs a temporary work table named from the timer; the formatted month strings are
        ' compared as text.
        If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) < Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            glbWhere = "Work" & Format6(Timer6(), "000000", 0, 0)
            Call subTabWorkFuncionarioCriacao(glbWhere, dadosSelecaoFuncionario, False, False, False)
        End If

        glbSQL = "SELECT BENEFICIARIO.CdMunicipio,BENEFICIARIO.CdMatricula,BENEFICIARIO.nrConta,BENEFICIARIO.NrDigito,BENEFICIARIO.SqContrato,BENEFICIARIO.TpPensao,BENEFICIARIO.CdBeneficiario,BENEFICIARIO.CdVerba,BENEFICIARIO.DtNascimento,BENEFICIARIO.CdGrauDependencia,BENEFICIARIO.NrCpf,BENEFICIARIO.TpSexo,BENEFICIARIO.DsEmail,BENEFICIARIO.nrDDD,BENEFICIARIO.NrFone,BENEFICIARIO.NrBanco,BENEFICIARIO.NrAgencia,BENEFICIARIO.TpConta,BENEFICIARIO.DtInclusao,BENEFICIARIO.NrBancoCheque	,BENEFICIARIO.NrAgenciaCheque	,BENEFICIARIO.CdPais	,BENEFICIARIO.CdUf	,BENEFICIARIO.CdBairro	,BENEFICIARIO.CdLogradouro	,BENEFICIARIO.NrSegmento	,BENEFICIARIO.CdCep	,BENEFICIARIO.NrEndereco	,BENEFICIARIO.CdModopagto	,BENEFICIARIO.DtLimite	,BENEFICIARIO.NrIdadeLimite	,BENEFICIARIO.cdTexto	,BENEFICIARIO.cdVerbaFerias	,BENEFICIARIO.cdVerba13Slr	,BENEFICIARIO.cdTipoContaDOCOP	,BENEFICIARIO.DsEndereco	,BENEFICIARIO.NmBeneficiario	,BENEFICIARIO.DsComplemento	,BENEFICIARIO.cdCredor "
        glbSQL = glbSQL & " ,Pessoa.NmFuncionario, FichaFinanceira.cdVerba as cdVerbaFicha, FichaFinanceira.VlMensal, Lotacao.CdLotacao "
        glbSQL = glbSQL & " ,(select TIPOCONTACORRENTE.DSTIPOCONTACORRENTE from TIPOCONTACORRENTE where TIPOCONTACORRENTE.cdTipoContaCorrente = BENEFICIARIO.TpConta "
        glbSQL = glbSQL & " ) DSTIPOCONTACORRENTE "
        glbSQL = glbSQL & " FROM Funcionario, Pessoa, Beneficiario, fichaFinanceira, Lotacao "
        glbSQL = glbSQL & " WHERE ((Funcionario.CdPessoa = Pessoa.CdPessoa) "
        glbSQL = glbSQL & " AND (Beneficiario.CdMatricula = Funcionario.CdMatricula) "
        glbSQL = glbSQL & " AND (Beneficiario.SqContrato = Funcionario.SqContrato)) "

        ' Types 9 and 1 match any of the beneficiary's three payroll item codes, and type 6 only
        ' the thirteenth-salary code.
        If locTpCalculo = 9 Then
            glbSQL = glbSQL & " AND ((Beneficiario.CdVerba = FichaFinanceira.cdVerba) "
            glbSQL = glbSQL & "  OR (Beneficiario.CdVerbaFerias = FichaFinanceira.cdVerba) "
            glbSQL = glbSQL & "  OR (Beneficiario.CdVerba13Slr = FichaFinanceira.cdVerba)) "
        ElseIf locTpCalculo = 6 Then
            glbSQL = glbSQL & " AND (Beneficiario.CdVerba13Slr = FichaFinanceira.cdVerba) "
        ElseIf locTpCalculo = 1 Then
            glbSQL = glbSQL & " AND ((Beneficiario.CdVerba = FichaFinanceira.cdVerba) "
            glbSQL = glbSQL & "  OR (Beneficiario.CdVerbaFerias = FichaFinanceira.cdVerba) "
            glbSQL = glbSQL & "  OR (Beneficiario.CdVerba13Slr = FichaFinanceira.cdVerba)) "
        End If

        glbSQL = glbSQL & " AND (FichaFinanceira.Tpcalculo = " & locTpCalculo & ")"
        glbSQL = glbSQL & " AND (Lotacao.CdLocal = Funcionario.CdLocal) "
        glbSQL = glbSQL & " AND (Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & ")"
        glbSQL = glbSQL & " AND  (fichafinanceira.cdmatricula = Beneficiario.cdmatricula) "
        glbSQL = glbSQL & " AND  (fichafinanceira.sqcontrato = beneficiario.sqcontrato)"
        ' The competency date is written as a #month/day/year# date literal.
        glbSQL = glbSQL & " AND  (FichaFinanceira.DtCompetencia = #" & Format6(locDtBase, "mm/dd/yyyy", 0, 0) & "#)"

        glbSQL = glbSQL & funSQLSelecao(glbWhere, dadosSelecaoFuncionario)

        ' This order keeps every row of one receipt together, which the control break in the loop
        ' depends on.
        glbSQL = glbSQL & " ORDER BY Beneficiario.NmBeneficiario, Beneficiario.CdMatricula, Beneficiario.SqContrato, Beneficiario.cdbeneficiario, FichaFinanceira.cdVerba"

        ' With a work table the query is rewritten to use it, and the table is deleted at
        ' SaidaImprime.
        If glbWhere <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(glbWhere, glbSQL)
        End If

        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.orSnapShot, glbPlataforma, SnpRelatorio) Then
            Exit Sub
        End If

        If SnpRelatorio.EOF Then
            Call supSMsgBox("Não existem dados para impressão.", vbExclamation)
            GoTo SaidaImprime
        End If

        ' The template is reloaded at print time, so it matches the code now in the field even if
        ' the lookup button was not used.
        LocDsTexto = BuscaTexto(mskCdTexto.Text)

        Call supParametrosConfiguracaoRelatorio("C", Nothing, "RecPA@@@.rel", Nothing, True, 1)

        frmConfiguracoesRelatorio.Tag = "#PROTEGE#"

        ' When the report cannot be started, control skips to cleanup without printing.
        If Not supInicializaRelatorio(180, "<SR>", Nothing) Then
            GoTo SaidaImprime
        End If

        Do While Not SnpRelatorio.EOF

            ' Cancelling still goes through SaidaRelatorio, so an open receipt is completed and
            ' the report finished.
            If glbRelatorioCancelado Then
                GoTo SaidaRelatorio
            End If

            ' Beneficiaries included after the base date, or with a limit date before it, are left
            ' out; a row without a valid limit date is never left out by the limit check.
            If CDate6(SnpRelatorio!dtInclusao.Value) > CDate6(locDtBase) Then
                GoTo ProximoRegistro
            End If

            If IsDate6(SnpRelatorio!dtLimite.Value) Then
                If CDate6(SnpRelatorio!dtLimite.Value) < CDate6(locDtBase) Then
                    GoTo ProximoRegistro
                End If
            End If

            ' Same matricula, contract and beneficiary means the row belongs to the open receipt;
            ' otherwise the previous receipt is closed and a new one opened from this row.
            If SnpRelatorio!cdMatricula.Value = LoccdMatricula And SnpRelatorio!sqContrato.Value = locSqcontrato And SnpRelatorio!cdBeneficiario.Value = loccdBeneficiario Then
            Else
                If LoccdMatricula > 0 Then
                    Call ImprimeParteFinal()
                End If

                LoccdMatricula = SnpRelatorio!cdMatricula.Value
                locSqcontrato = SnpRelatorio!sqContrato.Value
                loccdBeneficiario = SnpRelatorio!cdBeneficiario.Value

                Call ImprimeParteInicial()
            End If

            locVlTotal = locVlTotal + SnpRelatorio!VlMensal.Value
            glbItemSelect = BuscaDescricao("Verba", SnpRelatorio!cdVerbaFicha.Value, "cdVerba", "dsVerba", "")
            ' Item line: 4-digit item code, description cut or padded to 38 columns, and the
            ' amount right-aligned as on the total line.
            LocLinha = Space(20) & Format6(SnpRelatorio!cdVerbaFicha.Value, "0000", 0, 0) & " - " & Mid(glbItemSelect, 1, 38) & Space(38 - Len6(Mid(glbItemSelect, 1, 38))) & ":  R$ " & Format6(Format6(SnpRelatorio!VlMensal.Value, "##,##0.00", 0, 0), "@@@@@@@@@", 0, 0)
            Call supImprimeLinha(LocLinha, "")
            locContaLinha = locContaLinha + 1
ProximoRegistro:
            SnpRelatorio.MoveNext()
        Loop

SaidaRelatorio:

        ' Closes the last receipt, which the loop never closes itself.
        If LoccdMatricula > 0 Then
            Call ImprimeParteFinal()
        End If

        Call supFinalizaRelatorio(Nothing)

SaidaImprime:

        SnpRelatorio.Close()

        If glbWhere <> "Funcionario" Then
            Call subTabWorkFuncionarioDelecao(glbWhere)
        End If

        ' Clearing afterwards resets the dates, the text code and the calculation types for the
        ' next run.
        Call sbbButtonBar_Limpa()

        cboTipoCalculo.Enabled = True
        Call supVoltaCampo(cboTipoCalculo)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:

        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        Me.Enabled = Not Me.Enabled
        Resume

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            Call Limpa_Campos(Me)

            lblTexto.Caption = ""

            mskDtBase.Text = Format6(CDate6(glbDtRef), "mmyyyy", 0, 0)
            ' Base date defaults to the first day of the reference month.
            locDtBase = "01/" & Format6(glbDtRef, "mm/yyyy", 0, 0)
            mskCdTexto.Text = ""
            mskDtEmissao.Text = CStr(DateValue(Now))
            carregaTpCalculo()

            Exit Sub

        Catch e As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub cmdSeleciona_Click()

        On Error GoTo TrataErro

        ' Fixes the options of the selection dialog, which fills dadosSelecaoFuncionario when the
        ' user confirms.
        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
        dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
        dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"

        GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

        ' The base month follows the "up to" date of the selection.
        mskDtBase.Text = Format6(dadosSelecaoFuncionario.dtAte, "mmyyyy", 0, 0)
        locDtBase = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub CompletaExtenso()

        ' Splits the amount in words into two strings, each locTamanho wide and padded with
        ' asterisks. For 100 characters with locTamanho 80 and the last space of the first 80 at
        ' position 75, five characters are counted back, the first part is 1 to 75 plus 5
        ' asterisks, and the second part is 76 onward plus 55 asterisks.
        locCalculo = Len6(locVlExtenso)
        If locCalculo > locTamanho Then
            locExtenso = Mid(locVlExtenso, 1, locTamanho)
            locCalculo = 0
            For locI = Len6(locExtenso) To 1 Step -1
                If Mid(locExtenso, locI, 1) = " " Then
                    Exit For
                End If
                locCalculo = locCalculo + 1
            Next
            locI = locTamanho - locCalculo
            locPrimeiroExtenso = Mid(locVlExtenso, 1, locI)
            locPrimeiroExtenso = locPrimeiroExtenso & String6(locTamanho - Len6(locPrimeiroExtenso), "*")
            locI = locI + 1
            locCalculo = Len6(locVlExtenso)
            locSegundoExtenso = Mid(locVlExtenso, locI, locCalculo)
            locSegundoExtenso = locSegundoExtenso & String6(locTamanho - Len6(locSegundoExtenso), "*")
        Else
            ' Text that fits uses one line, and the second line is all asterisks.
            locPrimeiroExtenso = locVlExtenso
            locPrimeiroExtenso = locPrimeiroExtenso & String6(locTamanho - Len6(locPrimeiroExtenso), "*")
            locSegundoExtenso = String6(locTamanho, "*")
        End If

    End Sub

    Private Sub Critica()

        ' Starts as valid; any failed check jumps to CriticaInvalida and sets 0.
        LocOkCriticas = -1

        ' The base field holds only month and year, so a leading "1/" makes a full date from the
        ' first of the month.
        If Not IsDate6(1 & "/" & mskDtBase.FormattedText) Then
            supSMsgBox("Data base inválida.", vbExclamation)
            supVoltaCampo(mskDtBase)
            GoTo CriticaInvalida
        End If

        locDtBase = CDate6(1 & "/" & mskDtBase.FormattedText)

        If Not IsDate6(locDtBase) Then
            supSMsgBox("Data inválida.", vbExclamation)
            supVoltaCampo(mskDtBase)
            GoTo CriticaInvalida
        End If

        If Not IsDate6(mskDtEmissao.FormattedText) Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(mskDtEmissao)
            GoTo CriticaInvalida
        End If

        ' A text code of 0 or non-numeric counts as empty.
        If Val(mskCdTexto.Text) = 0 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(mskCdTexto)
            GoTo CriticaInvalida
        End If

        Exit Sub

CriticaInvalida:
        LocOkCriticas = 0

    End Sub

    Private Sub Form_Load()

        On Error GoTo TrataErro

        Call ajustaPropriedadesPadrao(Me)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Call Limpa_Campos(Me)

        mskDtEmissao.Text = CStr(DateValue(Now))
        carregaTpCalculo()

        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
        dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
        dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
        ' Before any selection is made, the selection range ends at the reference date.
        dadosSelecaoFuncionario.dtAte = glbDtRef
        mskDtBase.Text = Format6(CDate6(glbDtRef), "mmyyyy", 0, 0)
        locDtBase = "01/" & Format6(glbDtRef, "mm/yyyy", 0, 0)

        mskCdTexto.Clear()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:

        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

    End Sub

    Private Sub MontaValorExtenso(ByVal parValor As Object)

        locCalculo = 0
        locI = 0
        locVlExtenso = ""

        ' The value is formatted with two decimals before it is turned into words, and the result
        ' goes to CompletaExtenso through locVlExtenso.
        locVlExtenso = glbGenericas.NumeroPorExtenso(Format6(parValor, "0.00", 0, 0), True)

        Call CompletaExtenso()

    End Sub

    Private Sub mskcdTexto_Leave() Handles mskCdTexto.Leave

        On Error GoTo TrataErro

        If Not supValidaCampo(mskCdTexto) Then
            Exit Sub
        End If

        ' An empty code clears the title without an error; a code that is filled in but unknown
        ' shows a message and returns focus.
        If Not supCampoPreenchido(mskCdTexto) Then
            lblTexto.Caption = ""
            Exit Sub
        End If

        lblTexto.Caption = ProcuraTexto(mskCdTexto.Text)

        If lblTexto.Caption = "" Then
            supSMsgBox("Texto não cadastrado.", vbExclamation)
            supVoltaCampo(mskCdTexto)
            Exit Sub
        End If

        Exit Sub

TrataErro:

        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub mskDtBase_Leave() Handles mskDtBase.Leave

        On Error GoTo TrataErro

        If Not supValidaCampo(mskDtBase) Then
            Exit Sub
        End If

        If Not IsDate6(1 & "/" & mskDtBase.FormattedText) Then
            supSMsgBox("Data inválida.", vbExclamation)
            supVoltaCampo(mskDtBase)
            Exit Sub
        End If

        ' Stores the first day of the typed month, the same rule Critica applies at print time.
        locDtBase = CDate6(1 & "/" & mskDtBase.FormattedText)

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub mskDtEmissao_Leave() Handles mskDtEmissao.Leave

        On Error GoTo TrataErro

        If Not supValidaCampo(mskDtEmissao) Then
            Exit Sub
        End If

        If Not IsDate6(mskDtEmissao.FormattedText) Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(mskDtEmissao)
            Exit Sub
        End If

        locDtEmissao = CDate6(mskDtEmissao.FormattedText)

        Exit Sub

TrataErro:

        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub TesteTpCalculo()

        ' Finds the code from the visible description, with quotes doubled for the SQL literal; a
        ' description with no match falls back to 9.
        glbSQL = "SELECT * FROM TipoCalculo WHERE DsTipoCalculo = '" & Replace(cboTipoCalculo.Text, "'", "''") & "'"

        If Not supCreateRecordset(glbSQL, Nothing, glbDatabase, glbDataBaseODBC, TipoRecordset.orSnapShot, glbPlataforma, snpTipoCalculo) Then
            Exit Sub
        End If

        If Not snpTipoCalculo.EOF Then
            locTpCalculo = snpTipoCalculo!cdTipoCalculo.Value
        Else
            locTpCalculo = 9
        End If

        snpTipoCalculo.Close()

    End Sub

    Private Sub TrataExtenso(ByVal parValor As Object)

        ' Callers must set locTamanho first, since MontaValorExtenso hands the splitting to
        ' CompletaExtenso, which reads it.
        Call MontaValorExtenso(parValor)

    End Sub

End Class
