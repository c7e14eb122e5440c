' Imports delimited or fixed-width text files into VAR_TABELA tables of the company database, one
' INSERT per line, and logs failed records to an error file next to the source. The user picks a
' table and a source file, then "Grade" (cmdGradeCampos_Click) reads the table's columns into
' TabTabelaDBArquivo and the first file line into TabArquivoIntegracao, and writes a default .ESP
' mapping file. The two virtual grids show and edit those arrays through their Fetch and
' CellValidate handlers, and drag and drop copies a file field number onto a column. "Executa"
' (cmdGrava_Click) then reads the still-open source file line by line, fills each column's
' dsConteudoCampo and calls AlimentaTabela to convert the values and run the INSERT. State passes
' through the class fields, so Grade must run before Executa, and sbbButtonBar_Limpa resets
' everything.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports System.Windows.Forms

Public Class clrImportacaoVariavel
    Inherits SUControlador

#Region "Variaveis"

    ''' <summary>
    ''' Set to True once the source file is open, so sbbButtonBar_Limpa knows it must close
    ''' locNumeroArquivo.
    ''' </summary>
    Private glbArqIntegracaoAberto As Short
    ''' <summary>
    ''' Set to True once the error file is open, so sbbButtonBar_Limpa knows it must close
    ''' locNumeroArquivoErro.
    ''' </summary>
    Private glbArqErrosAberto As Short
    ''' <summary>
    ''' Count of source lines read in the current run; it is written into each error-log line as the
    ''' record number.
    ''' </summary>
    Private glbTotalRegistros As Integer
    ''' <summary>
    ''' Count of failed records; a count of zero at the end causes the error file to be deleted.
    ''' </summary>
    Private glbTotalErros As Integer
    Private glbchUnica As String
    ''' <summary>
    ''' Number of separator-terminated fields found in the first source line; CellValidate treats
    ''' field numbers above it as having no source.
    ''' </summary>
    Private glbQtdCampos As Short
    ''' <summary>
    ''' One entry per destination column, filled from index 1 so that indexes match grid row
    ''' numbers. Each entry holds the column name, its DAO type code and size, the mapped file field
    ''' number, the fixed-width start and width, and the current record's value.
    ''' </summary>
    Private TabTabelaDBArquivo() As glbCamposTabela
    ''' <summary>
    ''' One entry per field of the first source line, filled from index 1; nrcampoIntegracao2 holds
    ''' the field's 1-based position in the line.
    ''' </summary>
    Dim TabArquivoIntegracao() As glbCamposTabela2

    ''' <summary>
    ''' Previous parent handle returned by SetParent when the progress panel is moved into the
    ''' cancel form.
    ''' </summary>
    Private locParent As Integer
    ''' <summary>
    ''' True until the first Form_Paint, which then clears the form a single time.
    ''' </summary>
    Private locPrimeiraVez As Short
    ''' <summary>
    ''' Channel of the source file; cmdGradeCampos_Click leaves it open and positioned for
    ''' cmdGrava_Click to read.
    ''' </summary>
    Private locNumeroArquivo As Short
    ''' <summary>
    ''' Channel of the error file, held as Object and converted with CInt at every use.
    ''' </summary>
    Private locNumeroArquivoErro As Object
    Private locNomeArquivo As String
    Private locNomeArquivoErro As String
    Private locRegistro As String
    ''' <summary>
    ''' Fixed 14-character record-number column of the error log, right-aligned by the "@" mask.
    ''' </summary>
    Private locNrRegistro As VB6FixedString = New VB6FixedString(14)
    ''' <summary>
    ''' Fixed 5-character error-number column of the error log.
    ''' </summary>
    Private locNrErro As VB6FixedString = New VB6FixedString(5)
    Private locDsErro As String
    ''' <summary>
    ''' Set when the user confirms cancellation or when emptying the table fails; it chooses the
    ''' final message.
    ''' </summary>
    Private locProcessoCancelado As Short
    Private locnmDiretorio As String
    Private locNmArquivo As String
    Private locEliminarDados As Short
    Private locInNomesCampos As Short
    ''' <summary>
    ''' Table text handled last; cboTabela_Leave skips its reset when this is unchanged, and
    ''' sbbButtonBar_Limpa uses it in the IDENTITY_INSERT OFF command.
    ''' </summary>
    Private locCboTabela As String
    ''' <summary>
    ''' Upper-case name of the destination's auto-numbered column, found only on platform 2 through
    ''' the autoval catalog column; empty when the table has none.
    ''' </summary>
    Private locnmCpoContador As String
    ''' <summary>
    ''' Nonzero after IDENTITY_INSERT was switched on; this makes AlimentaTabela prefix every INSERT
    ''' with that setting.
    ''' </summary>
    Private locCpContadorAtivo As Short

    ''' <summary>
    ''' Recordset shared by MontaNomeTabelas (the table list) and cmdGradeCampos_Click (a one-row
    ''' read for field metadata); it is closed on unload.
    ''' </summary>
    Private snpTabela As DAORecordset
    ''' <summary>
    ''' "VAR_TABELA" followed by what BuscaCodigoTabela returns for the chosen table text.
    ''' </summary>
    Private locNomeTabelaBaseDados As String

#End Region

#Region "Objetos"
    Public WithEvents cboFormatoDataO As ISUComboBox
    Public WithEvents chkAno4Digitos As ISUCheckBox
    Public WithEvents txtSeparadorCampo As ISUMask
    Public WithEvents txtinDelimitadorData As ISUMask
    Public WithEvents cboTabela As ISUComboBox
    Public WithEvents chkinPreencherGrade As ISUCheckBox
    Public WithEvents tgrTabelaDB As ISUGrid
    Public WithEvents cboTipoFormatacao As ISUComboBox

    Public WithEvents chkNmCamposPrimeiraLinha As ISUCheckBox
    Public WithEvents lblnmArqParametros As ISULabel
    Public WithEvents cmd As SUCommonDialog
    Public WithEvents picPrincipal As ISUSSTab
    Public WithEvents txtNMArquivoIntegracao As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents tgrArquivoIntegracao As ISUGrid

    Public WithEvents panRegistroLido As SUSSPanel
    Public WithEvents Pagina1 As ISUPictureBox
    Public WithEvents Pagina2 As ISUPictureBox

#End Region

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

#Region "Rotinas"

    ''' <summary>
    ''' Builds and runs the INSERT for the current record from the dsConteudoCampo values that
    ''' cmdGrava_Click placed in TabTabelaDBArquivo. Each value is normalised by type code: codes 8,
    ''' 22 and 23 become dates or Null, codes 10 and 12 are cut to the column size, and the rest are
    ''' converted to check that they parse. Any conversion or INSERT error jumps to TrataErro, which
    ''' writes one line to the error file and increments glbTotalErros, so a bad record is logged
    ''' and skipped instead of stopping the run.
    ''' </summary>
    Private Sub AlimentaTabela()

        Dim Ps1, Ps2, Ps3 As Short
        Dim ps10 As String = ""
        Dim I As Short
        Dim CD As String
        Dim Cs1 As String
        Dim Vs1 As String
        Dim NmCampo As String
        Dim Dia, Mes, Ano As String
        Dim Y As Object

        ' Sets, for the chosen date order, the mask ps10 used for digit-only dates and the start
        ' positions of the year (Ps1), day (Ps2) and month (Ps3). With DMA and four-digit years
        ' the text is dd/mm/yyyy, so the day starts at 1, the month at 4 and the year at 7. With
        ' DAM the year sits in the middle, so the month starts at 9 with four-digit years or at 7
        ' with two-digit years.
        Select Case CStr(cboFormatoDataO.Text)
            Case "DMA"
                ps10 = "00/00" & "/" & If(chkAno4Digitos.Value = 1, "0000", "00")
                Ps2 = 1 : Ps3 = 4 : Ps1 = 7
            Case "DAM"
                ps10 = "00/" & If(chkAno4Digitos.Value = 1, "0000", "00") & "/" & "00"
                Ps2 = 1 : Ps1 = 4 : Ps3 = If(chkAno4Digitos.Value = 1, 9, 7)
            Case "MDA"
                ps10 = "00/00/" & If(chkAno4Digitos.Value = 1, "0000", "00")
                Ps3 = 1 : Ps2 = 4 : Ps1 = 7
            Case "MAD"
                ps10 = "00/" & If(chkAno4Digitos.Value = 1, "0000", "00") & "/" & "00"
                Ps3 = 1 : Ps1 = 4 : Ps2 = If(chkAno4Digitos.Value = 1, 9, 7)
            Case "ADM"
                ps10 = If(chkAno4Digitos.Value = 1, "0000", "00") & "/" & "00/00"
                Ps1 = 1 : Ps2 = If(chkAno4Digitos.Value = 1, 6, 4) : Ps3 = If(chkAno4Digitos.Value = 1, 9, 7)
            Case "AMD"
                ps10 = If(chkAno4Digitos.Value = 1, "0000", "00") & "/" & "00/00"
                Ps1 = 1 : Ps3 = If(chkAno4Digitos.Value = 1, 6, 4) : Ps2 = If(chkAno4Digitos.Value = 1, 9, 7)
        End Select

        ' The handler is armed only after the date setup, so every conversion below lands in
        ' TrataErro while NmCampo still names the field being handled.
        On Error GoTo TrataErro

        ' When the counter column is supplied from the file, each statement carries its own
        ' IDENTITY_INSERT ON prefix.
        Cs1 = If(locCpContadorAtivo <> 0, "SET IDENTITY_INSERT " & UCase(locNomeTabelaBaseDados) & " ON ", "") & "INSERT INTO [" & locNomeTabelaBaseDados & "] ("

        Vs1 = "VALUES ("

        For I = 1 To UBound6(TabTabelaDBArquivo, 1)

            NmCampo = TabTabelaDBArquivo(I).nmCampo

            ' For date columns a numeric zero such as "0" or "000000" is treated as empty and
            ' becomes Null below.
            If TabTabelaDBArquivo(I).tpCampo = 8 Or
                TabTabelaDBArquivo(I).tpCampo = 22 Or
                TabTabelaDBArquivo(I).tpCampo = 23 Then

                If IsNumeric6(Trim(TabTabelaDBArquivo(I).dsConteudoCampo)) And Val(Trim(TabTabelaDBArquivo(I).dsConteudoCampo)) = 0 Then
                    TabTabelaDBArquivo(I).dsConteudoCampo = ""
                End If
            End If

            ' Empty values get a neutral literal: Null for dates, a single space for types 10 and
            ' 12, and "0" for every other type.
            If Trim(TabTabelaDBArquivo(I).dsConteudoCampo) = "" Then
                If TabTabelaDBArquivo(I).tpCampo = 8 Or
                TabTabelaDBArquivo(I).tpCampo = 22 Or
                TabTabelaDBArquivo(I).tpCampo = 23 Then
                    TabTabelaDBArquivo(I).dsConteudoCampo = "Null"
                ElseIf TabTabelaDBArquivo(I).tpCampo = 10 Or
                   TabTabelaDBArquivo(I).tpCampo = 12 Then

                    TabTabelaDBArquivo(I).dsConteudoCampo = " "
                Else
                    TabTabelaDBArquivo(I).dsConteudoCampo = "0"
                End If
            Else
                ' In delimited mode a column with a start position takes only a slice of its
                ' field. A value that is too short is padded first: text on the right with spaces,
                ' other types on the left with zeros. Example: value "12" with start 1 and width 5
                ' on a numeric column is padded to "00012", and the slice keeps all five
                ' characters.
                If Trim(txtSeparadorCampo.Text) <> "" AndAlso CShort(TabTabelaDBArquivo(I).inPosicaoInicial) > 0 Then
                    CD = TabTabelaDBArquivo(I).dsConteudoCampo
                    If Len6(TabTabelaDBArquivo(I).dsConteudoCampo) < CShort(TabTabelaDBArquivo(I).inPosicaoInicial) +
                                    CShort(TabTabelaDBArquivo(I).inQtdadeBytes) - 1 Then
                        If TabTabelaDBArquivo(I).tpCampo = 10 Or
                           TabTabelaDBArquivo(I).tpCampo = 12 Then
                            CD = CD & String6(CShort(TabTabelaDBArquivo(I).inPosicaoInicial) +
                                             CShort(TabTabelaDBArquivo(I).inQtdadeBytes) - 1 - Len6(TabTabelaDBArquivo(I).dsConteudoCampo), " ")

                        Else
                            CD = String6(CShort(TabTabelaDBArquivo(I).inPosicaoInicial) +
                                  CShort(TabTabelaDBArquivo(I).inQtdadeBytes) - 1 - Len6(CD), "0") & TabTabelaDBArquivo(I).dsConteudoCampo

                        End If
                    End If
                    TabTabelaDBArquivo(I).dsConteudoCampo = Mid(CD, CShort(TabTabelaDBArquivo(I).inPosicaoInicial), CShort(TabTabelaDBArquivo(I).inQtdadeBytes))
                End If

                ' Text columns are truncated to the column size; for type 12 a size of zero leaves
                ' the value whole, and an empty result becomes one space.
                If TabTabelaDBArquivo(I).tpCampo = 10 Or
                    TabTabelaDBArquivo(I).tpCampo = 12 Then

                    Select Case TabTabelaDBArquivo(I).tpCampo

                        Case 10
                            TabTabelaDBArquivo(I).dsConteudoCampo = If(TabTabelaDBArquivo(I).dsConteudoCampo <> "", Mid(TabTabelaDBArquivo(I).dsConteudoCampo, 1,
                            TabTabelaDBArquivo(I).vlTamanhoCampo), " ")
                        Case 12
                            TabTabelaDBArquivo(I).dsConteudoCampo = If(TabTabelaDBArquivo(I).dsConteudoCampo <> "",
                            If(TabTabelaDBArquivo(I).vlTamanhoCampo > 0, Mid(TabTabelaDBArquivo(I).dsConteudoCampo, 1, TabTabelaDBArquivo(I).vlTamanhoCampo),
                            Mid(TabTabelaDBArquivo(I).dsConteudoCampo, 1, Len6(TabTabelaDBArquivo(I).dsConteudoCampo))), " ")
                    End Select

                Else

                    ' These conversions check that the text parses as the column's type; a failure
                    ' raises an error that TrataErro catches.
                    Select Case CInt(TabTabelaDBArquivo(I).tpCampo)
                        Case 1
                            Y = CBool(TabTabelaDBArquivo(I).dsConteudoCampo)

                        Case 2
                            Y = CByte(TabTabelaDBArquivo(I).dsConteudoCampo)

                        Case 16
                            Y = CDec(TabTabelaDBArquivo(I).dsConteudoCampo)

                        Case 3
                            Y = CShort(TabTabelaDBArquivo(I).dsConteudoCampo)

                        Case 4
                            Y = CInt(TabTabelaDBArquivo(I).dsConteudoCampo)

                        Case 5
                            Y = CDec(TabTabelaDBArquivo(I).dsConteudoCampo)

                        Case 6
                            Y = CDbl(TabTabelaDBArquivo(I).dsConteudoCampo)

                        Case 19
                            Y = CDbl(TabTabelaDBArquivo(I).dsConteudoCampo)

                        Case 20
                            Y = CDbl(TabTabelaDBArquivo(I).dsConteudoCampo)

                        Case 21
                            Y = CDbl(TabTabelaDBArquivo(I).dsConteudoCampo)

                        Case 7
                            Y = CDbl(TabTabelaDBArquivo(I).dsConteudoCampo)

                        ' Date values are rebuilt as dd/mm/yyyy from the positions chosen above
                        ' and then converted with CDate6, which raises the error for an invalid
                        ' date.
                        Case 8, 22, 23
                            If Trim(TabTabelaDBArquivo(I).dsConteudoCampo) = "" Then
                                TabTabelaDBArquivo(I).dsConteudoCampo = "Null"
                            Else
                                ' Each Mid assignment replaces the first remaining delimiter with
                                ' "/", so the two lines convert both separators of a date. Without
                                ' a delimiter, the ps10 mask inserts the slashes instead.
                                If Trim(txtinDelimitadorData.Text) <> "" Then
                                    Mid(TabTabelaDBArquivo(I).dsConteudoCampo, InStr(1, TabTabelaDBArquivo(I).dsConteudoCampo,
                                    Trim(txtinDelimitadorData.Text), vbTextCompare), 1) = "/"
                                    Mid(TabTabelaDBArquivo(I).dsConteudoCampo, InStr(1, TabTabelaDBArquivo(I).dsConteudoCampo,
                                    Trim(txtinDelimitadorData.Text), vbTextCompare), 1) = "/"
                                Else
                                    TabTabelaDBArquivo(I).dsConteudoCampo = Format6(TabTabelaDBArquivo(I).dsConteudoCampo, ps10, 0, 0)
                                End If

                                Dia = Mid(TabTabelaDBArquivo(I).dsConteudoCampo, Ps2, 2)
                                Mes = Mid(TabTabelaDBArquivo(I).dsConteudoCampo, Ps3, 2)
                                ' The year is padded to four digits. A two-digit year then starts
                                ' with "00", so it gets century 19 when the year is 60 or above
                                ' and century 20 when it is below 60.
                                Ano = Format6(Mid(TabTabelaDBArquivo(I).dsConteudoCampo, Ps1, If(chkAno4Digitos.Value = 1, 4, 2)), "0000", 0, 0)

                                If Val(Mid(Ano, 1, 2)) = 0 Then
                                    Mid(Ano, 1, 2) = If(Val(Mid(Ano, 3, 2)) >= 60, 19, 20)
                                End If

                                TabTabelaDBArquivo(I).dsConteudoCampo = Dia & "/" & Mes & "/" & Ano

                                Y = CDate6(Format6(TabTabelaDBArquivo(I).dsConteudoCampo, "dd/mm/yyyy", 0, 0))
                                TabTabelaDBArquivo(I).dsConteudoCampo = CDate6(TabTabelaDBArquivo(I).dsConteudoCampo)
                            End If

                    End Select
                End If

            End If

            ' The column list and the value list grow in step, with "," between items and ") "
            ' after the last one.
            Cs1 = Cs1 & TabTabelaDBArquivo(I).nmCampo & If(I <> UBound6(TabTabelaDBArquivo, 1), ",", ") ")

            ' Values are written as SQL literals according to type: numbers through
            ' supConverteNumeroFormatoAmericano, text through supDuplicaAspas inside double
            ' quotes, dates as #mm/dd/yyyy# or Null, and any other type as it stands.
            Select Case TabTabelaDBArquivo(I).tpCampo
                Case 1, 2, 3, 4, 5, 6, 7, 19, 20, 21
                    Vs1 = Vs1 & supConverteNumeroFormatoAmericano(TabTabelaDBArquivo(I).dsConteudoCampo)
                Case 10, 11, 12
                    Vs1 = Vs1 & Chr(34) & supDuplicaAspas(TabTabelaDBArquivo(I).dsConteudoCampo) & Chr(34)
                Case 8, 22, 23
                    Vs1 = Vs1 & If(TabTabelaDBArquivo(I).dsConteudoCampo = "Null", "Null",
                                   "#" & Format6(TabTabelaDBArquivo(I).dsConteudoCampo, "mm/dd/yyyy", 0, 0) & "#")
                Case Else
                    Vs1 = Vs1 & TabTabelaDBArquivo(I).dsConteudoCampo
            End Select


            Vs1 = Vs1 & If(I <> UBound6(TabTabelaDBArquivo, 1), ",", ") ")
        Next I

        glbSQL = Cs1 & Vs1

        ' From here on, an error is reported as an INSERT failure rather than as a field
        ' conversion failure.
        NmCampo = "Comando INSERT falhou"

        ' Success leaves without reaching TrataErro; a failed call with an error set falls through
        ' to the logging below.
        If supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) = True OrElse Err.Number <= 0 Then
            NmCampo = Space(30)
            Exit Sub
        End If

' Writes one error line laid out under the header that cmdGrava_Click prints: record number, field
' name padded to 30 characters, error number and description.
TrataErro:

        locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
        locNrErro.Value = Str6(Err.Number)

        ' On platforms 2 and 3, a native code shown as "(#nnnn)" in a failed INSERT's message is
        ' extracted; code 2627 is reported as error 3022 so that supRetornaErroTraduzido gives its
        ' translated text.
        If glbPlataforma = 3 Or glbPlataforma = 2 Then
            If NmCampo = "Comando INSERT falhou" Then
                locDsErro = ErrorToString()
                If InStr(ErrorToString(), "(#") > 0 Then
                    I = CShort(Mid(ErrorToString(), InStr(ErrorToString(), "(#") + 2, InStr(InStr(ErrorToString(), "(#"), ErrorToString(), ")") - InStr(ErrorToString(), "(#") - 2))
                    If I = 2627 Then
                        Err.Number = 3022
                        locNrErro.Value = Str6(Err.Number)
                        locDsErro = supRetornaErroTraduzido(Err, True)
                    End If
                End If
            Else
                locDsErro = supRetornaErroTraduzido(Err, True)
            End If
        Else
            locDsErro = supRetornaErroTraduzido(Err, True)
        End If
        FilePrintLine6(CInt(locNumeroArquivoErro), locNrRegistro.Value & Space(6) & Mid(NmCampo & Space(30), 1, 30) & Space(3) & locNrErro.Value & Space(5) & locDsErro)
        glbTotalErros += 1
    End Sub

    ''' <summary>
    ''' Acts only on a real change of table: the mapping array and grid are emptied and the
    ''' parameter-file option is disabled, so Grade must run again for the new table.
    ''' </summary>
    Public Sub cboTabela_Leave()
        Try
            If Not supValidaCampo(cboTabela) Then Exit Sub
            If Not supCampoPreenchido(cboTabela) Then Exit Sub
            If cboTabela.Text = locCboTabela Then Exit Sub

            locCboTabela = cboTabela.Text

            locNomeTabelaBaseDados = "VAR_TABELA" & BuscaCodigoTabela(cboTabela.Text)

            ReDim TabTabelaDBArquivo(0)
            chkinPreencherGrade.Enabled = False
            tgrTabelaDB.Rows = 0
            tgrTabelaDB.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Item 0 of cboTipoFormatacao is "Texto delimitado" (see Form_Load), the only format that uses
    ''' a field separator; changing the format always clears the separator.
    ''' </summary>
    Public Sub cboTipoFormatacao_Change()
        Try
            txtSeparadorCampo.Clear()
            txtSeparadorCampo.Enabled = False

            If cboTipoFormatacao.ListIndex = 0 Then txtSeparadorCampo.Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same handling as cboTipoFormatacao_Change, for a selection made with the mouse.
    ''' </summary>
    Public Sub cboTipoFormatacao_Click()
        Try
            txtSeparadorCampo.Clear()
            txtSeparadorCampo.Enabled = False

            If cboTipoFormatacao.ListIndex = 0 Then txtSeparadorCampo.Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fixed-width files (item 1) have no header line of field names, so that option is cleared and
    ''' locked.
    ''' </summary>
    Public Sub cboTipoFormatacao_Leave()
        Try
            If Not supValidaCampo(cboTipoFormatacao) Then Exit Sub
            If Not supCampoPreenchido(cboTipoFormatacao) Then Exit Sub

            chkNmCamposPrimeiraLinha.Enabled = True
            If cboTipoFormatacao.ListIndex = 1 Then
                chkNmCamposPrimeiraLinha.Enabled = False
                chkNmCamposPrimeiraLinha.Value = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The Enter key toggles the check box, just like a click.
    ''' </summary>
    Public Sub chkAno4Digitos_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If KeyCode = 13 Then
                chkAno4Digitos.Value = If(chkAno4Digitos.Value = 1, 0, 1)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads a saved .ESP mapping into the grid, matching each line to a column by its translated
    ''' name. Each line holds the translated name, the integration field number, the start position
    ''' and the width, each followed by "@", in the format written by cmdGradeCampos_Click and
    ''' cmdGrava_Click. Only a checked state starts the load, and the box is unchecked at the end,
    ''' so it behaves like a button.
    ''' </summary>
    Public Sub chkinPreencherGrade_Click()

        If chkinPreencherGrade.Value = 0 Then Exit Sub

        Dim Ps1 As Integer
        Dim os As String = ""
        Dim exts As String = ""
        Dim Ds As String = ""
        Dim Y2 As Short
        Dim Cs As String = ""
        Dim Y1, Y3, Ps4, Ps5, l, Z, canArq As Short
        Dim Ps6 As String = ""
        Dim ps7 As String = ""

        Try
            DoEvents6()

            Ps1 = 2048
            os = "ESP"
            exts = "*.ESP"
            Ds = "Nome do Arquivo de Especificações de Importação"
            Y2 = 1
            Cs = "Especificações Import.(*.ESP)"
            Y1 = 1

            ' A cancelled dialog or a missing file clears the label and unchecks the box.
            If Not Seleciona_Arquivo(Ps1, os, exts, Ds, Y2, Cs, Y1) Then
                lblnmArqParametros.Caption = ""
                chkinPreencherGrade.Value = 0
                supVoltaCampo(chkinPreencherGrade)
                Exit Sub
            End If

            lblnmArqParametros.Caption = cmd.FileName
            supVoltaCampo(chkinPreencherGrade)
            ps7 = lblnmArqParametros.Caption
            canArq = FreeFile6(0)
            FileOpen6(canArq, ps7, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            If Err.Number <> 0 Then
                supSMsgBox("Erro na Abertura do Arquivo: " & ps7, vbCritical)
                Exit Sub
            End If

            Do While Not EOF6(canArq)
                locRegistro = FileLineInput6(canArq)
                l = 0 : Ps5 = 1 : Ps6 = "" : Z = 0
                If l > UBound6(TabTabelaDBArquivo, 1) Then
                    Exit Do
                End If

                ' Splits the line on "@", with Z as the 1-based item number. Items after the
                ' second that are not a nonzero number become empty, so a saved position or width
                ' of 0 shows as a blank cell.
                Do While InStr(Ps5, locRegistro, "@") <> 0
                    Y3 = InStr(Ps5, locRegistro, "@") - 1
                    Ps6 = Mid(locRegistro, Ps5, Y3 - Ps5 + 1)
                    Ps5 = Y3 + Len6("@") + 1

                    Z = Z + 1

                    If Z > 2 And Val(Ps6) = 0 Then
                        Ps6 = ""
                    End If

                    ' Searches, ignoring case, for the column whose translated name equals the
                    ' first item; a line with no matching column is skipped.
                    If Z = 1 Then        ' nome do campo

                        For Ps4 = 1 To UBound6(TabTabelaDBArquivo, 1)
                            If UCase(TabTabelaDBArquivo(Ps4).nmCampoTraduzido) = UCase(Ps6) Then
                                l = Ps4
                                Exit For
                            End If
                        Next Ps4
                        If l = 0 Then
                            Exit Do
                        End If
                    ElseIf Z = 2 Then  ' indicador de campo usado
                        Ps6 = Val(Ps6)
                        TabTabelaDBArquivo(l).nrCampoIntegracao = Ps6
                    ElseIf Z = 3 Then
                        TabTabelaDBArquivo(l).inPosicaoInicial = Ps6
                    ElseIf Z = 4 Then
                        TabTabelaDBArquivo(l).inQtdadeBytes = Ps6
                    End If
                Loop

                ' Refresh(0) repaints the grid so the loaded values appear.
                tgrTabelaDB.Refresh(0)
            Loop

            FileClose6(canArq)
            chkinPreencherGrade.Value = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The Enter key toggles the check box, which starts the load when it becomes checked.
    ''' </summary>
    Public Sub chkinPreencherGrade_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If KeyCode = 13 Then
                chkinPreencherGrade.Value = If(chkinPreencherGrade.Value = 1, 0, 1)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The Enter key toggles the header-line option.
    ''' </summary>
    Public Sub chkNmCamposPrimeiraLinha_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If KeyCode = 13 Then
                chkNmCamposPrimeiraLinha.Value = If(chkNmCamposPrimeiraLinha.Value = 1, 0, 1)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves focus to the first editable control of the tab just shown.
    ''' </summary>
    Public Sub picPrincipal_Click(ByRef PreviousTab As Short)
        Try
            Select Case picPrincipal.Tab
                Case 0
                    If txtNMArquivoIntegracao.Enabled Then
                        supVoltaCampo(txtNMArquivoIntegracao)
                    End If

                Case 1
                    If tgrTabelaDB.Enabled Then
                        supVoltaCampo(tgrTabelaDB)
                    End If
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user browse for the .TXT source file; a cancelled or failed dialog clears the name.
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_ButtonClick()
        Dim Ps1 As Integer
        Dim Ps2 As String = ""
        Dim Ps3 As String = ""
        Dim Ps4 As String = ""
        Dim Y1 As Short
        Dim Ws As String = ""

        Try
            DoEvents6()

            Ps1 = 2048
            Ps2 = "TXT"
            Ps3 = "*.TXT"
            Ps4 = "Nome do Arquivo de Integração"
            Y1 = 1
            Ws = "Arquivo de Integração (*.TXT)"
            Dim Y2 As Short = 1

            If Not Seleciona_Arquivo(Ps1, Ps2, Ps3, Ps4, Y1, Ws, Y2) Then
                txtNMArquivoIntegracao.Clear()
            Else
                txtNMArquivoIntegracao.Text = cmd.FileName
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches the button-bar buttons named "Grade" and "Executa"; errors are shown as
    ''' translated messages.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Grade"
                    cmdGradeCampos_Click()
                Case "Executa"
                    cmdGrava_Click()
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the import: it validates the inputs, opens the source file, lists the file's
    ''' fields, reads the destination table's columns, writes a default mapping file and locks the
    ''' setup controls. It leaves locNumeroArquivo open and positioned at the first data line for
    ''' cmdGrava_Click, and it enables Executa only when at least one column was found.
    ''' </summary>
    Private Sub cmdGradeCampos_Click()

        Dim I, Ps2, Ps4, Y1, Y, J As Short
        Dim canArq As Short
        Dim Ws As Object = Nothing
        Dim Cs1 As String
        Dim Ps5 As String
        Dim CD() As glbCamposTabela

        On Error GoTo trataErro
        ' Table, source file and format are required; a separator is required only for delimited
        ' files.
        If Not funCampoPreenchido(cboTabela) Then Exit Sub
        If Not funCampoPreenchido(txtNMArquivoIntegracao) Then
            Exit Sub
        End If

        If Not funCampoPreenchido(cboTipoFormatacao) Then Exit Sub

        If cboTipoFormatacao.ListIndex = 0 Then
            If Not funCampoPreenchido(txtSeparadorCampo) Then
                Exit Sub
            End If
        End If

        locCboTabela = cboTabela.Text

        chkinPreencherGrade.Enabled = True

        ' From here, errors are checked through Err.Number after each file operation; closing
        ' locNumeroArquivo first releases a file left open by an earlier Grade.
        On Error Resume Next
        'Cria elementos com os nomes dos campos e tamanhos

        FileClose6(locNumeroArquivo)
        Err.Number = 0

        glbArqIntegracaoAberto = True

        locNomeArquivo = txtNMArquivoIntegracao.Text
        locNomeTabelaBaseDados = "VAR_TABELA" & BuscaCodigoTabela(cboTabela.Text)

        locNumeroArquivo = FreeFile6(0)

        FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number <> 0 Then
            supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo, vbCritical)
            supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If

        glbArqIntegracaoAberto = True
        ' Fixed-width files never have a header line.
        If cboTipoFormatacao.ListIndex = 1 Then
            chkNmCamposPrimeiraLinha.Value = 0
        End If

        If cboTipoFormatacao.ListIndex = 1 Then

        ElseIf chkNmCamposPrimeiraLinha.Value = 1 Then    ' type delimitado e nomes campos
            If Not EOF6(locNumeroArquivo) Then
                locRegistro = FileLineInput6(locNumeroArquivo)
                Ps4 = 1                              ' num coluna da linha;
                I = 1                                ' num campo
                ReDim TabArquivoIntegracao(0)
                ' Only text followed by a separator becomes a field, so "a&b&c&" gives three
                ' fields and "a&b&c" gives two; glbQtdCampos counts them.
                Do While InStr(Ps4, locRegistro, Trim(txtSeparadorCampo.Text)) <> 0
                    ReDim Preserve TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1) + 1)
                    Y1 = InStr(Ps4, locRegistro, Trim(txtSeparadorCampo.Text)) - 1
                    TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nmcampo2 = Mid(locRegistro, Ps4, Y1 - Ps4 + 1)
                    TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                    TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = CStr(I)
                    Ps4 = Y1 + Len6(Trim(txtSeparadorCampo.Text)) + 1
                    I = I + 1

                    glbQtdCampos += 1
                Loop
                tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
                tgrArquivoIntegracao.RowIndex = UBound6(TabArquivoIntegracao, 1)
            End If

            If UBound6(TabArquivoIntegracao, 1) > 0 Then
                tgrArquivoIntegracao.RowIndex = 1

                tgrArquivoIntegracao.Refresh(0)
            End If
        Else
            ' Without a header, the fields of the first line are named "Parte1", "Parte2" and so
            ' on.
            If Not EOF6(locNumeroArquivo) Then
                locRegistro = FileLineInput6(locNumeroArquivo)
                Ps4 = 1                              ' num coluna da linha;
                I = 1                                ' num campo

                ReDim TabArquivoIntegracao(0)
                Do While InStr(Ps4, locRegistro, Trim(txtSeparadorCampo.Text)) <> 0
                    ReDim Preserve TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1) + 1)

                    Y1 = InStr(Ps4, locRegistro, Trim(txtSeparadorCampo.Text)) - 1
                    TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nmcampo2 = "Parte" & CStr(I)
                    TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0

                    TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = CStr(I)

                    tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
                    tgrArquivoIntegracao.RowIndex = UBound6(TabArquivoIntegracao, 1)

                    Ps4 = Y1 + Len6(Trim(txtSeparadorCampo.Text)) + 1
                    I = I + 1

                    glbQtdCampos += 1
                Loop

                If UBound6(TabArquivoIntegracao, 1) > 0 Then
                    tgrArquivoIntegracao.RowIndex = 1
                    tgrArquivoIntegracao.Refresh(0)
                End If
            End If

            ' The file is closed and reopened so that the first line, read here only to count
            ' fields, is also imported.
            FileClose6(locNumeroArquivo)
            Err.Number = 0
            locNomeArquivo = txtNMArquivoIntegracao.Text

            locNumeroArquivo = FreeFile6(0)

            FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

            If Err.Number <> 0 Then
                supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo, vbCritical)
                FileClose6(locNumeroArquivo)
                Err.Number = 0
                supLimpaForm(Form)
                Exit Sub
            End If

            glbArqIntegracaoAberto = True
        End If

        ' A delimited file whose first line has no separator cannot be mapped, so the form is
        ' cleared.
        If cboTipoFormatacao.ListIndex = 0 And glbQtdCampos = 0 Then
            supSMsgBox("Arquivo de integração não contém delimitador de campos.", vbCritical)
            FileClose6(locNumeroArquivo)
            Err.Number = 0
            glbArqIntegracaoAberto = False
            supLimpaForm(Form)
            Exit Sub
        End If

        Cs1 = ""

        glbchUnica = ""


        ' Reads a single row only to get the DAO Fields collection, which gives each column's
        ' name, type code and size.
        glbSQL = "SELECT TOP 1 * from " & locNomeTabelaBaseDados

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpTabela) Then
            supLimpaForm(Form)
            Exit Sub
        End If
        locnmCpoContador = ""

        ReDim CD(0)

        ' Platforms other than 1 also read the catalog, in column order. This gives the declared
        ' lengths that replace the DAO size of type 10 columns and, on platform 2, the
        ' auto-numbered column (autoval not Null).
        If glbPlataforma <> 1 Then
            If glbPlataforma = 2 Then
                glbSQL = "Select syscolumns.NAME as name, systypes.name as Type, syscolumns.length as size, " &
                " syscolumns.autoval"
                glbSQL &= " from (syscolumns inner join sysobjects on"
                glbSQL &= " syscolumns.id=sysobjects.id)"
                glbSQL &= " inner join systypes on"
                glbSQL &= " systypes.xtype= syscolumns.xtype and"
                glbSQL &= " systypes.xusertype = syscolumns.xusertype"
                glbSQL = glbSQL & " where  sysobjects.name='" & locNomeTabelaBaseDados & "'"
                glbSQL &= " and sysobjects.type ='U'"
                glbSQL &= " ORDER BY syscolumns.colid"

            Else
                glbSQL = "select COLUMN_NAME as name, DATA_TYPE as type, DATA_LENGTH as ""size"" from USER_tab_columns WHERE"
                glbSQL = glbSQL & " TABLE_NAME='" & UCase(locNomeTabelaBaseDados) & "' ORDER BY COLUMN_ID"
            End If
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                supLimpaForm(Form)
                Exit Sub
            End If

            Do While Not glbSnapShot.EOF
                ReDim Preserve CD(UBound6(CD, 1) + 1)
                CD(UBound6(CD, 1)).nmCampo = UCase(glbSnapShot("Name").Value)
                CD(UBound6(CD, 1)).vlTamanhoCampo = glbSnapShot("Size").Value
                If glbPlataforma = 2 Then
                    If Not IsNull(glbSnapShot("autoval").Value) Then
                        locnmCpoContador = UCase(glbSnapShot("Name").Value)
                    End If
                End If
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
        End If

        On Error Resume Next

        ' The default mapping file is named from the first eight characters of the table text and
        ' placed in the application folder. If it cannot be opened, Ps5 is cleared, so nothing is
        ' written and the label stays blank.
        Ps5 = App6.Path & "\" & Trim(Mid(cboTabela.Text & String6(8, " "), 1, 8)) & ".ESP"

        canArq = FreeFile6(0)
        FileOpen6(canArq, Ps5, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number <> 0 Then
            If Err.Number = 70 Then
                glbMsg = "Arquivo de Especificações de Importação: " & Ps5
                glbMsg &= Chr(10) & " está sendo utilizado em modo exclusivo por outro usuário."
                supSMsgBox(glbMsg, vbCritical)
            Else
                supSMsgBox("Erro na Abertura do Arquivo de Especificações de Importação: " & Ps5, vbCritical)
            End If
            Ps5 = ""
            Err.Number = 0
        End If

        ReDim TabTabelaDBArquivo(0)
        I = 0 : Ps2 = 0
        For J = 0 To snpTabela.Fields.Count - 1
            I = I + 1
            ' For the table shown as DEBITO, NRNOSSONUMERO is left out of the mapping on platform
            ' 3 and handled as type 7 on platform 2.
            If UCase(cboTabela.Text) = "DEBITO" And
               UCase(snpTabela.Fields(J).Name) = "NRNOSSONUMERO" And glbPlataforma = 3 Then
                GoTo PX40
            End If

            ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpTabela.Fields(J).Name

            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpTabela.Fields(J).Type
            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).vlTamanhoCampo = snpTabela.Fields(J).Size

            If UCase(cboTabela.Text) = "DEBITO" And
               UCase(snpTabela.Fields(J).Name) = "NRNOSSONUMERO" And glbPlataforma = 2 Then
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = 7
            End If

            If TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = 10 And Not glbPlataforma = 1 Then
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).vlTamanhoCampo = CD(I).vlTamanhoCampo
            End If

            Ps2 = Ps2 + 1

            ' By default column N maps to file field N; the counter column maps to 0, which means
            ' it has no source.
            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = If(UCase(snpTabela.Fields(J).Name) = locnmCpoContador, "0", CStr(Ps2))

            tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
            tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)
            Cs1 = ""

            ' The translated name replaces a known two-letter prefix with a word: "dtVenc" becomes
            ' "Data Venc", stored in lower case as "data venc".
            Select Case LCase(Mid(snpTabela.Fields(J).Name, 1, 2))
                Case "cd"
                    Cs1 = "Código "
                Case "dt"
                    Cs1 = "Data "
                Case "pc"
                    Cs1 = "Percentual "
                Case "tp"
                    Cs1 = "Tipo "
                Case "ds"
                    Cs1 = "Descrição "
                Case "nr"
                    Cs1 = "Número "
                Case "in"
                    Cs1 = "Indicador "
                Case "nm"
                    Cs1 = "Nome "
                Case "hr"
                    Cs1 = "Hora "
                Case "id"
                    Cs1 = "Identificador "
                Case "vl"
                    Cs1 = "Valor "
                Case "qt"
                    Cs1 = "Qtdade "
                Case "st"
                    Cs1 = "Situação "
                Case "na"
                    Cs1 = "Descrição "
                Case "sg"
                    Cs1 = "Sigla "
            End Select

            ' For an unknown prefix in a VAR_TABELA table, the number that starts at the sixth
            ' character of the column name is looked up with ProcuraCampoBoletimVar. A name that
            ' is found is shown after a three-digit prefix, so 7 gives "007-" followed by that
            ' name; a name that is not found leaves the raw column name.
            If Cs1 = "" Then
                If InStr(1, locNomeTabelaBaseDados, "VAR_TABELA", vbTextCompare) > 0 Then
                    Ws = Mid(locNomeTabelaBaseDados, InStr(locNomeTabelaBaseDados, "VAR_TABELA") + 10)
                    Y = CShort(Mid(snpTabela.Fields(J).Name, 6))

                    Cs1 = ProcuraCampoBoletimVar(Ws, Y)
                    If Cs1 = "" Then
                        Cs1 = snpTabela.Fields(J).Name
                    Else
                        Cs1 = Format6(Y, "000", 0, 0) & "-" & Cs1
                    End If
                Else
                    Cs1 = snpTabela.Fields(J).Name
                End If
            Else
                Cs1 = Cs1 & Mid(snpTabela.Fields(J).Name, 3)
            End If

            ' The counter column is marked "(Contador)" in the grid.
            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = LCase(Cs1) & If(UCase(snpTabela.Fields(J).Name) = locnmCpoContador, " (Contador)", "")

