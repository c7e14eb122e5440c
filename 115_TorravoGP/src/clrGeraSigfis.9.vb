' Builds one fixed-width text record describing an employee's cedência or afastamento and writes
' it as a line to file number 1. GravaAfastamento first looks up the latest type-5 legal-act
' movement for the employee's contract that starts on the cedência date, then the legal document
' behind it. The flags set by those lookups (glfTemAtoAfa, glfTemDoctoAFa) decide which later
' fields get data and which get blanks. Fields are concatenated in a fixed order onto the shared
' glfRegistro, mostly truncated and right-padded with spaces, with dates as ddmmyyyy. It also
' reads state set outside it, including glfTemHistCedencia, glfCdLocal, glfDtCompetencia and
' glbcdOrganogramaPrincipal.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Partial Public Class clrGeraSigfis
    Inherits SUControlador

    ''' <summary>
    ''' snpFuncionario supplies the employee and contract row, and snpHistCedencia supplies the
    ''' cedência row whose dtInicio keys the afastamento lookup. Neither recordset is reassigned or
    ''' closed here.
    ''' </summary>
    Private Sub GravaAfastamento(ByRef snpFuncionario As DAORecordset, ByRef snpHistCedencia As DAORecordset)
        Dim snpAfastamento As DAORecordset
        Dim snpDocto As DAORecordset
        Dim sSQL As String
        Dim SQLLotacao As String
        Try
            'ATO LEGAL DE CEDENCIAS\AFASTAMENTO
            glfTemporario = 0
            glfTemAtoAdm = 0
            glfTemAtoRes = 0
            glfTemAtoNom = 0
            glfTemAtoApo = 0
            glfTemAtoAfa = 0
            sSQL = "SELECT  TOP 1 HistoricoAfastamento.*, MovimentoAtoLegal.CdTipoDocumentoLegal, DocumentoLegal.* "
            sSQL = sSQL & " MovimentoAtoLegal.DtAnoDocumentoLegal, MovimentoAtoLegal.NrDocumentoLegal, MovimentoAtoLegal.cdAtoPessoal "
            sSQL = sSQL & " FROM HistoricoAfastamento, MovimentoAtoLegal, DocumentoLegal "
            ' Matrícula and contract are placed into the SQL text unquoted. The start date uses
            ' the #mm/dd/yyyy# literal form, so it must equal DtInicioAfastamento exactly.
            sSQL = sSQL & String.Format(" WHERE HistoricoAfastamento.cdmatricula = {0}", snpFuncionario("cdMatricula").Value)
            sSQL = sSQL & String.Format(" AND HistoricoAfastamento.sqContrato = {0}", snpFuncionario("Sqcontrato").Value)
            sSQL = sSQL & String.Format(" AND HistoricoAfastamento.DtInicioAfastamento =  #{0}#", VB6Methods.Format6(snpHistCedencia("dtInicio").Value, "mm/dd/yyyy", 0, 0))
            sSQL = sSQL & " AND HistoricoAfastamento.cdmatricula = MovimentoAtoLegal.cdmatricula"
            sSQL = sSQL & " AND HistoricoAfastamento.sqContrato = MovimentoAtoLegal.sqContrato"
            sSQL = sSQL & " AND HistoricoAfastamento.DtInicioAfastamento =  MovimentoAtoLegal.DtInicioValidade"
            sSQL = sSQL & " AND MovimentoAtoLegal.cdTipoMovimentoAto = 5 "
            sSQL = sSQL & " AND MovimentoAtoLegal.CdTipoDocumentoLegal = DocumentoLegal.CdTipoDocumentoLegal"
            sSQL = sSQL & " AND MovimentoAtoLegal.DtAnoDocumentoLegal = DocumentoLegal.DtAnoDocumentoLegal"
            sSQL = sSQL & " AND MovimentoAtoLegal.NrDocumentoLegal = DocumentoLegal.NrDocumentoLegal"
            ' Together with TOP 1, this descending order keeps only the movement with the highest
            ' cdAtoPessoal.
            sSQL = sSQL & " ORDER BY MovimentoAtoLegal.cdAtoPessoal desc"
            ' If the query cannot be opened, the method leaves without writing a record or
            ' counting it. The Finally block still runs.
            If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOPADRAO, glbPlataforma, snpAfastamento) Then Exit Sub
            If Not snpAfastamento.EOF Then
                ' -1 is True in VB, and the later If tests on this flag check for a nonzero value.
                glfTemAtoAfa = -1
            End If
            'CBO 2002
            glfNome = (Val(BuscaLocalizacao(snpFuncionario("cdlocal").Value)))
            ' The location value is reduced to at most four characters taken from its second
            ' position, then zero-padded. For example, 12345 gives "2345" and 12 gives "0012".
            If VB6Methods.Len6(glfNome) > 4 Then glfNome = Mid$(glfNome, 2, 4)
            glfRegistro = VB6Methods.Format6(CShort(glfNome), "0000", 0, 0)
            'cargo
            If (glfTemAtoAfa) Then
                If Not IsNull(snpAfastamento("cdCargo").Value) Then
                    glfRegistro = glfRegistro & Val(snpAfastamento("cdCargo").Value) & Space(10 - VB6Methods.Len6(snpAfastamento("cdCargo").Value))
                Else
                    glfRegistro = glfRegistro & Val(snpFuncionario("cdCargo").Value) & Space(10 - VB6Methods.Len6(snpFuncionario("cdCargo").Value))
                End If
            Else
                glfRegistro = glfRegistro & Val(snpFuncionario("cdCargo").Value) & Space(10 - VB6Methods.Len6(snpFuncionario("cdCargo").Value))
            End If
            'ato de retorno
            glfRetorno = 0
            If glfTemAtoAfa Then
                glfRetorno = snpAfastamento("cdAtoPessoal").Value
            End If
            ' The act code becomes two digits, for example 7 gives "07", and "00" is used when no
            ' act was found.
            glfRegistro = glfRegistro & VB6Methods.Format6(glfRetorno, "00", 0, 0)

            ' The six-digit matrícula plus the two-digit contract form the 10-character key. For
            ' example, 1234 and 1 give "00123401" followed by two spaces.
            glfRegistro = glfRegistro & Mid$(VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "000000", 0, 0) & VB6Methods.Format6(snpFuncionario("Sqcontrato").Value, "00", 0, 0), 1, 10) & Space(10 - VB6Methods.Len6(Mid$(VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "000000", 0, 0) & VB6Methods.Format6(snpFuncionario("Sqcontrato").Value, "00", 0, 0), 1, 10)))

            glfTemDoctoRes = 0
            glfTemDoctoAFa = 0
            If glfTemAtoAfa Then
                ' The document is matched on type and year, with a LIKE on the number after it
                ' passes through supDuplicaAspas, because it sits inside a double-quoted literal.
                sSQL = String.Format("SELECT *
                        FROM DocumentoLegal
                        WHERE CdTipoDocumentoLegal = {0}
                            AND DtAnoDocumentoLegal = {1}
                            AND NrDocumentoLegal LIKE ""{2}""",
                                snpAfastamento("CdTipoDocumentoLegal").Value, snpAfastamento("DtAnoDocumentoLegal").Value, supDuplicaAspas(snpAfastamento("NrDocumentoLegal").Value))
                If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOPADRAO, glbPlataforma, snpDocto) Then Exit Sub
                If Not snpDocto.EOF Then
                    glfTemDoctoAFa = True
                End If
                If glfTemDoctoAFa Then
                    If VB6Methods.IsDate6(snpDocto("dtVigencia").Value) Then
                        glfRegistro = glfRegistro & VB6Methods.Format6(snpDocto("dtVigencia").Value, "ddmmyyyy", 0, 0)
                    Else
                        glfRegistro = glfRegistro & Space(8)
                    End If
                Else
                    glfRegistro = glfRegistro & Space(8)
                End If
            Else
                glfRegistro = glfRegistro & Space(8)
            End If
            'dados pessoais
            glfNome = snpFuncionario("nmFuncionario").Value
            glfNome = (funTiraAcentuacao(snpFuncionario("nmFuncionario").Value))
            glfNome = Trim(Left(LimpaDados(glfNome, 1), 50))
            glfRegistro = glfRegistro & Mid$(glfNome, 1, 50) & Space(50 - VB6Methods.Len6(Mid$(glfNome, 1, 50)))
            ' CDbl followed by the 11-zero mask restores leading zeros. For example, 1234567890
            ' becomes "01234567890".
            glfRegistro = glfRegistro & VB6Methods.Format6(CDbl(snpFuncionario("NrCpf").Value), "00000000000", 0, 0)
            If VB6Methods.IsDate6(snpFuncionario("DtNascimento").Value) Then
                glfRegistro = glfRegistro & VB6Methods.Format6(snpFuncionario("DtNascimento").Value, "ddmmyyyy", 0, 0)
            Else
                glfRegistro = glfRegistro & Space(8)
            End If

            glfTemDoctoAdm = 0
            sSQL = Space(1)
            ' sSQL holds one space, so this always produces a blank 12-character field.
            glfRegistro = glfRegistro & If(IsNull(sSQL), Space(12), If(sSQL = "", Space(12), Mid$(sSQL, 1, 12) & Space(12 - VB6Methods.Len6(Mid$(sSQL, 1, 12)))))
            'sigla do orgao
            sSQL = Space(8)
            glfRegistro = glfRegistro & sSQL

            glfNome = ""
            sSQL = glfNome
            glfRegistro = glfRegistro & If(IsNull(sSQL), Space(30), If(sSQL = "", Space(30), Mid$(sSQL, 1, 30) & Space(30 - VB6Methods.Len6(Mid$(sSQL, 1, 30)))))

            glfNome = Space(1)
            If VB6Methods.IsDate6(snpFuncionario("dtConcurso").Value) Then
                If Year(snpFuncionario("dtConcurso").Value) = Year(glfDtCompetencia) Then
                    ' The concurso number is filled only when the concurso year equals the
                    ' competence year. Otherwise a single space is padded to 16.
                    glfNome = BuscaInformacaoSigfisCadastro(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, "NrConcurso")
                End If
            End If

            sSQL = glfNome
            glfRegistro = glfRegistro & If(IsNull(sSQL), Space(16), If(sSQL = "", Space(16), Mid$(sSQL, 1, 16) & Space(16 - VB6Methods.Len6(Mid$(sSQL, 1, 16)))))

            'orgao
            If Not glfTemHistCedencia And Not glfTemDoctoAFa Then
                glfRegistro = glfRegistro & Space(50)
            Else
                'Numero do documento legal
                sSQL = ""
                If glfTemDoctoAFa Then
                    sSQL = CStr(snpDocto("DtAnoDocumentoLegal").Value) & "/" & CStr(snpDocto("NrDocumentoLegal").Value)
                End If
                ' Holds "ano/número" of the document, cut or padded to 12.
                sSQL = If(IsNull(sSQL), Space(12), If(sSQL = "", Space(12), Mid$(sSQL, 1, 12) & Space(12 - VB6Methods.Len6(Mid$(sSQL, 1, 12)))))
                glfRegistro = glfRegistro & sSQL

                'Data de emissao do documento legal
                sSQL = Space(8)
                If glfTemDoctoAFa Then
                    sSQL = VB6Methods.Format6(snpDocto("dtEmissao").Value, "ddmmyyyy", 0, 0) & Space(8 - VB6Methods.Len6(VB6Methods.Format6(snpDocto("dtEmissao").Value, "ddmmyyyy", 0, 0)))
                End If
                glfRegistro = glfRegistro & sSQL

                'Titulo do documento de publicacao
                glfNome = ""
                If glfTemDoctoAFa Then
                    glfNome = BuscaDescricao("TipoPublicacao", snpDocto("CdTipoPublicacao").Value, "CdTipoPublicacao", "DsTipoPublicacao", "")
                    glfNome = glfNome & " " & snpDocto("DtAnoOficial").Value & "/" & snpDocto("NrOficial").Value
                End If
                sSQL = glfNome
                glfRegistro = glfRegistro & If(IsNull(sSQL), Space(30), If(sSQL = "", Space(30), Mid$(sSQL, 1, 30) & Space(30 - VB6Methods.Len6(Mid$(sSQL, 1, 30)))))

            End If

            'codigo do cargo
            sSQL = BuscaDescricao("cargo", snpFuncionario("cdCargo").Value, "CdCargo", "TpCargo", "")
            ' TpCargo 1 yields "1", and any other value, including an empty lookup, yields "2".
            glfRegistro = glfRegistro & If(Val(sSQL) = 1, "1", "2")

            'competencia
            glfRegistro = glfRegistro & VB6Methods.Format6(glfDtCompetencia, "yyyymm", 0, 0)

            sSQL = ""
            If glfTemAtoAfa Then
                ' The fundamentação description is appended directly after "ano/número" with no
                ' separator. The result is then cut or padded to 75 characters.
                sSQL = snpAfastamento("DtAnoDocumentoLegal").Value & "/" & snpAfastamento("NrDocumentoLegal").Value
                If VB6Methods.Len6(sSQL) > 0 Then
                    sSQL = sSQL & Trim(BuscaDescricao("FUNDAMENTACAOLEGAL", snpAfastamento("CdTipoDocumentoLegal").Value, "CdFundamentacaoLegal", "DsFundamentacaoLegal", ""))
                End If
            End If
            If IsNull(sSQL) Then
                sSQL = Space(75)
            End If
            glfRegistro = glfRegistro & Mid$(sSQL, 1, 75) & Space(75 - VB6Methods.Len6(Mid$(sSQL, 1, 75)))

            sSQL = Space(1)
            glfRegistro = glfRegistro & sSQL
            'Tipo de regime
            glfRegistro = glfRegistro & snpFuncionario("TPREGIME").Value

            'DADOS FUNCIONAIS DO SERVIDOR
            'Data admissao
            If VB6Methods.IsDate6(snpFuncionario("dtAdmissao").Value) Then
                glfRegistro = glfRegistro & VB6Methods.Format6(snpFuncionario("dtAdmissao").Value, "ddmmyyyy", 0, 0)
            Else
                glfRegistro = glfRegistro & Space(8)
            End If
            'Cargo acumulado: 1 - sim, 2 - nao
            glfRegistro = glfRegistro & If(snpFuncionario("NUMCONTRATOSATIVOS").Value > "1", "1", "2")

            'Nome do local de trabalho
            glfNome = ""
            ' glfCdLocal is set outside this method. When it is zero or negative, the workplace
            ' name stays blank.
            If glfCdLocal > 0 Then
                glfCdOrgao = AcessaOrgao(glfCdLocal)
                glfNome = LeituraLotacao(glfCdOrgao, glbcdOrganogramaPrincipal)
            End If
            glfNome = (funTiraAcentuacao(glfNome))
            glfNome = Trim(Left(LimpaDados(glfNome, 1), 40))

            sSQL = glfNome
            glfRegistro = glfRegistro & If(IsNull(sSQL), Space(40), If(sSQL = "", Space(40), Mid$(sSQL, 1, 40) & Space(40 - VB6Methods.Len6(Mid$(sSQL, 1, 40)))))

            'Funcao/cargo
            sSQL = BuscaCargoFuncao(snpFuncionario("cdCargo").Value, snpFuncionario("cdFuncaoCargo").Value)
            glfRegistro = glfRegistro & If(IsNull(sSQL), Space(40), If(sSQL = "", Space(40), Mid$(sSQL, 1, 40) & Space(40 - VB6Methods.Len6(Mid$(sSQL, 1, 40)))))

            'Atribuicao do cargo ou funcao
            sSQL = BuscaAtribuicao(snpFuncionario("cdCargo").Value, snpFuncionario("cdFuncaoCargo").Value)
            If sSQL = "" Then
                ' When no atribuição exists for the function, the lookup is retried with an empty
                ' function code.
                sSQL = BuscaAtribuicao(snpFuncionario("cdCargo").Value, sSQL)
            End If
            glfRegistro = glfRegistro & If(IsNull(sSQL), Space(40), If(sSQL = "", Space(40), Mid$(sSQL, 1, 40) & Space(40 - VB6Methods.Len6(Mid$(sSQL, 1, 40)))))

            'orgao de lotacao
            sSQL = ProcuraMascaraLotacao(glbcdOrganogramaPrincipal)
            SQLLotacao = ""
            ' The mask must contain a ".", because otherwise Left receives -1 and throws. For
            ' example, a mask "99.999" keeps 2 characters, so a cdLotacao of "01234" is looked up
            ' as "01".
            sSQL = Left(sSQL, InStr(1, sSQL, ".", vbBinaryCompare) - 1)
            SQLLotacao = Left(snpFuncionario("cdLotacao").Value, VB6Methods.Len6(sSQL))
            glfNome = LeituraLotacao(SQLLotacao, glbcdOrganogramaPrincipal)
            glfRegistro = glfRegistro & If(IsNull(glfNome), Space(40), If(glfNome = "", Space(40), Mid$(glfNome, 1, 40) & Space(40 - VB6Methods.Len6(Mid$(glfNome, 1, 40)))))

            'ORGAO/ENTIDADE DE DESTINO
            If glfTemHistCedencia Then
                glfRegistro = glfRegistro & "1"
                'NOME DO ORGAO
                glfNome = BuscaDescricao("EntidadeExterna", snpHistCedencia("cdEntidade").Value, "CdEntidade", "NmEntidade", "")
                glfNome = (funTiraAcentuacao(glfNome))
                glfNome = Trim(Left(LimpaDados(glfNome, 1), 40))
                sSQL = glfNome
                glfRegistro = glfRegistro & If(IsNull(sSQL), Space(40), If(sSQL = "", Space(40), Mid$(sSQL, 1, 40) & Space(40 - VB6Methods.Len6(Mid$(sSQL, 1, 40)))))
            Else
                glfRegistro = glfRegistro & "2" & Space(40)
            End If

            'Numero do processo administrativo
            sSQL = BuscaInformacaoSigfisCadastro(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, "NrProcesso")
            glfRegistro = glfRegistro & If(IsNull(sSQL), Space(16), If(sSQL = "", Space(16), Mid$(sSQL, 1, 16) & Space(16 - VB6Methods.Len6(Mid$(sSQL, 1, 16)))))

            'Cargo acumulado
            If snpFuncionario("NUMCONTRATOSATIVOS").Value > 1 Then
                glfRegistro = glfRegistro & If(IsNull(snpFuncionario("CARGOACUMULADO").Value), Space(40), If(snpFuncionario("CARGOACUMULADO").Value = "", Space(40), Mid$(snpFuncionario("CARGOACUMULADO").Value, 1, 40) & Space(40 - VB6Methods.Len6(Mid$(snpFuncionario("CARGOACUMULADO").Value, 1, 40)))))
            Else
                glfRegistro = glfRegistro & Space(40)

            End If

            ' This is a fixed run of eight zero digits.
            glfRegistro = glfRegistro & "00000000"

            'Data de publicacao do documento
            If glfTemDoctoAFa Then
                If VB6Methods.IsDate6(snpDocto("dtPublicacao").Value) Then
                    glfRegistro = glfRegistro & VB6Methods.Format6(snpDocto("dtPublicacao").Value, "ddmmyyyy", 0, 0)
                Else
                    glfRegistro = glfRegistro & Space(8)
                End If
            End If

            sSQL = Space(1)
            ' This adds a blank 255-character field.
            glfRegistro = glfRegistro & If(IsNull(sSQL), Space(255), If(sSQL = "", Space(255), Mid$(sSQL, 1, 255) & Space(255 - VB6Methods.Len6(Mid$(sSQL, 1, 255)))))

            'Data de retorno, se afastado
            If glfTemporario Then
                If VB6Methods.IsDate6(snpFuncionario("dtFimContrato").Value) Then
                    glfRegistro = glfRegistro & VB6Methods.Format6(snpFuncionario("dtFimContrato").Value, "ddmmyyyy", 0, 0)
                Else
                    glfRegistro = glfRegistro & Space(8)
                End If
            Else
                glfRegistro = glfRegistro & Space(8)
            End If
            'Matricula
            glfRegistro = glfRegistro & Space(10)
            'Funcao
            glfRegistro = glfRegistro & Space(6)
            glfRegistro = glfRegistro & Space(1)
            'Sigla do Orgao
            glfRegistro = glfRegistro & Space(4)
            'razao social do orgao
            glfRegistro = glfRegistro & Space(40)

            'Ingresso por Concurso Publico
            If VB6Methods.IsDate6(snpFuncionario("dtConcurso").Value) Then
                If Year(snpFuncionario("dtConcurso").Value) = Year(glfDtCompetencia) Then
                    glfRegistro = glfRegistro & "A"
                Else
                    glfRegistro = glfRegistro & "T"
                End If
            Else
                glfRegistro = glfRegistro & "N"
            End If

            glfRegistro = glfRegistro & "2"

            ' The finished record is written as one line to file number 1, and glfCdContador1
            ' counts the records written.
            VB6FileMethods.FilePrintLine6(1, glfRegistro)
            glfCdContador1 += 1
        Finally
            If snpAfastamento IsNot Nothing Then snpAfastamento.Close()
            ' snpDocto is opened only when an act was found, so it is closed only under the same
            ' flag.
            If glfTemAtoAfa Then
                If snpDocto IsNot Nothing Then snpDocto.Close()
            End If
        End Try
    End Sub

End Class
