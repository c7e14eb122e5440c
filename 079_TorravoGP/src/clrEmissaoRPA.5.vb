' Prints one page of an individual-contributor payment receipt as fixed-width text lines. It draws
' on the current snpRelatorio row, the external entity record, the branch and company tables, and
' the description/amount pairs held in glfVlDescPagto. ImpressaoRecibo reads the amounts either
' from the live payment columns (simulate or update mode) or from the stored reprint columns. It
' then looks up identification, addresses, the INSS table row for the emission month and bank
' data, and emits the header, company and payee blocks, a two-part table and the retention totals
' through supImprimeLinha and supMontaLinha. Each page lists up to eight entries starting at the
' index it is given; when more follow, it marks the page to continue and zeroes its totals. In
' update mode it finally records the emission in GPSControle and GPSEmissao, and the GPSControle
' row is where the reprint columns are read from.
Imports GP.Comum
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrEmissaoRPA
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' PLocqtDescPagto is the first index of glfVlDescPagto shown on this page. Entries at that
    ''' index and the seven after it, as far as UBound6 allows, fill the right-hand column of the
    ''' table.
    ''' </summary>
    Private Sub ImpressaoRecibo(ByVal PLocqtDescPagto As Short)
        Dim vlDedDespesasMaterial As Double
        ' xNomeRazaoSocialEmpresa ends up holding the company's formatted inscription number
        ' rather than a name. The branch name printed in the company block comes from snpRelatorio
        ' instead.
        Dim xNomeRazaoSocialEmpresa, xEndereco1, xEndereco2, xEndereco3, xMunicipioEmpresa, xUFEmpresa, xPaisEmpresa, xCIDENTIDADE As String
        Dim xCIDENTIDADE_ As String
        Dim xINSS As String
        Dim xSQLQuery As String
        Dim snpEntidadifcliente As DAORecordset
        Dim xMUNICIPIO As String
        Dim xFCD_DESC As String
        Dim xTRATA_ENDERE As String
        Dim xEndereco_f As String
        Dim xEndereco_2 As String
        Dim xBAIRRO As String
        Dim xTelefone As String
        Dim xLINHA As String
        Dim xUF_cliente As String
        Dim VlRef_10 As Double
        Dim VlRef_11 As Double
        Dim VlRef_12 As Double
        Dim VlRef_13 As Double
        Dim VlRef_14 As Double
        Dim VlRef_15 As Double
        Dim VlRef_16 As Double
        Dim VLREF_1 As String
        Dim VLREF_1_1 As String
        Dim VlRef_2 As String
        Dim VlRef_3 As Double
        Dim xObservacoes As String
        Dim xSQLWork As String
        Dim xDataEmissao As String
        Dim PosLinha As Short
        Dim xCGC As String
        Dim xCdMunicipio As String
        Dim xCdUF As String
        Dim xCdPais As String
        Dim VlNumero As Double
        Dim xNumero As String
        Dim vl_outras_ent As Double
        Dim xDescricao As String
        Dim vlTotalDescontos As Double
        Dim vlTotal As Double
        Dim VlValorRemun As String
        Dim xNomeRazaoSocialEntidade As String
        Dim PosCorrente As Short
        Dim nmBanco As String 'At71100
        Dim nmAgencia As String 'At71100
        Dim nrChequeCorrente As String 'At71100
        Dim digChequeCorrente As String 'At71100
        Dim dsLocal As String 'At71100
        Dim nrbco As String 'At71100
        Dim snpMunicipio As DAORecordset
        Dim vlINSSAPagar As Double
        Dim vlPerac As Short
        Dim lcValor As String
        Dim lcvalor1 As String
        Dim lcDescPagto1, lcDescPagto2, lcDescPagto3, lcDescPagto4, lcDescPagto5 As String
        Dim vlRef34 As Double
        Dim snpMunicipio_ As DAORecordset
        Dim vlINSSdeducao As Double
        Dim snpVlTotalRecIND As DAORecordset
        Dim lcTextEmitente As String
        Dim lcTextAgEmitDestino As String
        Dim lcTextContaCorrente As String
        Dim lcTextagencia As String
        Dim lcTextCorrente As String
        Dim lcDsAgencia As String
        Dim lcNmBanco As String
        Dim lcDsAgEmitDestino As String
        Dim lcNrConta As String
        Dim lcNrDgConta As String
        Dim lcTextEndereco As String
        Dim lcDtPagamento As Object
        Dim vlTotalServicos As Double
        Dim xCEP As String
        Dim xNumeroInscricao As String
        Dim xValorExtenso As String
        Dim nrSqPagamento As Short
        Dim vlTotalRetencoes As Double
        Dim snpFilial As DAORecordset
        Dim snpDespesaMaterial As DAORecordset
        ' vlNada is a 132-character line buffer that supMontaLinha fills piece by piece before
        ' supImprimeLinha prints it. The same buffer is reused for every table row below.
        Dim vlNada As String = Space(132)

        'AT-82754 - Pagamento INSS Contribuinte Individual
        Dim xINSSReduzido As String

        ' When the previous output did not already break the page, a form-feed character (code 12)
        ' is printed first, so each receipt starts on a fresh page.
        If Not glbSaltouPagina Then
            supImprimeLinha(CStr(Chr6(12S)), "")
        End If

        'AT70808 (09/06/2016)
        If optSimula.Value Or optAtualiza.Value Then
            ' Simulate and update modes read the live payment columns and the observation typed in
            ' txtObservacoes. nrSqPagamento is set only in this branch, which is enough because
            ' the GPSControle insert at the end runs only in update mode.
            vlTotal = CDbl(TrataNulo(snpRelatorio("vlLiquido").Value, "V")) 'DECLARADO AT70808 (09/06/2016)
            vlTotalServicos = CDbl(TrataNulo(snpRelatorio("vlBruto").Value, "V")) 'DECLARADO AT70808 (09/06/2016)
            ' vlTotalDescontos is the INSS withheld. VlRef_13, VlRef_12, vl_outras_ent and
            ' VlRef_14 carry IRRF, ISS, other entities and the processing fee, and all five are
            ' later added into the total retentions.
            vlTotalDescontos = CDbl(TrataNulo(snpRelatorio("vlDescontoContribuicao").Value, "V"))
            VlRef_13 = CDbl(TrataNulo(snpRelatorio("vlIRRF").Value, "V"))
            VlRef_12 = CDbl(TrataNulo(snpRelatorio("vlISS").Value, "V"))
            vl_outras_ent = CDbl(TrataNulo(snpRelatorio("vloutrasentidades").Value, "V"))
            VlRef_14 = CDbl(TrataNulo(snpRelatorio("VlTxExpediente").Value, "V"))
            VLREF_1 = CStr(TrataNulo(txtObservacoes.Text, "S"))
            nrSqPagamento = CShort(TrataNulo(snpRelatorio("sqPagamento").Value, "V")) 'DECLARADO AT70808 (09/06/2016)
            xDataEmissao = CStr(TrataNulo(snpRelatorio("DtPagamento").Value, "D")) 'DECLARADO AT70808 (09/06/2016)
        Else
            ' Reprint mode reads the Reim* columns, the same names the update-mode insert at the
            ' end writes into GPSControle. A reprint therefore shows the amounts stored when the
            ' receipt was first issued.
            vlTotal = CDbl(TrataNulo(snpRelatorio("ReimVlLiquido").Value, "V")) 'DECLARADO AT70808 (09/06/2016)
            vlTotalServicos = CDbl(TrataNulo(snpRelatorio("ReimVlBruto").Value, "V")) 'DECLARADO AT70808 (09/06/2016)
            vlTotalDescontos = CDbl(TrataNulo(snpRelatorio("ReimVlINSS").Value, "V"))
            VlRef_13 = CDbl(TrataNulo(snpRelatorio("ReimVlIRRF").Value, "V"))
            VlRef_12 = CDbl(TrataNulo(snpRelatorio("ReimVlISS").Value, "V"))
            vl_outras_ent = CDbl(TrataNulo(snpRelatorio("ReimVlOutrasEntidades").Value, "V"))
            VlRef_14 = CDbl(TrataNulo(snpRelatorio("ReimVlTxExpediente").Value, "V"))
            xDataEmissao = CStr(TrataNulo(snpRelatorio("DtEmissao").Value, "D")) 'DECLARADO AT70808 (09/06/2016)
            VLREF_1 = CStr(TrataNulo(snpRelatorio("observacao").Value, "S"))
            ' On reprint the receipt number comes from the stored sqEntidade. In the other modes
            ' glfNrRecibo keeps the value it already had when the method was called.
            glfNrRecibo = CShort(TrataNulo(snpRelatorio("sqEntidade").Value, "V"))
        End If
        ' Two blank rows, then the top of a small box at column 101 that holds the receipt number
        ' to the right of the title.
        xLINHA = String6(130, " ")
        supImprimeLinha(xLINHA, "")
        xLINHA = String6(130, " ")
        supImprimeLinha(xLINHA, "")
        xLINHA = String6(100, " ") & String6(20, "-")
        supImprimeLinha(xLINHA, "")
        xLINHA = String6(10, " ") & "RECIBO DE PAGAMENTO DE CONTRIBUINTE INDIVIDUAL" & String6(24, " ") & "                   " & String6(1, " ") & "| NÚMERO DO RECIBO" & String6(1, " ") & "|"
        ' Title row; the "NÚMERO DO RECIBO" caption sits at the start of the boxed field that the
        ' following rows draw from column 101.
        supImprimeLinha(xLINHA, "")
        xLINHA = String6(100, " ") & String6(20, "_")
        supImprimeLinha(xLINHA, "")
        '----------------------------------------------------------------------------
        xLINHA = String6(100, " ") & "|" & String6(18, " ") & "|"
        supImprimeLinha(xLINHA, "")
        '----------------------------------------------------------------------------
        xLINHA = String6(100, " ") & _
            "|" & _
            Space(12 - Len6(Mid(Format6(glfNrRecibo, "000", 0, 0), 1, 12))) & Format6(glfNrRecibo, "000", 0, 0) & _
            Space(9 - Len6(Mid(Format6(glfNrRecibo, "000", 0, 0), 1, 9))) & _
            "|"
        ' The number row above pads glfNrRecibo (formatted with at least three digits) on the left
        ' to 12 characters and on the right by 9 minus its length. For receipt 7 that is 9 spaces,
        ' "007" and 6 spaces: exactly the 18 characters between the two bars.
        supImprimeLinha(xLINHA, "")
        '----------------------------------------------------------------------------
        xLINHA = String6(100, " ") & "|" & String6(18, " ") & "|"
        supImprimeLinha(xLINHA, "")
        '----------------------------------------------------------------------------
        xLINHA = String6(100, " ") & String6(20, "-")
        supImprimeLinha(xLINHA, "")
        '----------------------------------------------------------------------------
        xLINHA = String6(130, " ")
        supImprimeLinha(xLINHA, "")
        '----------------------------------------------------------------------------
        xLINHA = "|" & String6(118, "-") & "|"
        ' This full-width rule opens the company block. Every boxed row below keeps its closing
        ' bar at column 120 by padding each field to a fixed width.
        supImprimeLinha(xLINHA, "")
        '----------------------------------------------------------------------------
        '-----------
        xSQLQuery = "SELECT * FROM EntidadeExterna WHERE CdEntidade = " & CStr(glfCdEntidade)
        ' Loads the external entity being paid into snpEntidade. This record feeds the
        ' inscription, identity, address, phone, bank and signature fields through to the end of
        ' the method. If the query cannot be created, the method returns with only the header
        ' printed.
        If Not supCreateRecordset(xSQLQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daoRecordsetTypeSnapshot, glbPlataforma, snpEntidade) Then Exit Sub
        '-----------
        If IsNullOrEmpty(snpEntidade("NrInscricaoEstadual").Value) Then
            ' xINSS starts as the state inscription number, or as empty when that column is null
            ' or empty.
            xINSS = ""
        Else
            xINSS = snpEntidade("NrInscricaoEstadual").Value
        End If
        '----------------------------------------------------------------------------------------------------------
        If IsNull(snpEntidade("nrInscricao").Value) Then
            ' A null nrInscricao also blanks xINSS. Otherwise the inscription type decides the
            ' label and format printed in the identification row.
            xINSS = ""
        Else
            ' Type 1 is a CNPJ. A 14-digit value is split as 2.3.3/4-2, so 12345678000190 becomes
            ' 12.345.678/0001-90.
            If snpEntidade("tpInscricao").Value = 1 Then ''AT71100
                xDescricao = "CNPJ" ''AT71100
                '---------
                If Len6(snpEntidade("nrInscricao").Value) = 14 Then
                    xCGC = Mid$(snpEntidade("nrInscricao").Value, 1, 2) & "." & Mid$(snpEntidade("nrInscricao").Value, 3, 3) & "." & Mid$(snpEntidade("nrInscricao").Value, 6, 3) & "/" & Mid$(snpEntidade("nrInscricao").Value, 9, 4) & "-" & Mid$(snpEntidade("nrInscricao").Value, 13, 2)
                Else
                    If Len6(snpEntidade("nrInscricao").Value) = 11 Then
                        ' 11- and 12-digit values get leading zeros up to 14 digits before the
                        ' same 2.3.3/4-2 split, so 12345678901 becomes 00012345678901 first.
                        xNumeroInscricao = "000" + snpEntidade("nrInscricao").Value
                    Else
                        If Len6(snpEntidade("nrInscricao").Value) = 12 Then
                            xNumeroInscricao = "00" + snpEntidade("nrInscricao").Value
                        End If
                    End If
                    xCGC = Mid$(xNumeroInscricao, 1, 2) & "." & Mid$(xNumeroInscricao, 3, 3) & "." & Mid$(xNumeroInscricao, 6, 3) & "/" & Mid$(xNumeroInscricao, 9, 4) & "-" & Mid$(xNumeroInscricao, 13, 2)
                End If
            End If
            If snpEntidade("tpInscricao").Value = 2 Then
                xDescricao = "CPF"
                ' Type 2 is a CPF, printed with the mask 000.000.000-00. Type 3 (CEI) is printed
                ' as stored. Any other type leaves both the label and the number blank.
                xCGC = Format6(snpEntidade("nrInscricao").Value, "000\.000\.000\-00", 0, 0)
            End If
            '---------
            If snpEntidade("tpInscricao").Value = 3 Then
                xDescricao = "CEI"
                xCGC = snpEntidade("nrInscricao").Value
            End If
        End If 'INSS
        If IsNullOrEmpty(snpEntidade("NrIdentidade").Value) Then
            xCIDENTIDADE = ""
        Else
            ' The identity is printed as number/issuing body - state, for example 1234567/SSP -
            ' SP.
            xCIDENTIDADE = snpEntidade("NrIdentidade").Value & "/" & snpEntidade("NmOrgaoIdentidade").Value & " - " & snpEntidade("SgEstadoIdentidade").Value
        End If
        '----------------------------------------------------------------------------------------------------------
        xSQLQuery = String.Format("SELECT * FROM Filial WHERE CdFilial = {0}", snpRelatorio("cdFilialPagamento").Value)
        ' Reads the paying branch by cdFilialPagamento. The recordset is closed in Finally even if
        ' reading the field throws.
        If Not supCreateRecordset(xSQLQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daoRecordsetTypeSnapshot, glbPlataforma, snpFilial) Then Exit Sub

        Try
            If Not snpFilial.EOF Then xCIDENTIDADE_ = CStr(snpFilial("nrInscricao").Value)
        Finally
            snpFilial.Close()
        End Try
        '----------------------------------------------------------------------------------------------------------
        xSQLQuery = "SELECT Empresa.*, CdMunicipio, cdPais, cdUF FROM Empresa INNER JOIN Filial ON Empresa.CdFilial = Filial.CdFilial"
        ' The join has no filter, so only the first Empresa/Filial row returned is used for the
        ' company inscription.
        If Not supCreateRecordset(xSQLQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daoRecordsetTypeSnapshot, glbPlataforma, snpWork) Then Exit Sub

        Try
            If Not snpWork.EOF Then
                ' The company inscription is padded to 14 digits and regrouped as 8, 4 and 2
                ' digits. The first group goes through the 00,000,000 grouping mask and is
                ' followed by /0000-00 for the box on the right.
                xNomeRazaoSocialEmpresa = Format6(snpWork("nrInscricao").Value, "00000000000000", 0, 0)
                xNomeRazaoSocialEmpresa = Format6(Mid(xNomeRazaoSocialEmpresa, 1, 8), "00,000,000", 0, 0) & "/" & Format6(Mid(xNomeRazaoSocialEmpresa, 9, 4), "0000", 0, 0) & "-" & Format6(Mid(xNomeRazaoSocialEmpresa, 13, 2), "00", 0, 0)
            End If
        Finally
            snpWork.Close()
        End Try
        '----------
        xLINHA = "|  NOME OU RAZÃO SOCIAL DA EMPRESA  " & String6(50, " ") & "|  MATRÍCULA (CGC OU INSS)       |"
        supImprimeLinha(xLINHA, "")
        xLINHA = "|" & String6(118, "-") & "|"
        supImprimeLinha(xLINHA, "")
        xLINHA = "|                                   " & String6(50, " ") & "|                                |"
        supImprimeLinha(xLINHA, "")
        '-----------ENDEREÇO EMPRESA
        xSQLQuery = String.Format("SELECT * FROM Filial WHERE cdFilial = {0}", snpRelatorio("cdFilialPagamento").Value)
        ' This call passes no target recordset; its result is read afterwards through glbSnapShot.
        If Not supCreateRecordset(xSQLQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daoRecordsetTypeSnapshot, glbPlataforma) Then Exit Sub

        ' The company address is resolved in up to three ways. First, the branch's street code in
        ' Logradouro joined to Municipio, UnidadeFederacao and Pais. Failing that, the free-text
        ' EnderecoFilial address plus a Municipio lookup. When the branch itself is not found, the
        ' street codes carried on snpRelatorio are used.
        If Not glbSnapShot.EOF Then
            xSQLQuery = String.Format("SELECT " & vbNewLine &
                "                    A.nmLogradouro" & vbNewLine &
                "                    , B.NmMunicipio" & vbNewLine &
                "                    , C.sgUF" & vbNewLine &
                "                    , D.NmPais" & vbNewLine &
                "                FROM Logradouro A, Municipio B, UnidadeFederacao C, Pais D" & vbNewLine &
                "                WHERE A.cdPais = {0}" & vbNewLine &
                "                    AND A.cdUF = {1}" & vbNewLine &
                "                    AND A.cdMunicipio = {2}" & vbNewLine &
                "                    AND A.cdLogradouro = {3}" & vbNewLine &
                "                    AND A.cdMunicipio = B.cdMunicipio" & vbNewLine &
                "                    AND A.cdPais = B.cdPais" & vbNewLine &
                "                    AND A.cdUF = B.cdUF" & vbNewLine &
                "                    AND A.cdPais = C.cdPais" & vbNewLine &
                "                    AND A.cdUF = C.cdUF" & vbNewLine &
                "                    AND A.cdPais = D.cdPais",
                glbSnapShot("cdPais").Value,
                glbSnapShot("cdUF").Value,
                glbSnapShot("cdMunicipio").Value,
                glbSnapShot("cdLogradouro").Value
                )
            If Not supCreateRecordset(xSQLQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daoRecordsetTypeSnapshot, glbPlataforma, snpWk) Then Exit Sub

            ' No matching street row, so fall back to the branch's free-text address in
            ' EnderecoFilial, loaded into snpWork.
            If snpWk.EOF Then
                '-----------ENDERECO EMPRESA
                xSQLQuery = String.Format("SELECT * FROM EnderecoFilial WHERE cdFilial = {0}", snpRelatorio("cdFilialPagamento").Value)
                If Not supCreateRecordset(xSQLQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daoRecordsetTypeSnapshot, glbPlataforma, snpWork) Then Exit Sub
            Else
                ' Street found: all four address parts come from the join. The open recordsets are
                ' closed here, and the GoTo skips the EnderecoFilial branch together with its
                ' Close calls.
                xEndereco1 = CStr(snpWk("nmLogradouro").Value)
                xMunicipioEmpresa = CStr(snpWk("nmMunicipio").Value)
                xUFEmpresa = CStr(snpWk("sgUF").Value)
                xPaisEmpresa = CStr(snpWk("NmPais").Value)
                snpWk.Close()
                glbSnapShot.Close()
                GoTo Pula_Endereco_Empresa ''AT71100
            End If
            ' For the free-text address, city, state and country come from Municipio by the
            ' branch's municipality, state and country codes. If that row is missing they stay
            ' blank.
            If Not snpWork.EOF Then
                xEndereco1 = CStr(snpWork("dsEndereco").Value)
                '--------------
                xSQLQuery = String.Format("SELECT " & vbNewLine &
                "                        municipio.cdPais" & vbNewLine &
                "                        ,municipio.cdUf" & vbNewLine &
                "                        ,municipio.cdMunicipio" & vbNewLine &
                "                        ,municipio.nmMunicipio" & vbNewLine &
                "                        ,UnidadeFederacao.nmUF " & vbNewLine &
                "                        ,UnidadeFederacao.sgUF" & vbNewLine &
                "                        ,Pais.nmPais " & vbNewLine &
                "                    FROM municipio, UnidadeFederacao, Pais" & vbNewLine &
                "                    WHERE Municipio.cdMunicipio = {0}" & vbNewLine &
                "                        AND municipio.cdUf = {1}" & vbNewLine &
                "                        AND municipio.cdPais = {2}" & vbNewLine &
                "                        AND UnidadeFederacao.cdUf = municipio.cdUf" & vbNewLine &
                "                        AND UnidadeFederacao.cdPais = municipio.cdPais" & vbNewLine &
                "                        AND Pais.cdPais = municipio.cdPais",
                glbSnapShot("cdMunicipio").Value,
                glbSnapShot("cdUF").Value,
                glbSnapShot("cdPais").Value
                )
                If Not supCreateRecordset(xSQLQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daoRecordsetTypeSnapshot, glbPlataforma, snpWork) Then Exit Sub

                If Not snpWork.EOF Then
                    xMunicipioEmpresa = CStr(snpWork("nmMunicipio").Value)
                    xUFEmpresa = CStr(snpWork("sgUF").Value)
                    xPaisEmpresa = CStr(snpWork("NmPais").Value)
                End If
            End If
            ' Reached only from the EnderecoFilial fallback. It closes that recordset, the street
            ' lookup and the branch snapshot.
            snpWork.Close()
            snpWk.Close()
            glbSnapShot.Close()
        Else
            '----------- ENDEREÇOS DA EMPRESA
            'DONE AT70808 (06/06/2016)
            xSQLQuery = String.Format("SELECT " & vbNewLine &
                "                    A.nmLogradouro" & vbNewLine &
                "                    ,B.NmMunicipio" & vbNewLine &
                "                    ,C.sgUF" & vbNewLine &
                "                    ,D.NmPais" & vbNewLine &
                "                FROM Logradouro A, Municipio B, UnidadeFederacao C, Pais D" & vbNewLine &
                "                WHERE A.cdPais = {0}" & vbNewLine &
                "                    AND A.cdUF = {1}" & vbNewLine &
                "                    AND A.cdMunicipio = {2}" & vbNewLine &
                "                    AND A.cdLogradouro = {3}" & vbNewLine &
                "                    AND A.cdMunicipio = B.cdMunicipio" & vbNewLine &
                "                    AND A.cdPais = B.cdPais" & vbNewLine &
                "                    AND A.cdUF = B.cdUF" & vbNewLine &
                "                    AND A.cdPais = C.cdPais" & vbNewLine &
                "                    AND A.cdUF = C.cdUF" & vbNewLine &
                "                    AND A.cdPais = D.cdPais",
                snpRelatorio("cdPais").Value,
                snpRelatorio("cdUF").Value,
                snpRelatorio("cdMunicipio").Value,
                snpRelatorio("cdLogradouro").Value
                )
            ' Branch not found: the address codes on snpRelatorio are used instead, and the fields
            ' stay blank when no street row matches.
            If Not supCreateRecordset(xSQLQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daoRecordsetTypeSnapshot, glbPlataforma, snpWork) Then Exit Sub

            Try
                If Not snpWork.EOF Then
                    xEndereco1 = CStr(snpWork("nmLogradouro").Value)
                    xMunicipioEmpresa = CStr(snpWork("nmMunicipio").Value)
                    xUFEmpresa = CStr(snpWork("sgUF").Value)
                    xPaisEmpresa = CStr(snpWork("NmPais").Value)
                End If
            Finally
                snpWork.Close()
            End Try
        End If '--------FIM Endereco Empresa
' Both company-address paths meet here before the payee address is looked up.
Pula_Endereco_Empresa: ''AT71100
        '-----------ENDERECO DO CLIENTE
        xTelefone = CStr(snpEntidade("nrFone").Value)
        xSQLQuery = String.Format("SELECT " & vbNewLine &
                "                A.nmLogradouro" & vbNewLine &
                "                ,B.NmMunicipio" & vbNewLine &
                "                ,C.sgUF" & vbNewLine &
                "                ,D.NmPais" & vbNewLine &
                "            FROM Logradouro A, Municipio B, UnidadeFederacao C, Pais D" & vbNewLine &
                "            WHERE A.cdPais = {0}" & vbNewLine &
                "                AND A.cdUF = {1}" & vbNewLine &
                "                AND A.cdMunicipio = {2}" & vbNewLine &
                "                AND A.cdLogradouro = {3}" & vbNewLine &
                "                AND A.cdMunicipio = B.cdMunicipio" & vbNewLine &
                "                AND A.cdPais = B.cdPais" & vbNewLine &
                "                AND A.cdUF = B.cdUF" & vbNewLine &
                "                AND A.cdPais = C.cdPais" & vbNewLine &
                "                AND A.cdUF = C.cdUF" & vbNewLine &
                "                AND A.cdPais = D.cdPais",
                snpEntidade("cdPais").Value,
                snpEntidade("cdUF").Value,
                snpEntidade("cdMunicipio").Value,
                snpEntidade("cdLogradouro").Value
                )
        ' Payee address: the entity's street code is looked up in Logradouro together with its
        ' city, state and country.
        If Not supCreateRecordset(xSQLQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daoRecordsetTypeSnapshot, glbPlataforma, snpWork) Then Exit Sub

        If Not snpWork.EOF Then
            ' Street found: the CEP is padded to 8 digits and shown as 5-3, so 1310100 becomes "
            ' CEP: 01310-100". A street number of 0 prints as blank, and the free-text address is
            ' cut to 49 characters to fit its column.
            xMUNICIPIO = CStr(snpWork("nmMunicipio").Value)
            xCEP = Format6(snpEntidade("cdCep").Value, "00000000", 0, 0) 'AT71100
            xCEP = Mid(xCEP, 1, 5) & "-" & Mid(xCEP, 6, 3) 'AT71100
            xCEP = " CEP: " & xCEP 'AT71100
            If snpEntidade("NrEndereco").Value <> 0 Then xNumero = CStr(snpEntidade("NrEndereco").Value) Else xNumero = "" 'AT71100
            xEndereco_2 = Mid$(snpEntidade("dsEndereco").Value, 1, 49)
        Else
            'BUSCA A DESCRICAO DA CIDADE
            xSQLQuery = String.Format("SELECT " & vbNewLine &
                "                    A.NmMunicipio" & vbNewLine &
                "                    ,B.sgUF" & vbNewLine &
                "                    ,C.NmPais" & vbNewLine &
                "                FROM Municipio As A, UnidadeFederacao As B, Pais As C" & vbNewLine &
                "                WHERE A.cdMunicipio = {0}" & vbNewLine &
                "                    AND A.cdPais = {1}" & vbNewLine &
                "                    AND A.cdUF = {2}" & vbNewLine &
                "                    AND A.cdPais = B.cdPais" & vbNewLine &
                "                    AND A.cdUf = B.cdUF" & vbNewLine &
                "                    AND A.cdPais = C.cdPais",
                snpEntidade("cdMunicipio").Value,
                snpEntidade("cdPais").Value,
                snpEntidade("cdUF").Value
                )
            ' No street row: city, state and country are read from Municipio by the entity's codes
            ' instead, with the same CEP, number and 49-character address rules.
            If Not supCreateRecordset(xSQLQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daoRecordsetTypeSnapshot, glbPlataforma, snpWork) Then Exit Sub

            Try
                If Not snpWork.EOF Then
                    ProcuraBairro(snpEntidade("cdPais").Value, snpEntidade("cdUF").Value, snpEntidade("cdMunicipio").Value, snpEntidade("cdBairro").Value)
                    '---------------------------------------------------------------------------------------------------------------------------------
                    '--- LAY - 8842
                    xCEP = Format6(snpEntidade("cdCep").Value, "00000000", 0, 0) 'AT71100
                    xCEP = Mid(xCEP, 1, 5) & "-" & Mid(xCEP, 6, 3) 'AT71100
                    xCEP = " CEP: " & xCEP 'AT71100
                    If snpEntidade("NrEndereco").Value <> 0 Then xNumero = CStr(snpEntidade("NrEndereco").Value) Else xNumero = "" 'AT71100
                    '---------------------------------------------------------------------------------------------------------------------------------------------------------------------------
                    If Not IsNull(snpWork("nmMunicipio").Value) Then xMUNICIPIO = CStr(snpWork("nmMunicipio").Value)
                    If Not IsNull(snpWork("nmMunicipio").Value) Then xMUNICIPIO = CStr(snpWork("nmMunicipio").Value) Else xMUNICIPIO = ""
                    '--- LAY - 8842
                    If Not IsNull(snpWork("sgUF").Value) Then xUF_cliente = CStr(snpWork("sgUF").Value) Else xUFEmpresa = ""
                    '--- LAY - 8842
                    If Not IsNull(snpEntidade("nrFone").Value) Then xTelefone = CStr(snpEntidade("nrFone").Value) Else xTelefone = ""
                    xEndereco_2 = Mid$(snpEntidade("dsEndereco").Value, 1, 49)
                Else
                    ' When even the municipality is not found, the CEP field prints as " CEP: 0"
                    ' and the other payee address fields stay blank.
                    xCEP = " CEP: " & CStr(0)
                End If
            Finally
                snpWork.Close()
            End Try
        End If

        ' BuscaDescricao is called with a table, a key value, the key column and the column to
        ' return. Here it gives the local description for the third company row; the same pattern
        ' reads the bank and agency data further down.
        dsLocal = BuscaDescricao("Local", snpRelatorio("cdlocal").Value, "cdLocal", "dsLocal", "") 'At71100
        '-----------
        xLINHA = "|  " & snpRelatorio("NmFilial").Value & Space(83 - Len6(Mid(snpRelatorio("NmFilial").Value, 1, 40))) & "|" & String6(4, " ") & xNomeRazaoSocialEmpresa & Space(28 - Len6(Mid(xNomeRazaoSocialEmpresa, 1, 28))) & "|"
        supImprimeLinha(xLINHA, "")
        '----------
        xLINHA = _
            "|  " & _
            xEndereco1 & Space(43 - Len6(Mid$(xEndereco1, 1, 40))) & _
            xMunicipioEmpresa & Space(20 - Len6(Mid$(xMunicipioEmpresa, 1, 20))) & " - " & _
            xUFEmpresa & Space(3 - Len6(Mid$(xUFEmpresa, 1, 3))) & _
            xPaisEmpresa & Space(14 - Len6(Mid$(xPaisEmpresa, 1, 14))) & "|" & _
            String6(32, " ") & "|" 'At71100
        ' The company address row computes its padding from the first 40, 20, 3 and 14 characters
        ' of street, city, state and country. Values within those widths keep the closing bar at
        ' column 120.
        supImprimeLinha(xLINHA, "")
        '----------
        xLINHA = "|  " & dsLocal & Space(83 - Len6(Mid$(dsLocal, 1, 83))) & "|" & Space(32) & "|" 'AT71100
        supImprimeLinha(xLINHA, "")
        '----------
        xLINHA = "|" & String6(118, "-") & "|"
        supImprimeLinha(xLINHA, "")
        '----------
        '----------MENSAGEM ENTIDADE EXTERNA PARAMETROS
        If Not chkReimpressao.Checked Then
            Dim lcCdMensagem As Long
            If Not Long.TryParse(Trim(mskcd.Text), lcCdMensagem) Then Exit Sub
            xSQLQuery = String.Format("SELECT dsMensagem FROM EntidadeExternaParametros WHERE cdMensagem = {0}", lcCdMensagem)
            If Not supCreateRecordset(xSQLQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daoRecordsetTypeSnapshot, glbPlataforma, snpWork) Then Exit Sub

            ' The message is held in glfMensagem because the update-mode insert at the end stores
            ' it in GPSControle.
            glfMensagem = Trim(CStr(snpWork("dsMensagem").Value))
            snpWork.Close()
        End If
        ' An empty message prints the standard "received from the company" line. A message shorter
        ' than 64 characters is right-aligned in a 64-column field after 55 spaces, so a
        ' 40-character message gets 24 extra spaces before it.
        If Trim(glfMensagem) = "" Then
            xLINHA = String6(55, " ") & "RECEBI DA EMPRESA ACIMA IDENTIFICADA, PELA PRESTAÇÃO DE SERVIÇOS" 'At71100
            supImprimeLinha(xLINHA, "")
        Else
            If Len6(glfMensagem) < 64 Then
                xLINHA = String6(55, " ") & Space(64 - Len6(Mid(Trim(glfMensagem), 1, 64))) & Trim(glfMensagem) 'At71100
                supImprimeLinha(xLINHA, "")
            Else
                xLINHA = String6(55, " ") & Trim(glfMensagem) 'At71100
                supImprimeLinha(xLINHA, "")
            End If
        End If
        '----------
        '----------
        xLINHA = " DE " & UCase(snpRelatorio("dsServico").Value) & Space(82 - Len6(Mid$(snpRelatorio("dsServico").Value, 1, 82))) & "A IMPORTÂNCIA DE  R$   " & Format6(vlTotal, "###,###,###,##0.00", 0, 0) & _
            Space(20 - Len6(Mid$(xMunicipioEmpresa, 1, 20)))
        ' The service row prints the uppercased service description, padded to 82 columns,
        ' followed by the net amount vlTotal. The gross vlTotalServicos appears only in the table
        ' total further down.
        supImprimeLinha(xLINHA, "")
        '----------
        xLINHA = "    " & String6(80, "-") & String6(19, " ") & String6(17, "-") ''At71100 = 20 E 25 respec
        supImprimeLinha(xLINHA, "")
        '----------
        xValorExtenso = glbGenericas.NumeroPorExtenso(CDec(Format6(vlTotal, "###,###,###,##0.00", 0, 0)), True) 'At71100
        xLINHA = " ( " & UCase$(xValorExtenso) & " ) " & Space(105 - Len6(Mid$(xValorExtenso, 1, 105))) & String6(1, " ") & "CONFORME" 'At71100 = 1 espaço separador e Conforme em vez de fim de pagamento
        supImprimeLinha(xLINHA, "")
        '----------
        xLINHA = "    " & String6(105, "-") & "." 'At71100
        ' The amount in words ends with "CONFORME", and the next rows add "DISCRIMINATIVO
        ' ABAIXO:", pointing the reader to the table.
        supImprimeLinha(xLINHA, "")
        '----------
        xLINHA = " DISCRIMINATIVO ABAIXO:" 'At71100
        supImprimeLinha(xLINHA, "")
        xLINHA = " " & String6(60, "-") 'At71100
        supImprimeLinha(xLINHA, "")
        ' The table has a fixed left part (base, rate, INSS value, then labels) and a right-hand
        ' column of up to eight description/amount pairs from glfVlDescPagto.
        xLINHA = "|    SALÁRIO BASE     |    TAXA    |     VALOR PARA INSS     |  ESPECIFICAÇÃO:" 'At71100
        supImprimeLinha(xLINHA, "")
        xLINHA = " " & String6(60, "-") 'At71100
        supImprimeLinha(xLINHA, "")

        '--------------------------------------------------------------------
        lcDtPagamento = "01/" & Format6(xDataEmissao, "mm/yyyy", 0, 0)
        'At58633 INÍCIO
        xSQLQuery = "SELECT vlFinalIntervalo FROM INSS WHERE INSS.DtReferencia = #" & Format6(lcDtPagamento, "mm/dd/yyyy", 0, 0) & "# ORDER BY vlFinalIntervalo Desc"
        ' lcDtPagamento is the first day of the emission month, so the INSS rows for that month
        ' are found whatever the day; the query writes it as #mm/dd/yyyy#. Sorting
        ' vlFinalIntervalo descending makes the first row the highest bracket limit. If the query
        ' fails, the mouse pointer is reset and the method returns.
        If Not supCreateRecordset(xSQLQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daoRecordsetTypeSnapshot, glbPlataforma, snpWork) Then
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not snpWork.EOF Then
            ' The INSS base is the gross amount capped at that highest limit. With a limit of
            ' 5000, gross 6200 gives a base of 5000 and gross 3000 gives 3000. With no table row
            ' for the month, the base is 0.
            If vlTotalServicos > snpWork("VlFinalIntervalo").Value Then
                VlRef_3 = snpWork("VlFinalIntervalo").Value
            Else
                VlRef_3 = vlTotalServicos
            End If
        Else
            VlRef_3 = 0
        End If

        'BUSCAR A ALIQUOTA DE PAGAMENTO INSS
        vlPerac = CShort(CDbl(BuscaDescricao("EntidadeExternaFormaPagamento", snpRelatorio("cdFormaPagamento").Value, "cdFormaPagamento", "vlAliquotaDescontoContribuicao", "")))

        '** --------Desenvolvido para removar a linha antes de montar a próxima.

        supMontaLinha(vlNada, "|      " & _
                    Format6(VlRef_3, "###,###,###,##0.00", 0, 0) & Space(15 - Len6(Mid$(Format6(VlRef_3, "###,###,###,##0.00", 0, 0), 1, 15))) & _
                      "|     " & vlPerac & Space(2 - Len6(Mid$(xValorExtenso, 1, 2))) & "%" & String6(4, " ") & "|" & String6(8, " ") & Format6(vlTotalDescontos, "###,###,###,##0.00", 0, 0) & Space(16 - Len6(Mid$(Format6(vlTotalDescontos, "###,###,###,##0.00", 0, 0), 1, 16))) & _
            "  |", 62, "E", 1)

        ' First table row. The left part (base, rate, INSS withheld) and the first entry's
        ' description go into vlNada. The description is cut and padded to 40 characters plus " R$
        ' ", and its amount goes further right; the numeric arguments are the width and starting
        ' position of each piece.
        supMontaLinha(vlNada, Mid$(glfVlDescPagto(PLocqtDescPagto).campo1, 1, 40) & Space(40 - Len6(Mid$(glfVlDescPagto(PLocqtDescPagto).campo1, 1, 40))) & " R$ ", 45, "E", 63)
        supMontaLinha(vlNada, Format6(glfVlDescPagto(PLocqtDescPagto).campo2, "###,###,##0.00", 0, 0), 15, "D", 106)
        ' Prints the first assembled row. Each later supImprimeLinha likewise prints whatever the
        ' preceding supMontaLinha calls placed in vlNada.
        supImprimeLinha(vlNada, "")

        '• 3 linhas para montar Valor para INSS, Taxa e Especificação
        supMontaLinha(vlNada, " " & String6(60, "-"), 61, "E", 1)
        ' Each later row repeats the left-part/right-part pattern. An entry is drawn only when
        ' PLocqtDescPagto plus its offset is within UBound6(glfVlDescPagto, 1), so a page with
        ' fewer entries leaves the right column blank.
        If PLocqtDescPagto + 1 <= UBound6(glfVlDescPagto, 1) Then
            supMontaLinha(vlNada, Mid$(glfVlDescPagto(PLocqtDescPagto + 1).campo1, 1, 40) & Space(40 - Len6(Mid$(glfVlDescPagto(PLocqtDescPagto + 1).campo1, 1, 40))) & " R$ ", 45, "E", 63)
            supMontaLinha(vlNada, Format6(glfVlDescPagto(PLocqtDescPagto + 1).campo2, "###,###,##0.00", 0, 0), 15, "D", 106)
        End If
        supImprimeLinha(vlNada, "")
        supMontaLinha(vlNada, String6(61, " "), 61, "E", 1)
        If PLocqtDescPagto + 2 <= UBound6(glfVlDescPagto, 1) Then
            supMontaLinha(vlNada, Mid$(glfVlDescPagto(PLocqtDescPagto + 2).campo1, 1, 40) & Space(40 - Len6(Mid$(glfVlDescPagto(PLocqtDescPagto + 2).campo1, 1, 40))) & " R$ ", 45, "E", 63)
            supMontaLinha(vlNada, Format6(glfVlDescPagto(PLocqtDescPagto + 2).campo2, "###,###,##0.00", 0, 0), 15, "D", 106)
        End If
        supImprimeLinha(vlNada, "")

        '• com o valor da dedução da base do INSS armazenado na tela – 'opção transporte de passageiros'
        supMontaLinha(vlNada, " " & String6(60, "-"), 61, "E", 1)
        If PLocqtDescPagto + 3 <= UBound6(glfVlDescPagto, 1) Then
            supMontaLinha(vlNada, Mid$(glfVlDescPagto(PLocqtDescPagto + 3).campo1, 1, 40) & Space(40 - Len6(Mid$(glfVlDescPagto(PLocqtDescPagto + 3).campo1, 1, 40))) & " R$ ", 45, "E", 63)
            supMontaLinha(vlNada, Format6(glfVlDescPagto(PLocqtDescPagto + 3).campo2, "###,###,##0.00", 0, 0), 15, "D", 106)
        End If

        supImprimeLinha(vlNada, "")

        ' A vlAliquotaBaseINSS of 100 selects the passenger-transport labels here and a
        ' material-expense amount below. Any other value prints the freight-driver base label and
        ' a blank box.
        If snpRelatorio("vlAliquotaBaseINSS").Value <> 100 Then
            supMontaLinha(vlNada, "|" & String6(10, " ") & "CARRETEIRO (VR BASE P/ CALCULO DO INSS)" & String6(10, " ") & "|", 61, "E", 1)
        Else
            supMontaLinha(vlNada, "|" & String6(1, " ") & "Dedução da Base do INSS (Transporte de Passageiros):" & String6(6, " ") & " |", 62, "E", 1)
        End If
        If PLocqtDescPagto + 4 <= UBound6(glfVlDescPagto, 1) Then
            supMontaLinha(vlNada, Mid$(glfVlDescPagto(PLocqtDescPagto + 4).campo1, 1, 40) & Space(40 - Len6(Mid$(glfVlDescPagto(PLocqtDescPagto + 4).campo1, 1, 40))) & " R$ ", 45, "E", 63)
            supMontaLinha(vlNada, Format6(glfVlDescPagto(PLocqtDescPagto + 4).campo2, "###,###,##0.00", 0, 0), 15, "D", 106)
        End If
        supImprimeLinha(vlNada, "")
        supMontaLinha(vlNada, " " & String6(60, "-"), 61, "E", 1)
        If PLocqtDescPagto + 5 <= UBound6(glfVlDescPagto, 1) Then
            supMontaLinha(vlNada, Mid$(glfVlDescPagto(PLocqtDescPagto + 5).campo1, 1, 40) & Space(40 - Len6(Mid$(glfVlDescPagto(PLocqtDescPagto + 5).campo1, 1, 40))) & " R$ ", 45, "E", 63)
            supMontaLinha(vlNada, Format6(glfVlDescPagto(PLocqtDescPagto + 5).campo2, "###,###,##0.00", 0, 0), 15, "D", 106)
        End If
        supImprimeLinha(vlNada, "")
        If snpRelatorio("vlAliquotaBaseINSS").Value <> 100 Then
            supMontaLinha(vlNada, "|" & String6(59, " ") & "  |", 62, "E", 1)
        Else
            supMontaLinha(vlNada, "|" & String6(1, " ") & "Despesas com Materiais(Abastec./Manutenção do Veículo):" & String6(3, " ") & " |", 62, "E", 1)
        End If

        ' The payee's bank details are gathered here. They are the bank number and name, the
        ' agency number with its check digit (nmAgencia holds DgAgencia) and agency name, and the
        ' account number with its digit.
        PosCorrente = 0
        nrbco = CStr(snpEntidade("NrBancoContaCorrente").Value)
        nmBanco = BuscaDescricao("Banco", nrbco, "NrBanco", "NmBanco", "")
        nrChequeCorrente = CStr(snpEntidade("NrAgenciaContaCorrente").Value)
        nmAgencia = BuscaDescricao("Agencia", nrChequeCorrente, "NrAgencia", "DgAgencia", "")
        lcDsAgencia = BuscaDescricao("Agencia", nrChequeCorrente, "NrAgencia", "NmAgencia", "")
        lcNrConta = CStr(snpEntidade("NrContaCorrente").Value)
        lcNrDgConta = CStr(snpEntidade("NrdigContaCorrente").Value)

        If PLocqtDescPagto + 6 <= UBound6(glfVlDescPagto, 1) Then
            supMontaLinha(vlNada, Mid$(glfVlDescPagto(PLocqtDescPagto + 6).campo1, 1, 40) & Space(40 - Len6(Mid$(glfVlDescPagto(PLocqtDescPagto + 6).campo1, 1, 40))) & " R$ ", 45, "E", 63)
            supMontaLinha(vlNada, Format6(glfVlDescPagto(PLocqtDescPagto + 6).campo2, "###,###,##0.00", 0, 0), 15, "D", 106)
        End If
        ' Row seven pairs a bar-only left part with the next entry. In the passenger-transport
        ' case the material-expense figure is then placed into that left part.
        supImprimeLinha(vlNada, "")
        supMontaLinha(vlNada, "|" & String6(59, " ") & " |", 62, "E", 1)
        ' In the passenger-transport case, the material-expense deduction for this payment is read
        ' from EntidadeExternaPagamento by entity and payment sequence. If the query cannot be
        ' created, 0.00 is shown instead.
        If snpRelatorio("vlAliquotaBaseINSS").Value = 100 Then
            xSQLQuery = String.Format("SELECT " & vbNewLine &
                "                    vlDedDespesaMatlINSS " & vbNewLine &
                "                FROM EntidadeExternaPagamento" & vbNewLine &
                "                WHERE cdEntidade = {0}" & vbNewLine &
                "                    AND sqPagamento = {1}",
                snpRelatorio("cdEntidade").Value,
                snpRelatorio("sqPagtoEntidade").Value
                )
            If Not supCreateRecordset(xSQLQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daoRecordsetTypeSnapshot, glbPlataforma, snpDespesaMaterial) Then
                supMontaLinha(vlNada, Format6(0, "###,###,##0.00", 0, 0), 15, "D", 39)
            Else
                snpDespesaMaterial.MoveFirst()
                supMontaLinha(vlNada, Format6(snpDespesaMaterial("vlDedDespesaMatlINSS").Value, "###,###,##0.00", 0, 0), 15, "D", 39)
                snpDespesaMaterial.Close()
            End If
        End If
        If PLocqtDescPagto + 7 <= UBound6(glfVlDescPagto, 1) Then
            supMontaLinha(vlNada, Mid$(glfVlDescPagto(PLocqtDescPagto + 7).campo1, 1, 40) & Space(40 - Len6(Mid$(glfVlDescPagto(PLocqtDescPagto + 7).campo1, 1, 40))) & " R$ ", 45, "E", 63)
            supMontaLinha(vlNada, Format6(glfVlDescPagto(PLocqtDescPagto + 7).campo2, "###,###,##0.00", 0, 0), 15, "D", 106)
        End If
        ' These rows close the table: a rule, then either the continuation marker or the gross
        ' total vlTotalServicos.
        supImprimeLinha(vlNada, "")
        supMontaLinha(vlNada, " " & String6(60, "-"), 61, "E", 1) 'At71100
        supImprimeLinha(vlNada, "")
        supMontaLinha(vlNada, String6(59, " "), 61, "E", 1)
        ' If the array has entries past the eighth one shown here, the page ends with
        ' "-----CONTINUA-----" instead of the total. Net, INSS, IRRF, ISS and other entities are
        ' zeroed and total retentions stays 0, so this page prints zeros, and update mode records
        ' those zeros. With UBound6 of 10, a call starting at 0 continues, while one starting at 8
        ' shows entries 8 to 10 and the totals.
        If PLocqtDescPagto + 7 < UBound6(glfVlDescPagto, 1) Then '86549 inicio
            supMontaLinha(vlNada, "-----CONTINUA-----", 45, "E", 63)
            vlTotal = 0
            vlTotalDescontos = 0
            VlRef_13 = 0
            VlRef_12 = 0
            vl_outras_ent = 0
        Else
            '86549 fim
            supMontaLinha(vlNada, "TOTAL DE SERVIÇOS:" & Space(22) & " R$ ", 45, "E", 63)
            supMontaLinha(vlNada, Format6(vlTotalServicos, "###,###,##0.00", 0, 0), 15, "D", 106)
            ' Total retentions are INSS plus IRRF plus ISS plus other entities plus the processing
            ' fee; 110 + 50 + 20 + 0 + 5 gives 185.
            vlTotalRetencoes = CDbl(TrataNulo(vlTotalDescontos, "V") + TrataNulo(VlRef_13, "V") + TrataNulo(VlRef_12, "V") + TrataNulo(vl_outras_ent, "V") + TrataNulo(VlRef_14, "V"))
        End If
        supImprimeLinha(vlNada, "")
        '----------INSS FINAL
        xLINHA = " " & String6(60, "-")
        supImprimeLinha(xLINHA, "")

        ' From here the left block lists the payee's registration, identity, address and bank
        ' data. The right block lists each retention, then the total retentions and the net
        ' amount.
        xLINHA = _
            "|" & String6(20, " ") & "NÚMERO DE INSCRIÇÃO" & String6(20, " ") & " | DESCONTOS:"
        supImprimeLinha(xLINHA, "")

        xLINHA = _
            "| NÚMERO DO INSS: " & xINSS & Space(42 - Len6(Mid$(xINSS, 1, 42))) & _
            " | INSS: " & String6(10, " ") & "R$" & Space(10 - Len6(Mid$(Format6(vlTotalDescontos, "0.00", 0, 0), 1, 10))) & Format6(vlTotalDescontos, "0.00", 0, 0)
        supImprimeLinha(xLINHA, "")
        xLINHA = _
            " " & String6(60, "-") & _
            String6(20, " ") & String6(15, "-")
        supImprimeLinha(xLINHA, "")

        '----------NÚMERO CEI/PIS FINAL
        xLINHA = _
            "| NÚMERO DO " & xDescricao & Space(3 - Len6(Mid$(xDescricao, 1, 4))) & ": " & xCGC & Space(42 - Len6(Mid$(xCGC, 1, 42))) & _
            "  | IRRF: " & String6(10, " ") & "R$" & Space(10 - Len6(Mid$(Format6(VlRef_13, "0.00", 0, 0), 1, 10))) & Format6(VlRef_13, "0.00", 0, 0)
        ' The identification row uses the label and number worked out from tpInscricao above.
        supImprimeLinha(xLINHA, "")
        xLINHA = _
            " " & String6(60, "-") & _
            String6(20, " ") & String6(15, "-")
        supImprimeLinha(xLINHA, "")
        xLINHA = _
            "| IDENT./ÓRG. EMISSOR: " & xCIDENTIDADE & Space(37 - Len6(Mid$(xCIDENTIDADE, 1, 37))) & _
            " | ISS: " & String6(11, " ") & "R$" & Space(10 - Len6(Mid$(Format6(VlRef_12, "0.00", 0, 0), 1, 10))) & Format6(VlRef_12, "0.00", 0, 0)
        supImprimeLinha(xLINHA, "")
        xLINHA = _
            " " & String6(60, "-") & _
            String6(20, " ") & String6(15, "-")
        supImprimeLinha(xLINHA, "")
        xLINHA = _
            " " & String6(60, "-") & _
            "  Outras Entid.:  " & "R$" & Space(10 - Len6(Mid$(Format6(vl_outras_ent, "0.00", 0, 0), 1, 10))) & Format6(vl_outras_ent, "0.00", 0, 0)
        supImprimeLinha(xLINHA, "")
        xLINHA = _
            "| ENDEREÇO/TELEFONE/CONTA CORRENTE:" & String6(25, " ") & " |" & String6(19, " ") & String6(15, "-")
        supImprimeLinha(xLINHA, "")
        xLINHA = _
            "| Endereço: " & xEndereco_2 & Space(49 - Len6(xEndereco_2)) & _
            "| Taxa de Exped.: R$  " & Space(10 - Len6(Format6(VlRef_14, "##.##0,00", 0, 0))) & Format6(VlRef_14, "0.00", 0, 0)
        ' The address row shows the 49-character street text, with the processing fee in the right
        ' block.
        supImprimeLinha(xLINHA, "")
        xLINHA = _
            "| Núm.: " & xNumero & Space(10 - Len6(xNumero)) & String6(1, " ") & xMUNICIPIO & Space(39 - Len6(xMUNICIPIO)) & String6(1, " ") & xUF_cliente & Space(2 - Len6(xUF_cliente)) & "|" & String6(19, " ") & String6(15, "-") & String6(45, " ") 'AT71100
        ' Number, city and state of the payee, with the number blank when NrEndereco is 0. The
        ' next row pairs the CEP with the phone: a 10-character phone uses the shorter mask, any
        ' other length the (0##) ####-#### mask, and total retentions closes the row.
        supImprimeLinha(xLINHA, "")
        xLINHA = _
            "|" & UCase$(xCEP) & Space(10 - Len6(Mid$(UCase$(xCEP), 1, 10))) & String6(1, " ") & "TELEFONE: " & _
            If(Len6(xTelefone) = 10, Format6(xTelefone, "(0##) ###-####", 0, 0) & Space(34 - Len6(Format6(xTelefone, "(0##) ####-####", 0, 0))) & " |" & _
                  String6(44, " "), Format6(xTelefone, "(0##) ####-####", 0, 0) & Space(33 - Len6(Format6(xTelefone, "(0##) ####-####", 0, 0))) & " |" & _
                   String6(44, " ")) & _
            "R$ " & Space(12 - Len6(Mid$(Format6(vlTotalRetencoes, "###,###,###,##0.00", 0, 0), 1, 12))) & Format6(vlTotalRetencoes, "0.00", 0, 0)
        '----------
        supImprimeLinha(xLINHA, "")
        '----------TEXTO FINAL
        'Lay 8855
        xLINHA = "| Banco: " & Space(3 - Len6(nrbco)) & nrbco & String6(1, " ") & String6(1, "-") & String6(1, " ") & nmBanco & _
        Space(30 - Len6(nmBanco)) & String6(15, " ") _
        & " |" & String6(45, " ") & String6(14, "-")
        ' Bank row: the bank number is right-aligned in 3 characters, then its name. The right
        ' block draws a rule above the net amount.
        supImprimeLinha(xLINHA, "")
        '----------LAY 35017
        xLINHA = "| Agência: " & Space(4 - Len6(nrChequeCorrente)) & nrChequeCorrente & String6(1, "-") & nmAgencia & Space(3 - Len6(nmAgencia)) & lcDsAgencia & Space(41 - Len6(lcDsAgencia)) _
            & " |" & String6(44, " ") & "R$ " & Space(12 - Len6(Mid$(Format6(vlTotal, "###,###,###,##0.00", 0, 0), 1, 12))) & Format6(vlTotal, "###,###,###,##0.00", 0, 0)
        'LAY 35017
        supImprimeLinha(xLINHA, "")
        '----------
        xLINHA = "| Conta Corrente: " & Space(11 - Len6(lcNrConta)) & lcNrConta & String6(1, "-") & lcNrDgConta & _
        Space(3 - Len6(lcNrDgConta)) & String6(27, " ") _
        & " |" & String6(45, " ") & String6(14, "-")
        ' The agency row above shows the net amount vlTotal in the right block, so a continued
        ' page shows zero there. This account row right-aligns the account number in 11 characters
        ' before its digit.
        supImprimeLinha(xLINHA, "")
        xLINHA = " " & String6(60, "-") & " " & String6(44, " ") 'AT71100
        ' Closing rule under the left block.
        supImprimeLinha(xLINHA, "")

        '----------RODAPE
        supImprimeLinha(" " & String6(60, "-") & " " & String6(20, "-") & "   ASSINATURA   " & String6(23, "-"), "")

        xLINHA = _
            "| OBSERVAÇÕES" & String6(47, " ") & " ||" & String6(57, " ") & " |"
        ' The observation text is uppercased and printed over two rows: the first 59 characters,
        ' then the text from character 60 onward. The double bar separates it from the signature
        ' area.
        supImprimeLinha(xLINHA, "")
        xLINHA = _
            "|" & Mid$(UCase$(VLREF_1), 1, 59) & Space(59 - Len6(Mid$(VLREF_1, 1, 59))) & " ||" & String6(57, " ") & " |"
        supImprimeLinha(xLINHA, "")
        xLINHA = _
            "|" & Mid$(UCase$(VLREF_1), 60, 120) & Space(59 - Len6(Mid$(UCase$(VLREF_1), 60, 120))) & " ||" & String6(57, " ") & " |"
        supImprimeLinha(xLINHA, "")
        xLINHA = _
            " " & String6(60, "-") & " " & String6(59, "-")
        supImprimeLinha(xLINHA, "")
        'Bloco
        xLINHA = _
            " " & String6(59, "-") & "  " & String6(19, "-") & "   NOME COMPLETO   " & String6(21, "-")
        ' The footer draws the full-name box to the right of the locality and date cells.
        supImprimeLinha(xLINHA, "")

        '-----------DATA E ASSINATURA SIGNATORIO
        xLINHA = "|              LOCALIDADE            |          DATA         ||" & String6(57, " ") & " |"
        supImprimeLinha(xLINHA, "")
        '86549
        lcValor = "|" & String6(59, "-") & " ||  " '86549 Fim
        ' The payee name is printed uppercased in the name box, padded to 55 characters when it
        ' fits.
        xLINHA = lcValor & UCase(snpEntidade("NmEntidade").Value) & Space(55 - Len6(Mid$(snpEntidade("NmEntidade").Value, 1, 55))) & " |"
        supImprimeLinha(xLINHA, "")
        xLINHA = _
            "|                                    |" & Space(17 - Len6(Mid$(Format6(xDataEmissao, "dd/mm/yyyy", 0, 0), 1, 17))) & Format6(xDataEmissao, "dd/mm/yyyy", 0, 0) & Space(15 - Len6(Mid$(Format6(xDataEmissao, "dd/mm/yyyy", 0, 0), 1, 15))) & " ||" & String6(57, " ") & " |"
        ' The emission date is printed as dd/mm/yyyy in the date cell, with 7 spaces before and 5
        ' after the 10-character date.
        supImprimeLinha(xLINHA, "")
        ' Final rule closing the receipt.
        xLINHA = " " & String6(60, "-") & " " & String6(59, "-") & " "
        supImprimeLinha(xLINHA, "")

        ' Only update mode writes records; simulate and reprint only print. The GPSControle row
        ' keeps the amounts under the Reim* names that reprint reads back. The date is sent as
        ' #mm/dd/yyyy#, the amounts go through supConverteNumeroFormatoAmericano, and the
        ' observation and message go through supDuplicaAspas because they sit inside double
        ' quotes.
        If optAtualiza.Checked Then
            '--------------------------------------------------------------------
            '** --------Registro da Emissão Relatório GPSControle
            xSQLQuery = String.Format("INSERT INTO GPSControle " & vbNewLine &
                "                (cdEntidade" & vbNewLine &
                "                ,sqEntidade" & vbNewLine &
                "                ,dtEmissao" & vbNewLine &
                "                ,sqPagtoEntidade" & vbNewLine &
                "                ,ReimVlLiquido " & vbNewLine &
                "                ,ReimVlBruto" & vbNewLine &
                "                ,ReimVlINSS " & vbNewLine &
                "                ,ReimVlIRRF" & vbNewLine &
                "                ,ReimVlISS " & vbNewLine &
                "                ,ReimVlOutrasEntidades" & vbNewLine &
                "                ,Observacao" & vbNewLine &
                "                ,dsMensagem" & vbNewLine &
                "                ,cdLocal)" & vbNewLine &
                "             VALUES " & vbNewLine &
                "                ({0}" & vbNewLine &
                "                ,{1}" & vbNewLine &
                "                ,#{2}#" & vbNewLine &
                "                ,{3}" & vbNewLine &
                "                ,{4}" & vbNewLine &
                "                ,{5}" & vbNewLine &
                "                ,{6}" & vbNewLine &
                "                ,{7}" & vbNewLine &
                "                ,{8}" & vbNewLine &
                "                ,{9}" & vbNewLine &
                "                ,""{10}""" & vbNewLine &
                "                ,""{11}""" & vbNewLine &
                "                ,{12})",
                glfCdEntidade,
                glfNrRecibo,
                Format6(xDataEmissao, "mm/dd/yyyy", 0, 0),
                nrSqPagamento,
                supConverteNumeroFormatoAmericano(vlTotal),
                supConverteNumeroFormatoAmericano(vlTotalServicos),
                supConverteNumeroFormatoAmericano(vlTotalDescontos),
                supConverteNumeroFormatoAmericano(VlRef_13),
                supConverteNumeroFormatoAmericano(VlRef_12),
                supConverteNumeroFormatoAmericano(vl_outras_ent),
                supDuplicaAspas(VLREF_1),
                supDuplicaAspas(glfMensagem),
                snpRelatorio("cdlocal").Value
                )
            ' Applying Not to a successful (True) result gives False, which compares equal to 0.
            ' So the GPSEmissao row pairing the entity with this receipt number is written only
            ' after the GPSControle insert succeeds, and the result of that second insert is not
            ' acted on.
            If (Not supCreateRecordset(xSQLQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daoRecordsetTypeAppendOnlyWithChanges, glbPlataforma)) = 0 Then
                'Registro para controle do Numerador
                If Not supCreateRecordset(String.Format("INSERT INTO GPSEmissao " & vbNewLine &
                    "                    (cdEntidade " & vbNewLine &
                    "                    ,sqEntidade) " & vbNewLine &
                    "                VALUES " & vbNewLine &
                    "                    ({0}" & vbNewLine &
                    "                    ,{1})",
                    glfCdEntidade,
                    glfNrRecibo),
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daoRecordsetTypeAppendOnlyWithChanges, glbPlataforma) Then
                End If
            End If
        End If

    End Sub
End Class
