' Writes one fixed-width text line per selected employee to the file number passed in as
' parNumeroFile. It first sets up the selection state: the end date, the organogram and the
' lotação mask. When the reference month differs, or the cedência or função filter is on, it
' builds a work table. It then opens the employee rows, either through the general filter or for a
' single matricula. For each employee it reads the branch and person rows and appends company,
' branch address, personal, document, home address, schooling, job, salary, lotação and schedule
' fields in a fixed order, ending with the literal "Fim". Any recordset still assigned is closed
' in Finally, and errors go to supTrataErro.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrFichaRegistro
    Inherits SUControlador

#Region "Exportacao para arquivo"

    '-----------------------------------------------------------------------------------
    'Monta Arquivo
    '-----------------------------------------------------------------------------------
    Private Sub ExportacaoArquivoFicha(parNumeroFile As Integer)
        ' All seven recordsets start as Nothing so the Finally block can close only the ones that
        ' were actually assigned.
        Dim rs As DAORecordset = Nothing
        Dim rsPessoa As DAORecordset = Nothing
        Dim rsFunc As DAORecordset = Nothing
        Dim rsEmpresa As DAORecordset = Nothing
        Dim rsFilial As DAORecordset = Nothing
        Dim rsEndereco As DAORecordset = Nothing
        Dim rsPosicao As DAORecordset = Nothing
        Dim ordLocal As String
        Dim endBairro As String
        Dim strGenerico As String
        Dim strLinha As String
        ' intCounter has two uses: first it holds the deeper of two organogram levels, then it is
        ' the index of the lotação loop further down.
        Dim intCounter As Short
        ' dblVlTabela through intHistoricoRef, together with strDsSalario, receive extra outputs
        ' from BuscaSalario; only vlSalario reaches the file.
        Dim dblVlTabela As Double
        Dim intCdClasseCorrente As Short
        Dim intNrReferenciaCorrente As Short
        Dim intNrNivelCorrente As Short
        Dim intHistoricoRef As Short
        Dim vlSalario As Double
        Dim strWork As String
        Dim strDsSalario As String = ""

        Try
            ' With a start date set, the end date becomes one month later minus one day. For a
            ' start on day 1 of a month, this is the last day of that same month.
            If dadosSelecaoFuncionario.dtDe <> "" Then
                dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe))
            End If

            ' An organogram code of 0 means none was chosen, so the value returned by
            ' BuscaOrganogramaPrincipal is used and stored back into the selection.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            ' The mask lookup runs before Monta_Lotacao is called below, and uses the organogram
            ' code settled just above.
            Call ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))

            ' Takes the larger of the two levels. For example, totalização 3 and salto de página 2
            ' give 3; when both are 0, the Monta_Lotacao call is skipped.
            If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
                intCounter = dadosSelecaoFuncionario.nrNivelTotalizacao
            Else
                intCounter = dadosSelecaoFuncionario.nrNivelSaltoPagina
            End If
            If intCounter > 0 Then
                Call VB6Methods.Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), intCounter))
            End If

            ' The query reads from Funcionario by default; the name changes only when a work table
            ' is built.
            Dim workFuncionario As Object = "Funcionario"

            ' A work table is built when the end date's month/year differs from glbDtRef's, or
            ' when cedência or função is selected. Its name is "Work" plus the six-digit Timer
            ' value, e.g. 3723.4 seconds gives "Work003723".
            If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                workFuncionario = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                Call subTabWorkFuncionarioCriacao(workFuncionario, dadosSelecaoFuncionario, False, False, False)
            End If

            ' General mode takes every matricula above 0, with the extra filter from
            ' funSQLSelecao. Individual mode takes every contract of glfCdMatricula, ordered by
            ' SqContrato.
            If optGeralexp.Value = True Then
                strGenerico = "SELECT * FROM Funcionario"
                strGenerico = strGenerico & " Where (cdMatricula > 0) " & funSQLSelecao(CStr(workFuncionario), dadosSelecaoFuncionario)

                ' When a work table is in use, the SQL text is rewritten by
                ' subTabWorkFuncionarioSubstituicao before it is run.
                If workFuncionario <> "Funcionario" Then
                    strGenerico = subTabWorkFuncionarioSubstituicao(CStr(workFuncionario), strGenerico)
                End If

                ' If the recordset cannot be created, the method leaves without writing anything;
                ' the Finally block still runs.
                If Not supCreateRecordset(strGenerico, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsFunc) Then Exit Sub
            Else
                strGenerico = "SELECT * FROM Funcionario WHERE cdMatricula = " & glfCdMatricula
                strGenerico = strGenerico & " ORDER BY SqContrato"
                If Not supCreateRecordset(strGenerico, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsFunc) Then Exit Sub
            End If

            ' Nothing is written when the query returns no rows. In individual mode, an empty
            ' ficha number field also stops the export, but that check runs only after the query
            ' has been opened.
            If rsFunc.EOF Then
                supSMsgBox("Nenhum registro foi selecionado.", vbExclamation)
                Exit Sub
            ElseIf optIndividual.Value And mskNrFichaRegistro.Text = "" Then
                supSMsgBox("Nenhum registro foi selecionado.", vbExclamation)
                Exit Sub
            End If

            ' Only the current (first) Empresa row is read. Its cdFilial and registration fields
            ' are reused for every employee line, so an empty table stops the export.
            strGenerico = "SELECT * FROM Empresa"
            If Not supCreateRecordset(strGenerico, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsEmpresa) Then Exit Sub

            If rsEmpresa.EOF Then
                supSMsgBox("Cadastro da Empresa não informado.", vbExclamation)
                Exit Sub
            End If

            ' Each employee row produces exactly one output line; rows are consumed through
            ' MoveNext at the end of the loop.
            Do Until rsFunc.EOF

                ' The branch row is reopened on every pass because it is closed further down
                ' inside the loop.
                strGenerico = "SELECT * FROM Filial WHERE cdFilial = " & rsEmpresa("cdFilial").Value
                If Not supCreateRecordset(strGenerico, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsFilial) Then Exit Sub

                ' glfCancel = -1 leaves the loop. Lines already written stay in the file, and the
                ' panel switch after the loop still runs.
                If glfCancel = -1 Then
                    Exit Do
                End If

                ' The person row linked to the current employee supplies most of the personal,
                ' document and contact fields.
                strGenerico = "SELECT * FROM Pessoa WHERE Pessoa.CdPessoa = " & rsFunc("cdPessoa").Value
                If Not supCreateRecordset(strGenerico, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsPessoa) Then Exit Sub

                'Codigo da Empresa
                strLinha = rsFilial("NrInscricaoEstadual").Value & Space(17 - VB6Methods.Len6(rsFilial("NrInscricaoEstadual").Value))

                'Numero da Ficha de Registro
                strLinha &= VB6Methods.Format6(rsFunc("NrFichaRegistro").Value, "0000000", 0, 0)

                'Razao Social
                strLinha &= Mid$(rsFilial("NmFilial").Value, 1, 45).PadRight(45)

                'Logradouro
                strLinha &= Mid$(rsFilial("NaFilial").Value, 1, 27).PadRight(27)

                'CEI
                strLinha &= VB6Methods.Format6(rsEmpresa("nrInscricao").Value, "000000000000000", 0, 0)

                'CNAE
                strLinha &= VB6Methods.Format6(rsEmpresa("CdAtividadeEconomica").Value, "0000000000", 0, 0)

                ' A branch cdLogradouro of 0 takes the free-text address from EnderecoFilial; any
                ' other value reads the PosicaoLogradouro segment. When the lookup finds no row,
                ' no address fields are appended and every later field begins earlier in the line.
                If rsFilial("cdLogradouro").Value = 0 Then
                    ' The address is keyed by the company's cdFilial, the same key used for the
                    ' Filial query.
                    strGenerico = "SELECT * FROM EnderecoFilial " & "WHERE CdFilial = " & rsEmpresa("cdFilial").Value
                    If Not supCreateRecordset(strGenerico, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsEndereco) Then Exit Sub

                    If rsEndereco.EOF = False Then

                        'Endereço
                        strLinha &= Mid$(rsEndereco("DsEndereco").Value, 1, 30).PadRight(30)

                        'BairroFilial
                        endBairro = ProcuraBairro(CStr(rsFilial("cdPais").Value), CStr(rsFilial("cdUF").Value), CStr(rsFilial("cdMunicipio").Value), CStr(rsEndereco("cdBairro").Value))
                        ' Mid$ cuts and PadRight fills, so the field is always exactly 20
                        ' characters; e.g. "Centro" becomes "Centro" plus 14 spaces.
                        strLinha &= Mid$(endBairro, 1, 20).PadRight(20)

                        'Municipio
                        strLinha &= VB6Methods.Format6(rsFilial("cdMunicipio").Value, "0000000", 0, 0)

                        'CEP
                        strLinha &= VB6Methods.Format6(rsEndereco("cdCep").Value, "00000000", 0, 0)

                        'uf
                        strLinha &= Right$(LeituraMunicipio(rsFilial("cdPais").Value, rsFilial("cdUF").Value, rsFilial("cdMunicipio").Value), 2)
                    End If
                    ' Closed here each pass; the next pass opens it again when this branch is
                    ' taken.
                    rsEndereco.Close()
                Else
                    ' The five keys (país, UF, município, logradouro, segment) select one
                    ' PosicaoLogradouro row; the values are concatenated straight into the SQL
                    ' text.
                    strGenerico = "SELECT *" & vbNewLine & _
                                  "FROM PosicaoLogradouro" & vbNewLine & _
                                  "WHERE cdPais = " & rsFilial("cdPais").Value & vbNewLine & _
                                  "    AND cdUF = " & rsFilial("cdUF").Value & vbNewLine & _
                                  "    AND cdMunicipio = " & rsFilial("cdMunicipio").Value & vbNewLine & _
                                  "    AND CdLogradouro = " & rsFilial("cdLogradouro").Value & vbNewLine & _
                                  "    AND NrSegmento = " & rsFilial("nrSegmento").Value
                    If Not supCreateRecordset(strGenerico, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsPosicao) Then Exit Sub
                    ' The address fields below are appended only when the segment row exists.
                    If rsPosicao.EOF = False Then

                        'Endereço
                        strWork = RTrim$(ProcuraTpLogradouro(CStr(rsPosicao("CdTipoLogradouro").Value))) & " " & RTrim$(ProcuraLogradouro(CStr(rsFilial("cdPais").Value), CStr(rsFilial("cdUF").Value), CStr(rsFilial("cdMunicipio").Value), CStr(rsPosicao("cdLogradouro").Value)))
                        ' The address text is the street-type name, a space and the street name,
                        ' each right-trimmed, then cut or padded to 30 characters.
                        strLinha &= Mid$(strWork, 1, 30).PadRight(30)

                        'Bairro
                        endBairro = ProcuraBairro(CStr(rsFilial("cdPais").Value), CStr(rsFilial("cdUF").Value), CStr(rsFilial("cdMunicipio").Value), CStr(rsPosicao("cdBairro").Value))
                        ' The bairro is resolved through the branch's location keys plus the
                        ' segment's cdBairro, then sized to 20 characters.
                        strLinha &= Mid$(endBairro, 1, 20).PadRight(20)

                        'Municipio
                        strLinha &= VB6Methods.Format6(rsFilial("cdMunicipio").Value, "0000000", 0, 0)

                        'CEP
                        strLinha &= VB6Methods.Format6(rsPosicao("cdCep").Value, "0000000", 0, 0)

                        'uf
                        strLinha &= Right$(LeituraMunicipio(rsFilial("cdPais").Value, rsFilial("cdUF").Value, rsFilial("cdMunicipio").Value), 2)

                    End If
                    ' Closed each pass; the same variable is reused for the employee address
                    ' lookup below.
                    rsPosicao.Close()
                End If
                ' Branch data is no longer needed for this line; the query at the top of the loop
                ' reopens it on the next pass.
                rsFilial.Close()

                'Nome
                strLinha &= Mid$(rsPessoa("NmPessoa").Value, 1, 60).PadRight(60)

                'Sexo
                strLinha &= rsPessoa("tpSexo").Value

                'MunicipioNascimento
                strLinha &= VB6Methods.Format6(rsPessoa("cdCidadeNascimento").Value, "0000000", 0, 0)

                'EstadoCivil
                strLinha &= Mid$(LeituraEstadoCivil(rsPessoa("CdEstadoCivil").Value), 1, 30).PadRight(30)

                'DataNascimento
                strLinha &= rsPessoa("DtNascimento").Value

                'Nacionalidade
                strLinha &= Mid$(LeituraNacionalidade(rsPessoa("cdNacionalidade").Value), 1, 30).PadRight(30)

                'Pai
                strLinha &= Mid$(rsPessoa("NmPai").Value, 1, 60).PadRight(60)

                'Mae
                strLinha &= Mid$(rsPessoa("NmMae").Value, 1, 60).PadRight(60)

                'GrupoSanguineo
                strLinha &= Mid$(rsPessoa("TipoSanguineo").Value, 1, 2).PadRight(2)

                'FatorRH
                strLinha &= rsPessoa("FatorRh").Value

                'CPF
                strLinha &= VB6Methods.Format6(rsPessoa("nrCPF").Value, "00000000000000", 0, 0)

                'PIS
                strLinha &= VB6Methods.Format6(rsPessoa("nrPis").Value, "00000000000", 0, 0)

                'DataCadastroPis
                If VB6Methods.IsDate6(rsPessoa("DtCadastroPisPasep").Value) = False Then
                    ' A missing or invalid date becomes 10 spaces, so the field keeps the width of
                    ' a 10-character date; a valid date is appended as the field returns it.
                    strLinha &= Space(10)
                Else
                    strLinha &= rsPessoa("DtCadastroPisPasep").Value
                End If

                'RG
                strLinha &= Mid$(rsPessoa("NrIdentidade").Value, 1, 12).PadRight(12)

                'OrgaoExpedidor
                strLinha &= Mid$(rsPessoa("NmOrgaoIdentidade").Value, 1, 15).PadRight(15)

                'EstadoRG
                strLinha &= Mid$(rsPessoa("sgEstadoIdentidade").Value, 1, 2).PadRight(2)

                'DataExpedicaoRG
                If VB6Methods.IsDate6(rsPessoa("DtExpedicaoIdentidade").Value) = False Then
                    ' The same 10-space rule keeps the identity-issue date field aligned.
                    strLinha &= Space(10)
                Else
                    strLinha &= rsPessoa("DtExpedicaoIdentidade").Value
                End If

                'CarteiraProfissional
                strLinha &= VB6Methods.Format6(rsPessoa("NrCarteiraProf").Value, "0000000", 0, 0)

                'SerieProfissional
                strLinha &= Trim$(Mid$(rsPessoa("nrseriecarteiraprof").Value, 1, 4)).PadRight(4)

                'EstadoProfissional
                If Not IsNullOrEmpty(rsPessoa("sgEstadoCarteira").Value) Then
                    ' The work-card state is appended as stored when present; a null or empty
                    ' value becomes two spaces.
                    strLinha &= rsPessoa("sgEstadoCarteira").Value
                Else
                    strLinha &= Space(2)
                End If

                'DataExpedicaoProfissional
                If VB6Methods.IsDate6(rsPessoa("DtExpedicaoCartProf").Value) = False Then
                    ' Invalid or missing work-card issue dates become 10 spaces.
                    strLinha &= Space(10)
                Else
                    strLinha &= rsPessoa("DtExpedicaoCartProf").Value
                End If

                'TituloEleitor
                strLinha &= VB6Methods.Format6(rsPessoa("NrTituloEleitoral").Value, "0000000000000", 0, 0)

                'ZonaEleitor
                strLinha &= VB6Methods.Format6(rsPessoa("NrZonaEleitoral").Value, "000", 0, 0)

                'Secao
                strLinha &= VB6Methods.Format6(rsPessoa("NrSecaoEleitoral").Value, "0000", 0, 0)

                'Reservista
                strLinha &= VB6Methods.Format6(rsPessoa("NrCarteiraReservista").Value, "000000000000000", 0, 0)

                'CategoriaReservista
                strLinha &= Mid$(rsPessoa("CategoriaReservista").Value, 1, 20).PadRight(20)

                'CNH
                strLinha &= VB6Methods.Format6(rsPessoa("NrCarteiraHabilitacao").Value, "000000000000000", 0, 0)

                'DataValidadeCNH
                If VB6Methods.IsDate6(rsPessoa("DtValidadeHabilitacao").Value) = False Then
                    ' Invalid or missing licence validity dates become 10 spaces.
                    strLinha &= Space(10)
                Else
                    strLinha &= rsPessoa("DtValidadeHabilitacao").Value
                End If

                ' The home address follows the same two-way choice as the branch address, keyed on
                ' the person's cdLogradouro. A missing row again appends no address fields.
                If rsPessoa("cdLogradouro").Value = 0 Then
                    ' The free-text address is keyed by the employee's cdPessoa, which is the same
                    ' value that selected the person row.
                    strGenerico = "SELECT * FROM EnderecoPessoa " & "WHERE CdPessoa = " & rsFunc("cdPessoa").Value
                    If Not supCreateRecordset(strGenerico, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rs) Then Exit Sub

                    If rs.EOF = False Then

                        'EnderecoFuncionario
                        strLinha &= Mid$(rs("DsEndereco").Value, 1, 30).PadRight(30)

                        'MunicipioFuncionario
                        strLinha &= VB6Methods.Format6(rsPessoa("cdMunicipio").Value, "0000000", 0, 0)

                        'BairroFuncionario
                        endBairro = ProcuraBairro(CStr(rsPessoa("cdPais").Value), CStr(rsPessoa("cdUF").Value), CStr(rsPessoa("cdMunicipio").Value), CStr(rs("cdBairro").Value))
                        ' The bairro uses the person's país, UF and município with the address
                        ' row's cdBairro, and is sized to 20 characters.
                        strLinha &= Mid$(endBairro, 1, 20).PadRight(20)

                        'EstadoFuncionario
                        strLinha &= Right$(LeituraMunicipio(rsPessoa("cdPais").Value, rsPessoa("cdUF").Value, rsPessoa("cdMunicipio").Value), 2)

                        'CEPFuncionario
                        strLinha &= VB6Methods.Format6(rs("cdCep").Value, "00000000", 0, 0)
                    End If
                    ' Closed inside the loop so the variable can be reopened for the next
                    ' employee.
                    rs.Close()
                Else
                    ' The segment query is built the same way as the branch one, using the
                    ' person's five location keys.
                    strGenerico = "SELECT *" & vbNewLine & _
                                  "FROM PosicaoLogradouro" & vbNewLine & _
                                  "WHERE cdPais = " & rsPessoa("cdPais").Value & vbNewLine & _
                                  "    AND cdUF = " & rsPessoa("cdUF").Value & vbNewLine & _
                                  "    AND cdMunicipio = " & rsPessoa("cdMunicipio").Value & vbNewLine & _
                                  "    AND CdLogradouro = " & rsPessoa("cdLogradouro").Value & vbNewLine & _
                                  "    AND NrSegmento = " & rsPessoa("nrSegmento").Value
                    If Not supCreateRecordset(strGenerico, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsPosicao) Then Exit Sub

                    ' All five address fields below depend on this segment row existing.
                    If rsPosicao.EOF = False Then

                        'Endereço
                        strWork = RTrim$(ProcuraTpLogradouro(CStr(rsPosicao("CdTipoLogradouro").Value))) & " " & RTrim$(ProcuraLogradouro(CStr(rsPessoa("cdPais").Value), CStr(rsPessoa("cdUF").Value), CStr(rsPessoa("cdMunicipio").Value), CStr(rsPosicao("cdLogradouro").Value)))
                        ' Street-type and street names are joined with a space, then cut or padded
                        ' to 30 characters.
                        strLinha &= Mid$(strWork, 1, 30).PadRight(30)

                        'Municipio
                        strLinha &= VB6Methods.Format6(rsPessoa("cdMunicipio").Value, "0000000", 0, 0)

                        'Bairro
                        endBairro = ProcuraBairro(CStr(rsPessoa("cdPais").Value), CStr(rsPessoa("cdUF").Value), CStr(rsPessoa("cdMunicipio").Value), CStr(rsPosicao("cdBairro").Value))
                        strLinha &= Mid$(endBairro, 1, 20).PadRight(20)

                        'estado
                        If rsPessoa("cdMunicipio").Value <> 0 Then
                            ' The two-letter state comes from the right end of the município
                            ' reading, and only for a nonzero município; otherwise two spaces are
                            ' appended.
                            strLinha &= Right$(LeituraMunicipio(rsPessoa("cdPais").Value, rsPessoa("cdUF").Value, rsPessoa("cdMunicipio").Value), 2)
                        Else
                            strLinha &= Space(2)
                        End If

                        'cep
                        strLinha &= VB6Methods.Format6(rsPosicao("cdCep").Value, "00000000", 0, 0)
                    End If
                    ' Closed before the next person is processed.
                    rsPosicao.Close()
                End If

                'Complemento
                strLinha &= Mid$(rsPessoa("DsComplLogradouro").Value, 1, 15).PadRight(15)

                'DDD
                strLinha &= VB6Methods.Format6(rsPessoa("NrDDD").Value, "0000", 0, 0)

                'Telefone
                strLinha &= VB6Methods.Format6(rsPessoa("NrFone").Value, "00000000", 0, 0)

                'Email
                strLinha &= Mid$(rsPessoa("Email").Value, 1, 50).PadRight(50)

                'Escolaridade
                glbItemSelect = ProcuraEventoOcorrencia(CStr(glbcdEventoInstrucao), CStr(procuraInstrucaoPessoa(CStr(rsPessoa("cdPessoa").Value))))
                ' ProcuraEventoOcorrencia stores its result in glbItemSelect first, and
                ' supRetiraRetorno then returns the text used here, so these two calls must stay
                ' in this order.
                strWork = supRetiraRetorno()
                ' The schooling text is cut or padded to 50 characters.
                strLinha &= Mid$(strWork, 1, 50).PadRight(50)

                'AnoChegada
                If IsNull(rsPessoa("DtAnoChegada").Value) = False Then
                    ' The arrival year is written with four digits; a null value becomes four
                    ' spaces.
                    strLinha &= VB6Methods.Format6(rsPessoa("DtAnoChegada").Value, "0000", 0, 0)
                Else
                    strLinha &= Space(4)
                End If

                'NumeroCarteiraEstrangeira
                strLinha &= Mid$(rsPessoa("NrIdentidadeEstrangeiro").Value, 1, 12).PadRight(12)

                'DataValidadeCarteiraEstrangeira
                If VB6Methods.IsDate6(rsPessoa("DtValidadeIdentEstrang").Value) = False Then
                    ' Invalid or missing validity dates of the foreign identity card become 10
                    ' spaces.
                    strLinha &= Space(10)
                Else
                    strLinha &= rsPessoa("DtValidadeIdentEstrang").Value
                End If

                'TipoVisto
                If rsPessoa("TpVistoEstrangeiro").Value = 2 Then
                    ' Visa type 2 writes "Temporario" and 1 writes "Permanente". Both words are 10
                    ' characters, matching the 10 spaces written for any other value.
                    strLinha &= "Temporario"
                ElseIf rsPessoa("TpVistoEstrangeiro").Value = 1 Then
                    strLinha &= "Permanente"
                Else
                    strLinha &= Space(10)
                End If

                'NumeroCarteiraProfissionalEstrangeira
                strLinha &= Mid$(rsPessoa("NrCartProfEstrangeiro").Value, 1, 11).PadRight(11)

                'SerieCarteiraProfissionalEstrangeira
                strLinha &= Mid$(rsPessoa("NrSerieCartProfEstrang").Value, 1, 4).PadRight(4)

                'DataExpedicaoCarteiraProfissionalEstrangeira
                If VB6Methods.IsDate6(rsPessoa("DtExpedCartProfEstrang").Value) = False Then
                    ' Invalid or missing foreign work-card issue dates become 10 spaces.
                    strLinha &= Space(10)
                Else
                    strLinha &= rsPessoa("DtExpedCartProfEstrang").Value
                End If

                'DataValidadeCarteiraProfissionalEstrangeira
                If VB6Methods.IsDate6(rsPessoa("DtValidadeCartProfEstrang").Value) = False Then
                    ' Invalid or missing foreign work-card validity dates become 10 spaces.
                    strLinha &= Space(10)
                Else
                    strLinha &= rsPessoa("DtValidadeCartProfEstrang").Value
                End If

                'CodigoFuncao
                strLinha &= VB6Methods.Format6(rsFunc("cdCargo").Value, "000", 0, 0)

                'Funcao
                strLinha &= Mid$(LeituraCargo(rsFunc("cdCargo").Value), 1, 30).PadRight(30)

                'DataRescisaoFuncionario
                If Not IsNullOrEmpty(rsFunc("dtRescisao").Value) Then
                    ' The termination date is appended as stored when present; a null or empty
                    ' value becomes 10 spaces.
                    strLinha &= rsFunc("dtRescisao").Value
                Else
                    strLinha &= Space(10)
                End If

                'FormaPagamento
                strLinha &= Mid$(VerificaRemuneracao(rsFunc("inFormaPagamento").Value), 1, 15).PadRight(15)

                'PercentualInsalubridade
                strLinha &= VB6Methods.Format6(rsFunc("PcInsalubridade").Value * 100, "00000", 0, 0)

                'PercentualPericulosidade
                strLinha &= VB6Methods.Format6(rsFunc("PcPericulosidade").Value * 100, "00000", 0, 0)

                'Salario
                Call BuscaSalario(rsFunc("cdMatricula").Value, rsFunc("Sqcontrato").Value, rsFunc("cdEscalaTrabalho").Value, -1, glbDtRef, strDsSalario, vlSalario, dblVlTabela, intCdClasseCorrente, intNrReferenciaCorrente, intNrNivelCorrente, intHistoricoRef, glbSlrFixoFaixaMes, 0, 0, 0, 0, 0, 0, 0, 0)
                ' When the first BuscaSalario call, made with -1, returns zero, the call is
                ' repeated with 0 in that argument; all other arguments stay the same.
                If vlSalario = 0 Then
                    Call BuscaSalario(rsFunc("cdMatricula").Value, rsFunc("Sqcontrato").Value, rsFunc("cdEscalaTrabalho").Value, 0, glbDtRef, strDsSalario, vlSalario, dblVlTabela, intCdClasseCorrente, intNrReferenciaCorrente, intNrNivelCorrente, intHistoricoRef, glbSlrFixoFaixaMes, 0, 0, 0, 0, 0, 0, 0, 0)
                End If
                ' The salary is scaled by 100 and zero-filled to 15 digits, e.g. 1234.56 becomes
                ' "000000000123456".
                strLinha &= VB6Methods.Format6(vlSalario * 100, "000000000000000", 0, 0)

                'CodigoLotacao
                Call ProcuraOrgaoPai(CStr(rsFunc("cdlocal").Value), CStr(glbcdOrganogramaPrincipal))
                ' ProcuraOrgaoPai fills glbNiveis for the employee's local within the main
                ' organogram. The loop below reads glbNiveis right after this call.
                ordLocal = ""
                ' Walks from the highest index down to 1, putting a space before each description.
                ' For example, level 1 "A" and level 2 "B" give " B A", which is then cut or
                ' padded to 80 characters.
                For intCounter = VB6ArrayMethods.UBound6(glbNiveis, 1) To 1 Step -1
                    ordLocal = ordLocal & Space(1) & glbNiveis(intCounter).dsNivel
                Next
                strLinha &= Mid$(ordLocal, 1, 80).PadRight(80)

                'EscalaTrabalho
                strLinha &= Mid$(VerificaEscala(rsFunc("cdEscalaTrabalho").Value), 1, 56).PadRight(56)

                'EscalaDescanso
                strLinha &= Mid$(VerificaEscala(rsFunc("cdEscalaRepouso").Value), 1, 56).PadRight(56)

                'DescansoRemunerado
                strLinha &= Mid$(rsFunc("DsDescansoRemunerado").Value, 1, 30).PadRight(30)

                'ParticipaCipa
                strLinha &= rsFunc("InParticipaCipa").Value

                'DataUltimoExame
                If VB6Methods.IsDate6(rsFunc("DtUltimoExame").Value) = False Then
                    ' Invalid or missing last-exam dates become 10 spaces.
                    strLinha &= Space(10)
                Else
                    strLinha &= rsFunc("DtUltimoExame").Value
                End If

                'Fim de Arquivo
                strLinha &= "Fim"

                ' Writes the finished line followed by a line break to the file number supplied by
                ' the caller, which owns opening and closing that file.
                VB6FileMethods.FilePrintLine6(parNumeroFile, New Object() {strLinha})

                ' The person row is closed before moving on, because the next pass reopens it for
                ' the next employee.
                rsPessoa.Close()
                ' Advances to the next employee; the loop ends when EOF is reached.
                rsFunc.MoveNext()
            Loop

            ' This runs after the loop ends normally or is cancelled: it hides the export panel
            ' and shows txtDados.
            panExporta.Visible = False
            txtDados.Visible = True
            ' Leaving here still runs the Finally block, which closes any recordset variable that
            ' is still assigned.
            Exit Sub

        Catch ex As Exception

            ' Any exception goes to supTrataErro, and lines already written stay in the file.
            Call supTrataErro(Err, Nothing)

        Finally

            ' Each recordset that is not Nothing is closed here, covering every exit path,
            ' including the early Exit Sub statements.
            If Not (rs Is Nothing) Then rs.Close()
            If Not (rsPessoa Is Nothing) Then rsPessoa.Close()
            If Not (rsFunc Is Nothing) Then rsFunc.Close()
            If Not (rsEmpresa Is Nothing) Then rsEmpresa.Close()
            If Not (rsFilial Is Nothing) Then rsFilial.Close()
            If Not (rsEndereco Is Nothing) Then rsEndereco.Close()
            If Not (rsPosicao Is Nothing) Then rsPosicao.Close()

        End Try

    End Sub

#End Region


End Class
