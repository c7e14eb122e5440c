' Builds the health-plan operator section of the DIRF output file. MontaIdentificadorPSE goes
' through each company in turn and copies the distinct operators linked to that company's
' employees into a temporary work table keyed by CNPJ and company. It then reopens the DIRF work
' recordset and, for each operator row, walks all DIRF rows, writing RTPSE, DTPSE and RDTPSE
' blocks when MontaIdentificadorTPSE allows. The recordsets snpOperadora and snpDirf are shared,
' so each writer reads whatever row those cursors currently point at. MontaIdentificadorOPSE
' formats one OPSE line from the current operator row.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary
Imports GP.Comum

Partial Public Class clrGeracaoDirf
    Inherits SUControlador


    'Var's como de Operadora.

    Private Sub MontaIdentificadorPSE()
        ' Clears the flag that reports whether any operator was found and the current operator
        ' code. The DIRF cursor is rewound only when it has rows, so MoveFirst is never called on
        ' an empty recordset.
        glfTemOperadoras = False
        glfCdOperadora = 0
        If snpDirf.RecordCount > 0 Then
            snpDirf.MoveFirst()
        End If

        'Cria Tabela no SQL.
        'Inicio:

        glfNomeTabelaOperadora = "DIRFWork" & Format6(Timer6(), "000000", 0, 0)
        If Not CriaTabelaTempOpera() Then
            Exit Sub
        End If

        'Preenche a tabela no SQL.
        Dim SQL As String
        Dim snpEmpresa As DAORecordset = Nothing

        'Inicio.
QUERY:
        ' Lists every company present in the DIRF work table. Each company is opened in turn
        ' because the operator query below runs against the company database, not the work
        ' database.
        SQL = "SELECT DISTINCT cdEmpresa from " & glfNomeTabela
        If Not supCreateRecordset(SQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpEmpresa) Then
            Exit Sub
        End If

LOOP_EMPRESA:
        If snpEmpresa.EOF Then GoTo LOOP_EMPRESA_EOF
        ' AbreEmpresaProcessa runs only when the company code changes. glfCdEmpresaOutra keeps the
        ' company currently open, and that value is stamped on every operator row inserted below.
        If snpEmpresa("cdEmpresa").Value <> glfCdEmpresaOutra Then

            'Direciona a tabela ao Empresa--Banco a ser processado.
            glfCdEmpresaOutra = snpEmpresa("cdEmpresa").Value
            AbreEmpresaProcessa()
        End If

QUERY2:
        'Gera a query.
        SQL = "SELECT DISTINCT FichafinanceiraPlanoSaudeBenef.cdOperadora, OperadoraConvenio.nrCnpj, OperadoraConvenio.nrANS, OperadoraConvenio.dsOperadora "
        SQL = SQL & " FROM Funcionario, FichafinanceiraPlanoSaudeBenef, OperadoraConvenio , OperadoraConvenioVerba "
        SQL = SQL & " Where "

        ' Dismissed employees are forced into the selection, so operators linked to them are also
        ' listed.
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
        Dim lfSQL As String = funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
        ' The first four characters of the filter from funSQLSelecao are dropped before it is
        ' appended right after Where.
        lfSQL = Mid(lfSQL, 5)
        SQL = SQL & lfSQL

        ' Only employees admitted in or before the base year qualify, and only operators with a
        ' verba row dated in that year. For example, with base year 2011 an admission in 2011 is
        ' kept and one in 2012 is dropped.
        SQL = SQL & " and (year(Funcionario.DtAdmissao) <= " & glfAnoBase & ")"

        SQL = SQL & " and (Funcionario.cdMatricula = FichafinanceiraPlanoSaudeBenef.cdMatricula"
        SQL = SQL & " and  Funcionario.sqContrato = FichafinanceiraPlanoSaudeBenef.sqContrato)"

        SQL = SQL & " and  OperadoraConvenio.cdOperadora = FichafinanceiraPlanoSaudeBenef.cdOperadora"

        SQL = SQL & " and OperadoraConvenio.cdOperadora = OperadoraConvenioVerba.cdOperadora "
        SQL = SQL & " and  year(OperadoraConvenioVerba.dtMesAno) =  " & glfAnoBase

        SQL = SQL & " Order by OperadoraConvenio.nrCNPJ"

        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpOperadora) Then
            Exit Sub
        End If

        'Verifica EOF caso nao tenha
        'nenhuma operadora
        If snpOperadora.EOF Then GoTo PROXIMO_REGISTRO_EMPRESA
        ' glfTemOperadoras becomes true once a company has operators while the DIRF cursor is not
        ' at its end.
        If Not snpDirf.EOF Then
            glfTemOperadoras = True
        End If

        'Insere na tabela.
