' Builds one fixed-width admission record for an employee contract and appends it as a line to
' file number 1, which must already be open. GravaAdmissao reads the employee recordset and, when
' needed, the cedência recordset, then queries the latest admission legal act and its legal
' document. It concatenates each field left to right into the shared buffer glfRegistro, padding
' absent values with spaces so every field keeps its width. It relies on class-wide state set
' elsewhere, such as glfDtCompetencia, glfCdLocal and glfTemHistCedencia, and sets flags such as
' glfTemporario, glfTemAtoAdm, glfTemDoctoAdm and glfCancela. A failed query or an oversized act
' number ends the routine before the line is written, and only a written line increments
' glfCdContador1.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VB = Microsoft.VisualBasic

Partial Public Class clrGeraSigfis
    Inherits SULibrary.SUControlador

#Region "Procedimentos"

    ''' <summary>
    ''' snpHistCedencia is read only when glfTemHistCedencia is true, so its contents do not matter
    ''' otherwise.
    ''' </summary>
    Private Sub GravaAdmissao(ByRef snpFuncionario As VBLibrary.DAORecordset, ByRef snpHistCedencia As VBLibrary.DAORecordset)

        Dim strSQL As String
        Dim snpAtoLegal As VBLibrary.DAORecordset
        Dim snpDoctoAdm As VBLibrary.DAORecordset
        Dim strMascaraOrgao As String
        Dim strOrgao As String

        Try
            ' Flags use -1 for true and 0 for false; resetting them here keeps values from the
            ' previous employee out of this record.
            glfTemporario = 0
            glfTemAtoAdm = 0

            'Testa se o contrato é temporário
            If IsDate6(snpFuncionario!dtFimContrato.Value) Then
                ' A contract with an end date counts as temporary, which switches fields 25 to 27,
                ' 36 and 37 from blanks to real values.
                glfTemporario = -1
            End If

            'Busca as informações de ato legal de Admissão
            strSQL = "SELECT TOP 1 MovimentoAtoLegal.*, DocumentoLegal.*  from MovimentoAtoLegal, DocumentoLegal "
            strSQL = strSQL & String.Format(" WHERE cdmatricula = {0}", snpFuncionario!cdMatricula.Value)
            strSQL = strSQL & String.Format(" AND sqContrato = {0}", snpFuncionario!Sqcontrato.Value)
            ' Movement types 1 and 16 are taken as admission acts; the join on type, year and
            ' number pairs each act with its legal document, and TOP 1 with the descending order
            ' keeps the highest cdAtoPessoal.
            strSQL = strSQL & " AND cdTipoMovimentoAto IN(1,16) "
            strSQL = strSQL & " AND MovimentoAtoLegal.CdTipoDocumentoLegal = DocumentoLegal.CdTipoDocumentoLegal"
            strSQL = strSQL & " AND MovimentoAtoLegal.DtAnoDocumentoLegal = DocumentoLegal.DtAnoDocumentoLegal"
            strSQL = strSQL & " AND MovimentoAtoLegal.NrDocumentoLegal = DocumentoLegal.NrDocumentoLegal"
            strSQL = strSQL & " order by cdAtoPessoal desc"

            ' A failed query returns with no line written; an empty result only leaves
            ' glfTemAtoAdm at 0, so act-based fields fall back to blanks or the employee's own
            ' data.
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma, snpAtoLegal) Then
                Exit Sub
            Else
                If Not snpAtoLegal.EOF Then glfTemAtoAdm = -1
            End If

            '1.Identificador do Relacionamento 
            '''' 1 - Sim
            glfNome = BuscaLocalizacao(snpFuncionario!cdlocal.Value)
            ' Field 1 keeps four characters: a longer location text yields its characters two to
            ' five, e.g. "X1234Y" gives "1234", and Val with the "0000" format turns "12" into
            ' "0012".
            If Len6(glfNome) > 4 Then
                glfNome = Mid(glfNome, 2, 4)
            End If

            glfNome = Val(glfNome)
            glfRegistro = Format6(CShort(glfNome), "0000", 0, 0)

            '2.Cargo do Servidor
            If glfTemAtoAdm Then
                ' The act's cargo is used when the act carries one, otherwise the employee's
                ' current cargo; the padding to 10 counts the length of the raw column value.
                If Not IsNull(snpAtoLegal!cdCargo.Value) Then
                    glfRegistro = glfRegistro & Val(snpAtoLegal!cdCargo.Value) & Space(10 - Len6(snpAtoLegal!cdCargo.Value))
                Else
                    glfRegistro = glfRegistro & Val(snpFuncionario!cdCargo.Value) & Space(10 - Len6(snpFuncionario!cdCargo.Value))
                End If
            Else
                glfRegistro = glfRegistro & Val(snpFuncionario!cdCargo.Value) & Space(10 - Len6(snpFuncionario!cdCargo.Value))
            End If

            '3.Código do Ato
            If glfTemAtoAdm Then
                ' Act code in two digits, e.g. 1 becomes "01"; "00" when no admission act was
                ' found.
                glfRegistro = glfRegistro & Format6(snpAtoLegal!cdAtoPessoal.Value, "00", 0, 0)
            Else
                glfRegistro = glfRegistro & "00"
            End If

            '4.Código do Servidor
            glfRegistro = glfRegistro & Mid(Format6(snpFuncionario!cdMatricula.Value, "000000", 0, 0) & Format6(snpFuncionario!Sqcontrato.Value, "00", 0, 0), 1, 10) & Space(10 - Len6(Mid(Format6(snpFuncionario!cdMatricula.Value, "000000", 0, 0) & Format6(snpFuncionario!Sqcontrato.Value, "00", 0, 0), 1, 10)))

            '5.Código do Documento
            '6.Data de Vigência do Documento
            glfTemDoctoAdm = 0
            ' The server code written just above is the matrícula in six digits followed by the
            ' contract in two, e.g. 1234 and 1 give "00123401" plus two spaces to reach 10. The
            ' document lookup runs only with an act, and glfTemDoctoAdm then drives fields 6, 10
            ' to 12 and 33.
            If glfTemAtoAdm Then
                ' Matches the document by type, year and number; NrDocumentoLegal passes through
                ' supDuplicaAspas before being placed inside the double-quoted LIKE pattern.
                strSQL = String.Format("SELECT *" & vbCrLf & _
                         "                        FROM DocumentoLegal" & vbCrLf & _
                         "                        WHERE CdTipoDocumentoLegal = {0}" & vbCrLf & _
                         "                            AND DtAnoDocumentoLegal = {1}" & vbCrLf & _
                         "                            AND NrDocumentoLegal LIKE ""{2}""", snpAtoLegal!CdTipoDocumentoLegal.Value, snpAtoLegal!DtAnoDocumentoLegal.Value, supDuplicaAspas(snpAtoLegal!NrDocumentoLegal.Value))
                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma, snpDoctoAdm) Then
                    Exit Sub
                Else
                    If Not snpDoctoAdm.EOF Then glfTemDoctoAdm = -1
                End If
            End If

            'Data Vigência do Documento
            If glfTemDoctoAdm Then
                ' Field 6 is always eight characters: the validity date as ddmmyyyy or eight
                ' spaces.
                If IsDate6(snpDoctoAdm!dtVigencia.Value) Then
                    glfRegistro = glfRegistro & Format6(snpDoctoAdm!dtVigencia.Value, "ddmmyyyy", 0, 0)
                Else
                    glfRegistro = glfRegistro & Space(8)
                End If
            Else
                glfRegistro = glfRegistro & Space(8)
            End If

            '7.Nome do Servidor
            glfNome = snpFuncionario!nmFuncionario.Value
            ' The name has accents removed, is cleaned by LimpaDados and cut to 50, then padded so
            ' field 7 is exactly 50 wide.
            glfNome = funTiraAcentuacao(snpFuncionario!nmFuncionario.Value)
            glfNome = Trim(Left(LimpaDados(glfNome, 1), 50))
            glfRegistro = glfRegistro & Mid(glfNome, 1, 50) & Space(50 - Len6(Mid(glfNome, 1, 50)))

            '8.CPF
            glfRegistro = glfRegistro & Format6(CDbl(snpFuncionario!NrCpf.Value), "00000000000", 0, 0)

            '9.Data de Nascimento
            If IsDate6(snpFuncionario!DtNascimento.Value) Then
                ' Field 8, just above, is the CPF zero-padded to 11 digits, e.g. 1234567890
                ' becomes "01234567890"; the birth date follows as ddmmyyyy or eight spaces.
                glfRegistro = glfRegistro & Format6(snpFuncionario!DtNascimento.Value, "ddmmyyyy", 0, 0)
            Else
                glfRegistro = glfRegistro & Space(8)
            End If

            '10.Número do Ato de Vigência
            '11.Data do Ato de Vigência
            '12.Classificação do Documento
            strSQL = ""
            If glfTemDoctoAdm Then
                ' Field 10 is the legal document's year and number joined by a slash; without a
                ' document it stays empty and becomes 12 spaces.
                strSQL = snpDoctoAdm!DtAnoDocumentoLegal.Value & "/" & snpDoctoAdm!NrDocumentoLegal.Value
            End If

            ' The layout allows 12 characters: a four-digit year, a slash and a seven-character
            ' number fit exactly; one more shows a warning, sets glfCancela to -1 and returns
            ' before the line is written.
            If Len6(strSQL) > 12 Then
                supSMsgBox("O Ato legal " & strSQL & ", tem tamanho superior ao limite estipulado no lay-out. Verifique se a informação está correta.", 48)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                glfCancela = -1
                Exit Sub
            End If

            '''' '10.Número do Ato de Vigência
            glfRegistro = glfRegistro & ((If(IsNull(strSQL), Space(12), If(strSQL = "", Space(12), Mid(strSQL, 1, 12) & Space(12 - Len6(strSQL))))))

            ' Field 11 is the document's issue date as ddmmyyyy or eight spaces.
            strSQL = Space(8)
            'Data do Ato de Vigência
            If glfTemDoctoAdm Then
                If IsDate6(snpDoctoAdm!dtEmissao.Value) Then
                    strSQL = Format6(snpDoctoAdm!dtEmissao.Value, "ddmmyyyy", 0, 0)
                Else
                    strSQL = Space(8)
                End If
            Else
                strSQL = Space(8)
            End If

            glfRegistro = glfRegistro & strSQL

            'Classificação do Documento
            glfNome = ""
            If glfTemDoctoAdm Then
                ' Field 12 combines the publication-type description with the official year and
                ' number, then is cut or padded to 30.
                glfNome = BuscaDescricao("TipoPublicacao", snpDoctoAdm!CdTipoPublicacao.Value, "CdTipoPublicacao", "DsTipoPublicacao", "")
                glfNome = glfNome & " " & snpDoctoAdm!DtAnoOficial.Value & "/" & snpDoctoAdm!NrOficial.Value
            End If

            strSQL = glfNome
            glfRegistro = glfRegistro & ((If(IsNull(strSQL), Space(30), If(strSQL = "", Space(30), Mid(strSQL, 1, 30) & Space(30 - Len6(Mid(strSQL, 1, 30)))))))

            '13.Flag de Licitação
            glfNome = Space(1)
            ' Field 13 carries the contest number only when the contest date falls in the same
            ' year as glfDtCompetencia; otherwise it is blank, padded to 16.
            If IsDate6(snpFuncionario!dtConcurso.Value) Then
                If Year(CDate(snpFuncionario!dtConcurso.Value)) = Year(CDate(glfDtCompetencia)) Then
                    glfNome = BuscaInformacaoSigfisCadastro(snpFuncionario!cdMatricula.Value, snpFuncionario!Sqcontrato.Value, "NrConcurso")
                End If
            End If

            strSQL = glfNome
            glfRegistro = glfRegistro & ((If(IsNull(strSQL), Space(16), If(strSQL = "", Space(16), Mid(strSQL, 1, 16) & Space(16 - Len6(Mid(strSQL, 1, 16)))))))

            '14.Ato de Efeitos Financeiros
            '15.Número do Ato de Efeitos Financeiro
            '16.Data do Ato de Efeitos Financeiros
            '17.Classificação do Documento
            glfTemDoctoRes = 0
            ' Fields 14 to 17 are sent as 50 blanks, and glfTemDoctoRes and glfTemDoctoAFa are
            ' cleared.
            glfTemDoctoAFa = 0
            glfRegistro = glfRegistro & Space(50)

            '18.Flag de Fundamentação Legal
            strSQL = BuscaDescricao("cargo", snpFuncionario!cdCargo.Value, "CdCargo", "TpCargo", "")
            ' Field 18 is "1" when the cargo's TpCargo is 1 and "2" for any other value, including
            ' an empty lookup, since Val of an empty string is 0.
            glfRegistro = glfRegistro & If(Val(strSQL) = 1, "1", "2")

            '19.Competência de Geração dos Efeitos Funcionais
            glfRegistro = glfRegistro & Format6(glfDtCompetencia, "yyyymm", 0, 0)

            ' This 75-character field joins the act's year and number with the FUNDAMENTACAOLEGAL
            ' description looked up by the act's document type; without an act it is all spaces.
            strSQL = ""
            If glfTemAtoAdm Then
                strSQL = snpAtoLegal!DtAnoDocumentoLegal.Value & "/" & snpAtoLegal!NrDocumentoLegal.Value
                If Len6(strSQL) > 0 Then
                    strSQL = strSQL & Trim(BuscaDescricao("FUNDAMENTACAOLEGAL", snpAtoLegal!CdTipoDocumentoLegal.Value, "CdFundamentacaoLegal", "DsFundamentacaoLegal", ""))
                End If
            End If

            If IsNull(strSQL) Then
                strSQL = Space(75)
            End If
            glfRegistro = glfRegistro & Mid(strSQL, 1, 75) & Space(75 - Len6(Mid(strSQL, 1, 75)))

            '20.Flag Ato da Atualzação de Dado Funcionais
            strSQL = Space(1)
            ' Field 20 is one space; field 21 then copies TPREGIME as stored, so its width follows
            ' the column value.
            glfRegistro = glfRegistro & strSQL

            '21.Caracterização da Admissão
            ''''' 0 - Normal
            ''''' 1 - Posse
            ''''' 2 - Retorno do Servidor
            glfRegistro = glfRegistro & snpFuncionario!TPREGIME.Value

            '22.Data da Admissão
            If IsDate6(snpFuncionario!dtAdmissao.Value) Then
                glfRegistro = glfRegistro & Format6(snpFuncionario!dtAdmissao.Value, "ddmmyyyy", 0, 0)
            Else
                glfRegistro = glfRegistro & Space(8)
            End If

            '23.Flag de Acumulo Legal
            glfRegistro = glfRegistro & If(snpFuncionario!NUMCONTRATOSATIVOS.Value > "1", "1", "2")

            '24.Órgão de Lotação
            glfNome = ""
            ' Field 23, just above, is "1" when NUMCONTRATOSATIVOS compares greater than "1", else
            ' "2". Field 24 uses the shared glfCdLocal rather than the employee's cdlocal and
            ' stores the resolved organ in glfCdOrgao; with glfCdLocal at zero or below it is 40
            ' blanks.
            If glfCdLocal > 0 Then
                glfCdOrgao = AcessaOrgao(glfCdLocal)
                glfNome = LeituraLotacao(glfCdOrgao, glbcdOrganogramaPrincipal)
            End If
            glfNome = funTiraAcentuacao(glfNome)
            glfNome = Trim(Left(LimpaDados(glfNome, 1), 40))
            glfRegistro = glfRegistro & ((If(IsNull(glfNome), Space(40), If(glfNome = "", Space(40), Mid(glfNome, 1, 40) & Space(40 - Len6(glfNome))))))

            '''' '25.Cargo Efetivo
            '''' '26.Função de Atividade
            If Not glfTemporario Then
                '27.Descrição da Lotação
                glfRegistro = glfRegistro & Space(120)
            Else
                '25.Cargo Efetivo
                strSQL = BuscaCargoFuncao(snpFuncionario!cdCargo.Value, snpFuncionario!cdFuncaoCargo.Value)
                ' Temporary contracts fill fields 25 to 27 with three 40-character texts; other
                ' contracts get the same 120 positions as blanks, keeping later fields at fixed
                ' offsets.
                glfRegistro = glfRegistro & ((If(IsNull(strSQL), Space(40), If(strSQL = "", Space(40), Mid(strSQL, 1, 40) & Space(40 - Len6(Mid(strSQL, 1, 40)))))))
                '26.Função de Atividade
                strSQL = BuscaAtribuicao(snpFuncionario!cdCargo.Value, snpFuncionario!cdFuncaoCargo.Value)
                ' With no atribuição for the cargo and function, the lookup is retried with an
                ' empty function code, because strSQL is empty at this point.
                If strSQL = "" Then
                    strSQL = BuscaAtribuicao(snpFuncionario!cdCargo.Value, strSQL)
                End If
                glfRegistro = glfRegistro & ((If(IsNull(strSQL), Space(40), If(strSQL = "", Space(40), Mid(strSQL, 1, 40) & Space(40 - Len6(Mid(strSQL, 1, 40)))))))
                '27.Descrição da Lotação
                strMascaraOrgao = ProcuraMascaraLotacao(glbcdOrganogramaPrincipal)
                strOrgao = ""
                ' The mask's first segment, before the first dot, gives the length of the
                ' top-level lotação code, e.g. mask "99.999" yields "99", so the first two
                ' characters of cdLotacao are looked up.
                strMascaraOrgao = Left(strMascaraOrgao, InStr(1, strMascaraOrgao, ".") - 1)
                strOrgao = Left(snpFuncionario!cdLotacao.Value, Len6(strMascaraOrgao))
                glfNome = LeituraLotacao(strOrgao, glbcdOrganogramaPrincipal)
                glfNome = funTiraAcentuacao(glfNome)
                glfNome = Trim(Left(LimpaDados(glfNome, 1), 40))
                glfRegistro = glfRegistro & ((If(IsNull(glfNome), Space(40), If(glfNome = "", Space(40), Mid(glfNome, 1, 40) & Space(40 - Len6(glfNome))))))
            End If

            '29.Identificação de Onus/Credor
            If glfTemHistCedencia Then
                ' Field 29 is "1" with a cedência, followed by the 40-character creditor name;
                ' without one it is "2" plus 40 spaces and the jump skips the name lookup, so both
                ' paths produce 41 characters.
                glfRegistro = glfRegistro & "1"
            Else
                glfRegistro = glfRegistro & "2" & Space(40)
                GoTo 8888
            End If

            '30.Descrição do Credor(Onus)
            glfNome = BuscaDescricao("EntidadeExterna", snpHistCedencia!cdEntidade.Value, "CdEntidade", "NmEntidade", "")
            glfNome = funTiraAcentuacao(glfNome)
            glfNome = Trim(Left(LimpaDados(glfNome, 1), 40))
            strSQL = glfNome
            glfRegistro = glfRegistro & ((If(IsNull(strSQL), Space(40), If(strSQL = "", Space(40), Mid(strSQL, 1, 40) & Space(40 - Len6(strSQL))))))

8888:
            '31.Código do Processo Judicial
            strSQL = BuscaInformacaoSigfisCadastro(snpFuncionario!cdMatricula.Value, snpFuncionario!Sqcontrato.Value, "NrProcesso")
            ' Field 31 is the process number from BuscaInformacaoSigfisCadastro, cut or padded to
            ' 16.
            glfRegistro = glfRegistro & ((If(IsNull(strSQL), Space(16), If(strSQL = "", Space(16), Mid(strSQL, 1, 16) & Space(16 - Len6(Mid(strSQL, 1, 16)))))))

            '32.Descrição do Segundo Cargo
            If snpFuncionario!NUMCONTRATOSATIVOS.Value > 1 Then
                ' Field 32 holds CARGOACUMULADO only with more than one active contract; otherwise
                ' 40 spaces.
                glfRegistro = glfRegistro & ((If(IsNull(snpFuncionario!CARGOACUMULADO.Value), Space(40), If(snpFuncionario!CARGOACUMULADO.Value = "", Space(40), Mid(snpFuncionario!CARGOACUMULADO.Value, 1, 40) & Space(40 - Len6(Mid(snpFuncionario!CARGOACUMULADO.Value, 1, 40)))))))
            Else
                'Não Tem o Segundo Cargo
                glfRegistro = glfRegistro & Space(40)
            End If

            '33.Data da Publicação do Documento
            If glfTemDoctoAdm Then
                ' Field 33 is the document's publication date as ddmmyyyy or eight spaces.
                If IsDate6(snpDoctoAdm!dtPublicacao.Value) Then
                    glfRegistro = glfRegistro & Format6(snpDoctoAdm!dtPublicacao.Value, "ddmmyyyy", 0, 0)
                Else
                    glfRegistro = glfRegistro & Space(8)
                End If
            Else
                glfRegistro = glfRegistro & Space(8)
            End If

            '''' '34.Data do Início da Suspensão
            '''' '35.Número do Documento da Suspensão
            glfRegistro = glfRegistro & Space(8)

            '36.Classificação do Documento
            strSQL = Space(1)
            ' Field 36 is the act's movement description, uppercased and without accents, only for
            ' temporary contracts with a document; otherwise a single space, padded out to 255.
            If glfTemporario Then
                If glfTemDoctoAdm Then
                    strSQL = snpAtoLegal!dsMovimentoAtoLegal.Value
                End If
            End If
            glfNome = funTiraAcentuacao(UCase(strSQL))
            glfRegistro = glfRegistro & ((If(IsNull(glfNome), Space(255), If(glfNome = "", Space(255), Mid(glfNome, 1, 255) & Space(255 - Len6(Mid(glfNome, 1, 255)))))))

            '37.Data Fim Contrato Temporário
            If glfTemporario Then
                ' Field 37 is the contract end date for temporary contracts; the date test repeats
                ' the one that set glfTemporario.
                If IsDate6(snpFuncionario!dtFimContrato.Value) Then
                    glfRegistro = glfRegistro & Format6(snpFuncionario!dtFimContrato.Value, "ddmmyyyy", 0, 0)
                Else
                    glfRegistro = glfRegistro & Space(8)
                End If
            Else
                glfRegistro = glfRegistro & Space(8)
            End If

            '38.Número da Cédula da Carteira de Identidade
            '39.Número d Série da Carterira de Identidade
            '40.Sigla do Estado Emissor do Documento de Identidade
            '41.Descrição do Órgão Emissor da Carterira de Identidade 
            '42.Sigla do País Emissor do Passaporte
            '43.Número do Passaporte  Servidor
            '44.Número do CAD/PIS/PASEP
            '45.Classificação
            '46.Carga Horária do Servidor
            '47.Número da Folha
            glfRegistro = glfRegistro & Space(10)
            ' Together with the 10 spaces above, these make 61 blanks for the identity, passport,
            ' PIS, classification, hours and sheet-number positions.
            glfRegistro = glfRegistro & Space(6)
            glfRegistro = glfRegistro & Space(1)
            glfRegistro = glfRegistro & Space(4)
            glfRegistro = glfRegistro & Space(40)

            '48.Classificação do Servidor quanto a Aposentadoria
            If IsDate6(snpFuncionario!dtConcurso.Value) Then
                ' Field 48 is "A" when the contest year matches the competence year, "T" for a
                ' contest in another year, and "N" when there is no contest date.
                If Year(CDate(snpFuncionario!dtConcurso.Value)) = Year(CDate(glfDtCompetencia)) Then
                    glfRegistro = glfRegistro & "A"
                Else
                    glfRegistro = glfRegistro & "T"
                End If
            Else
                glfRegistro = glfRegistro & "N"
            End If


            '49.Indicador do Tipo da Densabilitação
            '''' '''' ' 1-Com Desativação do Vínculo
            glfRegistro = glfRegistro & "2"
            '''' '   2 - Sem Desabilitação do Vínculo

            '-------------------------------

            FilePrintLine6(1, glfRegistro)

            ' The counter advances only after the line is written, so it counts records actually
            ' in the file.
            glfCdContador1 = glfCdContador1 + 1

            If glfTemAtoAdm Then snpDoctoAdm.Close()

        Finally
            ' Closing in Finally releases both recordsets whether the routine ends normally,
            ' returns early or throws.
            If snpAtoLegal IsNot Nothing Then
                snpAtoLegal.Close()
            End If
            If snpDoctoAdm IsNot Nothing Then
                snpDoctoAdm.Close()
            End If
        End Try

    End Sub

#End Region

End Class
