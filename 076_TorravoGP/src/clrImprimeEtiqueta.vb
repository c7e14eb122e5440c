' Drives a label-printing screen: the user enters a label layout code and picks employees, and the
' controller gathers what each label needs. Leaving the layout field loads the label geometry from
' ParametroRelatorio into the glfNr* fields, and the positioned fields from PosicaoCampoRelatorio
' into TabPosicaoCampo. The selection form fills dadosSelecaoFuncionario and the reference dates.
' funMontaSQLCadastro then refills TMPSELECAOMATRICULA for the current user and returns one
' employee query whose columns come from the layout's fields, joined to that table. Values the
' main query leaves out are resolved per row by the Busca*, EnderecoFilial and funVerifica*
' helpers, which take the current employee recordset and run their own lookups; FinalizaImpressao
' removes the work tables and clears the screen.
Imports SULibrary.modSULIB
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SUControls
Imports SULibrary

Public Class clrImprimeEtiqueta
    Inherits SUControlador
#Region "Atributos"
    ''' <summary>
    ''' Selection criteria shared by the whole screen. cmdSeleciona_Click sets its display flags and
    ''' hands it to the selection form, and Form_Load sets dtAte and inOrganogramaQuebra.
    ''' GravarTabelaTemporaria and funMontaSQLCadastro read its organogram, levels, ordering and
    ''' filters. It is created once with the controller and never recreated here, so a later
    ''' selection starts from the values the previous one left.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Catalogue of every CampoBaseDados row, filled by subMoveParametrosBoletimForm in dsCampo
    ''' order starting at index 0. A row with a missing required column keeps a default slot, so
    ''' positions still line up with the recordset order.
    ''' </summary>
    Private TabSelecao() As glbAlteracaoProgramada
    ''' <summary>
    ''' Fields of the chosen label layout, ordered by line then column. Element 0 is left empty: the
    ''' array is ReDim'd to (0) before loading and each PosicaoCampoRelatorio row is appended at
    ''' UBound + 1, so real entries start at index 1.
    ''' </summary>
    Private TabPosicaoCampo() As glbPosicaoCampo
    ''' <summary>
    ''' Label geometry read from ParametroRelatorio in mskcdRelatorio_Leave. The column count, the
    ''' occurrences per line and the columns between labels feed the 255-character width check
    ''' there.
    ''' </summary>
    Private glfNrLinhaEtiqueta As Short
    Private glfNrColunaEtiqueta As Short
    Private glfNrOcorrenciaEtiqueta As Short
    Private glfNrLinhaEntreEtiqueta As Short
    Private glfNrColunaEntreEtiqueta As Short
    ''' <summary>
    ''' Copies per label; a null nrVias becomes 1.
    ''' </summary>
    Private glfNrVias As Short
    ''' <summary>
    ''' Print type code; a null cdTipoImpressao becomes 6.
    ''' </summary>
    Private glfTipoImpressao As Short
    ''' <summary>
    ''' Name of the employee work table. Any value other than "Funcionario" makes
    ''' GravarTabelaTemporaria rewrite its query through subTabWorkFuncionarioSubstituicao and makes
    ''' FinalizaImpressao delete the table; funMontaSQLCadastro also passes it to
    ''' GERATMPSELECAOMATRICULAQUEBRA.
    ''' </summary>
    Private glfTabelaWork As String
    ''' <summary>
    ''' Reference date held as text. Form_Load copies glbDtRef into it, and cmdSeleciona_Click
    ''' replaces it with day 01 of dtAte's month in "01/mm/yyyy" form. BuscaFerias and
    ''' BuscaFichaFinanceira reformat it as MM/DD/YYYY for date literals, and funProcuraHorario
    ''' passes it to diasemanaescala.
    ''' </summary>
    Private glfDtRef As String = ""
    ''' <summary>
    ''' Lotação mask read by BuscaLotacao: each "." starts a new level and every other character
    ''' counts as one position of the code.
    ''' </summary>
    Private glfMascara As String = ""
    ''' <summary>
    ''' "@"-separated list that RetiraMascara consumes one segment per call.
    ''' </summary>
    Private glfItemSelect As String = ""
    ''' <summary>
    ''' Comma-separated list of indicator codes, each formatted to five digits and kept without
    ''' repeats; funMontaSQLCadastro clears and rebuilds it on every call.
    ''' </summary>
    Private glfCdIndicador As String = ""
    ''' <summary>
    ''' Upper bound of the date window that BuscaFerias applies when a competence is filled in;
    ''' glfDtRef is the lower bound.
    ''' </summary>
    Private glfDtFinal As String = ""
#End Region

#Region "Form"
#Region "Código Normal"

    'Função: Rotina para montar o extenso dos numeros
    Public Function MontaValorExtenso(ByVal parValor) As String

        MontaValorExtenso = ""

        ' Formats the value with two decimals first, so the spelled-out text always covers cents
        ' the same way. It then asks glbGenericas.NumeroPorExtenso for the words, passing True as
        ' the second argument.
        MontaValorExtenso = glbGenericas.NumeroPorExtenso(VB6Methods.Format6(parValor, "0.00", 0, 0), True)
        ' The Mid statement overwrites the first character in place, so only the opening letter is
        ' capitalised and the rest keeps the case NumeroPorExtenso produced.
        Mid(MontaValorExtenso, 1, 1) = UCase(Mid(MontaValorExtenso, 1, 1))

    End Function

    ''' <summary>
    ''' Returns one column of a person's address, named by PCampo. A zero PLogradouro means the
    ''' address is free text in EnderecoPessoa; otherwise the street is found in PosicaoLogradouro
    ''' by country, state, city, street and segment. Both query shapes expose the same column names,
    ''' padding the missing ones with constants, so a PCampo valid in one path also resolves in the
    ''' other. A null column comes back as a single space and no matching row as an empty string; a
    ''' failed query also raises glbRelatorioCancelado.
    ''' </summary>
    Private Function BuscaEndereco(ByVal pPessoa As Object, ByVal PLogradouro As Object, ByVal PSegmento As Object, ByVal PPais As Object, ByVal PUF As Object, ByVal PMunicipio As Object, ByVal PCampo As Object, ByVal PImprimeDescricao As Short) As String

        Dim snpEndereco As DAORecordset
        Dim vLFSQLSelect As String
        Dim bairro As Boolean

        Try
            'Busca endereço da Pessoa
            If PLogradouro = 0 Then
                ' Probes EnderecoPessoa only to learn whether the address has a neighbourhood.
                ' bairro ends up True only for a positive cdBairro. A null, zero or negative code,
                ' no row, or a failed probe all pick the query without the Bairro join. For
                ' example, cdBairro = 12 adds the Bairro join, while cdBairro = 0 yields nmBairro
                ' as a blank.
                vLFSQLSelect = "SELECT *" & _
                            " FROM EnderecoPessoa" & _
                            " WHERE cdPessoa = " & pPessoa
                If Not modSUSQL.supCreateRecordset(vLFSQLSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTipoForwardReadOnly, glbPlataforma, snpEndereco) Then
                    bairro = False
                Else
                    If Not snpEndereco.EOF Then
                        'VERIFICAR BAIRRO
                        If IsNull(snpEndereco("cdBairro").Value) Then
                            bairro = False

                        ElseIf Val(snpEndereco("cdBairro").Value) > 0 Then
                            bairro = True
                        Else
                            bairro = False
                        End If
                    Else
                        bairro = False
                    End If
                    ' Closed here because snpEndereco is reused for the main query below.
                    snpEndereco.Close()
                End If

                ' Without the Bairro table, nmBairro is supplied as a constant blank. The constant
                ' '0' and ' ' columns stand in for the street-table columns of the other branch,
                ' so PCampo names such as cdLogradouro or dsSegmento still exist in the result.
                If bairro = False Then
                    'Endereço Pessoa sem Bairro

                    vLFSQLSelect = "SELECT Pais.*, EnderecoPessoa.cdBairro, EnderecoPessoa.CdCep, EnderecoPessoa.dsEndereco AS nmLogradouro, EnderecoPessoa.dsEndereco AS naLogradouro," & _
                            " EnderecoPessoa.dsEndereco, UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF, UnidadeFederacao.sgUF AS sgEstadoLogradouro," & _
                            " Municipio.cdMunicipio, Municipio.cdMunicipio AS cdCidadeLogradouro, Municipio.nmMunicipio, Municipio.sgMunicipio, ' ' AS nmBairro," & _
                            " '0' AS cdLogradouro, '0' AS nrSegmento, ' ' AS dsSegmento, '0' AS cdTipoLogradouro, ' ' AS naTipoLogradouro" & _
                            " FROM Pessoa, EnderecoPessoa, Pais, UnidadeFederacao, Municipio" & _
                            " WHERE Pessoa.cdPessoa = " & pPessoa & _
                                " AND Pessoa.cdPessoa = EnderecoPessoa.cdPessoa" & _
                                " AND Pessoa.cdPais = Pais.cdPais" & _
                                " AND (UnidadeFederacao.cdUF = Pessoa.cdUF" & _
                                " AND  UnidadeFederacao.cdPais = Pessoa.cdPais)" & _
                                " AND (Municipio.cdMunicipio = Pessoa.cdMunicipio" & _
                                " AND  Municipio.cdUF = Pessoa.cdUF" & _
                                " AND  Municipio.cdPais = Pessoa.cdPais)"

                Else
                    'Endereço Pessoa com Bairro
                    vLFSQLSelect = "SELECT Pais.*, EnderecoPessoa.cdBairro, EnderecoPessoa.CdCep, EnderecoPessoa.dsEndereco AS nmLogradouro, EnderecoPessoa.dsEndereco AS naLogradouro," & _
                            " EnderecoPessoa.dsEndereco, UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF, Municipio.cdMunicipio," & _
                                " Municipio.cdMunicipio AS cdCidadeLogradouro, Municipio.nmMunicipio, Municipio.sgMunicipio, UnidadeFederacao.sgUF AS sgEstadoLogradouro, Bairro.nmBairro," & _
                            " '0' AS cdLogradouro, '0' AS nrSegmento, ' ' AS dsSegmento, '0' AS cdTipoLogradouro, ' ' AS naTipoLogradouro" & _
                            " FROM Pessoa, EnderecoPessoa, Pais, UnidadeFederacao, Municipio, Bairro" & _
                            " WHERE Pessoa.cdPessoa = " & pPessoa & _
                                " AND Pessoa.cdPessoa = EnderecoPessoa.cdPessoa" & _
                                " AND Pessoa.cdPais = Pais.cdPais" & _
                                " AND (UnidadeFederacao.cdUF = Pessoa.cdUF" & _
                                " AND  UnidadeFederacao.cdPais = Pessoa.cdPais)" & _
                                " AND (Municipio.cdMunicipio = Pessoa.cdMunicipio" & _
                                " AND  Municipio.cdUF = Pessoa.cdUF" & _
                                " AND  Municipio.cdPais = Pessoa.cdPais)" & _
                                " AND (Bairro.cdPais = Pessoa.cdPais" & _
                                " AND  Bairro.cdUF = Pessoa.cdUF" & _
                                " AND  Bairro.cdMunicipio = Pessoa.cdMunicipio" & _
                                " AND  Bairro.cdBairro = EnderecoPessoa.cdBairro)"

                End If
            Else
                'BUSCA NORMAL DO ENDEREÇO
                vLFSQLSelect = "SELECT Pais.*, TipoLogradouro.*, UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF, " & _
                    "UnidadeFederacao.sgUF as sgEstadoLogradouro," & _
                            "Municipio.cdMunicipio, Municipio.cdMunicipio as cdCidadeLogradouro, Municipio.nmMunicipio, Municipio.sgMunicipio," & _
                            "Logradouro.cdLogradouro, Logradouro.nmLogradouro, Logradouro.naLogradouro, Logradouro.nmLogradouro as dsEndereco," & _
                            "PosicaoLogradouro.nrSegmento, PosicaoLogradouro.dsSegmento, PosicaoLogradouro.cdCEP, Bairro.cdBairro, Bairro.nmBairro" &
                            " FROM Pais, UnidadeFederacao, Municipio, Logradouro, PosicaoLogradouro, TipoLogradouro, Bairro" & _
                            " WHERE PosicaoLogradouro.cdPais = " & PPais & _
                                " AND  PosicaoLogradouro.cdUF = " & PUF & _
                                " AND  PosicaoLogradouro.cdMunicipio = " & PMunicipio & _
                                " AND  PosicaoLogradouro.cdLogradouro = " & PLogradouro & _
                                " AND  PosicaoLogradouro.nrSegmento = " & PSegmento & _
                                " AND  Pais.cdPais = PosicaoLogradouro.cdPais" & _
                                " AND (UnidadeFederacao.cdUF = PosicaoLogradouro.cdUF" & _
                                " AND  UnidadeFederacao.cdPais = PosicaoLogradouro.cdPais)" & _
                                " AND (Municipio.cdMunicipio = PosicaoLogradouro.cdMunicipio" & _
                                " AND  Municipio.cdUF = PosicaoLogradouro.cdUF" & _
                                " AND  Municipio.cdPais = PosicaoLogradouro.cdPais)" & _
                                " AND (Logradouro.cdMunicipio = PosicaoLogradouro.cdMunicipio" & _
                                " AND  Logradouro.cdUF = PosicaoLogradouro.cdUF" & _
                                " AND  Logradouro.cdPais = PosicaoLogradouro.cdPais" & _
                                " AND  Logradouro.cdLogradouro = " & PLogradouro & ")" & _
                                " AND  TipoLogradouro.cdTipoLogradouro = PosicaoLogradouro.cdTipoLogradouro" & _
                                " AND (Bairro.cdBairro = PosicaoLogradouro.cdBairro" & _
                                " AND  Bairro.cdUF = PosicaoLogradouro.cdUF" & _
                                " AND  Bairro.cdMunicipio = PosicaoLogradouro.cdMunicipio" & _
                                " AND  Bairro.cdPais = PosicaoLogradouro.cdPais)"

            End If
            ' A failed main query marks the whole report as cancelled through
            ' glbRelatorioCancelado. A failed probe above only selects the simpler query.
            If Not modSUSQL.supCreateRecordset(vLFSQLSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTipoForwardReadOnly, glbPlataforma, snpEndereco) Then
                glbRelatorioCancelado = True
                BuscaEndereco = ""
                GoTo FimFuncionario
            End If
            If Not snpEndereco.EOF Then
                ' Not works bitwise on the Short. PImprimeDescricao = 0 gives -1 and returns the
                ' raw column, and -1 gives 0 and enters the description branch. Any other non-zero
                ' value, such as 1, gives a non-zero result and also returns the raw column.
                If Not PImprimeDescricao Then
                    BuscaEndereco = If(IsNull(snpEndereco(PCampo).Value), " ", snpEndereco(PCampo).Value)
                    GoTo FimFuncionario
                Else
                    ' In description mode the city and state code fields are swapped for their
                    ' names, nmMunicipio and nmUF. Both sides are upper-cased, so PCampo matches
                    ' whatever its case; every other field is returned as stored.
                    Select Case UCase(PCampo)
                        Case UCase("CdCidadeLogradouro")
                            BuscaEndereco = If(IsNull(snpEndereco("nmMunicipio").Value), " ", snpEndereco("nmMunicipio").Value)
                            GoTo FimFuncionario
                        Case UCase("SgEstadoLogradouro")
                            BuscaEndereco = If(IsNull(snpEndereco("nmUF").Value), " ", snpEndereco("nmUF").Value)
                            GoTo FimFuncionario
                        Case Else
                            BuscaEndereco = If(IsNull(snpEndereco(PCampo).Value), " ", snpEndereco(PCampo).Value)
                            GoTo FimFuncionario
                    End Select

                End If
            Else
                ' No address row yields an empty string, while a row whose column is null yields a
                ' single space.
                BuscaEndereco = ""
                GoTo FimFuncionario
            End If
