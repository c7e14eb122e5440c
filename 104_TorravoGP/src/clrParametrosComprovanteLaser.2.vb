' Backs a parameter screen for laser receipt formats. One button steps back to the nearest lower
' saved format code and reloads that format. GradeCampos builds two grids: one from the first line
' of an integration text file, and one from the ComprovanteLaserOrigem source-field table. Both
' procedures share module-level state: the open file number and name, the "file opened" flag, the
' field counter and the arrays that back the grids. LeituraFormatacao is always called before any
' grid is rebuilt.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN
Partial Public Class clrParametrosComprovanteLaser
    Inherits SUControlador

    Public WithEvents txtNMArquivoDestino As ISUMask
    Public WithEvents mskcdFormatacao As ISUMask
    Public WithEvents txtNMArquivoIntegracao As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents cmdFormatacaoAnterior As ISUCommandButton

    ''' <summary>
    ''' Moves to the previous format code. The query keeps only codes below the current one, sorted
    ''' descending, so the first row is the nearest lower code. With current code 5 and saved codes
    ''' 1, 3 and 4, the query returns 4, 3, 1. MovePrevious then falls to BOF, and MoveFirst lands
    ''' on 4. If the field is empty, Val gives 0 and the filter asks for codes below zero.
    ''' </summary>
    Sub cmdFormatacaoAnterior_Click()
        Try
            ' Disabled while the query runs to block repeated clicks, and re-enabled after the
            ' format is reloaded.
            cmdFormatacaoAnterior.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset($"SELECT *
                    FROM ComprovanteLaserFormato
                    WHERE cdTabela = 1 AND CdFormatacao < {Val(mskcdFormatacao.Text)}
                    ORDER BY CdFormatacao Desc", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, OpenSnapshot, glbPlataforma, snpWork) Then
                supSMsgBox("Tabela vazia!", vbExclamation)
                supVoltaCampo(mskcdFormatacao)
                Exit Sub
            End If
            If snpWork.EOF Then
                supSMsgBox("Tabela vazia!", vbExclamation)
                cmdFormatacaoAnterior.Enabled = True
                supVoltaCampo(mskcdFormatacao)
                Exit Sub
            End If

            If mskcdFormatacao.Text = "" Then
                snpWork.MoveFirst()
            Else
                snpWork.MovePrevious()
            End If
            If snpWork.BOF Then
                Call snpWork.MoveFirst()
            End If

            ' The new code has to be in the mask before LeituraFormatacao runs, because that
            ' routine reads the format selected there.
            mskcdFormatacao.Text = snpWork!cdFormatacao.Value

            Y = LeituraFormatacao()

            cmdFormatacaoAnterior.Enabled = True
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub


    '--- Prepara grade de integração de arquivos.
    Private Sub GradeCampos()

        ' Table, destination file and format type are required. Separated layouts (ListIndex 0)
        ' also need a field separator, while fixed layouts (ListIndex 1) do not.
        If Not funCampoPreenchido(cboTabela) Then
            Exit Sub
        End If
        If Not funCampoPreenchido(txtNMArquivoDestino) Then
            Exit Sub
        End If
        If Not funCampoPreenchido(cboTipoFormatacao) Then
            Exit Sub
        End If
        If cboTipoFormatacao.ListIndex = 0 Then
            If Not funCampoPreenchido(txtSeparadorCampo) Then
                Exit Sub
            End If
        End If

        ' When LeituraFormatacao returns True, neither grid is rebuilt here.
        If LeituraFormatacao() Then
            Exit Sub
        End If

        sbbButtonBar.Buttons("Campos").Enabled = False


        '--- Preparação de Grade
        On Error Resume Next
        If glfNumeroArquivo > 0 Then
            FileClose6(glfNumeroArquivo)
        End If
        Err.Number = 0

        ' -1 means the integration file could not be opened. It becomes 0 once FileOpen6 succeeds,
        ' and only then is any line read from it.
        glfAquivoNovo = -1
        tgrArquivoIntegracao.Editable = True

        glbArqIntegracaoAberto = 0

        glfNomeArquivo = txtNMArquivoIntegracao.Text
        glfNumeroArquivo = FreeFile6(0)

        FileOpen6(glfNumeroArquivo, glfNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number Then
        Else
            glfAquivoNovo = 0
            glbArqIntegracaoAberto = True

        End If

        ' A fixed layout never treats the first line as field names, so the checkbox is cleared
        ' and the file-reading branches are skipped.
        If cboTipoFormatacao.ListIndex = 1 Then
            chkNmCamposPrimeiraLinha.Value = 0
        End If

        Dim rsOrigem, rsDestino As DAORecordset
        Dim sZZ As String
        Dim X, Y, nrLinha As Short

        If cboTipoFormatacao.ListIndex = 1 Then 'SE O LAYOUT FOR FIXO COMO OU DELIMITAR OS CAMPOS

        ElseIf chkNmCamposPrimeiraLinha.Value Then
            '-- Preenchimento da grade...
            If glfAquivoNovo = 0 Then
                ' Only the first line of the file is read, and its pieces become the field names.
                ' Each piece ends where the trimmed separator starts. With "a;b;c" and ";": Y=1
                ' finds ";" at 2, so X=1 and the name is "a", and Y moves to 3. Next, ";" is found
                ' at 4, giving "b", and Y moves to 5. No separator follows, so the loop ends and
                ' "c" gets no row.
                If Not EOF6(glfNumeroArquivo) Then
                    glfRegistro = FileLineInput6(glfNumeroArquivo)

                    Y = 1
                    i = 1
                    ' Slot 0 is never filled, so the upper bound equals the number of fields and
                    ' is used directly as the grid row count.
                    ReDim TabArquivoIntegracao(0)
                    Do While InStr(Y, glfRegistro, Trim(txtSeparadorCampo.Text))
                        ReDim Preserve TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1) + 1)

                        X = InStr(Y, glfRegistro, Trim(txtSeparadorCampo.Text)) - 1
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nmcampo2 =
                                                            Mid(glfRegistro, Y, X - Y + 1)
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                        ' Looks up an earlier saved mapping for this format, column and name.
                        ' Single quotes in the header text are doubled so the SQL literal stays
                        ' valid. When no row matches, the integration number and entered content
                        ' are left unset.
                        sZZ = $"SELECT *
                                FROM ComprovanteLaserCamposDestino
                                WHERE cdFormatacao = {Val(mskcdFormatacao.Text)}
                                    AND CdTabela = 1
                                    AND nrColuna = {i}
                                    AND nmcampo = '{Replace(Trim(TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nmcampo2), "'", "''")}'"
                        If Not supCreateRecordset(sZZ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, OpenSnapshot, glbPlataforma, rsDestino) Then
                            Exit Sub
                        End If
                        If Not rsDestino.EOF Then
                            TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 =
                                rsDestino!nrCampoIntegracao.Value
                            TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).dsConteudoInformado2 =
                                rsDestino!dsConteudoInformado.Value
                        End If
                        rsDestino.Close()
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).sqCampo2 = i

                        tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
                        tgrArquivoIntegracao.RowIndex = UBound6(TabArquivoIntegracao, 1)

                        ' The next search starts just past the separator, so separators longer
                        ' than one character also work.
                        Y = (X + Len6(Trim(txtSeparadorCampo.Text)) + 1)
                        i = i + 1
                        ' Counts every separator found. The check after the file is closed uses
                        ' this count to reject a separated file that has none.
                        glbQtdCampos = glbQtdCampos + 1
                    Loop
                End If
                If UBound6(TabArquivoIntegracao, 1) > 0 Then
                    tgrArquivoIntegracao.RowIndex = 1
                    tgrArquivoIntegracao.Refresh(0)
                End If
            End If
        Else
            '-- Preenchimento da grade...
            If glfAquivoNovo = 0 Then
                If Not EOF6(glfNumeroArquivo) Then
                    glfRegistro = FileLineInput6(glfNumeroArquivo)

                    ' Without a header line, the pieces are named Parte1, Parte2 and so on, and
                    ' each is linked to the integration field with the same position.
                    Y = 1
                    i = 1
                    ReDim TabArquivoIntegracao(0)
                    Do While InStr(Y, glfRegistro, Trim(txtSeparadorCampo.Text))
                        ReDim Preserve TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1) + 1)

                        X = InStr(Y, glfRegistro, Trim(txtSeparadorCampo.Text)) - 1
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nmcampo2 =
                                                            "Parte" & i
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = i

                        tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
                        tgrArquivoIntegracao.RowIndex = UBound6(TabArquivoIntegracao, 1)

                        Y = (X + Len6(Trim(txtSeparadorCampo.Text)) + 1)
                        i = i + 1
                        glbQtdCampos = glbQtdCampos + 1
                    Loop

                    If UBound6(TabArquivoIntegracao, 1) > 0 Then
                        tgrArquivoIntegracao.RowIndex = 1
                        tgrArquivoIntegracao.Refresh(0)
                    End If
                End If

                ' The file is closed and opened again so that later reads start at the first line,
                ' which this branch has already read.
                FileClose6(glfNumeroArquivo)
                Err.Number = 0

                glfNomeArquivo = txtNMArquivoIntegracao.Text
                glfNumeroArquivo = FreeFile6(0)

                FileOpen6(glfNumeroArquivo, glfNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
                If Err.Number Then
                    supSMsgBox("Erro na Abertura do Arquivo: " & glfNomeArquivo & ".", vbCritical)
                    FileClose6(glfNumeroArquivo)
                    Err.Number = 0
                    ' If reopening fails, the form is cleared and the source-field grid is not
                    ' built.
                    supLimpaForm(Form)
                    Exit Sub
                Else
                    glbArqIntegracaoAberto = True
                End If
            End If
        End If

        If glbArqIntegracaoAberto = True Then
            ' A separated layout whose first line had no separator cannot be split into fields, so
            ' processing stops here.
            If cboTipoFormatacao.ListIndex = 0 And glbQtdCampos = 0 Then
                supSMsgBox("Arquivo de integração não contém delimitador de campos.", vbCritical)
                FileClose6(glfNumeroArquivo)
                Err.Number = 0
                Exit Sub
            End If
            FileClose6(glfNumeroArquivo)
        End If

        Screen6.MousePointer = 11
        glbchUnica = ""

        ReDim TabTabelaDBArquivo(0)

        ' Every source field is loaded, ordered by description and then column. The loop runs
        ' RecordCount times and advances the recordset once per pass.
        sZZ = "SELECT * FROM ComprovanteLaserOrigem"
        sZZ = sZZ & " order by dscampo, nrColuna "

        If Not supCreateRecordset(sZZ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, OpenSnapshot, glbPlataforma, rsOrigem) Then
            Exit Sub
        End If

        nrLinha = 0
        i = 0

        For nrLinha = 1 To rsOrigem.RecordCount
            i = i + 1
            ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = rsOrigem!nmCampo.Value
            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = rsOrigem!cdCampo.Value
            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = rsOrigem!dsCampo.Value
            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = rsOrigem!tpCampo.Value
            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = rsOrigem!nrCampoIntegracao.Value
            ' A fixed layout takes the start position and width of each field from nrColuna and
            ' nrLargura. Separated layouts store "0" for both.
            If cboTipoFormatacao.ListIndex = 1 Then 'SE LAYOUT FIXO
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = rsOrigem!nrColuna.Value
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = rsOrigem!nrLargura.Value
            Else
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"
            End If

            If Not IsNullOrEmpty(rsOrigem!dsConteudoInformado.Value) Then
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsConteudoInformado = rsOrigem!dsConteudoInformado.Value
            End If

            ' A field with a mask always takes its width from nrLargura, even in a separated
            ' layout, so the masked value can be sized.
            If Trim(rsOrigem!dsMascara.Value) <> "" Then
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsMascara = rsOrigem!dsMascara.Value
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = rsOrigem!nrLargura.Value
            End If

            tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
            tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

            rsOrigem.MoveNext()
        Next

        snpWork.Close()

        Screen6.MousePointer = MousePointerConstants.vbDefault

        ' With no source fields, the integration file is closed, the open flag is reset and the
        ' form is cleared, so no half-built state is left behind.
        If UBound6(TabTabelaDBArquivo, 1) > 0 Then

            tgrTabelaDB.RowIndex = 1
            tgrTabelaDB.ColumnIndex = 1
            tgrTabelaDB.Refresh(0)
        Else
            supSMsgBox("Tabela " & cboTabela.Text & " não contém campos definidos!", vbCritical)
            FileClose6(glfNumeroArquivo)
            Err.Number = 0
            glbArqIntegracaoAberto = False
            supLimpaForm(Form)
            Exit Sub


        End If

        ' HabilitaCampos runs only after both grids have been filled.
        Call HabilitaCampos

    End Sub

End Class
