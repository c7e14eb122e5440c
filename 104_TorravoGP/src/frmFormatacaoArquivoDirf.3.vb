' Saves and prints one file layout, kept as a header row in FormatacaoDirf plus one row per
' positioned field in FormatacaoArquivoDirf, both keyed by mskCdFormatacao and glbTipoFormatacao.
' The Grava handler checks the required fields and decides between update and insert by looking
' the header up in snpFormatacao. It then rewrites the field rows from the TabPosicaoCampo array
' inside one transaction and logs the change before committing. The Imprime handler lists the
' stored field rows, grouped by record type, into a report built through the shared locLinha
' buffer, and ends with a summary taken from FormatacaoDirf. Every SQL statement is built in the
' shared glbSQL string.
Option Explicit On

Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class frmFormatacaoArquivoDirf
    Inherits frmBase

    ''' <summary>
    ''' All writes below run inside the transaction begun before the header save; a failed statement
    ''' rolls back and jumps to Saida, which closes snpFormatacao and clears the form on success and
    ''' on failure alike.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        ' Runtime errors go to ErrorHandler, which acts on the code returned by supVerificaErro.
        On Error GoTo ErrorHandler

        '---------------------------------------------------------------------------------------------------------------
        ' Verifica se o Código da Formatação foi preenchido
        '---------------------------------------------------------------------------------------------------------------

        If Not supCampoPreenchido(mskCdFormatacao) Then Exit Sub

        ' The first empty required field ends the save, before any query runs or the cursor
        ' changes.
        If Not supCampoPreenchido(txtdsFormatacao) Then Exit Sub

        If Not supCampoPreenchido(txtNrTamanhoRegistro) Then Exit Sub

        If Not supCampoPreenchido(txtdsArquivo) Then Exit Sub

        If Not supCampoPreenchido(txtNrRegistrosDetalhe) Then Exit Sub

        ' The hourglass is reset at Saida or in the deadlock branch of ErrorHandler.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        '---------------------------------------------------------------------------------------------------------------
        ' Verifica a existencia da Formatacao a ser gravada
        '---------------------------------------------------------------------------------------------------------------

        glbSQL = "SELECT * FROM FormatacaoDirf "
        ' The code and type are joined in as bare numeric literals, so mskCdFormatacao.Text must
        ' hold digits for the statement to parse.
        glbSQL = glbSQL & " WHERE cdFormatacao = " & mskCdFormatacao.Text & " AND   cdTipoFormatacao = " & CStr(glbTipoFormatacao)

        ' The snapshot is left open in snpFormatacao; its EOF later chooses update or insert.
        ' Authorization is checked only after this lookup succeeds.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot_, glbPlataforma, snpFormatacao) Then
            Exit Sub
        Else
            '------------------------------------------------------------------------------------------------------------
            '  aqui foi verificada a autorizacao do usuario
            '------------------------------------------------------------------------------------------------------------
            If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then Exit Sub

        End If

        ' From here on, each path ends in either supRollback or supCommitTrans.
        supBeginTrans()

        Dim locGravaAudit As Short

        ' An existing header row means update; locGravaAudit records the path so the log line
        ' reads ALT for update and INC for insert.
        If snpFormatacao.EOF = False Then
            locGravaAudit = True
            glbSQL = "UPDATE FormatacaoDirf SET "
            ' Single quotes in text fields are doubled so the value stays inside its SQL string
            ' literal; numeric fields are appended as typed.
            glbSQL = glbSQL & "DsFormatacao = '" & Replace(txtdsFormatacao.Text, "'", "''") & "', "
            glbSQL = glbSQL & "NrTamanhoRegistro = " & txtNrTamanhoRegistro.Text & ", "
            glbSQL = glbSQL & "DsArquivo = '" & Replace(txtdsArquivo.Text, "'", "''") & "', "
            ' The header and trailer counts are not among the required fields checked above, so
            ' their text goes in as typed.
            glbSQL = glbSQL & "NrRegistrosHeader = " & txtNrRegistrosHeader.Text & ", "
            glbSQL = glbSQL & "NrRegistrosDetalhe = " & txtNrRegistrosDetalhe.Text & ", "
            glbSQL = glbSQL & "NrRegistrosTrailer = " & txtNrRegistrosTrailer.Text & " "
            glbSQL = glbSQL & "WHERE cdFormatacao = " & mskCdFormatacao.Text
            glbSQL = glbSQL & " and cdTipoFormatacao = " & CStr(glbTipoFormatacao)
        Else
            '   gravacao
            glbSQL = "INSERT INTO FormatacaoDirf ("
            ' The column list must stay in the same order as the VALUES list below.
            glbSQL = glbSQL & "CdFormatacao, "
            glbSQL = glbSQL & "CdTipoFormatacao, "
            glbSQL = glbSQL & "DsFormatacao, "
            glbSQL = glbSQL & "NrTamanhoRegistro, "
            glbSQL = glbSQL & "DsArquivo, "
            glbSQL = glbSQL & "NrRegistrosHeader, "
            glbSQL = glbSQL & "NrRegistrosDetalhe, "
            glbSQL = glbSQL & "NrRegistrosTrailer) VALUES ("
            glbSQL = glbSQL & mskCdFormatacao.Text & ", "
            glbSQL = glbSQL & CStr(glbTipoFormatacao) & ", "
            glbSQL = glbSQL & "'" & Replace(txtdsFormatacao.Text, "'", "''") & "', "
            glbSQL = glbSQL & txtNrTamanhoRegistro.Text & ", "
            glbSQL = glbSQL & "'" & Replace(txtdsArquivo.Text, "'", "''") & "', "
            glbSQL = glbSQL & txtNrRegistrosHeader.Text & ", "
            glbSQL = glbSQL & txtNrRegistrosDetalhe.Text & ", "
            glbSQL = glbSQL & txtNrRegistrosTrailer.Text & ")"

            locGravaAudit = False
        End If

        ' The UPDATE or INSERT runs through the same recordset helper; if it fails, the header
        ' change is rolled back before any field rows are touched.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset_, glbPlataforma) Then
            supRollback()
            GoTo Saida
        End If

        ' Exclui os registros anteriores
        '------------------------------------------------------------------------------------------------------
        If locRegistroExiste Then
            ' Removes every stored field row of this layout so the loop below writes the complete
            ' set again. This runs only when locRegistroExiste is set.
            glbSQL = "DELETE FROM FormatacaoArquivoDirf "
            glbSQL = glbSQL & " WHERE cdFormatacao = " & mskCdFormatacao.Text
            glbSQL = glbSQL & " AND   cdTipoFormatacao = " & CStr(glbTipoFormatacao)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset_, glbPlataforma) Then
                supRollback()
                GoTo Saida
            End If
        End If

        ' Agora grava os registros do Indice
        '------------------------------------------------------------------------------------------------------

        Dim i As Short

        ' Each array entry from index 1 must pass three filters before it is inserted: its scaled
        ' column fits the record size, its cdCampo is positive, and its line fits within the count
        ' for its record type.
        For i = 1 To VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)
            ' Example: nrColuna 2400 gives 2400/120 = 20, so the entry is kept when
            ' LocnrTamanhoRegistro is at least 20.
            If ((TabPosicaoCampo(i).nrColuna) / 120) <= LocnrTamanhoRegistro Then

                If TabPosicaoCampo(i).cdCampo > 0 Then

                    ' nrLinha/225 plus one is compared with the count typed for the type. For
                    ' nrLinha 450 that gives 2 + 1 = 3, so with a header count of 2 the field is
                    ' skipped. Val of an empty box is 0, which skips every field of that type.
                    ' Types other than 1 to 3 are not checked against any count.
                    If (TabPosicaoCampo(i).cdTipoRegistro = 1 And _
                     (TabPosicaoCampo(i).nrLinha / 225) + 1 > Val(txtNrRegistrosHeader.Text)) Then
                        GoTo ProximoCampo

                    ElseIf (TabPosicaoCampo(i).cdTipoRegistro = 2 And _
                     (TabPosicaoCampo(i).nrLinha / 225) + 1 > Val(txtNrRegistrosDetalhe.Text)) Then
                        GoTo ProximoCampo

                    ElseIf (TabPosicaoCampo(i).cdTipoRegistro = 3 And _
                     (TabPosicaoCampo(i).nrLinha / 225) + 1 > Val(txtNrRegistrosTrailer.Text)) Then
                        GoTo ProximoCampo
                    End If

                    ' Each field row is built as a separate INSERT statement.
                    glbSQL = "INSERT INTO FormatacaoArquivoDirf ("
                    glbSQL = glbSQL & "CdFormatacao, "
                    glbSQL = glbSQL & "CdTipoFormatacao, "
                    glbSQL = glbSQL & "CdtipoRegistro, "
                    glbSQL = glbSQL & "NrSequenciaTipoRegistro, "
                    glbSQL = glbSQL & "NrSequencia, "
                    glbSQL = glbSQL & "CdCampo, "
                    glbSQL = glbSQL & "DsCampo, "
                    glbSQL = glbSQL & "DsMascaraCampo, "
                    glbSQL = glbSQL & "NrTamanhoCampo, "
                    glbSQL = glbSQL & "NrDecimaisCampo, "
                    glbSQL = glbSQL & "NrLinha, "
                    glbSQL = glbSQL & "NrColuna, "
                    glbSQL = glbSQL & "NrRepeticoes, "
                    glbSQL = glbSQL & "NrCampoAcumulador, "
                    glbSQL = glbSQL & "VlConteudo, "

                    glbSQL = glbSQL & "TpCampo) VALUES ("
                    glbSQL = glbSQL & mskCdFormatacao.Text & ", "
                    glbSQL = glbSQL & CStr(glbTipoFormatacao) & ", "
                    glbSQL = glbSQL & CStr(TabPosicaoCampo(i).cdTipoRegistro) & ", "
                    ' NrSequenciaTipoRegistro and NrLinha both receive nrLinha/225. NrSequencia
                    ' takes the loop index i, which also advances for skipped entries, so stored
                    ' sequences can have gaps.
                    glbSQL = glbSQL & CStr(TabPosicaoCampo(i).nrLinha / 225) & ", "
                    glbSQL = glbSQL & CStr(i) & ", "
                    glbSQL = glbSQL & CStr(TabPosicaoCampo(i).cdCampo) & ", "
                    ' An empty description is stored as a single space instead of an empty
                    ' literal.
                    glbSQL = glbSQL & "'" & If(TabPosicaoCampo(i).dsCampo = "", " ", Replace(TabPosicaoCampo(i).dsCampo, "'", "''")) & "', "
                    ' Date masks typed with the letters D, M and A are stored with Y in place of
                    ' A, so AAAAMMDD becomes YYYYMMDD. An empty mask becomes a space, and any
                    ' other mask is kept with its quotes doubled.
                    Select Case TabPosicaoCampo(i).dsMascaraCampo
                        Case "DDMMAAAA"
                            glbSQL = glbSQL & "'DDMMYYYY', "
                        Case "AAAAMMDD"
                            glbSQL = glbSQL & "'YYYYMMDD', "
                        Case "DDMMAA"
                            glbSQL = glbSQL & "'DDMMYY', "
                        Case "AAMMDD"
                            glbSQL = glbSQL & "'YYMMDD', "
                        Case ""
                            glbSQL = glbSQL & "' ', "
                        Case Else
                            glbSQL = glbSQL & "'" & Replace(TabPosicaoCampo(i).dsMascaraCampo, "'", "''") & "', "
                    End Select
                    glbSQL = glbSQL & CStr(TabPosicaoCampo(i).nrTamanhoCampo) & ", "
                    glbSQL = glbSQL & CStr(TabPosicaoCampo(i).nrDecimaisCampo) & ", "
                    glbSQL = glbSQL & CStr(TabPosicaoCampo(i).nrLinha / 225) & ", "
                    ' CShort rounds halves to even, so nrColuna 2460 gives 2460/120 = 20.5 and is
                    ' stored as 20.
                    glbSQL = glbSQL & CStr(CShort(TabPosicaoCampo(i).nrColuna / 120)) & ", "
                    ' A null repetition count is stored as 0.
                    glbSQL = glbSQL & CStr(If(Not IsNull(TabPosicaoCampo(i).nrRepeticoes), TabPosicaoCampo(i).nrRepeticoes, 0)) & ", "

                    ' A null accumulator is written as a space in its value position. vlConteudo
                    ' goes through supConverteNumeroFormatoAmericano before being appended, with
                    ' the same space used for null.
                    glbSQL = glbSQL & If(IsNull(TabPosicaoCampo(i).nrCampoAcumulador), " ", CObj(TabPosicaoCampo(i).nrCampoAcumulador)) & ", "
                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(If(IsNull(TabPosicaoCampo(i).vlConteudo), " ", CObj(TabPosicaoCampo(i).vlConteudo))) & ", "

                    glbSQL = glbSQL & "'" & TabPosicaoCampo(i).tpCampo & "')"

                    ' Grava o registro
                    '------------------------------------------------------------------------------------------------------
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset_, glbPlataforma) Then
                        supRollback()
                        GoTo Saida
                    End If

                End If

            End If