FimFuncionario:
            '-----------------------------------
        Finally
            ' Runs on every exit, including each GoTo jump to FimFuncionario.
            If snpEndereco IsNot Nothing Then snpEndereco.Close()
        End Try

    End Function



    ''' <summary>
    ''' Looks up the lotação whose code matches the caller's code cut to the length of the first
    ''' PNivel levels of glfMascara. It returns the name or the code depending on the
    ''' inImprimeDescricao flag of TabPosicaoCampo(x). A failed query or no row returns an empty
    ''' string.
    ''' </summary>
    Private Function BuscaLotacao(ByVal PcdLotacao As Object, ByVal PNivel As Object, ByVal PCampo As Object) As String
        'Função utilizada para buscar o nome da lotacao
        Dim ic As Short
        Dim vlNivel As Short
        Dim ikLotacao As DAORecordset
        Dim vlCont As Short

        vlCont = 0
        vlNivel = 1
        Try
            ' Walks the mask from its second character, counting non-dot characters while the
            ' level is within PNivel; each dot raises the level. Trace with mask "9.99.999" and
            ' PNivel = 2: the first dot raises the level to 2 and the next two 9s give vlCont = 2.
            ' The next dot raises it to 3, and the check on the following character ends the loop,
            ' so the prefix is 3 characters.
            For ic = 1 To 100
                If Mid(glfMascara, ic + 1, 1) <> "" Then
                    If vlNivel <= PNivel Then
                        If Mid(glfMascara, ic + 1, 1) = "." Then
                            vlNivel = vlNivel + 1
                        Else
                            vlCont = vlCont + 1
                        End If
                    Else
                        Exit For
                    End If
                Else
                    Exit For
                End If
            Next ic

            ' vlCont stays 0 when PNivel is below 1, when the mask has nothing after its first
            ' character, or when only dots are read; the full code is then compared for equality.
            ' Otherwise the first vlCont + 1 characters are used, the extra one covering the mask
            ' character the loop skipped. The LIKE pattern has no wildcard, so it matches a
            ' cdLotacao equal to that prefix.
            If vlCont = 0 Then
                If Not modSUSQL.supCreateRecordset("SELECT * FROM Lotacao WHERE cdOrganograma = " & glbcdOrganogramaPrincipal & " AND cdLotacao = '" & PcdLotacao & "'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTipoForwardReadOnly, glbPlataforma, ikLotacao) Then
                    BuscaLotacao = ""
                    GoTo FIMFUNCIONARIO
                End If
            Else
                If Not modSUSQL.supCreateRecordset("SELECT * FROM Lotacao WHERE cdOrganograma = " & glbcdOrganogramaPrincipal & " AND cdLotacao LIKE '" & Mid(PcdLotacao, 1, vlCont + 1) & "'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTipoForwardReadOnly, glbPlataforma, ikLotacao) Then
                    BuscaLotacao = ""
                    GoTo FIMFUNCIONARIO
                End If
            End If

            ' The flag comes from the TabPosicaoCampo entry indexed by x, not from a parameter.
            ' True returns nmLotacao of the first matching row; anything else returns its
            ' cdLotacao.
            If Not ikLotacao.EOF Then
                If TabPosicaoCampo(x).inImprimeDescricao = True Then
                    BuscaLotacao = ikLotacao("nmLotacao").Value
                    GoTo FIMFUNCIONARIO
                Else
                    BuscaLotacao = ikLotacao("cdLotacao").Value
                    GoTo FIMFUNCIONARIO
                End If
            Else
                BuscaLotacao = ""
                GoTo FIMFUNCIONARIO
            End If
FIMFUNCIONARIO:
            '-----------------------------------
        Finally
            If ikLotacao IsNot Nothing Then ikLotacao.Close()
        End Try

    End Function


    ''' <summary>
    ''' Returns dsTurno for the given turno code, or an empty string when the query fails or finds
    ''' no row. The code is concatenated unquoted, so it must be numeric text.
    ''' </summary>
    Private Function BuscaTurno(ByVal PcdTurno As Object) As String
        'Função utilizada para buscar o nome do Turno
        Dim iLFRecordSet As DAORecordset

        Try
            If Not modSUSQL.supCreateRecordset("Select dsTurno From Turno Where cdTurno = " & PcdTurno, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTipoForwardReadOnly, glbPlataforma, iLFRecordSet) Then
                BuscaTurno = ""
                GoTo FimFuncionario
            End If

            If iLFRecordSet.EOF Then
                BuscaTurno = ""
                GoTo FimFuncionario
            Else
                BuscaTurno = iLFRecordSet("dsTurno").Value
                GoTo FimFuncionario
            End If
FimFuncionario:
        Finally
            If iLFRecordSet IsNot Nothing Then iLFRecordSet.Close()
        End Try

    End Function

    ''' <summary>
    ''' Same lookup shape as BuscaTurno, returning MotivoEvolucao.dsMotivo for the unquoted
    ''' CdMotivo.
    ''' </summary>
    Private Function BuscaMotivoEvolucao(ByVal PcdMotivo As Object) As String
        'Função utilizada para buscar a descrição do motivo de evolução
        Dim iLFRecordSet As DAORecordset

        Try
            If Not modSUSQL.supCreateRecordset("Select DsMotivo From MotivoEvolucao Where CdMotivo = " & PcdMotivo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTipoForwardReadOnly, glbPlataforma, iLFRecordSet) Then
                BuscaMotivoEvolucao = ""
                GoTo FimFuncionario
            End If

            If iLFRecordSet.EOF Then
                BuscaMotivoEvolucao = ""
                GoTo FimFuncionario
            Else
                BuscaMotivoEvolucao = iLFRecordSet("dsMotivo").Value
                GoTo FimFuncionario
            End If
FimFuncionario:
        Finally
            If iLFRecordSet IsNot Nothing Then iLFRecordSet.Close()
        End Try

    End Function

    ''' <summary>
    ''' Same lookup shape as BuscaTurno, returning Cargo.dsCargo for the unquoted CdCargo.
    ''' </summary>
    Private Function BuscaDescriçãoCargoHS(ByVal PcdCodigo As Object) As String

        Dim iLFRecordSet As DAORecordset
        Try
            If Not modSUSQL.supCreateRecordset("SELECT DsCargo FROM Cargo WHERE CdCargo = " & PcdCodigo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTipoForwardReadOnly, glbPlataforma, iLFRecordSet) Then
                BuscaDescriçãoCargoHS = ""
                GoTo FIMFUNCIONARIO
            End If

            If iLFRecordSet.EOF Then
                BuscaDescriçãoCargoHS = ""
                GoTo FIMFUNCIONARIO
            Else
                BuscaDescriçãoCargoHS = iLFRecordSet("dsCargo").Value
                GoTo FIMFUNCIONARIO
            End If
FIMFUNCIONARIO:
        Finally
            If iLFRecordSet IsNot Nothing Then iLFRecordSet.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns one date from the employee's most recent vacation concession, joined to its
    ''' acquisition period by matricula, contract and period number; PCampo chooses the column. The
    ''' employee comes from the current row of snpSelecao.
    ''' </summary>
    Private Function BuscaFerias(ByVal PCampo As Short, ByRef snpSelecao As DAORecordset) As String

        Dim iLFRecordSet As DAORecordset

        Dim vLFSQLSelect As String
        Try
            ' A blank competence field means no date window: every concession of the contract
            ' qualifies, and the one with the latest start is used.
            If Trim(mskDataCompetencia.Text) = "" Then
                vLFSQLSelect = "SELECT PeriodoConcessao.dtInicioConcessao, PeriodoConcessao.DtFimConcessao, PeriodoConcessao.nrPeriodo," & _
                    " PeriodoAquisicao.dtInicioPeriodo, PeriodoAquisicao.dtFimPeriodo" & _
                    " FROM PeriodoConcessao, PeriodoAquisicao" & _
                    " WHERE (PeriodoConcessao.CdMatricula = " & snpSelecao("cdMatricula").Value & _
                        " AND PeriodoConcessao.SqContrato = " & snpSelecao("Sqcontrato").Value & ")" & _
                        " AND PeriodoConcessao.cdMatricula = PeriodoAquisicao.cdMatricula" & _
                        " AND PeriodoConcessao.sqContrato = PeriodoAquisicao.sqContrato" & _
                        " AND PeriodoConcessao.nrPeriodo = PeriodoAquisicao.nrPeriodo" & _
                        " ORDER BY PeriodoConcessao.DtInicioConcessao DESC"
            Else
                ' With a competence, only concessions overlapping glfDtRef..glfDtFinal qualify.
                ' AND binds tighter than OR, so a row passes when it starts inside the window,
                ' when it ends inside the window and starts no later than glfDtFinal, or when it
                ' ends after glfDtFinal and starts no later than it. Dates are written as
                ' #MM/DD/YYYY# literals.
                vLFSQLSelect = "SELECT PeriodoConcessao.dtInicioConcessao, PeriodoConcessao.DtFimConcessao, PeriodoConcessao.nrPeriodo," & _
                    " PeriodoAquisicao.dtInicioPeriodo, PeriodoAquisicao.dtFimPeriodo" & _
                    " FROM PeriodoConcessao, PeriodoAquisicao" & _
                    " WHERE (PeriodoConcessao.CdMatricula = " & snpSelecao("cdMatricula").Value & _
                        " AND PeriodoConcessao.SqContrato = " & snpSelecao("Sqcontrato").Value & ")" & _
                        " AND ((PeriodoConcessao.DtInicioConcessao Between #" & _
                            VB6Methods.Format6(glfDtRef, "MM/DD/YYYY", 0, 0) & "# And #" & _
                            VB6Methods.Format6(glfDtFinal, "MM/DD/YYYY", 0, 0) & "#)" & _
                        " OR (PeriodoConcessao.DtFimConcessao Between #" & _
                            VB6Methods.Format6(glfDtRef, "MM/DD/YYYY", 0, 0) & "# And #" & _
                            VB6Methods.Format6(glfDtFinal, "MM/DD/YYYY", 0, 0) & "#)" & _
                                    " AND PeriodoConcessao.DtInicioConcessao <= #" & _
                        VB6Methods.Format6(glfDtFinal, "MM/DD/YYYY", 0, 0) & "#" & _
                        " OR (PeriodoConcessao.DtFimConcessao >  #" & _
                            VB6Methods.Format6(glfDtFinal, "MM/DD/YYYY", 0, 0) & "#" & _
                                    " AND PeriodoConcessao.DtInicioConcessao <= #" & _
                            VB6Methods.Format6(glfDtFinal, "MM/DD/YYYY", 0, 0) & "#))" & _
                        " AND PeriodoConcessao.cdMatricula = PeriodoAquisicao.cdMatricula" & _
                        " AND PeriodoConcessao.sqContrato = PeriodoAquisicao.sqContrato" & _
                        " AND PeriodoConcessao.nrPeriodo = PeriodoAquisicao.nrPeriodo" & _
                    " ORDER BY PeriodoConcessao.DtInicioConcessao DESC"
            End If

            If Not modSUSQL.supCreateRecordset(vLFSQLSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTipoForwardReadOnly, glbPlataforma, iLFRecordSet) Then
                BuscaFerias = ""
                GoTo FimFuncionario
            End If
            If Not iLFRecordSet.EOF Then
                ' Only the first row, the latest concession start, is read. Codes 313 and 314
                ' return the acquisition period's start and end. Codes 315 and 316 return the
                ' concession's start and end, but only when not null. Any other code, a null
                ' concession date or an empty result falls through to an empty string.
                Select Case PCampo
                    Case 313
                        BuscaFerias = iLFRecordSet("dtInicioPeriodo").Value
                        GoTo FimFuncionario
                    Case 314
                        BuscaFerias = iLFRecordSet("dtFimPeriodo").Value
                        GoTo FimFuncionario
                    Case 315
                        If Not IsNull(iLFRecordSet("dtInicioConcessao").Value) Then
                            BuscaFerias = iLFRecordSet("dtInicioConcessao").Value
                            GoTo FimFuncionario
                        End If
                    Case 316
                        If Not IsNull(iLFRecordSet("DtFimConcessao").Value) Then
                            BuscaFerias = iLFRecordSet("DtFimConcessao").Value
                            GoTo FimFuncionario
                        End If
                End Select
            End If
            BuscaFerias = ""
FimFuncionario:
        Finally
            If iLFRecordSet IsNot Nothing Then iLFRecordSet.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns a value from FichaFinanceira for the employee in snpSelecao, the competence glfDtRef
    ''' and the verba PVerba, limited to tpCalculo 9, sqHabilitacao 1 and a non-empty inRetificacao.
    ''' PCampo 123 returns VlIntegral and 124 returns VlMensal from the first row. A failed query,
    ''' no row or another code returns "0" rather than an empty string.
    ''' </summary>
    Private Function BuscaFichaFinanceira(ByVal PCampo As Short, ByVal PVerba As Short, ByRef snpSelecao As DAORecordset) As String

        Dim iLFRecordSet As DAORecordset

        ' The query text is built before the Try block from cdMatricula and Sqcontrato of the
        ' current row. The {2} slot receives glfDtRef as MM/DD/YYYY between # delimiters.
        Dim vLFSQLSelect As String = String.Format("SELECT *
                    FROM FichaFinanceira
                    WHERE (FichaFinanceira.CdMatricula = {0}
                        AND FichaFinanceira.sqContrato = {1})
                        AND FichaFinanceira.dtCompetencia = #{2}#
                        AND FichaFinanceira.tpCalculo = 9
                        AND FichaFinanceira.sqHabilitacao = 1
                        AND FichaFinanceira.cdVerba = {3}
                        AND FichaFinanceira.inRetificacao <> ''",
                            snpSelecao("cdMatricula").Value,
                            snpSelecao("Sqcontrato").Value,
                            VB6Methods.Format6(glfDtRef, "MM/DD/YYYY", 0, 0),
                            PVerba)
        Try
            If Not modSUSQL.supCreateRecordset(vLFSQLSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTipoForwardReadOnly, glbPlataforma, iLFRecordSet) Then
                BuscaFichaFinanceira = "0"
                GoTo FimFuncionario
            End If
            If Not iLFRecordSet.EOF Then
                Select Case PCampo
                    Case 123
                        BuscaFichaFinanceira = iLFRecordSet("VlIntegral").Value
                        GoTo FimFuncionario
                    Case 124
                        BuscaFichaFinanceira = iLFRecordSet("VlMensal").Value
                        GoTo FimFuncionario
                End Select
            End If
            BuscaFichaFinanceira = "0"
FimFuncionario:
        Finally
            If iLFRecordSet IsNot Nothing Then iLFRecordSet.Close()
        End Try
    End Function

    ''' <summary>
    ''' Derives a 30-day hour figure from a scale's content string. PConteudo holds 33 characters
    ''' per day: a situation letter, a 4-character horário code, then four 7-character hour figures
    ''' (day hours, night hours, excess day hours, excess night hours). The result is the average
    ''' day hours per counted day, multiplied by 30.
    ''' </summary>
    Private Function CalculaHorasMes(ByVal PConteudo, ByVal PDias) As String
        Dim x As Short
        ' Declared with bound PDias, so it has PDias + 1 slots; day x goes into slot x - 1 and the
        ' last slot stays unused.
        Dim tabSemana(PDias) As typEscala
        Dim y As Short
        Dim vLFHorasDiurnas As Decimal
        Dim vLFHorasNoturnas As Decimal
        Dim vLFDifHrDiurnas As Decimal
        Dim vLFDifHrNoturnas As Decimal
        Dim vlCont As Short

        For x = 1 To PDias
            ' Day x starts at 33x - 32. For x = 2 the letter is character 34 and the code spans
            ' 35-38; the hour figures start at 39, 46, 53 and 60, ending at 66. Days beyond the
            ' end of the string keep their defaults.
            If Mid(PConteudo, (x * 33) - 32, 33) <> "" Then
                Select Case Mid(PConteudo, (x * 33) - 32, 1)
                    Case "T"
                        tabSemana(x - 1).cdSituacao = "Trabalhado"
                    Case "R"
                        tabSemana(x - 1).cdSituacao = "Repouso"
                    Case "C"
                        tabSemana(x - 1).cdSituacao = "Compensado"
                    Case "N"
                        tabSemana(x - 1).cdSituacao = "Não Trabalhado"
                    Case Else
                        tabSemana(x - 1).cdSituacao = ""
                End Select
                tabSemana(x - 1).cdHorario = VB6Methods.Format6(Mid(PConteudo, ((x * 33) - 31), 4), "0", 0, 0)
                tabSemana(x - 1).nrHorasDiurnas = VB6Methods.Format6(Mid(PConteudo, ((x * 33) - 27), 7), "0.0000", 0, 0)
                tabSemana(x - 1).nrHorasNoturnas = VB6Methods.Format6(Mid(PConteudo, ((x * 33) - 20), 7), "0.0000", 0, 0)
                tabSemana(x - 1).nrHorasDiurnasExcede = VB6Methods.Format6(Mid(PConteudo, ((x * 33) - 13), 7), "0.0000", 0, 0)
                tabSemana(x - 1).nrhorasNoturnasExcede = VB6Methods.Format6(Mid(PConteudo, ((x * 33) - 6), 7), "0.0000", 0, 0)
            End If
        Next x
        vlCont = 0
        vLFHorasDiurnas = 0

        ' Rest days and days with blank day hours are left out of both the sums and the day count.
        For y = 0 To PDias - 1
            If tabSemana(y).cdSituacao <> "Repouso" AndAlso Trim(tabSemana(y).nrHorasDiurnas) <> "" Then
                vLFHorasDiurnas = vLFHorasDiurnas + tabSemana(y).nrHorasDiurnas
                vLFHorasNoturnas = vLFHorasNoturnas + tabSemana(y).nrHorasNoturnas
                vLFDifHrDiurnas = vLFDifHrDiurnas + tabSemana(y).nrHorasDiurnasExcede
                vLFDifHrNoturnas = vLFDifHrNoturnas + tabSemana(y).nrhorasNoturnasExcede
                vlCont = vlCont + 1
            End If
        Next y
        ' When no day hours were found, the divisor is forced to 30, so the division below gives 0
        ' instead of dividing by zero. Example: five working days of 8 hours and two rest days
        ' give 40 / 5 * 30 = 240; no hours at all give 0 / 30 * 30 = 0.
        If vLFHorasDiurnas = 0 Then
            vlCont = 30
            vLFHorasDiurnas = 0
        End If
        If vlCont <> 0 Then
            CalculaHorasMes = vLFHorasDiurnas / vlCont * 30
        End If

    End Function

    ''' <summary>
    ''' Both check-box Leave handlers only run the shared field validation; any exception goes to
    ''' supTrataErro instead of propagating.
    ''' </summary>
    Public Sub chkCartaoPonto_Leave()
        Try
            supValidaCampo(chkCartaoPonto)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub chkChapeira_Leave()
        Try
            supValidaCampo(chkChapeira)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Only the "Seleciona" event is handled; any other event name is ignored.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try

            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub mskCdRelatorio_ButtonClick()
        Try
            VB6Methods.DoEvents6()

            ' Opens the "Etiqueta" lookup, and glbItemSelect carries the chosen code back. It is
            ' reset to Null6 after use so a later lookup cannot see a stale value. The TAB key
            ' then moves focus on from the field just filled.
            ConsultaTabela("Etiqueta", "")

            supVoltaCampo(mskCdRelatorio)

            If glbItemSelect <> "" Then
                mskCdRelatorio.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If
        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Cleans up in a fixed order. The work table is removed only when it is not the real
    ''' Funcionario table, and the indicator table is dropped only when a name is given. The form is
    ''' cleared last. The drop runs as snpTipoDadosNaoRetornados because it returns no rows.
    ''' </summary>
    Private Sub FinalizaImpressao(ByVal parNmIndicadorFuncionalFuncionario As String)
        If glfTabelaWork <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(glfTabelaWork)
        End If
        If parNmIndicadorFuncionalFuncionario <> "" Then
            modSUSQL.supCreateRecordset("Drop Table " & parNmIndicadorFuncionalFuncionario, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTipoDadosNaoRetornados, glbPlataforma)
        End If

        supLimpaForm(MyBase.Form)

    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try

            ' Resets the layout field and TabPosicaoCampo through LimpaForm, then puts focus back
            ' on the layout code.
            LimpaForm()

            supVoltaCampo(mskCdRelatorio)


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub cmdSeleciona_Click()
        Try
            ' Sets the selection form's display flags before showing it: dismissed employees are
            ' shown and included, cedência, function and the other tabs are shown, and the date
            ' range is hidden. After Show returns, the Imprime button is enabled and the dates are
            ' taken from what the form left in dadosSelecaoFuncionario.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            sbbButtonBar.Buttons.Item("Imprime").Enabled = True

            ' glfDtRef becomes day 01 of dtAte's month, while the competence field shows dtDe's
            ' month and year as mmyyyy.
            glfDtRef = "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
            mskDataCompetencia.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mmyyyy", 0, 0)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Finds the first date on or after parData whose place in a repeating cycle of
    ''' parTamanhoEscala days equals parPosicao, and returns its weekday with Sunday as 1. The place
    ''' is the date's OLE serial number modulo the cycle length, plus one. parPosicao must lie
    ''' between 1 and parTamanhoEscala, or the loop never ends.
    ''' </summary>
    Private Function diasemanaescala(ByVal parData, ByVal parPosicao, ByVal parTamanhoEscala)
        Dim x As Short

        ' DateValue drops any time part, so the serial number is a whole day count before CInt.
        parData = DateValue(parData)

        ' Example with a 7-day cycle: serial 45000 gives 45000 Mod 7 + 1 = 5. For parPosicao 2 the
        ' loop steps through 45001 (6), 45002 (7) and 45003 (1), and stops at 45004 (2), four days
        ' later.
        x = (CInt(CDate(parData).ToOADate()) Mod CInt(parTamanhoEscala)) + 1
        While x <> parPosicao
            parData = VB6VariantMethods.DateAdd6("d", 1, parData)
            x = (CInt(CDate(parData).ToOADate()) Mod CInt(parTamanhoEscala)) + 1
        End While

        diasemanaescala = VB6Support.Weekday6(CDate(parData), vbSunday)

    End Function

    ''' <summary>
    ''' Builds the branch address line as "&lt;street type&gt; &lt;street name&gt;, &lt;number&gt;",
    ''' reading the branch's country, state, city, street and segment codes from the current
    ''' snpSelecao row. A zero CdLogradouroFilial means free text in EnderecoFilial joined with
    ''' Bairro. Otherwise the street is found through PosicaoLogradouro, Logradouro and
    ''' TipoLogradouro. A failed query sets glbRelatorioCancelado and returns an empty string.
    ''' </summary>
    Private Function EnderecoFilial(ByVal PFilial As Object, ByRef snpSelecao As DAORecordset) As String
        'Função utilizada para buscar o endereco da filial
        Dim snpEnde As DAORecordset
        Dim vLFSQLSelect As String

        Try
            'Busca endereço da Filial
            If snpSelecao("CdLogradouroFilial").Value = 0 Then
                'SE LOGRADOURO = 0 ENTAO O ENDERECO E COM BAIRRO
                vLFSQLSelect = "SELECT Pais.*, EnderecoFilial.cdBairro, EnderecoFilial.CdCep as CdCep, EnderecoFilial.dsEndereco as nmLogradouro, EnderecoFilial.dsEndereco as naLogradouro," &
                    " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF," &
                    " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio, " &
                    " Bairro.nmBairro, ' ' as nmTipoLogradouro," &
                    " '0' as cdLogradouro, '0' as nrSegmento, ' ' as dsSegmento, '0' as cdTipoLogradouro" &
                    " FROM EnderecoFilial, Pais, UnidadeFederacao, Municipio, Bairro" &
                    " WHERE EnderecoFilial.cdFilial = " & PFilial &
                        " AND (UnidadeFederacao.cdUF = " & snpSelecao("cdUFFilial").Value & _
                        " AND  UnidadeFederacao.cdPais = " & snpSelecao("cdPaisFilial").Value & ")" & _
                        " AND (Municipio.cdMunicipio = " & snpSelecao("CdCidadeFilial").Value & _
                        " AND  Municipio.cdUF = " & snpSelecao("cdUFFilial").Value & _
                        " AND  Municipio.cdPais = " & snpSelecao("cdPaisFilial").Value & ")" & _
                        " AND (Bairro.cdPais = " & snpSelecao("cdPaisFilial").Value & _
                        " AND  Bairro.cdUF = " & snpSelecao("cdUFFilial").Value & _
                        " AND  Bairro.cdMunicipio = " & snpSelecao("CdCidadeFilial").Value & _
                        " AND  Bairro.cdBairro = EnderecoFilial.cdBairro)"

            Else
                'SE CONTRARIO E ENDERECAO NORMAL
                vLFSQLSelect = "SELECT Pais.*, TipoLogradouro.*," & _
                    " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF," & _
                    " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio," & _
                    " Logradouro.cdLogradouro, Logradouro.nmLogradouro as dsEndereco, Logradouro.naLogradouro," & _
                    " PosicaoLogradouro.nrSegmento, PosicaoLogradouro.dsSegmento, PosicaoLogradouro.cdCEP," & _
                    " Bairro.cdBairro, Bairro.nmBairro " & _
                    " FROM Pais, UnidadeFederacao, Municipio, Logradouro, PosicaoLogradouro, TipoLogradouro, Bairro" & _
                    " WHERE PosicaoLogradouro.cdPais = " & snpSelecao("cdPaisFilial").Value & _
                        " AND  PosicaoLogradouro.cdUF = " & snpSelecao("cdUFFilial").Value & _
                        " AND  PosicaoLogradouro.cdMunicipio = " & snpSelecao("CdCidadeFilial").Value & _
                        " AND  PosicaoLogradouro.cdLogradouro = " & snpSelecao("CdLogradouroFilial").Value & _
                        " AND  PosicaoLogradouro.nrSegmento = " & snpSelecao("NrSegmentoFilial").Value & _
                        " AND  Pais.cdPais = PosicaoLogradouro.cdPais" & _
                        " AND (UnidadeFederacao.cdUF = PosicaoLogradouro.cdUF" & _
                        " AND  UnidadeFederacao.cdPais = PosicaoLogradouro.cdPais)" & _
                        " AND (Municipio.cdMunicipio = PosicaoLogradouro.cdMunicipio" & _
                        " AND  Municipio.cdUF = PosicaoLogradouro.cdUF" & _
                        " AND  Municipio.cdPais = PosicaoLogradouro.cdPais)" & _
                        " AND (Logradouro.cdMunicipio = PosicaoLogradouro.cdMunicipio" & _
                        " AND  Logradouro.cdUF = PosicaoLogradouro.cdUF" & _
                        " AND  Logradouro.cdPais = PosicaoLogradouro.cdPais" & _
                        " AND  Logradouro.cdLogradouro = " & snpSelecao("cdLogradouro").Value & ")" & _
                        " AND  TipoLogradouro.cdTipoLogradouro = PosicaoLogradouro.cdTipoLogradouro" & _
                        " AND (Bairro.cdBairro = PosicaoLogradouro.cdBairro" & _
                        " AND  Bairro.cdUF = PosicaoLogradouro.cdUF" & _
                        " AND  Bairro.cdMunicipio = PosicaoLogradouro.cdMunicipio" & _
                        " AND  Bairro.cdPais = PosicaoLogradouro.cdPais)"

            End If
            If Not modSUSQL.supCreateRecordset(vLFSQLSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTipoForwardReadOnly, glbPlataforma, snpEnde) Then
                glbRelatorioCancelado = True
                EnderecoFilial = ""
                GoTo FimFuncionario
            End If
            If Not snpEnde.EOF Then
                ' In the free-text branch, nmTipoLogradouro is a constant blank that Trim empties,
                ' so the line begins with the separating space. In the normal branch, street type
                ' "RUA", name "A" and number 100 give "RUA A, 100". The number comes from
                ' snpSelecao, not from the address query.
                EnderecoFilial = Trim(snpEnde("nmTipoLogradouro").Value) & " " & snpEnde("nmLogradouro").Value & ", " & snpSelecao("nrEnderecoFilial").Value
                GoTo FimFuncionario
            End If
FimFuncionario:
        Finally
            If snpEnde IsNot Nothing Then snpEnde.Close()
        End Try
    End Function

    'Função: Quando a tela for carregada carrega com o mês de competência
    Public Sub Form_Load()

        ' Prepares the screen: standard control properties, a cleared form, and the competence
        ' taken from glbDtRef. dtAte is glbDtRef plus one month minus one day, which is the
        ' month's last day when glbDtRef falls on day 1. glfDtRef starts equal to glbDtRef, and
        ' inOrganogramaQuebra is set to -1 (True).
        Try
            ajustaPropriedadesPadrao(MyBase.Form)

            LimpaForm()

            mskDataCompetencia.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mmyyyy", 0, 0)
            dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))

            glfDtRef = glbDtRef

            dadosSelecaoFuncionario.inOrganogramaQuebra = -1
        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Builds the main employee query for the chosen layout and returns it as text; a failed lookup
    ''' jumps to Final and the function returns without a value. Before returning, it refills
    ''' TMPSELECAOMATRICULA, and for organograms above 100 it also builds TMPSELECAOMATRICULAQUEBRA,
    ''' so the returned query depends on those work rows. The select list is the layout's own
    ''' fields, minus those resolved per row elsewhere, followed by a fixed set of key columns.
    ''' </summary>
    Private Function funMontaSQLCadastro() As String
        Dim vLFSQLSelect As String = ""
        Dim snpIndicador As DAORecordset
        Dim snpTabelaCriada As DAORecordset

        ' NO-UCB-CD-5188 INICIO - Recupera o último nível de totalização selecionado pelo usuário
        Dim parAux As Short

        Try
            ' An organogram code of 0 falls back to the main organogram, so the
            ' Lotacao.cdOrganograma filter below receives a real code.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If
            'recupera o maior nível de organograma a ser considerado
            parAux = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
            ' NO-UCB-CD-5188 FIM

            Dim ConsideraIndicadorFuncionalFuncionario, ConsideraIndicadorFuncional, ConsideraIndicadorFuncionalGrupo, ConsideraIndicadorFuncionalSequencia As Boolean
            Dim ConsideraFormação, ConsideraAreaFormacao, ConsideraCargoHS, ConsideraGrupoCboCargoHS As Boolean
            Dim VlTamanhoLotacao As Short = 0
            glfCdIndicador = ""
            ' parAux is the deeper of the totalization and page-break levels. The mask length up
            ' to that level, from Monta_Lotacao, becomes the number of leading lotação characters
            ' used for sorting. With no level chosen, the sort skips the lotação prefix.
            If parAux > 0 Then
                VlTamanhoLotacao = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, parAux))
            End If

            ' Must run before the query is used, since the query joins TMPSELECAOMATRICULA on this
            ' user's nrUsuario.
            GravarTabelaTemporaria(vbTrue)

            ' Collects the distinct table and column names of the layout's fields (cdTipoRelatorio
            ' 2 and this layout code), excluding those whose nmBanco is 'OV', ordered by table
            ' name descending.
            vLFSQLSelect = "SELECT nmTabela, nmCampo "
            vLFSQLSelect &= "FROM CampoBaseDados "
            vLFSQLSelect &= "WHERE "
            vLFSQLSelect &= " CampoBaseDados.nmBanco <> 'OV' "
            vLFSQLSelect &= " and CampoBaseDados.cdCampo in "
            vLFSQLSelect &= "(SELECT CampoBaseDados.cdCampo "
            vLFSQLSelect &= "FROM PosicaoCampoRelatorio LEFT JOIN CampoBaseDados ON "
            vLFSQLSelect &= "PosicaoCampoRelatorio.nrCampoBoletim = CampoBaseDados.cdCampo "
            vLFSQLSelect &= "WHERE PosicaoCampoRelatorio.cdTipoRelatorio = 2 "
            vLFSQLSelect &= "and PosicaoCampoRelatorio.cdRelatorio = " & Val(mskCdRelatorio.Text) & ")"
            vLFSQLSelect &= "GROUP BY nmtabela, nmCampo order by nmtabela desc "

            If Not modSUSQL.supCreateRecordset(vLFSQLSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTipoForwardReadOnly, glbPlataforma, snpTabelaCriada) Then GoTo Final

            ConsideraIndicadorFuncionalFuncionario = False
            ConsideraIndicadorFuncional = False
            ConsideraIndicadorFuncionalGrupo = False
            ConsideraIndicadorFuncionalSequencia = False
            ConsideraFormação = False
            ConsideraAreaFormacao = False
            ConsideraCargoHS = False
            ConsideraGrupoCboCargoHS = False
            vLFSQLSelect = "Select "
            ' Each row becomes a "Table.column," item unless it is skipped. Skipped rows are
            ' HISTORICOSALARIAL, CBOCARGO and GRUPOCBOCARGO; any table name containing
            ' INDICADORFUNCIONAL, PERIODOAQUISICAO or PERIODOCONCESSAO; Turno.dsTurno;
            ' EnderecoPessoa; and FichaFinanceira. BuscaTurno, BuscaEndereco, BuscaFerias and
            ' BuscaFichaFinanceira query several of these tables on their own.
            Do Until snpTabelaCriada.EOF
                If UCase(snpTabelaCriada("nmTabela").Value) = "HISTORICOSALARIAL" Then
                    ConsideraFormação = True
                End If
                If UCase(snpTabelaCriada("nmTabela").Value) = "CBOCARGO" Then
                    ConsideraCargoHS = True
                End If
                If UCase(snpTabelaCriada("nmTabela").Value) = "GRUPOCBOCARGO" Then
                    ConsideraGrupoCboCargoHS = True
                End If
                If ConsideraFormação = True Then
                    ConsideraFormação = False
                    GoTo FimTabelaCriada
                End If
                'UCB-GP-1111 INICIO
                If ConsideraCargoHS = True Then
                    ConsideraFormação = False
                    GoTo FimTabelaCriada
                End If
                'UCB-GP-1111 FIM
                If ConsideraGrupoCboCargoHS = True Then
                    ConsideraFormação = False
                    GoTo FimTabelaCriada
                End If

                If InStr(UCase(snpTabelaCriada("nmTabela").Value), "INDICADORFUNCIONAL") > 0 Then
                    ConsideraFormação = False
                    GoTo FimTabelaCriada
                End If
                If InStr(UCase(snpTabelaCriada("nmTabela").Value), "PERIODOAQUISICAO") > 0 Then
                    ConsideraFormação = False
                    GoTo FimTabelaCriada
                End If
                If InStr(UCase(snpTabelaCriada("nmTabela").Value), "PERIODOCONCESSAO") > 0 Then
                    ConsideraFormação = False
                    GoTo FimTabelaCriada
                End If

                'UCB-GP-10099 INICIO
                If UCase(snpTabelaCriada("nmTabela").Value) = "TURNO" And UCase(snpTabelaCriada("nmCampo").Value) = "DSTURNO" Or
                    UCase(snpTabelaCriada("nmTabela").Value) = "ENDERECOPESSOA" Or UCase(snpTabelaCriada("nmTabela").Value) = "FICHAFINANCEIRA" Then
                Else
                    'UCB-GP-10099 FIM
                    vLFSQLSelect = vLFSQLSelect & snpTabelaCriada("nmTabela").Value & "." & Mid(snpTabelaCriada("nmCampo").Value, InStr(snpTabelaCriada("nmCampo").Value, ".") + 1, 30) & ","

                End If
FimTabelaCriada:
                ConsideraFormação = False
                snpTabelaCriada.MoveNext()
            Loop
            snpTabelaCriada.Close()

            If Not modSUSQL.supCreateRecordset("SELECT cdIndicadorFuncional
                FROM PosicaoCampoRelatorio
                WHERE cdTipoRelatorio = 2
                    AND cdRelatorio = " & Val(mskCdRelatorio.Text) & "
                    AND cdIndicadorFuncional > 0", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTipoForwardReadOnly, glbPlataforma, snpIndicador) Then GoTo Final

            ' Builds the indicator list without repeats by searching it for each code's five-digit
            ' form. Codes 12, 7 and 12 give "00012,00007,", and the trailing comma is then cut
            ' off.
            Do Until snpIndicador.EOF
                ''UCB-GP-5368 INICIO
                If InStr(glfCdIndicador, VB6Methods.Format6(snpIndicador("cdIndicadorFuncional").Value, "00000", 0, 0)) = 0 Then
                    glfCdIndicador &= VB6Methods.Format6(snpIndicador("cdIndicadorFuncional").Value, "00000", 0, 0) & ","
                End If
                ''UCB-GP-5368 FIM
                snpIndicador.MoveNext()
            Loop
            If glfCdIndicador <> "" Then
                glfCdIndicador = Mid(glfCdIndicador, 1, VB6Methods.Len6(glfCdIndicador) - 1)
            End If
            If ConsideraIndicadorFuncionalFuncionario = True Then
                If ConsideraIndicadorFuncional = False Then
                    supSMsgBox("Informe na parametrização das Etiquetas, o campo Chave Indicador Funcional.", vbExclamation + vbOKOnly)
                    GoTo Final
                ElseIf ConsideraIndicadorFuncionalGrupo = True And ConsideraIndicadorFuncionalSequencia = False Then
                    supSMsgBox("Informe na parametrização das Etiquetas, o campo Chave Código Grupo Indicador.", vbExclamation + vbOKOnly)
                    GoTo Final
                End If
            End If
            ' The loop leaves every item followed by a comma, and this fixed list supplies what
            ' comes after the last one, so the select list stays well formed even when no layout
            ' field was added. Layout items keep only the part of nmCampo after its first dot, up
            ' to 30 characters. "Pessoa.nmMae" gives "nmMae"; a name without a dot stays whole
            ' because InStr returns 0.
            vLFSQLSelect &= "Funcionario.cdGrupoFaixaSalarial,Funcionario.nrSequenciaFaixa,Pessoa.cdPais,Pessoa.cdUF,Pessoa.cdMunicipio,Funcionario.SqCartaoPonto,"
            vLFSQLSelect &= "Funcionario.cdMatricula, funcionario.cdcargo,Funcionario.sqContrato,Funcionario.cdPessoa,Pessoa.cdLogradouro, Pessoa.nrSegmento,"
            vLFSQLSelect &= "Filial.cdPais as cdPaisFilial,Filial.cdFilial,pessoa.nmfuncionario, "
            vLFSQLSelect &= "Filial.CdMunicipio as cdCidadeFilial,Filial.cdLogradouro as CdLogradouroFilial,Filial.NrSegmento as NrSegmentoFilial,"
            vLFSQLSelect &= "Filial.cdUF as cdUFFilial,Filial.nrEndereco as nrEnderecoFilial, "
            ' The competence is embedded as a text constant, so every row carries the same
            ' dtCompetencia.
            vLFSQLSelect &= "Empresa.NrInscricao,'" & glbDtRef & "' as dtCompetencia, "
            vLFSQLSelect &= "Empresa.nmEmpresa,Empresa.naEmpresa,Horario.HrEntrada,Horario.HrSaida,dsConteudo,nrDias, "
            vLFSQLSelect &= "Filial.NrInscricao as nrInscricaoFilial,Horario.HrInicioIntervalo,Horario.HrFimIntervalo,"
            vLFSQLSelect &= "Lotacao.cdLotacao,Funcionario.cdTurno "
            ' Above 100, the organogram is handled through TMPSELECAOMATRICULAQUEBRA. The lotação
            ' is matched to that table's cdLotacaoQuebra instead of the employee's cdLocal, and
            ' rows are limited to this user's nrUsuario and cdUsuario. The same threshold is
            ' tested in the select list, the FROM list and the WHERE clause, and the three must
            ' stay in step.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                vLFSQLSelect &= ", cdLotacaoQuebra "
            End If

            vLFSQLSelect = vLFSQLSelect & " FROM Empresa, Filial, Funcionario, Lotacao, Pessoa, Horario, Escala, cargo "
            If ConsideraIndicadorFuncionalFuncionario = True Then
                vLFSQLSelect &= ", IndicadorFuncionalFuncionario"
            End If
            If ConsideraIndicadorFuncional And ConsideraIndicadorFuncionalFuncionario Then
                vLFSQLSelect &= ", IndicadorFuncional"
            End If
            If ConsideraIndicadorFuncionalGrupo And ConsideraIndicadorFuncionalFuncionario Then
                vLFSQLSelect &= ", IndicadorFuncionalGrupo"
            End If
            If ConsideraIndicadorFuncionalSequencia And ConsideraIndicadorFuncionalFuncionario Then
                vLFSQLSelect &= ", IndicadorFuncionalSequencia"
            End If
            vLFSQLSelect &= ", TMPSELECAOMATRICULA"
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                vLFSQLSelect &= ", TMPSELECAOMATRICULAQUEBRA "
            End If
            vLFSQLSelect &= " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa "

            'UCB-GP-10044 INICIO
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                vLFSQLSelect &= " AND   lotacao.CdLotacao = cdLotacaoQuebra "
            Else
                'UCB-GP-10044 FIM
                vLFSQLSelect &= " AND   Funcionario.CdLocal = Lotacao.cdLocal "

            End If

            ' Lotação rows are limited to the chosen organogram in both join modes.
            vLFSQLSelect &= " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            'UCB-GP-10044 INICIO
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                vLFSQLSelect &= " AND cdMatriculaTMP = Funcionario.cdMatricula"
                vLFSQLSelect &= " AND sqContratoTMP = Funcionario.sqContrato"
                vLFSQLSelect &= " AND TMPSELECAOMATRICULAQUEBRA.NrUsuario = " & glbNrUsuario
                vLFSQLSelect &= " AND TMPSELECAOMATRICULAQUEBRA.cdUsuario = " & glbCdUsuario
            End If
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' The break table is generated while the text is still being built, so it already
                ' exists when the returned query runs.
                GERATMPSELECAOMATRICULAQUEBRA(glfTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            End If
            'UCB-GP-10044 FIM

            vLFSQLSelect &= " AND Funcionario.cdMatricula = TMPSELECAOMATRICULA.CdMatricula"
            vLFSQLSelect &= " AND Funcionario.SqContrato = TMPSELECAOMATRICULA.SqContrato"
            If ConsideraIndicadorFuncionalFuncionario = True Then
                vLFSQLSelect &= " AND IndicadorFuncionalFuncionario.cdMatricula = TMPSELECAOMATRICULA.CdMatricula"
                vLFSQLSelect &= " AND IndicadorFuncionalFuncionario.SqContrato = TMPSELECAOMATRICULA.SqContrato"
                If glfCdIndicador > 0 Then
                    vLFSQLSelect &= " AND IndicadorFuncionalFuncionario.cdIndicador = " & glfCdIndicador
                End If
            End If
            If ConsideraIndicadorFuncional And ConsideraIndicadorFuncionalFuncionario Then
                vLFSQLSelect &= " AND IndicadorFuncional.cdIndicador = IndicadorFuncionalFuncionario.cdIndicador"
            End If

            If ConsideraIndicadorFuncionalGrupo And ConsideraIndicadorFuncionalFuncionario Then
                vLFSQLSelect &= " AND IndicadorFuncionalFuncionario.cdIndicador = IndicadorFuncional.cdIndicador"
                vLFSQLSelect &= " AND IndicadorFuncional.cdGrupoIndicador = IndicadorFuncionalGrupo.cdGrupoIndicador"
            End If
            If ConsideraIndicadorFuncionalSequencia And ConsideraIndicadorFuncionalFuncionario Then
                vLFSQLSelect &= " AND IndicadorFuncionalFuncionario.cdIndicador = IndicadorFuncionalSequencia.cdIndicador"
                vLFSQLSelect &= " AND IndicadorFuncionalFuncionario.nrSequencia = IndicadorFuncionalSequencia.nrSequencia"
            End If


            ' Only this user's rows of TMPSELECAOMATRICULA count, matching what
            ' GravarTabelaTemporaria wrote.
            vLFSQLSelect &= " AND TMPSELECAOMATRICULA.NrUsuario = " & glbNrUsuario

            vLFSQLSelect &= " AND Horario.cdHorario = Funcionario.cdHorario"
            vLFSQLSelect &= " AND Filial.cdFilial = Funcionario.cdFilial"
            vLFSQLSelect &= " AND Escala.cdEscala = Funcionario.cdEscalaTrabalho"
            vLFSQLSelect &= " AND Cargo.cdCargo = Funcionario.cdCargo"
            ' Scale rows are accepted when dtEscala is the fixed default literal or the reference
            ' day glbDtRef, written as an #mm/dd/yyyy# literal.
            vLFSQLSelect &= " AND (dtEscala = #01/01/1900#"
            vLFSQLSelect &= " OR dtEscala = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"

            vLFSQLSelect &= " ORDER BY "
            ' A checked chkChapeira puts SqCartaoPonto first. Otherwise, when a level was chosen,
            ' the first VlTamanhoLotacao characters of cdLotacao lead. In both cases, inOrdemClass
            ' "A" then sorts by name, matricula and contract, and any other value by matricula and
            ' contract.
            If chkChapeira.Value = 1 Then
                vLFSQLSelect &= " Funcionario.SqCartaoPonto, "

                If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                    vLFSQLSelect &= " Pessoa.nmFuncionario, Funcionario.cdMatricula, Funcionario.sqContrato"
                Else
                    vLFSQLSelect &= " Funcionario.cdMatricula, Funcionario.sqContrato "
                End If

            Else

                If parAux > 0 Then
                    vLFSQLSelect &= " left(Lotacao.cdLotacao, " & VlTamanhoLotacao & "), "
                End If

                ''UCB-GP-5107 INICIO
                If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                    vLFSQLSelect &= " Pessoa.nmFuncionario, Funcionario.cdMatricula, Funcionario.sqContrato"
                Else
                    vLFSQLSelect &= " Funcionario.cdMatricula, Funcionario.sqContrato "
                End If
                ''UCB-GP-5107 FIM
            End If

            funMontaSQLCadastro = vLFSQLSelect
        Finally
            If snpTabelaCriada IsNot Nothing Then snpTabelaCriada.Close()
            If snpIndicador IsNot Nothing Then snpIndicador.Close()
        End Try
Final:
    End Function

    ''' <summary>
    ''' Describes the working hours of the employee's 7-day scale for the label. The TabPosicaoCampo
    ''' entry indexed by x chooses the scale: field 183 reads cdEscalaTrabalho and 193 reads
    ''' cdEscalaRepouso. A scale of another length, or one using too many horário codes on working
    ''' days, yields "Conforme escala" plus cdEscalaTrabalho. Otherwise the result is the entry,
    ''' interval start, interval end and exit times of the chosen horário, separated by spaces. A
    ''' failed or empty scale lookup returns an empty string.
    ''' </summary>
    Private Function funProcuraHorario(ByRef snpSelecao As DAORecordset) As String

        Dim vLFSQLSelect As String
        Dim snpTabeladeHorario As DAORecordset
        Dim vlDia As Short
        Dim PrimeiraOcorrencia As Short
        Dim SegundaOcorrencia As Short
        Dim HorarioSegundaOcorrencia As Short
        Dim GuardaSemana As String
        Dim SegueEscala As String
        Dim snpHorario As DAORecordset
        Dim DiaSemana As Short
        Dim DiaSemanaEscala As Short
        Dim ContTrabalhado As Short

        Try
            GuardaSemana = ""
            SegueEscala = ""

            If TabPosicaoCampo(x).nrCampoBoletim = 183 Then 'Horário
                vLFSQLSelect = "SELECT * FROM Escala WHERE cdEscala = " & snpSelecao("cdEscalaTrabalho").Value
            ElseIf TabPosicaoCampo(x).nrCampoBoletim = 193 Then
                vLFSQLSelect = "SELECT * FROM Escala WHERE cdEscala = " & snpSelecao("cdEscalaRepouso").Value

            End If

            If Not modSUSQL.supCreateRecordset(vLFSQLSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTipoForwardReadOnly, glbPlataforma, snpTabeladeHorario) Then
                funProcuraHorario = String.Empty
                GoTo Final
            End If
            If snpTabeladeHorario.EOF Then
                funProcuraHorario = String.Empty
                GoTo Final
            End If

            If snpTabeladeHorario("NrDias").Value <> 7 Then
                GuardaSemana = "Conforme escala " & snpSelecao("cdEscalaTrabalho").Value
                funProcuraHorario = GuardaSemana
                GoTo Final

            End If
            PrimeiraOcorrencia = 0
            SegundaOcorrencia = 0
            HorarioSegundaOcorrencia = 0

            DiaSemanaEscala = 0

            vlDia = 1
            ' Tallies the horário codes on days marked C or T, tracking at most two distinct codes
            ' and how often each appears. Example: days 1-5 with code 10, day 6 with code 20 and
            ' day 7 marked R give PrimeiraOcorrencia 10 seen 5 times and SegundaOcorrencia 20 seen
            ' once. A third distinct code ends with the "Conforme escala" text.
            Do
                'verificar se a escala segue um ritmo 
                'constante em todas as semanas 
                If Mid(snpTabeladeHorario("DsConteudo").Value, vlDia * 33 - 32, 1) = "C" Or Mid(snpTabeladeHorario("DsConteudo").Value, vlDia * 33 - 32, 1) = "T" Then
                    If PrimeiraOcorrencia = Val(Mid(snpTabeladeHorario("DsConteudo").Value, vlDia * 33 - 31, 4)) Then
                        DiaSemanaEscala = DiaSemanaEscala + 1

                    ElseIf SegundaOcorrencia = Val(Mid(snpTabeladeHorario("DsConteudo").Value, vlDia * 33 - 31, 4)) Then
                        HorarioSegundaOcorrencia = HorarioSegundaOcorrencia + 1

                    ElseIf PrimeiraOcorrencia = 0 Then
                        PrimeiraOcorrencia = CShort(Val(Mid(snpTabeladeHorario("DsConteudo").Value, vlDia * 33 - 31, 4)))
                        DiaSemanaEscala = 1
                    ElseIf SegundaOcorrencia = 0 Then
                        SegundaOcorrencia = CShort(Val(Mid(snpTabeladeHorario("DsConteudo").Value, vlDia * 33 - 31, 4)))
                        HorarioSegundaOcorrencia = 1
                    Else
                        GuardaSemana = "Conforme escala " & snpSelecao("cdEscalaTrabalho").Value
                        funProcuraHorario = GuardaSemana
                        GoTo Final
                    End If
                End If
                vlDia = vlDia + 1
            Loop Until vlDia > 7

            'PEGAR HORARIO PARA O ATUAL
            '**************************
            If SegundaOcorrencia = 0 Then
                ' A single horário code on every working day prints that horário's four times.
                vLFSQLSelect = "SELECT * FROM Horario WHERE cdHorario = " & PrimeiraOcorrencia
                If Not modSUSQL.supCreateRecordset(vLFSQLSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTipoForwardReadOnly, glbPlataforma, snpHorario) Then
                    GoTo Final
                End If
                GuardaSemana = VB6Methods.Format6(snpHorario("HrEntrada").Value, "00:00", 0, 0) & " "
                GuardaSemana = GuardaSemana & VB6Methods.Format6(snpHorario("HrInicioIntervalo").Value, "00:00", 0, 0) & " "
                GuardaSemana = GuardaSemana & VB6Methods.Format6(snpHorario("HrFimIntervalo").Value, "00:00", 0, 0) & " "
                GuardaSemana = GuardaSemana & VB6Methods.Format6(snpHorario("HrSaida").Value, "00:00", 0, 0)
                snpHorario.Close()
            ElseIf DiaSemanaEscala = 1 Or HorarioSegundaOcorrencia = 1 Then
                If HorarioSegundaOcorrencia = 1 Then
                    vLFSQLSelect = "SELECT * FROM Horario WHERE cdHorario = " & PrimeiraOcorrencia
                    If Not modSUSQL.supCreateRecordset(vLFSQLSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTipoForwardReadOnly, glbPlataforma, snpHorario) Then
                        GoTo Final
                    End If
                Else
                    vLFSQLSelect = "SELECT * FROM Horario WHERE cdHorario = " & SegundaOcorrencia
                    If Not modSUSQL.supCreateRecordset(vLFSQLSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTipoForwardReadOnly, glbPlataforma, snpHorario) Then
                        GoTo Final
                    End If
                End If
                GuardaSemana = VB6Methods.Format6(snpHorario("HrEntrada").Value, "00:00", 0, 0) & " "
                GuardaSemana = GuardaSemana & VB6Methods.Format6(snpHorario("HrInicioIntervalo").Value, "00:00", 0, 0) & " "
                GuardaSemana = GuardaSemana & VB6Methods.Format6(snpHorario("HrFimIntervalo").Value, "00:00", 0, 0) & " "
                GuardaSemana = GuardaSemana & VB6Methods.Format6(snpHorario("HrSaida").Value, "00:00", 0, 0)

                'PEGAR HORARIO PARA O ANTERIOR
                '*****************************

                If DiaSemanaEscala = 1 Then

                    ' The other code's times go into SegueEscala. The loop below then finds the
                    ' first day using the horário just loaded, so diasemanaescala can compute that
                    ' day's weekday from glfDtRef.
                    vLFSQLSelect = "SELECT * FROM Horario WHERE cdHorario = " & PrimeiraOcorrencia
                    If Not modSUSQL.supCreateRecordset(vLFSQLSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTipoForwardReadOnly, glbPlataforma, snpHorario) Then
                        GoTo Final
                    End If

                Else
                    vLFSQLSelect = "SELECT * FROM Horario WHERE cdHorario = " & SegundaOcorrencia
                    If Not modSUSQL.supCreateRecordset(vLFSQLSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTipoForwardReadOnly, glbPlataforma, snpHorario) Then
                        GoTo Final
                    End If

                End If
                SegueEscala = VB6Methods.Format6(snpHorario("HrEntrada").Value, "00:00", 0, 0) & " "
                SegueEscala = SegueEscala & VB6Methods.Format6(snpHorario("HrInicioIntervalo").Value, "00:00", 0, 0) & " "
                SegueEscala = SegueEscala & VB6Methods.Format6(snpHorario("HrFimIntervalo").Value, "00:00", 0, 0) & " "
                SegueEscala = SegueEscala & VB6Methods.Format6(snpHorario("HrSaida").Value, "00:00", 0, 0)

                'BUSCA DIA ATUAL DA ESCALA PARA O HORARIO QUE ESTA DANDO FALHA 
                vlDia = 1
                Do
                    If snpHorario("cdHorario").Value = Val(Mid(snpTabeladeHorario("DsConteudo").Value, vlDia * 33 - 31, 4)) Then
                        Exit Do
                    End If
                    vlDia = vlDia + 1
                Loop Until vlDia > 7

                DiaSemana = Me.diasemanaescala(glfDtRef, vlDia, 7)

                snpHorario.Close()
            Else
                GuardaSemana = "Conforme escala " & snpSelecao("cdEscalaTrabalho").Value

            End If

            ' Finds the weekday of the first rest day, marked R, relative to glfDtRef; the loop
            ' stops at the second R.
            ContTrabalhado = 0
            vlDia = 1
            Do
                If Mid(snpTabeladeHorario("DsConteudo").Value, vlDia * 33 - 32, 1) = "R" Then

                    If ContTrabalhado >= 1 Then
                        Exit Do
                    Else
                        ContTrabalhado = ContTrabalhado + 1
                        DiaSemana = Me.diasemanaescala(glfDtRef, vlDia, 7)
                    End If
                End If
                vlDia = vlDia + 1
            Loop Until vlDia > 7

            funProcuraHorario = GuardaSemana

        Finally
            If snpTabeladeHorario IsNot Nothing Then snpTabeladeHorario.Close()
            If snpHorario IsNot Nothing Then snpHorario.Close()
        End Try
Final:

    End Function
    Private Function funTrataAno(ByVal parAno, ByVal parTamanho) As String

        ' Keeps the last parTamanho characters of a four-character year. For "ABCD", sizes 3, 2
        ' and 1 give "BCD", "CD" and "D", and size 4 returns it whole.
        If parTamanho = 4 Then
            'retorna o ano normal
            funTrataAno = parAno
        ElseIf parTamanho = 3 Then
            funTrataAno = Mid(parAno, 2, 3)
        ElseIf parTamanho = 2 Then
            funTrataAno = Mid(parAno, 3, 2)
        ElseIf parTamanho = 1 Then
            funTrataAno = Mid(parAno, 4, 1)
        End If

    End Function

    ''' <summary>
    ''' Resolves a foreign-key field for the TabPosicaoCampo entry indexed by x. It reads the target
    ''' table and column from CampoBaseDados in the system database, builds a WHERE from either
    ''' parCampo or columns of the current snpSelecao row, and returns the target column of the
    ''' first match. A failed lookup, no match, a null value or an empty condition list returns a
    ''' single space; a missing CampoBaseDados row returns an empty string.
    ''' </summary>
    Private Function funVerificaChaveEstrangeira(ByVal parCampo As String, ByRef snpSelecao As DAORecordset) As String

        Dim vLFSQLSelect As String
        Dim snpSelecaoEstrangeira As DAORecordset
        Dim snpResultado As DAORecordset
        Dim vlCampoRetorno As String = ""
        Dim vlDsCampoSql As String = ""
        Dim vlArgumento As String = ""
        Dim vlCampoUsado As String = ""
        Dim vlDsCampoWhere As String = ""

        Try
            'Monta a Sintaxe do SELECT
            vLFSQLSelect =
                "SELECT CampoBaseDados.*
                    FROM CampoBaseDados
                    WHERE CampoBaseDados.cdCampo = " & TabPosicaoCampo(x).nrChaveEstrangeira

            'OBTEM a TABELA / CAMPO / Tipo de Dado
            If Not modSUSQL.supCreateRecordset(vLFSQLSelect, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpTipoForwardReadOnly, glbPlataforma, snpSelecaoEstrangeira) Then
                funVerificaChaveEstrangeira = " "
                GoTo Final

            End If

            If snpSelecaoEstrangeira.EOF Then
                funVerificaChaveEstrangeira = ""
                GoTo Final

            End If

            '------------------------------------------------------------------------------
            'Obtem os valores contidos na chave estrangeira
            glbItemSelect = ""
            vLFSQLSelect = "SELECT " & Trim(snpSelecaoEstrangeira("nmCampo").Value)
            vLFSQLSelect = vLFSQLSelect & " FROM " & Trim(snpSelecaoEstrangeira("nmTabela").Value)
            '------------------------------------------------------------------------------
            'Monta WHERE da SQL
            If IsNull(snpSelecaoEstrangeira("dsCamposSql").Value) Or Trim(snpSelecaoEstrangeira("dsCamposSql").Value) = "" Then
                ' Without dsCamposSql, the key is a single column, the field's own
                ' dsIdentificacaoCampo, compared with parCampo. Text fields (tpCampo "A") wrap the
                ' value in double quotes, Chr(34). vlArgumento stays empty on this path, which
                ' differs from " WHERE ", so the query still runs.
                vLFSQLSelect = vLFSQLSelect & " WHERE " & Trim(TabPosicaoCampo(x).dsIdentificacaoCampo)
                vLFSQLSelect = vLFSQLSelect & " = "
                If TabPosicaoCampo(x).tpCampo = "A" Then
                    vLFSQLSelect = vLFSQLSelect & "" & Chr(34) & parCampo & Chr(34) & ""

                Else
                    vLFSQLSelect = vLFSQLSelect & parCampo
                End If
            Else
                ' With dsCamposSql, the key may span several columns. Target columns come from
                ' dsCamposSql, and the matching source columns come from dsArgumento, or from
                ' dsIdentificacaoCampo when dsArgumento is blank, read from after their first dot.
                vlDsCampoSql = Trim(snpSelecaoEstrangeira("dsCamposSql").Value)

                If Trim(TabPosicaoCampo(x).dsArgumento) = "" Then
                    'VO EXECUTAR A SQL PELO RECORDSET PRECISO DA DESCRICAO DELE 
                    vlDsCampoWhere = Trim(Mid(TabPosicaoCampo(x).dsIdentificacaoCampo, If(InStr(TabPosicaoCampo(x).dsIdentificacaoCampo, ".") > 0, InStr(TabPosicaoCampo(x).dsIdentificacaoCampo, ".") + 1, 1)))
                Else
                    'VO EXECUTAR A SQL PELO RECORDSET PRECISO DA DESCRICAO DELE 
                    vlDsCampoWhere = Trim(Mid(TabPosicaoCampo(x).dsArgumento, If(InStr(TabPosicaoCampo(x).dsArgumento, ".") > 0, InStr(TabPosicaoCampo(x).dsArgumento, ".") + 1, 1)))

                End If
                vlCampoUsado = ""
                vlArgumento = " WHERE "
                ' supRetiraRetorno takes its input from glbItemSelect and leaves the remainder
                ' there. glbItemSelect is therefore loaded with one list, read back, then loaded
                ' with the other, so the two lists advance in step and pair each target column
                ' with a source column. Source names lose any table prefix, and a pair whose
                ' source value is null adds no condition.
                Do Until Trim(vlDsCampoSql) = ""
                    If vlCampoUsado <> "" Then
                        vlArgumento = vlArgumento & " and "
                    End If
                    glbItemSelect = vlDsCampoSql
                    vlCampoUsado = supRetiraRetorno()
                    vlDsCampoSql = CType(glbItemSelect, String)
                    glbItemSelect = Trim(vlDsCampoWhere)
                    vlCampoRetorno = supRetiraRetorno()
                    vlDsCampoWhere = CType(glbItemSelect, String)
                    If InStr(vlCampoRetorno, ".") > 0 Then
                        vlCampoRetorno = Mid(vlCampoRetorno, InStr(vlCampoRetorno, ".") + 1)
                    End If

                    If IsNull(snpSelecao(vlCampoRetorno).Value) = False Then
                        vlArgumento = vlArgumento & vlCampoUsado & " = "
                        If TabPosicaoCampo(x).tpCampo = "A" Then
                            vlArgumento = vlArgumento & Chr(34) & snpSelecao(vlCampoRetorno).Value & Chr(34)
                        Else
                            vlArgumento = vlArgumento & snpSelecao(vlCampoRetorno).Value
                        End If
                    End If
                Loop

            End If

            ' A list with no usable pair leaves vlArgumento at " WHERE ", and a blank is returned
            ' without querying.
            If vlArgumento <> " WHERE " Then

                vLFSQLSelect = vLFSQLSelect & vlArgumento

                ' NmBanco "GP" sends the lookup to the company database; any other value sends it
                ' to the system database.
                If snpSelecaoEstrangeira("NmBanco").Value = "GP" Then
                    'BOTA PARA A EXECUCAO DA instrução SQL  
                    If Not modSUSQL.supCreateRecordset(vLFSQLSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTipoForwardReadOnly, glbPlataforma, snpResultado) Then
                        funVerificaChaveEstrangeira = " "
                        GoTo Final
                    End If
                Else
                    'BOTA PARA A EXECUCAO DA instrução SQL   
                    If Not modSUSQL.supCreateRecordset(vLFSQLSelect, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpTipoForwardReadOnly, glbPlataforma, snpResultado) Then
                        funVerificaChaveEstrangeira = " "
                        GoTo Final
                    End If

                End If

                If Not snpResultado.EOF Then
                    funVerificaChaveEstrangeira = If(IsNull(snpResultado(Trim(snpSelecaoEstrangeira("nmCampo").Value)).Value), " ", snpResultado(Trim(snpSelecaoEstrangeira("nmCampo").Value)).Value)
                    GoTo Final
                Else
                    funVerificaChaveEstrangeira = " "
                    GoTo Final
                End If
            Else
                funVerificaChaveEstrangeira = " "
                GoTo Final
            End If

