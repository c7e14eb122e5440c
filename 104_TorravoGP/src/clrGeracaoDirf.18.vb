' Validates and prepares generation of the DIRF remittance file. It checks company access, loads
' the totalling fields and IRRF field codes from the file format tables, flags a CPF that has more
' than one qualifying contract, and writes the pipe-delimited Dirf and RESPO header lines to file
' number 1. The routines share state through the glf form variables and the snpInstalacaoDirf,
' snpDirf and snpEmpresa recordsets, which must already be positioned when these routines read
' them. VerificaQuebraArquivo counts one record per call and MontaIdentificadorHeader fixes the
' order of the header lines.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeracaoDirf
    Inherits SULibrary.SUControlador

    'Variáveis Globais do Form

    Private Sub VerificaAcessoEmpresas()
        ' Looks up glfCdEmpresa in RolEmpresas on the main database, not the company database, and
        ' sets glfErroAcesso to -1 when no row exists, after showing a message.
        Dim snpAcesso As DAORecordset
        Dim sSQL As String


        sSQL = "SELECT * FROM RolEmpresas" & _
               " WHERE CdEmpresa = " & glfCdEmpresa
        ' If the query cannot be opened the routine leaves before glfErroAcesso is reset, so the
        ' flag keeps whatever value an earlier call left in it.
        If Not supCreateRecordset(sSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trSnapShot, glbPlataforma, snpAcesso) Then Exit Sub

        glfErroAcesso = 0

        With snpAcesso
            Try
                If .EOF Then
                    supSMsgBox("Acesso negado à empresa " & glfCdEmpresa & ".", 48)
                    glfErroAcesso = -1
                    Exit Sub
                End If

                ' Only reached when the company row exists, so the other company databases are
                ' opened only after access is confirmed.
                AbreBancoOutrasEmpresas()
            Finally
                .Close()
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Fills glfCdCampoValor and glfVlCampoValor from the totalling rows of the current format,
    ''' using 1-based indexes with slot 0 unused; when there are no rows both arrays keep just slot
    ''' 0.
    ''' </summary>
    Private Sub VerificaCampoTotalizacao()
        'Declaração de variáveis
        Dim snpCampoTotalizacao As DAORecordset
        Dim sSQL As String
        Dim li As Short
        Dim dsc() As Object
        Dim Total() As Double

        'Leitura dos Tipos da Dirf selecionada
        ReDim glfCdCampoValor(0)
        ReDim dsc(0)
        ReDim glfVlCampoValor(0)
        ReDim Total(0)

        ' cdTipoFormatacao 3 with cdCampo 9005 selects totalling rows, and the join on
        ' nrCampoAcumulador brings in the accumulated field's name; aliases keep columns with the
        ' same name in both tables apart.
        sSQL = "SELECT " & _
               "FormatacaoArquivoDirf.*" & _
               ",CampoBaseDadosDirf.*" & _
               ",FormatacaoArquivoDirf.nrCampoAcumulador AS FnrCampoAcumulador" & _
               ",CampoBaseDadosDirf.nmCampo AS CnmCampo" & _
               ",FormatacaoArquivoDirf.vlConteudo AS FvlConteudo" & _
               " FROM FormatacaoArquivoDirf, CampoBaseDadosDirf" & _
               " WHERE cdFormatacao = " & snpInstalacaoDirf!cdFormato.Value & _
               " AND cdTipoFormatacao = 3" & _
               " AND FormatacaoArquivoDirf.cdCampo = 9005" & _
               " AND CampoBaseDadosDirf.cdCampo = FormatacaoArquivoDirf.nrCampoAcumulador"
        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma, snpCampoTotalizacao) Then Exit Sub

        With snpCampoTotalizacao
            Try
                If Not .EOF Then
                    ' Moving to the last row and back makes RecordCount count every row before the
                    ' arrays are sized; the cursor is left on the first row for the loop.
                    .MoveLast()
                    .MoveFirst()
                    ReDim glfCdCampoValor(.RecordCount)
                    ReDim dsc(.RecordCount)
                    ReDim glfVlCampoValor(.RecordCount)
                    ReDim Total(.RecordCount)

                    ' Three rows, for example, give arrays sized 0 to 3, and rows 1 to 3 are
                    ' copied in recordset order.
                    For li = 1 To .RecordCount
                        glfCdCampoValor(li) = !FnrCampoAcumulador.Value
                        dsc(li) = !CnmCampo.Value
                        glfVlCampoValor(li) = !FvlConteudo.Value
                        Total(li) = 0
                        .MoveNext()
                    Next li
                End If
            Finally
                .Close()
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Sets glfTemMaisMatricula to -1 when the CPF of the current snpDirf row has another contract
    ''' in the DIRF tables that is still active or was ended in or after the base year; glfTem1158
    ''' and glfVl1158 are only reset here.
    ''' </summary>
    Private Sub VerificaDuasMatricula()
        'Declaração de variáveis
        Dim snpTemMaisDeUma As DAORecordset
        Dim sSQL As String

        glfTemMaisMatricula = 0
        glfTem1158 = 0
        glfVl1158 = 0

        ' A CPF of 0 cannot be matched to other contracts, so all three flags stay at 0.
        If snpDirf!nrCPF.Value = 0 Then Exit Sub

        ' The company database is switched only when the snpDirf row belongs to a different
        ' company from the last one opened, which avoids reopening it for every row of the same
        ' company.
        If snpDirf!cdEmpresa.Value <> glfCdEmpresaOutra Then
            glfCdEmpresaOutra = snpDirf!cdEmpresa.Value
            AbreEmpresaProcessa()
        End If

        ' A contract counts only if it appears in both TabelaValidaDIRF and the DIRF working table
        ' named by glfNomeTabelaDirf, joined on matricula and contract sequence.
        sSQL = "SELECT DISTINCT " & _
               "funcionario.cdmatricula" & _
               ",funcionario.sqcontrato" & _
               ",funcionario.DtRescisao" & _
               " FROM funcionario, pessoa, TabelaValidaDIRF, " & glfNomeTabelaDirf & _
               " WHERE pessoa.cdpessoa = funcionario.cdpessoa" & _
               " AND pessoa.NrCPF = " & snpDirf!nrCPF.Value & _
               " AND funcionario.cdmatricula = " & glfNomeTabelaDirf & ".cdMatricula" & _
               " AND funcionario.sqcontrato = " & glfNomeTabelaDirf & ".sqContrato" & _
               " AND funcionario.cdmatricula = TabelaValidaDIRF.cdMatricula" & _
               " AND funcionario.sqcontrato = TabelaValidaDIRF.sqContrato"
        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma, snpTemMaisDeUma) Then Exit Sub

        With snpTemMaisDeUma
            Try
                If .EOF Then Exit Sub

                While Not .EOF
                    ' The contract being processed also matches its own CPF, so it is skipped and
                    ' only other contracts are tested.
                    If (!cdMatricula.Value = snpDirf!cdMatricula.Value) And (!sqContrato.Value = snpDirf!sqContrato.Value) Then
                        .MoveNext()
                        Continue While
                    End If

                    ' With base year 2020, a rescission in 2019 is ignored and the loop goes on,
                    ' while a rescission in 2020 or later flags a second contract.
                    If VB6Methods.IsDate6(!dtRescisao.Value) Then
                        If Year(!dtRescisao.Value) >= glfAnoBase Then
                            glfTemMaisMatricula = -1
                            Exit Sub
                        End If
                    Else
                        ' A missing or invalid rescission date is treated as an active contract,
                        ' which also counts as a second contract.
                        glfTemMaisMatricula = -1
                        Exit Sub
                    End If
                    .MoveNext()
                End While
            Finally
                .Close()
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Sets glfMsg when the current format lacks header, detail or trailer rows, or when a monthly
    ''' detail column does not have 12 rows. It then rebuilds glfCampoIRRF. Each failing check
    ''' overwrites glfMsg, so only the last failure found is kept.
    ''' </summary>
    Private Sub VerificaFormatacaoArquivo()
        'Declaração de variáveis
        Dim snpFormatacao As DAORecordset
        Dim sSQL As String

        Try
            ' Cleared first so an empty glfMsg afterwards means no check failed, unless a query
            ' could not be opened and the routine left early.
            glfMsg = ""

            '************************************************************************************************
            'Existe formatação de header do arquivo de remessa da DIRF
            '************************************************************************************************
            sSQL = "SELECT * FROM FormatacaoArquivoDirf" & _
                   " WHERE cdFormatacao = " & snpInstalacaoDirf!cdFormato.Value & _
                   " AND cdTipoFormatacao = " & glbTipoFormatacao & _
                   " AND cdTipoRegistro = 1"
            ' cdTipoRegistro 1, 2 and 3 are tested in turn as header, detail and trailer; the same
            ' recordset variable is reused after each Close.
            If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma, snpFormatacao) Then Exit Sub

            With snpFormatacao
                Try
                    If .EOF Then
                        glfMsg = "Formatação do Arquivo Dirf(Header) não Cadastrado"
                    End If
                Finally
                    .Close()
                End Try
            End With

            '************************************************************************************************
            'Existe detalhe do arquivo de remessa da DIRF
            '************************************************************************************************
            sSQL = "SELECT * FROM FormatacaoArquivoDirf" & _
                   " WHERE cdFormatacao = " & snpInstalacaoDirf!cdFormato.Value & _
                   " AND cdTipoFormatacao = " & glbTipoFormatacao & _
                   " AND cdTipoRegistro = 2"
            If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma, snpFormatacao) Then Exit Sub

            With snpFormatacao
                Try
                    If .EOF Then
                        glfMsg = "Formatação do Arquivo Dirf(Detalhe) não Cadastrado"
                    End If
                Finally
                    .Close()
                End Try
            End With

            '************************************************************************************************
            'Existe trailer do arquivo de remessa da DIRF
            '************************************************************************************************
            sSQL = "SELECT * FROM FormatacaoArquivoDirf" & _
                   " WHERE cdFormatacao = " & snpInstalacaoDirf!cdFormato.Value & _
                   " AND cdTipoFormatacao = " & glbTipoFormatacao & _
                   " AND cdTipoRegistro = 3"
            If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma, snpFormatacao) Then Exit Sub

            With snpFormatacao
                Try
                    If .EOF Then
                        glfMsg = "Formatação do Arquivo Dirf(Trailer) não Cadastrado"
                    End If
                Finally
                    .Close()
                End Try
            End With

            '************************************************************************************************
            'Verifica se todas as colunas são do tipo 12 meses
            '************************************************************************************************
            sSQL = "SELECT FormatacaoArquivoDirf.cdCampo, DirfColuna.dsColuna, COUNT(FormatacaoArquivoDirf.cdCampo) as Total" & _
                   " FROM DirfColuna, FormatacaoArquivoDirf " & _
                   " WHERE DirfColuna.cdCampo = FormatacaoArquivoDirf.cdCampo" & _
                   " AND cdFormatacao = " & snpInstalacaoDirf!cdFormato.Value & _
                   " AND dtAnoBase = " & glfAnoBase & _
                   " AND cdTipoFormatacao = " & glbTipoFormatacao & _
                   " AND cdTipoValor = 1" & _
                   " AND cdTipoRegistro = 2 " & _
                   " GROUP BY FormatacaoArquivoDirf.cdCampo, DirfColuna.dsColuna"
            ' Groups detail rows of value type 1 for the base year by field and counts them,
            ' giving one row per column with its number of monthly entries.
            If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma, snpFormatacao) Then Exit Sub

            With snpFormatacao
                Try
                    While Not .EOF
                        ' A column with 11 or 13 rows, for example, sets the message, while 12
                        ' passes.
                        If !Total.Value <> 12 Then
                            glfMsg = "A Coluna " & !dsColuna.Value & " não está definida para 12 meses"
                        End If
                        .MoveNext()
                    End While
                Finally
                    .Close()
                End Try
            End With

            sSQL = "SELECT FormatacaoArquivoDirf.cdCampo, DirfColuna.dsColuna, count(FormatacaoArquivoDirf.cdCampo) as Total" & _
                   " FROM DirfColuna, FormatacaoArquivoDirf " & _
                   " WHERE DirfColuna.cdCampo = FormatacaoArquivoDirf.cdCampo " & _
                   " AND cdFormatacao = " & snpInstalacaoDirf!cdFormato.Value & _
                   " AND dtAnoBase = " & glfAnoBase & _
                   " AND cdTipoFormatacao = " & glbTipoFormatacao & _
                   " AND cdTipoValor = 2" & _
                   " AND cdTipoRegistro = 2 " & _
                   " GROUP BY FormatacaoArquivoDirf.cdCampo, DirfColuna.dsColuna"
            If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma, snpFormatacao) Then Exit Sub

            With snpFormatacao
                Try
                    If Not .EOF Then
                    End If
                Finally
                    .Close()
                End Try
            End With

            ' Collects the field codes of every column linked to a topic flagged inIRRF = 'S' for
            ' the base year, matching year, column number and value type between the column and
            ' topic tables.
            sSQL = "SELECT DirfTopico.inIRRF, DirfColunaTopico.nrColuna, cdCampo" & _
                   " FROM DirfColuna, DirfTopico,DirfColunaTopico " & _
                   " WHERE DirfTopico.cdSubTopico = DirfColunaTopico.cdSubTopico" & _
                   " AND DirfTopico.cdTopico = DirfColunaTopico.cdTopico " & _
                   " AND DirfTopico.inIRRF = 'S'" & _
                   " AND DirfTopico.dtAnoBase =" & glfAnoBase & _
                   " AND DirfColunaTopico.dtAnoBase =" & glfAnoBase & _
                   " AND DirfColuna.dtAnoBase =" & glfAnoBase & _
                   " AND DirfColuna.nrColuna = DirfColunaTopico.nrColuna" & _
                   " AND DirfColuna.cdTipoValor = DirfColunaTopico.cdTipoValor" & _
                   " AND DirfColuna.dtAnoBase = DirfColunaTopico.dtAnoBase"
            If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma, snpFormatacao) Then Exit Sub

            With snpFormatacao
                Try
                    ' Reset to a single empty slot 0; each row grows the array by one and stores
                    ' its code at the new upper bound, so two rows give codes at indexes 1 and 2.
                    ReDim glfCampoIRRF(0)
                    While Not .EOF
                        ReDim Preserve glfCampoIRRF(0 To VB6ArrayMethods.UBound6(glfCampoIRRF, 1) + 1)
                        glfCampoIRRF(VB6ArrayMethods.UBound6(glfCampoIRRF, 1)) = !cdCampo.Value
                        .MoveNext()
                    End While
                Finally
                    .Close()
                End Try
            End With
        Catch ex As Exception
            Dim MsgErro As Exception

            'Cria o objeto de Erro
            MsgErro = ex
        End Try
    End Sub

    ''' <summary>
    ''' Walks every company in RolEmpresas other than glbCdEmpresa, storing each code in
    ''' glfCdEmpresaOutra before calling VerificaAcessoEmpresas for that row.
    ''' </summary>
    Private Sub VerificaOutrasEmpresas()
        Dim snpOutrasEmpresas As DAORecordset
        Dim sSQL As String
        sSQL = "SELECT cdEmpresa FROM RolEmpresas" & _
               " WHERE NOT cdEmpresa = " & glbCdEmpresa
        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma, snpOutrasEmpresas) Then Exit Sub

        With snpOutrasEmpresas
            Try
                While Not .EOF
                    glfCdEmpresaOutra = !cdEmpresa.Value
                    VerificaAcessoEmpresas()
                    .MoveNext()
                End While
            Finally
                .Close()
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Counts records written to the current output file; once the count passes 1900 it closes file
    ''' 1 and names a new file with the next sequence number.
    ''' </summary>
    Private Sub VerificaQuebraArquivo()
        If glfNrRegs > 1900 Then
            VB6FileMethods.FileClose6(1)
            glfNroDisco += 1

            ' A backslash is added only when glfNmDiretorio lacks one; if glfNroDisco becomes 2,
            ' the name ends in glfTxtNomeArq followed by 002.
            txtNMArquivo.Text = glfNmDiretorio & If(Right(glfNmDiretorio, 1) = "\", "", "\") & glfTxtNomeArq & VB6Methods.Format6(glfNroDisco, "000", 0, 0)

            ' For drive A: or B:, TrocaDisco runs repeatedly until it sets glfDiscoTrocado to -1,
            ' so processing waits for the disk change.
            If UCase(glfDrive) = "A:" Or UCase(glfDrive) = "B:" Then
                glfDiscoTrocado = 0

                While glfDiscoTrocado <> -1
                    TrocaDisco()
                End While
            End If
            ' Reset to 0 and then incremented below, so the record that caused the split counts as
            ' the first record of the new file.
            glfNrRegs = 0
        End If
        glfNrRegs += 1
    End Sub

    ''' <summary>
    ''' Writes the Dirf, RESPO and DECPJ lines in that order, so the header always starts the file.
    ''' </summary>
    Private Sub MontaIdentificadorHeader()
        MontaIdentificadorDIRF(glfAnoBase, glfCGC)
        MontaIdentificadorRESPO()
        MontaIdentificadorDECPJ()
    End Sub

    ''' <summary>
    ''' Builds the Dirf record as fields each followed by a pipe: literal, reference year, calendar
    ''' year, rectification flag, receipt number and layout code. It writes the line to file 1.
    ''' </summary>
    Private Sub MontaIdentificadorDIRF(ByVal pardtAnoBase As Short, ByVal parCNPJ As Double)
        glfLinhaBordero = "Dirf"
        glfLinhaBordero += "|"
        ' The reference year is the base year plus 1, so a base year of 2020 gives 2021 here and
        ' 2020 in the next field.
        glfLinhaBordero += VB6Methods.Format6(pardtAnoBase + 1, "0000", 0, 0)
        glfLinhaBordero += "|"
        glfLinhaBordero += VB6Methods.Format6(glfAnoBase, "0000", 0, 0)  'Ano-calendário
        glfLinhaBordero += "|"
        ' N marks a first declaration; otherwise S is written and the receipt number follows as 12
        ' zero-padded digits, and for a first declaration that field is left empty.
        glfLinhaBordero += If(optPrimeira.Value = True, "N", "S")  'Tipo de declaração
        glfLinhaBordero += "|"
        If optPrimeira.Value = False Then
            glfLinhaBordero += VB6Methods.Format6(Val(mskNrRecibo.Text), "000000000000", 0, 0)
        End If
        glfLinhaBordero += "|"
        ' Base years up to 2011 share one layout code, and each later year is mapped by the Select
        ' Case below.
        If glfAnoBase <= 2011 Then
            glfLinhaBordero += "1A4MA1R"
        Else
            Select Case glfAnoBase
                Case 2012
                    glfLinhaBordero += "7C2DE7J" '2012 normal
                Case 2013 To 2014  'retificadoras
                    glfLinhaBordero += "M1LB5V2" '2013  
                Case 2015
                    glfLinhaBordero += "L35QJS2" '2015 
                Case 2016  'adicional 1 e 2
                    glfLinhaBordero += "P49VS72" 'conforme IN 21/2015
                Case 2017
                    glfLinhaBordero += "Q84FV63" '2017
                Case 2018
                    glfLinhaBordero += "T17BS45" '2018 08/10/2018
                Case 2019
                    glfLinhaBordero += "AT65HD8" '2019
                Case 2021
                    glfLinhaBordero += "XJFSFHB" '2021
                ' Every year after 2011 that has no case of its own, such as 2020 or 2022, takes
                ' this code.
                Case Else
                    glfLinhaBordero += "VR4QLM8" '2020
            End Select
        End If
        glfLinhaBordero += "|"
        VB6FileMethods.FilePrintLine6(1, glfLinhaBordero)
        ' Marks that the header line has been written.
        glfGerouHeader = -1
    End Sub

    ''' <summary>
    ''' Writes the RESPO record for the responsible person from the current snpEmpresa row as
    ''' pipe-terminated fields: CPF, name, DDD, phone, extension, fax and e-mail.
    ''' </summary>
    Private Sub MontaIdentificadorRESPO()
        glfLinhaBordero = "RESPO"
        glfLinhaBordero += "|"
        glfLinhaBordero += VB6Methods.Format6(snpEmpresa!nrCPF.Value, "00000000000", 0, 0)  'CPF da pessoa responsável pelasinformações contidas na DIRF
        glfLinhaBordero += "|"
        ' The name is trimmed before the cut, so up to 60 characters of actual text are kept.
        glfLinhaBordero += Left(Trim(snpEmpresa!nmResponsavel.Value), 60)  'Nome da pessoa responsável
        glfLinhaBordero += "|"
        glfLinhaBordero += VB6Methods.Format6(snpEmpresa!NrDDDRespons.Value, "00", 0, 0)  'Número DDD, Se houver
        glfLinhaBordero += "|"
        Dim pcNroFone As String = ""
        ' Up to 2011 the first 8 characters of the phone are padded to 8 digits; later the number
        ' goes through LimpaDados and takes the 9-digit format only when its trimmed length is
        ' exactly 9.
        If glfAnoBase <= 2011 Then
            glfLinhaBordero += VB6Methods.Format6(Left(snpEmpresa!NrFoneRespons.Value, 8), "00000000", 0, 0)  'Número telefônico com o ramal se houver
        Else
            pcNroFone = LimpaDados(snpEmpresa!NrFoneRespons.Value, 0)
            If VB6Methods.Len6(Trim(pcNroFone)) = 9 Then
                glfLinhaBordero += VB6Methods.Format6(pcNroFone, "000000000", 0, 0)  'Número telefônico com o ramal se houver
            Else
                glfLinhaBordero += VB6Methods.Format6(pcNroFone, "00000000", 0, 0)  'Número telefônico com o ramal se houver
            End If
        End If
        glfLinhaBordero += "|"
        ' An extension whose numeric value is 0 leaves the field empty between its pipes, while
        ' other values are padded to 2 digits.
        glfLinhaBordero += If(Val(snpEmpresa!nrRamalRespons.Value) = 0, "", VB6Methods.Format6(snpEmpresa!nrRamalRespons.Value, "00", 0, 0))  'Ramal se existir
        glfLinhaBordero += "|"
        ' The fax follows the same year rule as the phone, but after 2011 it uses the raw trimmed
        ' value without LimpaDados, and a zero fax is only left empty up to 2011.
        If glfAnoBase <= 2011 Then
            glfLinhaBordero += If(Val(snpEmpresa!nrFaxRespons.Value) = 0, "", VB6Methods.Format6(Left(snpEmpresa!nrFaxRespons.Value, 8), "00000000", 0, 0))  'Número do FAX se houver
        Else
            If VB6Methods.Len6(Trim(snpEmpresa!nrFaxRespons.Value)) = 9 Then
                glfLinhaBordero += VB6Methods.Format6(snpEmpresa!nrFaxRespons.Value, "000000000", 0, 0)  'Número do FAX se houver
            Else
                glfLinhaBordero += VB6Methods.Format6(Trim(snpEmpresa!nrFaxRespons.Value), "00000000", 0, 0)  'Número do FAX se houver
            End If
        End If
        glfLinhaBordero += "|"
        glfLinhaBordero += Trim(snpEmpresa!dsEmailRespons.Value)  'E-mail
        glfLinhaBordero += "|"
        ' The line ends with a pipe after the e-mail, matching the last-field layout of the Dirf
        ' record.
        VB6FileMethods.FilePrintLine6(1, glfLinhaBordero)
    End Sub

End Class
