' Builds and runs the per-employee lookup queries used for a document: address, legal act
' movements, position, marital status, workplace and organisational unit, education events and
' other events. Each routine reads its keys from the current row of snpFuncionarioHabilita and
' composes its SQL in the shared glbSQL. It then opens the result into the glbMatrizSnapShot slot
' at UBoundGlbMatrizSnapShot. So the caller must position the employee row and prepare that slot
' before each call, and read the slot before the next call reuses it. Key values are concatenated
' into the SQL text as unquoted numbers. The routines return nothing; the outcome is known only
' from the recordset left in the slot.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary.modGPLIB
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUFDLIB
Imports GP.Dominio.Helper

Imports GP.DAO
Imports GP.Dominio.Properties
Imports GP.GLOBAL
Imports GP.Calculo
Imports GP.Dominio.Calculos.Beneficios
Imports GP.Calculo.Dominio.Calculos




Partial Public Module modDOCUMENT


    ''' <summary>
    ''' Chooses one of three address queries. With no street code, it first checks the person's own
    ''' address record. A positive cdBairro leads to a query joined to Bairro; a null, zero or
    ''' missing one leads to a query with a blank neighbourhood name. With a street code, it reads
    ''' the street segment from PosicaoLogradouro instead. All three alias their columns to the same
    ''' names, such as nmLogradouro, CdCep, cdLogradouro and nrSegmento, so the slot has one shape
    ''' whichever branch ran.
    ''' </summary>
    Private Sub Query_4()

        ''Coloca o endereço se o local de trabalho é um bairro. Caso contrário,
        ''monta o endereço do logradouro.
        If snpFuncionarioHabilita.Fields("cdLogradouro").Value = 0 Then
            ''Verifica se o ele é um município.
            glbSQL = "SELECT * FROM EnderecoPessoa where cdPessoa = " & snpFuncionarioHabilita.Fields!Pessoa.Value
            ' glbSQL is reused below as a one-letter flag, S or N. If this lookup fails to open,
            ' glbSQL still holds the query text, which is not N, so the neighbourhood query
            ' further down is chosen.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma) Then
                If glbSnapShot.EOF = False Then
                    If IsNull(glbSnapShot.Fields.Item("cdBairro").Value) Then
                        '' Não é um bairro e sim um município.
                        glbSQL = "N"
                    Else
                        ' Val turns an empty or non-numeric value into 0, so such a code is
                        ' treated like a missing neighbourhood.
                        If Val(glbSnapShot.Fields.Item("cdBairro").Value) > 0 Then
                            glbSQL = "S"
                        Else
                            '' Não é um bairro e sim um município.
                            glbSQL = "N"
                        End If
                    End If
                Else
                    ' Não é um bairro e sim um município.
                    glbSQL = "N"
                End If
                ' Closed as soon as the S or N decision is made; only the flag is carried forward.
                glbSnapShot.Close()
            End If
            If glbSQL = "N" Then
                ' Without a neighbourhood there is no Bairro row to join. So nmBairro is a blank
                ' literal and both street name columns come from the free-text dsEndereco.
                ' Country, state and municipality come from the Pessoa record.
                glbSQL = "SELECT Pais.*, TipoLogradouro.*, " & _
                                         "EnderecoPessoa.cdBairro, " & _
                                         "EnderecoPessoa.CdCep as CdCep, " & _
                                         "EnderecoPessoa.dsEndereco as nmLogradouro, " & _
                                         "EnderecoPessoa.dsEndereco as naLogradouro, " & _
                                         "UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF, " & _
                                         "Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio, Municipio.sgMunicipio, " & _
                                         "' '  as nmBairro,  " & _
                                         "'0' as cdLogradouro, " & _
                                         "'0' as nrSegmento, " & _
                                         "' ' as dsSegmento "

                glbSQL = glbSQL & " FROM Pessoa "
                glbSQL = glbSQL & " INNER JOIN EnderecoPessoa ON (Pessoa.cdPessoa = EnderecoPessoa.cdPessoa)"
                glbSQL = glbSQL & " INNER JOIN Pais ON (Pessoa.cdPais = Pais.cdPais)"
                glbSQL = glbSQL & " INNER JOIN UnidadeFederacao ON (UnidadeFederacao.cdUF = Pessoa.cdUF and UnidadeFederacao.cdPais = Pessoa.cdPais)"
                glbSQL = glbSQL & " INNER JOIN Municipio ON (Municipio.cdMunicipio = Pessoa.cdMunicipio and  Municipio.cdUF = Pessoa.cdUF and  Municipio.cdPais = Pessoa.cdPais)"
                glbSQL = glbSQL & " LEFT  JOIN TipoLogradouro ON (TipoLogradouro.cdTipoLogradouro = EnderecoPessoa.cdTipoLogradouro)"

                glbSQL = glbSQL & " WHERE Pessoa.cdPessoa = " & snpFuncionarioHabilita.Fields!Pessoa.Value

            Else
                ''Caso seja um bairro.
                glbSQL = "SELECT Pais.*, TipoLogradouro.*, " & _
                                "EnderecoPessoa.cdBairro, " & _
                                "EnderecoPessoa.CdCep as CdCep, " & _
                                "EnderecoPessoa.dsEndereco as nmLogradouro, " & _
                                "EnderecoPessoa.dsEndereco as naLogradouro," & _
                         " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF," & _
                         " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio," & _
                         " Bairro.nmBairro, " & _
                         " '0' as cdLogradouro, " & _
                         "'0' as nrSegmento, " & _
                         "' ' as dsSegmento "

                glbSQL = glbSQL & " FROM Pessoa"
                glbSQL = glbSQL & " INNER JOIN EnderecoPessoa ON (Pessoa.cdPessoa = EnderecoPessoa.cdPessoa)"
                glbSQL = glbSQL & " INNER JOIN Pais ON (Pessoa.cdPais = Pais.cdPais)"
                glbSQL = glbSQL & " INNER JOIN UnidadeFederacao ON (UnidadeFederacao.cdUF = Pessoa.cdUF and UnidadeFederacao.cdPais = Pessoa.cdPais)"
                glbSQL = glbSQL & " INNER JOIN Municipio ON (Municipio.cdMunicipio = Pessoa.cdMunicipio and Municipio.cdUF = Pessoa.cdUF and Municipio.cdPais = Pessoa.cdPais)"
                ' This inner join means a cdBairro with no matching Bairro row for the person's
                ' country and municipality yields no rows, which leads to the placeholder query
                ' below.
                glbSQL = glbSQL & " INNER JOIN Bairro ON (Bairro.cdPais = Pessoa.cdPais and Bairro.cdMunicipio = Pessoa.cdMunicipio and Bairro.cdBairro = EnderecoPessoa.cdBairro)"
                glbSQL = glbSQL & " LEFT  JOIN TipoLogradouro ON (TipoLogradouro.cdTipoLogradouro = EnderecoPessoa.cdTipoLogradouro)"

                glbSQL = glbSQL & " WHERE Pessoa.cdPessoa = " & snpFuncionarioHabilita.Fields!Pessoa.Value
            End If
        Else
            '' Caso tenha logradouro.
            glbSQL = "SELECT Pais.*, TipoLogradouro.*," & _
                             " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF," & _
                             " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio, Municipio.sgMunicipio," & _
                             " Logradouro.cdLogradouro, Logradouro.nmLogradouro, Logradouro.naLogradouro," & _
                             " PosicaoLogradouro.nrSegmento, PosicaoLogradouro.dsSegmento, PosicaoLogradouro.cdCEP," & _
                             " Bairro.cdBairro, Bairro.nmBairro "

            ' Street addresses are keyed by country, state, municipality, street and segment
            ' number taken from the employee row. The CEP and neighbourhood come from the segment,
            ' not from the person's own address. A segment without a matching Bairro row yields
            ' nothing, because that join is inner.
            glbSQL = glbSQL & " FROM PosicaoLogradouro"
            glbSQL = glbSQL & " INNER JOIN Pais ON ( Pais.cdPais = PosicaoLogradouro.cdPais)"
            glbSQL = glbSQL & " INNER JOIN UnidadeFederacao ON (UnidadeFederacao.cdUF = PosicaoLogradouro.cdUF and UnidadeFederacao.cdPais = PosicaoLogradouro.cdPais)"
            glbSQL = glbSQL & " INNER JOIN Municipio ON (Municipio.cdMunicipio = PosicaoLogradouro.cdMunicipio and Municipio.cdUF = PosicaoLogradouro.cdUF and Municipio.cdPais = PosicaoLogradouro.cdPais)"
            glbSQL = glbSQL & " INNER JOIN Logradouro ON (Logradouro.cdMunicipio = PosicaoLogradouro.cdMunicipio and Logradouro.cdUF = PosicaoLogradouro.cdUF and"
            glbSQL = glbSQL & " Logradouro.cdPais = PosicaoLogradouro.cdPais and Logradouro.cdLogradouro = PosicaoLogradouro.cdLogradouro)"
            glbSQL = glbSQL & " INNER JOIN Bairro ON (Bairro.cdBairro = PosicaoLogradouro.cdBairro and Bairro.cdUF = PosicaoLogradouro.cdUF and Bairro.cdMunicipio = PosicaoLogradouro.cdMunicipio and"
            glbSQL = glbSQL & " Bairro.cdPais = PosicaoLogradouro.cdPais) "
            glbSQL = glbSQL & " LEFT  JOIN TipoLogradouro ON (TipoLogradouro.cdTipoLogradouro = PosicaoLogradouro.cdTipoLogradouro)"

            glbSQL = glbSQL & " Where PosicaoLogradouro.cdPais = " & snpFuncionarioHabilita.Fields!cdPais.Value
            glbSQL = glbSQL & " and   PosicaoLogradouro.cdUF = " & snpFuncionarioHabilita.Fields!cdUF.Value
            glbSQL = glbSQL & " and   PosicaoLogradouro.cdMunicipio = " & snpFuncionarioHabilita.Fields!CdMunicipio.Value
            glbSQL = glbSQL & " and   PosicaoLogradouro.cdLogradouro = " & snpFuncionarioHabilita.Fields!cdLogradouro.Value

            glbSQL = glbSQL & " and   PosicaoLogradouro.nrSegmento = " & snpFuncionarioHabilita.Fields!nrSegmento.Value
        End If

        ' The chosen query opens into the current slot of glbMatrizSnapShot; when it returns at
        ' least one row, the routine ends here and that recordset is the result.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma, glbMatrizSnapShot(UBoundGlbMatrizSnapShot)) Then
            If glbMatrizSnapShot(UBoundGlbMatrizSnapShot).EOF = False Then
                Exit Sub
            Else
                ' With no row found, a single placeholder row is requested from Pessoa, holding
                ' zeros and one-space strings under the same column names, so later reads by field
                ' name still find a value. The vbTab pieces only act as whitespace inside the SQL
                ' text. TOP 1 limits it to one row, and that row exists only if the Pessoa record
                ' does.
                If supCreateRecordset(" SELECT top 1 0 as cdPais, Space(1) as nmPais, Space(1) as sgPais" & _
                                      vbTab & ", Space(1) as dsNacionalidade" & _
                                      vbTab & ", 0 as cdTipoLogradouro, Space(1) as " & _
                                      vbTab & "nmTipoLogradouro, Space(1) as " & _
                                      vbTab & "naTipoLogradouro, 0 as " & _
                                      vbTab & "cdBairro," & _
                                      " 0 as CdCep, Space(1) as " & _
                                      vbTab & "nmLogradouro, Space(1) as " & _
                                      vbTab & "naLogradouro, 0 as " & _
                                      vbTab & "cduf, Space(1) as " & _
                                      vbTab & "nmUF, Space(1) as " & _
                                      vbTab & "sgUF, 0 as " & _
                                      vbTab & "cdMunicipio, Space(1) as " & _
                                      vbTab & "nmMunicipio, Space(1) as " & _
                                      vbTab & "sgMunicipio, " & _
                                      " Space(1) as sgMunicipio, Space(1) as " & _
                                      vbTab & "nmBairro, 0 as " & _
                                      vbTab & "cdLogradouro, 0 as " & _
                                      vbTab & "nrSegmento, Space(1) as " & _
                                      vbTab & "dsSegmento " & _
                                      " FROM Pessoa " & _
                                      " WHERE Pessoa.cdPessoa = " & snpFuncionarioHabilita.Fields!Pessoa.Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma, glbMatrizSnapShot(UBoundGlbMatrizSnapShot)) = False Then
                    If glbMatrizSnapShot(UBoundGlbMatrizSnapShot).EOF = False Then
                        Exit Sub
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Lists the legal act movements of the employee's contract, identified by cdMatricula and
    ''' sqContrato, with descriptions of the publishing document, effectiveness type, personnel act
    ''' and movement type. Every join is a LEFT JOIN, so a movement missing any related record is
    ''' still listed, with nulls in those columns. TipoPublicacao hangs off DocumentoLegal and
    ''' AtoTipoMovimento off AtoPessoal, so each is null whenever its parent is. The nested
    ''' parentheses group the joins one at a time from the left.
    ''' </summary>
    Private Sub Query_5()
        glbSQL = "SELECT MovimentoAtoLegal.* ,"
        glbSQL = glbSQL & " MovimentoAtoLegal.cdAtoPessoal,"
        glbSQL = glbSQL & " DocumentoLegal.dtPublicacao,"
        glbSQL = glbSQL & " DocumentoLegal.cdTipoPublicacao,"
        glbSQL = glbSQL & " DocumentoLegal.dtAnoOficial,"
        glbSQL = glbSQL & " DocumentoLegal.nrOficial,"
        glbSQL = glbSQL & " TipoEfetividade.dsTipoEfetividade,"
        glbSQL = glbSQL & " TipoEfetividade.sgTipoEfetividade,"
        glbSQL = glbSQL & " TipoEfetividade.inTempoServico,"
        glbSQL = glbSQL & " AtoPessoal.dsAtoPessoal,"
        glbSQL = glbSQL & " AtoPessoal.cdTipoMovimentoAto,"
        glbSQL = glbSQL & " TipoPublicacao.dsTipoPublicacao,"
        glbSQL = glbSQL & " AtoTipoMovimento.dsTipoMovimentoAto"

        glbSQL = glbSQL & " From ((((MovimentoAtoLegal"
        glbSQL = glbSQL & " LEFT JOIN DocumentoLegal"
        glbSQL = glbSQL & " on MovimentoAtoLegal.cdTipoDocumentoLegal = DocumentoLegal.cdTipoDocumentoLegal"
        glbSQL = glbSQL & " and MovimentoAtoLegal.dtAnoDocumentoLegal = DocumentoLegal.dtAnoDocumentoLegal"
        glbSQL = glbSQL & " and MovimentoAtoLegal.nrDocumentoLegal = DocumentoLegal.nrDocumentoLegal"
        glbSQL = glbSQL & " ) LEFT JOIN TipoEfetividade"
        glbSQL = glbSQL & " on MovimentoAtoLegal.cdTipoEfetividade = TipoEfetividade.cdTipoEfetividade"
        glbSQL = glbSQL & " ) LEFT JOIN AtoPessoal"
        glbSQL = glbSQL & " on MovimentoAtoLegal.cdAtoPessoal = AtoPessoal.cdAtoPessoal"
        glbSQL = glbSQL & " ) LEFT JOIN TipoPublicacao on DocumentoLegal.CdTipoPublicacao = TipoPublicacao.CdTipoPublicacao"
        glbSQL = glbSQL & " ) LEFT JOIN AtoTipoMovimento on AtoPessoal.cdTipoMovimentoAto = AtoTipoMovimento.cdTipoMovimentoAto"
        glbSQL = glbSQL & " WHERE (MovimentoAtoLegal.cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value
        glbSQL = glbSQL & " AND  MovimentoAtoLegal.sqContrato = " & snpFuncionarioHabilita("Sqcontrato").Value & ")"
        ' Rows come ordered by the legal document's year, then by its number.
        glbSQL = glbSQL & " Order By MovimentoAtoLegal.dtAnoDocumentoLegal, MovimentoAtoLegal.nrDocumentoLegal"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma, glbMatrizSnapShot(UBoundGlbMatrizSnapShot)) Then
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Reads the employee's position by cdCargo, with its type, group and occupation code
    ''' descriptions. Those four joins are inner, so a position lacking any of them returns no row
    ''' at all. CargoFuncao is a left outer join: a position with several functions yields one row
    ''' per function, and one with none yields a single row with null function columns.
    ''' CdCboFunCargo and DtDesatFunCargo keep the function's values apart from same-named columns
    ''' of Cargo.
    ''' </summary>
    Private Sub Query_6()
        glbSQL = "SELECT Cargo.*, TipoCargo.dsTipoCargo, CargoGrupo.dsCargoGrupo, CboCargo.dsCboCargo, GrupoCboCargo.DsGrupoCboCargo, CargoFuncao.cdGrupoCboFuncao, CargoFuncao.dtDesativacao, CARGOFUNCAO.cdCboFuncao as CdCboFunCargo, CARGOFUNCAO.dtDesativacao as DtDesatFunCargo, CARGOFUNCAO.cdFuncao, CARGOFUNCAO.DsFuncao "

        glbSQL = glbSQL & " FROM Cargo"
        glbSQL = glbSQL & " INNER JOIN CargoGrupo ON (Cargo.cdCargoGrupo = CargoGrupo.cdCargoGrupo)"

        glbSQL = glbSQL & " INNER JOIN GrupoCboCargo ON (Cargo.cdGrupoCboCargo = GrupoCboCargo.cdGrupoCboCargo)"
        glbSQL = glbSQL & " INNER JOIN CboCargo ON (Cargo.CdGrupoCboCargo = CboCargo.cdGrupoCboCargo AND "
        glbSQL = glbSQL & "                         Cargo.cdCboCargo = CboCargo.cdCboCargo)"

        glbSQL = glbSQL & " INNER JOIN TipoCargo ON (Cargo.tpCargo = TipoCargo.cdTipoCargo) "
        glbSQL = glbSQL & " LEFT OUTER JOIN CargoFuncao ON (Cargo.cdCargo = CargoFuncao.cdCargo)"

        glbSQL = glbSQL & " WHERE Cargo.cdCargo = " & snpFuncionarioHabilita.Fields!cargo.Value

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma, glbMatrizSnapShot(UBoundGlbMatrizSnapShot)) Then
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Fetches the marital status record whose code matches the employee's CdEstadoCivil; an
    ''' unknown code gives an empty recordset.
    ''' </summary>
    Private Sub Query_7()
        glbSQL = "SELECT * From EstadoCivil "
        glbSQL = glbSQL & " WHERE EstadoCivil.CdEstadoCivil = " & snpFuncionarioHabilita.Fields!CdEstadoCivil.Value
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma, glbMatrizSnapShot(UBoundGlbMatrizSnapShot)) Then
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Works in two steps. First it derives tamLotacao, a unit code length tied to the totalisation
    ''' level of the selected organogram. Then it lists the employee's workplace with each unit of
    ''' that organogram attached to it, each unit code cut to that length.
    ''' </summary>
    Private Sub Query_8(ByVal dadosSelecaoFuncionario As Seleciona)
        Dim snp As DAORecordset
        ' Stays 0 when the organogram query fails or finds no row; the SUBSTRING calls below then
        ' get length 0 and produce empty codes.
        Dim tamLotacao As Short = 0

        '' Pega o número de caracteres que contém um nível
        glbSQL = "Select dsMascara From Organograma Where cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        ' The length is taken from the mask after supRetornaNNiveisMascara and supTiraMascara are
        ' applied, using the selection's level when it is positive and 999 levels otherwise.
        If supConsultaSQL(glbSQL, snpForward, glbDatabaseEmpresaODBC, snp) Then
            If Not snp.EOF Then
                If dadosSelecaoFuncionario.nrNivelTotalizacao > 0 Then
                    tamLotacao = Len(supTiraMascara(supRetornaNNiveisMascara(snp("dsMascara").Value, dadosSelecaoFuncionario.nrNivelTotalizacao), glbRetorno))
                Else
                    tamLotacao = Len(supTiraMascara(supRetornaNNiveisMascara(snp("dsMascara").Value, 999), glbRetorno))
                End If
            End If
        End If

        ''Seleciona o endereço do local de trabalho e da lotação
        glbSQL = "SELECT local.* "
        ' Example: with tamLotacao 5, a unit coded 0102003 is reported as 01020. The subquery then
        ' returns the name of the unit coded 01020 in the same organogram. So nmLotacao names the
        ' unit at the cut level, while sgLotacao and nrNivel remain those of the unit itself.
        glbSQL = glbSQL & " ,SUBSTRING(cdLotacao,1," & tamLotacao & ") as cdLotacao,"
        glbSQL = glbSQL & " (SELECT LOT1.nmLotacao FROM LOTACAO LOT1"
        glbSQL = glbSQL & "   Where LOT1.cdLotacao = SUBSTRING(lotacao.cdLotacao, 1, " & tamLotacao & ")"
        glbSQL = glbSQL & "     AND LOT1.cdOrganograma = lotacao.cdOrganograma) as nmLotacao"

        glbSQL = glbSQL & " ,lotacao.sgLotacao, lotacao.nrNivel"
        ' The comma join, filtered by cdlocal, gives one row per unit of this organogram that
        ' points at the employee's workplace, each repeating the local columns. A workplace with
        ' no such unit gives no row.
        glbSQL = glbSQL & " FROM local,lotacao"
        glbSQL = glbSQL & " where local.cdlocal = " & snpFuncionarioHabilita.Fields!cdLocal.Value
        glbSQL = glbSQL & " and lotacao.cdlocal = local.cdlocal"
        glbSQL = glbSQL & " and lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        ' Unlike the other routines, this one opens through supConsultaSQL, passing the slot
        ' directly as the output recordset.
        If supConsultaSQL(glbSQL, snpForward, glbDatabaseEmpresaODBC, glbMatrizSnapShot(UBoundGlbMatrizSnapShot)) Then

            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Lists the person's education events, those whose cdEvento equals glbcdEventoInstrucao, with
    ''' the date and level description renamed dtConclusao and dsCurso. Only events with cdMatricula
    ''' and sqContrato both 0 are taken, which ties them to the person rather than to a contract.
    ''' The left joins keep events whose occurrence or level has no description, with nulls in those
    ''' columns.
    ''' </summary>
    Private Sub Query_9()
        glbSQL = "SELECT e.cdOcorrencia, eo.dsOcorrencia, e.dtEventoOcorrencia as dtConclusao, eon.dsNivel as dsCurso"
        glbSQL = glbSQL & " From EVENTOFUNCIONAL e"
        glbSQL = glbSQL & " left join eventoocorrencia eo on (eo.cdEvento = e.cdEvento and eo.cdOcorrencia = e.cdOcorrencia)"
        glbSQL = glbSQL & " left join EventoOcorrenciaNivel eon on (eon.cdEvento = e.cdEvento and eon.cdOcorrencia = eo.cdOcorrencia and eon.cdNivel = e.cdNivel)"
        glbSQL = glbSQL & " Where e.cdEvento = " & glbcdEventoInstrucao
        glbSQL = glbSQL & " and cdPessoa = " & snpFuncionarioHabilita.Fields!Pessoa.Value
        glbSQL = glbSQL & " and e.cdMatricula = 0"
        glbSQL = glbSQL & " and e.sqContrato = 0"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma, glbMatrizSnapShot(UBoundGlbMatrizSnapShot)) Then
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Counterpart to Query_9 for every event type other than glbcdEventoInstrucao, with the same
    ''' person-level filter of matricula and contract 0. It also returns cdEvento and both start and
    ''' end dates, so rows of different event types can be told apart and their periods read.
    ''' </summary>
    Private Sub Query_62()
        '' Caso a o funcioário possua habilitações com datas retroativas que o seu contrato.
        glbSQL = "SELECT e.cdEvento, e.cdOcorrencia, eo.dsOcorrencia, e.dtEventoOcorrencia, e.dtFimOcorrencia, eon.dsNivel "
        glbSQL = glbSQL & " From EVENTOFUNCIONAL e"
        glbSQL = glbSQL & " left join eventoocorrencia eo on (eo.cdEvento = e.cdEvento and eo.cdOcorrencia = e.cdOcorrencia)"
        glbSQL = glbSQL & " left join EventoOcorrenciaNivel eon on (eon.cdEvento = e.cdEvento and eon.cdOcorrencia = eo.cdOcorrencia and eon.cdNivel = e.cdNivel)"

        glbSQL = glbSQL & " Where e.cdEvento <> " & glbcdEventoInstrucao
        glbSQL = glbSQL & " and cdPessoa = " & snpFuncionarioHabilita.Fields!Pessoa.Value
        glbSQL = glbSQL & " and e.cdMatricula = 0"
        glbSQL = glbSQL & " and e.sqContrato = 0"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma, glbMatrizSnapShot(UBoundGlbMatrizSnapShot)) Then
            Exit Sub
        End If
    End Sub


End Module
