' Applies an update to one employee contract (Funcionario) from a parameter container and records
' the resulting history. subAtualizaFuncionario is the entry point: it refuses work when the total
' payroll calculation is closed, loads the current Funcionario row into snpFuncionario, runs
' funValidacaoCampos and, only when that returns an empty string, funAtualizaTabelaFuncionario.
' The update builds one UPDATE statement from the non-blank container values and, on success,
' calls subAtualizaFichaFinanceiraHeader, which compares the new values with the loaded row and
' writes history through clsHistorico. The methods share glfParametros and snpFuncionario, plus
' the globals glbSQL, glbSnapShot and glbDtRef, so subAtualizaFichaFinanceiraHeader relies on the
' entry point having set both fields first. Errors come back as text shaped "code - message #
' field label", and each validation message ends in a pipe.
Imports SULibrary

Public Class clsAtualizacaoFuncionario

    ''' <summary>
    ''' Parameter container for the current call, set by subAtualizaFuncionario and read without
    ''' parameters by the private methods; each input occupies a group of three fields, and its type
    ''' is looked up under the value's name followed by "Tipo".
    ''' </summary>
    Private glfParametros As SULibrary.clsContainer
    ''' <summary>
    ''' Current Funcionario row for the matrícula and contrato being updated, opened and later
    ''' closed by subAtualizaFuncionario; validation and the history step compare incoming values
    ''' against it.
    ''' </summary>
    Private snpFuncionario As VBLibrary.DAORecordset


    ''' <summary>
    ''' Returns an empty string when every check passes, otherwise one or more messages, each shaped
    ''' "0000 - text # label" and ended by a pipe so the caller can split them. Type errors found in
    ''' the first loop stop all further checks, and the database lookups run only when the employee
    ''' row exists.
    ''' </summary>
    Private Function funValidacaoCampos() As String

        ' Objetivo: Fazer as validações nos campos para executar a atualização
        ' Parametro: 
        '            Entrada: Não há
        '            Retorno: Funcionario

        Dim cndx2 As Short
        Dim strValidacao As String

        strValidacao = ""

        ' cIndex grows by one and cndx2 by two per pass, so the field read is cIndex + cndx2 = 1,
        ' 4, 7, 10..., one per group of three; with 9 fields it reads 1, 4 and 7, and the check
        ' below ends the loop at 10 because that passes FieldCount.
        For cIndex As Short = 1 To glfParametros.FieldCount
            If cIndex + cndx2 > glfParametros.FieldCount Then Exit For
            ' Blank values are not type-checked, so an empty input always passes this loop.
            If Trim(glfParametros.Field(cIndex + cndx2).AsString) <> "" Then

                ' The declared type comes from a companion field named after this one plus "Tipo";
                ' only Integer, Long and Single (as numbers) and Date are checked here, and any
                ' other type passes unchecked.
                Select Case glfParametros.Fields(glfParametros.Field(cIndex + cndx2).Name & "Tipo").AsString
                    Case enuConteudoTipoParametro.WS_Integer, enuConteudoTipoParametro.WS_Long, enuConteudoTipoParametro.WS_Single
                        If Not VBLibrary.VB6Methods.IsNumeric6(glfParametros.Field(cIndex + cndx2).AsString) Then
                            ' The label after # is the name of the field two places after the
                            ' value, not the value's own name.
                            strValidacao = strValidacao & ("0000 - Campo não numérico # " & glfParametros.Field(cIndex + cndx2 + 2).Name) & "|"
                        End If
                    Case enuConteudoTipoParametro.WS_Date
                        If Not VBLibrary.VB6Methods.IsDate6(glfParametros.Field(cIndex + cndx2).AsString) Then
                            strValidacao = strValidacao & ("0000 - Campo com data inválida # " & glfParametros.Field(cIndex + cndx2 + 2).Name) & "|"
                        End If
                End Select
            End If
            cndx2 = cndx2 + 2
        Next

        ' Cross-field and database checks run only when every typed value parsed, so a bad number
        ' or date is reported on its own.
        If strValidacao = "" Then


            ' EOF here means the query in subAtualizaFuncionario found no Funcionario row for the
            ' given matrícula and contrato.
            If snpFuncionario.EOF Then
                strValidacao = "0000 - Matrícula/Contrato não cadastrada # Matrícula" & "|"
            Else
                ' An existing FichaFinanceira row for this matrícula and contrato in the glbDtRef
                ' competence blocks the update; the date is written mm/dd/yyyy between # marks,
                ' the date literal form of the Access/Jet SQL dialect.
                glbSQL = "Select cdMatricula,sqContrato from FichaFinanceira"
                ' Val takes the leading number of the text, so a non-numeric matrícula becomes 0
                ' and simply matches no row instead of raising an error.
                glbSQL = glbSQL & " where cdMatricula =" & Val(glfParametros.Fields("cdMatricula").AsString)
                glbSQL = glbSQL & "   and sqContrato =" & Val(glfParametros.Fields("sqContrato").AsString)
                glbSQL = glbSQL & "   and dtCompetencia =#" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/dd/yyyy") & "#"

                ' The code reads the shared glbSnapShot right after each supCreateRecordset call
                ' and closes it before the next query reuses it.
                If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) = True Then

                    If Not glbSnapShot.EOF Then
                        strValidacao = strValidacao & "0000 - Funcionário com Ficha Financeira no mês" & " # Matrícula" & "|"


                    End If

                    glbSnapShot.Close()

                    ' DtUltimoExame may not fall after the payroll reference date glbDtRef.
                    If Trim(glfParametros.Fields("DtUltimoExame").AsString) <> "" Then
                        ' Se a data for diferente de NULO então
                        If VBLibrary.VB6Methods.IsDate6(glfParametros.Fields("DtUltimoExame").AsString) Then
                            ' Both dates become yyyy/mm/dd text so plain string comparison orders
                            ' them by date: the year comes first and each part is zero-padded, so
                            ' month "02" sorts before "11" where an unpadded "2" would sort after
                            ' it.
                            If VBLibrary.VB6Methods.Format6(glfParametros.Fields("DtUltimoExame").AsString, "yyyy/mm/dd") > VBLibrary.VB6Methods.Format6(glbDtRef, "yyyy/mm/dd") Then
                                strValidacao = strValidacao & "0000 - Data maior que a data de referência da Folha # Data Último Exame" & "|"
                            End If
                        Else
                            strValidacao = strValidacao & "0000 - Data inválida # Data Último Exame" & "|"
                        End If
                    End If

                    ' When both exam dates are given and valid, the last exam may not be after the
                    ' next one; when they are not both valid and DtProximoExame is the one that
                    ' fails, that date is reported as invalid.
                    If Trim(glfParametros.Fields("DtUltimoExame").AsString) <> "" And Trim(glfParametros.Fields("DtProximoExame").AsString) <> "" Then

                        If VBLibrary.VB6Methods.IsDate6(glfParametros.Fields("DtUltimoExame").AsString) And _
                        VBLibrary.VB6Methods.IsDate6(glfParametros.Fields("DtProximoExame").AsString) Then

                            If VBLibrary.VB6Methods.Format6(glfParametros.Fields("DtUltimoExame").AsString, "yyyy/mm/dd") > _
                                VBLibrary.VB6Methods.Format6(glfParametros.Fields("DtProximoExame").AsString, "yyyy/mm/dd") Then
                                'Verificando se a data do Próximo exame é maior que a data do último exame.
                                strValidacao = strValidacao & "0000 - Data do último exame não pode ser maior do que a data do próximo exame" & _
                                " # Data Último Exame" & "|"

                            End If


                        ElseIf Not VBLibrary.VB6Methods.IsDate6(glfParametros.Fields("DtProximoExame").AsString) Then

                            strValidacao = strValidacao & "0000 - Data inválida # Data Próximo Exame" & "|"

                        End If

                    End If

                    'Só  efetua verificação se  existem  as 2  datas
                    If Trim(glfParametros.Fields("DtUltimoExame").AsString) <> "" And Trim(glfParametros.Fields("DtProximoExame").AsString) <> "" Then

                        ' Same pair check as above with its own message; when the pair is not both
                        ' valid, the incoming DtProximoExame is compared instead with the
                        ' DtUltimoExame already stored on the Funcionario row, if that stored
                        ' value is a date.
                        If VBLibrary.VB6Methods.IsDate6(glfParametros.Fields("DtUltimoExame").AsString) And _
                        VBLibrary.VB6Methods.IsDate6(glfParametros.Fields("DtProximoExame").AsString) Then

                            If VBLibrary.VB6Methods.Format6(glfParametros.Fields("DtProximoExame").AsString, "yyyy/mm/dd") < _
                                VBLibrary.VB6Methods.Format6(glfParametros.Fields("DtUltimoExame").AsString, "yyyy/mm/dd") Then
                                'Verificando se a data do Próximo exame é maior que a data do último exame.
                                strValidacao = strValidacao & "0000 - A data não pode ser menor que a data do último exame" & _
                                " # Data Próximo Exame" & "|"

                            End If

                        ElseIf VBLibrary.VB6Methods.IsDate6(snpFuncionario("DtUltimoExame").Value) Then

                            If VBLibrary.VB6Methods.Format6(glfParametros.Fields("DtProximoExame").AsString, "yyyy/mm/dd") < _
                                 VBLibrary.VB6Methods.Format6(snpFuncionario("DtUltimoExame").Value, "yyyy/mm/dd") Then
                                strValidacao = strValidacao & "0000 - A data do próximo exame é menor que a data do último exame " & _
                                    " # Data Próximo Exame" & "|"
                            End If

                        End If

                    End If

                    ' Only the combination of both flags set to "S" is rejected, so one flag,
                    ' neither, or a blank flag passes.
                    If glfParametros.Fields("inFolhaPonto").AsString <> "" And glfParametros.Fields("InCartaoPonto").AsString <> "" Then
                        If glfParametros.Fields("inFolhaPonto").AsString = "S" And glfParametros.Fields("InCartaoPonto").AsString = "S" Then
                            strValidacao = strValidacao & ("0000 - Informe somente uma opção: Usa Cartão Ponto " & _
                                        "ou Folha Ponto " & " # Usa Folha Ponto" & "|")

                        End If

                    End If

                    ' The contra-cheque location must exist in Lotacao under the main organogram
                    ' glbcdOrganogramaPrincipal; cdLocal is checked the same way further down.
                    If Trim(glfParametros.Fields("cdLocalCCheque").AsString) <> "" Then

                        glbSQL = "Select cdLocal from Lotacao"
                        glbSQL = glbSQL & " where cdOrganograma =" & glbcdOrganogramaPrincipal
                        glbSQL = glbSQL & "   and cdLocal=" & Val(glfParametros.Fields("cdLocalCCheque").AsString)

                        If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) = True Then

                            If glbSnapShot.EOF Then
                                strValidacao = strValidacao & "0000 - Código do local do contra cheque não cadastrado na lotação" & " # Local Contra Cheque" & "|"
                            End If
                            glbSnapShot.Close()

                        Else
                            ' If the lookup query cannot be opened, checking stops and only the
                            ' messages gathered so far are returned; the same early return follows
                            ' every lookup below.
                            Return strValidacao
                        End If

                    End If


                    ' Concurso date and number go together: a valid dtConcurso needs nrConcurso,
                    ' and nrConcurso needs a dtConcurso.
                    If Trim(glfParametros.Fields("dtConcurso").AsString) <> "" Then
                        If Not VBLibrary.VB6Methods.IsDate6(glfParametros.Fields("dtConcurso").AsString) Then
                            strValidacao = strValidacao + "0000 - Data inválida" & " # Nro Inscrição do Concurso" & "|"

                        ElseIf Trim(glfParametros.Fields("nrConcurso").AsString) = "" Then
                            strValidacao = strValidacao + ("0000 - Falta informar o número da inscrição no concurso" & " # Nro Inscrição do Concurso") & "|"


                        End If

                    End If

                    If Trim(glfParametros.Fields("nrConcurso").AsString) <> "" AndAlso Trim(glfParametros.Fields("dtConcurso").AsString) = "" Then

                        strValidacao = strValidacao + ("0000 - Falta informar a data do concurso" & " # dtConcurso") & "|"

                    End If


                    ' dtFimContrato must be a date not earlier than the stored dtAdmissao nor
                    ' glbDtRef; the admission test is made first, so at most one of the two
                    ' messages appears.
                    If Trim(glfParametros.Fields("dtFimContrato").AsString) <> "" Then
                        If Not VBLibrary.VB6Methods.IsDate6(glfParametros.Fields("dtFimContrato").AsString) Then
                            strValidacao = strValidacao & "0000 - Data inválida # Data Fim Contrato" & "|"

                        ElseIf VBLibrary.VB6Methods.Format6(glfParametros.Fields("dtFimContrato").AsString, "yyyy/mm/dd") < _
                         VBLibrary.VB6Methods.Format6(snpFuncionario("dtAdmissao").Value, "yyyy/mm/dd") Then

                            strValidacao = strValidacao & ("0000 - A Data de Fim de Contrato não pode ser menor que a Data de Admissão" & " # Data Fim Contrato") & "|"

                        ElseIf VBLibrary.VB6Methods.Format6(glfParametros.Fields("dtFimContrato").AsString, "yyyy/mm/dd") < _
                       VBLibrary.VB6Methods.Format6(glbDtRef, "yyyy/mm/dd") Then

                            strValidacao = strValidacao & ("0000 - A Data de Fim de Contrato não pode ser menor que Data da Folha" & " # Data Fim Contrato") & "|"
                        End If
                    End If


                    ' dtRescisao is rejected when it is earlier than glbDtRef, using the same
                    ' yyyy/mm/dd text comparison.
                    If Trim(glfParametros.Fields("dtRescisao").AsString) <> "" Then
                        If Not VBLibrary.VB6Methods.IsDate6(glfParametros.Fields("dtRescisao").AsString) Then
                            strValidacao = strValidacao & "0000 - Data inválida # Data Rescisão" & "|"

                        ElseIf VBLibrary.VB6Methods.Format6(glfParametros.Fields("dtRescisao").AsString, "yyyy/mm/dd") < _
                         VBLibrary.VB6Methods.Format6(glbDtRef, "yyyy/mm/dd") Then
                            strValidacao = strValidacao & "0000 - Data maior do que a Data da Folha" & " # Data Rescisão" & "|"
                        End If


                    End If


                    ' dtRescisao and CdDesligamento must be given together; each missing half has
                    ' its own message.
                    If Trim(glfParametros.Fields("dtRescisao").AsString) <> "" AndAlso Trim(glfParametros.Fields("CdDesligamento").AsString) = "" Then


                        strValidacao = strValidacao + ("0000 - Falta informar o código do motivo de desligamento" & " # Motivo Rescisão") & "|"

                    End If


                    If Trim(glfParametros.Fields("CdDesligamento").AsString) <> "" AndAlso Trim(glfParametros.Fields("dtRescisao").AsString) = "" Then

                        strValidacao = strValidacao + ("0000 - Falta informar a data de rescisão" & " # Data Rescisão") & "|"

                    End If


                    ' A desligamento code, when given, must exist in TipoDesligamento.
                    If Trim(glfParametros.Fields("CdDesligamento").AsString) <> "" Then

                        glbSQL = "Select * from TipoDesligamento"
                        glbSQL = glbSQL & " where cdDesligamento =" & Val(glfParametros.Fields("CdDesligamento").AsString)

                        If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) = True Then

                            If glbSnapShot.EOF Then
                                strValidacao = strValidacao & "0000 - Código do tipo de desligamento não cadastrado" & " # Motivo Rescisão" & "|"
                            End If
                            glbSnapShot.Close()

                        Else
                            Return strValidacao
                        End If
                    End If




                    ' Bank and agency of the salary account are paired the same way, then the bank
                    ' is looked up in Banco and the agency in Agencia by the pair of bank and
                    ' agency, so an agency number that exists only under another bank fails.
                    If Trim(glfParametros.Fields("NrBancoContaCorrente").AsString) <> "" AndAlso Trim(glfParametros.Fields("NrAgenciaContaCorrente").AsString) = "" Then

                        strValidacao = strValidacao + ("0000 - Falta informar o código da agência da conta corrente" & " # Agência Conta Corrente") & "|"

                    End If


                    If Trim(glfParametros.Fields("NrAgenciaContaCorrente").AsString) <> "" AndAlso Trim(glfParametros.Fields("NrBancoContaCorrente").AsString) = "" Then

                        strValidacao = strValidacao + ("0000 - Falta informar o código do banco da conta corrente" & " # Banco Conta Corrente") & "|"

                    End If

                    If Trim(glfParametros.Fields("NrBancoContaCorrente").AsString) <> "" Then

                        glbSQL = "Select * from Banco"
                        glbSQL = glbSQL & " where nrBanco =" & Val(Trim(glfParametros.Fields("NrBancoContaCorrente").AsString))

                        If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) = True Then

                            If glbSnapShot.EOF Then
                                strValidacao = strValidacao & "0000 - Código do banco da conta corrente não cadastrado" & " # Banco Conta Corrente" & "|"
                            End If
                            glbSnapShot.Close()

                        Else
                            Return strValidacao
                        End If
                    End If


                    If Trim(glfParametros.Fields("NrAgenciaContaCorrente").AsString) <> "" And Trim(glfParametros.Fields("NrBancoContaCorrente").AsString) <> "" Then
                        glbSQL = "Select * from Agencia"
                        glbSQL = glbSQL & " where nrBanco =" & Val(Trim(glfParametros.Fields("NrBancoContaCorrente").AsString))
                        glbSQL = glbSQL & "   and nrAgencia =" & Val(glfParametros.Fields("NrAgenciaContaCorrente").AsString)
                        If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) = True Then
                            If glbSnapShot.EOF Then
                                strValidacao = strValidacao & "0000 - Código da agência da conta corrente não cadastrada" & " # Agência Conta Corrente" & "|"
                            End If
                            glbSnapShot.Close()
                        Else
                            Return strValidacao
                        End If
                    End If

                    ' The cheque bank and agency follow the same pairing and lookups as the salary
                    ' account.
                    If Trim(glfParametros.Fields("NrBancoCheque").AsString) <> "" AndAlso Trim(glfParametros.Fields("NrAgenciaCheque").AsString) = "" Then
                        strValidacao = strValidacao + ("0000 - Falta informar o código da agência da conta corrente" & " # Agência Cheque") & "|"
                    End If

                    If Trim(glfParametros.Fields("NrAgenciaCheque").AsString) <> "" AndAlso Trim(glfParametros.Fields("NrBancoCheque").AsString) = "" Then
                        strValidacao = strValidacao + "0000 - Falta informar o código do banco da conta corrente" & " # Banco Cheque" & "|"
                    End If

                    If Trim(glfParametros.Fields("NrBancoCheque").AsString) <> "" Then
                        glbSQL = "Select * from Banco"
                        glbSQL = glbSQL & " where nrBanco =" & Val(Trim(glfParametros.Fields("NrBancoCheque").AsString))
                        If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) = True Then
                            If glbSnapShot.EOF Then
                                strValidacao = strValidacao & "0000 - Código do banco do cheque não cadastrado" & " # Banco Cheque" & "|"
                            End If
                            glbSnapShot.Close()
                        Else
                            Return strValidacao
                        End If
                    End If

                    If Trim(glfParametros.Fields("NrAgenciaCheque").AsString) <> "" And Trim(glfParametros.Fields("NrBancoCheque").AsString) <> "" Then
                        glbSQL = "Select * from Agencia"
                        glbSQL = glbSQL & " where nrBanco =" & Val(Trim(glfParametros.Fields("NrBancoCheque").AsString))
                        glbSQL = glbSQL & "   and nrAgencia =" & Val(glfParametros.Fields("NrAgenciaCheque").AsString)
                        If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) = True Then
                            If glbSnapShot.EOF Then
                                strValidacao = strValidacao & "0000 - Código da agência do cheque não cadastrada" & " # Agência Cheque" & "|"

                            End If
                            glbSnapShot.Close()
                        Else
                            Return strValidacao
                        End If
                    End If

                    ' The remaining codes (account type, work location, contract situation,
                    ' employment bond) are each checked only when given, by looking for a matching
                    ' row in their table.
                    If Trim(glfParametros.Fields("cdTipoContaCorrente").AsString) <> "" Then
                        glbSQL = "Select * from TipoContaCorrente"
                        glbSQL = glbSQL & " where cdTipoContaCorrente =" & Val(Trim(glfParametros.Fields("cdTipoContaCorrente").AsString))
                        If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) = True Then
                            If glbSnapShot.EOF Then
                                strValidacao = strValidacao & "0000 - Código do tipo de conta corrente não cadastrado" & " # Tipo Conta Corrente" & "|"
                            End If
                            glbSnapShot.Close()
                        Else
                            Return strValidacao
                        End If
                    End If

                    If Trim(glfParametros.Fields("cdLocal").AsString) <> "" Then
                        glbSQL = "Select cdLocal from Lotacao"
                        glbSQL = glbSQL & " where cdOrganograma =" & glbcdOrganogramaPrincipal
                        glbSQL = glbSQL & "   and cdLocal=" & Val(glfParametros.Fields("cdLocal").AsString)

                        If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) = True Then

                            If glbSnapShot.EOF Then
                                strValidacao = strValidacao & "0000 - Código do local de trabalho não cadastrado na lotação" & " # Local de Trabalho" & "|"
                            End If
                            glbSnapShot.Close()

                        Else
                            Return strValidacao
                        End If

                    End If

                    If Trim(glfParametros.Fields("cdSituacaoContrato").AsString) <> "" Then
                        glbSQL = "Select * from SituacaoContrato"
                        glbSQL = glbSQL & " where cdSituacaoContrato =" & Val(Trim(glfParametros.Fields("cdSituacaoContrato").AsString))
                        If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) = True Then
                            If glbSnapShot.EOF Then
                                strValidacao = strValidacao & "0000 - Código da situação do contrato não cadastrado" & " # Situação Contrato" & "|"
                            End If
                            glbSnapShot.Close()
                        Else
                            Return strValidacao
                        End If
                    End If

                    If Trim(glfParametros.Fields("cdVinculoEmpregaticio").AsString) <> "" Then
                        glbSQL = "Select * from VinculoEmpregaticio"
                        glbSQL = glbSQL & " where cdVinculoEmpregaticio =" & Val(Trim(glfParametros.Fields("cdVinculoEmpregaticio").AsString))
                        If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) = True Then
                            If glbSnapShot.EOF Then
                                strValidacao = strValidacao & "0000 - Código do vínculo  empregatício não cadastrado" & " # Código Vínculo" & "|"
                            End If
                            glbSnapShot.Close()
                        Else
                            Return strValidacao
                        End If
                    End If

                Else

                    ' Reached when the FichaFinanceira query cannot be opened; nothing past the
                    ' employee check runs.
                    Return strValidacao

                End If


            End If
        End If


        Return strValidacao

    End Function
    ''' <summary>
    ''' Compares the incoming bank, employment-bond and location values with the loaded Funcionario
    ''' row and, if any differ, writes history through one clsHistorico in a fixed order: bond, bank
    ''' data, contra-cheque location, work location, then the financial-sheet header. A failing step
    ''' jumps past the remaining ones, so a later record is written only when the earlier ones
    ''' succeeded. Blank inputs never count as a change.
    ''' </summary>
    Public Sub subAtualizaFichaFinanceiraHeader()

        ' Declared together, all four are Short; assigning True stores -1, and the Or test below
        ' treats any nonzero flag as a change.
        Dim ModificaBanco, ModificaLocal, ModificaLocalContaCheque, ModificaVinculo As Short
        Dim strHistorico As String
        Dim objHistorico As clsHistorico
        Dim nrVinculoEmpregaticio As Object

        ModificaVinculo = 0
        strHistorico = ""

        If Trim(glfParametros.Fields("NrBancoContaCorrente").AsString) <> "" Then
            ' The text is converted with CDbl before comparing, so an input "012" equals a stored
            ' 12.
            If CDbl(glfParametros.Fields("NrBancoContaCorrente").AsString) <> snpFuncionario("NrBancoContaCorrente").Value Then
                ModificaBanco = True
            End If
        End If

        If Trim(glfParametros.Fields("NrAgenciaContaCorrente").AsString) <> "" Then
            If CDbl(glfParametros.Fields("NrAgenciaContaCorrente").AsString) <> snpFuncionario("nrAgenciaContaCorrente").Value Then
                ModificaBanco = True
            End If
        End If

        ' Account number and check digit are compared as one joined text: only a new number "1234"
        ' with a blank digit gives "1234", which differs from a stored "1234" and "5" joined as
        ' "12345", so it counts as a change.
        If Trim(glfParametros.Fields("NrContaCorrente").AsString) & Trim(glfParametros.Fields("dgContaCorrente").AsString) <> "" Then
            If Trim(glfParametros.Fields("NrContaCorrente").AsString) & Trim(glfParametros.Fields("dgContaCorrente").AsString) <> snpFuncionario("nrContaCorrente").Value & snpFuncionario("dgContaCorrente").Value Then
                ModificaBanco = True
            End If
        End If

        If Trim(glfParametros.Fields("cdTipoContaCorrente").AsString) <> "" Then
            If CDbl(glfParametros.Fields("cdTipoContaCorrente").AsString) <> snpFuncionario("cdTipoContaCorrente").Value Then
                ModificaBanco = True
            End If
        End If

        If Trim(glfParametros.Fields("cdVinculoEmpregaticio").AsString) <> "" Then
            If CDbl(glfParametros.Fields("cdVinculoEmpregaticio").AsString) <> snpFuncionario("cdVinculoEmpregaticio").Value Then
                ModificaVinculo = True
            End If
        End If

        If Trim(glfParametros.Fields("cdLocal").AsString) <> "" Then
            If CDbl(glfParametros.Fields("cdLocal").AsString) <> snpFuncionario("cdlocal").Value Then
                ModificaLocal = True
            End If
        End If

        If Trim(glfParametros.Fields("cdLocalCCheque").AsString) <> "" Then
            If CDbl(glfParametros.Fields("cdLocalCCheque").AsString) <> snpFuncionario("cdLocalCCheque").Value Then
                ModificaLocalContaCheque = True
            End If
        End If

        If (ModificaBanco Or ModificaLocal Or ModificaLocalContaCheque Or ModificaVinculo) Then

            objHistorico = New clsHistorico

            Dim clDadosBancarios As Object
            ' A late-bound Scripting.Dictionary with CompareMode 1 (text comparison), so its keys
            ' match regardless of case; it carries the full header snapshot for the final Servico
            ' call.
            clDadosBancarios = VBLibrary.VB6Methods.CreateObject6("Scripting.Dictionary", "")
            clDadosBancarios.CompareMode = 1

            strHistorico = "propriedades"
            clDadosBancarios("nrServico") = enuTipoHistorico.H_FichaFinanceiraHeader
            clDadosBancarios("Acao") = enuH_ServicoClasseHistorico.Servico_Atualiza
            clDadosBancarios("tpRegistro") = 0
            ' The header starts from the stored row, so fields outside this update keep their
            ' current values.
            clDadosBancarios("cdCargo") = snpFuncionario("CdCargo").Value
            clDadosBancarios("cdFuncaoCargo") = snpFuncionario("cdFuncaoCargo").Value
            clDadosBancarios("nrNivelCargo") = snpFuncionario("nrNivelCargo").Value
            clDadosBancarios("cdMotivoCargo") = 0
            clDadosBancarios("cdFilial") = snpFuncionario("cdFilial").Value
            clDadosBancarios("cdEstruturaSalarial") = snpFuncionario("cdEstruturaSalarial").Value
            clDadosBancarios("cdGrupoFaixaSalarial") = snpFuncionario("cdGrupoFaixaSalarial").Value
            clDadosBancarios("nrSequenciaFaixa") = snpFuncionario("nrSequenciaFaixa").Value
            clDadosBancarios("tpPagamento") = snpFuncionario("tpPagamento").Value
            ' A -1 amount, the text "NULL" for dates and 0 for motive codes fill salary and motive
            ' fields this update does not supply.
            clDadosBancarios("vlSalarioFaixa") = -1
            clDadosBancarios("vlCotacaoIndicadorFaixa") = -1
            clDadosBancarios("dtInicioFaixa") = "NULL"
            clDadosBancarios("dtFinalFaixa") = "NULL"
            clDadosBancarios("vlSalarioFixo") = -1
            clDadosBancarios("vlCotacaoIndicadorFixo") = -1
            clDadosBancarios("dtInicioFixo") = "NULL"
            clDadosBancarios("dtFinalFixo") = "NULL"
            clDadosBancarios("cdMotivoSalario") = 0
            clDadosBancarios("cdGrupoFuncional") = snpFuncionario("cdGrupoFuncional").Value
            clDadosBancarios("cdAgenteNocivo") = snpFuncionario("cdAgenteNocivo").Value
            clDadosBancarios("nrBancoCC") = snpFuncionario("NrBancoContaCorrente").Value
            clDadosBancarios("nrAgenciaCC") = snpFuncionario("nrAgenciaContaCorrente").Value
            clDadosBancarios("nrContaCC") = snpFuncionario("nrContaCorrente").Value
            clDadosBancarios("dgContaCC") = snpFuncionario("dgContaCorrente").Value
            clDadosBancarios("tpContaCC") = snpFuncionario("cdTipoContaCorrente").Value
            clDadosBancarios("cdVinculoEmpregaticio") = snpFuncionario("cdVinculoEmpregaticio").Value
            clDadosBancarios("cdLocalTrabalho") = snpFuncionario("cdlocal").Value
            clDadosBancarios("cdLocalContracheque") = snpFuncionario("cdLocalCCheque").Value

            ' Non-blank inputs then overwrite the stored values, so the header describes the row
            ' after the update.
            If Trim(glfParametros.Fields("NrBancoContaCorrente").AsString) <> "" Then
                clDadosBancarios("nrBancoCC") = glfParametros.Fields("NrBancoContaCorrente").AsString
            End If

            If Trim(glfParametros.Fields("NrAgenciaContaCorrente").AsString) <> "" Then
                clDadosBancarios("nrAgenciaCC") = glfParametros.Fields("NrAgenciaContaCorrente").AsString
            End If

            If Trim(glfParametros.Fields("NrContaCorrente").AsString) <> "" Then
                clDadosBancarios("nrContaCC") = glfParametros.Fields("NrContaCorrente").AsString
            End If

            If Trim(glfParametros.Fields("dgContaCorrente").AsString) <> "" Then
                clDadosBancarios("dgContaCC") = glfParametros.Fields("dgContaCorrente").AsString
            End If

            If Trim(glfParametros.Fields("cdTipoContaCorrente").AsString) <> "" Then
                clDadosBancarios("tpContaCC") = glfParametros.Fields("cdTipoContaCorrente").AsString
            End If

            If Trim(glfParametros.Fields("cdVinculoEmpregaticio").AsString) <> "" Then
                clDadosBancarios("cdVinculoEmpregaticio") = glfParametros.Fields("cdVinculoEmpregaticio").AsString
            End If

            If Trim(glfParametros.Fields("cdLocal").AsString) <> "" Then
                clDadosBancarios("cdLocalTrabalho") = glfParametros.Fields("cdLocal").AsString
            End If

            If Trim(glfParametros.Fields("cdLocalCCheque").AsString) <> "" Then
                clDadosBancarios("cdLocalContracheque") = glfParametros.Fields("cdLocalCCheque").AsString
            End If

            clDadosBancarios("Origem") = "frmRegistroEmpregado"

            ' Every history step below is keyed by matrícula, contrato and the payroll reference
            ' date glbDtRef.
            objHistorico.matricula = Val(glfParametros.Fields("cdMatricula").AsString)
            objHistorico.Seq_Contrato = Val(glfParametros.Fields("sqContrato").AsString)
            objHistorico.DataInicioHistorico = glbDtRef

            ' Servico receives a pipe-delimited command of service code, operator, new bond code
            ' and glbDtRef; the second argument is Nothing because no property dictionary is
            ' passed.
            If ModificaVinculo Then
                If Not objHistorico.Servico(CStr(enuTipoServico.Servico_ContratoTrabalho) & "|" & _
                                            CStr(enuOperador.Igual) & "|" & glfParametros.Fields("cdVinculoEmpregaticio").AsString & "|" & _
                                          glbDtRef, Nothing) Then
                    GoTo saida

                End If

            End If

            If ModificaBanco Then
                ' nrVinculoEmpregaticio holds the bank-data dictionary here; each value comes from
                ' the input when given, otherwise from the stored row.
                nrVinculoEmpregaticio = VBLibrary.VB6Methods.CreateObject6("Scripting.Dictionary", "")
                nrVinculoEmpregaticio.CompareMode = 1

                strHistorico = "propriedades"
                nrVinculoEmpregaticio("nrServico") = enuTipoHistorico.H_Bancario
                nrVinculoEmpregaticio("Acao") = enuH_ServicoClasseHistorico.Servico_Atualiza
                nrVinculoEmpregaticio("cdBeneficiario") = 0
                nrVinculoEmpregaticio("tpPensao") = 0
                If Trim(glfParametros.Fields("NrBancoContaCorrente").AsString) <> "" Then
                    nrVinculoEmpregaticio("NrBancoCC") = glfParametros.Fields("NrBancoContaCorrente").AsString
                Else
                    nrVinculoEmpregaticio("NrBancoCC") = snpFuncionario("NrBancoContaCorrente").Value
                End If

                If Trim(glfParametros.Fields("NrAgenciaContaCorrente").AsString) <> "" Then
                    nrVinculoEmpregaticio("NrAgenciaCC") = glfParametros.Fields("NrAgenciaContaCorrente").AsString
                Else
                    nrVinculoEmpregaticio("NrAgenciaCC") = snpFuncionario("nrAgenciaContaCorrente").Value
                End If

                If Trim(glfParametros.Fields("NrContaCorrente").AsString) <> "" Then
                    nrVinculoEmpregaticio("NrContaCorrente") = glfParametros.Fields("NrContaCorrente").AsString
                Else
                    nrVinculoEmpregaticio("NrContaCorrente") = snpFuncionario("nrContaCorrente").Value
                End If
                If Trim(glfParametros.Fields("dgContaCorrente").AsString) <> "" Then
                    nrVinculoEmpregaticio("DgContaCorrente") = glfParametros.Fields("dgContaCorrente").AsString
                Else
                    nrVinculoEmpregaticio("DgContaCorrente") = snpFuncionario("dgContaCorrente").Value
                End If
                If Trim(glfParametros.Fields("cdTipoContaCorrente").AsString) <> "" Then
                    nrVinculoEmpregaticio("TpContaCC") = glfParametros.Fields("cdTipoContaCorrente").AsString
                Else
                    nrVinculoEmpregaticio("TpContaCC") = snpFuncionario("cdTipoContaCorrente").Value
                End If
                ' Looks for a bank history row for the holder itself (cdBeneficiario 0) dated
                ' glbDtRef, to choose between altering that row and adding a new one.
                glbSQL = "Select * from HistoricoBancario"
                glbSQL = glbSQL & " where cdBeneficiario = 0 and cdMatricula =" & Val(glfParametros.Fields("cdMatricula").AsString)
                glbSQL = glbSQL & " And sqContrato =" & Val(glfParametros.Fields("sqContrato").AsString)
                glbSQL = glbSQL & " and DtHistorico = #" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/dd/yyyy") & "#"

                If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) = True Then

                    ' glbSQL is reused to hold the EOF result as text, so "False" means a row was
                    ' found.
                    glbSQL = glbSnapShot.EOF
                    glbSnapShot.Close()

                    If glbSQL = "False" Then

                        ' An existing row is altered through Dados_Bancarios; on failure the sub
                        ' ends at once, skipping the remaining steps just as the jumps to saida
                        ' do.
                        If Not objHistorico.Servico(CStr(enuTipoServico.Servico_Alterar) & "|" & _
                                CStr(enuDadosHistorico.Dados_Bancarios) & "|" & strHistorico, nrVinculoEmpregaticio) Then

                            Exit Sub

                        End If

                    Else


                        ' No row for glbDtRef yet, so Dados_Incluir adds one.
                        If Not objHistorico.Servico(CStr(enuTipoServico.Servico_Alterar) & "|" & _
                                CStr(enuDadosHistorico.Dados_Incluir) & "|" & strHistorico, nrVinculoEmpregaticio) Then
                            GoTo saida
                        End If



                    End If

                Else

                    ' If the lookup cannot be opened, no bank history is written and the later
                    ' steps are skipped as well.
                    GoTo saida


                End If

            End If

            If ModificaLocalContaCheque Then

                If Not objHistorico.Servico(CStr(enuTipoServico.Servico_LocalContraCheque) & "|" & _
                                            CStr(enuOperador.Igual) & "|" & glfParametros.Fields("cdLocalCCheque").AsString, Nothing) Then
                    GoTo saida
                End If

            End If

            If ModificaLocal Then

                ' The work-location command is a fixed pipe layout; with glbCdEmpresa 3, cdLocal
                ' 25 and cdAgenteNocivo 0 it reads "L|0|0|0|0|3|0|25|O|0".
                strHistorico = ""

                strHistorico = strHistorico & "L" & "|"
                strHistorico = strHistorico & "0" & "|"
                strHistorico = strHistorico & "0" & "|"
                strHistorico = strHistorico & "0" & "|"
                strHistorico = strHistorico & "0" & "|"
                strHistorico = strHistorico & CStr(glbCdEmpresa) & "|"
                strHistorico = strHistorico & "0" & "|"
                strHistorico = strHistorico & glfParametros.Fields("cdLocal").AsString & "|"
                strHistorico = strHistorico & "O" & "|"
                ' Val turns the stored agent code into a number, keeping only its leading digits.
                strHistorico = strHistorico & Val(snpFuncionario("cdAgenteNocivo").Value)

                If Not objHistorico.Servico(CStr(enuTipoServico.Servico_LocalTrabalho) & "|" & _
                                            CStr(enuDadosHistorico.Dados_Incluir) & "|" & strHistorico, Nothing) Then

                    GoTo saida
                End If

            End If

            ' The header write runs last with the dictionary built above; its failure only drops
            ' the dictionary and is not reported to the caller.
            If Not objHistorico.Servico(CStr(enuTipoServico.Servico_Atualizar) & "|" & _
                                            CStr(enuDadosHistorico.Dados_FichaHeader) & "|" & "propriedades", clDadosBancarios) Then
                clDadosBancarios = Nothing
            End If


' Every failing step jumps here, so the later history steps stay unwritten.
saida:
            clDadosBancarios = Nothing

        End If
    End Sub


    ''' <summary>
    ''' Entry point: RetImportacao ends as an empty string on success or as a coded message, and if
    ''' the Funcionario query cannot be opened it keeps whatever the caller passed in. The container
    ''' is kept in glfParametros because the private methods read it from there.
    ''' </summary>
    Public Sub subAtualizaFuncionario(ByVal PParametrosDados As SULibrary.clsContainer, ByRef RetImportacao As Object)

        ' Objetivo: Importar informações de Funcionario
        ' Parametro: 
        '            Entrada: Base, Matrícula
        '            Retorno: Funcionario

        glfParametros = Nothing
        glfParametros = PParametrosDados

        ' A closed total calculation blocks any change before the container is read.
        If VerificaCalculoFechado(0, enuTipoFolha.Total) Then
            RetImportacao = CStr("0000") & " - " & "Cálculo Total Fechado" & " # Competência da Folha"
            Exit Sub
        End If


        ' Fields are read from the container's first record.
        glfParametros.MoveFirst()

        glbSQL = "Select * from Funcionario"
        glbSQL = glbSQL & " where cdMatricula =" & Val(glfParametros.Fields("cdMatricula").AsString)
        glbSQL = glbSQL & "   and sqContrato =" & Val(glfParametros.Fields("sqContrato").AsString)

        ' The row is opened into snpFuncionario, which validation and the history step read; it is
        ' closed after both, whether or not the update ran.
        If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , , snpFuncionario) = True Then


            RetImportacao = funValidacaoCampos()
            ' The update runs only when validation produced no message.
            If RetImportacao = "" Then

                RetImportacao = funAtualizaTabelaFuncionario()

            End If

            snpFuncionario.Close()

            If RetImportacao = "" Then
                RetImportacao = ""
            End If

        End If


    End Sub

    ''' <summary>
    ''' Builds a single UPDATE for the loaded matrícula and contrato from every non-blank typed
    ''' value, runs it and, on success, writes history through subAtualizaFichaFinanceiraHeader.
    ''' Returns an empty string on success or when there is nothing to update, otherwise a coded
    ''' error message.
    ''' </summary>
    Private Function funAtualizaTabelaFuncionario() As String

        ' Objetivo: Importação de dados de Funcionario
        ' Parametro: 
        '            Entrada: Não há
        '            Retorno: Funcionario

        Dim cndx2, MatriculaRet As Short
        Dim strMensagem As String
        Dim nomeCampo As String

        nomeCampo = ""

        Try

            funAtualizaTabelaFuncionario = ""

            glbSQL = ""

            ' Starts at field 7 and advances by three like the validation loop (7, 10, 13...), so
            ' fields 1 to 6 never enter the SET list; the WHERE clause takes cdMatricula and
            ' sqContrato by name.
            For MatriculaRet = 7 To glfParametros.FieldCount

                If MatriculaRet + cndx2 > glfParametros.FieldCount Then Exit For

                If Trim(glfParametros.Field(MatriculaRet + cndx2).AsString) <> "" Then

                    ' Each value adds a ",name=" fragment with a leading comma that is removed
                    ' when the statement is assembled.
                    glbSQL = glbSQL & "," & glfParametros.Field(MatriculaRet + cndx2).Name & "="
                    ' Remembered so the Catch can name the field being handled when an error
                    ' occurred.
                    nomeCampo = glfParametros.Field(MatriculaRet + cndx2).Name

                    Select Case glfParametros.Fields(glfParametros.Field(MatriculaRet + cndx2).Name & "Tipo").AsString
                        Case enuConteudoTipoParametro.WS_String
                            ' Single quotes are doubled so the value stays inside the SQL string
                            ' literal: a'b becomes 'a''b'.
                            glbSQL = glbSQL & "'" & Replace(glfParametros.Field(MatriculaRet + cndx2).AsString, "'", "''") & "'"
                        Case enuConteudoTipoParametro.WS_Boolean
                            ' The two time-keeping flags are rewritten in the container from "S"
                            ' to -1 and from anything else to 0, the numbers for True and False,
                            ' before being quoted; other Boolean fields are quoted as given.
                            If glfParametros.Field(MatriculaRet + cndx2).Name = "InCartaoPonto" Or _
                                glfParametros.Field(MatriculaRet + cndx2).Name = "inFolhaPonto" Then

                                If Trim(glfParametros.Field(MatriculaRet + cndx2).AsString) = "S" Then
                                    glfParametros.Field(MatriculaRet + cndx2).AsString = "-1"
                                Else
                                    glfParametros.Field(MatriculaRet + cndx2).AsString = "0"
                                End If

                            End If
                            glbSQL = glbSQL & "'" & Replace(glfParametros.Field(MatriculaRet + cndx2).AsString, "'", "''") & "'"
                        ' Integer, Currency and Double values are quoted as text, while Long and
                        ' Single pass through supConverteNumeroFormatoAmericano unquoted.
                        Case enuConteudoTipoParametro.WS_Integer
                            glbSQL = glbSQL & "'" & Replace(glfParametros.Field(MatriculaRet + cndx2).AsString, "'", "''") & "'"
                        Case enuConteudoTipoParametro.WS_Long
                            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(glfParametros.Field(MatriculaRet + cndx2).AsString)
                        Case enuConteudoTipoParametro.WS_Currency
                            glbSQL = glbSQL & "'" & Replace(glfParametros.Field(MatriculaRet + cndx2).AsString, "'", "''") & "'"
                        Case enuConteudoTipoParametro.WS_Double
                            glbSQL = glbSQL & "'" & Replace(glfParametros.Field(MatriculaRet + cndx2).AsString, "'", "''") & "'"
                        Case enuConteudoTipoParametro.WS_Date
                            ' The input is parsed by CDate6 and written back as a #mm/dd/yyyy#
                            ' literal.
                            glbSQL = glbSQL & "#" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6(glfParametros.Field(MatriculaRet + cndx2).AsString), "mm/dd/yyyy") & "#"
                        Case enuConteudoTipoParametro.WS_Single
                            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(glfParametros.Field(MatriculaRet + cndx2).AsString)
                    End Select

                End If
                cndx2 = cndx2 + 2

            Next

            If glbSQL <> "" Then
                ' Mid from position 2 drops the leading comma: with nrConcurso as a String holding
                ' 12 and cdLocal as a Long holding 25, ",nrConcurso='12',cdLocal=25" becomes
                ' "Update Funcionario set nrConcurso='12',cdLocal=25"; a given dtConcurso also
                ' adds InConcurso = 'S'.
                glbSQL = "Update Funcionario set " & Mid(glbSQL, 2)

                If Trim(glfParametros.Fields("dtConcurso").AsString) <> "" Then
                    glbSQL = glbSQL & ", InConcurso = 'S'"
                End If

                glbSQL = glbSQL & " where cdMatricula = " & Val(glfParametros.Fields("cdMatricula").AsString)
                glbSQL = glbSQL & "   and sqContrato = " & Val(glfParametros.Fields("sqContrato").AsString)

            Else

                ' Nothing non-blank to write, so an empty string is returned, which the caller
                ' treats as success, and no history is written.
                Exit Function

            End If

            ' Runs as an Alterar recordset call; the return value is kept as text in strMensagem.
            strMensagem = supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alterar, , snpFuncionario)


            ' Success is a result whose Long value is -1, the number for True; any other value is
            ' returned as a four-digit code with ErrorToString and the SQL that was sent.
            If CLng(strMensagem) <> True Then

                funAtualizaTabelaFuncionario = VBLibrary.VB6Methods.Format6(strMensagem, "0000") & _
                                                 " - " & ErrorToString() & " - " & glbSQL
                Exit Function

            Else

                ' History is written only after the Funcionario update succeeded.
                subAtualizaFichaFinanceiraHeader()


            End If

        Catch ex As Exception


            ' An exception from building the statement or from the history step is returned as the
            ' four-digit Err.Number, its text and the last field name the loop handled.
            funAtualizaTabelaFuncionario = VBLibrary.VB6Methods.Format6(Err.Number, "0000") & " - " & ErrorToString() & " # " & nomeCampo

        End Try


    End Function


End Class
