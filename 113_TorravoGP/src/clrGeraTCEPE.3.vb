' Produces the pensioner file for the TCE-PE export by gathering staff rows from the main company
' and every grouped company into one timestamped work table. For each row that points to a titular
' registration, it writes the origin servant's registration, name and CPF into a 106-character
' column. After all companies are done, it reads the merged table in CPF order and writes one
' fixed-width line per row, using organ data taken from the first row of OrgaoTCEPE. The company
' database must be switched back to glbCdEmpresa afterwards, and the work table is dropped at the
' end.
Imports Torravo.GP.PrestacaoContas.Utils
Imports System.Windows.Forms
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods

Partial Public Class clrGeraTCEPE
    Inherits SULibrary.SUControlador

    Private Function funGeraPensionista() As Short
        Dim LocSnpTabelaDeOrgao As VBLibrary.DAORecordset

        ' The result stays 0 on every early exit and is set to True only at the end, when nothing
        ' was cancelled.
        pnlAviso.Caption = "Aguarde... Gerando Pensionistas"
        funGeraPensionista = 0

        Dim arrEmpresa() As Short
        Dim locEmpresa As Short
        Dim sSQL As String
        ' Index 0 is never used. Slot 1 holds the main company and the grouped companies are
        ' appended after it, so loops run from 1 to UBound6.
        ReDim arrEmpresa(1)

        arrEmpresa(1) = glbCdEmpresa
        'Seleciona as Empresas Agrupada
        sSQL = "SELECT * FROM SOLLERIO_EmpresaAgrupada"

        If Not supCreateRecordset(sSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            Exit Function
        End If

        ' No recordset argument was passed, so the query result is read from glbSnapShot.
        While Not glbSnapShot.EOF
            ReDim Preserve arrEmpresa(UBound6(arrEmpresa, 1) + 1)
            arrEmpresa(UBound6(arrEmpresa, 1)) = glbSnapShot("cdEmpresaAgrupada").Value
            glbSnapShot.MoveNext()
        End While

        ' The six-digit Timer6 suffix gives each run its own work table name, and all companies
        ' share that one table.
        locTabWorkAgr = "WorkServidoresPensionistas" & Format6(Timer6(), "000000")

        For locEmpresa = 1 To UBound6(arrEmpresa, 1)
            If locCancela Then Exit For

            ' The main company's database is already open, so only the grouped companies need
            ' AbreDatabaseEmpresa.
            If locEmpresa > 1 Then
                AbreDatabaseEmpresa(arrEmpresa(locEmpresa))
            End If

            ' The organogram is resolved only once. After the first company it is non-zero, so the
            ' later companies reuse the same value.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            pnlAviso.Caption = "Aguarde... Selecionando Funcionários(Empresa " & arrEmpresa(locEmpresa) & ")"

            locTabelaWork = "Funcionario"

            ' A filtered work copy of Funcionario is built when the period end falls in a
            ' different month from glbDtRef, or when the cedência or função selection is on.
            ' Otherwise the live table is queried.
            If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") _
             Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                locTabelaWork = "Work" & Format6(Timer6(), "000000")
                subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario)
            End If

            sSQL = ""
            ' For the first company, the SELECT ... INTO further down creates the work table.
            ' Later companies append to it with an INSERT whose column list follows the SELECT
            ' order.
            If locEmpresa <> 1 Then
                sSQL = sSQL & "INSERT INTO " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr & "([CDEMPRESA],[DtObito],[nmMae],[nmPai],[CdPessoa],[NrIdentidade],[Nmfuncionario],[TpSexo],[DtNascimento],[NrCpf],[NrTituloEleitoral],[NmOrgaoIdentidade],[SgEstadoIdentidade],[Pessoa],[dtAdmissao],[dtRescisao],[inSituacaoFuncional],[cdMatriculaTitular],[sqContratoTitular],[cdMatricula],[sqContrato],[cdOrganograma],[CdLotacao],[NrNivel],[nmServidorOrigemBeneficio])"
            End If
            sSQL = sSQL & " Select " & arrEmpresa(locEmpresa) & " as cdEmpresa, "

            sSQL = sSQL & " Pessoa.DtObito,Pessoa.nmMae,Pessoa.nmPai,Pessoa.CdPessoa,Pessoa.NrIdentidade,Pessoa.NmPessoa as Nmfuncionario,Pessoa.TpSexo,"
            sSQL = sSQL & " Pessoa.DtNascimento,Pessoa.NrCpf,Pessoa.NrTituloEleitoral,Pessoa.NmOrgaoIdentidade,Pessoa.SgEstadoIdentidade,"
            sSQL = sSQL & " Pessoa.cdPessoa as Pessoa,"
            sSQL = sSQL & " Funcionario.dtAdmissao,Funcionario.dtRescisao,Funcionario.inSituacaoFuncional,Funcionario.cdMatriculaTitular,Funcionario.sqContratoTitular,Funcionario.cdMatricula,Funcionario.sqContrato,"
            sSQL = sSQL & " Lotacao.cdOrganograma, "
            sSQL = sSQL & " Lotacao.CdLotacao, "
            sSQL = sSQL & " Lotacao.NrNivel "

            ' The 106 blanks set the width of the column that SELECT INTO creates. This matches
            ' the 15+80+11 characters that the UPDATE below stores.
            sSQL = sSQL & " ,Space(106) as nmServidorOrigemBeneficio "

            If locEmpresa = 1 Then
                sSQL = sSQL & " INTO " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr
            End If

            sSQL = sSQL & " FROM Funcionario, Pessoa , Lotacao "
            sSQL = sSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"

            sSQL = sSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
            sSQL = sSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            sSQL = sSQL & " AND Pessoa.nrCPF <> 0 "

            ' This keeps people who were not terminated, or whose termination falls on or after
            ' the period start. The date is written as a #mm/dd/yyyy# literal.
            sSQL = sSQL & " AND (Funcionario.dtRescisao >= #" & Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/dd/yyyy") & "#"
            sSQL = sSQL & " OR Funcionario.dtRescisao IS NULL )"

            sSQL = sSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

            sSQL = sSQL & " order by NrCPF, cdMatricula, sqcontrato "

            ' When a work table stands in for Funcionario, the SQL is passed through
            ' subTabWorkFuncionarioSubstituicao with that table name.
            If locTabelaWork <> "Funcionario" Then
                sSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, sSQL)
            End If

            ' If this query fails, the main company database is reopened before leaving.
            If Not supCreateRecordset(sSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpProcesso) Then
                AbreDatabaseEmpresa(glbCdEmpresa)
                Exit Function
            End If

            ' Only this company's rows with a titular registration greater than 0 are read back.
            ' These rows point to an originating servant whose details are filled in below.
            sSQL = "SELECT * FROM " & locTabWorkAgr

            sSQL = sSQL & " WHERE cdEmpresa = " & arrEmpresa(locEmpresa)

            sSQL = sSQL & " AND cdMatriculaTitular > 0 "

            sSQL = sSQL & " order by NrCPF, cdMatricula, sqcontrato "

            If Not supCreateRecordset(sSQL, , glbDatabaseWork, glbDataBaseWorkODBC, dbOpenDynaset, glbPlataforma, snpProcesso) Then
                Exit Function
            End If

            LocTotalReg = 0

            While Not snpProcesso.EOF
                If locCancela Then Exit While

                DoEvents6()
                LocTotalReg += 1

                pnlAviso.Caption = "Aguarde... Atualizando Pensionistas (Empresa " & arrEmpresa(locEmpresa) & ") " & LocTotalReg & " de " & snpProcesso.RecordCount

                If supAmbienteDesktop() Then
                    MyBase.Form.Refresh()
                End If

                Dim LocCampo As String
                LocCampo = ""
                LocNome = ""
                ' The titular matrícula and contract are joined as text and then padded to 15
                ' digits. For example, 1234 and 1 give "12341", which becomes "000000000012341".
                LocCampo = LocCampo & Format6(snpProcesso("cdMatriculaTitular").Value & snpProcesso("sqContratoTitular").Value, "000000000000000")

                LocNome = funTiraAcentuacao(ProcuraFuncionario(CStr(snpProcesso("cdMatriculaTitular").Value), CStr(snpProcesso("sqContratoTitular").Value)))
                LocNome = LimpaDados(LocNome, 1)
                LocNome = UCase(Trim(Left(LocNome, 80)))

                locCPF = ProcuraCPFFuncionario(CStr(snpProcesso("cdMatriculaTitular").Value), CStr(snpProcesso("sqContratoTitular").Value))

                locCPF = Format6(locCPF, "00000000000")

                ' The name is padded or cut to exactly 80 characters and the CPF to 11. Together
                ' with the 15 digits this gives the 106 characters reserved for the column.
                LocCampo = LocCampo & Mid(LocNome, 1, 80) & Space(80 - Len6(Mid(LocNome, 1, 80)))
                LocCampo = LocCampo & Mid(locCPF, 1, 11) & Space(11 - Len6(Mid(locCPF, 1, 11)))

                sSQL = "UPDATE " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr
                ' The value is wrapped in double quotes after supDuplicaAspas has processed it,
                ' and it goes to the row with the same matrícula, contract and company.
                sSQL = sSQL & " SET nmServidorOrigemBeneficio = " & Chr(34) & supDuplicaAspas(LocCampo) & Chr(34)
                sSQL = sSQL & " WHERE cdMatricula = " & snpProcesso("cdMatricula").Value
                sSQL = sSQL & " AND sqContrato = " & snpProcesso("Sqcontrato").Value
                sSQL = sSQL & " AND cdEmpresa =  " & arrEmpresa(locEmpresa)

                If Not supCreateRecordset(sSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                    Exit Function
                End If

                snpProcesso.MoveNext()
            End While

            snpProcesso.Close()
        Next

        AbreDatabaseEmpresa(glbCdEmpresa)

        If locCancela = 0 Then
            'Abre arquivo sequencial
            locTxtNomeArq = ""

            ' The file name is the UG code in six digits, then MMYYYY of the competence, then the
            ' fixed suffix. For example, UG 123 gives "000123" followed by the month and year.
            locTxtNomeArq = Format6(glfcdUG, "000000") & Format6(mskdtCompetencia.FormattedText, "MMYYYY") & "ServidoresPensionistas.txt"

            locNroArquivo = AbreArquivo(locTxtNomeArq)
            ' AbreArquivo returns -1 when the file cannot be opened, and the function then returns
            ' 0.
            If locNroArquivo = -1 Then
                Exit Function
            End If

            '17. Registro de Pensionistas
            LocTotalReg = 0

            sSQL = "Select * from OrgaoTCEPE"
            If Not supCreateRecordset(sSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, LocSnpTabelaDeOrgao) Then
                Exit Function
            End If

            ' Without at least one organ row the export stops, because every record takes its
            ' organ fields from that table.
            If LocSnpTabelaDeOrgao.EOF Then
                supSMsgBox("A Tabela de Órgão não foi informada." & Chr(13) & "Processo Cancelado!", 48)
                LocSnpTabelaDeOrgao.Close()
                Exit Function
            End If

            sSQL = "SELECT * FROM " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr
            sSQL = sSQL & " order by NrCPF, cdMatricula, sqcontrato "

            If Not supCreateRecordset(sSQL, , glbDatabaseWork, glbDataBaseWorkODBC, dbOpenDynaset, glbPlataforma, snpProcesso) Then
                Exit Function
            End If

            While Not snpProcesso.EOF
                If locCancela Then Exit While

                DoEvents6()

                LocTotalReg += 1
                pnlAviso.Caption = "Aguarde... Gerando Pensionistas " & LocTotalReg & " de " & snpProcesso.RecordCount
                If supAmbienteDesktop() Then
                    MyBase.Form.Refresh()
                End If

                ' Each record starts with "000000". The identifier that follows differs depending
                ' on whether grouped companies were processed.
                LocRegistro = "000000"

                ' With only the main company, matrícula 1234 and contract 1 give "123401", padded
                ' to 15 digits. With grouped companies, company 3 adds the prefix "0003" and the
                ' matrícula/contract part is padded to 11 digits, "00000123401".
                If UBound6(arrEmpresa, 1) = 1 Then
                    LocRegistro = LocRegistro & Format6(snpProcesso("cdMatricula").Value & Format6(snpProcesso("Sqcontrato").Value, "00"), "000000000000000")
                Else
                    LocRegistro = LocRegistro & Format6(snpProcesso("cdEmpresa").Value, "0000") & Format6(snpProcesso("cdMatricula").Value & Format6(snpProcesso("Sqcontrato").Value, "00"), "00000000000")
                End If

                LocRegistro = LocRegistro & Mid(Format6(snpProcesso("nrCPF").Value, "00000000000"), 1, 11)
                ' The identity number goes through LimpaDados mode 2 and is then zero-padded and
                ' cut to 15 characters. The issuing body is padded to 15 characters and the state
                ' to 2.
                LocRegistro = LocRegistro & Mid(Format6(LimpaDados(snpProcesso("NrIdentidade").Value, 2), "000000000000000"), 1, 15)
                LocRegistro = LocRegistro & Trim(snpProcesso("NmOrgaoIdentidade").Value) & Space(15 - Len6(Trim(snpProcesso("NmOrgaoIdentidade").Value)))
                LocRegistro = LocRegistro & snpProcesso("SgEstadoIdentidade").Value & Space(2 - Len6(snpProcesso("SgEstadoIdentidade").Value))

                LocNome = funTiraAcentuacao(snpProcesso("nmFuncionario").Value)
                LocNome = LimpaDados(LocNome, 1)
                LocNome = UCase(Trim(Left(LocNome, 80)))

                LocRegistro = LocRegistro & Mid(LocNome, 1, 80) & Space(80 - Len6(Mid(LocNome, 1, 80)))
                ' The birth date takes 8 characters and the sex 1. The voter title is zero-padded
                ' to 15 digits.
                LocRegistro = LocRegistro & Format6(snpProcesso("DtNascimento").Value, "ddmmyyyy")

                LocRegistro = LocRegistro & Format6(snpProcesso("tpSexo").Value, "@")

                LocRegistro = LocRegistro & Format6(Format6(snpProcesso("NrTituloEleitoral").Value, "000000000000000"), "@@@@@@@@@@@@@@@")

                ' Situations 1, 2 and 3 become the codes "0", "1" and "2". Any other value appends
                ' no character.
                Select Case snpProcesso("inSituacaoFuncional").Value
                    Case 1 : LocRegistro = LocRegistro & "0"
                    Case 2 : LocRegistro = LocRegistro & "1"
                    Case 3 : LocRegistro = LocRegistro & "2"
                End Select

                ' The organ fields always come from the current row of LocSnpTabelaDeOrgao, which
                ' is never advanced, so every record repeats the first organ row.
                LocRegistro = LocRegistro & LocSnpTabelaDeOrgao("cdOrgao").Value & Space(10 - Len6(LocSnpTabelaDeOrgao("cdOrgao").Value))
                LocRegistro = LocRegistro & Mid(LocSnpTabelaDeOrgao("NmOrgao").Value, 1, 20) & Space(20 - Len6(Mid(LocSnpTabelaDeOrgao("NmOrgao").Value, 1, 20)))
                LocRegistro = LocRegistro & LocSnpTabelaDeOrgao("sqUfOrgaoClasse").Value
                LocRegistro = LocRegistro & Space(11)

                ' The father's and mother's names follow the same rules as the pensioner's name:
                ' accents are removed, LimpaDados mode 1 is applied, the text is trimmed, cut to
                ' 80 characters and upper-cased. Each name then fills a fixed 80-character field.
                LocNome = funTiraAcentuacao(snpProcesso("nmPai").Value)
                LocNome = LimpaDados(LocNome, 1)
                LocNome = UCase(Trim(Left(LocNome, 80)))

                LocRegistro = LocRegistro & Mid(LocNome, 1, 80) & Space(80 - Len6(Mid(LocNome, 1, 80)))
                LocRegistro = LocRegistro & Space(11)

                LocNome = funTiraAcentuacao(snpProcesso("nmMae").Value)
                LocNome = LimpaDados(LocNome, 1)
                LocNome = UCase(Trim(Left(LocNome, 80)))

                LocRegistro = LocRegistro & Mid(LocNome, 1, 80) & Space(80 - Len6(Mid(LocNome, 1, 80)))
                ' This is the 106-character origin-servant column filled by the UPDATE loop. It is
                ' cut to, or padded to, exactly 106 characters.
                LocRegistro = LocRegistro & Mid(snpProcesso("nmServidorOrigemBeneficio").Value, 1, 106) & Space(106 - Len6(Mid(snpProcesso("nmServidorOrigemBeneficio").Value, 1, 106)))

                LocRegistro = LocRegistro & "000000"

                TiraEnter()

                FilePrintLine6(1, LocRegistro)
                snpProcesso.MoveNext()
            End While

            LocSnpTabelaDeOrgao.Close()
            snpProcesso.Close()
        End If

        'Fecha arquivo sequencial
        FileClose6(locNroArquivo)

        ' Because the function returns Short, assigning True stores -1.
        If Not locCancela Then
            funGeraPensionista = True
        End If

        ' The drop runs whether or not the process was cancelled, so the timestamped table does
        ' not outlive this run.
        sSQL = "Drop Table " & locTabWorkAgr
        supCreateRecordset(sSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, dbOpenSnapshot, glbPlataforma)

    End Function

End Class
