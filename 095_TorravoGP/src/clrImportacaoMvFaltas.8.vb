' Event handlers for a form that imports absence records from a text file, plus helpers for
' checking schedules. The handlers check the integration file path, the separators and the
' field-layout grid as the user leaves each control. The grid handler writes each edited cell into
' the TabTabelaDBArquivo entry for that row. VerificaEscala builds an employee's schedule through
' the global calendar routines and returns the hours held in glcHrsUnicoDiaEscala.
Imports System
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary.modSULIB
Imports GP.Dominio
Imports GP.DAO
Imports GP.Comum
Imports GP.Comum.modComum
Imports GP.Comum.glbGP0000A
Imports SUControls

Partial Public Class clrImportacaoMvFaltas

    Inherits SULibrary.SUControlador

    Dim locNomeArquivo As String = ""
    Dim locNomeArquivoErro As String = ""
    Dim locRegistro As String = ""
    Dim locNrRegistro As New VB6FixedString(14)
    Dim locNrErro As New VB6FixedString(5)
    Dim locDsErro As String = ""
    Dim locNmDiretorio As String = ""
    Dim locNmArquivo As String = ""
    Dim LocCodAusencia As String = ""
    Dim locAchouCodAusencia As String = ""

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Columns 2 to 5 are stored trimmed into the layout entry for Row, so the grid and
    ''' TabTabelaDBArquivo stay in step cell by cell.
    ''' </summary>
    Public Sub TgrTabelaDB_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrTabelaDB.CellValidate
        Try
            If Not supValidaCampo(tgrTabelaDB) Then Return

            Select Case Col

                Case 2 'NrCampoIntegracao

                    ' An empty integration field number is stored as "0", never as blank.
                    If Value = "" Then
                        Value = "0"
                    End If

                    TabTabelaDBArquivo(Row).nrCampoIntegracao = Trim(Value)

                Case 3 'InPosicaoInicial

                    TabTabelaDBArquivo(Row).inPosicaoInicial = Trim(Value)

                Case 4 'inQtdadeBytes

                    ' Val gives 0 for non-numeric text, so "abc" passes while "300" is refused and
                    ' the cell edit is cancelled.
                    If Val(Value) > 255 Then
                        supSMsgBox("Largura do campo inválida.", 64)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else
                        TabTabelaDBArquivo(Row).inQtdadeBytes = Trim(Value)
                    End If

                Case 5 'DsConteudoInformado

                    TabTabelaDBArquivo(Row).dsConteudoInformado = Trim(Value)

            End Select
        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub
    Public Sub txtdsFormatacao_Leave()
        Try
            If supValidaCampo(txtdsFormatacao) Then

                ' The file name is only derived when a formatting value was entered, and focus
                ' then moves to it for confirmation.
                If supCampoPreenchido(txtdsFormatacao) Then

                    PreenchetxtNMArquivoIntegracao()

                    supVoltaCampo(txtNMArquivoIntegracao)

                End If

            End If
        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Public Sub txtinDelimitadorData_KeyPress(ByRef KeyAscii As Short)
        Try
            Select Case KeyAscii

                ' Digits are discarded by zeroing KeyAscii, so the date delimiter can only be a
                ' non-numeric character.
                Case 48 To 57 ' Números 

                    KeyAscii = 0

            End Select
        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub
    Public Sub txtNMArquivoIntegracao_Leave()

        If Not supValidaCampo(txtNMArquivoIntegracao) Then Exit Sub
        If Not supCampoPreenchido(txtNMArquivoIntegracao) Then Exit Sub

        ' The test is case-insensitive and matches ".txt" anywhere in the text, so "FALTAS.TXT"
        ' passes as well as "a.txt.bak".
        If InStr(1, txtNMArquivoIntegracao.Text, ".txt", CompareMethod.Text) <= 0 Then
            supSMsgBox("Extensão do arquivo difere de .TXT", 64)
            supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If

        locNmDiretorio = ""
        locNmArquivo = ""

        ' Scanning backwards, the first index at which InStr still finds a backslash gives the
        ' last backslash: "C:\dados\faltas.txt" splits into "C:\dados\" and "faltas.txt".
        For Indice As Short = Len6(txtNMArquivoIntegracao.Text) To 1 Step -1
            If InStr(Indice, txtNMArquivoIntegracao.Text, "\", CompareMethod.Text) > 0 Then
                locNmDiretorio = Mid(txtNMArquivoIntegracao.Text, 1, InStr(Indice, txtNMArquivoIntegracao.Text, "\", CompareMethod.Text))
                locNmArquivo = Mid(txtNMArquivoIntegracao.Text, Len6(locNmDiretorio) + 1, Len6(txtNMArquivoIntegracao.Text))
                Exit For
            End If
        Next Indice

        ' With no backslash at all, the whole text is taken as the file name.
        If locNmArquivo = "" Then
            locNmArquivo = txtNMArquivoIntegracao.Text
        End If

        If Left(locNmArquivo, 1) = "." Or Left(locNmArquivo, 2) = "\." Then
            supSMsgBox("Nome do arquivo inválido.", 64)
            supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If

        ' From here on, runtime errors are not raised, so an error from Dir6 does not reach the
        ' caller.
        On Error Resume Next

        If Dir6(txtNMArquivoIntegracao.Text, FileAttribute.Normal) = "" Then
            supSMsgBox("O caminho e/ou arquivo informado é inválido.", 64)
            supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If

    End Sub

    Public Sub txtSeparadorCampo_KeyPress(ByRef KeyAscii As Short)
        Try
            Select Case KeyAscii

                ' Digits are discarded here too, so a numeric separator cannot be typed.
                Case 48 To 57 ' Números

                    KeyAscii = 0

            End Select
        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Public Sub txtSeparadorCampo_Leave()
        Try
            If supValidaCampo(txtSeparadorCampo) Then

                ' Only the first formatting type in the combo makes the field separator a required
                ' field.
                If cboTipoFormatacao.ListIndex = 0 Then
                    supCampoPreenchido(txtSeparadorCampo)
                End If
            End If
        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub


    Private Function Verifica_Intervalo(ByVal PInicio As String, ByVal PFinal As String, ByVal LocSituacao As String) As String

        Dim DataInicio As String = ""
        Dim DataFinal As String = ""

        ' Both dates are formatted as year/month/day, and a PFinal that is not a date falls back
        ' to PInicio; the function returns "OK" for any input.
        DataInicio = Format6(PInicio, "yyyy/mm/dd", 0, 0)
        Verifica_Intervalo = "OK"

        If IsDate6(PFinal) Then
            DataFinal = Format6(PFinal, "yyyy/mm/dd", 0, 0)
        Else
            DataFinal = Format6(PInicio, "yyyy/mm/dd", 0, 0)
        End If

    End Function

    Private Function VerificaEscala(ByVal PMatricula As Int32, ByVal PContrato As Int16, ByVal PTipo As String, ByVal PData As String, _
                            ByVal PDataFinal As String, ByVal PEscala As Int16, ByVal PFilial As Int16) As Double
        Dim locFilial As Int16

        Dim locLocalTrabalho As String = ""

        ' The schedule is only built while the global hours value is zero; otherwise it is
        ' returned unchanged.
        If glcHrsUnicoDiaEscala = 0 Then

            'Atribuir o periodo para utilizar na rotina dos feriados
            If PDataFinal <> "" Then
                glbParametro = PDataFinal
            Else
                ' With no end date, the holiday period is set to 30 days after PData, e.g. 01/03
                ' gives 31/03.
                glbParametro = CStr(VB6VariantMethods.DateAdd6("d", 30, PData))
            End If

            locFilial = PFilial
            locLocalTrabalho = BuscaInstalacaoFeriado(CStr(PMatricula), CStr(PContrato), CStr(locFilial))

            ' BuscaInstalacaoFeriado returns "workplace@flag"; a flag of "0" resets the branch to
            ' 0, so "LOC1@0" gives branch 0 and workplace "LOC1".
            If Mid(locLocalTrabalho, InStr(locLocalTrabalho, "@") + 1) = "0" Then
                locFilial = 0
            End If

            locLocalTrabalho = Mid(locLocalTrabalho, 1, InStr(locLocalTrabalho, "@") - 1)

            Calendario_A0_GeraEscala(PData, PEscala, locFilial, locLocalTrabalho, False, True)

            'Rotina que mostra todo o calendário do empregado
            Calendario_A0_HrsEscala(PEscala)

        End If

        ' Returns whatever glcHrsUnicoDiaEscala holds after the calendar calls.
        VerificaEscala = glcHrsUnicoDiaEscala

    End Function
    Public Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try
            ' The tab change is cancelled while ValidaTab rejects the current tab's fields.
            If Not ValidaTab(Form, picPrincipal) Then
                Cancel = True
            End If
        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub
    Public Sub picPrincipal_Click(ByRef value As Short)

        ' Both pages stay visible on either tab, and focus goes to the tab's first control only if
        ' that control is enabled.
        Select Case picPrincipal.Tab

            Case 0
                Pagina1.Visible = True
                Pagina2.Visible = True
                If txtNMArquivoIntegracao.Enabled Then
                    supVoltaCampo(txtNMArquivoIntegracao)
                End If

            Case 1
                Pagina1.Visible = True
                Pagina2.Visible = True
                If tgrTabelaDB.Enabled Then
                    supVoltaCampo(tgrTabelaDB)
                End If

        End Select

    End Sub


End Class
