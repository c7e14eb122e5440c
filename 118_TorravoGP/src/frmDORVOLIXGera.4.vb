' Generates a fixed-width quadro de vagas text file from the Cargo table, and supplies the form's
' clear action, selection-screen setup, date check and temporary-table helpers. cmdSeleciona_Click
' fills dadosSelecaoFuncionario and the competência fields. GeraQuadroVagas reads both of those to
' build its SQL, optionally through a temporary work copy of Funcionario. It then writes either
' the data file or an occurrence file, and records the written name in locUltimoGerado. Shared
' state travels through glbSQL, snpProcesso, glbSnapShot and form fields such as locTabelaWork and
' locNroArquivo.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN
Imports VBLibrary
Imports SULibrary

Partial Public Class frmDORVOLIXGera
    Inherits frmBase

    ''' <summary>
    ''' LocLimpando is raised only while the fields and check boxes are reset, and is lowered before
    ''' any file is closed.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        LocLimpando = True

        Me.mskdtCompetencia.Enabled = False
        Me.mskdtCompetenciaAte.Enabled = False

        Me.locUltimoGerado = ""
        Me.LocTotalReg = 0

        Me.locTxtNomeArq = ""
        Me.txtNMArquivo.Text = ""

        ' Adds a backslash only when glbPathDatabase lacks one, then appends the company code
        ' padded to four digits, e.g. "C:\Dados" with company 7 becomes "C:\Dados\0007". The
        ' directory and drive are then read back from the actual current directory, so locDrive
        ' holds its first two characters, such as "C:".
        ChDir((glbPathDatabase & If(VB.Right(glbPathDatabase, 1) = "\", "", "\")) & VB6Methods.Format6(glbCdEmpresa, "0000"))
        Me.LocNmDiretorio = VB6VariantMethods.CurDir6()

        Me.locDrive = VB.Left(VB6VariantMethods.CurDir6(), 2)

        ' Generation stays disabled after a clear until something re-enables the button.
        sbbButtonBar.ButtonEnabled("Gera") = False

        Me.chkServidor.Value = VBRUN.CheckBoxConstants.vbUnchecked
        Me.chkCargaInicial.Value = VBRUN.CheckBoxConstants.vbUnchecked
        Me.chkAdmissao.Value = VBRUN.CheckBoxConstants.vbUnchecked
        Me.chkCargo.Value = VBRUN.CheckBoxConstants.vbUnchecked
        Me.chkAfastamentoLicenca.Value = VBRUN.CheckBoxConstants.vbUnchecked
        Me.chkDemissaoExoneracao.Value = VBRUN.CheckBoxConstants.vbUnchecked
        Me.chkContratacao.Value = VBRUN.CheckBoxConstants.vbUnchecked
        Me.chkTextoJuridico.Value = VBRUN.CheckBoxConstants.vbUnchecked
        Me.chkResponsavel.Value = VBRUN.CheckBoxConstants.vbUnchecked
        Me.chkQuadroVagas.Value = VBRUN.CheckBoxConstants.vbUnchecked
        Me.chkReenquadramento.Value = VBRUN.CheckBoxConstants.vbUnchecked
        Me.chkMarcaTodos.Value = VBRUN.CheckBoxConstants.vbUnchecked

        LocLimpando = False

        'Fechar arquivo caso esteja aberto
        On Error Resume Next
        ' Under On Error Resume Next, closing a handle that is not open raises nothing. The named
        ' file and file numbers 1 to 3 are closed regardless of which were in use.
        VB6FileMethods.FileClose6(Me.locNmArquivo)
        VB6FileMethods.FileClose6(1)
        VB6FileMethods.FileClose6(2)
        VB6FileMethods.FileClose6(3)
        On Error GoTo 0

        supVoltaCampo(chkServidor)

    End Sub

    ''' <summary>
    ''' Returns True (-1) when the query is empty or when either the data file or the occurrence
    ''' file is written. Returns 0 when the recordset cannot be opened, when AbreArquivo returns -1,
    ''' or when the error handler runs.
    ''' </summary>
    Private Function GeraQuadroVagas() As Short
        Dim X As Short
        Dim Y As Short

        Dim QuadroVagas As New clsQuadroVagas

        Dim vetErro() As String
        Dim vetErroArq() As String

        On Error GoTo GeraQuadroVagas_Error

        Me.locTabelaWork = "Funcionario"

        ' The shared Funcionario table is used unless the selection ends in a month other than
        ' glbDtRef's or includes cedência or função. In those cases a work table named from Timer6
        ' is built, e.g. 45296 seconds gives "Work045296".
        If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> VB6Methods.Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            Me.locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000")
            subTabWorkFuncionarioCriacao(Me.locTabelaWork, Me.dadosSelecaoFuncionario, False, False, False)
        End If

        glbSQL = "select "

        glbSQL = glbSQL & " TIPOTC.cdTpCargoTC AS cd_TipoCargo,"
        glbSQL = glbSQL & " CAR.CdCargo AS CD_CARGO,"
        ' A missing quadro type becomes 0, so the "<= 0" check in the loop treats it as unfilled.
        glbSQL = glbSQL & " case when TSCCAR.tpQuadro is null then 0 else TSCCAR.tpQuadro end as tp_Quadro,"
        glbSQL = glbSQL & " CAR.DtLeiCargo as dt_leiCargo "

        glbSQL = glbSQL & " From"
        glbSQL = glbSQL & " Cargo CAR"
        glbSQL = glbSQL & "    LEFT JOIN DORVOLIXTipoCargoTC TIPOTC ON (TIPOTC.cdTpCargo = CAR.TpCargo)"
        glbSQL = glbSQL & "    LEFT JOIN DORVOLIXCargos TSCCAR ON (TSCCAR.cdCargo = CAR.cdCargo)"
        glbSQL = glbSQL & QuadroVagas.RetornaSqlinnerJoinQuadroVagas(dadosSelecaoFuncionario.dtAte, "car.cdcargo")
        ' Lotacao is joined by comma, with no condition, so each cargo row repeats per lotação.
        ' The Group By below collapses them back to one row per type, cargo, quadro and law date.
        glbSQL = glbSQL & "    , Lotacao"

        '002 - Deve buscar todos os cargos, exceção dos cargos de Secretarias Municipais
        glbSQL = glbSQL & " Where"
        ' Dates go into the SQL as #mm/dd/yyyy# literals. A cargo passes if it was never
        ' deactivated or was deactivated on or after dtAte.
        glbSQL = glbSQL & " (car.DtDesativacao is null or car.dtDesativacao >=#" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & " AND CAR.cdCargo  NOT IN (SELECT cdCargo FROM Cargo WHERE TpCargo IN ("

        glbSQL = glbSQL & " SELECT cdtpCargo FROM DORVOLIXTipoCargoTC"
        glbSQL = glbSQL & " WHERE cdTpCargoTC = 9 ) )"

        ' These NOT EXISTS tests use the first day of the starting competência month. They exclude
        ' rows when an act 33 movement starts before that day, and its act is not among those
        ' listed with cdAtualizacaoCargo 3.
        glbSQL = glbSQL & " AND NOT EXISTS ( SELECT TOP 1 * FROM MovimentoAtoLegal"
        glbSQL = glbSQL & " WHERE cdAtoPessoal NOT IN (SELECT CdAtoPessoal  FROM DORVOLIXAtualizacaoAtoPessoal WHERE cdAtualizacaoCargo = 3)"
        glbSQL = glbSQL & " AND DtInicioValidade < #" & VB6Methods.Format6("01/" & Me.mskdtCompetencia.FormattedText, "MM/DD/YYYY") & "#"
        glbSQL = glbSQL & " AND cdAtoPessoal = 33 )"

        ' The same kind of test against the first day of the final competência month excludes rows
        ' when an act 31 or 32 movement starts after it.
        glbSQL = glbSQL & " AND NOT EXISTS ( SELECT TOP 1 * FROM MovimentoAtoLegal"
        glbSQL = glbSQL & " WHERE cdAtoPessoal NOT IN (SELECT CdAtoPessoal  FROM DORVOLIXAtualizacaoAtoPessoal WHERE cdAtualizacaoCargo = 3)"
        glbSQL = glbSQL & " AND DtInicioValidade > #" & VB6Methods.Format6("01/" & Me.mskdtCompetenciaAte.FormattedText, "MM/DD/YYYY") & "#"
        glbSQL = glbSQL & " AND cdAtoPessoal IN (31,32) )"


        glbSQL = glbSQL & " Group By"
        glbSQL = glbSQL & "  TIPOTC.cdTpCargoTC,"
        glbSQL = glbSQL & "  CAR.CdCargo,"
        glbSQL = glbSQL & "  TSCCAR.tpQuadro,"
        glbSQL = glbSQL & "  CAR.DtLeiCargo"

        ' Table references in the finished SQL are rewritten to the work table only when one was
        ' created above.
        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpProcesso) Then
            GoTo GeraQuadroVagas_Exit
        End If

        ' No qualifying cargo counts as success with no file, and locUltimoGerado is cleared so
        ' nothing is reported as generated.
        If snpProcesso.EOF Then
            GeraQuadroVagas = True
            locUltimoGerado = ""
            GoTo GeraQuadroVagas_Exit
        End If

        ' Index 0 of both arrays is never filled. Entries start at 1, so UBound above 0 means at
        ' least one entry was added, and the write loops start at 1.
        ReDim vetErro(0)
        ReDim vetErroArq(0)

        Me.pnlAviso.Caption = "Aguarde... Gerando Quadro de Vagas."

        GeraQuadroVagas = 0

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        While Not snpProcesso.EOF

            ' locRegistro first collects validation messages. Only when it is still empty after
            ' all checks is it rebuilt as the output record.
            locRegistro = ""

            If Not VB6Methods.IsDate6(snpProcesso("dt_leicargo").Value) Then
                locRegistro = "Data de início da vigência (Data de Criação) não está preenchido. Informação é obrigatória "
            End If

            ' The quadro type is required only for type codes up to 4. The vagas count checked
            ' below is required only below 4, so a type-4 cargo with 0 vagas passes but one with
            ' quadro 0 fails.
            If snpProcesso("tp_quadro").Value <= 0 And snpProcesso("CD_TIPOCARGO").Value <= 4 Then
                locRegistro = locRegistro & "Tipo do quadro não preenchido. Informação é obrigatória  "
            End If

            ' Y is used for both the vagas check and the last field of the record. BuscaVagas is
            ' called again with True for the field before it.
            Y = BuscaVagas(snpProcesso("cd_cargo").Value, False)

            If Y <= 0 And snpProcesso("CD_TIPOCARGO").Value < 4 Then '95351 Soma Fixado na Lei, apenas nos cargos exceto o QDI
                locRegistro = locRegistro & "   ---------- Quantidade de vagas fixadas em lei não preenchida. Informação é obrigatória  "
            End If

            ' Each failing cargo adds three lines to the occurrence list: a header with its code,
            ' the joined messages, and a separator.
            If locRegistro <> "" Then
                ReDim Preserve vetErroArq(VB6ArrayMethods.UBound6(vetErroArq) + 1)
                vetErroArq(VB6ArrayMethods.UBound6(vetErroArq)) = "------------------------Cargo " & snpProcesso("cd_cargo").Value & " ----------------- "

                ReDim Preserve vetErroArq(VB6ArrayMethods.UBound6(vetErroArq) + 1)
                vetErroArq(VB6ArrayMethods.UBound6(vetErroArq)) = locRegistro

                ReDim Preserve vetErroArq(VB6ArrayMethods.UBound6(vetErroArq) + 1)
                vetErroArq(VB6ArrayMethods.UBound6(vetErroArq)) = "------------------------------------------------------------------------"
            Else


                ' Record layout: 2-digit quadro, cargo code left-aligned in 16 columns, law date
                ' as yyyymmdd, then two 8-digit counts, for 42 characters. A code longer than 16
                ' characters gives Space a negative count, which raises an error and sends control
                ' to GeraQuadroVagas_Error.
                locRegistro = VB6Methods.Format6(snpProcesso("tp_quadro").Value, "00")
                locRegistro = locRegistro & Trim(snpProcesso("cd_cargo").Value) & Space(16 - VB6Methods.Len6(Trim(snpProcesso("cd_cargo").Value)))
                If VB6Methods.IsDate6(snpProcesso("dt_leicargo").Value) Then
                    locRegistro = locRegistro & VB6Methods.Format6(snpProcesso("dt_leicargo").Value, "yyyymmdd")
                Else
                    locRegistro = locRegistro & "00000000"
                End If

                locRegistro = locRegistro & VB6Methods.Format6(BuscaVagas(snpProcesso("cd_cargo").Value, True), "00000000")
                locRegistro = locRegistro & VB6Methods.Format6(Y, "00000000")

                ReDim Preserve vetErro(VB6ArrayMethods.UBound6(vetErro) + 1)

                vetErro(VB6ArrayMethods.UBound6(vetErro)) = locRegistro

            End If

            snpProcesso.MoveNext()

        End While

        'Exibir as ocorrências para correção e não gerar o arquivo
        If VB6ArrayMethods.UBound6(vetErroArq) > 0 Then

            ' Any inconsistency suppresses the whole data file. Only the occurrences are written,
            ' the function still returns True, and locUltimoGerado names the occurrence file.
            Me.locTxtNomeArq = "Ocorr_QuadroVagas.txt"
            Me.locNroArquivo = AbreArquivo(Me.locTxtNomeArq)
            ' AbreArquivo signals failure with -1, and the function then exits returning 0.
            If Me.locNroArquivo = -1 Then GoTo GeraQuadroVagas_Exit
            For X = 1 To VB6ArrayMethods.UBound6(vetErroArq)
                VB6FileMethods.FilePrintLine6(Me.locNroArquivo, vetErroArq(X))
            Next X

            Me.locUltimoGerado = Me.locTxtNomeArq
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            VB6FileMethods.FileClose6(Me.locNroArquivo)

            GeraQuadroVagas = True

            VB6Methods.MsgBox6("O Arquivo QuadroVagas.txt não foi gerado. " &
                                   "Verifique no arquivo Ocorr_QuadroVagas.txt as inconsistências.")
            GoTo GeraQuadroVagas_Exit

        Else
            ' With no inconsistencies, every valid record is written in query order to
            ' QuadroVagas.txt.
            Me.locTxtNomeArq = "QuadroVagas.txt"
            Me.locNroArquivo = AbreArquivo(Me.locTxtNomeArq)
            If Me.locNroArquivo = -1 Then GoTo GeraQuadroVagas_Exit
            For X = 1 To VB6ArrayMethods.UBound6(vetErro)
                VB6FileMethods.FilePrintLine6(Me.locNroArquivo, vetErro(X))
            Next X

            Me.locUltimoGerado = Me.locTxtNomeArq
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            VB6FileMethods.FileClose6(Me.locNroArquivo)

            GeraQuadroVagas = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

        ' The work table is dropped here only when one of the two file branches finishes normally.
        If locTabelaWork <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(Me.locTabelaWork)
        End If

