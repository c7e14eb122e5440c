' Helpers that turn stored field definitions and payroll data into printable values, plus a
' routine that saves print settings. Month numbers become Portuguese month names. Field values are
' resolved through foreign keys: the CampoBaseDados metadata row names a table and column, a
' SELECT is built on it and run on the company or main database, and its result is returned. Verba
' amounts are read from snpVerbasEspec, and form settings are written to
' InstalacaoCreditoBancario. Every routine shares glbSQL, and the resolvers also share
' glbItemSelect. They read the current snpSelecao row, regPosicaoCampo or
' TabPosicaoCampoFrente(x), and dadosSelecaoFuncionario, so those must be in place before a call.
Imports Torravo.GP.ClrDAO
Imports Torravo.GP.clrModelo
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class clrImprimeContracheque
    Inherits SUControlador
    '
    '
    'Variáveis para exibição dos codigos no formulário

    Private Function funTrataMes(parMes) As String
        '
        If parMes = 1 Then
            ' parMes is untyped and compared numerically through the ElseIf chain. Only 1 to 12
            ' set a name; any other value, such as 0 or 13, leaves the String result at Nothing.
            funTrataMes = "Janeiro"
        ElseIf parMes = 2 Then
            funTrataMes = "Fevereiro"
        ElseIf parMes = 3 Then
            funTrataMes = "Março"
        ElseIf parMes = 4 Then
            funTrataMes = "Abril"
        ElseIf parMes = 5 Then
            funTrataMes = "Maio"
        ElseIf parMes = 6 Then
            funTrataMes = "Junho"
        ElseIf parMes = 7 Then
            funTrataMes = "Julho"
        ElseIf parMes = 8 Then
            funTrataMes = "Agosto"
        ElseIf parMes = 9 Then
            funTrataMes = "Setembro"
        ElseIf parMes = 10 Then
            funTrataMes = "Outubro"
        ElseIf parMes = 11 Then
            funTrataMes = "Novembro"
        ElseIf parMes = 12 Then
            funTrataMes = "Dezembro"
        End If
        '
    End Function
    ''' <summary>
    ''' Rotina utilizada para informar    o valor correspondente do   campo   no   caso de   FrenteVerso, quando possuir
    '''   chave estrangeira na tabela correspondente
    ''' </summary>
    ''' <param name="parCampo">código do campo</param>
    Private Function FrenteVersoVerificaChaveEstrangeira(parCampo) As String
        '
        Dim snpArquivoPesquisa As DAORecordset 'Tabela utilizado para selecionar os dados de Pesquisa
        ' Resolves parCampo through the foreign key described by regPosicaoCampo. Every failure,
        ' missing row or null value yields a single space, never an empty string.
        Dim snpTmpTabela As DAORecordset 'Tabela utilizado para selecionar os dados de Pesquisa
        '
        Dim campoPesquisa As String 'Campo utilizado na consulta
        Dim Argumentos As String 'Argumentos da consulta
        Dim CmpValor As String 'Nome do campo utilizado como argumento
        Dim ValorCmp As String 'Conteúdo do campo utilizado como argumento
        Dim SqlArgumento As String 'SQL contendo o argumento da query
        '
        campoPesquisa = "" : Argumentos = "" : CmpValor = "" : ValorCmp = ""
        SqlArgumento = ""
        '
        'Prepara instrução SQL para selecionar dados da chave estrangeira
        glbSQL = "SELECT CampoBaseDados.* "
        glbSQL = glbSQL & "FROM CampoBaseDados "
        ' The metadata row is chosen by the field's foreign-key number. The extra "<> 0" clause
        ' means a key of 0 never matches, so such a field returns " ".
        glbSQL = glbSQL & "WHERE CampoBaseDados.cdCampo = " & regPosicaoCampo.nrChaveEstrangeira
        glbSQL = glbSQL & " AND  CampoBaseDados.cdCampo <> 0"
        '
        'Cria snapshot para leitura
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tbl_OpenDynamic, glbPlataforma, snpArquivoPesquisa) Then Return " "
        '
        'Verifica se o grupo possui cadastro
        If snpArquivoPesquisa.EOF() Then
            ' No metadata for this key: the recordset is closed before returning the space.
            snpArquivoPesquisa.Close() : Return " "
        End If
        '
        'Guarda os dados da chave estrangeira
        glbItemSelect = ""
        ' The referenced column and table come from the metadata row. The same nmCampo is used
        ' again to read the result column.
        glbSQL = "SELECT " & Trim(snpArquivoPesquisa("nmCampo").Value)
        glbSQL = glbSQL & " FROM " & Trim(snpArquivoPesquisa("nmTabela").Value)

        '
        If IsNull(snpArquivoPesquisa("dsCamposSql").Value) Or Trim(snpArquivoPesquisa("dsCamposSql").Value) = "" Then

            ' Without dsCamposSql, the filter compares the field's own identification column with
            ' parCampo.
            glbSQL = glbSQL & " WHERE " & Trim(regPosicaoCampo.dsIdentificacaoCampo)
            glbSQL = glbSQL & " = "
            '
            'Concatena a SQL de acordo com o tipo do campo
            If regPosicaoCampo.tpCampo = "A" Then
                ' Alphanumeric fields (tpCampo "A") are quoted after supDuplicaAspas, e.g.
                ' parCampo 05 gives = "05". Other types are appended raw, e.g. = 5.
                glbSQL = glbSQL & """" & supDuplicaAspas(parCampo) & """"
            Else
                glbSQL = glbSQL & parCampo
            End If
            '
            Select Case LCase(snpArquivoPesquisa("nmTabela").Value)
                ' LCase makes the table-name match case-insensitive. Lotacao rows are also
                ' restricted to the selected employee's cdOrganograma.
                Case "lotacao"
                    glbSQL = glbSQL & " AND cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            End Select

        Else
            '
            campoPesquisa = Trim(snpArquivoPesquisa("dsCamposSql").Value)
            '
            If Trim(regPosicaoCampo.dsArgumento) = "" Then
                ' The value-column list comes from dsArgumento, or from dsIdentificacaoCampo when
                ' that is blank, with everything up to the first dot cut off.
                ' "Funcionario.cdEmpresa,Funcionario.cdFuncao" becomes
                ' "cdEmpresa,Funcionario.cdFuncao". With no dot, InStr gives 0 and Mid keeps the
                ' whole text.
                SqlArgumento = Trim(Mid(regPosicaoCampo.dsIdentificacaoCampo, InStr(regPosicaoCampo.dsIdentificacaoCampo, ".") + 1))
            Else
                SqlArgumento = Trim(Mid(regPosicaoCampo.dsArgumento, InStr(regPosicaoCampo.dsArgumento, ".") + 1))
            End If
            '
            CmpValor = "" : Argumentos = " WHERE "
            '
            Do While Trim(campoPesquisa) <> ""
                ' CmpValor is empty only on the first pass, so " and " is placed between
                ' conditions, never before the first.
                If CmpValor <> "" Then
                    Argumentos = Argumentos & " and "
                End If
                '
                glbItemSelect = campoPesquisa
                ' supRetiraRetorno is fed through glbItemSelect: the list is stored there, one
                ' item is returned, and the rest is read back from glbItemSelect for the next
                ' pass.
                CmpValor = supRetiraRetorno() : campoPesquisa = glbItemSelect
                '
                'Supoe que o  argumento  esteja separado por  virgula
                glbItemSelect = Trim(SqlArgumento)
                ' The argument list is consumed in step with dsCamposSql, so the n-th filter
                ' column is paired with the n-th value column.
                ValorCmp = supRetiraRetorno() : SqlArgumento = glbItemSelect

                ' Drops any remaining table prefix, so "Funcionario.cdFuncao" indexes snpSelecao
                ' as "cdFuncao".
                If InStr(ValorCmp, ".") > 0 Then
                    ValorCmp = Mid$(ValorCmp, InStr(ValorCmp, ".") + 1)
                End If
                '
                If IsNull(snpSelecao(ValorCmp).Value) = False Then
                    ' A null in the current snpSelecao row adds no condition for that column.
                    Argumentos = Argumentos & CmpValor & " = "
                    ' Values are quoted for alphanumeric fields and always for cdFuncaoCargo.
                    ' UCase makes that name test case-insensitive.
                    If regPosicaoCampo.tpCampo = "A" Or UCase(ValorCmp) = "CDFUNCAOCARGO" Then
                        Argumentos = Argumentos & """" & supDuplicaAspas(snpSelecao(ValorCmp).Value) & """"
                    Else
                        Argumentos = Argumentos & snpSelecao(ValorCmp).Value
                    End If
                End If
                '
            Loop
        End If
        '
        'Caso haja pesquisa em tabelas, guarda os dados da chave estrangeira
        If Argumentos <> " WHERE " Then
            '
            glbSQL = glbSQL & Argumentos
            '
            'Cria Snapshot de pesquisa
            If snpArquivoPesquisa("NmBanco").Value = "GP" Then
                ' NmBanco "GP" sends the query to the company database, anything else to the main
                ' one. If opening fails, the metadata recordset is closed and a space returned.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tbl_OpenDynamic, glbPlataforma, snpTmpTabela) Then
                    FrenteVersoVerificaChaveEstrangeira = " "
                    snpArquivoPesquisa.Close()
                    Exit Function
                End If
            Else
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tbl_OpenDynamic, glbPlataforma, snpTmpTabela) Then
                    FrenteVersoVerificaChaveEstrangeira = " "
                    snpArquivoPesquisa.Close()
                    Exit Function
                End If
            End If
            '
            If snpTmpTabela.EOF() = False Then
                ' Only the first returned row is read. A null in the referenced column becomes "
                ' ".
                FrenteVersoVerificaChaveEstrangeira = If(IsNull(snpTmpTabela(Trim(snpArquivoPesquisa("nmCampo").Value)).Value) = True, " ", snpTmpTabela(Trim(snpArquivoPesquisa("nmCampo").Value)).Value)
            Else
                FrenteVersoVerificaChaveEstrangeira = " "
            End If
            '
            snpTmpTabela.Close()
            '
        Else
            ' Reached only in the dsCamposSql branch when no value was appended: Argumentos is
            ' still " WHERE ", so no lookup query runs.
            FrenteVersoVerificaChaveEstrangeira = " "
        End If
        '
        snpArquivoPesquisa.Close()
        '
    End Function
    ''' <summary>
    ''' Verifica a existencia de chave estrangeira para o campo
    ''' </summary>
    ''' <param name="parCampo">valor do campo a ser tratado</param>
    ''' <returns>valor do campo a ser tratado</returns>
    Private Function funVerificaChaveEstrangeira(parCampo) As String
        '
        Dim snpArquivoPesquisa As DAORecordset 'Tabela utilizado para selecionar os dados de Pesquisa
        ' Same lookup as FrenteVersoVerificaChaveEstrangeira, except the field definition is read
        ' from TabPosicaoCampoFrente(x) rather than regPosicaoCampo. Whatever x holds at call time
        ' selects the entry used throughout.
        Dim snpTmpTabela As DAORecordset 'Tabela utilizado para selecionar os dados de Pesquisa
        '
        Dim campoPesquisa As String 'Campo utilizado na consulta
        Dim Argumentos As String 'Argumentos da consulta
        Dim CmpValor As String 'Nome do campo utilizado como argumento
        Dim ValorCmp As String 'Conteúdo do campo utilizado como argumento
        Dim SqlArgumento As String 'SQL contendo o argumento da query
        '
        campoPesquisa = "" : Argumentos = "" : CmpValor = "" : ValorCmp = ""
        SqlArgumento = ""
        '
        'Prepara instrução SQL para selecionar dados da chave estrangeira
        glbSQL = "SELECT CampoBaseDados.* "
        glbSQL = glbSQL & "FROM CampoBaseDados "
        ' A foreign-key number of 0 is excluded, giving " ".
        glbSQL = glbSQL & "WHERE CampoBaseDados.cdCampo = " & TabPosicaoCampoFrente(x).nrChaveEstrangeira
        glbSQL = glbSQL & " AND  CampoBaseDados.cdCampo <> 0"
        '
        'Cria snapshot para leitura
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tbl_OpenDynamic, glbPlataforma, snpArquivoPesquisa) Then Return " "
        '
        'Verifica se o grupo possui cadastro
        If snpArquivoPesquisa.EOF() Then
            ' Missing metadata row: close and return a space.
            snpArquivoPesquisa.Close() : Return " "
        End If
        '
        'Guarda os dados da chave estrangeira
        glbItemSelect = ""
        glbSQL = "SELECT " & Trim(snpArquivoPesquisa("nmCampo").Value)
        glbSQL = glbSQL & " FROM " & Trim(snpArquivoPesquisa("nmTabela").Value)

        '
        If IsNull(snpArquivoPesquisa("dsCamposSql").Value) Or Trim(snpArquivoPesquisa("dsCamposSql").Value) = "" Then

            ' Direct filter on the field's own column when dsCamposSql is empty.
            glbSQL = glbSQL & " WHERE " & Trim(TabPosicaoCampoFrente(x).dsIdentificacaoCampo)
            glbSQL = glbSQL & " = "
            '
            'Concatena a SQL de acordo com o tipo do campo
            If TabPosicaoCampoFrente(x).tpCampo = "A" Then
                ' tpCampo "A" quotes parCampo; other types append it unquoted.
                glbSQL = glbSQL & """" & supDuplicaAspas(parCampo) & """"
            Else
                glbSQL = glbSQL & parCampo
            End If
            '
            Select Case LCase(snpArquivoPesquisa("nmTabela").Value)
                Case "lotacao"
                    glbSQL = glbSQL & " and cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            End Select

        Else
            '
            campoPesquisa = Trim(snpArquivoPesquisa("dsCamposSql").Value)
            '
            If Trim(TabPosicaoCampoFrente(x).dsArgumento) = "" Then
                ' dsArgumento takes priority over dsIdentificacaoCampo; the prefix up to the first
                ' dot is removed.
                SqlArgumento = Trim(Mid(TabPosicaoCampoFrente(x).dsIdentificacaoCampo, InStr(TabPosicaoCampoFrente(x).dsIdentificacaoCampo, ".") + 1))
            Else
                SqlArgumento = Trim(Mid(TabPosicaoCampoFrente(x).dsArgumento, InStr(TabPosicaoCampoFrente(x).dsArgumento, ".") + 1))
            End If
            '
            CmpValor = "" : Argumentos = " WHERE "
            '
            Do While Trim(campoPesquisa) <> ""
                If CmpValor <> "" Then
                    Argumentos = Argumentos & " and "
                End If
                '
                glbItemSelect = campoPesquisa
                ' The next filter column is taken from the list, and the remainder is kept in
                ' campoPesquisa.
                CmpValor = supRetiraRetorno() : campoPesquisa = glbItemSelect
                '
                'Supoe que o  argumento  esteja separado por  virgula
                glbItemSelect = Trim(SqlArgumento)
                ValorCmp = supRetiraRetorno() : SqlArgumento = glbItemSelect

                If InStr(ValorCmp, ".") > 0 Then
                    ValorCmp = Mid$(ValorCmp, InStr(ValorCmp, ".") + 1)
                End If
                '
                If IsNull(snpSelecao(ValorCmp).Value) = False Then
                    Argumentos = Argumentos & CmpValor & " = "
                    ' Quoting follows the field type, except that cdFuncaoCargo is always quoted.
                    If TabPosicaoCampoFrente(x).tpCampo = "A" Or UCase(ValorCmp) = "CDFUNCAOCARGO" Then
                        Argumentos = Argumentos & """" & supDuplicaAspas(snpSelecao(ValorCmp).Value) & """"
                    Else
                        Argumentos = Argumentos & snpSelecao(ValorCmp).Value
                    End If
                End If
                '
            Loop
        End If
        '
        'Caso haja pesquisa em tabelas, guarda os dados da chave estrangeira
        If Argumentos <> " WHERE " Then
            '
            glbSQL = glbSQL & Argumentos
            '
            'Cria Snapshot de pesquisa
            If snpArquivoPesquisa("NmBanco").Value = "GP" Then
                ' "GP" selects the company database. A failed open closes the metadata recordset
                ' and yields " ".
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tbl_OpenDynamic, glbPlataforma, snpTmpTabela) Then
                    funVerificaChaveEstrangeira = " "
                    snpArquivoPesquisa.Close()
                    Exit Function
                End If
            Else
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tbl_OpenDynamic, glbPlataforma, snpTmpTabela) Then
                    funVerificaChaveEstrangeira = " "
                    snpArquivoPesquisa.Close()
                    Exit Function
                End If
            End If
            '
            If snpTmpTabela.EOF() = False Then
                ' The first row's column value, or a space when it is null.
                funVerificaChaveEstrangeira = If(IsNull(snpTmpTabela(Trim(snpArquivoPesquisa("nmCampo").Value)).Value) = True, " ", snpTmpTabela(Trim(snpArquivoPesquisa("nmCampo").Value)).Value)
            Else
                funVerificaChaveEstrangeira = " "
            End If
            '
            snpTmpTabela.Close()
            '
        Else
            ' No arguments were collected, so the lookup is skipped.
            funVerificaChaveEstrangeira = " "
        End If
        '
        snpArquivoPesquisa.Close()
        '
    End Function

    ''' <summary>
    ''' Verifica se a verba possui valor cadastrado em ContraChequeBaseCalc para o funcionário
    ''' </summary>
    Private Function funVerificaVerbaEspecifica() As Decimal
        '
        If snpVerbasEspec.RecordCount > 0 Then
            ' Rewinds so every call scans from the first row, since the previous scan left the
            ' recordset at EOF. Only done when rows exist.
            snpVerbasEspec.MoveFirst()
        End If

        ' Stays 0 when no row has this verba or the boletim field number is not one of those
        ' handled below.
        funVerificaVerbaEspecifica = 0


        ' The loop does not stop at a match, so when several rows share the verba the last one
        ' wins. Numbers 124, 194 and 211 read vlMensal, 126 qtMensal, 122 vlBaseCalculo and 121
        ' vlComplemento.
        Do While snpVerbasEspec.EOF = False
            '
            If snpVerbasEspec("cdVerba").Value = TabPosicaoCampoFrente(x).cdVerbaEspecifica Then
                '
                If TabPosicaoCampoFrente(x).nrCampoBoletim = 124 Or TabPosicaoCampoFrente(x).nrCampoBoletim = 194 Or TabPosicaoCampoFrente(x).nrCampoBoletim = 211 Then
                    '
                    funVerificaVerbaEspecifica = snpVerbasEspec("vlMensal").Value
                    '
                ElseIf TabPosicaoCampoFrente(x).nrCampoBoletim = 126 Then
                    '
                    funVerificaVerbaEspecifica = snpVerbasEspec("qtMensal").Value
                    '
                ElseIf TabPosicaoCampoFrente(x).nrCampoBoletim = 122 Then
                    '
                    funVerificaVerbaEspecifica = snpVerbasEspec("vlBaseCalculo").Value
                    '
                ElseIf TabPosicaoCampoFrente(x).nrCampoBoletim = 121 Then
                    '
                    funVerificaVerbaEspecifica = snpVerbasEspec("vlComplemento").Value
                    '
                End If
                '

            End If
            '
            snpVerbasEspec.MoveNext()
        Loop
        '
    End Function

    ''' <summary>
    ''' Saves the form's report code and formadoras options into the single
    ''' InstalacaoCreditoBancario row keyed by NmBanco 'ContraCheque', updating it if present and
    ''' inserting it otherwise.
    ''' </summary>
    Private Sub GravaInstalacaoCredito()
        glbSQL = "SELECT * FROM InstalacaoCreditoBancario WHERE NmBanco = "
        glbSQL = glbSQL & "'ContraCheque'"
        '
        Dim snpInstalacao As DAORecordset
        ' If the existence check cannot run, nothing is saved and no message is given.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tbl_OpenDynamic, glbPlataforma, snpInstalacao) Then
            Exit Sub
        End If

        If snpInstalacao.EOF = False Then
            glbSQL = "UPDATE InstalacaoCreditoBancario SET "
            ' Val reads leading digits only, e.g. "12a" stores 12 and blank text stores 0.
            glbSQL = glbSQL & "DgAgenciaConta = " & Val(mskCdRelatorio.Text) & ", "
            ' A checked box (value 1) is stored as -1, any other state as 0.
            glbSQL = glbSQL & "inFormadoras = " & If(chkImprimeFormadoras.Value = 1, -1, 0) & ", "
            glbSQL = glbSQL & "nmFormadoras = """ & (supDuplicaAspas(Trim(txtDescricaoFormadoras.Text))) & """"
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & "NmBanco = "
            glbSQL = glbSQL & "'ContraCheque'"
            '
        Else
            ' A new row fills the columns this form does not use with ' ' or 0, so only the report
            ' code and formadoras fields carry form data.
            glbSQL = "INSERT INTO InstalacaoCreditoBancario ("
            glbSQL = glbSQL & "NmBanco, "
            glbSQL = glbSQL & "NrConvenioEmpresa, "
            glbSQL = glbSQL & "NrConvenioLote, "
            glbSQL = glbSQL & "NrAgenciaDebito, "
            glbSQL = glbSQL & "DgAgenciaDebito, "
            glbSQL = glbSQL & "NrContaDebito, "
            glbSQL = glbSQL & "DgContaDebito, "
            glbSQL = glbSQL & "NrContaSegmentoB, "
            glbSQL = glbSQL & "DgAgenciaConta, "
            glbSQL = glbSQL & "CdCompensacao, "
            glbSQL = glbSQL & "NrSequenciaArquivo, "
            glbSQL = glbSQL & "inFormadoras, "
            glbSQL = glbSQL & "nmFormadoras) VALUES ("
            glbSQL = glbSQL & "'ContraCheque', "
            glbSQL = glbSQL & "' ', "
            glbSQL = glbSQL & "' ', "
            glbSQL = glbSQL & "0, "
            glbSQL = glbSQL & "' ', "
            glbSQL = glbSQL & "0, "
            glbSQL = glbSQL & "' ', "
            glbSQL = glbSQL & "0, "
            ' The report code occupies the DgAgenciaConta position in the VALUES list, matching
            ' the column the UPDATE writes.
            glbSQL = glbSQL & "'" & Val(mskCdRelatorio.Text) & "', "
            glbSQL = glbSQL & "0, "
            glbSQL = glbSQL & "0, "
            glbSQL = glbSQL & If(chkImprimeFormadoras.Value = 1, -1, 0) & ", "
            ' The description is trimmed and passed through supDuplicaAspas before being quoted.
            glbSQL = glbSQL & """" & (supDuplicaAspas(Trim(txtDescricaoFormadoras.Text))) & """)"
            '
        End If
        '
        snpInstalacao.Close()
        '
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tbl_ExecuteSQL, glbPlataforma) Then
            Exit Sub
        End If

    End Sub
End Class
