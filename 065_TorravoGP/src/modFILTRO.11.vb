' Loads the secondary recordsets of a report, each built from the row that ArraySnapshot(0)
' currently points to, so that master recordset must be open and positioned before any of these
' procedures runs. Each CarregaSnapshot procedure does nothing unless its ArrayHabilitaSnapshot
' flag is set. When it runs, it builds a SQL string and, if parGerador is nonzero, appends the
' MontaFiltroGerador filter. It then opens the result into the ArraySnapshot slot with its own
' number. A failed open sets glbRelatorioCancelado, and two procedures also raise
' glbMaiorOcorrencia to the largest row count seen.
Imports SULibrary
Imports VBLibrary

Partial Public Module modFILTRO

    ''' <summary>
    ''' Fetches every verba of every dependent of the current contract, with the dependent's
    ''' personal, registry and kinship data. Rows are matched by matricula and contract, and
    ''' dependents are limited to those of the person in ArraySnapshot(0).
    ''' </summary>
    Public Sub CarregaSnapshot47(PseCalculo As Short, parGerador As Short)
        Dim locSqlFiltro As String = ""
        If ArrayHabilitaSnapshot(47) Then

            locSqlFiltro = "SELECT distinct Dependenteverba.*, Dependente.CdGrauDependencia, "
            ' Dependent columns are aliased (Nmdependente, TpSexoDependente) so they cannot be
            ' confused with the holder's own Pessoa columns in the same report.
            locSqlFiltro = locSqlFiltro & " GrauDependencia.DsGrauDependencia, NmPessoa as Nmdependente, DtNascimento, TpSexo as TpSexoDependente, Pessoa.cdTipoDeficiencia, cdDeficiente, dtRegistro, nmCartorio, nrFolha, nrLivro, nrRegistro, nrCpf, nrIdentidade, nmOrgaoIdentidade, sgEstadoIdentidade, dtExpedicaoIdentidade,"
            locSqlFiltro = locSqlFiltro & " Verba.DsVerba , Verba.dsAbreviada, Dependente.cdpessoadependente"
            locSqlFiltro = locSqlFiltro & " From Dependenteverba, Verba, dependente, pessoa, GrauDependencia "
            locSqlFiltro = locSqlFiltro & " WHERE (Dependenteverba.cdMatricula = " & ArraySnapshot(0).Fields("cdMatricula").Value
            locSqlFiltro = locSqlFiltro & " AND    Dependenteverba.sqContrato = " & ArraySnapshot(0).Fields("sqContrato").value & ")"
            locSqlFiltro = locSqlFiltro & " AND   (Dependenteverba.cdVerba = Verba.cdVerba)"
            locSqlFiltro = locSqlFiltro & " AND   (Dependenteverba.CdDependente = dependente.CdDependente) "
            locSqlFiltro = locSqlFiltro & " AND   (Dependente.cdPessoa = " & ArraySnapshot(0).Fields("Pessoa").value & ")"
            locSqlFiltro = locSqlFiltro & " AND   (Dependente.cdpessoadependente = Pessoa.cdPessoa)"
            locSqlFiltro = locSqlFiltro & " AND   (Dependente.cdGrauDependencia = GrauDependencia.cdGrauDependencia )"
            ' parGerador is a Short tested as a Boolean, so any nonzero value appends the filter;
            ' it lands after the WHERE conditions and before ORDER BY, so its text must read as a
            ' continuation of the WHERE clause.
            If parGerador Then
                locSqlFiltro = locSqlFiltro & MontaFiltroGerador("DependenteVerba, Verba ")
            End If
            ' Sorting by dependent and then verba keeps each dependent's rows together for the
            ' report.
            locSqlFiltro = locSqlFiltro & " Order by Dependenteverba.cdDependente, Dependenteverba.cdverba"

            If Not supCreateRecordset(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, ArraySnapshot(47)) Then
                glbRelatorioCancelado = True

            Else

                ' Only a non-empty result can raise the shared maximum. For example, if
                ' glbMaiorOcorrencia is 3 and this query returns 5 rows it becomes 5; a result of
                ' 2 rows leaves it at 3, and an empty one changes nothing.
                If ArraySnapshot(47).EOF = False Then
                    If glbMaiorOcorrencia < ArraySnapshot(47).RecordCount Then
                        glbMaiorOcorrencia = ArraySnapshot(47).RecordCount
                    End If
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Loads the Escala row whose code is the work schedule (cdEscalaTrabalho) of the current
    ''' record; CarregaSnapshot6 reads the same table by a different key.
    ''' </summary>
    Public Sub CarregaSnapshot5(PseCalculo As Short, parGerador As Short)

        Dim locSqlFiltro As String = ""

        If ArrayHabilitaSnapshot(5) Then

            locSqlFiltro = "SELECT "
            locSqlFiltro = locSqlFiltro & "Escala.* "
            locSqlFiltro = locSqlFiltro & "From Escala "
            locSqlFiltro = locSqlFiltro & " WHERE Escala.cdEscala = " & ArraySnapshot(0).Fields("cdEscalaTrabalho").value

            If parGerador Then
                locSqlFiltro = locSqlFiltro & MontaFiltroGerador("Escala")
            End If

            If Not supCreateRecordset(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, ArraySnapshot(5)) Then
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Same Escala query as CarregaSnapshot5, but keyed by cdEscalaRepouso and stored in slot 6, so
    ''' both schedules can be open at once.
    ''' </summary>
    Public Sub CarregaSnapshot6(PseCalculo As Short, parGerador As Short)

        Dim locSqlFiltro As String = ""

        If ArrayHabilitaSnapshot(6) Then

            locSqlFiltro = "SELECT "
            locSqlFiltro = locSqlFiltro & "Escala.* "
            locSqlFiltro = locSqlFiltro & "From Escala "
            locSqlFiltro = locSqlFiltro & " WHERE Escala.cdEscala = " & ArraySnapshot(0).Fields("cdEscalaRepouso").value
            If parGerador Then
                locSqlFiltro = locSqlFiltro & MontaFiltroGerador("Escala")
            End If

            If Not supCreateRecordset(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, ArraySnapshot(6)) Then
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Loads the union record for the current contract's cdSindicato; unlike slots 47 and 9 it does
    ''' not touch glbMaiorOcorrencia.
    ''' </summary>
    Public Sub CarregaSnapshot7(PseCalculo As Short, parGerador As Short)

        Dim locSqlFiltro As String = ""

        If ArrayHabilitaSnapshot(7) Then

            locSqlFiltro = "SELECT "
            locSqlFiltro = locSqlFiltro & "Sindicato.* "
            locSqlFiltro = locSqlFiltro & "From Sindicato "
            locSqlFiltro = locSqlFiltro & " WHERE Sindicato.cdSindicato = " & ArraySnapshot(0).Fields("cdSindicato").value
            If parGerador Then
                locSqlFiltro = locSqlFiltro & MontaFiltroGerador("Sindicato")
            End If

            If Not supCreateRecordset(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, ArraySnapshot(7)) Then
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    Public Sub CarregaSnapshot8(PseCalculo As Short, parGerador As Short)

        Dim locSqlFiltro As String = ""

        If ArrayHabilitaSnapshot(8) Then

            locSqlFiltro = "SELECT "
            locSqlFiltro = locSqlFiltro & "Nacionalidade.* "
            ' The fragments are joined with no separator, so each one must start or end with a
            ' space; here the space opens the next fragment.
            locSqlFiltro = locSqlFiltro & "From Nacionalidade"
            locSqlFiltro = locSqlFiltro & " WHERE Nacionalidade.cdNacionalidade = " & ArraySnapshot(0).Fields("cdNacionalidade").value
            If parGerador Then
                locSqlFiltro = locSqlFiltro & MontaFiltroGerador("Nacionalidade")
            End If


            If Not supCreateRecordset(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, ArraySnapshot(8)) Then
                glbRelatorioCancelado = True
            End If

        End If

    End Sub


    ''' <summary>
    ''' Loads the address of the current person along one of three query shapes. A nonzero
    ''' cdLogradouro uses the street registry, and a zero value uses the free-text EnderecoPessoa
    ''' address. The latter joins Bairro only when the address carries a positive neighbourhood
    ''' code.
    ''' </summary>
    Public Sub CarregaSnapshot9(PseCalculo As Short, parGerador As Short)

        Dim locSqlFiltro As String = ""
        Dim ExistTabelaAux As String = ""

        If ArrayHabilitaSnapshot(9) Then

            ' Zero means the record is not tied to a registered street, so the address comes from
            ' EnderecoPessoa instead.
            If ArraySnapshot(0).Fields("cdLogradouro").Value = 0 Then

                ' This probe is opened without a target slot, so its rows are read through
                ' glbSnapShot and closed right after; if the open fails, the code falls back to
                ' the query without Bairro.
                locSqlFiltro = "Select * from EnderecoPessoa where cdPessoa = " & ArraySnapshot(0).Fields("Pessoa").value

                If Not supCreateRecordset(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                    ExistTabelaAux = "N"
                Else
                    ' Only the first EnderecoPessoa row is examined. A null, zero or negative
                    ' cdBairro (for example Val("0") = 0) gives "N", and a value such as 12 gives
                    ' "S".
                    If Not glbSnapShot.EOF Then
                        If IsNull(glbSnapShot("cdBairro").Value) Then
                            ExistTabelaAux = "N"
                        ElseIf Val(glbSnapShot("cdBairro").Value) > 0 Then
                            ExistTabelaAux = "S"

                        Else
                            ExistTabelaAux = "N"
                        End If
                    Else
                        ExistTabelaAux = "N"
                    End If
                    glbSnapShot.Close()

                End If

                If ExistTabelaAux = "N" Then


                    ' Without a neighbourhood, literal columns stand in for nmBairro,
                    ' cdLogradouro, nrSegmento, dsSegmento, cdTipoLogradouro and naTipoLogradouro,
                    ' and dsEndereco is exposed as both nmLogradouro and naLogradouro. The result
                    ' therefore carries the same column names as the Bairro branch below.
                    locSqlFiltro = "Select Pais.*, EnderecoPessoa.cdBairro, EnderecoPessoa.CdCep as CdCep, EnderecoPessoa.dsEndereco as nmLogradouro, EnderecoPessoa.dsEndereco as naLogradouro, UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF, Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio, Municipio.sgMunicipio,"
                    locSqlFiltro = locSqlFiltro & " ' '  as nmBairro,  '0' as cdLogradouro, '0' as nrSegmento, ' ' as dsSegmento, '0' as cdTipoLogradouro, ' ' as naTipoLogradouro"
                    locSqlFiltro = locSqlFiltro & " FROM Pessoa, EnderecoPessoa, Pais, UnidadeFederacao, Municipio"
                    locSqlFiltro = locSqlFiltro & " WHERE Pessoa.cdPessoa = " & ArraySnapshot(0).Fields("Pessoa").value
                    locSqlFiltro = locSqlFiltro & " and Pessoa.cdPessoa = EnderecoPessoa.cdPessoa"

                    locSqlFiltro = locSqlFiltro & " and Pessoa.cdPais = Pais.cdPais"


                    ' UF and municipality are matched on their full composite keys (country, UF,
                    ' municipality) taken from Pessoa, not from the address row.
                    locSqlFiltro = locSqlFiltro & " and (UnidadeFederacao.cdUF = Pessoa.cdUF"
                    locSqlFiltro = locSqlFiltro & " and  UnidadeFederacao.cdPais = Pessoa.cdPais)"
                    locSqlFiltro = locSqlFiltro & " and (Municipio.cdMunicipio = Pessoa.cdMunicipio"
                    locSqlFiltro = locSqlFiltro & " and  Municipio.cdUF = Pessoa.cdUF"
                    locSqlFiltro = locSqlFiltro & " and  Municipio.cdPais = Pessoa.cdPais)"

                    If parGerador Then
                        locSqlFiltro = locSqlFiltro & MontaFiltroGerador("Pessoa, EnderecoPessoa, Pais, UnidadeFederacao, Municipio")
                    End If


                Else

                    ' Same shape as the branch above, but nmBairro comes from Bairro. Because the
                    ' join is inner, a cdBairro with no matching Bairro row for that country, UF
                    ' and municipality yields no row at all.
                    locSqlFiltro = "Select Pais.*, EnderecoPessoa.cdBairro, EnderecoPessoa.CdCep as CdCep, EnderecoPessoa.dsEndereco as nmLogradouro, EnderecoPessoa.dsEndereco as naLogradouro,"
                    locSqlFiltro = locSqlFiltro & " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF,"
                    locSqlFiltro = locSqlFiltro & " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio, Municipio.sgMunicipio,"
                    locSqlFiltro = locSqlFiltro & " Bairro.nmBairro, "
                    locSqlFiltro = locSqlFiltro & " '0' as cdLogradouro, '0' as nrSegmento, ' ' as dsSegmento, '0' as cdTipoLogradouro, ' ' as naTipoLogradouro"
                    locSqlFiltro = locSqlFiltro & " FROM Pessoa, EnderecoPessoa, Pais, UnidadeFederacao, Municipio, Bairro"
                    locSqlFiltro = locSqlFiltro & " WHERE Pessoa.cdPessoa = " & ArraySnapshot(0).Fields("Pessoa").value
                    locSqlFiltro = locSqlFiltro & " and Pessoa.cdPessoa = EnderecoPessoa.cdPessoa"

                    locSqlFiltro = locSqlFiltro & " and Pessoa.cdPais = Pais.cdPais"


                    locSqlFiltro = locSqlFiltro & " and (UnidadeFederacao.cdUF = Pessoa.cdUF"
                    locSqlFiltro = locSqlFiltro & " and  UnidadeFederacao.cdPais = Pessoa.cdPais)"
                    locSqlFiltro = locSqlFiltro & " and (Municipio.cdMunicipio = Pessoa.cdMunicipio"
                    locSqlFiltro = locSqlFiltro & " and  Municipio.cdUF = Pessoa.cdUF"
                    locSqlFiltro = locSqlFiltro & " and  Municipio.cdPais = Pessoa.cdPais)"

                    locSqlFiltro = locSqlFiltro & " and (Bairro.cdPais = Pessoa.cdPais"
                    locSqlFiltro = locSqlFiltro & " and  Bairro.cdUF = Pessoa.cdUF"
                    locSqlFiltro = locSqlFiltro & " and  Bairro.cdMunicipio = Pessoa.cdMunicipio"
                    locSqlFiltro = locSqlFiltro & " and  Bairro.cdBairro = EnderecoPessoa.cdBairro)"

                    If parGerador Then
                        locSqlFiltro = locSqlFiltro & MontaFiltroGerador("Pessoa, EnderecoPessoa, Pais, UnidadeFederacao, Municipio, Bairro")
                    End If


                End If


            Else

                ' Registered-street case: the row is located in PosicaoLogradouro by country, UF,
                ' municipality, street code and segment number, all taken from ArraySnapshot(0).
                locSqlFiltro = "Select Pais.*, TipoLogradouro.*,"
                locSqlFiltro = locSqlFiltro & " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF,"
                locSqlFiltro = locSqlFiltro & " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio, Municipio.sgMunicipio,"
                locSqlFiltro = locSqlFiltro & " Logradouro.cdLogradouro, Logradouro.nmLogradouro, Logradouro.naLogradouro,"
                locSqlFiltro = locSqlFiltro & " PosicaoLogradouro.nrSegmento, PosicaoLogradouro.dsSegmento, PosicaoLogradouro.cdCEP,"
                locSqlFiltro = locSqlFiltro & " Bairro.cdBairro, Bairro.nmBairro "
                locSqlFiltro = locSqlFiltro & " from Pais, UnidadeFederacao, Municipio, Logradouro, PosicaoLogradouro, TipoLogradouro, Bairro"

                locSqlFiltro = locSqlFiltro & " Where PosicaoLogradouro.cdPais = " & ArraySnapshot(0).Fields("cdPais").value
                locSqlFiltro = locSqlFiltro & " and   PosicaoLogradouro.cdUF = " & ArraySnapshot(0).Fields("cdUF").value
                locSqlFiltro = locSqlFiltro & " and   PosicaoLogradouro.cdMunicipio = " & ArraySnapshot(0).Fields("CdMunicipio").value
                locSqlFiltro = locSqlFiltro & " and   PosicaoLogradouro.cdLogradouro = " & ArraySnapshot(0).Fields("cdLogradouro").value
                locSqlFiltro = locSqlFiltro & " and   PosicaoLogradouro.nrSegmento = " & ArraySnapshot(0).Fields("nrSegmento").value
                ' Every lookup table is joined on the full composite key of PosicaoLogradouro, so
                ' one position row gives at most one row per matching lookup.
                locSqlFiltro = locSqlFiltro & " and   Pais.cdPais = PosicaoLogradouro.cdPais"
                locSqlFiltro = locSqlFiltro & " and  (UnidadeFederacao.cdUF = PosicaoLogradouro.cdUF"
                locSqlFiltro = locSqlFiltro & " and   UnidadeFederacao.cdPais = PosicaoLogradouro.cdPais)"
                locSqlFiltro = locSqlFiltro & " and  (Municipio.cdMunicipio = PosicaoLogradouro.cdMunicipio"
                locSqlFiltro = locSqlFiltro & " and   Municipio.cdUF = PosicaoLogradouro.cdUF"
                locSqlFiltro = locSqlFiltro & " and   Municipio.cdPais = PosicaoLogradouro.cdPais)"
                locSqlFiltro = locSqlFiltro & " and  (Logradouro.cdMunicipio = PosicaoLogradouro.cdMunicipio"
                locSqlFiltro = locSqlFiltro & " and   Logradouro.cdUF = PosicaoLogradouro.cdUF"
                locSqlFiltro = locSqlFiltro & " and   Logradouro.cdPais = PosicaoLogradouro.cdPais"
                ' The street code is compared to the snapshot value again here instead of to
                ' PosicaoLogradouro.cdLogradouro, so both must agree for a row to survive.
                locSqlFiltro = locSqlFiltro & " and   Logradouro.cdLogradouro = " & ArraySnapshot(0).Fields("cdLogradouro").value & ")"

                locSqlFiltro = locSqlFiltro & " and   TipoLogradouro.cdTipoLogradouro = PosicaoLogradouro.cdTipoLogradouro"

                locSqlFiltro = locSqlFiltro & " and  (Bairro.cdBairro = PosicaoLogradouro.cdBairro"
                locSqlFiltro = locSqlFiltro & " and   Bairro.cdUF = PosicaoLogradouro.cdUF"
                locSqlFiltro = locSqlFiltro & " and   Bairro.cdMunicipio = PosicaoLogradouro.cdMunicipio"
                locSqlFiltro = locSqlFiltro & " and   Bairro.cdPais = PosicaoLogradouro.cdPais)"

                If parGerador Then
                    locSqlFiltro = locSqlFiltro & MontaFiltroGerador("Pais, UnidadeFederacao, Municipio, Logradouro, PosicaoLogradouro, TipoLogradouro, Bairro")
                End If

            End If

            ' Whichever of the three branches built the SQL, the result is opened into slot 9 in
            ' one place.
            If Not supCreateRecordset(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, ArraySnapshot(9)) Then
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Loads each enabled variable table for the given person or contract into the
    ''' ArrayCadastroVariavel slot with the same index. The loop starts at 1, so entry 0 is never
    ''' read. The table name is built from the index; for example, Indice 3 queries VAR_TABELA3.
    ''' </summary>
    Public Sub CarregaSnapshotVariavel(PcdPessoa As Integer, PcdMatricula As Integer, pSqContrato As Short)

        Dim Indice As Short

        For Indice = 1 To VB6ArrayMethods.UBound6(ArrayVariavel, 1)

            If ArrayVariavel(Indice).inHabilitado Then

                locSqlFiltro = "Select * from VAR_TABELA" & Indice & " Where "
                ' inTipoChave 1 keys the table by person in campo1. Any other value keys it by
                ' contract, so PcdMatricula 120 with pSqContrato 1 gives "(campo1 = 120 and campo2
                ' = 1)".
                If ArrayVariavel(Indice).inTipoChave = 1 Then
                    locSqlFiltro = locSqlFiltro & " campo1 = " & PcdPessoa
                Else
                    locSqlFiltro = locSqlFiltro & " (campo1 = " & PcdMatricula
                    locSqlFiltro = locSqlFiltro & " and campo2 = " & pSqContrato & ")"
                End If

                ' Only table 19, only when glbPlataforma is 2 and only when glbNomeEmpresa
                ' contains a specific text, is sorted newest first. Here campo3 is read as a date
                ' after "01/" is prefixed to it.
                If Indice = 19 And glbPlataforma = 2 And InStr(glbNomeEmpresa, "Obrorix") > 0 Then
                    locSqlFiltro = locSqlFiltro + " order by convert(datetime,('01/' + campo3),103)  desc"
                End If

                If Not supCreateRecordset(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, ArrayCadastroVariavel(Indice)) Then
                    glbRelatorioCancelado = True
                    ' Unlike the snapshot loaders, the first failed open stops the loop, so tables
                    ' with higher indexes are left unloaded for this call.
                    Exit Sub
                Else
                    ' As in CarregaSnapshot47, a non-empty result can only raise
                    ' glbMaiorOcorrencia and never lower it, so the shared value ends as the
                    ' largest count across every table and snapshot loaded.
                    If ArrayCadastroVariavel(Indice).EOF = False Then
                        If glbMaiorOcorrencia < ArrayCadastroVariavel(Indice).RecordCount Then
                            glbMaiorOcorrencia = ArrayCadastroVariavel(Indice).RecordCount
                        End If
                    End If
                End If

            End If

        Next

    End Sub

End Module
