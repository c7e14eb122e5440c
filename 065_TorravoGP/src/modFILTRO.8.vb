' Loads the lookup recordsets numbered 3 and 20 to 29 for the record currently held in
' ArraySnapshot(0), each into its own slot of the shared ArraySnapshot array. Each routine runs
' only when the matching entry of ArrayHabilitaSnapshot is nonzero. It builds a SQL string from
' key columns of ArraySnapshot(0), appends the MontaFiltroGerador text when parGerador is nonzero,
' and opens the result with supCreateRecordset against the company database. ArraySnapshot(0) must
' therefore already sit on a record before any of these routines is called. A failed open raises
' nothing here; it sets glbRelatorioCancelado for the caller, and the multi-row snapshots 28 and
' 29 also raise glbMaiorOcorrencia to the largest row count seen.
Option Strict Off
Option Explicit On

Imports GP.Global.ContextoAplicacao
Imports GP.Global.VariaveisGlobaisEmpresa
Imports GP.Global.GPGeral
Imports GP.Global.VariaveisGlobaisProcesso
Imports GP.Global.GPProcessos
Imports GP.Global.GPLDO
Imports GP.Global.ControleGlobal
Imports GARMETIX.eSocial.eSocialFila
Imports VBLibrary.DAOCollectionExtensions
Imports GP.Global
Imports SULibrary

