' Builds and runs one SQL INSERT from the column entries in TabTabelaDBArquivo, into
' CONC_Concurso, CONC_Cargo or CONC_Classificacao as chosen by cboTabela. AlimentaTabela first
' settles each column's value: a user override, a default for blanks, an optional fixed-position
' slice and text truncation. It then grows the column list and the VALUES list side by side and
' writes numbers, texts and dates as SQL literals. Any runtime error, while building or while
' executing, jumps to one handler. That handler appends a fixed-width line to the open error file
' glfNumeroArquivoErro and raises glbTotalErros.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary.UtilMensagens
Imports VBLibrary
Imports SULibrary.UtilRotinas.ModuloValidacoes
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls.Enumeracoes
Imports SULibrary.enumeracao
Imports SULibrary.frw0052

Partial Public Class clrConcursoImportacao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Printed as the record number on each error line; this method reads it but never changes it.
    ''' </summary>
    Private glbTotalRegistros As Integer

    ''' <summary>
    ''' Number of failed records; raised by one each time the error handler runs.
    ''' </summary>
    Private glbTotalErros As Integer
    Private Const GRS_CENTER As Short = 1
    Private Const GRS_RIGHT As Short = 2
    Private Const GRS_HSAME As Short = 0
    Private Const GRS_HCENTER As Short = 32
    Private Const GRS_LEFT As Short = 0

    Private glbQtdCampos As Short

    Private glbArqErrosAberto As Short

    ''' <summary>
    ''' Column descriptors for the target table, read from index 1 up to the upper bound. Each holds
    ''' the column name, type, start position, byte count, raw value and an optional override.
    ''' </summary>
    Private TabTabelaDBArquivo() As glbCamposTabela_Private

    Private TabArquivoIntegracao() As glbCamposTabela2_Private

    Private glfPrimeiraVez As Short

    Private glfNumeroArquivo As Short

    ''' <summary>
    ''' File number of the error log, which must already be open before AlimentaTabela runs.
    ''' </summary>
    Private glfNumeroArquivoErro As Short

    Private glfProcessoCancelado As Short

    Private regConcurso() As typConcurso

    Private regCargo() As typCargo

    Private regClassificacao() As typClassificacao

    Public WithEvents cboFormatoDataO As SUControls.ISUComboBox

    Public WithEvents chkAno4Digitos As SUControls.ISUCheckBox

    Public WithEvents cboTabela As SUControls.ISUComboBox

    Public WithEvents txtSeparadorCampo As SUControls.ISUMask

    ''' <summary>
    ''' Executes the INSERT and returns on success; otherwise it falls through to the error handler,
    ''' which logs the failure instead of raising it.
    ''' </summary>
    Private Sub AlimentaTabela()

        Dim iTabTeste As Short

        Dim lsNmTabelaIntegracao As String
        Dim lsNmCampoSQL, lsDsErro As String
        Dim lsCamposInsert, lsValuesInsert, Formato As String

        lsDsErro = ""
        lsNmTabelaIntegracao = ""
        lsCamposInsert = ""
        lsValuesInsert = ""
        Formato = ""
        ' Input date pattern for date columns, e.g. "DMA" with the 4-digit box checked gives
        ' "dd/mm/yyyy"; an unmatched text leaves it empty.
        Select Case cboFormatoDataO.Text
            Case "DMA" : Formato = "dd/mm/" & If(chkAno4Digitos.Value <> 0, "yyyy", "yy")
            Case "DAM" : Formato = "dd/" & If(chkAno4Digitos.Value <> 0, "yyyy", "yy") & "/mm"
            Case "MDA" : Formato = "mm/dd/" & If(chkAno4Digitos.Value <> 0, "yyyy", "yy")
            Case "MAD" : Formato = "mm/" & If(chkAno4Digitos.Value <> 0, "yyyy", "yy") & "/0dd0"
            Case "ADM" : Formato = If(chkAno4Digitos.Value <> 0, "yyyy", "yy") & "/dd/mm"
            Case "AMD" : Formato = If(chkAno4Digitos.Value <> 0, "yyyy", "yy") & "/mm/dd"
        End Select

        ' From here on every runtime error, including a failed conversion inside the loop, ends at
        ' LbErrorInsertIntegracao.
        On Error GoTo LbErrorInsertIntegracao
        lsCamposInsert = "INSERT INTO "
        ' Any other ListIndex adds no table name, so the statement cannot run and the error is
        ' logged.
        Select Case cboTabela.ListIndex
            Case 0 'Concurso 
                lsCamposInsert = lsCamposInsert & " CONC_Concurso"
            Case 1 'Cargo
                lsCamposInsert = lsCamposInsert & " CONC_Cargo"
            Case 2 'Classificacao
                lsCamposInsert = lsCamposInsert & " CONC_Classificacao"
        End Select

        lsCamposInsert = lsCamposInsert & " ("
        lsValuesInsert = "VALUES ("
        For iTabTeste = 1 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
            ' Holds the current column name, so an error raised inside the loop is logged against
            ' that column.
            lsNmTabelaIntegracao = TabTabelaDBArquivo(iTabTeste).nmCampo

            ' A non-blank override replaces the column's raw value.
            If Trim(TabTabelaDBArquivo(iTabTeste).dsConteudoInformado) <> "" Then
                TabTabelaDBArquivo(iTabTeste).dsConteudoCampo = TabTabelaDBArquivo(iTabTeste).dsConteudoInformado
            End If
            ' A numeric zero in a date column, such as "0" or "00000000", counts as no date.
            If TabTabelaDBArquivo(iTabTeste).tpCampo = eCampoData AndAlso (VB6Methods.IsNumeric6(Trim(TabTabelaDBArquivo(iTabTeste).dsConteudoCampo)) And Val(Trim(TabTabelaDBArquivo(iTabTeste).dsConteudoCampo)) = 0) Then
                TabTabelaDBArquivo(iTabTeste).dsConteudoCampo = ""
            End If

            ' Blank values get defaults: Null for dates, one space for text types, "0" for all
            ' other types.
            If Trim(TabTabelaDBArquivo(iTabTeste).dsConteudoCampo) = "" Then
                Select Case TabTabelaDBArquivo(iTabTeste).tpCampo
                    Case eCampoData
                        TabTabelaDBArquivo(iTabTeste).dsConteudoCampo = "Null"
                    Case eCampoTexto, eCampoTextoCentralizado
                        TabTabelaDBArquivo(iTabTeste).dsConteudoCampo = " "
                    Case Else
                        TabTabelaDBArquivo(iTabTeste).dsConteudoCampo = "0"
                End Select
            Else
                ' With a separator set and a start position above zero, the value is padded and
                ' then sliced. For start 3, bytes 4, text "AB" pads right to "AB    " and yields "
                ' ". Numeric "12" pads left to "000012" and yields "0012".
                If Trim(txtSeparadorCampo.Text) <> "" Then
                    If CShort(TabTabelaDBArquivo(iTabTeste).inPosicaoInicial) > 0 Then
                        lsDsErro = TabTabelaDBArquivo(iTabTeste).dsConteudoCampo
                        If VB6Methods.Len6(TabTabelaDBArquivo(iTabTeste).dsConteudoCampo) < CShort(TabTabelaDBArquivo(iTabTeste).inPosicaoInicial) + CShort(TabTabelaDBArquivo(iTabTeste).inQtdadeBytes) - 1 Then
                            If TabTabelaDBArquivo(iTabTeste).tpCampo = eCampoTexto Or TabTabelaDBArquivo(iTabTeste).tpCampo = eCampoTextoCentralizado Then
                                lsDsErro = lsDsErro & VB6Methods.String6(CShort(TabTabelaDBArquivo(iTabTeste).inPosicaoInicial) + CShort(TabTabelaDBArquivo(iTabTeste).inQtdadeBytes) - 1 - VB6Methods.Len6(TabTabelaDBArquivo(iTabTeste).dsConteudoCampo), " ")
                            Else
                                lsDsErro = VB6Methods.String6(CShort(TabTabelaDBArquivo(iTabTeste).inPosicaoInicial) + CShort(TabTabelaDBArquivo(iTabTeste).inQtdadeBytes) - 1 - VB6Methods.Len6(lsDsErro), "0") & TabTabelaDBArquivo(iTabTeste).dsConteudoCampo
                            End If
                        End If
                        TabTabelaDBArquivo(iTabTeste).dsConteudoCampo = Mid(lsDsErro, CShort(TabTabelaDBArquivo(iTabTeste).inPosicaoInicial), CShort(TabTabelaDBArquivo(iTabTeste).inQtdadeBytes))
                    End If
                End If

                ' Texts are cut to the byte count. Plain text with a byte count of 0 is kept
                ' whole.
                If TabTabelaDBArquivo(iTabTeste).tpCampo = eCampoTexto Or TabTabelaDBArquivo(iTabTeste).tpCampo = eCampoTextoCentralizado Then
                    Select Case TabTabelaDBArquivo(iTabTeste).tpCampo
                        Case eCampoTextoCentralizado
                            TabTabelaDBArquivo(iTabTeste).dsConteudoCampo = If(TabTabelaDBArquivo(iTabTeste).dsConteudoCampo <> "", Mid(TabTabelaDBArquivo(iTabTeste).dsConteudoCampo, 1, CInt(TabTabelaDBArquivo(iTabTeste).inQtdadeBytes)), " ")
                        Case eCampoTexto
                            TabTabelaDBArquivo(iTabTeste).dsConteudoCampo = If(TabTabelaDBArquivo(iTabTeste).dsConteudoCampo <> "", If(CDbl(TabTabelaDBArquivo(iTabTeste).inQtdadeBytes) > 0, Mid(TabTabelaDBArquivo(iTabTeste).dsConteudoCampo, 1, CInt(TabTabelaDBArquivo(iTabTeste).inQtdadeBytes)), Mid(TabTabelaDBArquivo(iTabTeste).dsConteudoCampo, 1, VB6Methods.Len6(TabTabelaDBArquivo(iTabTeste).dsConteudoCampo))), " ")
                    End Select
                End If
            End If

            ' For CONC_Cargo the extra column CdNivelCargo is closed onto the last field.
            If cboTabela.ListIndex = 1 And iTabTeste = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) Then
                lsCamposInsert = lsCamposInsert & TabTabelaDBArquivo(iTabTeste).nmCampo & ", CdNivelCargo" & " ) "
            Else
                lsCamposInsert = lsCamposInsert & TabTabelaDBArquivo(iTabTeste).nmCampo & If(iTabTeste <> VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1), ",", ") ")
            End If
            Select Case TabTabelaDBArquivo(iTabTeste).tpCampo
                Case eCampoTipoNumerico0, eCampoTipoNumerico1, eCampoTipoNumerico2, eCampoTipoNumerico3, eCampoTipoNumerico4, eCampoTipoNumerico5, eCampoTipoMoeda, eCampoTipoPercentual
                    ' Numbers are rewritten by supConverteNumeroFormatoAmericano, since the SQL
                    ' text needs a plain numeric literal.
                    lsValuesInsert = lsValuesInsert & If(TabTabelaDBArquivo(iTabTeste).dsConteudoCampo = "Null", "Null", supConverteNumeroFormatoAmericano(TabTabelaDBArquivo(iTabTeste).dsConteudoCampo))
                Case eCampoTexto, eCampoTextoCentralizado, eCampoTextoMaiusculo
                    ' Texts are double-quoted, with inner quotes doubled by supDuplicaAspas so
                    ' they cannot end the literal early.
                    lsValuesInsert = lsValuesInsert & """" & supDuplicaAspas(TabTabelaDBArquivo(iTabTeste).dsConteudoCampo) & """"
                Case eCampoData
                    ' The date is read with the chosen pattern, rewritten as mm/dd/yyyy and
                    ' wrapped in # as a date literal.
                    lsValuesInsert = lsValuesInsert & If(TabTabelaDBArquivo(iTabTeste).dsConteudoCampo = "Null", "Null", "#" & VB6Methods.Format6(VB6Methods.Format6(TabTabelaDBArquivo(iTabTeste).dsConteudoCampo, Formato, 0, 0), "mm/dd/yyyy", 0, 0) & "#")
                Case Else
                    ' Any other type goes in bare when numeric and quoted otherwise.
                    If VB6Methods.IsNumeric6(Trim(TabTabelaDBArquivo(iTabTeste).dsConteudoCampo)) Then
                        lsValuesInsert = lsValuesInsert & Trim(TabTabelaDBArquivo(iTabTeste).dsConteudoCampo)
                    Else
                        lsValuesInsert = lsValuesInsert & """" & supDuplicaAspas(TabTabelaDBArquivo(iTabTeste).dsConteudoCampo) & """"
                    End If
            End Select
            ' Matching value for CdNivelCargo: a single space in quotes.
            If cboTabela.ListIndex = 1 And iTabTeste = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) Then
                lsValuesInsert = lsValuesInsert & "," & """" & Space(1) & """" & ")"
            Else
                lsValuesInsert = lsValuesInsert & If(iTabTeste <> VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1), ",", ") ")
            End If
        Next iTabTeste

        lsNmCampoSQL = lsCamposInsert & lsValuesInsert
        ' This marker tells the handler that the statement was built and only its execution
        ' failed.
        lsNmTabelaIntegracao = "Comando INSERT falhou"
        ' Success means either a True return or no error number set.
        If supCreateRecordset(lsNmCampoSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.DBQ_EXECUTA_UPDATE, glbPlataforma) = True OrElse Err.Number <= 0 Then
            lsNmTabelaIntegracao = Space(30)
            Exit Sub
        End If

LbErrorInsertIntegracao:
        ' The record number gets thousands separators and is right-aligned in 14 characters.
        glfNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
        glfNrErro.Value = VB6Methods.Str6(Err.Number)
        If lsNmTabelaIntegracao = "Comando INSERT falhou" Then
            glfDsErro = ErrorToString()
            ' The message may carry a code written as "(#nnnn)". The digits between "(#" and the
            ' next ")" are read into iTabTeste. For 2627 the error becomes 3022 and its message is
            ' translated.
            If InStr(ErrorToString(), "(#") > 0 Then
                iTabTeste = CShort(Mid(ErrorToString(), InStr(ErrorToString(), "(#") + 2, InStr(InStr(ErrorToString(), "(#"), ErrorToString(), ")") - InStr(ErrorToString(), "(#") - 2))
                If iTabTeste = 2627 Then
                    Err.Number = 3022
                    glfNrErro.Value = VB6Methods.Str6(Err.Number)
                    glfDsErro = supRetornaErroTraduzido(Err, True)
                End If
            End If
        Else
            ' Errors from the building loop get the translated message for the error as raised.
            glfDsErro = supRetornaErroTraduzido(Err, True)
        End If
        ' Line layout: record number, 6 spaces, label or column name fitted to 30 characters, 3
        ' spaces, error number, 5 spaces, description.
        VB6FileMethods.FilePrintLine6(CInt(glfNumeroArquivoErro), glfNrRegistro.Value & Space(6) & Mid(lsNmTabelaIntegracao & Space(30), 1, 30) & Space(3) & glfNrErro.Value & Space(5) & glfDsErro)

        ' Counted once per failed record, whether the failure came from building or executing.
        glbTotalErros = glbTotalErros + 1

    End Sub

End Class
