' Two export routines write semicolon-separated text files, one with a row per distinct work
' location and one with a row per person. They share form-level state: glfNroArquivo holds the
' open file handle, glfRegistro the row being built, glfTotalReg the running count, glfCancela the
' cancel flag checked on each row, and glfTabelaWork the employee table that queries read. Each
' routine follows the same order. It opens the file, may build a work table from the selection,
' appends the selection filter, swaps in the work table's name, then writes the rows. It then
' drops the work table, closes the file and resets the counter.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Partial Friend Class frmSisprevGera
    Inherits frmBase

    ''' <summary>
    ''' Returns False (0) if the file or a query cannot be opened, or if the run was cancelled; it
    ''' returns True (-1) only when every selected location was written.
    ''' </summary>
    Private Function FunGeraUnidade() As Short
        ' +---------------------------------------------------------------------------------------+
        ' ! Rotina : FunGeraUnidade                                                               !
        ' ! Objeto : Gerar tabela de Unidade                                                      !
        ' +---------------------------------------------------------------------------------------+

        Dim rcdSelecao As DAORecordset
        ' Holds the cdEmpresa of the first row of the Empresa query and stays 0 when that table is
        ' empty; every location row carries this same value.
        Dim rcdEmpresa As DAORecordset
        Dim intCPFEmpresa As Short

        pnlAviso.Caption = "Aguarde... Gerando Unidades "
        FunGeraUnidade = False

        ' FunAbreArquivo signals failure with -1, and the handle is kept in glfNroArquivo for
        ' FilePrintLine6 and FileClose6.
        glfNroArquivo = FunAbreArquivo("UNIDADE")

        If glfNroArquivo = -1 Then
            Exit Function
        End If

        'obter inscrição a ser gravado no arquivo
        glbSQL = "SELECT DISTINCT Empresa.CdEmpresa , Empresa.nmEmpresa FROM Empresa"

        If Not supCreateRecordset(glbSQL, _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.TipoRecordsetSnapShot, _
                                  glbPlataforma, _
                                  rcdEmpresa) _
                                  Then
            Exit Function
        End If
        ' Only the first company row is read, so with several companies the first one returned is
        ' the one written.
        If Not rcdEmpresa.EOF Then
            intCPFEmpresa = rcdEmpresa("cdEmpresa").Value
        End If

        glfTabelaWork = "Funcionario"

        ' A work table is built when the month/year of dtAte differs from that of glbDtRef (for
        ' example "03/..." against "04/..."), or when the cedência or função option is set;
        ' otherwise Funcionario is queried directly.
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then

            ' The name is "Work" plus Timer6 formatted to six digits, so a Timer6 value of 3725.4
            ' gives "Work003725".
            glfTabelaWork = "Work" & Format6(Timer6(), "000000", 0, 0)
            Call subTabWorkFuncionarioCriacao(glfTabelaWork, _
                                              dadosSelecaoFuncionario, _
                                              False, _
                                              False, _
                                              False)
        End If

        ' DISTINCT means a location shared by many selected employees is exported once.
        glbSQL = "SELECT DISTINCT Local.Cdlocal, Local.Dslocal"
        glbSQL = glbSQL & " FROM Pessoa"
        glbSQL = glbSQL & " INNER JOIN funcionario ON (Pessoa.CdPessoa = Funcionario.CdPessoa)"
        glbSQL = glbSQL & " INNER JOIN Local ON (Funcionario.CdLocal = Local.CdLocal)   "

        ' funSQLSelecao appends the employee filter. Swapping the table name afterwards also
        ' renames the Funcionario references inside that filter.
        glbSQL = glbSQL & funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario)

        If glfTabelaWork <> "Funcionario" Then

            glbSQL = subTabWorkFuncionarioSubstituicao(glfTabelaWork, glbSQL)

        End If

        If Not supCreateRecordset(glbSQL, _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.TipoRecordsetSnapShot, _
                                  glbPlataforma, _
                                  rcdSelecao) _
                                  Then
            Exit Function
        End If

        ' The loop ends at the last row or as soon as glfCancela is set. DoEvents6 gives pending
        ' form events a chance to run between rows.
        Do Until rcdSelecao.EOF

            If glfCancela Then
                Exit Do
            End If

            DoEvents6()


            ' Row layout is code;DESCRIPTION;company code; with a trailing semicolon. Location 12
            ' named "Secretaria" under company 1 becomes "12;SECRETARIA;1;".
            glfRegistro = rcdSelecao("cdlocal").Value & ";" & UCase(FunTiraAcentuacao(Trim(rcdSelecao("dsLocal").Value))) & ";" & intCPFEmpresa & ";"

            ' Runs on each row just before it is written.
            Call SubTiraEnter()

            FilePrintLine6(glfNroArquivo, glfRegistro)


            glfTotalReg = glfTotalReg + 1

            ' The panel shows the running count padded to five digits, e.g. 37 shows as "00037".
            pnlAviso.Caption = "Aguarde... Gerando Unidade " & Format6(glfTotalReg, "00000", 0, 0)


            ' Cursor do arquivo
            rcdSelecao.MoveNext()
        Loop

        rcdEmpresa.Close()
        rcdSelecao.Close()

        ' The work table is dropped only when one was created, after both recordsets are closed.
        If glfTabelaWork <> "Funcionario" Then
            Call subTabWorkFuncionarioDelecao(glfTabelaWork)
        End If

        FileClose6(glfNroArquivo)

        ' Resetting the shared counter lets the next export count from zero.
        glfTotalReg = 0

        ' A cancelled run still closes the file and drops the work table but reports False.
        If Not glfCancela Then
            FunGeraUnidade = True
        End If

    End Function

    ''' <summary>
    ''' Writes the PESSOAS file and returns False on any open or query failure or on cancel, True
    ''' otherwise.
    ''' </summary>
    Private Function FunGeraPessoas() As Short
        ' +---------------------------------------------------------------------------------------+
        ' ! Rotina : FunGeraPessoas                                                               !
        ' ! Objeto : Exportação de dados no formato sisprev                                        !
        ' +---------------------------------------------------------------------------------------+

        Dim rcdSelecao As DAORecordset
        ' The address variables below are cleared at the start of every row so one person's
        ' address cannot carry into the next.
        Dim intCodigoLogradouro As Short
        Dim intCodigoBairro As Short
        Dim intUF As Short
        Dim strLogradouro As String
        Dim dblCep As Double
        Dim strEstadoCivil As String
        Dim strBairro As String
        Dim strCPF As String
        Dim dblMunicipioEnd As Double
        Dim strTelefone As String

        pnlAviso.Caption = "Aguarde... Gerando Pessoas "
        FunGeraPessoas = False

        glfNroArquivo = FunAbreArquivo("PESSOAS")

        If glfNroArquivo = -1 Then
            Exit Function
        End If

        glfTabelaWork = "Funcionario"

        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then

            glfTabelaWork = "Work" & Format6(Timer6(), "000000", 0, 0)
            Call subTabWorkFuncionarioCriacao(glfTabelaWork, _
                                              dadosSelecaoFuncionario, _
                                              False, _
                                              False, _
                                              False)
        End If

        'executar sql complexa para obter os dados certos de parentesco
        glbSQL = " select Tabela.* FROM "

        ' The derived table joins two sets. The first is each employee's own Pessoa row, tagged
        ' with their own code as CodPessoa. The second is each Pessoa row that appears as a
        ' dependent, tagged with the employee's code.
        glbSQL = glbSQL & " ( "

        'todos os funcionários

        glbSQL = glbSQL & " SELECT DISTINCT"
        glbSQL = glbSQL & " Pessoa.cdPessoa As CodPessoa,Pessoa.*"
        glbSQL = glbSQL & " FROM"
        glbSQL = glbSQL & " Pessoa"
        glbSQL = glbSQL & " INNER JOIN Funcionario ON (Pessoa.CdPessoa = Funcionario.CdPessoa)"

        'unir com dependentes

        glbSQL = glbSQL & " UNION"
        glbSQL = glbSQL & " SELECT DISTINCT Dependente.CdPessoa As CodPessoa, Pessoa.*"
        glbSQL = glbSQL & " FROM Pessoa"
        ' With the LEFT OUTER JOIN, persons who are nobody's dependent get a null CodPessoa. The
        ' inner join that follows drops them.
        glbSQL = glbSQL & " LEFT OUTER JOIN Dependente ON (Pessoa.CdPessoa = Dependente.CdPessoadependente) "
        ' UNION removes duplicate rows across the two sets.
        glbSQL = glbSQL & " ) tabela "

        'juntar tudo com a tabela de funcionários que contém a lotação
        glbSQL = glbSQL & " INNER JOIN Funcionario ON (tabela.CodPessoa = Funcionario.CdPessoa)"

        'acrescentar estrutura de seleção de funcionários
        glbSQL = glbSQL & funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario)

        'substituição da tabela Funcionário pela work, se foi criada
        If glfTabelaWork <> "Funcionario" Then

            glbSQL = subTabWorkFuncionarioSubstituicao(glfTabelaWork, glbSQL)

        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRecordsetSnapShot, glbPlataforma, rcdSelecao) Then
            Exit Function
        End If

        Do Until rcdSelecao.EOF

            'zerar variáveis
            strLogradouro = ""
            intCodigoLogradouro = 0
            intCodigoBairro = 0
            dblMunicipioEnd = 0
            dblCep = 0
            strBairro = ""
            strCPF = ""
            strEstadoCivil = ""

            If glfCancela Then
                Exit Do
            End If

            DoEvents6()

            ' The lookup call with no recordset argument leaves its result in the shared
            ' glbSnapShot, which is closed before the next lookup reuses it.
            glbSQL = "SELECT * FROM Logradouro WHERE CdLogradouro = " & rcdSelecao("cdLogradouro").Value

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRecordsetSnapShot, glbPlataforma) Then
                Exit Function
            End If

            If Not glbSnapShot.EOF Then
                strLogradouro = glbSnapShot("NmLogradouro").Value
                intCodigoLogradouro = glbSnapShot("cdLogradouro").Value
                dblMunicipioEnd = glbSnapShot("cdMunicipio").Value
                intUF = glbSnapShot("cdUF").Value
            End If

            glbSnapShot.Close()


            ' There are two address paths. Without a registered street code, the free-text
            ' address, CEP and bairro code come from enderecopessoa. With one, CEP and bairro come
            ' from posicaoLogradouro, keyed by street, municipality and UF.
            If intCodigoLogradouro = 0 Then
                glbSQL = "SELECT * FROM enderecopessoa WHERE CdPessoa = " & rcdSelecao("cdPessoa").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRecordsetSnapShot, glbPlataforma) Then
                    Exit Function
                End If
                If Not glbSnapShot.EOF Then
                    dblCep = glbSnapShot("cdCep").Value
                    intCodigoBairro = glbSnapShot("cdBairro").Value
                    strLogradouro = glbSnapShot("DsEndereco").Value
                End If
                glbSnapShot.Close()

                ' If enderecopessoa had no row, intCodigoBairro is still 0 and the bairro name
                ' stays empty unless a bairro with code 0 exists.
                glbSQL = "SELECT * FROM Bairro WHERE CdBairro = " & intCodigoBairro
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRecordsetSnapShot, glbPlataforma) Then
                    Exit Function
                End If
                If Not glbSnapShot.EOF Then
                    strBairro = glbSnapShot("NmBairro").Value
                End If
                glbSnapShot.Close()
            Else

                glbSQL = "SELECT * FROM posicaoLogradouro WHERE CdLogradouro = " & intCodigoLogradouro & " AND CdMunicipio = " & dblMunicipioEnd & " AND CdUf = " & intUF
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRecordsetSnapShot, glbPlataforma) Then
                    Exit Function
                End If

                If Not glbSnapShot.EOF Then
                    dblCep = glbSnapShot("cdCep").Value
                    intCodigoBairro = glbSnapShot("cdBairro").Value
                End If

                glbSnapShot.Close()


                ' This bairro lookup is narrowed by municipality and UF, because the bairro code
                ' alone is used only on the free-text path.
                glbSQL = "SELECT * FROM Bairro WHERE CdMunicipio = " & dblMunicipioEnd & " and cdBairro = " & intCodigoBairro & " AND CdUf = " & intUF
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRecordsetSnapShot, glbPlataforma) Then
                    Exit Function
                End If

                If Not glbSnapShot.EOF Then
                    strBairro = glbSnapShot("NmBairro").Value
                End If

                glbSnapShot.Close()
            End If

            ' A CPF of 0 is written as "0". Otherwise the absolute value is masked, so 12345678909
            ' becomes "123.456.789-09".
            If rcdSelecao("nrCPF").Value = 0 Then
                strCPF = "0"
            Else
                strCPF = Format6(Abs6(rcdSelecao("nrCPF").Value), "000\.000\.000-00", 0, 0)
            End If

            strEstadoCivil = FunBuscaEstadoCivil(rcdSelecao("cdEstadoCivil").Value)

            ' DDD and number are joined before masking, so DDD 11 with 34567890 gives "(11)
            ' 3456-7890". A blank number writes an empty field.
            If Trim(rcdSelecao("NrFone").Value) <> "" Then
                strTelefone = Format6(rcdSelecao("NrDDD").Value & rcdSelecao("NrFone").Value, "(00) 0000-0000", 0, 0)
            Else
                strTelefone = ""
            End If

            ' Each row has 24 fields in a fixed order and ends with a semicolon. Positions matter,
            ' so absent data is written as an empty field rather than skipped.
            glfRegistro = rcdSelecao("cdPessoa").Value
            glfRegistro = glfRegistro & ";" & UCase(FunTiraAcentuacao(rcdSelecao("NmPessoa").Value))
            glfRegistro = glfRegistro & ";" & rcdSelecao("tpSexo").Value
            glfRegistro = glfRegistro & ";" & UCase(FunTiraAcentuacao(Trim(strLogradouro)))
            ' CEP is zero-padded to eight digits, and a person with no CEP found gets "00000000".
            glfRegistro = glfRegistro & ";" & Format6(dblCep, "00000000", 0, 0) 'CEP com 8 espacos
            glfRegistro = glfRegistro & ";" & strTelefone
            glfRegistro = glfRegistro & ";" & rcdSelecao("DtNascimento").Value
            glfRegistro = glfRegistro & ";" & rcdSelecao("cdMunicipio").Value
            glfRegistro = glfRegistro & ";" & strEstadoCivil
            glfRegistro = glfRegistro & ";" & strCPF
            glfRegistro = glfRegistro & ";" & rcdSelecao("NrIdentidade").Value
            ' The PIS number is passed through supEditaMascara with the ###.#####.##.# pattern.
            glfRegistro = glfRegistro & ";" & supEditaMascara(rcdSelecao("nrpis").Value, "###.#####.##.#")
            glfRegistro = glfRegistro & ";" & rcdSelecao("NrCarteiraProf").Value
            glfRegistro = glfRegistro & ";" & rcdSelecao("DtExpedicaoIdentidade").Value
            glfRegistro = glfRegistro & ";" & rcdSelecao("NmOrgaoIdentidade").Value
            glfRegistro = glfRegistro & ";" & rcdSelecao("nrseriecarteiraprof").Value
            glfRegistro = glfRegistro & ";" & rcdSelecao("SgEstadoCarteira").Value
            ' The empty field keeps every later column in its expected position.
            glfRegistro = glfRegistro & ";"  ' Titulo Eleitoral - Não existe no SCDPrev
            glfRegistro = glfRegistro & ";" & rcdSelecao("NrEndereco").Value
            glfRegistro = glfRegistro & ";" & rcdSelecao("DsComplLogradouro").Value
            glfRegistro = glfRegistro & ";" & UCase(FunTiraAcentuacao(Trim(strBairro))) 'BAIRRO
            glfRegistro = glfRegistro & ";" & UCase(FunTiraAcentuacao(Trim(rcdSelecao("NmPai").Value)))
            glfRegistro = glfRegistro & ";" & UCase(FunTiraAcentuacao(Trim(rcdSelecao("NmMae").Value)))
            glfRegistro = glfRegistro & ";" & rcdSelecao("cdCidadeNascimento").Value & ";"

            Call SubTiraEnter()

            FilePrintLine6(glfNroArquivo, glfRegistro)

            glfTotalReg = glfTotalReg + 1

            pnlAviso.Caption = "Aguarde... Gerando Pessoas " & Format6(glfTotalReg, "00000", 0, 0)

            dblCep = 0

            ' Cursor do arquivo
            rcdSelecao.MoveNext()
        Loop

        ' The work table is dropped only when this routine created one.
        If glfTabelaWork <> "Funcionario" Then
            Call subTabWorkFuncionarioDelecao(glfTabelaWork)
        End If

        glfTotalReg = 0

        FileClose6(glfNroArquivo)

        If Not glfCancela Then
            FunGeraPessoas = True
        End If

    End Function

End Class
