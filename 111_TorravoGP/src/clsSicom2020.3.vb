Imports SULibrary
Imports VBLibrary

Partial Friend Class clsSicom2020
    Implements ISicomGera

    Private Function mGeraPessoa(parnmTabela As String) As Short

        Dim slrstArquivo As DAORecordset
        Dim fl As Short
        Dim slsql As String = ""
        Dim vllinha As String = "" 'variavel responsável por montar a linha de gravação efetiva do arquivo em disco

        Dim vlCPFAtual As String = "0" 'numero = trim(numcpf) para os integrantes do SCPL - grupo de vinculos
        Dim vlcdsequencia As Short = 0
        Dim vlExisteLinhaParaArquivo As Boolean = False
        Dim vlinhaBackup As String = ""

        mGeraPessoa = -1 'codifiga de erro da rotina

        On Error GoTo L0

        '
        '  Inicializando o recordset para validação de acordo com o que foi solicitado na rotina
        '
        slsql = " SELECT * FROM ("

        ' The company rows are unioned in as register-10 people. With SELECT *, parnmTabela must
        ' have the same column count and order as this list. tipoDocumento is 2 when TpInscricao =
        ' 1 and 1 otherwise. UNION also drops rows that are exact duplicates.
        slsql = slsql & " Select -1 as cdempresa, 10 as tiporegistro, -1 as cdmatricula, -1 as sqcontrato, NULL as dtInclusao, NULL as datexclusão, "
        slsql = slsql & " null as DATEFETEXERCICIO, -1 as CDDESLIGAMENTO, NULL as DATCONCESSAOAPOSENTADORIAPENSAO,"
        slsql = slsql & " -1 as CDCI, 0 as INCONTRIBUIINSS, NULL as DTFIMCONTRATO, NULL as DTCALCRESCISAO, 'A' as INDSITUACAOSERVIDORPENSIONISTA,"
        slsql = slsql & " -1 as CDFUNCAOCARGO, -1 as INDADMISSAO, -1 as NRPROCESSOJUDICIALADMISSAO,"
        slsql = slsql & " 'E' as INDSEXO, space(1) as DSCCARGO, space(1) as DSCLOTACAO, NULL as DATANASCIMENTO, nrInscricao as NUMCPF,"
        slsql = slsql & " cast(nrInscricao AS VARCHAR(20)) as NRODOCUMENTO, case when TpInscricao = 1 then 2 else 1 end as tipoDocumento,"
        slsql = slsql & " nmEmpresa As nome, 0 as cdpessoa, 0 as DEDICEXCL"
        slsql = slsql & " From empresa"

        slsql = slsql & " UNION "

        slsql = slsql & "SELECT * FROM " & NomeDatabaseGPWork & ".DBO." & parnmTabela

        slsql = slsql & " ) AS TESTE"

        ' Sorting by numCPF puts rows for the same number next to each other. The vlCPFAtual test
        ' below relies on this to emit only the first row of each group.
        slsql = slsql & " ORDER BY numCPF "

        '
        ' Criando o ambiente para que possamos validar o arquivo para geração
        '
        If Not (supCreateRecordset(slsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, netOpenForwardOnly, glbPlataforma, slrstArquivo)) Then
            GoTo L0
        End If
        Call Critica.ValidarCamposPESSOA(slrstArquivo)

        ' The cursor is rewound before export because the same recordset was just passed to
        ' validation.
        slrstArquivo.MoveFirst()
        '
        '
        '  Verificando se existe crítica para este tipo de registro, se existir, não gera o arquivo
        '
        If (Critica.ExisteCritica(Critica.PESSOA)) Then
            ' When validation errors exist, no file is created and the result is 0.
            mGeraPessoa = 0
            GoTo L1
        End If
        fl = VB6FileMethods.FreeFile6(0)
        Call VB6FileMethods.FileOpen6(fl, glfDiretorio & "\PESSOA.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        If Not (slrstArquivo.EOF) Then


            'antes de exportar os dados, irei armazenar na tabela de baixa
            ' logica a situação de exportação de dados da competencia anterior para
            ' auxiliar a lógica.
            Call BaixaLogica.SetDadosCompentenciaAnterior(IdDataCompetencia, BaixaLogica.PESSOA, CdEmpresa)


            While Not slrstArquivo.EOF

                ' The progress is (AbsolutePosition + 1) / RecordCount, rounded to two decimals
                ' and shown as a percentage. For example, position 49 of 200 gives 0.25, shown as
                ' "25%".
                TceMGForms.frmTCMGGeraArquivos.pnlAviso.Caption = "Aguarde... Gerando Arquivo Pessoa - " & CDbl(VB6Methods.Format6((slrstArquivo.AbsolutePosition + 1) / (slrstArquivo.RecordCount), "0.00", 0, 0)) * 100 & "%"
                TceMGForms.frmTCMGGeraArquivos.pnlAviso.Refresh()

                '
                '  Se for cancelada a geração, interrompe e deixa para o programa chamador cuidar do descarregamento dos
                '  arquivos e do recordset em uso
                '
                If (glfCancelaGeracao) Then
                    Exit Function
                End If

                ' This lets pending UI events run between rows, so a cancel request is seen by the
                ' flag test on the next row.
                VB6Methods.DoEvents6()

                'o pesquisador pode ainda estar em um conjunto de registros que não é interessante para o grupo de vínculos
                If (vlCPFAtual <> slrstArquivo("numCPF").Value) Or (slrstArquivo("tipoDocumento").Value = 2) Then

                    'Iremos considerar que sejam números não zerados e não pontos validamente preenchidos
                    vlCPFAtual = slrstArquivo("numCPF").Value

                    ' A row is written only when its number differs from the previous row's, or
                    ' when it is a company row (tipoDocumento 2). vlCPFAtual starts as "0", so the
                    ' first non-zero number always passes.
                    vllinha = "10" & ";"

                    If Val(slrstArquivo("tipoDocumento").Value) = 2 Then
                        vlcdsequencia = 2
                        vllinha = vllinha & "2" & ";"
                        ' The document number is zero-padded to 14 digits for companies and to 11
                        ' digits for a CPF. For example, 123456000190 becomes "00123456000190".
                        vllinha = vllinha & VB6Methods.Format6(Trim(slrstArquivo("numCPF").Value), "00000000000000", 0, 0) & ";"
                    Else
                        vlcdsequencia = 1
                        vllinha = vllinha & "1" & ";"
                        vllinha = vllinha & VB6Methods.Format6(slrstArquivo("numCPF").Value, "00000000000", 0, 0) & ";"
                    End If

                    ' The name is trimmed and cut to 120 characters.
                    vllinha = vllinha & Left(Trim(slrstArquivo("nome").Value), 120) & ";"

                    If Val(slrstArquivo("tipoDocumento").Value) <> 2 Then
                        vllinha = vllinha & slrstArquivo("indSexo").Value & ";"
                        vllinha = vllinha & VB6Methods.Format6(slrstArquivo("dataNascimento").Value, "ddmmyyyy", 0, 0) & ";"
                    Else
                        ' Company rows have no sex or birth date. Blanks of width 1 and 8 keep the
                        ' field count the same as for a person.
                        vllinha = vllinha & Space(1) & ";"
                        vllinha = vllinha & Space(8) & ";"
                    End If

                    ' The snapshot is taken before the inclusion/change indicator is added. This
                    ' indicator-free line is what gets compared with the previous period and
                    ' stored for the next one. Moving this line would make every record look
                    ' changed.
                    vlinhaBackup = vllinha

                    '
                    '  Verificar se existiu alguma alteração nos dados do cadastro de pessoa em relação a competencia anterior
                    '
                    If (BaixaLogica.EnviaDadoParaArquivo(vlCPFAtual, BaixaLogica.PESSOA, vlinhaBackup, CdEmpresa)) Then

                        ' EnviaDadoParaArquivo decides whether the person is written at all, so
                        ' unchanged people are left out of the file. EhAlteracao then separates a
                        ' new record from a changed one.
                        If (Not BaixaLogica.EhAlteracao()) Then
                            vllinha = vllinha & "1" & ";"
                            vllinha = vllinha & " "
                        Else
                            vllinha = vllinha & "2" & ";"
                            'caso haja uma alteração, iremos identificar se esta alteração é referente a uma alteração do nome ou
                            ' do tipo de sexo
                            vllinha = vllinha & "Alteração "
                            'tipoDocumento
                            If (CInt(vlcdsequencia) <> BaixaLogica.DadosDsConteudo.Fields("tipoDocumento").AsInteger) Then
                                ' These tests run in order and only the first difference found is
                                ' reported. The order is document type, document number, name,
                                ' sex, birth date. If several fields changed, only one is named.
                                vllinha = vllinha & "no tipo de documento da pessoa."
                            ElseIf ((slrstArquivo("tipoDocumento").Value = 1) And
                                (VB6Methods.Format6(slrstArquivo("numCPF").Value, "00000000000", 0, 0) <> BaixaLogica.DadosDsConteudo.Fields("nroDocumento").AsString)) Or
                                (slrstArquivo("tipoDocumento").Value = 2) And
                                (VB6Methods.Format6(slrstArquivo("numCPF").Value, "00000000000000", 0, 0) <> BaixaLogica.DadosDsConteudo.Fields("nroDocumento").AsString) Then

                                vllinha = vllinha & "no número do documento da pessoa."
                            ElseIf (slrstArquivo("nome").Value <> BaixaLogica.DadosDsConteudo.Fields("nome").AsString) Then
                                vllinha = vllinha & "no nome da pessoa."
                            ElseIf (slrstArquivo("indSexo").Value <> BaixaLogica.DadosDsConteudo.Fields("indSexo").AsString) Then
                                vllinha = vllinha & "no tipo de sexo da pessoa."
                            ElseIf (VB6Methods.Format6(slrstArquivo("dataNascimento").Value, "ddmmyyyy", 0, 0) <> BaixaLogica.DadosDsConteudo.Fields("dataNascimento").AsString) Then
                                vllinha = vllinha & "na data de nascimento da pessoa."
                            End If
                        End If

                        Call VB6FileMethods.FilePrintLine6(fl, vllinha)
                        vlExisteLinhaParaArquivo = True
                    End If

                    'grava a informação conteúdo retirando de acordo com o padrão especificado por parâmetro
                    BaixaLogica.InsertBaixaLogicaDados(IdBaixaLogica,
                                                       BaixaLogica.PESSOA, CdEmpresa, vlCPFAtual, vlinhaBackup, 0)

                End If

                slrstArquivo.MoveNext()

            End While

        Else
            vllinha = "99"
        End If

        ' When no person was new or changed, or the recordset was empty, the file holds the single
        ' line "99".
        If Not vlExisteLinhaParaArquivo Then
            vllinha = "99"
            Call VB6FileMethods.FilePrintLine6(fl, vllinha)
        End If

        Call VB6FileMethods.FileClose6(fl)

        'Retira a última quebra de linha colocada (que é inválida para arquivo texto)
        If (funRemoveUltimaQuebraLinhaArquivo(glfDiretorio & "\PESSOA.CSV")) Then
            ' This is the success exit, and the result stays -1. 0 means validation errors stopped
            ' the file, and -99 means an error. If funRemoveUltimaQuebraLinhaArquivo returns
            ' False, execution falls into the L0 block.
            Exit Function
        End If
L0:

        ' After an error the file is closed, the transaction is rolled back and the translated
        ' error is shown before returning -99.
        Call VB6FileMethods.FileClose6(fl)
        Call supRollback()
        Call supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical + vbOKOnly)
        mGeraPessoa = -99