Final:
        Finally
            If snpSelecaoEstrangeira IsNot Nothing Then snpSelecaoEstrangeira.Close()
            If snpResultado IsNot Nothing Then snpResultado.Close()
        End Try
    End Function

    Private Function funVerificaLogradouro(ByVal parLogradouro As String, ByRef snpSelecao As DAORecordset) As String
        Dim snpEndereco As DAORecordset
        Dim vLFSQLSelect As String

        Try
            ' A non-zero street code is resolved through the foreign-key lookup. Zero, or text
            ' that Val reads as zero such as an empty string, falls back to the free-text
            ' dsEndereco in EnderecoPessoa for the row's cdPessoa. A person with no EnderecoPessoa
            ' row gets an empty string.
            If Val(parLogradouro) <> 0 Then
                funVerificaLogradouro = funVerificaChaveEstrangeira(parLogradouro, snpSelecao)
                GoTo Final
            End If


            vLFSQLSelect = "SELECT *" & _
                " FROM EnderecoPessoa" & _
                " WHERE cdPessoa = " & snpSelecao("cdPessoa").Value
            If Not modSUSQL.supCreateRecordset(vLFSQLSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTipoForwardReadOnly, glbPlataforma, snpEndereco) Then GoTo Final

            If Not snpEndereco.EOF Then
                funVerificaLogradouro = snpEndereco("DsEndereco").Value
            Else
                funVerificaLogradouro = ""
            End If