' Target for the entries skipped by the record-count checks; control continues with Next i.
ProximoCampo:


        Next i

        ' The log line is written inside the transaction, after the last insert and before the
        ' commit.
        supLogAtualizacao(sbbButtonBar.Menu, If(locGravaAudit = False, "INC", "ALT") & " FormatacaoDirf-cdFormatacao:" & mskCdFormatacao.Text)

        supCommitTrans()

' Reached both after a commit and after a rollback, so cleanup here must not assume success.
Saida:

        snpFormatacao.Close()

        supLimpaForm(Me)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

ErrorHandler:

        ' Result 1 repeats the failing statement with Resume. Result 2 clears the form and resets
        ' the cursor. Any other result falls through to End Sub.
        Select Case supVerificaErro(Err)
            Case 1 'Duplicacao
                Resume
            Case 2 'Deadlock
                supLimpaForm(Me)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Switches to tab 0, but only when that tab is visible; errors go to supTrataErro.
    ''' </summary>
    Private Sub cmdHeader_click() Handles cmdHeader.Click

        Try

            If picTabs.TabVisible(0) Then TrocaTab(picTabs, 0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Prints the layout's field rows, then a summary of its header row.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Dim snp As DAORecordset

        Dim locTipo As Short

        Try

            mskCdFormatacao.Enabled = True

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' locLinha is a 132-character buffer that supMontaLinha fills at fixed columns; it is
            ' reset after each detail line.
            locLinha = VB6Methods.String6(132, " ")

            '---------------------------------------------------------------------------------------------------------------
            ' Lista registros de posicao dos campos existentes
            '---------------------------------------------------------------------------------------------------------------------------

            glbSQL = "SELECT * FROM FormatacaoArquivoDirf"
            glbSQL = glbSQL & " WHERE cdFormatacao = " & mskCdFormatacao.Text
            glbSQL = glbSQL & " AND   cdTipoFormatacao = " & CStr(glbTipoFormatacao)
            ' Sorting by record type first keeps each type's rows together, which the type-change
            ' check below relies on to print one heading per group.
            glbSQL = glbSQL & " ORDER BY cdFormatacao, cdTipoRegistro, nrSequenciaTipoRegistro, "
            glbSQL = glbSQL & " nrColuna"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot_, glbPlataforma, snp) Then
                Exit Sub
            Else
                ' With no field rows, a message is shown and the sub returns before any report
                ' setup.
                If snp.EOF Then
                    supSMsgBox("Não existem registros a serem impressos!", vbExclamation)
                    snp.Close()
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
            End If

            supParametrosConfiguracaoRelatorio("C", 0, "ForDi@@@.rel", True, True, 1)

            frmConfiguracoesRelatorio.Tag = "#PROTEGE#"

            ' The report heading carries the company name and the reference month in mm/yyyy form;
            ' if initialization returns False, nothing is printed.
            If supInicializaRelatorio(115, "<@ " & glbNomeEmpresa & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then

                ' locTipo is seeded from the first row so that row does not trigger the
                ' type-change heading.
                locTipo = snp("cdTipoRegistro").Value

                Do While snp.EOF = False

                    ' The cancel flag is checked before every row, so a cancelled report stops
                    ' mid-list.
                    If glbRelatorioCancelado Then
                        Exit Do
                    End If

                    ' After a page break, the format and record-type headings are printed again.
                    ' locTipo is updated so the check below does not repeat the heading.
                    If glbSaltouPagina Then

                        supMontaLinha(locLinha, "Formato:", 8, "E", 2)
                        supMontaLinha(locLinha, CStr(snp("cdFormatacao").Value), 3, "D", 9)
                        supMontaLinha(locLinha, "-", 1, "E", 13)
                        supMontaLinha(locLinha, Mid(funPegaNomeFormato(snp("cdFormatacao").Value), 1, 35), 35, "E", 15)
                        supImprimeLinha(locLinha, "")

                        supMontaLinha(locLinha, "Linha: ", 7, "E", 2)
                        supMontaLinha(locLinha, Mid(funPegaNomeLinha(snp("cdTipoRegistro").Value), 1, 20), 20, "E", 10)
                        supImprimeLinha(locLinha, "<N>")

                        locTipo = snp("cdTipoRegistro").Value

                    End If

                    ' A type change within a page prints a blank line and then the new type
                    ' heading.
                    If locTipo <> snp("cdTipoRegistro").Value Then
                        supImprimeLinha(locLinha, "")
                        supMontaLinha(locLinha, "Linha: ", 7, "E", 2)
                        supMontaLinha(locLinha, Mid(funPegaNomeLinha(snp("cdTipoRegistro").Value), 1, 20), 20, "E", 10)
                        supImprimeLinha(locLinha, "")
                        locTipo = snp("cdTipoRegistro").Value

                    End If

                    supMontaLinha(locLinha, snp("nrSequencia").Value, 4, "D", 41)

                    ' Code 9999 is printed with a "Const.:" label and 21 characters of text; other
                    ' codes get 29 characters of description.
                    If snp("cdCampo").Value = 9999 Then
                        supMontaLinha(locLinha, "Const.: ", 8, "E", 49)
                        supMontaLinha(locLinha, Mid(snp("dsCampo").Value, 1, 21), 21, "E", 57)
                    Else
                        supMontaLinha(locLinha, Mid(snp("dsCampo").Value, 1, 29), 29, "E", 49)
                    End If

                    ' Only codes below 8000 show their number in column 78. Codes 8005 and 8006
                    ' show the repetition count instead of the field size.
                    If snp("cdCampo").Value < 8000 Then
                        supMontaLinha(locLinha, snp("cdCampo").Value, 4, "D", 78)
                    End If

                    If snp("cdCampo").Value = 8005 Or snp("cdCampo").Value = 8006 Then
                        supMontaLinha(locLinha, snp("nrRepeticoes").Value, 4, "D", 88)
                    Else
                        supMontaLinha(locLinha, snp("nrTamanhoCampo").Value, 4, "D", 88)
                    End If
                    supMontaLinha(locLinha, snp("nrColuna").Value, 4, "D", 101)

                    ' Only N, A, H and D get a type label; any other letter leaves that column
                    ' blank.
                    Select Case snp("tpCampo").Value
                        Case "N"
                            supMontaLinha(locLinha, "Numérico", 8, "E", 108)
                        Case "A"
                            supMontaLinha(locLinha, "Alfabético", 10, "E", 108)
                        Case "H"
                            supMontaLinha(locLinha, "Hora", 4, "E", 108)
                        Case "D"
                            supMontaLinha(locLinha, "Data", 4, "E", 108)
                    End Select

                    supImprimeLinha(locLinha, "")
                    locLinha = VB6Methods.String6(132, " ")

                    snp.MoveNext()
                Loop

                snp.Close()

                ' This lookup filters only by code, not by glbTipoFormatacao, and reuses
                ' snpFormatacao.
                glbSQL = "SELECT * FROM FormatacaoDirf"
                glbSQL = glbSQL & " WHERE cdFormatacao = " & mskCdFormatacao.Text
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot_, _
                    glbPlataforma, snpFormatacao) Then
                    Exit Sub
                End If

                If snpFormatacao.EOF Then
                    supSMsgBox("Formatação não cadastrada!", vbExclamation)
                    snpFormatacao.Close()
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ImprimeLinhaResumo()

                supMontaLinha(locLinha, "Informações do Arquivo", 22, "E", 50)
                ImprimeLinhaResumo()
                ImprimeLinhaResumo()
                supMontaLinha(locLinha, "Nome do Arquivo de Saida .....:", 33, "E", 50)
                ' A null file name prints as a space, and a null record size prints as 0.
                supMontaLinha(locLinha, If(IsNull(snpFormatacao("dsArquivo").Value), " ", snpFormatacao("dsArquivo").Value), 20, "E", 85)


                ImprimeLinhaResumo()
                supMontaLinha(locLinha, "Tamanho do Registro ............:", 33, "E", 50)
                supMontaLinha(locLinha, If(IsNull(snpFormatacao("nrTamanhoRegistro").Value), 0, snpFormatacao("nrTamanhoRegistro").Value), 4, "D", 85)
                ImprimeLinhaResumo()

                snpFormatacao.Close()

                ' The report is finalized and the form cleared only when initialization succeeded;
                ' the cursor and focus are restored in both cases.
                supFinalizaRelatorio(Nothing)

                supLimpaForm(Me)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            supVoltaCampo(mskCdFormatacao)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

End Class