L1:

        Call VB6FileMethods.FileClose6(fl)

        If Not (slrstArquivo.EOF) Then
            Call slrstArquivo.Close()
        End If


    End Function

    Public Function mGeraTEREM(parExercicio As Short,
                               parMes As Short) As Short

        Dim rsCompl As DAORecordset
        Dim slrstCompArquivo As DAORecordset
        Dim fl As Short
        Dim vllinha As String = "" 'variavel responsável por montar a linha de gravação efetiva do arquivo em disco

        mGeraTEREM = -1 'codifica de erro da rotina

        ' Any runtime error from here jumps to L0. The first query reads the month before the
        ' requested one. For parMes 1, parExercicio 2020 it builds 01/01/2020, steps back one
        ' month and queries #12/01/2019#. Its result is not checked, so a missing row simply makes
        ' the record an inclusion below.
        On Error GoTo L0

        '
        '  Buscando os dados da competencia anterior ao periodo preenchido em tela para cálculo
        '  para identificar se houve ou não alteração nas informações
        '
        Call supConsultaSQL("Select " & " COALESCE(VL_TETOREMUNERATORIO,0) as vlrParaTeto, " &
                                        " COALESCE(NR_LEI_TETO,0) as NR_LEI_TETO," &
                                        " COALESCE(DT_PUBLICACAO_LEI,'12/31/2999') as DT_PUBLICACAO_LEI," &
                                        " COALESCE(DS_JUSTIFICATIVA,'') as DS_JUSTIFICATIVA," &
                                        " (Select NRINSCRICAO From EMPRESA Where TPINSCRICAO = 1 ) AS NRCNPJ" &
                                        " From TCMG_COMPETENCIA " &
                               " Where DT_COMPETENCIA = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("M", -1, VB6Methods.Format6("01/" &
                                                      VB6Methods.Format6(parMes, "00", 0, 0) &
                                                      "/" & parExercicio, "DD/MM/YYYY", 0, 0)), "mm/dd/yyyy", 0, 0) & "#",
                               0,
                               glbDatabaseEmpresaODBC,
                               slrstCompArquivo)

        '
        '  Inicializando o recordset para validação de acordo com o que foi solicitado na rotina
        '
        If Not (supConsultaSQL("Select " & " COALESCE(VL_TETOREMUNERATORIO,0) as vlrParaTeto, " &
                                            " COALESCE(NR_LEI_TETO,0) as NR_LEI_TETO," &
                                            " COALESCE(DT_PUBLICACAO_LEI,'12/31/2999') as DT_PUBLICACAO_LEI," &
                                            " COALESCE(DS_JUSTIFICATIVA,'') as DS_JUSTIFICATIVA," &
                                            " (Select NRINSCRICAO From EMPRESA Where TPINSCRICAO = 1 ) AS NRCNPJ" &
                                            " From TCMG_COMPETENCIA " &
                                   " Where DT_COMPETENCIA = #" & VB6Methods.Format6(VB6Methods.Format6("01/" &
                                                          VB6Methods.Format6(parMes, "00", 0, 0) &
                                                          "/" & parExercicio, "DD/MM/YYYY", 0, 0), "mm/dd/yyyy", 0, 0) & "#",
                               0,
                               glbDatabaseEmpresaODBC,
                               rsCompl)) Then
            ' A failed query returns 0 with no message, and no file is written.
            Return 0
        End If

        If (rsCompl.EOF) Then
            Call supSMsgBox("Não há informações da competência informada para geração do arquivo de Teto remuneratório.", vbOKOnly + vbInformation)
            ' Setting the shared cancel flag also stops the loop in mGeraPessoa, which checks the
            ' same flag.
            glfCancelaGeracao = True
            mGeraTEREM = 0
            rsCompl.Close()
            Exit Function
        End If

        Call Critica.ValidarCamposTEREM(rsCompl)
        '
        '
        '  Verificando se existe crítica para este tipo de registro, se existir, não gera o arquivo
        '
        If (Critica.ExisteCritica(Critica.TEREM)) Then
            mGeraTEREM = 0
            GoTo L1
        End If
        rsCompl.MoveFirst()
        Dim vlExisteAlteracao As Boolean = False
        Dim vlTipoAlteracao As Short


        If Not (rsCompl.EOF) Then
            fl = VB6FileMethods.FreeFile6(0)
            Call VB6FileMethods.FileOpen6(fl, glfDiretorio & "\TEREM.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            '
            '  Detectando o tipo de alteração - Exclusão, Inclusao ou alteração
            '
            If (slrstCompArquivo Is Nothing) OrElse (slrstCompArquivo.EOF) Then
                ' With no row for the previous month the record is an inclusion, and it is always
                ' written.
                vlTipoAlteracao = 1 'Inclusão
                vlExisteAlteracao = True
            Else
                vlTipoAlteracao = 2 'Alteração
                '
                'Para as competencias a partir de Fevereiro, verificará se houve alguma alteração de valores
                '  caso não haja, não dispara o arquivo com informação
                'Caso tenham há uma alteração a informação é disparada com as informações apresentadas na tela "Excepcionalidades"
                '  do sistema de cálculo
                If (VB6Methods.Format6(VB6Methods.Format6("01/" &
                      VB6Methods.Format6(parMes, "00", 0, 0) & "/" &
                      parExercicio, "DD/MM/YYYY", 0, 0), "yyyymmdd", 0, 0) > 20180101) Then


                    ' The COALESCE defaults (0 and 12/31/2999) in both queries keep these
                    ' comparisons on non-null values. The defaults must stay the same in both
                    ' queries, or a null on one side will look like a change.
                    If rsCompl("vlrParaTeto").Value <> slrstCompArquivo("vlrParaTeto").Value Then
                        vlExisteAlteracao = True
                    End If
                    If rsCompl("NR_LEI_TETO").Value <> slrstCompArquivo("NR_LEI_TETO").Value Then
                        vlExisteAlteracao = True
                    End If
                    If rsCompl("DT_PUBLICACAO_LEI").Value <> slrstCompArquivo("DT_PUBLICACAO_LEI").Value Then
                        vlExisteAlteracao = True
                    End If
                Else
                    'Para a competência de Janeiro iremos considerar apenas o teto
                    If rsCompl("vlrParaTeto").Value <> slrstCompArquivo("vlrParaTeto").Value Then
                        vlExisteAlteracao = True
                    End If
                End If
            End If


            ' When nothing changed, the file holds only "99".
            If Not (vlExisteAlteracao) Then 'significa que não houve alteração de nenhum dado
                vllinha = "99"

            Else

                vllinha = "10"
                vllinha = vllinha & ";"
                'numero do documento
                vllinha = vllinha & VB6Methods.Format6(rsCompl("NRCNPJ").Value, "00000000000000", 0, 0)
                vllinha = vllinha & ";"
                'período referência
                vllinha = vllinha & "201901"
                vllinha = vllinha & ";"
                'valor teto remuneratório
                vllinha = vllinha & VB6Methods.Format6(rsCompl("vlrParaTeto").Value, "0.00", 0, 0)
                vllinha = vllinha & ";"
                'indicativo de alteração cadastral
                vllinha = vllinha & vlTipoAlteracao
                vllinha = vllinha & ";"
                ' The competence date is always the first day of the month, in ddmmyyyy. For
                ' example, 3/2019 gives "01032019".
                vllinha = vllinha & "01" & VB6Methods.Format6(parMes, "00", 0, 0) & CStr(parExercicio)
                vllinha = vllinha & ";"

                'NUMERO LEI
                vllinha = vllinha & VB6Methods.Format6(rsCompl("NR_LEI_TETO").Value, "00000000", 0, 0)

                vllinha = vllinha & ";"

                vllinha = vllinha & VB6Methods.Format6(rsCompl("DT_PUBLICACAO_LEI").Value, "DDMMYYYY", 0, 0)

                vllinha = vllinha & ";"
                If vlTipoAlteracao = 2 Then ' ALTERAÇÃO
                    ' For a change, this field holds the day before the competence starts. For
                    ' example, 3/2019 gives "28022019", and 3/2020 gives "29022020".
                    vllinha = vllinha & VB6Methods.Format6(VB6VariantMethods.DateAdd6("D", -1, VB6Methods.Format6("01/" & VB6Methods.Format6(parMes, "00", 0, 0) & "/" & parExercicio, "DD/MM/YYYY", 0, 0)), "DDMMYYYY", 0, 0)
                    vllinha = vllinha & ";"
                    ' The justification is trimmed and cut to 250 characters. When empty, a single
                    ' space is written so the field is not empty.
                    If (Left(Trim(rsCompl("DS_JUSTIFICATIVA").Value), 250) = "") Then
                        vllinha = vllinha & Space(1)
                    Else
                        vllinha = vllinha & Left(Trim(rsCompl("DS_JUSTIFICATIVA").Value), 250)
                    End If
                    vllinha = vllinha & ";"
                Else ' INCLUSÃO / EXCLUSÃO
                    ' An inclusion leaves the end date blank (8 spaces) and the justification
                    ' blank (1 space).
                    vllinha = vllinha & Space(8)
                    vllinha = vllinha & ";"
                    vllinha = vllinha & Space(1)
                    vllinha = vllinha & ";"
                End If
            End If
        End If

        Call VB6FileMethods.FilePrintLine6(fl, vllinha)

        Call VB6FileMethods.FileClose6(fl)

        ' The result is -1 on success, 0 when validation or data is missing, and -99 after an
        ' error.
        mGeraTEREM = -1

        'Retira a última quebra de linha colocada (que é inválida para arquivo texto)
        If (funRemoveUltimaQuebraLinhaArquivo(glfDiretorio & "\TEREM.CSV")) Then
            rsCompl.Close()
            Exit Function
        End If
L0:
        supRollback()
        supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical + vbOKOnly)
        mGeraTEREM = -99
