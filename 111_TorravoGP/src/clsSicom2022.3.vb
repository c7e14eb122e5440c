' Builds two semicolon-delimited CSV exports and the cargo field fragments used for servant lines.
' mGeraPessoa combines a row made from each company record with the person rows of a work table,
' sorts them by document number, and writes PESSOA.CSV. For each row it asks BaixaLogica whether
' to write a new line (type 1) or a change line (type 2), then records the row for the next
' competence. mGeraTEREM compares the current competence's remuneration ceiling with the previous
' month's and writes TEREM.CSV, or a lone "99" when nothing changed. Both generators run Critica
' validation first, open a free file handle, write, close and strip the last line break, and go
' through supRollback and an error message with result -99 on failure.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports GP.Comum
Partial Friend Class clsSicom2022
    Implements ISicomGera

    '---------------------------------------------------------------------------------------
    ' Procedure : mGeraPessoa
    ' DateTime  : 17/12/2018 18:08
    ' Purpose   : Gera arquivo com informações a cerca de pessoa
    '---------------------------------------------------------------------------------------
    '
    Private Function mGeraPessoa(ByVal parnmTabela As String) As Short
        ' Forward-only recordset over the union query, read once from top to bottom.
        Dim sqlServidor As DAORecordset
        Dim ArqServidor As Short
        Dim sqlTexto As String
        Dim sqlDadosArq As String 'Variável usada para manipulação dos dados a serem colocados no arquivo
        ' Holds the last document number handled; it starts at "0" so that the first row always
        ' counts as a new document.
        Dim sqlNumCPF As String = "0"
        ' Document type of the current line (1 = CPF, 2 = CNPJ), compared later with the
        ' previously sent content to describe a change.
        Dim mTipoDado As Short
        ' Stays False when no data line was written, which makes the file receive only "99".
        Dim Gerou As Boolean 'Variável que indica se foi gerado algum registro com dados
        Dim sqlDadosDsConteudo As String

        ' Stays -1 on normal completion and on cancellation; it becomes 0 when a critique is found
        ' and -99 on error.
        mGeraPessoa = -1

        On Error GoTo ErrorHandler

        ' The union is wrapped in a derived table so that the ORDER BY applies to the combined
        ' rows.
        sqlTexto = " SELECT * FROM ("

        ' Builds one row from each company record. Servant-only columns get placeholders, the
        ' company registration number becomes NUMCPF, and tipoDocumento becomes 2 when TpInscricao
        ' = 1, otherwise 1. The column count and order must match the work table for the UNION to
        ' run.
        sqlTexto = sqlTexto & " Select -1 as cdempresa, 10 as tiporegistro, -1 as cdmatricula, -1 as sqcontrato, NULL as dtInclusao, NULL as datexclusão, " & _
               " null as DATEFETEXERCICIO, -1 as CDDESLIGAMENTO, NULL as DATCONCESSAOAPOSENTADORIAPENSAO," & _
               String.Format(" -1 as CDCI, 0 as INCONTRIBUIINSS, NULL as DTFIMCONTRATO, NULL as DTCALCRESCISAO, '{0}' as INDSITUACAOSERVIDORPENSIONISTA,", (2).ToString("D2")) & _
               " -1 as CDFUNCAOCARGO, -1 as INDADMISSAO, -1 as NRPROCESSOJUDICIALADMISSAO," & _
               " 'E' as INDSEXO, space(1) as DSCCARGO, space(1) as DSCLOTACAO, NULL as DATANASCIMENTO, nrInscricao as NUMCPF," & _
               " cast(nrInscricao AS VARCHAR(20)) as NRODOCUMENTO, case when TpInscricao = 1 then 2 else 1 end as tipoDocumento," & _
               " nmEmpresa As nome, 0 as cdpessoa, 0 as DEDICEXCL" & _
               " From empresa"
        ' UNION, not UNION ALL, drops rows that are identical in both branches.
        sqlTexto = sqlTexto & " UNION "
        ' parnmTabela names the table in the NomeDatabaseGPWork database that supplies the person
        ' rows.
        sqlTexto = sqlTexto & "SELECT * FROM " & NomeDatabaseGPWork & ".DBO." & parnmTabela

        sqlTexto = sqlTexto & " ) AS TESTE"
        ' Sorting by numCPF places repeated documents next to each other, which the duplicate
        ' check against sqlNumCPF depends on.
        sqlTexto = sqlTexto & " ORDER BY numCPF "

        'Pesquisa os dados a serem colocados no arquivo de servidor e seleciona como primeira opção
        If (Not supCreateRecordset(sqlTexto, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpFowardOnly, glbPlataforma, sqlServidor)) = 0 Then

            ' The whole recordset is validated before anything is written.
            Critica.ValidarCamposPESSOA(sqlServidor)

            ' Rewinds the recordset in case the validation left the cursor elsewhere.
            sqlServidor.MoveFirst()

            ' Any PESSOA critique returns 0 before the file is created.
            If Critica.ExisteCritica(Critica.PESSOA) Then
                mGeraPessoa = 0
                GoTo ExitFunction
            End If

            'Gera o arquivo de servidor
            '--------------------------
            'Captura o próximo valor válido para manipulação de dados para arquivo.
            ArqServidor = VB6FileMethods.FreeFile6(0)
            'Abre o arquivo sequencial para saída de dados
            VB6FileMethods.FileOpen6(ArqServidor, glfDiretorio & "\PESSOA.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            'Gera o arquivo texto com base na pesquisa SQL efetivada
            '******************************************************
            If Not sqlServidor.EOF Then
                ' Called once before the loop, ahead of the per-row EnviaDadoParaArquivo and
                ' InsertBaixaLogicaDados calls for PESSOA.
                BaixaLogica.SetDadosCompentenciaAnterior(IdDataCompetencia, BaixaLogica.PESSOA, CdEmpresa)
                Do While Not sqlServidor.EOF

                    ' The progress text uses the recordset's PercentPosition.
                    TceMGForms.frmTCMGGeraArquivos.pnlAviso.Caption = String.Format("Aguarde... Gerando Arquivo Pessoa - {0:N0}%", sqlServidor.PercentPosition)
                    TceMGForms.frmTCMGGeraArquivos.pnlAviso.Refresh()
                    ' Cancelling leaves the function at once, with the result still -1.
                    If glfCancelaGeracao Then
                        Exit Function 'Sai do sub sem gerar o arquivo
                    End If
                    'Permite P.Opera. continuar. Usado para a barra de status
                    VB6Methods.DoEvents6()

                    ' A line is built only when the document differs from the previous row. Rows
                    ' with tipoDocumento 2 are always built. Example: type 1 rows 111, 111, 222
                    ' produce work for the first 111 and for 222 only.
                    If sqlNumCPF <> sqlServidor!numCPF.Value Or sqlServidor!tipoDocumento.Value = 2 Then
                        sqlNumCPF = sqlServidor!numCPF.Value

                        ' Record type 10 opens every data line.
                        sqlDadosArq = "10;"
                        ' CNPJ documents are zero-padded to 14 digits and CPFs to 11; for example,
                        ' 12345 as a CPF becomes "00000012345".
                        If Val(sqlServidor!tipoDocumento.Value) = 2 Then
                            mTipoDado = 2
                            sqlDadosArq = sqlDadosArq & "2;"
                            sqlDadosArq = sqlDadosArq & VB6Methods.Format6(Trim(sqlServidor!numCPF.Value), "00000000000000", 0, 0) & ";"
                        Else
                            mTipoDado = 1
                            sqlDadosArq = sqlDadosArq & "1;"
                            sqlDadosArq = sqlDadosArq & VB6Methods.Format6(sqlServidor!numCPF.Value, "00000000000", 0, 0) & ";"
                        End If

                        ' The name is trimmed and cut to at most 120 characters.
                        sqlDadosArq = sqlDadosArq & VB.Left(Trim(sqlServidor!nome.Value), 120) & ";"

                        ' Legal entities get a single space for sex and eight spaces for birth
                        ' date, so the field positions stay the same. Individuals get their sex
                        ' and a ddmmyyyy birth date.
                        If Val(sqlServidor!tipoDocumento.Value) <> 2 Then 'Se for diferente de Pessoa Jurídica
                            sqlDadosArq = sqlDadosArq & sqlServidor!indSexo.Value & ";" 'Conteúdo do campo - IndSexo
                            sqlDadosArq = sqlDadosArq & VB6Methods.Format6(sqlServidor!dataNascimento.Value, "ddmmyyyy", 0, 0) & ";" 'Concatena a data de nascimento da pessoa.
                        Else
                            sqlDadosArq = sqlDadosArq & Space(1) & ";"
                            sqlDadosArq = sqlDadosArq & Space(8) & ";"
                        End If

                        ' Keeps the line without the trailing type and justification; this is the
                        ' content BaixaLogica compares and stores.
                        sqlDadosDsConteudo = sqlDadosArq

                        ' When this returns False no line is written for the row, but the row is
                        ' still recorded by InsertBaixaLogicaDados below.
                        If BaixaLogica.EnviaDadoParaArquivo(sqlNumCPF, BaixaLogica.PESSOA, sqlDadosDsConteudo, CdEmpresa) Then
                            ' A non-change line ends with type 1 and a blank. A change line ends
                            ' with type 2 and a text naming the first differing field.
                            If Not BaixaLogica.EhAlteracao Then
                                sqlDadosArq = sqlDadosArq & "1;"
                                sqlDadosArq = sqlDadosArq & " "
                            Else
                                sqlDadosArq = sqlDadosArq & "2;"
                                sqlDadosArq = sqlDadosArq & "Alteração "
                                ' Checks run in this order: document type, document number, name,
                                ' sex, birth date. Only the first difference is described, and if
                                ' none matches the text stays "Alteração ".
                                If mTipoDado <> BaixaLogica.DadosDsConteudo.Fields("tipoDocumento").AsInteger Then
                                    sqlDadosArq = sqlDadosArq & "no tipo de documento da pessoa."
                                ElseIf (sqlServidor!tipoDocumento.Value = 1 And VB6Methods.Format6(sqlServidor!numCPF.Value, "00000000000", 0, 0) <> BaixaLogica.DadosDsConteudo.Fields("nroDocumento").AsString) _
                                    Or (sqlServidor!tipoDocumento.Value = 2 And VB6Methods.Format6(sqlServidor!numCPF.Value, "00000000000000", 0, 0) <> BaixaLogica.DadosDsConteudo.Fields("nroDocumento").AsString) Then
                                    sqlDadosArq = sqlDadosArq & "no número do documento da pessoa."
                                ElseIf sqlServidor!nome.Value <> BaixaLogica.DadosDsConteudo.Fields("nome").AsString Then
                                    sqlDadosArq = sqlDadosArq & "no nome da pessoa."
                                ElseIf sqlServidor!indSexo.Value <> BaixaLogica.DadosDsConteudo.Fields("indSexo").AsString Then
                                    sqlDadosArq = sqlDadosArq & "no tipo de sexo da pessoa."
                                ElseIf VB6Methods.Format6(sqlServidor!dataNascimento.Value, "ddmmyyyy", 0, 0) <> BaixaLogica.DadosDsConteudo.Fields("dataNascimento").AsString Then
                                    sqlDadosArq = sqlDadosArq & "na data de nascimento da pessoa."
                                End If
                            End If

                            'Escreve a linha completa do servidor no arquivo.
                            '**************************************************
                            VB6FileMethods.FilePrintLine6(ArqServidor, sqlDadosArq)
                            ' Marks that at least one data line exists, so the "99" line is not
                            ' written.
                            Gerou = True 'Foram escritas informações no arquivo
                        End If

                        ' Every processed row is stored under IdBaixaLogica with its content,
                        ' whether or not it reached the file.
                        BaixaLogica.InsertBaixaLogicaDados(IdBaixaLogica, BaixaLogica.PESSOA, CdEmpresa, sqlNumCPF, sqlDadosDsConteudo, 0)

                    End If 'If sqlNumCPF <> sqlservidor!numCPF
                    ' The cursor also advances past duplicate rows that produced no line.
                    sqlServidor.MoveNext()
                Loop 'Do While Not sqlServidor.EOF
            Else
                ' With an empty recordset Gerou stays False, so the "99" below is what gets
                ' written.
                sqlDadosArq = "99"
            End If

            ' When no data line was written, the file holds only "99".
            If Not Gerou Then
                sqlDadosArq = "99"

                VB6FileMethods.FilePrintLine6(ArqServidor, sqlDadosArq)
            End If

            'Fecha os arquivos que possam ter sido abertos
            VB6FileMethods.FileClose6(ArqServidor)

            ' On success the function returns here with -1 and skips the handler below. If the
            ' call returns False, control continues into ErrorHandler.
            If funRemoveUltimaQuebraLinhaArquivo(glfDiretorio & "\PESSOA.CSV") Then
                Exit Function
            End If

        End If
' Reached through On Error or by falling through. It closes the handle, rolls back, shows the
' translated error and sets -99.
ErrorHandler:
        'Fecha os arquivos que possam ter sido abertos
        VB6FileMethods.FileClose6(ArqServidor)

        supRollback()

        'Mostra o erro detalhado de acordo com o erro ocorrido internamente.
        supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)

        mGeraPessoa = -99
        GoTo ExitFunction