LOOP_OPERADORA:
        'Verifica se a operadora ja existe na tabela no SQL.
QUERY3:
        ' Fetches the first temp row with this CNPJ. No recordset is passed, and the result is
        ' then read from glbSnapShot.
        SQL = "SELECT TOP 1 * FROM " & glfNomeTabelaOperadora
        SQL = SQL & " WHERE nrCNPJ = " & snpOperadora("nrCNPJ").Value

        If Not supCreateRecordset(SQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            Exit Sub
        End If

        ' A new CNPJ is inserted. A CNPJ already stored is inserted again only when the found row
        ' belongs to another company. For example, CNPJ X stored for company 1 and seen again for
        ' company 2 adds a second row, while seeing it again for company 1 skips the insert.
        If glbSnapShot.EOF Then

BLOCO_INSERCAOEMPRESA_AGRUPADORA:
            'Insere.
            SQL = "INSERT INTO " & glfNomeTabelaOperadora & " ("
            SQL = SQL & "cdOperadora,"
            SQL = SQL & "nrCnpj ,"
            SQL = SQL & "nrANS ,"
            SQL = SQL & "dsOperadora, "
            SQL = SQL & "cdEmpresa ) values ("
            SQL = SQL & snpOperadora("cdOperadora").Value & ","
            SQL = SQL & snpOperadora("nrCNPJ").Value & ","
            SQL = SQL & snpOperadora("nrANS").Value & ","
            ' Concatenating an empty string turns a Null name into text, and doubling single
            ' quotes keeps the literal valid SQL.
            SQL = SQL & "'" & Replace(snpOperadora("dsOperadora").Value & "", "'", "''") & "'" & ","
            SQL = SQL & glfCdEmpresaOutra & ")"
        Else

BLOCO_VERIFICAEXISTENCIAEMPRESA_AGRUPADORA:
            If glbSnapShot("cdEmpresa").Value = glfCdEmpresaOutra Then
                GoTo PROXIMOREGISTRO_CARGO
            End If
            'Insere.
            SQL = "INSERT INTO " & glfNomeTabelaOperadora & " ("
            SQL = SQL & "cdOperadora,"
            SQL = SQL & "nrCnpj ,"
            SQL = SQL & "nrANS ,"
            SQL = SQL & "dsOperadora, "
            SQL = SQL & "cdEmpresa ) values ("
            SQL = SQL & snpOperadora("cdOperadora").Value & ","
            SQL = SQL & snpOperadora("nrCNPJ").Value & ","
            SQL = SQL & snpOperadora("nrANS").Value & ","
            SQL = SQL & "'" & Replace(snpOperadora("dsOperadora").Value & "", "'", "''") & "'" & ","
            SQL = SQL & glfCdEmpresaOutra & ")"
        End If
UDSIDAPLUSEND:
        'Insere na tabela.
        If Not supCreateRecordset(SQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Exit Sub
        End If

PROXIMOREGISTRO_CARGO:
        'Incrementos & GoTo.
        snpOperadora.MoveNext()
        If Not snpOperadora.EOF Then GoTo LOOP_OPERADORA
        snpOperadora.Close()

PROXIMO_REGISTRO_EMPRESA:
        snpEmpresa.MoveNext()
        GoTo LOOP_EMPRESA

LOOP_EMPRESA_EOF:
        ' After the last company, the temp table is read back ordered by CNPJ, so rows for one
        ' operator under different companies come out next to each other.
        SQL = "SELECT * FROM " & glfNomeTabelaOperadora
        SQL = SQL & " ORDER BY nrCNPJ "
        If Not supCreateRecordset(SQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpOperadora) Then
            Exit Sub
        End If
        If snpOperadora.EOF = False Then
            ' snpDirf is reopened from the work table. Before 2010 it is ordered by the two
            ' inscription numbers and CPF. From 2010 on it keeps only rows with a CPF above zero,
            ' and it is sorted by CPF, DIRF code and registration only when
            ' glfArrayEmpresaAgrupada has an upper bound of at least one.
            snpDirf.Close()
            'Comando SQL.
            SQL = "Select * from " & glfNomeTabela
            'Caso Ano Base < 2010
            If glfAnoBase < 2010 Then
                SQL = SQL & " order by EnrInscricao, FnrInscricao, nrCPF"
            Else
                SQL = SQL & " WHERE nrCPF > 0 "
                If UBound6(glfArrayEmpresaAgrupada, 1) >= 1 Then
                    SQL = SQL & " ORDER BY nrCPF , cddirf, cdmatricula"
                End If
            End If
            If Not supCreateRecordset(SQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpDirf) Then
                Exit Sub
            End If
            glfCdEmpresaOperadora = 0

LOOP_AGRUPADORA_OPERADORA:
            If snpOperadora.EOF Then GoTo LOOP_AGRUPADORA_OPERADORA_EOF
            glfCPF = 0


            ' A DIRF pass is skipped only when glfCdOperadora equals this row's CNPJ and the row's
            ' company differs from the last one processed. For example, with glfCdOperadora 123, a
            ' row with CNPJ 123 and company 2 after company 1 is skipped, and
            ' glfCdEmpresaOperadora stays 1. In every other case the company is recorded and the
            ' DIRF cursor is rewound for a full pass.
            If Not (glfCdOperadora = snpOperadora("nrCNPJ").Value And snpOperadora("cdEmpresa").Value <> glfCdEmpresaOperadora) Then
                glfCdEmpresaOperadora = snpOperadora("cdEmpresa").Value
                snpDirf.MoveFirst()


                'Gera o bloco de identificação que terá as operadoras.
                'Obs.. para não gerar o RTPSE e RDTPSE duplicado, verifica se já gerou o bloco de identificação.
LOOP_AGRUPADORA_DIRF:
                If snpDirf.EOF Then GoTo LOOP_AGRUPADORA_DIRF_EOF
                ' MontaIdentificadorTPSE is called for each DIRF row. When it returns true, RTPSE,
                ' DTPSE and RDTPSE are written in that order, using this operator's CNPJ and name.
                Dim VerificaTPSE As Boolean = MontaIdentificadorTPSE()
                If VerificaTPSE = True Then
                    'RTPSE.
                    MontaIdentificadorRTPSE_RDTPSE("RTPSE", CDbl(snpOperadora("nrCNPJ").Value), CStr(snpOperadora("dsOperadora").Value))

                    'DTPSE.
                    MontaIdentificadorDTPSE()
                    'RDTPSE.
                    MontaIdentificadorRTPSE_RDTPSE("RDTPSE", CDbl(snpOperadora("nrCNPJ").Value), CStr(snpOperadora("dsOperadora").Value))
                End If
                'incrementos & GoTo.
PROXIMO_LOOP_AGRUPADORA_DIRF:

                snpDirf.MoveNext()
                GoTo LOOP_AGRUPADORA_DIRF
LOOP_AGRUPADORA_DIRF_EOF:
            End If

PROXIMO_LOOP_AGRUPADORA_OPERADORA:
            snpOperadora.MoveNext()
            GoTo LOOP_AGRUPADORA_OPERADORA
LOOP_AGRUPADORA_OPERADORA_EOF:
        End If
    End Sub

    ''' <summary>
    ''' Writes one pipe-delimited OPSE line to file number 1 from the current snpOperadora row: the
    ''' CNPJ padded to 14 digits, the trimmed name cut to 150 characters and the ANS number padded
    ''' to 6 digits, ending with a pipe. For example, CNPJ 123 and ANS 45 give
    ''' "OPSE|00000000000123|name|000045|".
    ''' </summary>
    Private Sub MontaIdentificadorOPSE()
        Dim mvLinha As String
        mvLinha = "OPSE"
        mvLinha = mvLinha & "|"
        mvLinha = mvLinha & Format6(snpOperadora("nrCNPJ").Value, "00000000000000", 0, 0)
        mvLinha = mvLinha & "|"
        mvLinha = mvLinha & Left(Trim(snpOperadora("dsOperadora").Value), 150)
        mvLinha = mvLinha & "|"
        mvLinha = mvLinha & Format6(snpOperadora("nrANS").Value, "000000", 0, 0)
        mvLinha = mvLinha & "|"
        FilePrintLine6(1, mvLinha)
    End Sub
End Class