L1:

        Call VB6FileMethods.FileClose6(fl)

        If Not (rsCompl.EOF) Then
            Call rsCompl.Close()
        End If

    End Function

    ''' <summary>
    ''' A null situation is treated as False. Any other value is converted implicitly to Boolean.
    ''' </summary>
    Private Function EhIndPensionistaPrevidenciaria(parSitServidorPensionista) As Boolean

        If IsNull(parSitServidorPensionista) Then
            EhIndPensionistaPrevidenciaria = False
        Else
            EhIndPensionistaPrevidenciaria = parSitServidorPensionista
        End If
    End Function
    ''' <summary>
    ''' This builds seven ";"-separated job fields for active staff, with no trailing separator. The
    ''' fields are description, code, acronym, other-position text, APO, requisition code and
    ''' requisition text. RegraCargoInativo produces the same layout from the *Inativo columns, so
    ''' the two must change together.
    ''' </summary>
    Private Function RegraCargoNaoPensionista(snpFLPGO As DAORecordset) As String
        'DSCCARGO
        If IsNullOrEmpty(snpFLPGO("dscCargo").Value) Then
            RegraCargoNaoPensionista = RegraCargoNaoPensionista + Space(120)
        Else
            ' The description is cut to 120 characters, trimmed, put in proper case and has its
            ' accents removed. An empty value becomes 120 spaces.
            RegraCargoNaoPensionista = RegraCargoNaoPensionista + retiraAcentuacao(StrConv(Trim(Left(snpFLPGO("dscCargo").Value, 120)), vbProperCase))
        End If
        RegraCargoNaoPensionista = RegraCargoNaoPensionista + ";"
        'CODCARGO CHAR(6) 43 Vai até a posição 49 Preencher com o código do cargo, zerado à esquerda. Ver a 'Tabela de apoio '
        If IsNull(snpFLPGO("codCargo").Value) Then
            RegraCargoNaoPensionista = RegraCargoNaoPensionista + Space(6)
        Else
            ' The code is zero-padded to six digits, so 42 becomes "000042". A null code gives six
            ' spaces.
            RegraCargoNaoPensionista = RegraCargoNaoPensionista + Trim(VB6Methods.Format6(snpFLPGO("codCargo").Value, "000000", 0, 0))
        End If
        RegraCargoNaoPensionista = RegraCargoNaoPensionista + ";"
        'SGLCARGO condição - 51 Vai até a posição 53 Detalhe do campo. 1. CEF 2. CRA 3. CRR 4. FPU 5. EPU 6. APO 7. STP 8. MIL 99. OTC
        Select Case snpFLPGO("sglCargo").Value
            ' A code outside 1-8 and 99 leaves this field empty, while the separator is still
            ' written.
            Case 1
                RegraCargoNaoPensionista = RegraCargoNaoPensionista + "CEF"
            Case 2
                RegraCargoNaoPensionista = RegraCargoNaoPensionista + "CRA"
            Case 3
                RegraCargoNaoPensionista = RegraCargoNaoPensionista + "CRR"
            Case 4
                RegraCargoNaoPensionista = RegraCargoNaoPensionista + "FPU"
            Case 5
                RegraCargoNaoPensionista = RegraCargoNaoPensionista + "EPU"
            Case 6
                RegraCargoNaoPensionista = RegraCargoNaoPensionista + "APO"
            Case 7
                RegraCargoNaoPensionista = RegraCargoNaoPensionista + "STP"
            Case 8
                RegraCargoNaoPensionista = RegraCargoNaoPensionista + "MIL"
            Case 99
                RegraCargoNaoPensionista = RegraCargoNaoPensionista + "OTC"
        End Select

        RegraCargoNaoPensionista = RegraCargoNaoPensionista + ";"
        'DSCOUTROCARGO CHAR(150) D 54 Vai até a posição 203 Somente preencher se SGLCARGO for igual 99
        If snpFLPGO("sglCargo").Value = 99 Then
            ' The other-position text is filled only for acronym 99 and is cut to 150 characters.
            ' Every other code gets one space.
            RegraCargoNaoPensionista = RegraCargoNaoPensionista + Left(Trim(snpFLPGO("dscSiglaCargo").Value), 150)
        Else
            RegraCargoNaoPensionista = RegraCargoNaoPensionista + Space(1)
        End If
        RegraCargoNaoPensionista = RegraCargoNaoPensionista + ";"
        'SGLAPO
        If IsNull(snpFLPGO("dscAPO").Value) Then
            RegraCargoNaoPensionista = RegraCargoNaoPensionista + Space(3)
        ElseIf snpFLPGO("dscAPO").Value = "" Then
            RegraCargoNaoPensionista = RegraCargoNaoPensionista + Space(3)
        Else
            RegraCargoNaoPensionista = RegraCargoNaoPensionista & snpFLPGO("dscAPO").Value
        End If
        RegraCargoNaoPensionista = RegraCargoNaoPensionista + ";"
        'CODREQUISICAOCARGO 2 56 57 Se possuir: 1.Término de exercício de mandato 2.Posse em cargo de comissão 3.Requisição sem ônus
        If IsNull(snpFLPGO("reqCargo").Value) Then
            RegraCargoNaoPensionista = RegraCargoNaoPensionista + Space(1)
        Else
            RegraCargoNaoPensionista = RegraCargoNaoPensionista & snpFLPGO("reqCargo").Value
        End If
        RegraCargoNaoPensionista = RegraCargoNaoPensionista + ";"
        'DSCOUTROREQCARGO CHAR(250) 58 Vai até a posição 306 Somente preencher se REQCARGO preenchido
        If IsNull(snpFLPGO("dscReqCargo").Value) Then
            RegraCargoNaoPensionista = RegraCargoNaoPensionista + Space(1)
        ElseIf Trim(snpFLPGO("dscReqCargo").Value) = "" Then
            RegraCargoNaoPensionista = RegraCargoNaoPensionista + Space(1)
        Else
            RegraCargoNaoPensionista = RegraCargoNaoPensionista & snpFLPGO("dscReqCargo").Value
        End If
        Return RegraCargoNaoPensionista
    End Function
    ''' <summary>
    ''' This has the same layout and rules as RegraCargoNaoPensionista, but reads the columns for
    ''' retired staff.
    ''' </summary>
    Private Function RegraCargoInativo(snpFLPGO As DAORecordset) As String
        'DSCCARGO
        If IsNullOrEmpty(snpFLPGO("dscCargoInativo").Value) Then
            RegraCargoInativo = RegraCargoInativo + Space(120)
        Else
            RegraCargoInativo = RegraCargoInativo + retiraAcentuacao(StrConv(Trim(Left(snpFLPGO("dscCargoInativo").Value, 120)), vbProperCase))
        End If
        RegraCargoInativo = RegraCargoInativo + ";"
        'CODCARGO CHAR(6) 43 Vai até a posição 49 Preencher com o código do cargo, zerado à esquerda. Ver a 'Tabela de apoio '
        If IsNull(snpFLPGO("codCargoInativo").Value) Then
            RegraCargoInativo = RegraCargoInativo + Space(6)
        Else
            RegraCargoInativo = RegraCargoInativo + Trim(VB6Methods.Format6(snpFLPGO("codCargoInativo").Value, "000000", 0, 0))
        End If
        RegraCargoInativo = RegraCargoInativo + ";"
        'SGLCARGO condição - 51 Vai até a posição 53 Detalhe do campo. 1. CEF 2. CRA 3. CRR 4. FPU 5. EPU 6. APO 7. STP 8. MIL 99. OTC
        Select Case snpFLPGO("sglCargoInativo").Value
            Case 1
                RegraCargoInativo = RegraCargoInativo + "CEF"
            Case 2
                RegraCargoInativo = RegraCargoInativo + "CRA"
            Case 3
                RegraCargoInativo = RegraCargoInativo + "CRR"
            Case 4
                RegraCargoInativo = RegraCargoInativo + "FPU"
            Case 5
                RegraCargoInativo = RegraCargoInativo + "EPU"
            Case 6
                RegraCargoInativo = RegraCargoInativo + "APO"
            Case 7
                RegraCargoInativo = RegraCargoInativo + "STP"
            Case 8
                RegraCargoInativo = RegraCargoInativo + "MIL"
            Case 99
                RegraCargoInativo = RegraCargoInativo + "OTC"
        End Select

        RegraCargoInativo = RegraCargoInativo + ";"
        'DSCOUTROCARGO CHAR(150) D 54 Vai até a posição 203 Somente preencher se SGLCARGO for igual 99
        If snpFLPGO("sglCargoInativo").Value = 99 Then
            RegraCargoInativo = RegraCargoInativo + Left(Trim(snpFLPGO("dscSiglaCargoInativo").Value), 150)
        Else
            RegraCargoInativo = RegraCargoInativo + Space(1)
        End If
        RegraCargoInativo = RegraCargoInativo + ";"
        'SGLAPO
        If IsNull(snpFLPGO("dscAPOInativo").Value) Then
            RegraCargoInativo = RegraCargoInativo + Space(3)
        ElseIf snpFLPGO("dscAPOInativo").Value = "" Then
            RegraCargoInativo = RegraCargoInativo + Space(3)
        Else
            RegraCargoInativo = RegraCargoInativo & snpFLPGO("dscAPOInativo").Value
        End If
        RegraCargoInativo = RegraCargoInativo + ";"
        'CODREQUISICAOCARGO 2 56 57 Se possuir: 1.Término de exercício de mandato 2.Posse em cargo de comissão 3.Requisição sem ônus
        If IsNull(snpFLPGO("reqCargoInativo").Value) Then
            RegraCargoInativo = RegraCargoInativo + Space(1)
        Else
            RegraCargoInativo = RegraCargoInativo & snpFLPGO("reqCargoInativo").Value
        End If
        RegraCargoInativo = RegraCargoInativo + ";"
        'DSCOUTROREQCARGO CHAR(250) 58 Vai até a posição 306 Somente preencher se REQCARGO preenchido
        If IsNull(snpFLPGO("dscReqCargoInativo").Value) Then
            RegraCargoInativo = RegraCargoInativo + Space(1)
        ElseIf Trim(snpFLPGO("dscReqCargoInativo").Value) = "" Then
            RegraCargoInativo = RegraCargoInativo + Space(1)
        Else
            RegraCargoInativo = RegraCargoInativo & snpFLPGO("dscReqCargoInativo").Value
        End If
        Return RegraCargoInativo
    End Function
End Class
