' Writes the SICOM export files IDE.CSV, PESSOA.CSV and TEREM.CSV into a chosen directory, one
' file per mGera function, each built from a database query. The caller sets the properties
' (directory, logical-write-off id and object, competence id, company), calls Inicializa to create
' the validator, runs the generators, then calls Finaliza. Each generator hands its recordset to
' Critica for validation and stops with 0 if that layout has critiques, writes the file, and ends
' with -1 on success or -99 after an error, which rolls back and shows a message. The cancel flag
' is shared with the UI and checked row by row while PESSOA is written.
Imports VBLibrary
Imports SULibrary

Partial Friend Class clsSicom2017
    Implements ISicomGera


    Private glfDiretorio As String = ""

    ''' <summary>
    ''' Overwritten by mGeraIDE with the identifier read from TCMG_ORGAO, so it changes after IDE is
    ''' generated.
    ''' </summary>
    Private glfcdMunicipio As Integer
    Private glfdtCompetencia As String = ""
    ''' <summary>
    ''' Set through both Cancela and Cancelar, cleared by Inicializa, and read only inside the
    ''' PESSOA generation loop.
    ''' </summary>
    Private glfCancelaGeracao As Boolean
    ''' <summary>
    ''' Created by Inicializa and released by Finaliza; every generator calls it, so it must not be
    ''' Nothing while they run.
    ''' </summary>
    Private glfCritica As ISicomCriticas
    Private glfLayout As Short
    Private glfIdentificador As String = ""
    Private Const mensagemLayoutDados As String = "Não possui dados a serem Gerados."
    Private glfBaixaLogica As clsBaixaLogicaMG
    Private glfIdDataCompetencia As Integer
    Private glfCdEmpresa As Integer
    Private glfCdEmpresaAgrupador As Integer
    Private glfIdResponsavel As Integer
    Private glfIdBaixaLogica As Integer
    Private glfIdOrgao As Integer
    Private glfIdEhCargaInicial As Boolean
    'Modelo do Sicom muda dependendo da competencia de geração
    Private glfCompetenciaAtual As Date

    Public Property EhCargaInicial() As Boolean
        Get
            Return glfIdEhCargaInicial
        End Get
        Set(ByVal Value As Boolean)
            glfIdEhCargaInicial = Value
        End Set
    End Property

    Public Property Diretorio() As String
        Get
            Return glfDiretorio
        End Get
        Set(ByVal Value As String)
            ' Ensures the stored path ends in a backslash, so "C:\Sicom" is stored as "C:\Sicom\"
            ' and an empty value becomes "\".
            If Right(Value, 1) <> "\" Then Value = Value & "\"
            glfDiretorio = Value
        End Set
    End Property

    Public Property BaixaLogica() As clsBaixaLogicaMG
        Get
            Return glfBaixaLogica
        End Get
        Set(ByVal Value As clsBaixaLogicaMG)
            glfBaixaLogica = Value
        End Set
    End Property

    Public Property IdResponsavel() As Integer
        Get
            Return glfIdResponsavel
        End Get
        Set(ByVal Value As Integer)
            glfIdResponsavel = Value
        End Set
    End Property

    Public Property IdDataCompetencia() As Integer
        Get
            Return glfIdDataCompetencia
        End Get
        Set(ByVal Value As Integer)
            glfIdDataCompetencia = Value
        End Set
    End Property

    Public Property cdEmpresa() As Integer
        Get
            Return glfCdEmpresa
        End Get
        Set(ByVal Value As Integer)
            glfCdEmpresa = Value
        End Set
    End Property

    Public Property IdOrgao() As Integer
        Get
            Return glfIdOrgao
        End Get
        Set(ByVal Value As Integer)
            glfIdOrgao = Value
        End Set
    End Property

    Public WriteOnly Property Cancela() As Boolean
        Set(ByVal Value As Boolean)
            glfCancelaGeracao = Value
        End Set
    End Property

    ''' <summary>
    ''' The only member here bound to the ISicomGera interface; it holds the competence as text and
    ''' is not used by the generators shown.
    ''' </summary>
    Public Property COMPETENCIA() As String Implements ISicomGera.COMPETENCIA
        Get
            Return glfdtCompetencia
        End Get
        Set(ByVal Value As String)
            glfdtCompetencia = Value
        End Set
    End Property

    Public Property Cancelar() As Boolean
        Get
            Return glfCancelaGeracao
        End Get
        Set(ByVal Value As Boolean)
            glfCancelaGeracao = Value
        End Set
    End Property

    Public Property IdBaixaLogica() As Integer
        Get
            Return glfIdBaixaLogica
        End Get
        Set(ByVal Value As Integer)
            glfIdBaixaLogica = Value
        End Set
    End Property

    Public Property MunicipioTCE() As Integer
        Get
            Return glfcdMunicipio
        End Get
        Set(ByVal Value As Integer)
            glfcdMunicipio = Value
        End Set
    End Property

    Public Property Critica() As ISicomCriticas
        Get
            Return glfCritica
        End Get
        Set(ByVal Value As ISicomCriticas)
            glfCritica = Value
        End Set
    End Property

    ''' <summary>
    ''' Replaces any validator assigned through the Critica property with a fresh
    ''' clsSicomCriticas2017 and clears the cancel flag, so it must run before any mGera function.
    ''' </summary>
    Public Sub Inicializa()
        glfCritica = New clsSicomCriticas2017()
        glfCritica.Inicializa()
        glfCancelaGeracao = False
    End Sub

    ''' <summary>
    ''' Leaves Critica as Nothing, so Inicializa has to be called again before another generation
    ''' run.
    ''' </summary>
    Public Sub Finaliza()
        glfCritica.Finaliza()
        glfCritica = Nothing
    End Sub

    Public Sub SetCompetenciaGeracaoAtual(ByVal COMPETENCIA As Date)
        glfCompetenciaAtual = COMPETENCIA
    End Sub

    'Verifica se a competencia de geração é maior ou igual a 2018

    Public Function EhCompetenciaMaiorIgual2018() As Boolean
        ' Until SetCompetenciaGeracaoAtual is called the date holds its default year 1, so the
        ' result is False; after setting 15/03/2018 the year is 2018 and the result is True.
        Dim Ano As Short = Year(glfCompetenciaAtual)
        Dim Resultado As Boolean = False

        If Ano >= 2018 Then
            Resultado = True
        End If

        EhCompetenciaMaiorIgual2018 = Resultado


    End Function


    ''' <summary>
    ''' Writes the single identification line of IDE.CSV from the first TCMG_ORGAO row; returns -1
    ''' on success, 0 when validation finds critiques, -99 after an error.
    ''' </summary>
    Public Function mGeraIDE(ByVal parExercicio As Short, ByVal parMes As Short) As Short


        Dim vlRst As DAORecordset, vlArq As Short
        Dim vlLinha As String, vlSQL As String
        mGeraIDE = -1

        On Error GoTo TrataErro

        ' Exercise, month, today's date and the zero-padded write-off id are placed into the
        ' SELECT as literals, so the recordset carries every value the validator needs to check.
        vlSQL = "SELECT CD_MUNICIPIO_TCMG AS codIdentificador, " & parExercicio & " as exercicioReferencia, " & parMes & " as mesReferencia, #" & VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0) & "# as dataGeracao,"
        vlSQL = vlSQL & "CD_ORGAO_TCMG as codOrgao, TP_ORGAO as tipoOrgao, " & Trim(CStr(modeSocial.glbNrInscricao)) & " as cnpj, " & VB6Methods.Format6(IdBaixaLogica, "00000000000000000000", 0, 0) & " as codControleRemessa FROM TCMG_ORGAO"
        If Not supCreateRecordset(vlSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma, vlRst) Then GoTo TrataErro
        ' Validation runs before any file is opened, so a layout with critiques leaves no IDE.CSV
        ' written.
        Critica.ValidarCamposIDE(vlRst)
        If Critica.ExisteCritica(Critica.IDE) Then
            mGeraIDE = 0
            GoTo TrataSaida
        End If
        vlArq = VB6FileMethods.FreeFile6(0)
        VB6FileMethods.FileOpen6(vlArq, glfDiretorio & "\IDE.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' Fields are zero-padded to fixed widths; for example month 3 becomes "03" and
        ' IdBaixaLogica 57 becomes "00000000000000000057".
        vlLinha = VB6Methods.Format6(vlRst.Fields("codIdentificador").Value, "00000", 0, 0) & ";"
        vlLinha = vlLinha & VB6Methods.Format6(Trim(CStr(modeSocial.glbNrInscricao)), "00000000000000", 0, 0) & ";"
        vlLinha = vlLinha & VB6Methods.Format6(vlRst.Fields("codOrgao").Value, "000", 0, 0) & ";"
        vlLinha = vlLinha & VB6Methods.Format6(vlRst.Fields("tipoOrgao").Value, "00", 0, 0) & ";"
        vlLinha = vlLinha & parExercicio & ";"
        vlLinha = vlLinha & VB6Methods.Format6(parMes, "00", 0, 0) & ";"
        vlLinha = vlLinha & VB6Methods.Format6(vlRst.Fields("dataGeracao").Value, "ddmmyyyy", 0, 0) & ";"
        vlLinha = vlLinha & VB6Methods.Format6(IdBaixaLogica, "00000000000000000000", 0, 0)
        ' Keeps the identifier for later use through MunicipioTCE.
        glfcdMunicipio = vlRst.Fields("codIdentificador").Value
        vlRst.Close()

        VB6FileMethods.FilePrintLine6(vlArq, vlLinha)
        VB6FileMethods.FileClose6(vlArq)

        Exit Function

' After the rollback and message, execution falls through into TrataSaida, which closes the file
' and recordset.
TrataErro:


        supRollback()
        supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)
        mGeraIDE = -99