PX40:
            ' Each column is written to the mapping file in the format that
            ' chkinPreencherGrade_Click reads back.
            If Ps5 <> "" Then
                FilePrintLine6(canArq,
                              TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido & "@",
                              SPC(0),
                              TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao & "@",
                              SPC(0),
                              TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial & "@",
                              SPC(0),
                              TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes & "@")
            End If
        Next J
        If Ps5 <> "" Then
            FileClose6(canArq)
        End If
        lblnmArqParametros.Caption = Ps5

        ' With no columns, the source file is closed and the form is cleared.
        If UBound6(TabTabelaDBArquivo, 1) > 0 Then
            tgrTabelaDB.RowIndex = 1
            tgrTabelaDB.ColumnIndex = 2
            tgrTabelaDB.Refresh(0)
        Else
            supSMsgBox("Tabela " & cboTabela.Text & " não contém campos definidos!", vbCritical)
            FileClose6(locNumeroArquivo)
            Err.Number = 0
            glbArqIntegracaoAberto = False
            supLimpaForm(Form)
            Exit Sub
        End If

        ' A fixed-width mapping uses only start and width, so the field-number column is hidden
        ' and editing starts at the start column.
        If cboTipoFormatacao.ListIndex = 1 Then
            tgrTabelaDB.ColumnVisible(2) = False
            tgrTabelaDB.ColumnIndex = 3
        Else
            tgrTabelaDB.ColumnVisible(2) = True
            tgrTabelaDB.ColumnStyle(2) = 34
        End If

        ' Setup controls are locked so that the table, file and format cannot change between Grade
        ' and Executa; sbbButtonBar_Limpa unlocks them.
        sbbButtonBar.Buttons("Executa").Enabled = True
        cboTabela.Enabled = False
        txtNMArquivoIntegracao.Enabled = False
        cboTipoFormatacao.Enabled = False
        txtSeparadorCampo.Enabled = False
        chkNmCamposPrimeiraLinha.Enabled = False

        tgrTabelaDB.Enabled = True
        tgrArquivoIntegracao.Enabled = cboTipoFormatacao.ListIndex = 0
        TrocaTab(picPrincipal, 1)

        Exit Sub

trataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Runs the import. It validates the mapping, asks for confirmation, saves the mapping, opens
    ''' the error file and optionally empties the table. It then reads every remaining source line
    ''' into TabTabelaDBArquivo and calls AlimentaTabela for it. It relies on cmdGradeCampos_Click
    ''' having filled both arrays and left locNumeroArquivo open. Whether the run finishes or is
    ''' cancelled, the files are closed, a summary is shown and the form is cleared.
    ''' </summary>
    Private Sub cmdGrava_Click()

        Dim i As Short
        Dim Col_Num, Col_Num2, Num_Elem As Short
        Dim Separated_Values() As Short
        Dim CD() As Short
        Dim K As Short
        Dim I1 As Short
        Dim Temp As Short
        Dim Y As Object
        Dim Y3, Y4, Nr_Campo As Short
        Dim Ps7 As String

        On Error GoTo trataErro

        locNomeTabelaBaseDados = "VAR_TABELA" & BuscaCodigoTabela(cboTabela.Text)


        Dim W As Short
        ' Empty widths and positions become "0", and a zero width forces position 0, so later
        ' CShort calls always receive a number.
        For W = 1 To UBound6(TabTabelaDBArquivo, 1)


            TabTabelaDBArquivo(W).inQtdadeBytes = If(TabTabelaDBArquivo(W).inQtdadeBytes = "", "0",
                TabTabelaDBArquivo(W).inQtdadeBytes)
            TabTabelaDBArquivo(W).inPosicaoInicial = If(TabTabelaDBArquivo(W).inPosicaoInicial = "" Or
                    TabTabelaDBArquivo(W).inQtdadeBytes = "0", "0", TabTabelaDBArquivo(W).inPosicaoInicial)

            ' In fixed-width mode, start and width must be both set or both zero, and a column
            ' flagged as both primary and unique must have a position.
            If cboTipoFormatacao.ListIndex = 1 Then
                If TabTabelaDBArquivo(W).inPosicaoInicial = "0" And TabTabelaDBArquivo(W).inQtdadeBytes <> "0" _
                    Or TabTabelaDBArquivo(W).inPosicaoInicial <> "0" And TabTabelaDBArquivo(W).inQtdadeBytes = "0" _
                   Then
                    supSMsgBox("Posição inicial e/ou largura inválida!", vbExclamation)
                    TrocaTab(picPrincipal, 1)
                    tgrTabelaDB.RowIndex = W
                    tgrTabelaDB.ColumnIndex = 3
                    Exit Sub
                End If
                If TabTabelaDBArquivo(W).inPosicaoInicial = "0" Then
                    If TabTabelaDBArquivo(W).chPrimaria = "*" And TabTabelaDBArquivo(W).chUnica = "*" Then
                        supSMsgBox("Campo chave com posição inicial e/ou largura inválida!", vbExclamation)
                        TrocaTab(picPrincipal, 1)
                        tgrTabelaDB.RowIndex = W
                        tgrTabelaDB.ColumnIndex = 3
                        Exit Sub
                    End If
                End If
            End If

        Next W


        ' A separator equal to the date delimiter would split dates into separate fields.
        If cboTipoFormatacao.ListIndex = 0 Then
            If Trim(txtSeparadorCampo.Text) = Trim(txtinDelimitadorData.Text) Then
                supSMsgBox("Separador de campo deve ser diferente do delimitador de data!", vbExclamation)
                TrocaTab(picPrincipal, 0)
                supVoltaCampo(txtSeparadorCampo)
                Exit Sub
            End If
        End If

        glbSQL = "ATENÇÃO:" & Chr(10)
        glbSQL &= "Antes da execução desta função é aconselhável que se faça um salvamento(backup) da base de dados." & Chr(10)
        glbSQL &= "Sem esse procedimento será impossível recuperar os dados caso haja algum problema durante a execução." & vbLf & vbLf
        glbSQL &= "Continuar a execução?"
        If supFMsgBox(glbSQL, vbQuestion Or vbYesNo, 0) = vbNo Then
            Exit Sub
        End If

        Dim nmArquivo As String
        Dim canArq As Short
        On Error Resume Next
        ' The edited mapping is saved as the first seven characters of the table text plus
        ' "G.ESP", separate from the default file that Grade writes; zero positions and widths are
        ' saved as blanks. Failing to open this file only shows a message, and the import
        ' continues.
        nmArquivo = App6.Path & "\" & Trim(Mid(cboTabela.Text & String6(7, " "), 1, 7)) & "G.ESP"
        canArq = FreeFile6(0)
        FileOpen6(canArq, nmArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number <> 0 Then
            If Err.Number = 70 Then
                glbMsg = "Arquivo de Especificações de Importação: " & nmArquivo
                glbMsg &= Chr(10) & " está sendo utilizado em modo exclusivo por outro usuário."
                supSMsgBox(glbMsg, vbCritical)
            Else
                supSMsgBox("Erro na Abertura do Arquivo de Especificações de Importação: " & nmArquivo, vbCritical)
            End If
            Err.Number = 0
        Else

            For i = 1 To UBound6(TabTabelaDBArquivo, 1)

                FilePrintLine6(canArq, TabTabelaDBArquivo(i).nmCampoTraduzido & "@",
                      SPC(0),
                      TabTabelaDBArquivo(i).nrCampoIntegracao & "@",
                      SPC(0),
                      If(CShort(TabTabelaDBArquivo(i).inPosicaoInicial) = 0, "", TabTabelaDBArquivo(i).inPosicaoInicial) & "@",
                      SPC(0),
                      If(CShort(TabTabelaDBArquivo(i).inQtdadeBytes) = 0, "", TabTabelaDBArquivo(i).inQtdadeBytes) & "@")

            Next i
            FileClose6(canArq)
        End If

        glbArqErrosAberto = False
        On Error Resume Next
        FileClose6(CInt(locNumeroArquivoErro))
        Err.Number = 0

        ' The error file takes the source name up to and including its first "." and adds "Err",
        ' so "clientes.txt" gives "clientes.Err". Failing to open it stops the run.
        locNomeArquivoErro = Mid(txtNMArquivoIntegracao.Text, 1, InStr(1, txtNMArquivoIntegracao.Text, ".", vbTextCompare)) & "Err"
        locNumeroArquivoErro = FreeFile6(0)
        FileOpen6(CInt(locNumeroArquivoErro), locNomeArquivoErro, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number <> 0 Then
            If Err.Number = 70 Then
                glbMsg = "Arquivo de Erros: " & locNomeArquivoErro
                glbMsg &= Chr(10) & " está sendo utilizado em modo exclusivo por outro usuário."
                supSMsgBox(glbMsg, vbCritical)
            Else
                supSMsgBox("Erro na Abertura do Arquivo de Erros: " & locNomeArquivoErro, vbCritical)
            End If
            Err.Number = 0
            txtNMArquivoIntegracao.Enabled = True
            TrocaTab(picPrincipal, 0)
            Exit Sub
        End If

        glbArqErrosAberto = True


        ' Writes a header whose column titles match the lines written by AlimentaTabela's
        ' TrataErro.
        FilePrintLine6(CInt(locNumeroArquivoErro), " ")
        FilePrintLine6(CInt(locNumeroArquivoErro), "           Erros na atualizacao da tabela: " & cboTabela.Text)

        FilePrintLine6(CInt(locNumeroArquivoErro), " ")
        FilePrintLine6(CInt(locNumeroArquivoErro), "Data/hora: " & Now)

        FilePrintLine6(CInt(locNumeroArquivoErro), " ")
        FilePrintLine6(CInt(locNumeroArquivoErro), "Arquivo de integracao: " & locNomeArquivo)

        FilePrintLine6(CInt(locNumeroArquivoErro), " ")
        FilePrintLine6(CInt(locNumeroArquivoErro), " ")

        FilePrintLine6(CInt(locNumeroArquivoErro), "Numero do Registro  Campo-----------------         " &
        "Cod. Erro   Descricao do Erro")
        FilePrintLine6(CInt(locNumeroArquivoErro), " ")

        ' From here on, database errors go to trataErro3, which can retry the failing statement.
        On Error GoTo trataErro3

        locProcessoCancelado = False

        Screen6.MousePointer = 11

        'Eliminando os dados...
        locEliminarDados = False
        If supFMsgBox("Eliminar os dados existentes na tabela: " & cboTabela.Text & "?", vbDefaultButton2 Or vbQuestion Or vbYesNo, 0) =
       vbYes Then
            locEliminarDados = True
        End If

        ' Platform 1 empties the table with DELETE and the other platforms with TRUNCATE TABLE. A
        ' failure skips the whole read loop and goes straight to closing the files.
        If locEliminarDados Then


            If glbPlataforma <> 1 Then
                glbSQL = "TRUNCATE TABLE [" & locNomeTabelaBaseDados & "]"

            Else
                glbSQL = "DELETE FROM [" & locNomeTabelaBaseDados & "]"
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                locProcessoCancelado = True
                GoTo PX30
            End If
        End If

        ' Shows the cancel form and moves panRegistroLido inside it with SetParent, so the record
        ' count appears there.
        With GPForms.frmCancelaProcesso
            .labnmProcesso.Caption = vbLf & "Importação de dados."
            .lblPrimeiraLinha0.FontBold = False
            .lblPrimeiraLinha0.Caption =
                "Origem.: " & Trim(txtNMArquivoIntegracao.Text)
            .lblPrimeiraLinha1.FontBold = False
            .lblPrimeiraLinha1.Caption = "Destino: " & locNomeTabelaBaseDados
            .lblPrimeiraLinha2.Caption = ""
            subRetiraEventos(GPForms.frmCancelaProcesso)
            GPForms.frmCancelaProcesso.Show(0, Nothing)
        End With

        Screen6.MousePointer = 0

        panRegistroLido.Visible = True
        panRegistroLido.Left = 350
        panRegistroLido.Top = 1450

        locParent = SetParent(panRegistroLido.hWnd, GPForms.frmCancelaProcesso.hWnd)

        GPForms.frmCancelaProcesso.labnmProcesso.Refresh()
        GPForms.frmCancelaProcesso.lblPrimeiraLinha0.Refresh()
        GPForms.frmCancelaProcesso.lblPrimeiraLinha1.Refresh()
        GPForms.frmCancelaProcesso.lblPrimeiraLinha2.Refresh()


        glbTotalRegistros = 0
        glbTotalErros = 0

        tgrTabelaDB.ColumnVisible(2) = cboTipoFormatacao.ListIndex <> 1
        Dim Col_Number As Short = 0
        locCpContadorAtivo = 0
        ' If the counter column has no source (field number 0 or above the column count in
        ' delimited mode, position 0 in fixed-width mode), its entry is removed by shifting the
        ' later entries down one place. The INSERT then leaves that column out and the database
        ' assigns the value.
        If locnmCpoContador <> "" Then
            For i = 1 To UBound6(TabTabelaDBArquivo, 1)
                If UCase(TabTabelaDBArquivo(i).nmCampo) = UCase(locnmCpoContador) Then
                    If Trim(txtSeparadorCampo.Text) <> "" Then
                        If CShort(TabTabelaDBArquivo(i).nrCampoIntegracao) = 0 Or
                            CShort(TabTabelaDBArquivo(i).nrCampoIntegracao) > UBound6(TabTabelaDBArquivo, 1) Then
                            Col_Number = i
                        End If
                    Else
                        If CShort(TabTabelaDBArquivo(i).inPosicaoInicial) = 0 Then
                            Col_Number = i
                        End If
                    End If
                End If
            Next i
            If Col_Number > 0 Then
                For i = Col_Number + 1 To UBound6(TabTabelaDBArquivo, 1)
                    TabTabelaDBArquivo(i - 1) = TabTabelaDBArquivo(i)
                Next i
                ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) - 1)
            End If
        End If

        ' Otherwise the counter column is supplied from the file. On platform 2 IDENTITY_INSERT is
        ' switched on, and locCpContadorAtivo makes AlimentaTabela repeat that setting in each
        ' INSERT.
        If glbPlataforma = 2 And locnmCpoContador <> "" And Col_Number = 0 Then
            If Not supCreateRecordset("SET IDENTITY_INSERT " & UCase(locNomeTabelaBaseDados) & " ON", 512, glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                supLimpaForm(Form)
                Exit Sub
            End If
            locCpContadorAtivo = True
            locCboTabela = cboTabela.Text
        End If

        Y = Nothing
        'Ajusta campos contendo mais de um indicador em seq.

        If Trim(txtSeparadorCampo.Text) <> "" Then
            Num_Elem = UBound6(TabTabelaDBArquivo, 1)
            Col_Num = CShort(Int((Num_Elem + 1) / 2))
            ReDim Separated_Values(UBound6(TabTabelaDBArquivo, 1))
            ReDim CD(UBound6(TabTabelaDBArquivo, 1))
            For i = 1 To UBound6(TabTabelaDBArquivo, 1)
                Separated_Values(i) = i
                CD(i) = CShort(TabTabelaDBArquivo(i).nrCampoIntegracao)
            Next i
            Do
                Col_Num2 = CShort(CDbl(Num_Elem + 1) / CDbl(Col_Num))
                K = 1
                For i = 1 To Col_Num2 - 1
                    Y = K + Col_Num - 1
                    If Y > Num_Elem - Col_Num Then
                        Y = Num_Elem - Col_Num
                    End If
                    For I1 = K To Y
                        If CD(I1) > CD(I1 + Col_Num) Then
                            Temp = CD(I1)
                            CD(I1) = CD(I1 + Col_Num)
                            CD(I1 + Col_Num) = Temp
                            Temp = Separated_Values(I1)
                            Separated_Values(I1) = Separated_Values(I1 + Col_Num)
                            Separated_Values(I1 + Col_Num) = Temp
                        End If
                    Next I1
                    K = K + Col_Num
                Next i
                Col_Num -= 1
            Loop While Col_Num > 0

        End If
        Ps7 = ""
        ' Each remaining line is one record; glbTotalRegistros numbers it for the error log.
        While Not EOF6(locNumeroArquivo)

            glbTotalRegistros += 1

            locRegistro = FileLineInput6(locNumeroArquivo)

            ' In delimited mode the line is scanned once from left to right. Y3 and Nr_Campo carry
            ' over between columns, so columns are taken in the reordered field order. A column
            ' that shares the previous column's field number copies the value already extracted,
            ' and a number of 0 or beyond the file's field list gives an empty value.
            If Trim(txtSeparadorCampo.Text) <> "" Then
                Nr_Campo = 0 : Y3 = 1
                For i = 1 To UBound6(CD, 1)
                    If CD(i) = 0 Or CD(i) > UBound6(TabArquivoIntegracao, 1) Then
                        Ps7 = ""
                    ElseIf CD(i) = Nr_Campo Then

                        Ps7 = TabTabelaDBArquivo(Separated_Values(i - 1)).dsConteudoCampo
                    Else
                        Ps7 = ""
                        Do While InStr(Y3, locRegistro, Trim(txtSeparadorCampo.Text)) <> 0
                            Y4 = InStr(Y3, locRegistro, Trim(txtSeparadorCampo.Text)) - 1
                            Nr_Campo += 1
                            If Nr_Campo = CD(i) Then
                                Ps7 = Mid(locRegistro, Y3, Y4 - Y3 + 1)
                                Y3 = Y4 + Len6(Trim(txtSeparadorCampo.Text)) + 1
                                Exit Do
                            End If
                            Y3 = Y4 + Len6(Trim(txtSeparadorCampo.Text)) + 1
                        Loop
                    End If
                    TabTabelaDBArquivo(Separated_Values(i)).dsConteudoCampo = Ps7
                Next i
            Else
                ' In fixed-width mode a column with position 0 gets an empty value. A line too
                ' short for a slice is padded on the right with "0" characters, so a missing tail
                ' becomes zeros instead of raising an error.
                For I1 = 1 To UBound6(TabTabelaDBArquivo, 1)
                    If CShort(TabTabelaDBArquivo(I1).inPosicaoInicial) = 0 Then
                        TabTabelaDBArquivo(I1).dsConteudoCampo = ""
                        GoTo ZZX10
                    End If

                    If Len6(locRegistro) < CShort(TabTabelaDBArquivo(I1).inPosicaoInicial) + CShort(TabTabelaDBArquivo(I1).inQtdadeBytes) - 1 Then
                        locRegistro = locRegistro & String6(
                                                    CShort(TabTabelaDBArquivo(I1).inPosicaoInicial) + CShort(TabTabelaDBArquivo(I1).inQtdadeBytes) - 1 - Len6(locRegistro), "0")
                    End If
                    TabTabelaDBArquivo(I1).dsConteudoCampo = Mid(locRegistro, CShort(TabTabelaDBArquivo(I1).inPosicaoInicial), CShort(TabTabelaDBArquivo(I1).inQtdadeBytes))

ZZX10:

                Next I1
            End If

            ' AlimentaTabela either inserts the record or logs it; the loop continues in both
            ' cases.
            AlimentaTabela()

            ' Every tenth record (a count ending in 0) updates the counter panel and checks for a
            ' cancel request, which the user must confirm.
            If Microsoft.VisualBasic.Right(CStr(glbTotalRegistros), 1) = "0" Then
                panRegistroLido.Caption = CStr(glbTotalRegistros)

                locProcessoCancelado = subVerificaCancelamento(GPForms.frmCancelaProcesso)

                If locProcessoCancelado Then

                    If supFMsgBox("Confirma cancelamento?", vbDefaultButton2 Or vbYesNo Or vbQuestion, 0) =
                        vbYes Then
                        Exit While
                    Else
                        locProcessoCancelado = False
                    End If
                End If
            End If

        End While

        panRegistroLido.Visible = False

        ' On the desktop the panel is moved back to this form before the cancel form is unloaded.
        If supAmbienteDesktop() Then
            locParent = SetParent(panRegistroLido.hWnd, CObj(Form).hWnd)
        End If

        Unload6(GPForms.frmCancelaProcesso)

' This point is also reached directly when emptying the table fails.
PX30:
        Screen6.MousePointer = 0

        FileClose6(locNumeroArquivo)
        glbArqIntegracaoAberto = False

        'Fecha arquivo de erros
        FileClose6(CInt(locNumeroArquivoErro))
        glbArqErrosAberto = False

        Dim Msg_Final As String = ""

        If locProcessoCancelado Then
            Msg_Final = "A importação para " & cboTabela.Text & " está cancelada! Os registro(s) processado(s) foram ignorado(s)."
        Else
            Msg_Final = "A importação para " & cboTabela.Text & " está completa. " & vbCr &
                    CStr(glbTotalRegistros) & " registro(s) processado(s)."
        End If
        ' When there were no errors the error file is deleted; otherwise its name is reported.
        If glbTotalErros = 0 Then
            Msg_Final = Msg_Final & vbCr & " Nenhum erro detectado."
            ' remove arquivo de erros
            On Error Resume Next
            Kill(locNomeArquivoErro)
        Else
            Msg_Final = Msg_Final & vbCr & "Ocorreram " & CStr(glbTotalErros) & " erro(s)." &
                    vbCr & "Os erros estão descritos no arquivo " & locNomeArquivoErro
        End If
        supSMsgBox(Msg_Final, vbInformation)

        ' Passes the table code, the part of the name after "VAR_TABELA", to
        ' DeletaFiltroResultado.
        DeletaFiltroResultado(0, 0, "Var_Tabela", Mid(locNomeTabelaBaseDados, 11))

        supLimpaForm(Form)

        Exit Sub

' Error codes 3261 and 3262 offer to retry the failing statement with Resume; declining rolls back
' with supRollback and clears the form. Other errors go to supVerificaErro: a result of 1 retries,
' 2 clears the form, and anything else just leaves.
trataErro3:
        DBEngine6.Idle(Nothing)

        If Err.Number = 3261 Or Err.Number = 3262 Then
            If supFMsgBox("Tabela está sendo utilizada de modo exclusivo por outro usuário. Deseja tentar novamente?", vbQuestion Or vbYesNo, 0) =
                vbYes Then
                Resume
            End If
            supRollback()
            Screen6.MousePointer = 0

            supLimpaForm(Form)
            Exit Sub
        End If

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Exit Sub
            Case Else
                Exit Sub
        End Select

' Errors raised before the import starts are reported, and the form is cleared.
trataErro:

        supTrataErro(Err, Nothing)

        supLimpaForm(Form)
    End Sub

    ''' <summary>
    ''' Restores the form to its initial state: default format, separator "&amp;", date delimiter
    ''' "/", empty mapping arrays and grids, unlocked setup controls and Executa disabled. It also
    ''' switches IDENTITY_INSERT off if cmdGrava_Click had switched it on, and closes any file that
    ''' the open flags still mark as open.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        On Error GoTo trataErro

        sbbButtonBar.Buttons("Limpa").Enabled = True
        cboTabela.Enabled = True
        cboTipoFormatacao.Enabled = True

        cboTipoFormatacao.ListIndex = 0
        cboFormatoDataO.ListIndex = 0
        chkAno4Digitos.Value = 0
        txtSeparadorCampo.Enabled = True
        txtSeparadorCampo.Text = "&"
        txtinDelimitadorData.Text = "/"

        chkNmCamposPrimeiraLinha.Enabled = True
        chkNmCamposPrimeiraLinha.Value = 0

        txtNMArquivoIntegracao.Enabled = True
        chkinPreencherGrade.Value = 0
        chkinPreencherGrade.Enabled = False

        lblnmArqParametros.Caption = ""

        sbbButtonBar.Buttons("Executa").Enabled = False
        tgrTabelaDB.Enabled = False
        tgrArquivoIntegracao.Enabled = False

        ReDim TabTabelaDBArquivo(0)
        tgrTabelaDB.Rows = 0
        tgrTabelaDB.Refresh(0)

        ReDim TabArquivoIntegracao(0)
        tgrArquivoIntegracao.Rows = 0
        tgrArquivoIntegracao.Refresh(0)

        locnmCpoContador = ""
        If glbPlataforma = 2 And locCpContadorAtivo Then

            If Not supCreateRecordset("SET IDENTITY_INSERT " & locCboTabela & " OFF", 512, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                supLimpaForm(Form)
                Exit Sub
            End If
            locCpContadorAtivo = False
            locCboTabela = ""
        End If

        If glbArqIntegracaoAberto Then
            glbArqIntegracaoAberto = False
            On Error Resume Next
            FileClose6(locNumeroArquivo)
            Err.Number = 0
        End If

        If glbArqErrosAberto Then
            glbArqErrosAberto = False
            On Error Resume Next
            FileClose6(CInt(locNumeroArquivoErro))
            Err.Number = 0
        End If

        TrocaTab(picPrincipal, 0)
        supVoltaCampo(txtNMArquivoIntegracao)

        Exit Sub

trataErro:
        supTrataErro(Err, Nothing)
    End Sub

#End Region

#Region "Eventos"
    '-----------------------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------------------
    Public Sub Form_Load()
        ' The order of the combo items fixes the ListIndex values tested elsewhere: format 0 is
        ' delimited and 1 is fixed width, and the date orders run from DMA to AMD. Table names are
        ' listed by MontaNomeTabelas.
        Try
            Screen6.MousePointer = 11

            glbContextIDFuncao = 9.05E+06

            ajustaPropriedadesPadrao(Form)

            locPrimeiraVez = True
            glbArqIntegracaoAberto = False
            glbArqErrosAberto = False

            locProcessoCancelado = False

            ' Enables tgrTabelaDB_FetchAttributes, which colours the counter column's row.
            tgrTabelaDB.Column(1).FetchAttributes = True

            cboTipoFormatacao.AddItem("Texto delimitado", -1)
            cboTipoFormatacao.AddItem("Texto largura fixa", -1)

            cboFormatoDataO.AddItem("DMA", -1)
            cboFormatoDataO.AddItem("DAM", -1)
            cboFormatoDataO.AddItem("MDA", -1)
            cboFormatoDataO.AddItem("MAD", -1)
            cboFormatoDataO.AddItem("ADM", -1)
            cboFormatoDataO.AddItem("AMD", -1)

            ' On the desktop, the tab control and its pages get fixed sizes.
            If supAmbienteDesktop() Then
                CObj(picPrincipal).Left = 60
                CObj(picPrincipal).Top = 760
                CObj(picPrincipal).Width = 8730
                CObj(picPrincipal).Height = 3615
                CObj(Pagina1).Width = 8475
                CObj(Pagina1).Height = 3150
                CObj(Pagina1).BorderStyle = 0
                CObj(Pagina2).Width = 8475
                CObj(Pagina2).Height = 3150
                CObj(Pagina2).BorderStyle = 0
            End If

            Pagina1.Visible = True
            Pagina2.Visible = True

            TrocaTab(picPrincipal, 0)

            MontaNomeTabelas()

            Screen6.MousePointer = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------------------
    Public Sub Form_Paint()
        ' The form is cleared and the grid cell handlers are set up on the first paint only.
        Try
            If locPrimeiraVez = True Then
                locPrimeiraVez = False
                supLimpaForm(Form)
                supTGCellChange(tgrTabelaDB)
                supTGCellChange(tgrArquivoIntegracao)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the shared recordset and both files when the form unloads.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        Try
            If Not snpTabela Is Nothing Then
                snpTabela.Close()
            End If

            glbArqIntegracaoAberto = False
            FileClose6(locNumeroArquivo)

            glbArqErrosAberto = False
            FileClose6(CInt(locNumeroArquivoErro))

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "Funções"

    ''' <summary>
    ''' Returns True (-1) when the control holds text that is not a numeric zero. Otherwise it warns
    ''' the user, switches to the first tab, focuses the control and returns False, leaving glbErro
    ''' set to True.
    ''' </summary>
    Private Function funCampoPreenchido(ByVal parCampo As Object) As Short
        funCampoPreenchido = True
        glbErro = 0

        If Trim(parCampo.Text) = "" Then
            glbErro = True
        ElseIf IsNumeric6(parCampo.Text) Then
            If CDbl(parCampo.Text) = 0 Then
                glbErro = True
            End If
        End If

        If glbErro <> 0 Then
            supSMsgBox("Campo com conteúdo obrigatório!", vbExclamation)
            funCampoPreenchido = False
            TrocaTab(picPrincipal, 0)
            supVoltaCampo(parCampo)
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Fills cboTabela with display names for the tables whose names start with "VAR_TABELA"
    ''' followed by a digit. Each display name comes from ProcuraNomeTabela, given the part after
    ''' the prefix, and the first entry is selected.
    ''' </summary>
    Private Sub MontaNomeTabelas()

        Dim cd(25) As String

        cboTabela.ListIndex = -1
        cboTabela.Clear()


        Dim i As Short


        ' Platform 1 reads the table definitions directly, skipping system objects, names starting
        ' with MSYS and linked tables (a non-empty Connect).
        If glbPlataforma = 1 Then
            For i = 0 To glbDataBaseEmpresa.TableDefs.Count - 1

                If Not (glbDataBaseEmpresa.TableDefs(i).Attributes And dbSystemObject) And
                    Not UCase(glbDataBaseEmpresa.TableDefs(i).Name) Like "MSYS*" Then
                    If glbDataBaseEmpresa.TableDefs(i).Connect = "" AndAlso
                    UCase(Mid(glbDataBaseEmpresa.TableDefs(i).Name, 1, 10)) = "VAR_TABELA" And
                    IsNumeric6(Mid(glbDataBaseEmpresa.TableDefs(i).Name, 11, 1)) Then
                        cboTabela.AddItem(ProcuraNomeTabela(Mid(glbDataBaseEmpresa.TableDefs(i).Name, 11)), -1)
                    End If
                End If
            Next i
        Else
            ' Other platforms query the catalog. The constant columns tabletype 1 and attributes 0
            ' let the shared filter below accept every row, so only the name-prefix check selects
            ' tables.
            If glbPlataforma = 2 Then
                glbSQL = "SELECT table_name as name, 1 as tabletype, 0 as attributes FROM INFORMATION_SCHEMA.TABLES " &
                "WHERE TABLE_TYPE= 'BASE TABLE' AND TABLE_NAME NOT LIKE 'USUARIO%' ORDER BY table_name"
            Else
                glbSQL = "select table_name as name, 1 as tabletype, 0 as attributes from USER_all_tables " &
                "WHERE TABLE_NAME NOT LIKE 'USUARIO%' AND INSTR(TABLE_NAME ,'VAR_TABELA',1,1)>0 ORDER BY table_name"
            End If


            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpTabela) Then
                supLimpaForm(Form)
                Exit Sub
            End If
        End If


        If glbPlataforma <> 1 Then


            Do While Not snpTabela.EOF
                'Apenas as tabelas do cadastro que têm variáveis
                If (snpTabela("attributes").Value And dbSystemObject) = 0 _
                    And snpTabela("TableType").Value = 1 Then

                    If UCase(Mid(snpTabela("Name").Value, 1, 10)) = "VAR_TABELA" And
                    IsNumeric6(Mid(snpTabela("Name").Value, 11, 1)) Then
                        cboTabela.AddItem(ProcuraNomeTabela(Mid(snpTabela("Name").Value, 11)), -1)
                    End If
                End If
                snpTabela.MoveNext()
            Loop


        End If

        ' An empty list only shows a message, and the combo is left without a selection.
        If cboTabela.ListCount = 0 Then
            supSMsgBox("O banco de dados não tem tabela(s) definida(s).", vbInformation)
            Exit Sub
        End If

        cboTabela.ListIndex = 0

    End Sub

    ''' <summary>
    ''' Shows the file dialog until the chosen name contains the expected extension anywhere,
    ''' ignoring case. Returns 0 when the dialog fails or is cancelled (CancelError makes a cancel
    ''' raise an error) or when the name is empty. For any action other than 2, it also returns 0
    ''' when the file does not exist.
    ''' </summary>
    Private Function Seleciona_Arquivo(
                                      pFlags As Integer, pDefaultExt As String,
                                      pFilename As String, pDialogTitle As String,
                                      pFilterIndex As Short, pFilter As String,
                                      pAction As Short) As Short

        Seleciona_Arquivo = True

        Do While True
            On Error Resume Next
            cmd.CancelError = True

            cmd.Flags = pFlags
            cmd.DefaultExt = pDefaultExt
            cmd.FileName = pFilename
            cmd.DialogTitle = pDialogTitle
            cmd.FilterIndex = pFilterIndex
            cmd.Filter = pFilter
            cmd.Action = pAction
            If Err.Number <> 0 Then Return 0
            If cmd.FileName = "" Then Return 0

            If InStr(1, cmd.FileName, pDefaultExt, vbTextCompare) > 0 Then
                Exit Do
            Else
                supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt, vbInformation)
            End If
        Loop

        On Error Resume Next
        If pAction <> 2 Then
            If Dir6(cmd.FileName, FileAttribute.Normal) = "" Then
                Seleciona_Arquivo = False
            End If
        End If

    End Function

    ''' <summary>
    ''' Dragging from the field-name column selects that row, which tgrTabelaDB_DragDrop then reads
    ''' as the source field.
    ''' </summary>
    Public Sub tgrArquivoIntegracao_CellDrag(ByVal Row As Integer, ByVal Col As Short)
        Try
            If Col = 1 Then
                tgrArquivoIntegracao.RowIndex = Row
                tgrArquivoIntegracao.ColumnIndex = Col
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Virtual grid whose rows are TabArquivoIntegracao indexes; it shows each field's name and
    ''' number.
    ''' </summary>
    Public Sub tgrArquivoIntegracao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrArquivoIntegracao.Fetch
        Try
            Select Case Col
                Case 1
                    Value = Trim(TabArquivoIntegracao(Row).nmcampo2)
                Case 2
                    Value = Trim(TabArquivoIntegracao(Row).nrcampoIntegracao2)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Column 1 (the translated name) is not editable, so the cursor moves on to the field-number
    ''' column.
    ''' </summary>
    Public Sub tgrTabelaDB_CellChange()
        Try
            If tgrTabelaDB.ColumnIndex = 1 Then
                tgrTabelaDB.ColumnIndex = 2
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the field number of the row selected in tgrArquivoIntegracao into the destination
    ''' column under the pointer, asking first when the cell already has a value.
    ''' </summary>
    Public Sub tgrTabelaDB_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single)

        Try
            If tgrTabelaDB.ColumnText(CShort(tgrTabelaDB.ColumnIndex)) <> "" Then
                glbSQL = "Confirma a alteração do número da parte?"

                If CShort(supFMsgBox(glbSQL, vbYesNo Or vbQuestion, 0)) = vbNo Then
                    Exit Sub
                End If
            End If

            TabTabelaDBArquivo(tgrTabelaDB.RowIndex).nrCampoIntegracao = TabArquivoIntegracao(tgrArquivoIntegracao.RowIndex).nrcampoIntegracao2
            tgrTabelaDB.Refresh(tgrTabelaDB.RowIndex)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' On the desktop, the grid follows the pointer so the drop lands on the row under it; the
    ''' column only moves to the right of the current one.
    ''' </summary>
    Public Sub tgrTabelaDB_DragOver(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single, ByRef state As Short)
        Try
            If supAmbienteDesktop() Then
                CObj(tgrTabelaDB).PointX = x
                CObj(tgrTabelaDB).PointY = Y

                If CObj(tgrTabelaDB).RowAtPoint > 0 And CObj(tgrTabelaDB).RowAtPoint <= tgrTabelaDB.Rows Then
                    tgrTabelaDB.RowIndex = CObj(tgrTabelaDB).RowAtPoint
                End If
                If CObj(tgrTabelaDB).ColumnAtPoint > 0 And tgrTabelaDB.ColumnIndex <= CObj(tgrTabelaDB).ColumnAtPoint Then
                    tgrTabelaDB.ColumnIndex = CObj(tgrTabelaDB).ColumnAtPoint
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Virtual grid in which row N shows TabTabelaDBArquivo(N): translated name, field number,
    ''' start and width.
    ''' </summary>
    Public Sub TgrTabelaDB_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrTabelaDB.Fetch
        Try
            Select Case Col
                Case 1
                    Value = Trim(TabTabelaDBArquivo(Row).nmCampoTraduzido)
                Case 2
                    Value = Trim(TabTabelaDBArquivo(Row).nrCampoIntegracao)
                Case 3
                    Value = Trim(TabTabelaDBArquivo(Row).inPosicaoInicial)
                Case 4
                    Value = Trim(TabTabelaDBArquivo(Row).inQtdadeBytes)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the row of the auto-numbered column in yellow on red.
    ''' </summary>
    Public Sub tgrTabelaDB_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)

        Try
            If locnmCpoContador = "" Then Exit Sub

            If locnmCpoContador = UCase(TabTabelaDBArquivo(Row).nmCampo) Then
                FgColor = RGB(255, 255, 0)
                BgColor = RGB(255, 0, 0)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Writes edited cells back into TabTabelaDBArquivo. For the field number, empty becomes "0",
    ''' and 0 or a value above glbQtdCampos means no source; this is refused for primary keys and
    ''' otherwise only announced. The width must be at most 255, and the start is stored unchecked.
    ''' </summary>
    Public Sub TgrTabelaDB_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrTabelaDB.CellValidate

        Try
            If Not supValidaCampo(tgrTabelaDB) Then Exit Sub

            Select Case Col
                Case 2
                    If TabTabelaDBArquivo(Row).nrCampoIntegracao = Trim(Value) Then Exit Sub
                    If Value = "" Then Value = "0"
                    If Value = "0" Or Val(Value) > glbQtdCampos Then
                        If TabTabelaDBArquivo(Row).chPrimaria = "*" Then
                            supSMsgBox("Campo chave com valor inválido.", vbInformation)
                            Cancel = True
                            Exit Sub
                        End If
                        If UCase(TabTabelaDBArquivo(Row).nmCampo) = locnmCpoContador Then
                            glbSQL = "Campo da tabela tem característica de numeração automática (contador)." & vbLf &
                                 "O valor para o campo será atribuído pelo banco de dados."
                        Else
                            glbSQL = "Campo da tabela será inicializado."
                        End If
                        supSMsgBox(glbSQL, vbInformation)
                    End If
                    TabTabelaDBArquivo(Row).nrCampoIntegracao = Trim(Value)
                Case 3
                    TabTabelaDBArquivo(Row).inPosicaoInicial = Trim(Value)

                Case 4
                    If Val(Value) > 255 Then
                        supSMsgBox("Largura do campo inválida.", vbInformation)
                        Cancel = True
                        Exit Sub
                    End If
                    TabTabelaDBArquivo(Row).inQtdadeBytes = Trim(Value)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Blocks digits (ASCII 48–57) in the date delimiter.
    ''' </summary>
    Public Sub txtinDelimitadorData_KeyPress(ByRef KeyAscii As Short)
        Try
            Select Case KeyAscii
                Case 48 To 57
                    KeyAscii = 0
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' On entry with an empty name, proposes the application folder plus the first eight characters
    ''' of the table text and ".txt".
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_Enter()
        Try
            If txtNMArquivoIntegracao.Text = "" Then
                Dim Cs1 As String = ""
                Dim I As Short
                If InStr(1, Mid(Trim(cboTabela.Text), 1, 8), " ", vbTextCompare) > 0 Then
                    For I = 1 To Len6(Trim(cboTabela.Text))
                        If Mid(cboTabela.Text, I, 1) <> " " Then
                            Cs1 = If(Cs1 = "", Mid(cboTabela.Text, I, 1), Cs1 & Mid(Trim(cboTabela.Text), I, 1))
                        End If
                    Next I
                End If

                If Microsoft.VisualBasic.Right(App6.Path, 1) = "\" Then
                    txtNMArquivoIntegracao.Text = App6.Path & Trim(Mid(cboTabela.Text, 1, 8)) & ".txt"
                Else
                    txtNMArquivoIntegracao.Text = App6.Path & "\" & Trim(Mid(cboTabela.Text, 1, 8)) & ".txt"
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the source file name: it must contain ".txt", the part after the last backslash must
    ''' not start with ".", and the file must exist.
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_Leave()
        Try
            If Not supValidaCampo(txtNMArquivoIntegracao) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(txtNMArquivoIntegracao) Then
                Exit Sub
            End If

            If InStr(1, txtNMArquivoIntegracao.Text, ".txt", vbTextCompare) <= 0 Then
                supSMsgBox("Extensão do arquivo difere de .TXT", vbInformation)
                supVoltaCampo(txtNMArquivoIntegracao)
                Exit Sub
            End If

            locnmDiretorio = ""
            locNmArquivo = ""
            Dim I As Short
            ' Scans from the end for the last backslash to split the text into locnmDiretorio and
            ' locNmArquivo; without a backslash the whole text is the file name.
            For I = Len6(txtNMArquivoIntegracao.Text) To 1 Step -1
                If InStr(I, txtNMArquivoIntegracao.Text, "\", vbTextCompare) > 0 Then
                    locnmDiretorio = Mid(txtNMArquivoIntegracao.Text, 1, InStr(I, txtNMArquivoIntegracao.Text, "\", vbTextCompare))
                    locNmArquivo = Mid(txtNMArquivoIntegracao.Text, Len6(locnmDiretorio) + 1, Len6(txtNMArquivoIntegracao.Text))
                    Exit For
                End If
            Next I
            If locNmArquivo = "" Then
                locNmArquivo = txtNMArquivoIntegracao.Text
            End If

            If Left(locNmArquivo, 1) = "." Or Left(locNmArquivo, 2) = "\." Then
                supSMsgBox("Nome do arquivo inválido.", vbInformation)
                supVoltaCampo(txtNMArquivoIntegracao)
                Exit Sub
            End If

            If Dir6(txtNMArquivoIntegracao.Text, FileAttribute.Normal) = "" Then
                supSMsgBox("O caminho e/ou arquivo informado é inválido.", vbInformation)
                supVoltaCampo(txtNMArquivoIntegracao)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Blocks digits in the field separator, keeping it distinct from numeric field content.
    ''' </summary>
    Public Sub txtSeparadorCampo_KeyPress(ByRef KeyAscii As Short)
        Try
            Select Case KeyAscii
                Case 48 To 57
                    KeyAscii = 0
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Warns when "@" is chosen as the separator, since values such as e-mail addresses contain it.
    ''' </summary>
    Public Sub txtSeparadorCampo_Leave()
        Try
            If Not supValidaCampo(txtSeparadorCampo) Then Exit Sub

            If cboTipoFormatacao.ListIndex = 0 Then
                If Not supCampoPreenchido(txtSeparadorCampo) Then Exit Sub

                If txtSeparadorCampo.Text = "@" Then
                    locDsErro = "Alerta:" & vbLf
                    locDsErro &= "Caso você esteja importando dados de um Arquivo "
                    locDsErro &= "que contenha um campo com o endereço de Internet (Ex: nnnnn@pppppp.com.br), "
                    locDsErro &= "este separador de campo não é indicado (A importação "
                    locDsErro &= "se processará de forma incorreta, podendo ou não gerar "
                    locDsErro &= "o arquivo de erros)."
                    supSMsgBox(locDsErro, vbInformation)
                End If

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' ValidaTab can refuse the tab switch.
    ''' </summary>
    Public Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try
            If Not ValidaTab(Form, picPrincipal) Then Cancel = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


#End Region

End Class