GeraQuadroVagas_Exit:

        Exit Function

' Closes the recordset and drops any work table before showing the error text and returning 0.
GeraQuadroVagas_Error:
        snpProcesso.Close()
        If locTabelaWork <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(locTabelaWork)
        End If

        VB6Methods.MsgBox6(Err.Description)
        GeraQuadroVagas = 0
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        QuadroVagas = Nothing

    End Function
    ''' <summary>
    ''' Selection is preset to include dismissed employees without offering that choice, hide
    ''' cedência and função, and show the date range. Situações 1 to 3 are selected and 4 is not.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        On Error GoTo L_Erro

        Me.dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
        Me.dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
        Me.dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
        Me.dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
        Me.dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
        Me.dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"

        Me.dadosSelecaoFuncionario.inSituacaoFuncional(1) = True
        Me.dadosSelecaoFuncionario.inSituacaoFuncional(2) = True
        Me.dadosSelecaoFuncionario.inSituacaoFuncional(3) = True
        Me.dadosSelecaoFuncionario.inSituacaoFuncional(4) = False

        If Me.chkAfastamentoLicenca.Value Then
            Me.dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
        End If

        ' A missing start date defaults to the first day of glbDtRef's month.
        If Not VB6Methods.IsDate6(Me.dadosSelecaoFuncionario.dtDe) Then
            Me.dadosSelecaoFuncionario.dtDe = VB6Methods.Format6("01/" & VB6Methods.Format6(glbDtRef, "mm/yyyy"), "dd/mm/yyyy")
        End If

        If Not VB6Methods.IsDate6(Me.dadosSelecaoFuncionario.dtAte) Then
            ' One month is added to glbDtRef and one day subtracted. When glbDtRef is the first of
            ' a month this yields that month's last day, e.g. 01/04 becomes 01/05 and then 30/04.
            Me.dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy")
        End If

        GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
        ' After the selection screen closes, both competência fields are refilled as mm/yyyy from
        ' the chosen dates. The loc copies hold the same values as "01/mm/yyyy" strings.
        Me.mskdtCompetencia.Text = VB6Methods.Format6(VB6Methods.CDate6(Me.dadosSelecaoFuncionario.dtDe), "mm/yyyy")
        Me.mskdtCompetenciaAte.Text = VB6Methods.Format6(VB6Methods.CDate6(Me.dadosSelecaoFuncionario.dtAte), "mm/yyyy")
        Me.locDtCompetencia = "01/" & Me.mskdtCompetencia.FormattedText
        Me.locDtCompetenciaAte = "01/" & Me.mskdtCompetenciaAte.FormattedText

        Exit Sub

L_Erro:

        supTrataErro(Err, Nothing)


    End Sub
    ''' <summary>
    ''' Returns True (-1) when the starting competência is valid, otherwise 0, and moves focus to
    ''' the button bar. Checks run in order: a valid date with day 01, then a month above 12, then a
    ''' year taken from position 4 of "mm/yyyy" and compared with the current year.
    ''' </summary>
    Private Function ConsisteData(ByVal parNomeCampo As String) As Short

        ConsisteData = True

        If Not VB6Methods.IsDate6("01/" & Me.mskdtCompetencia.FormattedText) Then

            supSMsgBox("Data referência inválida!", MsgBoxStyle.Exclamation)

            ConsisteData = 0
            supVoltaCampo(sbbButtonBar)

        ElseIf Val(Mid(Me.mskdtCompetencia.FormattedText, 1, 2)) > 12 Then

            supSMsgBox("Data referência fora do limite!", MsgBoxStyle.Exclamation)

            ConsisteData = 0
            supVoltaCampo(sbbButtonBar)

        ElseIf Val(Mid(Me.mskdtCompetencia.FormattedText, 4, 4)) > Year(Now) Then

            supSMsgBox("Ano referência maior que ano corrente!", MsgBoxStyle.Exclamation)

            ConsisteData = 0
            supVoltaCampo(sbbButtonBar)

        End If

    End Function


    ''' <summary>
    ''' Returns -1 when the table is created, and also for any PTipo outside 1 to 4, which creates
    ''' nothing. Types 1 to 3 go to the work database and type 4 to the company database.
    ''' </summary>
    Private Function CriaTabelaTemp(ByVal PTipo As Short, ByVal PNomeTabela As Object) As Short

        CriaTabelaTemp = -1

        On Error GoTo Trata_Erro

        If PTipo = 1 Then
            glbSQL = "CREATE TABLE " & PNomeTabela & " ("
            glbSQL = glbSQL & "cdCargo SMALLINT,"
            glbSQL = glbSQL & "cdAtualizacaoCargo SMALLINT,"
            glbSQL = glbSQL & "cdTpTextoJuridico SMALLINT,"
            glbSQL = glbSQL & "NrDocumentoLegal VARCHAR(20),"
            glbSQL = glbSQL & "tpQuadro SMALLINT,"
            glbSQL = glbSQL & "DtInicioValidade DATETIME,"
            glbSQL = glbSQL & "cdGrupo VARCHAR(16),"
            glbSQL = glbSQL & "cdNivel VARCHAR(16),"
            glbSQL = glbSQL & "cdReferencia VARCHAR(16),"
            glbSQL = glbSQL & "vlFaixa FLOAT)"
            If supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpExecute, glbPlataforma) Then
                Exit Function
            End If
        ElseIf PTipo = 2 Then
            glbSQL = "CREATE TABLE " & PNomeTabela & " ("
            glbSQL = glbSQL & "cdTpTextoJuridico SMALLINT,"
            glbSQL = glbSQL & "NrDocumentoLegal VARCHAR(20),"
            glbSQL = glbSQL & "dsCaminhoArquivo VARCHAR(400))"
            If supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpExecute, glbPlataforma) Then
                Exit Function
            End If
        ElseIf PTipo = 3 Then
            glbSQL = "CREATE TABLE " & PNomeTabela & " ("
            glbSQL = glbSQL & "tpTexto VARCHAR(2),"
            glbSQL = glbSQL & "nrTexto VARCHAR(16),"
            glbSQL = glbSQL & "cdNatureza VARCHAR(2),"
            glbSQL = glbSQL & "dsEmenta VARCHAR(255),"
            glbSQL = glbSQL & "inLei VARCHAR(1),"
            glbSQL = glbSQL & "nrLei VARCHAR(16),"
            glbSQL = glbSQL & "dtLei VARCHAR(8),"
            glbSQL = glbSQL & "DtPublicacao VARCHAR(8),"
            glbSQL = glbSQL & "CdTipoPublicacao VARCHAR(2))"
            If supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpExecute, glbPlataforma) Then
                Exit Function
            End If
        ElseIf PTipo = 4 Then
            glbSQL = "CREATE TABLE " & PNomeTabela & " ("
            glbSQL = glbSQL & "cdCargo SMALLINT,"
            glbSQL = glbSQL & "cdTipoMovimentoAto SMALLINT,"
            glbSQL = glbSQL & "CdTipoDocumentoLegal SMALLINT,"
            glbSQL = glbSQL & "NrDocumentoLegal VARCHAR(20),"
            glbSQL = glbSQL & "dtAnoDocumentoLegal SMALLINT,"
            glbSQL = glbSQL & "DtInicioValidade DATETIME,"
            glbSQL = glbSQL & "sqMovimento SMALLINT)"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
                Exit Function
            End If
        Else
            Exit Function
        End If