TrataSaida:

        VB6FileMethods.FileClose6(vlArq)
        If Not vlRst.EOF Then vlRst.Close()

    End Function

    ''' <summary>
    ''' Writes PESSOA.CSV from the work table parnmTabela plus one row for the company itself,
    ''' emitting one line per distinct document that the write-off logic decides to send, and
    ''' recording every person for the next competence.
    ''' </summary>
    Public Function mGeraPessoa(ByVal parnmTabela As String) As Short

        Dim vlRst As DAORecordset
        Dim vlArq As Short
        Dim vlLinha As String, vlSQL As String
        Dim vlCPF As String = "0"
        Dim vlTipoDoc As Short = 0
        Dim vlGerouLinha As Boolean = False
        Dim vlLinhaPessoa As String = "" ' salva dados pessoa

        mGeraPessoa = -1

        On Error GoTo TrataErro
        ' The first SELECT builds a company row with placeholder columns; the work table must have
        ' the same column count and order for the UNION to work, and sorting by numCPF groups
        ' repeated documents together.
        vlSQL = " SELECT * FROM ("
        vlSQL = vlSQL & " Select -1 as cdempresa, 10 as tiporegistro, -1 as cdmatricula, -1 as sqcontrato, NULL as datexclusão,"
        vlSQL = vlSQL & " null as DATEFETEXERCICIO, -1 as CDDESLIGAMENTO, NULL as DATCONCESSAOAPOSENTADORIAPENSAO,"
        vlSQL = vlSQL & " -1 as CDCI, 0 as INCONTRIBUIINSS, NULL as DTFIMCONTRATO, NULL as DTCALCRESCISAO, 'A' as INDSITUACAOSERVIDORPENSIONISTA,"
        vlSQL = vlSQL & " -1 as CDFUNCAOCARGO, -1 as INDADMISSAO, -1 as NRPROCESSOJUDICIALADMISSAO,"
        vlSQL = vlSQL & " 'E' as INDSEXO, space(1) as DSCCARGO, space(1) as DSCLOTACAO, NULL as DATANASCIMENTO, nrInscricao as NUMCPF,"
        vlSQL = vlSQL & " cast(nrInscricao AS VARCHAR(20)) as NRODOCUMENTO, case when TpInscricao = 1 then 2 else 1 end as tipoDocumento,"
        vlSQL = vlSQL & " nmEmpresa As nome, 0 as cdpessoa"
        vlSQL = vlSQL & " From empresa"
        vlSQL = vlSQL & " UNION "
        vlSQL = vlSQL & "SELECT * FROM " & NomeDatabaseGPWork & ".DBO." & parnmTabela
        vlSQL = vlSQL & " ) AS TESTE"
        vlSQL = vlSQL & " ORDER BY numCPF "
        If Not supCreateRecordset(vlSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma, vlRst) Then GoTo TrataErro

        Critica.ValidarCamposPESSOA(vlRst)

        ' Rewinds the recordset after it was passed to the validator and before the critique
        ' check.
        vlRst.MoveFirst()
        If Critica.ExisteCritica(Critica.PESSOA) Then
            mGeraPessoa = 0
            GoTo TrataSaida
        End If

        vlArq = VB6FileMethods.FreeFile6(0)
        VB6FileMethods.FileOpen6(vlArq, glfDiretorio & "\PESSOA.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        If Not vlRst.EOF Then

            ' Called once, before the loop, with the competence id, the PESSOA layout and the
            ' company, so that EnviaDadoParaArquivo below can compare each person.
            BaixaLogica.SetDadosCompentenciaAnterior(IdDataCompetencia, BaixaLogica.PESSOA, cdEmpresa)

            While Not vlRst.EOF

                ' Progress is (AbsolutePosition + 1) / RecordCount rounded to two decimals; with
                ' position 4 of 10 rows that gives "0.50", shown as 50%.
                TceMGForms.frmTCMGGeraArquivos.pnlAviso.Caption = "Aguarde... Gerando Arquivo Pessoa - " & VB6Methods.Format6((vlRst.AbsolutePosition + 1) / vlRst.RecordCount, "0.00", 0, 0) * 100 & "%"
                TceMGForms.frmTCMGGeraArquivos.pnlAviso.Refresh()
                ' Cancelling stops at the next row while the function value is still -1.
                If glfCancelaGeracao Then Exit Function


                ' Lets the form process events so a cancel click can set the flag checked above.
                VB6Methods.DoEvents6()

                ' Because rows are sorted by document, a person with several rows is written once;
                ' CNPJ rows bypass this check. vlCPF starts as "0", so a first row whose document
                ' equals "0" is skipped.
                If vlCPF <> vlRst.Fields("numCPF").Value Or vlRst.Fields("tipoDocumento").Value = 2 Then

                    vlCPF = vlRst.Fields("numCPF").Value
                    vlLinha = "10;"
                    If Val(vlRst.Fields("tipoDocumento").Value) = 3 Then ' estrangeiro
                        '1  tipo registro
                        vlTipoDoc = 3
                        ' Foreign documents are written as the trimmed nroDocumento text, with no
                        ' padding.
                        vlLinha = vlLinha & "3;"
                        '2  tipo documento
                        vlLinha = vlLinha & Trim(vlRst.Fields("nroDocumento").Value) & ";"
                    ElseIf Val(vlRst.Fields("tipoDocumento").Value) = 2 Then ' cnpj 
                        '1  tipo registro
                        vlTipoDoc = 2
                        vlLinha = vlLinha & "2;"
                        ' CNPJ rows take their number from numCPF, padded to 14 digits.
                        vlLinha = vlLinha & VB6Methods.Format6(Trim(vlRst.Fields("numCPF").Value), "00000000000000", 0, 0) & ";"
                    Else
                        '1  tipo registro
                        vlTipoDoc = 1
                        ' Plain CPF rows are padded to 11 digits, so 1234567890 becomes
                        ' "01234567890".
                        vlLinha = vlLinha & "1;"
                        '2   número  do  CPF    do  servidor    ;   N   -   011, 0
                        vlLinha = vlLinha & VB6Methods.Format6(vlRst.Fields("numCPF").Value, "00000000000", 0, 0) & ";"
                    End If
                    '3   nome    do  servidor    ;   C   -   120, 0
                    vlLinha = vlLinha & Left(Trim(vlRst.Fields("nome").Value), 120) & ";"
                    ' Companies have no sex or birth date, so a blank and eight spaces keep the
                    ' field count the same.
                    If (Val(vlRst.Fields("tipoDocumento").Value) <> 2) Then
                        '4   sexo    do  servidor    ;   C   -   001,   0	M	Masculino
                        '        F	Feminino E	Outro    ;
                        vlLinha = vlLinha & (vlRst.Fields("indSexo").Value & ";")

                        '5   data    de  nascimento do  servidor    ;   N   -   008, 0
                        vlLinha = vlLinha & VB6Methods.Format6(vlRst.Fields("dataNascimento").Value, "ddmmyyyy", 0, 0) & ";"
                    Else
                        vlLinha = vlLinha & Space(1) & ";"
                        vlLinha = vlLinha & Space(8) & ";"
                    End If
                    ' Saves the line before the record type and justification are appended; this
                    ' version is what the write-off logic compares and stores.
                    vlLinhaPessoa = vlLinha
                    ' Only a True result writes a line; the EhAlteracao flag and DadosDsConteudo
                    ' read below come from this call.
                    If BaixaLogica.EnviaDadoParaArquivo(vlCPF, BaixaLogica.PESSOA, vlLinhaPessoa, cdEmpresa) Then

                        ' A new person gets record type 1 and a blank justification.
                        If Not BaixaLogica.EhAlteracao Then
                            '1   Tipo do Registro    ;   N   -   001, 0	1	Inclusão
                            vlLinha = vlLinha & "1;"
                            vlLinha = vlLinha & " "
                        Else
                            ' A change gets record type 2 and a justification naming the first
                            ' difference found, checked in order: document type, document number
                            ' (types 1 and 3 only), name, sex, birth date; if none differs, the
                            ' text stays "Alteração ".
                            vlLinha = vlLinha & "2;"
                            vlLinha = vlLinha & "Alteração "
                            If vlTipoDoc <> BaixaLogica.DadosDsConteudo.Fields("tipoDocumento").AsInteger Then
                                vlLinha = vlLinha & "no tipo de documento da pessoa."
                            ElseIf (vlRst.Fields("tipoDocumento").Value = 1 And VB6Methods.Format6(vlRst.Fields("nroDocumento").Value, "00000000000", 0, 0) <> BaixaLogica.DadosDsConteudo.Fields("nroDocumento").AsString) Or
                                       (vlRst.Fields("tipoDocumento").Value = 3 And Left(Trim(vlRst.Fields("nroDocumento").Value), 14) <> BaixaLogica.DadosDsConteudo.Fields("nroDocumento").AsString) Then
                                vlLinha = vlLinha & "no número do documento da pessoa."
                            ElseIf vlRst.Fields("nome").Value <> BaixaLogica.DadosDsConteudo.Fields("nome").AsString Then
                                vlLinha = vlLinha & "no nome da pessoa."
                            ElseIf vlRst.Fields("indSexo").Value <> BaixaLogica.DadosDsConteudo.Fields("indSexo").AsString Then
                                vlLinha = vlLinha & "no tipo de sexo da pessoa."
                            ElseIf vlRst.Fields("dataNascimento").Value <> BaixaLogica.DadosDsConteudo.Fields("dataNascimento").AsString Then
                                vlLinha = vlLinha & "na data de nascimento da pessoa."
                            End If
                        End If
                        VB6FileMethods.FilePrintLine6(vlArq, vlLinha)
                        vlGerouLinha = True


                    End If

                    ' Runs for every distinct person, whether or not a line was written, so the
                    ' next competence can compare against this one.
                    BaixaLogica.InsertBaixaLogicaDados(IdBaixaLogica, BaixaLogica.PESSOA, cdEmpresa, vlCPF, vlLinhaPessoa, 0)
                End If

                vlRst.MoveNext()
            End While
        Else
            '-    mas não possuir    nenhum    trabalhador    lotado    no  órgão

            vlLinha = "99"
        End If

        ' A file with no written person, including an empty query, receives the single line "99".
        If Not vlGerouLinha Then
            vlLinha = "99"
            VB6FileMethods.FilePrintLine6(vlArq, vlLinha)
        End If


        VB6FileMethods.FileClose6(vlArq)

        Exit Function

' Closes the file, rolls back and reports, then falls through into TrataSaida, which closes again
' and releases the recordset.
TrataErro:
        VB6FileMethods.FileClose6(vlArq)
        supRollback()
        supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)
        mGeraPessoa = -99

TrataSaida:
        VB6FileMethods.FileClose6(vlArq)
        If Not vlRst.EOF Then vlRst.Close()

    End Function


    ''' <summary>
    ''' Writes TEREM.CSV with the salary cap of the month; returns 0 when the month has no
    ''' TCMG_COMPETENCIA row or validation fails, -1 after writing, -99 after an error.
    ''' </summary>
    Public Function mGeraTEREM(ByVal parExercicio As Short, ByVal parMes As Short) As Short

        Dim vlRst As DAORecordset
        Dim vlArq As Short
        Dim vlLinha As String
        Dim vlGerouRegistro As Boolean = False

        Dim vlstrDtCorrente As String

        vlstrDtCorrente = VB6Methods.Format6("01/" & parMes & "/" & parExercicio, "dd/mm/yyyy", 0, 0)

        mGeraTEREM = -1
        ' The query reads the month's first-day competence; its record type is 1 when the previous
        ' month has no competence, 99 when the cap equals the previous month's, 2 otherwise. For
        ' March 2019 the previous month is 1 February 2019, sent month-first as #02/01/2019#.
        On Error GoTo TrataErro
        '32 valor           ;   N   -   011, 2 valor de Teto Remuneratório do mês de Referência ;x
        '33 tipo do regis-
        'tro               ;   N   -   002, 0	1	Tipo registro "Teto Remuneratório do Estado" em relação ao mês anterior
        '2 Tipo registro "Teto Remuneratório do Estado" alterado ; X (Se alterado, apresentar a data de alteração no campo 16)
        '99 Tipo Regis-
        '   tro para archi-
        '    vos negativos ;
        '34 data do va-
        'lor               ;   N   -   008, 0	"01"+
        '[Mês de refe-
        '    rência"] +
        '[Exercício re-
        'ferência};
        '    35 justificativa  ;   C   -   250, 0    Justificativa do Teto, podendo conter o aumento da despe-
        '    sa, e o percentual em comparação com a despesa  da cota-
        '    parte anterior, no caso da opção de "alteração" (caso seja
        '	atingido o limite de 250 caracteres, devem ser
        '    desconsiderados os últimos caracteres).

        If Not supCreateRecordset("SELECT A.VL_TETOREMUNERATORIO as  vlrParaTeto , DS_JUSTIFICATIVA,  " &
                              " CASE WHEN coalesce((SELECT coalesce(b.id, 0) FROM TCMG_COMPETENCIA b" &
                                                    "            WHERE b.DT_COMPETENCIA = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("M", -1, VB6Methods.Format6("01/" & VB6Methods.Format6(parMes, "00", 0, 0) & "/" & parExercicio, "DD/MM/YYYY", 0, 0)), "mm/dd/yyyy", 0, 0) & "#),0 )  =  0 THEN" &
                                                    "      1" &
                                                    " Else" &
                                                    "     CASE WHEN A.VL_TETOREMUNERATORIO = (SELECT VL_TETOREMUNERATORIO FROM TCMG_COMPETENCIA b" &
                                                                    "                 WHERE b.DT_COMPETENCIA = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("M", -1, VB6Methods.Format6("01/" & VB6Methods.Format6(parMes, "00", 0, 0) & "/" & parExercicio, "DD/MM/YYYY", 0, 0)), "mm/dd/yyyy", 0, 0) & "#) THEN" &
                                                                    "          99" &
                                                                    "     Else" &
                                                                    "          2" &
                                                                    "     End" &
                                                    " END As TIPOREGISTRO" &
                              " , (SELECT NRINSCRICAO FROM EMPRESA WHERE TPINSCRICAO = 1 ) AS NRCNPJ " &
                              " FROM TCMG_COMPETENCIA A" &
                              " WHERE a.DT_COMPETENCIA = #" & VB6Methods.Format6(VB6Methods.Format6("01/" & VB6Methods.Format6(parMes, "00", 0, 0) & "/" & parExercicio, "DD/MM/YYYY", 0, 0), "mm/dd/yyyy", 0, 0) & "#",
                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma, vlRst) Then GoTo TrataErro
        ' No competence row means no file is created at all.
        If vlRst.EOF Then
            mGeraTEREM = 0
            vlRst.Close()
            Exit Function
        End If

        Critica.ValidarCamposTEREM(vlRst)
        If Critica.ExisteCritica(Critica.TEREM) Then
            mGeraTEREM = 0
            GoTo TrataSaida
        End If

        ' Rewinds after validation before the first row is read.
        vlRst.MoveFirst()
        If Not vlRst.EOF Then

            vlArq = VB6FileMethods.FreeFile6(0)
            VB6FileMethods.FileOpen6(vlArq, glfDiretorio & "\TEREM.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            ' An unchanged cap yields only the "99" line, which marks a file without data.
            If vlRst.Fields("tipoRegistro").Value = 99 Then
                vlLinha = "99"
            Else
                vlLinha = "10"

                vlLinha = vlLinha & ";"

                ' The company number comes from the subquery over EMPRESA with TPINSCRICAO = 1,
                ' padded to 14 digits.
                vlLinha = vlLinha & VB6Methods.Format6(vlRst.Fields("NRCNPJ").Value, "00000000000000", 0, 0)

                vlLinha = vlLinha & ";"

                'Campos para geração do teto remuneratorio
                'Valor Teto Remuneratório
                vlLinha = vlLinha & VB6Methods.Format6(vlRst.Fields("vlrParaTeto").Value, "0.00", 0, 0)

                'Tipo do Registro
                vlLinha = vlLinha & ";"

                ' Writes 1 or 2 as computed by the query.
                vlLinha = vlLinha & vlRst.Fields("tipoRegistro").Value

                vlLinha = vlLinha & ";"
                'Data de Alteração do teto remuneratório
                vlLinha = vlLinha & "01" & VB6Methods.Format6(parMes, "00", 0, 0) & parExercicio
                vlLinha = vlLinha & ";"


                ' For a changed cap the alteration date is the day before the first of the month:
                ' for March 2019 that is 28/02/2019, written "28022019", followed by the
                ' justification cut to 250 characters.
                If vlRst.Fields("tipoRegistro").Value = 2 Then
                    vlLinha = vlLinha & VB6Methods.Format6(VB6VariantMethods.DateAdd6("D", -1, VB6Methods.Format6("01/" & VB6Methods.Format6(parMes, "00", 0, 0) & "/" & parExercicio, "DD/MM/YYYY", 0, 0)), "DDMMYYYY", 0, 0)
                    vlLinha = vlLinha & ";"
                    'Justificativa da Alteração
                    vlLinha = vlLinha & Left(Trim(vlRst.Fields("DS_JUSTIFICATIVA").Value), 250)
                Else
                    ' For record type 1, eight spaces and one space fill the date and
                    ' justification fields so the column count stays fixed.
                    vlLinha = vlLinha & Space(8)
                    vlLinha = vlLinha & ";"
                    vlLinha = vlLinha & Space(1)

                End If
            End If
        End If

        If vlGerouRegistro Then mGeraTEREM = -1

        VB6FileMethods.FilePrintLine6(vlArq, vlLinha)
        VB6FileMethods.FileClose6(vlArq)

        ' Success is reported as -1 regardless of the record type written.
        mGeraTEREM = -1
        vlRst.Close()
        Exit Function

' Falls through into TrataSaida after the rollback and message, where the file and recordset are
' closed.
TrataErro:


        supRollback()
        supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)
        mGeraTEREM = -99

TrataSaida:

        VB6FileMethods.FileClose6(vlArq)
        If Not vlRst.EOF Then vlRst.Close()

    End Function

End Class
