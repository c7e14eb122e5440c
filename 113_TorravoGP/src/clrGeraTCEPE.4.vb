' Two private functions of the controller write fixed-width text exports: one for workplace
' locations (lotações) and one for job positions (cargos). Each one builds a list of company
' codes, starting with the current company and adding every code in SOLLERIO_EmpresaAgrupada. It
' then switches to each company's database in turn. The first pass creates a timer-named work
' table with SELECT ... INTO, and later passes append to it with INSERT INTO. Afterwards the
' current company database is reopened, the work table is read back in order, each row is written
' as one line, and the table is dropped. The module-level fields locTabWorkAgr, snpProcesso,
' LocRegistro and locNroArquivo are shared by both functions, and locCancela can stop either loop.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Partial Public Class clrGeraTCEPE
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Returns True only when the file was written without cancellation, and False on a failed
    ''' query, a failed file open or cancellation.
    ''' </summary>
    Private Function funGeraLotacao() As Short

        pnlAviso.Caption = "Aguarde... Gerando Lotações"

        funGeraLotacao = False

        'Atualiza vetor das Empresas Agrupadas que contem o CdEmpresa em questão
        Dim locvetEmpresa() As Short
        ' Index 0 is left unused and index 1 holds the current company, so grouped companies fill
        ' index 2 upward; for current company 5 and grouped 7 and 9 the loop runs locPos 1 to 3
        ' over 5, 7, 9.
        ReDim locvetEmpresa(1)

        locvetEmpresa(1) = glbCdEmpresa

        Dim locPos As Short

        Dim locSQL As String

        'Verifica se é empresa agrupada.
        locSQL = "SELECT * FROM SOLLERIO_EmpresaAgrupada"

        ' A failed query ends the function with no file. An empty result still processes the
        ' current company alone.
        If supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, XORDodonto_Recordset, glbPlataforma) Then

            Do While Not glbSnapShot.EOF

                ReDim Preserve locvetEmpresa(UBound6(locvetEmpresa, 1) + 1)

                locvetEmpresa(UBound6(locvetEmpresa, 1)) = glbSnapShot.Item("cdEmpresaAgrupada").Value

                glbSnapShot.MoveNext()

            Loop

        Else
            Exit Function
        End If

        ' The same timer-derived name is used to create, append to, read and drop the work table,
        ' so it must not change during the call.
        locTabWorkAgr = "WorkLotacao" & Format6(Timer6(), "000000")

        For locPos = 1 To UBound6(locvetEmpresa, 1)

            If locCancela Then
                Exit For
            End If

            ' The current company's database is already open on the first pass, so the switch
            ' happens only for grouped companies.
            If locPos > 1 Then
                'Muda base de dados.
                AbreDatabaseEmpresa((locvetEmpresa(locPos)))
            End If

            '09.07.2020 - Incluído Consistencia 'cdOrganograma' para obter um valor válido.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                ' The value filled in here stays in dadosSelecaoFuncionario, so later grouped
                ' companies reuse the organogram found for the first one.
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            'Não existe no TCE a quebra de paginas

            locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

            'Definindo o tamanho da mascara da lotação
            LocTamanhoMascara = 0
            ' The header level is the larger of the totalling and page-break levels, and the mask
            ' length stays 0 when both are 0.
            If locNivelCabecalho > 0 Then
                LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
            End If

            pnlAviso.Caption = "Aguarde... Selecionando Funcionários (Empresa " & locvetEmpresa(locPos) & ")"

            'Separando as tabelas principais
            locTabelaWork = "Funcionario"

            ' A separate employee work table is needed when the end date falls in a month other
            ' than the reference month, or when the cedência or função options are set. Its name
            ' replaces Funcionario in the SQL below.
            If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy")) Or (dadosSelecaoFuncionario.inCedencia) Or (dadosSelecaoFuncionario.inFuncao) Then

                locTabelaWork = "Work" & Format6(Timer6(), "000000")

                Call subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)

            End If


            locSQL = ""

            ' Only later passes get an INSERT INTO prefix. The first pass instead puts INTO
            ' between the select list and FROM, which creates the table with these columns.
            If locPos <> 1 Then
                locSQL = locSQL & "INSERT INTO " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr & "([cdLocal],[dsLocal],[cdUnidadeOrcamentariaGP],[CDEMPRESA])"
            End If

            'Inserido o cd empresa no insert.
            locSQL = locSQL & " Select distinct Local.cdLocal, dsLocal, SOLLERIO_UnidadeOrcamentaria_GP.cdUnidadeOrcamentariaGP, " & locvetEmpresa(locPos) & " as cdEmpresa "

            If locPos = 1 Then
                'Grava a tabela temporária
                locSQL = locSQL & " INTO " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr
            End If

            'Comum
            locSQL = locSQL & " FROM Local, Pessoa, Funcionario inner join SOLLERIO_UnidadeOrcamentaria_GP "
            ' The inner join keeps only employees whose cdLocal also exists as a budget unit code,
            ' and that code is copied into the output row.
            locSQL = locSQL & " on SOLLERIO_UnidadeOrcamentaria_GP.cdUnidadeOrcamentariaGP = Funcionario.cdLocal "

            locSQL = locSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"

            locSQL = locSQL & " AND (Funcionario.CdLocal = Local.cdLocal) "

            locSQL = locSQL & " AND Pessoa.nrCPF <> 0"

            locSQL = locSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

            'Substituição da tabela work.
            If locTabelaWork <> "Funcionario" Then
                locSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, locSQL)

            End If



            ' On failure the current company database is reopened first, so the caller is not left
            ' connected to a grouped company.
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, XORDodonto_Recordset_Somente_Leitura, glbPlataforma, snpProcesso) Then
                AbreDatabaseEmpresa(glbCdEmpresa)
                Exit Function
            End If


        Next

        AbreDatabaseEmpresa(glbCdEmpresa)

        If locCancela = 0 Then

            'acrescentei para mudança de layout. 
            locTxtNomeArq = ""
            ' The name is the UG code in 6 digits, then the competence as MMYYYY, then the suffix.
            ' For UG 123 and March 2020 it gives 000123032020Lotacao.txt.
            locTxtNomeArq = Format6(glfcdUG, "000000") & Format6(mskdtCompetencia.FormattedText, "MMYYYY") & "Lotacao.txt"

            locNroArquivo = AbreArquivo(locTxtNomeArq)

            ' AbreArquivo signals a failed open with -1.
            If (locNroArquivo = -1) Then
                Exit Function
            End If

            LocTotalReg = 0

            locSQL = "SELECT * FROM " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr

            locSQL = locSQL & " ORDER BY cdEmpresa, cdLocal "

            ' The work table is reached through the company connection by its fully qualified
            ' database name.
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, XORDodonto_Recordset, glbPlataforma, snpProcesso) Then
                Exit Function
            End If

            Do While Not snpProcesso.EOF

                If locCancela Then
                    Exit Do
                End If

                DoEvents6()

                LocTotalReg += 1

                pnlAviso.Caption = "Aguarde... Gerando Lotações " & LocTotalReg & " de " & snpProcesso.RecordCount

                'Refresh formulário

                If supAmbienteDesktop() Then
                    Form.Refresh()
                End If

                ' Each line has 6 zeros, cdEmpresa in 11 digits, cdLocal in 4 digits, the
                ' description padded to 50, the UG in 6 digits and 6 more zeros, for 83 characters
                ' in all. For company 2 and location 15 it starts 000000000000000020015.
                LocRegistro = "000000"

                LocRegistro = LocRegistro & Format6(TrataNulo(snpProcesso.Item("cdEmpresa").Value, "V"), "00000000000")

                LocRegistro = LocRegistro & Format6(TrataNulo(snpProcesso.Item("cdlocal").Value, "V"), "0000")

                ' Cutting the text to 50 characters keeps the Space argument below at zero or
                ' more, and a null description becomes 50 spaces.
                LocNome = If(IsNull(snpProcesso.Item("dsLocal").Value), "", Mid(snpProcesso.Item("dsLocal").Value, 1, 50))

                LocRegistro = LocRegistro & LocNome

                LocRegistro = LocRegistro & Space(50 - Len6(LocNome))

                LocRegistro = LocRegistro & Format6(glfcdUG, "000000")

                LocRegistro = LocRegistro & "000000"

                Call TiraEnter()

                FilePrintLine6(1, LocRegistro)

                snpProcesso.MoveNext()

            Loop

            snpProcesso.Close()

        End If

        ' The file is closed on every path that reaches here, including cancellation, which leaves
        ' the lines written so far.
        FileClose6(locNroArquivo)

        If Not locCancela Then
            funGeraLotacao = True
        End If

        ' funGeraLotacao is already set before the drop, so a failed drop exits with the result
        ' unchanged.
        locSQL = "Drop Table " & locTabWorkAgr

        If Not supCreateRecordset(locSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, XORDodonto_Recordset_Somente_Leitura, glbPlataforma) Then
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Follows the same grouped-company and work-table sequence as funGeraLotacao, but over CARGO
    ''' rows and without employee selection, so every cargo of each company is exported.
    ''' </summary>
    Private Function funGeraCargos() As Short

        pnlAviso.Caption = "Aguarde... Gerando Cargos"

        funGeraCargos = False

        Dim locvetEmpresa() As Short
        ' Index 1 holds the current company and grouped companies are appended from index 2, as in
        ' funGeraLotacao.
        ReDim locvetEmpresa(1)

        locvetEmpresa(1) = glbCdEmpresa

        Dim locPos As Short

        Dim locSQL As String

        'Verifica se é empresa agrupada.
        locSQL = "SELECT * FROM SOLLERIO_EmpresaAgrupada"

        If supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, XORDodonto_Recordset, glbPlataforma) Then

            Do While Not glbSnapShot.EOF

                ReDim Preserve locvetEmpresa(UBound6(locvetEmpresa, 1) + 1)

                locvetEmpresa(UBound6(locvetEmpresa, 1)) = glbSnapShot.Item("cdEmpresaAgrupada").Value

                glbSnapShot.MoveNext()

            Loop

        Else
            Exit Function
        End If

        ' The timer-derived name must stay the same across creation, insert, read and drop.
        locTabWorkAgr = "WorkCargos" & Format6(Timer6(), "000000")

        For locPos = 1 To UBound6(locvetEmpresa, 1)

            If locCancela Then
                Exit For
            End If

            'Atualiza vetor das Empresas Agrupadas que contem o CdEmpresa em questão.

            If locPos > 1 Then
                'Muda base de dados.
                AbreDatabaseEmpresa(locvetEmpresa(locPos))
            End If

            locSQL = ""

            ' Later passes append with INSERT INTO, while the first pass creates the table through
            ' the INTO clause added after the select list.
            If locPos <> 1 Then

                '05.08.2020 - Adicionada a coluna - VencimentoBase
                locSQL = locSQL & "INSERT INTO " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr & "([CDEMPRESA],[cdCargo],[dsCargo],[nrCargaHoraria],[cdTipoEscolaridade],[VencimentoBase])"
            End If

            '05.08.2020 - Adicionada a coluna - VencimentoBase
            locSQL = locSQL & " Select " & locvetEmpresa(locPos) & " as cdEmpresa, "
            'Buscar cargaHoraria
            locSQL = locSQL & " C.cdCargo, C.dsCargo, C.nrCargaHoraria , Coalesce(TEC.cdTipoEscolaridade, 0)  As cdTipoEscolaridade, "

            '05.08.2020 - Adicionado subSelect(Select Top 1 sf.vlFaixaSalarial) para buscar a menor faixa salarial do cargo.
            locSQL = locSQL & " COALESCE((select Top 1 sf.vlFaixaSalarial from CARGOSALARIOFAIXA  CF"
            locSQL = locSQL & " left join SALARIOFAIXA  SF on SF.cdEstruturaSalarial = CF.cdEstruturaSalarial"
            locSQL = locSQL & " And SF.cdGrupoFaixaSalarial = CF.cdGrupoFaixaSalarial"
            locSQL = locSQL & " and SF.nrSequenciaFaixa = CF.nrSequenciaFaixa"
            locSQL = locSQL & " Where CF.cdCargo = C.cdCargo "
            locSQL = locSQL & " and SF.vlFaixaSalarial is not null "
            locSQL = locSQL & " ORDER BY vlFaixaSalarial ), 0) As VencimentoBase"

            If locPos = 1 Then
                'Grava a tabela temporária
                locSQL = locSQL & " INTO " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr
            End If

            locSQL = locSQL & " FROM CARGO C"
            ' The left join keeps cargos that have no education type, and COALESCE turns the
            ' missing type into 0.
            locSQL = locSQL & " LEFT JOIN SOLLERIO_TipoEscolaridadeCargo TEC On (c.cdCargo = TEC.cdCargo)"
            locSQL = locSQL & " ORDER By C.cdCargo"


            ' On failure the current company database is reopened before returning False.
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, XORDodonto_Recordset_Somente_Leitura, glbPlataforma, snpProcesso) Then
                AbreDatabaseEmpresa(glbCdEmpresa)
                Exit Function
            End If

        Next

        AbreDatabaseEmpresa(glbCdEmpresa)

        If locCancela = 0 Then

            locTxtNomeArq = ""
            locTxtNomeArq = Format6(glfcdUG, "000000") & Format6(mskdtCompetencia.FormattedText, "MMYYYY") & "Cargos.txt"
            locNroArquivo = AbreArquivo(locTxtNomeArq)

            If (locNroArquivo = -1) Then
                Exit Function
            End If

            LocTotalReg = 0

            locSQL = "Select * "

            locSQL = locSQL & " From " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr

            'Ordenação
            locSQL = locSQL & " ORDER By cdCargo, cdEmpresa"


            ' Unlike the location export, this read goes through the work database connection.
            If Not supCreateRecordset(locSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, XORDodonto_Recordset, glbPlataforma, snpProcesso) Then
                Exit Function
            End If

            Do While Not snpProcesso.EOF

                If locCancela Then
                    Exit Do
                End If

                DoEvents6()

                LocTotalReg += 1

                pnlAviso.Caption = "Aguarde... Gerando Cargo " & LocTotalReg & " de " & snpProcesso.RecordCount

                LocRegistro = "000000"

                '09.07.2020 - Alteração dos Códigos dos Cargos. 
                LocRegistro = LocRegistro & Format6(Format6(snpProcesso.Item("cdEmpresa").Value, "0000") & Format6(snpProcesso.Item("cdCargo").Value, "0000"), "@@@@@@@@")

                ' The description is trimmed and right-padded with spaces to a 200-character
                ' field.
                LocRegistro = LocRegistro & Trim(snpProcesso.Item("dsCargo").Value) & Space(200 - Len6(Trim(snpProcesso.Item("dsCargo").Value)))

                ' The education type takes one character and the weekly hours three digits. With 6
                ' leading and 6 trailing zeros each line is 224 characters.
                LocRegistro = LocRegistro & Format6(snpProcesso.Item("cdTipoEscolaridade").Value, "@")

                LocRegistro = LocRegistro & Format6(Format6(snpProcesso.Item("nrCargaHoraria").Value, "000"), "@@@")

                LocRegistro = LocRegistro & "000000"

                Call TiraEnter()

                FilePrintLine6(1, LocRegistro)
                snpProcesso.MoveNext()

            Loop

            snpProcesso.Close()

        End If


        ' The file is closed even after cancellation, keeping the partial output.
        FileClose6(locNroArquivo)

        If Not locCancela Then
            funGeraCargos = True
        End If

        'Exclui tabela temporária.
        locSQL = "Drop Table " & locTabWorkAgr
        ' The drop result is ignored here, so a failed drop never changes the return value.
        supCreateRecordset(locSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, XORDodonto_Recordset_Somente_Leitura, glbPlataforma)

    End Function
End Class
