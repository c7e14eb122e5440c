' Handles the events of a file-import setup screen. It checks a layout grid whose rows give, for
' each field, a part number, a start position, a byte width and a content value, and it checks the
' import file path, the field separator and the date delimiter. Accepted grid edits are written
' into TabTabelaDBArquivo at the edited row. A part number is accepted only if it matches an entry
' in TabArquivoIntegracao. Most handlers send errors to modRotinas.supTrataErro, while the
' file-path handler catches errors with On Error Resume Next instead.
Partial Public Class clrConcursoImportacao
    Inherits SULibrary.SUControlador

    Private glfNomeArquivo As String = ""
    Private glfNomeArquivoErro As String = ""
    Private glfRegistro As String = ""
    Private glfNrRegistro As New VBLibrary.VB6FixedString(14)
    Private glfNrErro As New VBLibrary.VB6FixedString(5)
    Private glfDsErro As String = ""
    ''' <summary>
    ''' Set by txtNMArquivoIntegracao_Leave to the path up to and including the last backslash. For
    ''' example, "C:\dados\conc.txt" gives "C:\dados\" here and "conc.txt" in glfNmArquivo.
    ''' </summary>
    Private glfNmDiretorio As String = ""
    Private glfNmArquivo As String = ""

    Public Sub TgrTabelaDB_RowChange()

        Try

            ' Row-change handling is passed entirely to the shared grid routine.
            SULibrary.modSUGRID.supTGRowChange(tgrTabelaDB)


        Catch tgrTabelaDB_RowChange_Error As System.Exception

            modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' One layout-grid row. Grid columns 2 to 5 fill nrCampoIntegracao, inPosicaoInicial,
    ''' inQtdadeBytes and dsConteudoInformado, all kept as strings.
    ''' </summary>
    Friend Structure glbCamposTabela_Private
        Dim cdCampo As Short
        Dim nmCampoTraduzido As String
        Dim nmCampo As String
        Dim tpCampo As Short
        Dim nrCampoIntegracao As String
        Dim inPosicaoInicial As String
        Dim inQtdadeBytes As String
        Dim dsConteudoCampo As String
        Dim dsConteudoInformado As String
    End Structure
    ''' <summary>
    ''' Shape of the TabArquivoIntegracao entries that column 2 values are checked against.
    ''' </summary>
    Friend Structure glbCamposTabela2_Private
        Dim nmcampo2 As String
        Dim tpcampo2 As Short
        Dim nrcampoIntegracao2 As String
    End Structure
    Friend Structure typCargo
        Dim cdTipoConcurso As Short
        Dim cdNroAno As Double
        Dim cdCargo As Short
        Dim cdVinculoEmpregaticio As Short
        Dim cdEstruturaSalarial As Short
        Dim cdGrupoFaixaSalarial As Short
        Dim nrSequenciaFaixa As Short
        Dim cdTipoProva As Short
        Dim nrVagas As Double
        Dim dtHomologacao As String
        Dim cdLeiDecreto As Double
        Dim dtResultado As String
        Dim dsObs As String
        Dim nrVagasCotaRacial As Double
        Dim pcVagasCotaRacial As Double
        Dim nrVagasDeficientes As Double
        Dim pcVagasDeficientes As Double
    End Structure
    Friend Structure typClassificacao
        Dim cdTipoConcurso As Short
        Dim cdNroAno As Double
        Dim cdCargo As Short
        Dim cdInscricao As Double
        Dim nrClassificacao As Double
        Dim nrNota As Double
        Dim dsNome As String
        Dim cdTipoDeficiencia As Short
        Dim dsObs As String
        Dim nrCPF As Double
        Dim NR_RG As String
        Dim inIndio As Short
        Dim inAfrodescendente As Short
        Dim inCotaRacial As Short
        Dim cdFuncao As Short
        Dim ID_CargoFuncao As Short
        Dim DtPedidoProrrogacaoPosse As String
        Dim DtPrevistaPosse As String
        Dim DtPrevistaExercicio As String
        Dim DtPedidoProrrogacaoExercicio As String
        Dim DtPrevistaExercicioProrrogado As String
        Dim DtOcorrenciaExercicio As String
    End Structure
    Friend Structure typConcurso
        Dim cdTipoConcurso As Short
        Dim cdNroAno As Double
        Dim cdLeiDecreto As Double
        Dim dtPublicacao As String
        Dim cdLocalPublicacao As Short
        Dim dtHomologacao As String
        Dim dtValidade As String
        Dim dtProrrogacao As String
        Dim qtDiasVigencia As String
        Dim cdEntidadeExterna As Short
        Dim idEntidadeExterna As Short
    End Structure
    ''' <summary>
    ''' Setting Cancel to True rejects the edit and keeps the old cell value. The value is stored in
    ''' the row's record only when it passes the checks for its column.
    ''' </summary>
    Public Sub TgrTabelaDB_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrTabelaDB.CellValidate
        Dim sCount As Short

        Try


            If Not SULibrary.modSULIB.supValidaCampo(tgrTabelaDB) Then
                Exit Sub
            End If

            Select Case Col
                Case 2
                    ' An empty part number is turned into "0" without searching the table.
                    If Value = "" Then
                        Value = "0"
                    Else
                        ' glbParametro is used as a "True"/"False" string flag. It is reset before
                        ' the search so that a match from an earlier edit cannot count. The loop
                        ' starts at 1, so index 0 of the table is never compared.
                        modComum.glbParametro = CStr(False)
                        For sCount = 1 To VBLibrary.VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                            If TabArquivoIntegracao(sCount).nrcampoIntegracao2 = Value Then
                                modComum.glbParametro = CStr(True)
                                Exit For
                            End If
                        Next sCount
                    End If
                    ' CBool converts the "True"/"False" text back to a Boolean.
                    If Not CBool(modComum.glbParametro) Then
                        SULibrary.modSULIB.supSMsgBox("Parte inexistente.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                        modRotinas.SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    ' The stored value is trimmed, but the search above compared the untrimmed
                    ' Value.
                    TabTabelaDBArquivo(Row).nrCampoIntegracao = Trim(Value)
                Case 3
                    TabTabelaDBArquivo(Row).inPosicaoInicial = Trim(Value)
                Case 4
                    ' Val reads only the leading number, so "300" is rejected, while "abc" gives 0
                    ' and passes. Widths up to 255 are accepted.
                    If Val(Value) > 255 Then
                        SULibrary.modSULIB.supSMsgBox("Largura do campo inválida.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                        modRotinas.SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    TabTabelaDBArquivo(Row).inQtdadeBytes = Trim(Value)
                Case 5
                    ' Unlike the other columns, the informed content is stored without trimming,
                    ' so leading and trailing spaces are kept.
                    TabTabelaDBArquivo(Row).dsConteudoInformado = Value
            End Select


        Catch tgrTabelaDB_CellValidate_Error As System.Exception

            modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub txtdsFormatacao_Leave()
        Try
            If Not SULibrary.modSULIB.supValidaCampo(txtdsFormatacao) Then
                Exit Sub
            End If
            ' The result of the filled-field check is not used, so leaving the box empty does not
            ' stop anything further here.
            SULibrary.modSULIB.supCampoPreenchido(txtdsFormatacao)
        Catch txtdsFormatacao_Leave_Error As System.Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtinDelimitadorData_KeyPress(ByRef KeyAscii As Short)
        Try
            Select Case KeyAscii
                ' Setting KeyAscii to 0 discards the keystroke, so only digit characters are
                ' blocked and any other character can become the delimiter.
                Case 48 To 57 ' números de 0 a 9
                    KeyAscii = 0
            End Select
        Catch txtinDelimitadorData_KeyPress_Error As System.Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtNMArquivoIntegracao_Leave()
        ' The button is enabled before any check, so it stays enabled even when the path is
        ' rejected below.
        cmdOrigemDestino.Enabled = True
        If Not SULibrary.modSULIB.supValidaCampo(txtNMArquivoIntegracao) Then
            Exit Sub
        End If
        If Not SULibrary.modSULIB.supCampoPreenchido(txtNMArquivoIntegracao) Then
            Exit Sub
        End If
        ' The text comparison is case-insensitive and matches ".txt" anywhere in the text, so
        ' "a.TXT" passes and so does "a.txt.bak".
        If InStr(1, txtNMArquivoIntegracao.Text, ".txt", CompareMethod.Text) <= 0 Then
            SULibrary.modSULIB.supSMsgBox("Extensão do arquivo difere de .TXT", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
            SULibrary.modSULIB.supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If
        glfNmDiretorio = ""
        glfNmArquivo = ""
        Dim IX As Short
        ' Scans from the end toward the start. The first position whose InStr finds a backslash is
        ' the last backslash, which splits the text into directory and file name.
        For IX = VBLibrary.VB6Methods.Len6(txtNMArquivoIntegracao.Text) To 1 Step -1
            If InStr(IX, txtNMArquivoIntegracao.Text, "\", CompareMethod.Text) > 0 Then
                glfNmDiretorio = Mid(txtNMArquivoIntegracao.Text, 1, InStr(IX, txtNMArquivoIntegracao.Text, "\", CompareMethod.Text))
                glfNmArquivo = Mid(txtNMArquivoIntegracao.Text, VBLibrary.VB6Methods.Len6(glfNmDiretorio) + 1, VBLibrary.VB6Methods.Len6(txtNMArquivoIntegracao.Text))
                Exit For
            End If
        Next IX
        ' With no backslash at all, the whole text is treated as the file name and glfNmDiretorio
        ' stays empty.
        If glfNmArquivo = "" Then
            glfNmArquivo = txtNMArquivoIntegracao.Text
        End If
        ' Rejects file names that start with a dot, such as ".txt" alone.
        If Left(glfNmArquivo, 1) = "." Or Left(glfNmArquivo, 2) = "\." Then
            SULibrary.modSULIB.supSMsgBox("Nome do arquivo inválido.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
            SULibrary.modSULIB.supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If
        ' This handler has no Try block, so from here on runtime errors, such as Dir6 failing on a
        ' malformed path, do not leave the handler.
        On Error Resume Next
        ' Dir6 returns an empty string when no normal file matches the text.
        If VBLibrary.VB6Methods.Dir6(txtNMArquivoIntegracao.Text, FileAttribute.Normal) = "" Then
            SULibrary.modSULIB.supSMsgBox("O caminho e/ou arquivo informado é inválido.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
            SULibrary.modSULIB.supVoltaCampo(txtNMArquivoIntegracao)
        End If
    End Sub

    Public Sub txtSeparadorCampo_Leave()
        Try
            If Not SULibrary.modSULIB.supValidaCampo(txtSeparadorCampo) Then
                Exit Sub
            End If
            ' A separator is required only when the first formatting type is selected. For other
            ' types, an empty separator is allowed.
            Select Case cboTipoFormatacao.ListIndex
                Case 0
                    If Not SULibrary.modSULIB.supCampoPreenchido(txtSeparadorCampo) Then
                        Exit Sub
                    End If
            End Select
        Catch txtSeparadorCampo_Leave_Error As System.Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try
            ' Tab changes are blocked while the current tab fails validation.
            If Not modRotinasForms.ValidaTab(Me.Form, picPrincipal) Then
                Cancel = True
            End If
        Catch picPrincipal_Changing_Error As System.Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub New(parForm As SUControls.ISUForm)
        ' The form is passed to the SUControlador base, which this controller works through.
        MyBase.New(parForm)
    End Sub

End Class