' Reached both on a run-time error and when supCreateRecordset returns False, so either case
' returns 0.
Trata_Erro:

        CriaTabelaTemp = 0
        Exit Function

    End Function
    ''' <summary>
    ''' Drops the named table from the work database, where types 1 to 3 of CriaTabelaTemp are
    ''' created.
    ''' </summary>
    Private Sub ExcluiTabelaTemp(ByVal PNomeTabela As String)

        glbSQL = "Drop Table " & PNomeTabela
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpExecute, glbPlataforma) Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Returns -1 as soon as any CargoSalarioFaixa row for the cargo matches both the estrutura and
    ''' grupo values. Returns 0 when none match or the query cannot be opened. Rows are read from
    ''' glbSnapShot, which is closed on both the match and no-match paths.
    ''' </summary>
    Private Function ExisteCargoSalarioFaixa(ByVal pCargo As Object, ByVal PEstruturaSalarial As Object, ByVal PGrupoFaixaSalarial As Object) As Short

        ExisteCargoSalarioFaixa = 0

        glbSQL = "SELECT * FROM CargoSalarioFaixa WHERE cdCargo = " & pCargo
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
            Exit Function
        End If

        Do While Not glbSnapShot.EOF
            If PEstruturaSalarial = glbSnapShot("cdEstruturaSalarial").Value And PGrupoFaixaSalarial = glbSnapShot("cdGrupoFaixaSalarial").Value Then
                ExisteCargoSalarioFaixa = -1
                glbSnapShot.Close()
                Exit Function
            Else
                glbSnapShot.MoveNext()
            End If
        Loop
        glbSnapShot.Close()

    End Function

End Class
