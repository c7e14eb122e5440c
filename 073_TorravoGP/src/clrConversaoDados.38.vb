' Writes converted data into the company database as financial-record, dependent, neighbourhood,
' address, event and photo rows, by building SQL text and passing it to supCreateRecordset, whose
' True result the callers here treat as failure. The person-level routines read fixed-width fields
' from locLinha by character position. They also use shared keys such as Loccdpessoa, loccdPais,
' loccdUf and locCdMunic, so these must be set for the current record before the routines run.
' IncluiDependente0 relies instead on locCdPessoaAux, locSeqDep, LocMatricAntAux and
' LocContrAntAux, and wraps its inserts in one transaction. Dates are embedded as #mm/dd/yyyy#
' literals, and person codes and amounts pass through supConverteNumeroFormatoAmericano before
' being embedded.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Class clrConversaoDados
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Adds one FichaFinanceira row for a contract, competence and verba code. The competence date
    ''' fills both dtCompetencia and dtPagamento, and PvlMensal is written to both vlIntegral and
    ''' vlMensal. With Option Strict Off the parameters are untyped, so PdtCompetencia must be
    ''' something that Format6 and Month accept as a date.
    ''' </summary>
    Private Sub GravaVerbaFicha(pcdMatricula, pSqContrato, PdtCompetencia, PcdVerba, PvlMensal, PTipoCalculo)
        glbSQL = "INSERT INTO FichaFinanceira ("
        glbSQL = glbSQL & "CdMatricula, "
        glbSQL = glbSQL & "SqContrato, "
        glbSQL = glbSQL & "dtCompetencia, "
        glbSQL = glbSQL & "tpCalculo, "
        glbSQL = glbSQL & "sqHabilitacao, "
        glbSQL = glbSQL & "CdVerba, "
        glbSQL = glbSQL & "inRetificacao, "
        glbSQL = glbSQL & "inHabilitadoMovto, "
        glbSQL = glbSQL & "dtPagamento, "
        glbSQL = glbSQL & "vlComplemento, "
        glbSQL = glbSQL & "vlBaseCalculo, "
        glbSQL = glbSQL & "vlIntegral, "
        glbSQL = glbSQL & "vlMensal, "
        glbSQL = glbSQL & "vlAuxiliar, "
        glbSQL = glbSQL & "qtIntegral, "
        glbSQL = glbSQL & "qtMensal, "
        glbSQL = glbSQL & "InGerado, "
        glbSQL = glbSQL & "qtHorasIntegral, "
        glbSQL = glbSQL & "qtHorasMensal) "
        glbSQL = glbSQL & "VALUES ("
        glbSQL = glbSQL & pcdMatricula
        glbSQL = glbSQL & ", " & pSqContrato

        ' The month-first mask inside # delimiters matches the month-first reading of Access-style
        ' date literals, so day and month are not swapped.
        glbSQL = glbSQL & ", #" & VB6Methods.Format6(PdtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & ", " & PTipoCalculo

        glbSQL = glbSQL & ", " & 1  ' sqHabilitação

        glbSQL = glbSQL & ", " & PcdVerba

        glbSQL = glbSQL & ", """ & supDuplicaAspas("B") & """"  ' inRetificacao

        glbSQL = glbSQL & ", 'S'"

        glbSQL = glbSQL & ", #" & VB6Methods.Format6(PdtCompetencia, "mm/dd/yyyy", 0, 0) & "#"

        glbSQL = glbSQL & ", ' '"

        glbSQL = glbSQL & ", " & 0 ' vlBaseCalculo

        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(PvlMensal) ' vlIntegral

        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(PvlMensal) ' vlMensal

        glbSQL = glbSQL & ", " & 0 ' vlAuxiliar

        ' For these four verba codes both quantities are 0. Every other code gets qtIntegral 12
        ' and qtMensal equal to the competence month, so a June competence writes 12 and 6.
        If PcdVerba = 1155 Or PcdVerba = 1156 Or PcdVerba = 1157 Or PcdVerba = 1013 Then
            glbSQL = glbSQL & ", " & 0 ' qtIntegral

            glbSQL = glbSQL & ", " & 0 ' qtMensal
        Else
            glbSQL = glbSQL & ", " & 12 ' qtIntegral

            glbSQL = glbSQL & ", " & Month(PdtCompetencia) ' qtMensal
        End If

        glbSQL = glbSQL & ", """ & supDuplicaAspas("S") & """"  ' InGerado

        glbSQL = glbSQL & ", " & 0 ' qtHorasIntegral

        glbSQL = glbSQL & ", " & 0 ' qtHorasMensal

        glbSQL = glbSQL & ")"

        ' The insert's result is not inspected: both branches are empty, and the Sub ends the same
        ' way whether or not the row was written.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        Else

        End If

    End Sub

    ''' <summary>
    ''' Creates PQuantidade placeholder dependents for locCdPessoaAux, numbered on from locSeqDep.
    ''' When the verba mapped at PIndex in locVerbaDependente is nonzero, it also links each
    ''' dependent to that verba for the contract in LocMatricAntAux and LocContrAntAux. With
    ''' locSeqDep 2 and PQuantidade 3, dependents 3, 4 and 5 are handled.
    ''' </summary>
    Private Sub IncluiDependente0(ByVal PIndex As Short, ByVal PQuantidade As Object)
        Dim vSeqDep As Short
        Dim X As Double
        Dim vVerba As Double
        supBeginTrans()
        vSeqDep = locSeqDep

        ' A quantity of 0 or less skips the loop. Numbers that already exist for the person are
        ' left as they are, so a repeated run adds no duplicate dependents.
        For X = 1 To PQuantidade

            vSeqDep = vSeqDep + 1

            glbSQL = "Select * from DependenteWork"
            glbSQL = glbSQL & " where cdPessoa =" & locCdPessoaAux
            glbSQL = glbSQL & " and CdDependente = " & vSeqDep
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWk) Then Exit Sub
            ' Only absent numbers are inserted, using defaults: name "Dep n", birth date glbDtRef,
            ' sex M, fixed codes 21 and 2, zero flags, blank registry office and a null registry
            ' date.
            If snpWk.EOF = True Then
                glbSQL = "INSERT INTO DependenteWork ("
                glbSQL = glbSQL & "cdPessoa, "
                glbSQL = glbSQL & "CdDependente, "
                glbSQL = glbSQL & "NmDependente, "
                glbSQL = glbSQL & "DtNascimento, "
                glbSQL = glbSQL & "TpSexoDependente, "
                glbSQL = glbSQL & "cdGrauDependencia, "
                glbSQL = glbSQL & "cdDeficiente,"
                glbSQL = glbSQL & "inEstuda,"
                glbSQL = glbSQL & "InTrabalha,"
                glbSQL = glbSQL & "cdTipoDeficiencia,"
                glbSQL = glbSQL & "nmCartorio,"
                glbSQL = glbSQL & "nrFolha,"
                glbSQL = glbSQL & "nrLivro,"
                glbSQL = glbSQL & "nrRegistro,"
                glbSQL = glbSQL & "dtRegistro)"
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(locCdPessoaAux)
                glbSQL = glbSQL & ", " & vSeqDep
                glbSQL = glbSQL & ", """ & supDuplicaAspas("Dep " & vSeqDep) & """"
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", """ & supDuplicaAspas("M") & """"
                glbSQL = glbSQL & ", " & 21
                glbSQL = glbSQL & ",2"
                glbSQL = glbSQL & ",0" ' inEstuda
                glbSQL = glbSQL & ",0" ' inTrabalha
                glbSQL = glbSQL & ",0" ' cdTipoDeficiencia
                glbSQL = glbSQL & ",' '" ' nmCartorio
                glbSQL = glbSQL & ",0" ' nrFolha
                glbSQL = glbSQL & ",0" ' nrLivro
                glbSQL = glbSQL & ",0" ' nrRegistro
                glbSQL = glbSQL & ",null" ' Dt Registro
                glbSQL = glbSQL & ")"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub
            End If
            ' Closing on every pass lets snpWk be reopened by the next query.
            snpWk.Close()
        Next X

        ' Atualiza a tabela de dependentes referentes ao contrato

        vVerba = Val(locVerbaDependente(PIndex).campo1)

        ' Val turns a blank or non-numeric campo1 into 0. In that case only the dependents are
        ' committed, and no DependenteVerba rows are written.
        If vVerba = 0 Then

            supCommitTrans()
            Exit Sub
        End If
        'Permite a conversão das dependencias, de acordo com os contratos e cód da verba

        vSeqDep = locSeqDep

        ' vSeqDep was reset to locSeqDep, so this pass walks exactly the dependent numbers the
        ' first loop produced.
        For X = 1 To PQuantidade

            vSeqDep = vSeqDep + 1
            glbSQL = "select * from DependenteVerba"
            glbSQL = glbSQL & " where CdMatricula =" & LocMatricAntAux
            glbSQL = glbSQL & " and sqContrato = " & LocContrAntAux
            glbSQL = glbSQL & " and CdDependente = " & vSeqDep
            glbSQL = glbSQL & " and cdVerba =" & vVerba
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWk) Then Exit Sub

            ' A link that already exists for this contract, dependent and verba is kept. Only
            ' missing ones are inserted, with zero faixa codes and proportional flag.
            If snpWk.EOF Then
                glbSQL = "INSERT INTO DependenteVerba ("
                glbSQL = glbSQL & "CdMatricula, "
                glbSQL = glbSQL & "sqContrato, "
                glbSQL = glbSQL & "cdPessoa, "
                glbSQL = glbSQL & "CdDependente, "
                glbSQL = glbSQL & "CdVerba, "
                glbSQL = glbSQL & "NrIdadeLimite, "
                glbSQL = glbSQL & "cdFaixaIdade, "
                glbSQL = glbSQL & "cdFaixaCalculo,"
                glbSQL = glbSQL & "inProporcionalInicio)"

                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & LocMatricAntAux
                glbSQL = glbSQL & ", " & LocContrAntAux
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locCdPessoaAux)
                glbSQL = glbSQL & ", " & vSeqDep
                glbSQL = glbSQL & ", " & vVerba
                glbSQL = glbSQL & ", " & 99 ' Limite de Idade
                glbSQL = glbSQL & ", " & 0 '  FaixaIdade
                glbSQL = glbSQL & ", " & 0 '  FaixaCalculo
                glbSQL = glbSQL & ", " & 0 '  inProporcioana InicioPessoal
                glbSQL = glbSQL & ")"

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub
            End If
            snpWk.Close()

        Next X
        ' The commit comes after both loops, so the dependents and their verba links are committed
        ' together.
        supCommitTrans()
    End Sub
    ' Solicitacao 0024105
    Private Function IncluiEnderecoPessoa() As Boolean
        Dim vCdBairro As Short ' 00412339
        ' Resolves the neighbourhood named at positions 2064-2113 of locLinha, then writes the
        ' person's address. Returns False as soon as any query fails and True after the address
        ' insert. When that name is blank no lookup happens, and vCdBairro stays at its default 0.
        If Trim(Mid(locLinha, 2064, 50)) <> "" Then
            ' The code from CodigoBairro is used only when no matching row exists; a found row's
            ' own cdBairro replaces it.
            vCdBairro = CodigoBairro()
            glbSQL = "Select * from Bairro"
            glbSQL = glbSQL & " where cdPais =" & supConverteNumeroFormatoAmericano(loccdPais)
            glbSQL = glbSQL & "   and cdUF = " & loccdUf
            glbSQL = glbSQL & "   and cdMunicipio = " & locCdMunic
            ' Matching is on the upper-cased, trimmed name within the same country, UF and
            ' municipality, so names differing only in letter case reuse one row. The result is
            ' read from glbSnapShot, since no recordset is passed.
            glbSQL = glbSQL & "   and ucase(nmBairro) = """ & supDuplicaAspas(UCase(Trim(Mid(locLinha, 2064, 50)))) & """"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                Return False
            End If
            If glbSnapShot.EOF Then
                locSQL = "INSERT INTO Bairro ("
                ' Solicitacao CQ000003287
                locSQL = locSQL & "cdPais, "
                locSQL = locSQL & "cdUf, "
                locSQL = locSQL & "cdMunicipio, "
                locSQL = locSQL & "cdBairro, "
                locSQL = locSQL & "NmBairro) "
                locSQL = locSQL & "VALUES ("
                locSQL = locSQL & supConverteNumeroFormatoAmericano(loccdPais)
                locSQL = locSQL & ", " & loccdUf
                locSQL = locSQL & ", " & locCdMunic
                locSQL = locSQL & ", " & vCdBairro
                ' The stored name is cut to the first 30 characters, while the lookup above
                ' compares up to 50.
                locSQL = locSQL & ", """ & supDuplicaAspas(Trim(Mid(locLinha, 2064, 30))) & """"
                locSQL = locSQL & ")"
                If supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    Return False
                End If
            Else
                vCdBairro = glbSnapShot("cdBairro").Value
            End If
            ' Reached on both the insert and the reuse paths. The insert was built in locSQL, so
            ' glbSQL still holds the lookup text at this point.
            glbSnapShot.Close()
        End If

        glbSQL = "INSERT INTO EnderecoPessoa ("
        glbSQL = glbSQL & "cdPessoa, "
        glbSQL = glbSQL & "DsEndereco, "
        glbSQL = glbSQL & "cdBairro, "
        glbSQL = glbSQL & "CdCep) "

        glbSQL = glbSQL & "VALUES ("
        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(Loccdpessoa)
        ' The street text comes from positions 3002-3051 and goes through Converte_TextoC before
        ' its quotes are doubled.
        glbSQL = glbSQL & ", """ & supDuplicaAspas(Converte_TextoC(Mid(locLinha, 3002, 50))) & """"
        ' Solicitacao CQ0000002899
        glbSQL = glbSQL & ", " & vCdBairro
        ' The CEP is the five characters at position 88 followed by the three at 865. Each part
        ' goes through its own zero mask, and the two are joined with no separator, giving eight
        ' digits when both parts are numeric.
        glbSQL = glbSQL & ", " & VB6Methods.Format6(Mid(locLinha, 88, 5), "00000", 0, 0) _
                                & VB6Methods.Format6(Mid(locLinha, 865, 3), "000", 0, 0)
        glbSQL = glbSQL & ")"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' Records an EventoFuncional row only when the two-character code at positions 302-303 is
    ''' nonzero. Otherwise it returns True without touching the database. False means the insert
    ''' failed.
    ''' </summary>
    Private Function IncluiEventoPessoa() As Boolean
        IncluiEventoPessoa = True
        If Val(Mid(locLinha, 302, 2)) <> 0 Then
            glbSQL = "INSERT INTO EventoFuncional ("
            glbSQL = glbSQL & "cdPessoa, "
            glbSQL = glbSQL & "dtEventoOcorrencia, "
            glbSQL = glbSQL & "cdEvento, "
            glbSQL = glbSQL & "cdOcorrencia, "
            glbSQL = glbSQL & "cdNivel, "
            glbSQL = glbSQL & "CdMatricula, "
            glbSQL = glbSQL & "sqContrato, "
            glbSQL = glbSQL & "dsObservacao) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & Loccdpessoa
            ' Eight characters at position 111 are masked as 00/00/0000 and parsed by DateValue,
            ' so their reading follows the system date settings. The result is then rewritten
            ' month-first for the literal. A blank or invalid field makes DateValue raise an
            ' error.
            glbSQL = glbSQL & ", #" & VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 111, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
            ' cdEvento is fixed at 1. Nivel, matricula and contrato are written as 0, and the
            ' observation as a single space.
            glbSQL = glbSQL & ", " & 1
            glbSQL = glbSQL & ", " & Val(Mid(locLinha, 302, 2))   ' Cód. Ocorrência
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
            glbSQL = glbSQL & ")"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                IncluiEventoPessoa = False
                Exit Function
            End If
        End If

    End Function

    ''' <summary>
    ''' Creates a Foto row holding only Loccdpessoa. Returns -1, the VB value of True, on success,
    ''' or 0 when supCreateRecordset reports failure.
    ''' </summary>
    Private Function IncluiFoto() As Short

        glbSQL = "INSERT INTO Foto ("
        glbSQL = glbSQL & "cdPessoa) "
        glbSQL = glbSQL & "VALUES ("
        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(Loccdpessoa)
        glbSQL = glbSQL & ")"

        IncluiFoto = -1

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            IncluiFoto = 0
        End If

    End Function
End Class
