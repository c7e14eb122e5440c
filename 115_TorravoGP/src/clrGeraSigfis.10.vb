' Builds one fixed-width text line describing an employee contract's termination and appends it to
' an already open output file. GravaRescisao takes the current employee row and, when the
' class-level glfTemHistCedencia flag is set, the current cession-history row. It looks up the
' latest matching personnel acts and their legal documents, then concatenates blank-padded or
' zero-padded fields into the shared glfRegistro buffer. Callers must first open file number 1 and
' set glfDtCompetencia, glfCdLocal and glfTemHistCedencia. Each successful call writes exactly one
' line and increments glfCdContador1.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB

Partial Public Class clrGeraSigfis
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Appends fields to glfRegistro in a fixed order, so adding, removing or resizing a field
    ''' shifts every later column. That is why every branch emits the same width: a missing value
    ''' becomes spaces of that field's size instead of being left out. If any recordset fails to
    ''' open, the method exits without writing a line, and the Finally block still closes whatever
    ''' was opened.
    ''' </summary>
    Private Sub GravaRescisao(ByRef snpFuncionario As DAORecordset, ByRef snpHistCedencia As DAORecordset)
        Dim rrnAto As DAORecordset
        Dim rrnDocto As DAORecordset
        Dim rrnAtoRes As DAORecordset
        Dim rrnDoctoRes As DAORecordset

        Try
            ' The contract counts as temporary when dtFimContrato holds a valid date; the flag
            ' later decides what fills the 120-character block after the organ name.
            glfTemporario = 0
            If IsDate6(snpFuncionario.Fields("dtFimContrato").Value) = True Then
                glfTemporario = True
            End If

            glfTemAtoAdm = 0
            ' TOP 1 with ORDER BY cdAtoPessoal desc returns only the act with the highest code of
            ' movement type 1, joined to its legal document on type, year and number; glfTemAtoAdm
            ' records whether one exists.
            Dim prmInstrucao = "SELECT  TOP 1 MovimentoAtoLegal.*, DocumentoLegal.* FROM MovimentoAtoLegal, DocumentoLegal  "
            prmInstrucao = prmInstrucao & String.Format(" WHERE cdmatricula = {0}", snpFuncionario.Fields("cdMatricula").Value)
            prmInstrucao = prmInstrucao & String.Format(" AND sqContrato = {0}", snpFuncionario.Fields("Sqcontrato").Value)
            prmInstrucao = prmInstrucao & " AND cdTipoMovimentoAto = 1 "
            prmInstrucao = prmInstrucao & " AND MovimentoAtoLegal.CdTipoDocumentoLegal = DocumentoLegal.CdTipoDocumentoLegal"
            prmInstrucao = prmInstrucao & " AND MovimentoAtoLegal.DtAnoDocumentoLegal = DocumentoLegal.DtAnoDocumentoLegal"
            prmInstrucao = prmInstrucao & " AND MovimentoAtoLegal.NrDocumentoLegal = DocumentoLegal.NrDocumentoLegal"
            prmInstrucao = prmInstrucao & " ORDER BY cdAtoPessoal desc"
            ' Every flag is reset before its query, so a value left over from the previous
            ' employee cannot survive into this record or into the Finally cleanup.
            If Not supCreateRecordset(prmInstrucao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rrnAto) Then Exit Sub
            If rrnAto.EOF = False Then
                glfTemAtoAdm = True
            End If

            glfTemAtoRes = 0
            prmInstrucao = "SELECT  TOP 1 MovimentoAtoLegal.*, DocumentoLegal.* FROM MovimentoAtoLegal, DocumentoLegal  "
            prmInstrucao = prmInstrucao & String.Format(" WHERE cdmatricula = {0}", snpFuncionario.Fields("cdMatricula").Value)
            prmInstrucao = prmInstrucao & String.Format(" AND sqContrato = {0}", snpFuncionario.Fields("Sqcontrato").Value)
            ' Same lookup as above but for movement types 2, 4 and 17; the latest such act
            ' supplies the cargo, act code, legal-basis text and, through its document, the dates
            ' printed in this record.
            prmInstrucao = prmInstrucao & " AND cdTipoMovimentoAto IN (2,4,17) "
            prmInstrucao = prmInstrucao & " AND MovimentoAtoLegal.CdTipoDocumentoLegal = DocumentoLegal.CdTipoDocumentoLegal"
            prmInstrucao = prmInstrucao & " AND MovimentoAtoLegal.DtAnoDocumentoLegal = DocumentoLegal.DtAnoDocumentoLegal"
            prmInstrucao = prmInstrucao & " AND MovimentoAtoLegal.NrDocumentoLegal = DocumentoLegal.NrDocumentoLegal"
            prmInstrucao = prmInstrucao & " ORDER BY MovimentoAtoLegal.cdAtoPessoal desc"
            If Not supCreateRecordset(prmInstrucao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rrnAtoRes) Then Exit Sub
            If rrnAtoRes.EOF = False Then
                glfTemAtoRes = True
            End If

            glfTemAtoNom = 0
            glfTemAtoApo = 0
            glfTemAtoAfa = 0
            ' The location code is reduced to at most four characters, taking characters 2 to 5
            ' when it is longer, then zero-padded to four: a value of 37 becomes "0037".
            glfNome = Val(BuscaLocalizacao(snpFuncionario.Fields("cdlocal").Value))
            If Len6(glfNome) > 4 Then glfNome = Mid(glfNome, 2, 4)
            glfRegistro = Format6(CShort(glfNome), "0000", 0, 0)

            If glfTemAtoRes Then
                If IsNull(rrnAtoRes.Fields("cdCargo").Value) = False Then
                    ' The cargo code from the act wins over the employee's own cargo only when the
                    ' act's column is not null. Padding is computed from the raw field length, so
                    ' cargo "15" yields "15" followed by 8 spaces.
                    glfRegistro = glfRegistro & Val(rrnAtoRes("cdCargo").Value) & Space(10 - Len6(rrnAtoRes("cdCargo").Value))
                Else
                    glfRegistro = glfRegistro & Val(snpFuncionario.Fields("cdCargo").Value) & Space(10 - Len6(snpFuncionario.Fields("cdCargo").Value))
                End If
            Else
                glfRegistro = glfRegistro & Val(snpFuncionario.Fields("cdCargo").Value) & Space(10 - Len6(snpFuncionario.Fields("cdCargo").Value))
            End If

            ' A two-digit act code, with "00" when no act of types 2, 4 or 17 exists.
            If glfTemAtoRes Then
                'colocar o texto de codigo do Ato
                glfRegistro = glfRegistro & Format6(rrnAtoRes.Fields("cdAtoPessoal").Value, "00", 0, 0)
            Else
                glfRegistro = glfRegistro & "00"
            End If
            ' Registration (6 digits) plus contract sequence (2 digits) gives 8 characters padded
            ' to 10: registration 1234, contract 1 gives "00123401" plus two spaces.
            glfRegistro = glfRegistro & Mid(Format6(snpFuncionario.Fields("cdMatricula").Value, "000000", 0, 0) & Format6(snpFuncionario.Fields("Sqcontrato").Value, "00", 0, 0), 1, 10) & Space(10 - Len6(Mid(Format6(snpFuncionario.Fields("cdMatricula").Value, "000000", 0, 0) & Format6(snpFuncionario.Fields("Sqcontrato").Value, "00", 0, 0), 1, 10)))
            glfTemDoctoAdm = 0
            If glfTemAtoAdm Then
                ' Re-reads the legal document of the admission act by its key; the number is
                ' matched with LIKE after supDuplicaAspas doubles any quote characters inside it.
                prmInstrucao = String.Format("SELECT *
                        FROM DocumentoLegal
                        WHERE CdTipoDocumentoLegal = {0}
                            AND DtAnoDocumentoLegal = {1}
                            AND NrDocumentoLegal LIKE ""{2}""", rrnAto.Fields("CdTipoDocumentoLegal").Value,
                               rrnAto.Fields("DtAnoDocumentoLegal").Value, supDuplicaAspas(CType((rrnAto.Fields("NrDocumentoLegal").Value), String)))
                If Not supCreateRecordset(prmInstrucao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rrnDocto) Then Exit Sub
                If rrnDocto.EOF = False Then
                    glfTemDoctoAdm = True
                End If
            End If
            glfTemDoctoRes = 0
            If glfTemAtoRes Then
                ' Same document lookup for the termination act; glfTemDoctoRes gates every field
                ' below that comes from this document.
                prmInstrucao = String.Format("SELECT *
                        FROM DocumentoLegal
                        WHERE CdTipoDocumentoLegal = {0}
                            AND DtAnoDocumentoLegal = {1}
                            AND NrDocumentoLegal LIKE ""{2}""", rrnAtoRes.Fields("CdTipoDocumentoLegal").Value,
                               rrnAtoRes.Fields("DtAnoDocumentoLegal").Value, supDuplicaAspas(CType((rrnAtoRes.Fields("NrDocumentoLegal").Value), String)))
                If Not supCreateRecordset(prmInstrucao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rrnDoctoRes) Then Exit Sub
                If rrnDoctoRes.EOF = False Then
                    glfTemDoctoRes = True
                End If
            End If
            ' Effective date of the termination document as ddmmyyyy, or 8 spaces when there is no
            ' document or no valid date.
            If glfTemDoctoRes Then
                If IsDate6(rrnDoctoRes.Fields("dtVigencia").Value) = True Then
                    glfRegistro = glfRegistro & Format6(rrnDoctoRes.Fields("dtVigencia").Value, "ddmmyyyy", 0, 0)
                Else
                    glfRegistro = glfRegistro & Space(8)
                End If
            Else
                glfRegistro = glfRegistro & Space(8)
            End If
            glfNome = snpFuncionario.Fields("nmFuncionario").Value
            glfNome = funTiraAcentuacao(snpFuncionario.Fields("nmFuncionario").Value)
            ' The name is stripped of accents, cleaned by LimpaDados, cut to 50 characters and
            ' trimmed, then padded back to exactly 50.
            glfNome = Trim(Left(LimpaDados(glfNome, 1), 50))
            glfRegistro = glfRegistro & Mid(glfNome, 1, 50) & Space(50 - Len6(Mid(glfNome, 1, 50)))
            ' CPF is converted to a number and zero-padded to 11 digits, so 1234567890 becomes
            ' "01234567890".
            glfRegistro = glfRegistro & Format6(CType((snpFuncionario.Fields("NrCpf").Value), Double), "00000000000", 0, 0)
            If IsDate6(snpFuncionario.Fields("DtNascimento").Value) = True Then
                glfRegistro = glfRegistro & Format6(snpFuncionario.Fields("DtNascimento").Value, "ddmmyyyy", 0, 0)
            Else
                glfRegistro = glfRegistro & Space(8)
            End If
            'identidade
            prmInstrucao = Space(1)
            ' The identity number is always blank here: a single space passes both checks and is
            ' padded out to 12 characters.
            glfRegistro = glfRegistro & (If(IsNull(prmInstrucao), Space(12), (If(prmInstrucao = "", Space(12), (Mid(prmInstrucao, 1, 12) & Space(12 - Len6(prmInstrucao)))))))

            'DATA DE EMISSAO
            prmInstrucao = Space(8)
            glfRegistro = glfRegistro & prmInstrucao
            'ORGAO EMISSOR
            glfNome = Space(1)
            prmInstrucao = glfNome
            glfRegistro = glfRegistro & (If(IsNull(prmInstrucao), Space(30), (If(prmInstrucao = "", Space(30), (Mid(prmInstrucao, 1, 30) & Space(30 - Len6(prmInstrucao)))))))
            prmInstrucao = Space(1)
            If IsDate6(snpFuncionario.Fields("dtConcurso").Value) = True Then
                ' The contest number is looked up only when the contest year equals the competence
                ' year; otherwise the 16-character field stays blank.
                If Year(snpFuncionario.Fields("dtConcurso").Value) = Year(glfDtCompetencia) Then
                    prmInstrucao = BuscaInformacaoSigfisCadastro(snpFuncionario.Fields("cdMatricula").Value, snpFuncionario.Fields("Sqcontrato").Value, "NrConcurso")
                End If
            End If
            glfRegistro = glfRegistro & (If(IsNull(prmInstrucao), Space(16), (If(prmInstrucao = "", Space(16), (Mid(prmInstrucao, 1, 16) & Space(16 - Len6(prmInstrucao)))))))
            'ano/portaria da rescisao
            prmInstrucao = ""
            If glfTemDoctoRes Then
                prmInstrucao = rrnDoctoRes.Fields("DtAnoDocumentoLegal").Value & "/" & rrnDoctoRes.Fields("NrDocumentoLegal").Value
            End If
            ' Year and document number joined by "/", for example "2021/15" padded to 12. The
            ' length is capped at 12 so the padding count cannot go negative when the text is
            ' longer.
            glfRegistro = glfRegistro & (If(IsNull(prmInstrucao), Space(12), (If(prmInstrucao = "", Space(12), (Mid(prmInstrucao, 1, 12) & Space(12 - (If(Len6(prmInstrucao) >= 12, 12, Len6(prmInstrucao)))))))))
            'dtpublicacao (DO)
            prmInstrucao = Space(8)
            glfRegistro = glfRegistro & prmInstrucao
            'tipo da publicao
            glfNome = ""
            If glfTemDoctoRes Then
                ' The publication type description is followed by the official year/number, then
                ' fitted to 30 characters with the same capped padding.
                glfNome = BuscaDescricao("TipoPublicacao", rrnDoctoRes.Fields("CdTipoPublicacao").Value, "CdTipoPublicacao", "DsTipoPublicacao", "")
                glfNome = glfNome & " " & rrnDoctoRes.Fields("DtAnoOficial").Value & "/" & rrnDoctoRes.Fields("NrOficial").Value
            End If
            prmInstrucao = glfNome
            glfRegistro = glfRegistro & (If(IsNull(prmInstrucao), Space(30), (If(prmInstrucao = "", Space(30), (Mid(prmInstrucao, 1, 30) & Space(30 - (If(Len6(prmInstrucao) >= 30, 30, Len6(prmInstrucao)))))))))
            'cargo
            prmInstrucao = BuscaDescricao("cargo", snpFuncionario.Fields("cdCargo").Value, "CdCargo", "TpCargo", "")
            ' Any TpCargo value other than 1, including an empty lookup, is written as "2".
            glfRegistro = glfRegistro & (If(Val(prmInstrucao) = 1, "1", "2"))
            ' Competence month written as yyyymm, for example 202403.
            glfRegistro = glfRegistro & Format6(glfDtCompetencia, "yyyymm", 0, 0)
            prmInstrucao = ""
            If glfTemAtoRes Then
                ' The legal-basis text is the act's year/number followed directly by a description
                ' looked up using the document type code as the fundamentação key. It is fitted to
                ' 75 characters below.
                prmInstrucao = rrnAtoRes.Fields("DtAnoDocumentoLegal").Value & "/" & rrnAtoRes.Fields("NrDocumentoLegal").Value
                If Len6(prmInstrucao) > 0 Then
                    prmInstrucao = prmInstrucao & Trim(BuscaDescricao("FUNDAMENTACAOLEGAL", rrnAtoRes.Fields("CdTipoDocumentoLegal").Value, "CdFundamentacaoLegal", "DsFundamentacaoLegal", ""))
                End If
            End If

            If IsNull(prmInstrucao) Then prmInstrucao = Space(75)
            glfRegistro = glfRegistro & Mid(prmInstrucao, 1, 75) & Space(75 - Len6(Mid(prmInstrucao, 1, 75)))
            prmInstrucao = Space(1)
            glfRegistro = glfRegistro & prmInstrucao
            ' The regime value is appended as stored, with no width enforced, so its stored length
            ' directly shifts all later columns.
            glfRegistro = glfRegistro & snpFuncionario.Fields("TPREGIME").Value

            ' Admission date as ddmmyyyy, or 8 spaces when it is not a valid date.
            If IsDate6(snpFuncionario.Fields("dtAdmissao").Value) = True Then
                glfRegistro = glfRegistro & Format6(snpFuncionario.Fields("dtAdmissao").Value, "ddmmyyyy", 0, 0)
            Else
                glfRegistro = glfRegistro & Space(8)
            End If
            '101 - case dois contratos entao vai o outro contrato

            glfRegistro = glfRegistro & (If(snpFuncionario.Fields("NUMCONTRATOSATIVOS").Value > "1", "1", "2"))

            '111 -  nome do orgao
            glfNome = ""
            ' The organ name is resolved only for a positive glfCdLocal; otherwise the
            ' 40-character field is left blank.
            If glfCdLocal > 0 Then
                glfCdOrgao = AcessaOrgao(glfCdLocal)
                glfNome = modGPLIB.LeituraLotacao(glfCdOrgao, glbcdOrganogramaPrincipal)
            End If
            glfNome = funTiraAcentuacao(glfNome)
            glfNome = Trim(Left(LimpaDados(glfNome, 1), 40))
            glfRegistro = glfRegistro & (If(IsNull(glfNome), Space(40), (If(glfNome = "", Space(40), (Mid(glfNome, 1, 40) & Space(40 - Len6(glfNome)))))))

            ' Both branches add 120 characters, so later positions do not depend on whether the
            ' contract is temporary.
            If Not glfTemporario Then
                glfRegistro = glfRegistro & Space(120)
            Else
                '151 - obs rescisao tem que haver um contrato ativo
                'segundo lotacao do primeiro contrato
                prmInstrucao = Space(40)
                glfRegistro = glfRegistro & (If(IsNull(prmInstrucao), Space(40), (If(prmInstrucao = "", Space(40), (Mid(prmInstrucao, 1, 40) & Space(40 - Len6(prmInstrucao)))))))
                'segundo cargo do primeiro contrato
                prmInstrucao = Space(40)

                glfRegistro = glfRegistro & (If(IsNull(prmInstrucao), Space(40), (If(prmInstrucao = "", Space(40), (Mid(prmInstrucao, 1, 40) & Space(40 - Len6(prmInstrucao)))))))
                'orgao do primeiro contrato
                glfNome = Space(40)
                glfRegistro = glfRegistro & (If(IsNull(glfNome), Space(40), (If(glfNome = "", Space(40), (Mid(glfNome, 1, 40) & Space(40 - Len6(glfNome)))))))
            End If

            'segunda lotacao
            If glfTemHistCedencia Then
                ' "1" plus the external entity name when a cession history is present, otherwise
                ' "2" and 40 spaces. Both give 41 characters. snpHistCedencia is read only in this
                ' branch.
                glfRegistro = glfRegistro & "1"
                'Orgao a que esta cedido
                glfNome = BuscaDescricao("EntidadeExterna", snpHistCedencia.Fields("cdEntidade").Value, "CdEntidade", "NmEntidade", "")
                glfNome = funTiraAcentuacao(glfNome)
                glfNome = Trim(Left(LimpaDados(glfNome, 1), 40))
                prmInstrucao = glfNome
                glfRegistro = glfRegistro & (If(IsNull(prmInstrucao), Space(40), (If(prmInstrucao = "", Space(40), (Mid(prmInstrucao, 1, 40) & Space(40 - Len6(prmInstrucao)))))))
            Else
                glfRegistro = glfRegistro & "2" & Space(40)
            End If
            '231
            'numero do processo de rescisao
            prmInstrucao = BuscaInformacaoSigfisCadastro(snpFuncionario.Fields("cdMatricula").Value, snpFuncionario.Fields("Sqcontrato").Value, "NrProcesso")
            ' The process number comes from the same per-contract lookup as the contest number and
            ' is fitted to 16 characters.
            glfRegistro = glfRegistro & (If(IsNull(prmInstrucao), Space(16), (If(prmInstrucao = "", Space(16), (Mid(prmInstrucao, 1, 16) & Space(16 - Len6(prmInstrucao)))))))
            '271 - cargo acumulado
            If snpFuncionario.Fields("NUMCONTRATOSATIVOS").Value > 1 Then
                ' The accumulated cargo is written only when the employee has more than one active
                ' contract; its length is capped at 40 so the padding stays non-negative.
                glfRegistro = glfRegistro & (If(IsNull(snpFuncionario.Fields("CARGOACUMULADO").Value), Space(40), (If(snpFuncionario.Fields("CARGOACUMULADO").Value = "", Space(40), (Mid(snpFuncionario.Fields("CARGOACUMULADO").Value, 1, 40) & Space(40 - (If(Len6(snpFuncionario.Fields("CARGOACUMULADO").Value) >= 40, 40, Len6(snpFuncionario.Fields("CARGOACUMULADO").Value)))))))))
            Else
                glfRegistro = glfRegistro & Space(40)
            End If

            '311
            'data de publicacao da Ret (DOU)
            glfRegistro = glfRegistro & Space(8)
            '319
            If glfTemDoctoRes Then
                ' Publication date of the termination document, or 8 spaces.
                If IsDate6(rrnDoctoRes.Fields("dtPublicacao").Value) = True Then
                    glfRegistro = glfRegistro & Format6(rrnDoctoRes.Fields("dtPublicacao").Value, "ddmmyyyy", 0, 0)
                Else
                    glfRegistro = glfRegistro & Space(8)
                End If
            Else
                glfRegistro = glfRegistro & Space(8)
            End If

            prmInstrucao = Space(1)
            ' A single space padded to a 255-character blank block.
            glfRegistro = glfRegistro & (If(IsNull(prmInstrucao), Space(255), (If(prmInstrucao = "", Space(255), (Mid(prmInstrucao, 1, 255) & Space(255 - Len6(prmInstrucao)))))))
            '574
            glfRegistro = glfRegistro & Space(8) 'sistema de previdencia
            '582
            glfRegistro = glfRegistro & Space(10) 'numero do benef
            '592
            glfRegistro = glfRegistro & Space(6) 'prazo pagto licenca premio
            '598

            glfRegistro = glfRegistro & Space(1) 'codigo do orgao de pagto Somente para pensao falecimento
            '599
            glfRegistro = glfRegistro & Space(4) 'codigo do lotimov
            glfRegistro = glfRegistro & Space(40) 'nome do lotimov
            ' "A" when the contest year equals the competence year, "T" for a contest in another
            ' year, "N" when there is no valid contest date.
            If IsDate6(snpFuncionario.Fields("dtConcurso").Value) = True Then
                If Year(snpFuncionario.Fields("dtConcurso").Value) = Year(glfDtCompetencia) Then
                    glfRegistro = glfRegistro & "A"
                Else
                    glfRegistro = glfRegistro & "T"
                End If
            Else
                glfRegistro = glfRegistro & "N"
            End If
            glfRegistro = glfRegistro & "2" 'numero do contrato
            ' Writes to file number 1, which this method never opens; the counter advances only
            ' after the line is written.
            FilePrintLine6(1, glfRegistro)
            glfCdContador1 += 1
        Finally
            ' The document recordsets are opened only when their act flags are set, so closing
            ' follows the same flags. The Nothing checks cover an early exit before a recordset
            ' was assigned.
            If Not rrnAto Is Nothing Then rrnAto.Close()
            If glfTemAtoAdm Then
                If Not rrnDocto Is Nothing Then rrnDocto.Close()
            End If
            If glfTemAtoRes Then
                If Not rrnAtoRes Is Nothing Then rrnAtoRes.Close()
                If Not rrnDoctoRes Is Nothing Then rrnDoctoRes.Close()
            End If
        End Try
    End Sub

End Class