' Shared exit for the critique and error paths; it closes the file handle, and closes the
' recordset only when it is not at EOF.
ExitFunction:
        VB6FileMethods.FileClose6(ArqServidor)

        If Not sqlServidor.EOF Then
            sqlServidor.Close()
        End If
    End Function
    '---------------------------------------------------------------------------------------
    ' Procedure : mGeraTEREM
    ' DateTime  : 17/12/2018 18:08
    ' Purpose   : Gera arquivo com informações pertinentes a baixa lógica do TETO DE REMUNERAÇÃO
    '---------------------------------------------------------------------------------------
    '
    Public Function mGeraTEREM(ByVal parExercicio As Short, ByVal parMes As Short) As Short
        ' sqlTabTETEM holds the current competence's ceiling row; sqlTabTeremCompetencia holds the
        ' previous month's row.
        Dim sqlTabTETEM As DAORecordset
        Dim sqlTabTeremCompetencia As DAORecordset
        Dim ArqServidor As Short

        Dim sqlDadosArq As String 'Variável usada para manipulação dos dados a serem colocados no arquivo

        ' 1 = new record, 2 = change.
        Dim itiTipoTETEM As Short
        ' True when the current row is new or differs from the previous month; when False the file
        ' gets only "99".
        Dim EncontrouDadoDif As Boolean

        ' Stays -1 after a successful write; it is 0 when there is no data or a critique, and -99
        ' on error.
        mGeraTEREM = -1
        On Error GoTo ErrorHandler

        ' Previous competence: builds "01/MM/yyyy", subtracts one month and formats it as
        ' #mm/dd/yyyy#. Example: parMes 3, parExercicio 2022 gives 01/03/2022, then 1 Feb 2022,
        ' then #02/01/2022#. COALESCE supplies 0, 0, '12/31/2999' and '' for missing values. The
        ' result of this call is not checked; a missing recordset is treated as no previous row
        ' further down.
        supConsultaSQL("Select " &
             " COALESCE(VL_TETOREMUNERATORIO,0) as vlrParaTeto, " &
             " COALESCE(NR_LEI_TETO,0) as NR_LEI_TETO," &
             " COALESCE(DT_PUBLICACAO_LEI,'12/31/2999') as DT_PUBLICACAO_LEI," &
             " COALESCE(DS_JUSTIFICATIVA,'') as DS_JUSTIFICATIVA," &
             " (Select NRINSCRICAO From EMPRESA Where TPINSCRICAO = 1 ) AS NRCNPJ" &
             " From TCMG_COMPETENCIA " &
             " Where DT_COMPETENCIA = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("M", -1, VB6Methods.Format6("01/" & VB6Methods.Format6(parMes, "00", 0, 0) & "/" & parExercicio, "DD/MM/YYYY", 0, 0)), "mm/dd/yyyy", 0, 0) & "#", 0, glbDatabaseEmpresaODBC, sqlTabTeremCompetencia)

        ' Essa consulta é feita para verificar se a execução é da primeira competência, para que haja a simulação de que não havia registro
        ' para o mês imediatamente anterior, assim, a lógica posterior funciona como baixa..

        If Not supConsultaSQL("Select " &
             " COALESCE(VL_TETOREMUNERATORIO,0) as vlrParaTeto, " &
             " COALESCE(NR_LEI_TETO,0) as NR_LEI_TETO," &
             " COALESCE(DT_PUBLICACAO_LEI,'12/31/2999') as DT_PUBLICACAO_LEI," &
             " COALESCE(DS_JUSTIFICATIVA,'') as DS_JUSTIFICATIVA," &
             " (Select NRINSCRICAO From EMPRESA Where TPINSCRICAO = 1 ) AS NRCNPJ" &
             " From TCMG_COMPETENCIA " &
             " Where DT_COMPETENCIA = #" & VB6Methods.Format6(VB6Methods.Format6("01/" & VB6Methods.Format6(parMes, "00", 0, 0) & "/" & parExercicio, "DD/MM/YYYY", 0, 0), "mm/dd/yyyy", 0, 0) & "#", 0, glbDatabaseEmpresaODBC, sqlTabTETEM) Then
            ' If the current-competence query fails, the function returns 0 without a file.
            Return 0
        End If

        ' No ceiling row for the competence: returns 0 without creating TEREM.CSV.
        If sqlTabTETEM.EOF Then
            mGeraTEREM = 0
            sqlTabTETEM.Close()
            Exit Function
        End If

        ' A TEREM critique returns 0 before the file is opened.
        Critica.ValidarCamposTEREM(sqlTabTETEM)
        If Critica.ExisteCritica(Critica.TEREM) Then
            mGeraTEREM = 0
            GoTo ExitFunction 'Sai do sub sem gerar o arquivo
        End If
        ' Rewinds in case validation moved the cursor.
        sqlTabTETEM.MoveFirst()

        'Gera o arquivo de TETEM
        '**************************
        EncontrouDadoDif = False

        ' Always true here, since EOF was already tested above.
        If Not sqlTabTETEM.EOF Then
            'Captura o próximo valor válido para manipulação de dados para arquivo.
            ArqServidor = VB6FileMethods.FreeFile6(0)

            ' Output mode replaces any earlier TEREM.CSV in glfDiretorio.
            VB6FileMethods.FileOpen6(ArqServidor, glfDiretorio & "\TEREM.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            'Gera o arquivo texto com base na pesquisa SQL efetivada
            '******************************************************
            If sqlTabTeremCompetencia Is Nothing Then
                EncontrouDadoDif = True
                itiTipoTETEM = 1 'Tipo 1 (Novo)
            Else
                If sqlTabTeremCompetencia.EOF Then
                    EncontrouDadoDif = True
                    itiTipoTETEM = 1 'Tipo 1 (Novo)
                Else
                    ' With a previous row the record is a change and is written only if a compared
                    ' field differs.
                    itiTipoTETEM = 2 'Tipo 2 (Alteração)
                    ' The competence as yyyymmdd is compared with 20180101. Later competences
                    ' compare value, law number and publication date; earlier ones compare only
                    ' the value. Example: March 2022 gives "20220301", so three fields are
                    ' checked. The justification is never compared.
                    If VB6Methods.Format6(VB6Methods.Format6("01/" & VB6Methods.Format6(parMes, "00", 0, 0) & "/" & parExercicio, "DD/MM/YYYY", 0, 0), "yyyymmdd", 0, 0) > 20180101 Then
                        If sqlTabTETEM!vlrParaTeto.Value <> sqlTabTeremCompetencia!vlrParaTeto.Value Then
                            EncontrouDadoDif = True
                        End If
                        If sqlTabTETEM!NR_LEI_TETO.Value <> sqlTabTeremCompetencia!NR_LEI_TETO.Value Then
                            EncontrouDadoDif = True
                        End If
                        If sqlTabTETEM!DT_PUBLICACAO_LEI.Value <> sqlTabTeremCompetencia!DT_PUBLICACAO_LEI.Value Then
                            EncontrouDadoDif = True
                        End If
                    Else
                        If sqlTabTETEM!vlrParaTeto.Value <> sqlTabTeremCompetencia!vlrParaTeto.Value Then
                            EncontrouDadoDif = True
                        End If
                    End If
                End If
            End If

            ' Nothing changed, so the file receives only "99".
            If Not EncontrouDadoDif Then
                sqlDadosArq = "99"
                GoTo EscreveLinha
            End If

            ' Field order: 10; company CNPJ in 14 digits; a fixed "201901"; ceiling value; type;
            ' competence; law number; publication date; then exclusion date and justification.
            sqlDadosArq = "10"

            'Va. concessora da aposenta.
            sqlDadosArq = sqlDadosArq & ";"
            sqlDadosArq = sqlDadosArq & VB6Methods.Format6(sqlTabTETEM!NRCNPJ.Value, "00000000000000", 0, 0)
            'Cód encarregado pelo lote
            sqlDadosArq = sqlDadosArq & ";"
            sqlDadosArq = sqlDadosArq & "201901"
            '	Vlr Teto GERAL
            sqlDadosArq = sqlDadosArq & ";"
            ' The ceiling value is written with two decimal places.
            sqlDadosArq = sqlDadosArq & VB6Methods.Format6(sqlTabTETEM!vlrParaTeto.Value, "0.00", 0, 0)
            'Tipo
            sqlDadosArq = sqlDadosArq & ";"
            sqlDadosArq = sqlDadosArq & itiTipoTETEM
            'Competência
            sqlDadosArq = sqlDadosArq & ";"
            ' The competence is written as 01MMyyyy; for example, March 2022 gives "01032022".
            sqlDadosArq = sqlDadosArq & "01" &
                VB6Methods.Format6(parMes, "00", 0, 0) &
                parExercicio
            'Número da Lei
            sqlDadosArq = sqlDadosArq & ";"
            ' The law number is zero-padded to 8 digits; the COALESCE default 0 becomes
            ' "00000000".
            sqlDadosArq = sqlDadosArq & VB6Methods.Format6(sqlTabTETEM!NR_LEI_TETO.Value, "00000000", 0, 0)
            'Data da publicação da Lei
            sqlDadosArq = sqlDadosArq & ";"
            sqlDadosArq = sqlDadosArq & VB6Methods.Format6(sqlTabTETEM!DT_PUBLICACAO_LEI.Value, "DDMMYYYY", 0, 0)
            sqlDadosArq = sqlDadosArq & ";"


            ' Change lines carry an exclusion date one day before the competence start; for
            ' example, March 2022 gives "28022022". The justification is trimmed, cut to 250
            ' characters, and written as a single space when empty.
            If itiTipoTETEM = 2 Then
                'Data de exclusão
                sqlDadosArq = sqlDadosArq & VB6Methods.Format6(VB6VariantMethods.DateAdd6("D", -1, VB6Methods.Format6("01" & "/" &
                    VB6Methods.Format6(parMes, "00", 0, 0) &
                    "/" & parExercicio, "DD/MM/YYYY", 0, 0)), "DDMMYYYY", 0, 0)
                sqlDadosArq = sqlDadosArq & ";"
                If VB.Left(Trim(sqlTabTETEM!DS_JUSTIFICATIVA.Value), 250) = "" Then
                    sqlDadosArq = sqlDadosArq & Space(1)
                Else
                    sqlDadosArq = sqlDadosArq & VB.Left(Trim(sqlTabTETEM!DS_JUSTIFICATIVA.Value), 250)
                End If
                sqlDadosArq = sqlDadosArq & ";"
            Else
                ' New lines keep the positions with eight spaces for the date and one space for
                ' the justification.
                sqlDadosArq = sqlDadosArq & Space(8)
                sqlDadosArq = sqlDadosArq & ";"
                sqlDadosArq = sqlDadosArq & Space(1)
                sqlDadosArq = sqlDadosArq & ";"
            End If
        End If 'If Not sqlTabTETEM.EOF Then

' Reached both with a data line and with the "99" line.
EscreveLinha:
        'Escreve a linha completa do servidor no arquivo.
        '**************************************************
        VB6FileMethods.FilePrintLine6(ArqServidor, sqlDadosArq)

        'Fecha os arquivos que possam ter sido abertos
        VB6FileMethods.FileClose6(ArqServidor)
        ' Restores -1 as the success result after the file is written.
        mGeraTEREM = -1

        ' On success the current recordset is closed and the function returns -1. A False result
        ' continues into ErrorHandler.
        If funRemoveUltimaQuebraLinhaArquivo(glfDiretorio & "\TEREM.CSV") Then
            sqlTabTETEM.Close()
            Exit Function
        End If

' Reached through On Error or by falling through; it rolls back, reports the error and sets -99.
ErrorHandler:
        supRollback()

        'Mostra o erro detalhado de acordo com o erro ocorrido internamente.
        supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)

        mGeraTEREM = -99
        GoTo ExitFunction

ExitFunction:
        ' The close runs on every route that reaches ExitFunction, including the critique exit
        ' taken before any file is opened.
        VB6FileMethods.FileClose6(ArqServidor)

        If Not sqlTabTETEM.EOF Then
            sqlTabTETEM.Close()
        End If

    End Function
    ''' <summary>
    ''' A Null value gives False; any other value is converted to Boolean by late binding, where a
    ''' nonzero number gives True.
    ''' </summary>
    Private Function EhIndPensionistaPrevidenciaria(parSitServidorPensionista As Object) As Boolean

        If IsNull(parSitServidorPensionista) Then
            EhIndPensionistaPrevidenciaria = False
        Else
            EhIndPensionistaPrevidenciaria = parSitServidorPensionista
        End If

    End Function
    ''' <summary>
    ''' Returns six semicolon-separated fields taken from the active cargo columns, with no trailing
    ''' separator. RegraCargoInativo produces the same layout from the *Inativo columns, so a format
    ''' change must be made in both.
    ''' </summary>
    Private Function RegraCargoNaoPensionista(ByVal snpFLPGO As DAORecordset) As String
        ' Starts as Nothing; string concatenation treats it as empty.
        Dim FuncaoCargo As String
        'Descricao do cargo
        If IsNullOrEmpty(snpFLPGO!dscCargo.Value) Then
            FuncaoCargo = FuncaoCargo & Space(120)
        Else
            FuncaoCargo = FuncaoCargo & retiraAcentuacao(VB.StrConv(Trim(VB.Left(snpFLPGO!dscCargo.Value, 120)), vbProperCase))
        End If
        FuncaoCargo = FuncaoCargo & ";"

        'Codigo do cargo
        If IsNull(snpFLPGO!codCargo.Value) Then
            FuncaoCargo = FuncaoCargo & Space(6)
        Else
            ' The code is zero-padded to six digits; for example, 42 becomes "000042".
            FuncaoCargo = FuncaoCargo & Trim(VB6Methods.Format6(snpFLPGO!codCargo.Value, "000000", 0, 0))
        End If
        FuncaoCargo = FuncaoCargo & ";"

        'Tipo APO
        Select Case snpFLPGO!sglCargo.Value
            ' sglCargo values 1 to 10 map to three-letter codes. Any other value adds nothing,
            ' which leaves an empty field between the separators.
            Case 1
                FuncaoCargo = FuncaoCargo & "CEF"
            Case 2
                FuncaoCargo = FuncaoCargo & "CRA"
            Case 3
                FuncaoCargo = FuncaoCargo & "CRR"
            Case 4
                FuncaoCargo = FuncaoCargo & "FPU"
            Case 5
                FuncaoCargo = FuncaoCargo & "EPU"
            Case 6
                FuncaoCargo = FuncaoCargo & "APO"
            Case 7
                FuncaoCargo = FuncaoCargo & "STP"
            Case 8
                FuncaoCargo = FuncaoCargo & "MIL"
            Case 9
                FuncaoCargo = FuncaoCargo & "AGH"
            Case 10
                FuncaoCargo = FuncaoCargo & "EST"
        End Select

        FuncaoCargo = FuncaoCargo & ";"

        'Descricao do APO
        If IsNull(snpFLPGO!dscAPO.Value) Then
            ' A Null or empty APO description is written as three spaces.
            FuncaoCargo = FuncaoCargo & Space(3)      'Se for nulo o conteudo do dscCargo
        ElseIf snpFLPGO!dscAPO.Value = "" Then
            FuncaoCargo = FuncaoCargo & Space(3)      'Se for "" branco o conteudo do dscCargo
        Else
            FuncaoCargo = FuncaoCargo & snpFLPGO!dscAPO.Value
        End If

        FuncaoCargo = FuncaoCargo & ";"

        'Código nível requisito
        If IsNull(snpFLPGO!reqCargo.Value) Then
            ' Only Null is replaced by a single space here; an empty string is written as is.
            FuncaoCargo = FuncaoCargo & Space(1)
        Else
            FuncaoCargo = FuncaoCargo & snpFLPGO!reqCargo.Value
        End If

        FuncaoCargo = FuncaoCargo & ";"

        'Descrição nível requisito
        If IsNull(snpFLPGO!dscReqCargo.Value) Then
            ' A Null or whitespace-only description is written as a single space.
            FuncaoCargo = FuncaoCargo & Space(1)
        ElseIf Trim(snpFLPGO!dscReqCargo.Value) = "" Then
            FuncaoCargo = FuncaoCargo & Space(1)
        Else
            FuncaoCargo = FuncaoCargo & snpFLPGO!dscReqCargo.Value
        End If
        Return FuncaoCargo
    End Function
    ''' <summary>
    ''' Same six-field layout and rules as RegraCargoNaoPensionista, read from the inactive-cargo
    ''' columns.
    ''' </summary>
    Private Function RegraCargoInativo(ByVal snpFLPGO As DAORecordset) As String
        Dim sqlCargoInativo As String
        'Descrição do cargo
        If IsNullOrEmpty(snpFLPGO!dscCargoInativo.Value) Then
            ' A blank inactive description becomes 120 spaces; otherwise it is cut, trimmed, put
            ' in proper case and stripped of accents.
            sqlCargoInativo = sqlCargoInativo & Space(120)
        Else
            sqlCargoInativo = sqlCargoInativo & retiraAcentuacao(VB.StrConv(Trim(VB.Left(snpFLPGO!dscCargoInativo.Value, 120)), vbProperCase))
        End If

        sqlCargoInativo = sqlCargoInativo & ";"

        'Código do cargo
        If IsNull(snpFLPGO!codCargoInativo.Value) Then
            sqlCargoInativo = sqlCargoInativo & Space(6)
        Else
            ' The inactive code is zero-padded to six digits, or written as six spaces when Null.
            sqlCargoInativo = sqlCargoInativo & Trim(VB6Methods.Format6(snpFLPGO!codCargoInativo.Value, "000000", 0, 0))
        End If
        sqlCargoInativo = sqlCargoInativo & ";"

        'Tipo APO
        Select Case snpFLPGO!sglCargoInativo.Value
            ' Same 1-to-10 code table as the active cargo; unmatched values leave the field empty.
            Case 1
                sqlCargoInativo = sqlCargoInativo & "CEF"
            Case 2
                sqlCargoInativo = sqlCargoInativo & "CRA"
            Case 3
                sqlCargoInativo = sqlCargoInativo & "CRR"
            Case 4
                sqlCargoInativo = sqlCargoInativo & "FPU"
            Case 5
                sqlCargoInativo = sqlCargoInativo & "EPU"
            Case 6
                sqlCargoInativo = sqlCargoInativo & "APO"
            Case 7
                sqlCargoInativo = sqlCargoInativo & "STP"
            Case 8
                sqlCargoInativo = sqlCargoInativo & "MIL"
            Case 9
                sqlCargoInativo = sqlCargoInativo & "AGH"
            Case 10
                sqlCargoInativo = sqlCargoInativo & "EST"
        End Select

        sqlCargoInativo = sqlCargoInativo & ";"

        'Descricao do APO
        If IsNull(snpFLPGO!dscAPOInativo.Value) Then
            ' A Null or empty inactive APO description is written as three spaces.
            sqlCargoInativo = sqlCargoInativo & Space(3)      'Se for nulo o conteudo do dscCargo
        ElseIf snpFLPGO!dscAPOInativo.Value = "" Then
            sqlCargoInativo = sqlCargoInativo & Space(3)      'Se for "" branco o conteudo do dscCargo
        Else
            sqlCargoInativo = sqlCargoInativo & snpFLPGO!dscAPOInativo.Value
        End If

        sqlCargoInativo = sqlCargoInativo & ";"

        'Codigo  nivel requisito
        If IsNull(snpFLPGO!reqCargoInativo.Value) Then
            ' Only Null is replaced by a space; other values are written unchanged.
            sqlCargoInativo = sqlCargoInativo & Space(1)
        Else
            sqlCargoInativo = sqlCargoInativo & snpFLPGO!reqCargoInativo.Value
        End If

        sqlCargoInativo = sqlCargoInativo & ";"

        'Descricao nivel requisito
        If IsNull(snpFLPGO!dscReqCargoInativo.Value) Then
            ' A Null or whitespace-only inactive requirement description becomes a single space.
            sqlCargoInativo = sqlCargoInativo & Space(1)
        ElseIf Trim(snpFLPGO!dscReqCargoInativo.Value) = "" Then
            sqlCargoInativo = sqlCargoInativo & Space(1)
        Else
            sqlCargoInativo = sqlCargoInativo & snpFLPGO!dscReqCargoInativo.Value
        End If
        Return sqlCargoInativo
    End Function
End Class