Final:
        Finally
            If snpEndereco IsNot Nothing Then snpEndereco.Close()
        End Try
    End Function

    ''' <summary>
    ''' Replaces this user's rows in TMPSELECAOMATRICULA with the matricula and contract of every
    ''' employee passing the current selection. The selection is read before the old rows are
    ''' deleted, and any failed step ends the routine, keeping whatever rows were already written.
    ''' Rows carry cdUsuario and nrUsuario, so different users' selections stay apart;
    ''' funMontaSQLCadastro joins on them.
    ''' </summary>
    Private Sub GravarTabelaTemporaria(ByVal parTodos As Short)
        Dim iLFSelecao As DAORecordset
        Dim vLFSQLInsert, vLFSQLSelect As String
        Try

            vLFSQLSelect = "SELECT Funcionario.CdMatricula, Funcionario.SqContrato"
            vLFSQLSelect = vLFSQLSelect & " FROM Funcionario"
            vLFSQLSelect = vLFSQLSelect & " WHERE cdMatricula > 0"
            ' funSQLSelecao appends the selection filters. For a work table other than
            ' Funcionario, the text is then rewritten by subTabWorkFuncionarioSubstituicao.
            vLFSQLSelect &= funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario)
            If glfTabelaWork <> "Funcionario" Then
                vLFSQLSelect = subTabWorkFuncionarioSubstituicao(glfTabelaWork, vLFSQLSelect)
            End If

            If Not modSUSQL.supCreateRecordset(vLFSQLSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTipoForwardReadOnly, glbPlataforma, iLFSelecao) Then
                Exit Sub
            End If

            vLFSQLSelect = "DELETE FROM TMPSELECAOMATRICULA " & _
                "WHERE nrUsuario = " & glbNrUsuario

            If Not modSUSQL.supCreateRecordset(vLFSQLSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTipoDadosNaoRetornados, glbPlataforma) Then
                Exit Sub
            End If

            'PREENCH TABELA TEMPORARIA
            Do Until iLFSelecao.EOF
                vLFSQLInsert = "INSERT INTO TMPSELECAOMATRICULA (" & _
                    "cdUsuario," & _
                    "nrUsuario," & _
                    "CdMatricula," & _
                    "sqContrato)" & _
                    " VALUES (" & _
                    glbCdUsuario & _
                    ", " & glbNrUsuario & _
                    ", " & iLFSelecao("cdMatricula").Value & _
                    ", " & iLFSelecao("Sqcontrato").Value & ")"

                If Not modSUSQL.supCreateRecordset(vLFSQLInsert, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTipoDadosNaoRetornados, glbPlataforma) Then
                    Exit Sub
                End If
                iLFSelecao.MoveNext()
            Loop
        Finally
            If iLFSelecao IsNot Nothing Then iLFSelecao.Close()
        End Try
    End Sub

    Private Sub LimpaForm()
        ' Clears the layout code and resets TabPosicaoCampo to its single empty slot. The
        ' competence then comes from dtAte when one was selected, otherwise from glbDtRef.
        mskCdRelatorio.Clear()
        ReDim TabPosicaoCampo(0)
        mskCdRelatorio.Enabled = True
        If dadosSelecaoFuncionario.dtAte <> "" Then
            mskDataCompetencia.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
        Else
            mskDataCompetencia.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mmyyyy", 0, 0)
        End If
    End Sub
    Public Sub mskcdRelatorio_Leave()
        Dim iLFRecordSet As DAORecordset
        Dim snpPosicao As DAORecordset

        ' Loads the chosen label layout. It stops silently on invalid or empty input or a failed
        ' query, and with a message when the layout does not exist or has no positioned fields.
        ' The layout code is disabled only after the fields load, so those early exits leave it
        ' editable for another try.
        Try
            If supValidaCampo(mskCdRelatorio) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(mskCdRelatorio) = False Then
                Exit Sub
            End If

            If Not modSUSQL.supCreateRecordset("SELECT * FROM ParametroRelatorio WHERE cdTipoRelatorio = 2 and cdRelatorio = " & Val(mskCdRelatorio.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTipoForwardReadOnly, glbPlataforma, iLFRecordSet) Then Exit Sub
            If iLFRecordSet.EOF Then
                supSMsgBox("Relatório não cadastrado.", vbExclamation + vbOKOnly)
                mskCdRelatorio.Clear()
                supVoltaCampo(mskCdRelatorio)
                Exit Sub
            End If
            mskCdRelatorio.Description = iLFRecordSet("nmRelatorio").Value
            ' Geometry and copy settings are stored before the field list is read, so they are
            ' already replaced even when the layout turns out to have no fields.
            glfNrLinhaEtiqueta = iLFRecordSet("nrLinhaRelatorio").Value
            glfNrColunaEtiqueta = iLFRecordSet("nrColunaRelatorio").Value
            glfNrOcorrenciaEtiqueta = iLFRecordSet("nrOcorrenciaRelatorio").Value
            glfNrLinhaEntreEtiqueta = iLFRecordSet("nrLinhaEntreRelatorio").Value
            glfNrColunaEntreEtiqueta = iLFRecordSet("nrColunaEntreRelatorio").Value
            glfNrVias = If(IsNull(iLFRecordSet("nrVias").Value), 1, iLFRecordSet("nrVias").Value)
            glfTipoImpressao = If(IsNull(iLFRecordSet("cdTipoImpressao").Value), 6, iLFRecordSet("cdTipoImpressao").Value)
            iLFRecordSet.Close()

            ' The LEFT JOIN keeps positioned entries that have no CampoBaseDados row; their null
            ' columns get the defaults below, such as tpCampo "A" and foreign key 0. Ordering by
            ' line then column gives the print order.
            If Not modSUSQL.supCreateRecordset("SELECT PosicaoCampoRelatorio.*, CampoBaseDados.nmTabela as NomeTabela," & _
                " CampoBaseDados.nmCampo, CampoBaseDados.tpCampo," & _
                " CampoBaseDados.cdChaveEstrangeira," & _
                " CampoBaseDados.dsCamposSql," & _
                " CampoBaseDados.dsArgumento" & _
                " FROM PosicaoCampoRelatorio" & _
                " LEFT JOIN CampoBaseDados ON PosicaoCampoRelatorio.nrCampoBoletim = CampoBaseDados.cdCampo" & _
                " WHERE PosicaoCampoRelatorio.cdTipoRelatorio = 2" & _
                    " AND PosicaoCampoRelatorio.cdRelatorio = " & Val(mskCdRelatorio.Text) & _
                " ORDER BY PosicaoCampoRelatorio.nrLinha, PosicaoCampoRelatorio.nrColuna", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTipoForwardReadOnly, glbPlataforma, snpPosicao) Then Exit Sub
            ReDim TabPosicaoCampo(0)
            If snpPosicao.EOF Then
                snpPosicao.Close()
                supSMsgBox("Relatório não possui campos definidos para impressão.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskCdRelatorio)
                Exit Sub
            End If
            Do Until snpPosicao.EOF
                ' Grows the array by one per row and fills the new last slot, so entries start at
                ' index 1.
                ReDim Preserve TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1) + 1)
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrCampoBoletim = snpPosicao("nrCampoBoletim").Value
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrLinha = snpPosicao("nrLinha").Value
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrColuna = snpPosicao("nrColuna").Value
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsConteudoInformado = snpPosicao("dsConteudoInformado").Value
                ' Entries 9999 and 9006 get an empty identification; every other entry takes
                ' nmCampo.
                If snpPosicao("nrCampoBoletim").Value = 9999 Or snpPosicao("nrCampoBoletim").Value = 9006 Then
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsIdentificacaoCampo = ""
                Else
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsIdentificacaoCampo = snpPosicao("nmCampo").Value
                End If
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).vlTamanhoCampo = snpPosicao("vlTamanhoCampo").Value
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).inImprimeDescricao = snpPosicao("inImprimeDescricao").Value
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).vlDecimaisCampo = snpPosicao("vlDecimaisCampo").Value
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).inMascaraCampo = snpPosicao("inMascaraCampo").Value
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).tpCampo = If(IsNull(snpPosicao("tpCampo").Value), "A", snpPosicao("tpCampo").Value)
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrChaveEstrangeira = If(IsNull(snpPosicao("cdChaveEstrangeira").Value), 0, snpPosicao("cdChaveEstrangeira").Value)
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsCamposSql = If(IsNull(snpPosicao("dsCamposSql").Value), "", snpPosicao("dsCamposSql").Value)
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsArgumento = If(IsNull(snpPosicao("dsArgumento").Value), "", snpPosicao("dsArgumento").Value)
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdVerbaEspecifica = If(IsNull(snpPosicao("cdverba").Value), 0, snpPosicao("cdverba").Value)
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsNiveisFaixaSalarial = If(IsNull(snpPosicao("dsNiveisFaixaSalarial").Value), "", snpPosicao("dsNiveisFaixaSalarial").Value)
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nmTabela = If(IsNull(snpPosicao("nomeTabela").Value), " ", snpPosicao("nomeTabela").Value)
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdIndicador = If(IsNull(snpPosicao("cdIndicadorFuncional").Value), 0, snpPosicao("cdIndicadorFuncional").Value)
                snpPosicao.MoveNext()
            Loop
            snpPosicao.Close()

            mskCdRelatorio.Enabled = False
            ' Warns when a printed line would exceed 255 characters, but the layout stays loaded.
            ' Example: 80 characters per label, 3 labels per line and 5 columns between give 240 +
            ' 15 = 255, which is accepted. 81 characters give 243 + 15 = 258 and trigger the
            ' warning.
            If (glfNrColunaEtiqueta * glfNrOcorrenciaEtiqueta) + (glfNrColunaEntreEtiqueta * glfNrOcorrenciaEtiqueta) > 255 Then

                supSMsgBox("A largura da página irá ultrapassar 255 caracteres." & Chr(13) _
                                    & Chr(13) & "( número de caracteres * o número de etiquetas por linha )" & _
                                     Chr(13) & "+ ( número de colunas entre etiquetas * o número de etiquetas por linha )," _
                                     & Chr(13) & "não pode ultrapassar 255 caracteres." _
                                     & Chr(13) & Chr(13) & "Reveja a parametrização da etiqueta.", vbExclamation + vbOKOnly)

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally
            If iLFRecordSet IsNot Nothing Then iLFRecordSet.Close()
            If snpPosicao IsNot Nothing Then snpPosicao.Close()
        End Try
    End Sub

    Private Function RetiraMascara()
        Try
            ' Returns the segment of glfItemSelect before the first "@" and keeps the rest:
            ' "A@B@C" returns "A" and leaves "B@C". A string without "@" is returned whole and
            ' left in place, so repeated calls return it again. An empty string returns nothing.
            If glfItemSelect <> "" Then
                If InStr(glfItemSelect, "@") > 0 Then
                    RetiraMascara = Left(glfItemSelect, InStr(glfItemSelect, "@") - 1)
                    glfItemSelect = Right(glfItemSelect, VB6Methods.Len6(glfItemSelect) - InStr(glfItemSelect, "@"))

                Else
                    RetiraMascara = glfItemSelect
                End If
            End If
        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Function

    Private Sub subMoveParametrosBoletimForm()
        Dim vsCampo As String = ""
        Dim viPosicao As Short
        Dim snpBoletim As DAORecordset

        Try
            ' Loads every CampoBaseDados row from the system database into TabSelecao in dsCampo
            ' order, one slot per row. A row missing its description, type, size, decimals or
            ' nmCampo shows a message listing the missing items, each with a leading comma, and
            ' leaves its slot at defaults while loading continues.
            If Not modSUSQL.supCreateRecordset("SELECT CampoBaseDados.*
                FROM CampoBaseDados
                ORDER BY CampoBaseDados.dsCampo", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpTipoForwardReadOnly, glbPlataforma, snpBoletim) Then
                Exit Sub
            End If

            viPosicao = -1

            Do While Not snpBoletim.EOF
                vsCampo = ""
                viPosicao = (viPosicao + 1)
                ReDim Preserve TabSelecao(viPosicao)

                'Caso algum campo seja nulo, guarda em vsCampo todos 
                'os campos que estão incompletos, mostra estas informações 
                'para o usuário e aborta a nova carga
                '-------------------------------------------------------------                

                'Verifica o cddescrição do campo
                If IsNull(snpBoletim("dsCampo").Value) Then
                    vsCampo &= ", Descrição do Campo"
                End If

                'Verifica o tipo do campo
                If IsNull(snpBoletim("tpCampo").Value) Then
                    vsCampo &= ", Tipo de campo"
                End If

                'Verifica o tamanho do campo
                If IsNull(snpBoletim("nrTamanho").Value) Then
                    vsCampo &= ", Tamanho do campo"
                End If

                'Verifica os decimais
                If IsNull(snpBoletim("nrDecimais").Value) Then
                    vsCampo &= ", Quantidade de decimais"
                End If

                'Verifica a Identificação do campo
                If IsNull(snpBoletim("nmCampo").Value) Then
                    vsCampo &= ", Identificação do campo inexistente"
                End If

                If vsCampo <> "" Then
                    supSMsgBox("Parâmetro(s) do campo " & snpBoletim("nrCampoBoletim").Value & " com valores inválidos em: " & vsCampo, vbExclamation + vbOKOnly)

                Else

                    TabSelecao(viPosicao).nrCampoBoletim = snpBoletim("cdCampo").Value
                    TabSelecao(viPosicao).dsLabelTela = snpBoletim("dsCampo").Value
                    TabSelecao(viPosicao).tpCampo = snpBoletim("tpCampo").Value
                    TabSelecao(viPosicao).vlTamanhoCampo = snpBoletim("nrTamanho").Value
                    TabSelecao(viPosicao).vlDecimaisCampo = snpBoletim("nrDecimais").Value

                    ' idConsistencia is "S" when the field has a non-zero foreign key and "N"
                    ' otherwise; Val turns a null or non-numeric key into 0.
                    If Val(snpBoletim("cdChaveEstrangeira").Value) <> 0 Then
                        TabSelecao(viPosicao).idConsistencia = "S"
                    Else
                        TabSelecao(viPosicao).idConsistencia = "N"
                    End If

                    TabSelecao(viPosicao).dsIdentificacaoCampo = snpBoletim("nmCampo").Value

                    ' Numeric fields start from a zero template with a comma as decimal separator
                    ' and as many decimals as nrDecimais, from 0 to 4; any other decimal count
                    ' leaves dsConteudo unset.
                    If snpBoletim("tpCampo").Value = "N" Then
                        Select Case snpBoletim("nrDecimais").Value
                            Case 0
                                TabSelecao(viPosicao).dsConteudo = 0
                            Case 1
                                TabSelecao(viPosicao).dsConteudo = "0,0"
                            Case 2
                                TabSelecao(viPosicao).dsConteudo = "0,00"
                            Case 3
                                TabSelecao(viPosicao).dsConteudo = "0,000"
                            Case 4
                                TabSelecao(viPosicao).dsConteudo = "0,0000"
                        End Select
                    End If
                    TabSelecao(viPosicao).dsIdentificacaoCampo = If(IsNull(snpBoletim("nmCampo").Value), " ", snpBoletim("nmCampo").Value)

                End If
                snpBoletim.MoveNext()
            Loop
        Finally
            If snpBoletim IsNot Nothing Then snpBoletim.Close()
        End Try
    End Sub

#End Region
#End Region

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        ' Hands the screen form to the SUControlador base, which the methods above reach through
        ' MyBase.Form.
        MyBase.New(parForm)
    End Sub


    ''' <summary>
    ''' Screen controls used by this controller. An empty mskDataCompetencia drops the date window
    ''' in BuscaFerias, and a checked chkChapeira makes funMontaSQLCadastro sort by SqCartaoPonto
    ''' first.
    ''' </summary>
    Public WithEvents mskDataCompetencia As SUControls.ISUMask
    Public WithEvents chkCartaoPonto As SUControls.ISUCheckBox
    Public WithEvents chkChapeira As SUControls.ISUCheckBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskCdRelatorio As SUControls.ISUMask
    Public WithEvents chkSaltaPagina As SUControls.ISUCheckBox
End Class