Partial Module modFILTRO

    ''' <summary>
    ''' Fills slot 20 with the country, state and municipality of birth of the current record. The
    ''' tables are joined by commas in the FROM clause, so no row comes back unless all three match.
    ''' </summary>
    Public Sub CarregaSnapshot20(ByVal PseCalculo As Short, ByVal parGerador As Short)
        Dim strSQL As String

        ' Chamado por: SETSNP e CarregaSnapshot
        ' Retorno....: Nulo

        strSQL = ""

        If ArrayHabilitaSnapshot(20) <> 0 Then
            strSQL = "Select Pais.*,"
            strSQL = strSQL & " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF,"
            strSQL = strSQL & " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio"
            strSQL = strSQL & " from Pais, UnidadeFederacao, Municipio"
            ' The state is matched by its acronym, so that value is quoted, while the country and
            ' city codes are concatenated unquoted as numbers. The later join also requires the
            ' state's cdUF to equal the city's cdUF, so a birth city that lies outside the given
            ' state yields an empty slot.
            strSQL = strSQL & " Where Municipio.cdPais = " & ArraySnapshot(0).Fields.Item("cdPaisNascimento").Value

            strSQL = strSQL & " and UnidadeFederacao.sgUF = '" & ArraySnapshot(0).Fields.Item("sgEstadoNascimento").Value & "'"
            strSQL = strSQL & " and Municipio.cdMunicipio = " & ArraySnapshot(0).Fields.Item("cdCidadeNascimento").Value
            strSQL = strSQL & " and Pais.cdPais = Municipio.cdPais"
            strSQL = strSQL & " and UnidadeFederacao.cdPais = Pais.cdPais"
            strSQL = strSQL & " and (UnidadeFederacao.cdUF = Municipio.cdUF"
            strSQL = strSQL & " and  UnidadeFederacao.cdPais = Municipio.cdPais)"

            ' parGerador is a Short, so any nonzero value appends the filter and zero skips it.
            ' The table list passed is the same list used in the FROM clause.
            If parGerador Then strSQL = strSQL & MontaFiltroGerador("Pais,UnidadeFederacao,Municipio")

            ' supCreateRecordset reports success through its Boolean result and puts the recordset
            ' in the last argument. On False the report is only flagged as cancelled, and the
            ' routine simply ends.
            If Not (supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, REPONLY, glbPlataforma, ArraySnapshot(20))) Then
                glbRelatorioCancelado = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills slot 21 with the occurrences of the event held in glbcdEventoInstrucao that
    ''' EventoFuncional links to the person of the current record.
    ''' </summary>
    Public Sub CarregaSnapshot21(ByVal PseCalculo As Short, ByVal parGerador As Short)
        Dim strSQL As String

        ' Chamado por: SETSNP e CarregaSnapshot
        ' Objetivo...: Carregar Instrucao 
        ' Retorno....: Nulo
        strSQL = ""

        If ArrayHabilitaSnapshot(21) <> 0 Then

            strSQL = "SELECT EventoOcorrencia.* From EventoOcorrencia, EventoFuncional"
            strSQL = strSQL & " WHERE EventoOcorrencia.cdEvento = " & glbcdEventoInstrucao
            strSQL = strSQL & " and EventoOcorrencia.cdEvento = EventoFuncional.cdEvento"
            strSQL = strSQL & " and EventoFuncional.cdOcorrencia = EventoOcorrencia.cdOcorrencia"
            strSQL = strSQL & " and EventoFuncional.cdPessoa = " & ArraySnapshot(0).Fields.Item("Pessoa").Value
            ' Fixing cdMatricula and sqContrato at zero keeps only entries recorded for the person
            ' itself, not for any enrollment or contract.
            strSQL = strSQL & " and EventoFuncional.cdMatricula = 0"
            strSQL = strSQL & " and EventoFuncional.sqContrato = 0"

            If parGerador Then strSQL = strSQL & MontaFiltroGerador("EventoOcorrencia,EventoFuncional")

            If Not (supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, REPONLY, glbPlataforma, ArraySnapshot(21))) Then
                glbRelatorioCancelado = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Slots 22, 23 and 24 run the same bank and branch query. They differ only in which pair of
    ''' ArraySnapshot(0) columns supplies the numbers: the current account here, the cheque account
    ''' in 23, and the FGTS account in 24.
    ''' </summary>
    Public Sub CarregaSnapshot22(ByVal PseCalculo As Short, ByVal parGerador As Short)
        Dim strSQL As String

        ' Chamado por: SETSNP e CarregaSnapshot
        ' Retorno....: Nulo
        strSQL = ""

        If ArrayHabilitaSnapshot(22) <> 0 Then
            strSQL = "SELECT Banco.*, Agencia.nrAgencia, Agencia.dgAgencia, Agencia.nmAgencia"
            strSQL = strSQL & " FROM Banco, Agencia"

            ' A branch number is only meaningful together with its bank number, so both the bank
            ' and the branch are filtered on, and Banco is joined through nrBanco.
            strSQL = strSQL & " WHERE Agencia.nrBanco = " & ArraySnapshot(0).Fields.Item("nrBancoContaCorrente").Value
            strSQL = strSQL & " and Agencia.nrAgencia = " & ArraySnapshot(0).Fields.Item("nrAgenciaContaCorrente").Value
            strSQL = strSQL & " and Banco.nrBanco = Agencia.nrBanco;"

            If parGerador Then strSQL = strSQL & MontaFiltroGerador("Banco,Agencia")

            If Not (supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, REPONLY, glbPlataforma, ArraySnapshot(22))) Then
                glbRelatorioCancelado = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same bank and branch query as slot 22, keyed on the cheque bank and branch columns of the
    ''' current record.
    ''' </summary>
    Public Sub CarregaSnapshot23(ByVal PseCalculo As Short, ByVal parGerador As Short)
        Dim strSQL As String

        ' Chamado por: SETSNP e CarregaSnapshot
        ' Retorno....: Nulo
        strSQL = ""

        If ArrayHabilitaSnapshot(23) <> 0 Then
            strSQL = "SELECT Banco.*, Agencia.nrAgencia, Agencia.dgAgencia, Agencia.nmAgencia"
            strSQL = strSQL & " FROM Banco, Agencia"

            strSQL = strSQL & " WHERE Agencia.nrBanco = " & ArraySnapshot(0).Fields.Item("nrBancoCheque").Value
            strSQL = strSQL & " and Agencia.nrAgencia = " & ArraySnapshot(0).Fields.Item("nrAgenciaCheque").Value
            strSQL = strSQL & " and Banco.nrBanco = Agencia.nrBanco;"

            If parGerador Then strSQL = strSQL & MontaFiltroGerador("Banco,Agencia")

            If Not (supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, REPONLY, glbPlataforma, ArraySnapshot(23))) Then
                glbRelatorioCancelado = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same bank and branch query as slot 22, keyed on the FGTS account bank and branch columns of
    ''' the current record.
    ''' </summary>
    Public Sub CarregaSnapshot24(ByVal PseCalculo As Short, ByVal parGerador As Short)
        Dim strSQL As String

        ' Chamado por: SETSNP e CarregaSnapshot
        ' Retorno....: Nulo
        strSQL = ""

        If ArrayHabilitaSnapshot(24) <> 0 Then
            strSQL = "SELECT Banco.*, Agencia.nrAgencia, Agencia.dgAgencia, Agencia.nmAgencia"
            strSQL = strSQL & " FROM Banco, Agencia"

            strSQL = strSQL & " WHERE Agencia.nrBanco = " & ArraySnapshot(0).Fields.Item("nrBancoContaFgts").Value
            strSQL = strSQL & " and Agencia.nrAgencia = " & ArraySnapshot(0).Fields.Item("nrAgenciaContaFgts").Value
            strSQL = strSQL & " and Banco.nrBanco = Agencia.nrBanco;"

            If parGerador Then strSQL = strSQL & MontaFiltroGerador("Banco,Agencia")

            If Not (supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, REPONLY, glbPlataforma, ArraySnapshot(24))) Then
                glbRelatorioCancelado = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills slot 25 with the branch of the current record and its full address. The query is
    ''' chosen by whether the branch points to a registered street (cdLogradouro) or keeps a
    ''' free-text address in EnderecoFilial.
    ''' </summary>
    Public Sub CarregaSnapshot25(ByVal PseCalculo As Short, ByVal parGerador As Short)
        Dim strSQL As String

        ' Chamado por: SETSNP e CarregaSnapshot
        ' Retorno....: Nulo
        strSQL = ""

        If ArrayHabilitaSnapshot(25) <> 0 Then

            strSQL = "SELECT * From Filial"
            strSQL = strSQL & " WHERE Filial.cdFilial = " & ArraySnapshot(0).Fields.Item("cdFilial").Value

            ' This first open only checks that the branch exists. If no row comes back, slot 25
            ' stays open and empty, and the address stage is skipped.
            If Not (supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, REPONLY, glbPlataforma, ArraySnapshot(25))) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If

            If ArraySnapshot(25).EOF = False Then
                ' The slot is closed here because the same slot is reopened below with the address
                ' query.
                ArraySnapshot(25).Close()

                strSQL = "SELECT * From Filial"
                strSQL = strSQL & " WHERE Filial.cdFilial = " & ArraySnapshot(0).Fields.Item("cdFilial").Value

                ' The branch row is read again into the shared snpWork recordset to supply the
                ' address keys used in the queries below.
                If Not (supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, REPONLY, glbPlataforma, snpWork)) Then
                    glbRelatorioCancelado = True
                    Exit Sub
                End If

                ' A cdLogradouro of zero means the branch has no street in Logradouro, so the
                ' address is taken from EnderecoFilial. For example, a branch with cdLogradouro 0
                ' takes this path. A branch with cdLogradouro 57 takes the other path, keyed by
                ' snpWork's cdPais, cdUF, cdMunicipio, 57 and nrSegmento.
                If snpWork.Item("cdLogradouro").Value = 0 Then
                    strSQL = "Select Empresa.nmEmpresa, Empresa.NaEmpresa, Empresa.dtFolha, Empresa.nrInscricao as EmpresanrInscricao, Filial.*, Pais.*, EnderecoFilial.*, EnderecoFilial.CdCep as CdCep, EnderecoFilial.dsEndereco as nmLogradouro, EnderecoFilial.dsEndereco as naLogradouro,"
                    strSQL = strSQL & " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF,"
                    strSQL = strSQL & " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio,"
                    strSQL = strSQL & " Bairro.nmBairro, "
                    ' These constant columns, together with dsEndereco exposed as nmLogradouro and
                    ' naLogradouro, give this query the same column names the registered-street
                    ' query returns. Code reading slot 25 then finds them on either path.
                    strSQL = strSQL & " '0' as cdLogradouro, '0' as nrSegmento, ' ' as dsSegmento, '0' as cdTipoLogradouro"
                    strSQL = strSQL & " FROM Empresa, Filial, EnderecoFilial, Pais, UnidadeFederacao, Municipio, Bairro"
                    strSQL = strSQL & " WHERE Filial.cdFilial = " & ArraySnapshot(0).Fields.Item("cdFilial").Value
                    strSQL = strSQL & " and Filial.cdFilial = EnderecoFilial.cdFilial"
                    strSQL = strSQL & " and Filial.cdPais = Pais.cdPais"
                    strSQL = strSQL & " and (UnidadeFederacao.cdUF = Filial.cdUF"
                    strSQL = strSQL & " and  UnidadeFederacao.cdPais = Filial.cdPais)"
                    strSQL = strSQL & " and (Municipio.cdMunicipio = Filial.cdMunicipio"
                    strSQL = strSQL & " and  Municipio.cdUF = Filial.cdUF"
                    strSQL = strSQL & " and  Municipio.cdPais = Filial.cdPais)"
                    strSQL = strSQL & " and (Bairro.cdPais = Filial.cdPais"
                    strSQL = strSQL & " and  Bairro.cdUF = Filial.cdUF"
                    strSQL = strSQL & " and  Bairro.cdMunicipio = Filial.cdMunicipio"
                    strSQL = strSQL & " and  Bairro.cdBairro = EnderecoFilial.cdBairro)"

                    If parGerador Then strSQL = strSQL & MontaFiltroGerador("Empresa,Filial,EnderecoFilial,Pais,UnidadeFederacao,Municipio,Bairro")
                Else
                    ' On the registered-street path, the address comes from the PosicaoLogradouro
                    ' segment whose country, state, municipality, street and segment numbers are
                    ' copied from snpWork.
                    strSQL = "Select Filial.*, Pais.*, TipoLogradouro.*, Empresa.dtFolha, Empresa.nrInscricao as EmpresanrInscricao, Empresa.nmEmpresa, Empresa.NaEmpresa,"
                    strSQL = strSQL & " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF,"
                    strSQL = strSQL & " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio,"
                    strSQL = strSQL & " Logradouro.cdLogradouro, Logradouro.nmLogradouro, Logradouro.naLogradouro,"
                    strSQL = strSQL & " PosicaoLogradouro.nrSegmento, PosicaoLogradouro.dsSegmento, PosicaoLogradouro.cdCEP,"
                    strSQL = strSQL & " Bairro.cdBairro, Bairro.nmBairro "
                    strSQL = strSQL & " from Empresa, Filial, Pais, UnidadeFederacao, Municipio, Logradouro, PosicaoLogradouro, TipoLogradouro, Bairro"
                    strSQL = strSQL & " Where PosicaoLogradouro.cdPais = " & snpWork.Item("cdPais").Value
                    strSQL = strSQL & " and   PosicaoLogradouro.cdUF = " & snpWork.Item("cdUF").Value
                    strSQL = strSQL & " and   PosicaoLogradouro.cdMunicipio = " & snpWork.Item("cdMunicipio").Value
                    strSQL = strSQL & " and   PosicaoLogradouro.cdLogradouro = " & snpWork.Item("cdLogradouro").Value
                    strSQL = strSQL & " and   PosicaoLogradouro.nrSegmento = " & snpWork.Item("nrSegmento").Value
                    strSQL = strSQL & " and   Pais.cdPais = PosicaoLogradouro.cdPais"
                    ' Filial is selected only by its code. The address tables are tied to each
                    ' other through PosicaoLogradouro's keys rather than through Filial's columns.
                    strSQL = strSQL & " and   Filial.cdFilial =" & ArraySnapshot(0).Fields.Item("cdFilial").Value
                    strSQL = strSQL & " and  (UnidadeFederacao.cdUF = PosicaoLogradouro.cdUF"
                    strSQL = strSQL & " and   UnidadeFederacao.cdPais = PosicaoLogradouro.cdPais)"
                    strSQL = strSQL & " and  (Municipio.cdMunicipio = PosicaoLogradouro.cdMunicipio"
                    strSQL = strSQL & " and   Municipio.cdUF = PosicaoLogradouro.cdUF"
                    strSQL = strSQL & " and   Municipio.cdPais = PosicaoLogradouro.cdPais)"
                    strSQL = strSQL & " and  (Logradouro.cdMunicipio = PosicaoLogradouro.cdMunicipio"
                    strSQL = strSQL & " and   Logradouro.cdUF = PosicaoLogradouro.cdUF"
                    strSQL = strSQL & " and   Logradouro.cdPais = PosicaoLogradouro.cdPais"
                    strSQL = strSQL & " and   Logradouro.cdLogradouro = " & snpWork.Item("cdLogradouro").Value & ")"
                    strSQL = strSQL & " and   TipoLogradouro.cdTipoLogradouro = PosicaoLogradouro.cdTipoLogradouro"
                    strSQL = strSQL & " and  (Bairro.cdBairro = PosicaoLogradouro.cdBairro"
                    strSQL = strSQL & " and   Bairro.cdUF = PosicaoLogradouro.cdUF"
                    strSQL = strSQL & " and   Bairro.cdMunicipio = PosicaoLogradouro.cdMunicipio"
                    strSQL = strSQL & " and   Bairro.cdPais = PosicaoLogradouro.cdPais)"
                    If parGerador Then strSQL = strSQL & MontaFiltroGerador("Empresa,Filial,Pais,UnidadeFederacao,Municipio,Logradouro,PosicaoLogradouro,TipoLogradouro,Bairro")
                End If

                ' The snpWork values have already been copied into strSQL as text, so it can be
                ' closed before slot 25 is reopened. This also frees the shared recordset for
                ' other routines.
                snpWork.Close()

                ' On success slot 25 holds the address-enriched row in place of the plain Filial
                ' row opened earlier.
                If Not (supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, REPONLY, glbPlataforma, ArraySnapshot(25))) Then
                    glbRelatorioCancelado = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills slot 26 with the work schedule of the current record, joined to the description of its
    ''' shift.
    ''' </summary>
    Public Sub CarregaSnapshot26(ByVal PseCalculo As Short, ByVal parGerador As Short)
        Dim strSQL As String

        ' Chamado por: SETSNP e CarregaSnapshot
        ' Retorno....: Nulo
        strSQL = ""

        If ArrayHabilitaSnapshot(26) <> 0 Then
            strSQL = "SELECT Horario.*, Turno.dsTurno From Horario, Turno"
            strSQL = strSQL & " WHERE Horario.cdHorario = " & ArraySnapshot(0).Fields.Item("cdHorario").Value
            strSQL = strSQL & " and Horario.cdTurno = Turno.cdTurno"

            If parGerador Then strSQL = strSQL & MontaFiltroGerador("Horario,Turno")

            If Not (supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, REPONLY, glbPlataforma, ArraySnapshot(26))) Then
                glbRelatorioCancelado = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills slot 27 with the retirement type row matching the code on the current record.
    ''' </summary>
    Public Sub CarregaSnapshot27(ByVal PseCalculo As Short, ByVal parGerador As Short)
        Dim strSQL As String

        ' Chamado por: SETSNP e CarregaSnapshot
        ' Retorno....: Nulo
        strSQL = ""

        If ArrayHabilitaSnapshot(27) <> 0 Then
            strSQL = "SELECT * From TipoAposentadoria"
            strSQL = strSQL & " WHERE cdTipoAposentadoria = " & ArraySnapshot(0).Fields.Item("cdTipoAposentadoria").Value

            If parGerador Then strSQL = strSQL & MontaFiltroGerador("TipoAposentadoria")

            If Not (supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, REPONLY, glbPlataforma, ArraySnapshot(27))) Then
                glbRelatorioCancelado = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills slot 28 with the absence history of the current contract, newest first. It can be
    ''' narrowed to absence reasons taken from the generator formulas.
    ''' </summary>
    Public Sub CarregaSnapshot28(ByVal PseCalculo As Short, ByVal parGerador As Short)
        Dim strSQL As String
        Dim Indice As Short
        Dim strInstrucao As String

        ' Chamado por: SETSNP e CarregaSnapshot
        ' Retorno....: Nulo
        strSQL = ""

        If ArrayHabilitaSnapshot(28) <> 0 Then

            strSQL = "SELECT HistoricoAfastamento.*, MotivoAfastamento.dsAfastamento, TipoEspecieBeneficioINSS.dsEspecieBeneficioINSS "

            ' The extra column and its LEFT JOIN are both added only when the company's state is
            ' MG. The two checks must agree, because the selected column refers to the alias HA,
            ' which exists only through that join.
            If RetornaSiglaUFEmpresa() = "MG" Then
                strSQL = strSQL & ", HA.DATA_PREVISTA_RETORNO " & vbNewLine
            End If

            ' The LEFT JOIN keeps absences that have no INSS benefit species, with a null
            ' description. MotivoAfastamento is tied in through the WHERE clause below.
            strSQL = strSQL & "  From MotivoAfastamento, HistoricoAfastamento LEFT JOIN TipoEspecieBeneficioINSS "
            strSQL = strSQL & " ON (HistoricoAfastamento.cdEspecieBeneficioINSS = TipoEspecieBeneficioINSS.cdEspecieBeneficioINSS) "

            If RetornaSiglaUFEmpresa() = "MG" Then
                strSQL = strSQL & "LEFT JOIN TCMG_HISTORICO_AFASTAMENTO HA "
                strSQL = strSQL & "ON HistoricoAfastamento.cdMatricula = HA.CDMATRICULA "
                strSQL = strSQL & "AND HistoricoAfastamento.sqContrato = HA.SQCONTRATO "
                strSQL = strSQL & "AND HistoricoAfastamento.DtInicioAfastamento = HA.DTINICIOAFASTAMENTO "
            End If


            strSQL = strSQL & " WHERE HistoricoAfastamento.cdMotivoAfastamento = MotivoAfastamento.cdAfastamento "
            strSQL = strSQL & " AND (HistoricoAfastamento.cdMatricula = " & ArraySnapshot(0).Fields.Item("cdMatricula").Value
            strSQL = strSQL & " AND  HistoricoAfastamento.sqContrato = " & ArraySnapshot(0).Fields.Item("sqContrato").Value & ")"

            strInstrucao = ""
            ' PseCalculo is a Short. A value of zero builds the reason filter, while -1 skips it.
            If Not PseCalculo Then
                ' ArrayFormulaGerador is read from index 1 onward, so element 0 is never examined,
                ' and the block is skipped when the upper bound is zero.
                If VBLibrary.VB6ArrayMethods.UBound6(ArrayFormulaGerador, 1) > 0 Then
                    For Indice = 1 To VBLibrary.VB6ArrayMethods.UBound6(ArrayFormulaGerador, 1)
                        ' An entry with cdVerba 0 discards whatever was collected and stops the
                        ' loop, leaving the query unrestricted wherever that entry appears.
                        If ArrayFormulaGerador(Indice).cdVerba = 0 Then
                            strInstrucao = ""
                            Exit For
                        Else
                            ' Only entries with formatting codes 415 to 418 contribute, and their
                            ' cdVerba is used as the absence reason code.
                            If ArrayFormulaGerador(Indice).cdFormatacao = 415 Or ArrayFormulaGerador(Indice).cdFormatacao = 416 Or ArrayFormulaGerador(Indice).cdFormatacao = 417 Or ArrayFormulaGerador(Indice).cdFormatacao = 418 Then
                                If strInstrucao = "" Then
                                    strInstrucao = " and MotivoAfastamento.cdAfastamento in ("
                                Else
                                    strInstrucao = strInstrucao & ", "
                                End If

                                strInstrucao = strInstrucao & ArrayFormulaGerador(Indice).cdVerba
                            End If
                        End If
                    Next Indice

                    ' Worked example: entries (415, 3), (420, 7) and (417, 9) give " and
                    ' MotivoAfastamento.cdAfastamento in (3, 9) ". Adding any entry whose cdVerba
                    ' is 0 would drop the clause entirely.
                    If strInstrucao <> "" Then
                        strInstrucao = strInstrucao & ") "
                        strSQL = strSQL & strInstrucao
                    End If
                End If
            End If

            If parGerador Then strSQL = strSQL & MontaFiltroGerador("HistoricoAfastamento,MotivoAfastamento")

            ' The ORDER BY is appended after every filter, so all conditions stay inside the WHERE
            ' clause.
            strSQL = strSQL & " order by HistoricoAfastamento.dtInicioAfastamento DESC"

            If Not (supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, REPONLY, glbPlataforma, ArraySnapshot(28))) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If

            If ArraySnapshot(28).EOF = False Then
                ' glbMaiorOcorrencia is only ever raised here, so across calls it holds the
                ' largest row count among the multi-row snapshots.
                If glbMaiorOcorrencia < ArraySnapshot(28).RecordCount Then
                    glbMaiorOcorrencia = ArraySnapshot(28).RecordCount
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Fills slot 29 with the attendance movements of the current contract, each with the
    ''' description of its absence type.
    ''' </summary>
    Public Sub CarregaSnapshot29(ByVal PseCalculo As Short, ByVal parGerador As Short)
        Dim strSQL As String

        ' Chamado por: SETSNP e CarregaSnapshot
        ' Objetivo...: Carregar Movimento de Frequencia
        ' Retorno....: Nulo
        strSQL = ""

        If ArrayHabilitaSnapshot(29) <> 0 Then


            strSQL = "SELECT MovimentoFrequencia.*, Ausencia.dsAusencia From MovimentoFrequencia, Ausencia"
            strSQL = strSQL & " WHERE MovimentoFrequencia.cdAusencia = Ausencia.cdAusencia "
            strSQL = strSQL & " AND (MovimentoFrequencia.cdMatricula = " & ArraySnapshot(0).Fields.Item("cdMatricula").Value
            strSQL = strSQL & " AND  MovimentoFrequencia.sqContrato = " & ArraySnapshot(0).Fields.Item("sqContrato").Value & ")"

            If parGerador Then strSQL = strSQL & MontaFiltroGerador("MovimentoFrequencia")

            If Not (supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, REPONLY, glbPlataforma, ArraySnapshot(29))) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' Raises glbMaiorOcorrencia in the same way as slot 28, so both snapshots feed one
            ' shared maximum.
            If ArraySnapshot(29).EOF = False Then
                If glbMaiorOcorrencia < ArraySnapshot(29).RecordCount Then
                    glbMaiorOcorrencia = ArraySnapshot(29).RecordCount
                End If
            End If


        End If

    End Sub

    ''' <summary>
    ''' Fills slot 3 with the marital status row matching the code on the current record.
    ''' </summary>
    Public Sub CarregaSnapshot3(ByVal PseCalculo As Short, ByVal parGerador As Short)
        Dim strSQL As String

        ' Chamado por: SETSNP e CarregaSnapshot
        ' Retorno....: Nulo
        strSQL = ""

        If ArrayHabilitaSnapshot(3) <> 0 Then
            strSQL = "SELECT EstadoCivil.* From EstadoCivil "
            strSQL = strSQL & " WHERE EstadoCivil.CdEstadoCivil = " & ArraySnapshot(0).Fields.Item("CdEstadoCivil").Value

            If parGerador Then strSQL = strSQL & MontaFiltroGerador("EstadoCivil")

            ' The ORDER BY comes after the generator filter so that the filter's conditions join
            ' the WHERE clause instead of trailing the sort.
            strSQL = strSQL & " Order by EstadoCivil.CdEstadoCivil"

            If Not (supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, REPONLY, glbPlataforma, ArraySnapshot(3))) Then
                glbRelatorioCancelado = True
            End If
        End If
    End Sub


End Module
