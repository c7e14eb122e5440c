' Exports a validation rule's result data to an Excel workbook through late-bound COM automation,
' reusing a running Excel instance when there is one. funSaveXLS loads the rule's record with
' CarregarRegra and uses it for the file name and the heading rows. It writes the data blocks
' through subAdicionaContainerXLS, in a layout that depends on GetTipoRegistro and on whether the
' data carries a Titulo column. It then saves the workbook and returns its path. The caller's
' cursor position in parDados is saved before the cursor is moved and put back at finaliza.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports SUControls

Imports SULibrary

Imports GARMETIX.Financeira.Utils

Imports VBLibrary

Imports System.Windows.Forms


Partial Public Class clsValidacoesConferencias
#Region "funSaveXLS"
    ''' <summary>
    ''' Grava o Arquivo em Formato XLS Excel
    ''' </summary>
    Private Function funSaveXLS(ByVal parIdRegra As String, ByVal parDados As SULibrary.clsContainer, Optional ByVal parDiretorio As String = "") As String

        Dim objExcel As Object = Nothing
        Dim objWorksheet As Object = Nothing
        Dim objWorkBook As Object = Nothing

        Dim oRSFormatado As SULibrary.clsContainer
        ' Records whether Excel was already running, so that only an instance started here is quit
        ' at the end.
        Dim mblnExcelAberto As Boolean
        Dim mintLinha As Integer

        ' Width in columns used to merge the heading rows in the system layout.
        Dim mintColunaNumerica As Short

        Dim mstrNome As String = ""
        Dim mstrNomeArquivo As String
        Dim mintIndexOld As Integer

        On Error GoTo trata_erro


        ' With no data or no rows the function returns Nothing and no workbook is created.
        If parDados Is Nothing Then Exit Function
        If parDados.EOF Then Exit Function

        ' GetObject raises an error when no Excel instance is running; Resume Next leaves objExcel
        ' as Nothing, which sends control to CreateObject6.
        On Error Resume Next
        objExcel = GetObject("Excel.Application")
        If objExcel Is Nothing Then
            'Se o Excel não estiver iniciado, inicia uma nova instância...
            objExcel = VB6Methods.CreateObject6("Excel.Application", "")
        Else
            'Avisa que o Excel já estava aberto
            mblnExcelAberto = True
        End If

        ' Restores normal handling so that later failures reach trata_erro.
        On Error GoTo trata_erro

        objWorkBook = objExcel.Workbooks.Add
        objWorksheet = objWorkBook.Worksheets(1)

        ' The loaded rule record supplies cdCodigo, dsRegra, dsDocumentacao and MensagemCritica
        ' for the name and headings.
        oRSFormatado = Me.CarregarRegra(parIdRegra, #12/30/1899#, True, 0)

        ' Saved so finaliza can put the caller's cursor back.
        mintIndexOld = parDados.Index

        parDados.MoveFirst()



        With objWorksheet.PageSetup
            ' Excel header codes: &P is the page number, &N the page count, &D the date and &T the
            ' time; Chr(13) breaks the line.
            .RightHeader = "Página: &P de &N" & Chr(13) & "&D &T"
            .CenterHeader = glbnmPrefeitura & Chr(13) & "Validações e Conferências"
            .TopMargin = 60
            .Zoom = False 'Força a opção de ajustar o número de páginas de acordo com a opção abaixo.   
            .FitToPagesWide = 1 'Número de Páginas na Horizontal
            .FitToPagesTall = False 'Número de Páginas na Vertical (Página Inteira)
        End With

        ' For example, cdCodigo 7 gives "VC_0007"; the extension is added by Excel on SaveAs.
        mstrNomeArquivo = "VC_" & oRSFormatado.FieldByName("cdCodigo").AsInteger.ToString("0000")

        ' For example, 5 fields give 8 columns, and 12 or more fields give 15 columns.
        mintColunaNumerica = CShort(If(parDados.FieldCount > 12, 15, parDados.FieldCount + 3))

        '------------------------------------------------------------------
        'Configura os parametros iniciais
        '------------------------------------------------------------------
        mintLinha = 1

        parDados.MoveFirst()

        ' In the system layout, a Titulo column means each row holds a title and a nested
        ' container in its Container field; otherwise parDados itself is printed as one block.
        If Me.GetTipoRegistro = enuTipoRegistro.enuSistema Then
            If parDados.FieldIndex("Titulo") > 0 Then
                While Not parDados.EOF

                    'Adiciona o Título do Container
                    objWorksheet.Cells(mintLinha, 1).Font.Bold = True
                    objWorksheet.Cells(mintLinha, 1).Value = parDados.FieldByName("Titulo").AsString

                    ' The title is merged across as many columns as the nested container has
                    ' fields.
                    objWorksheet.Range(objWorksheet.Cells(mintLinha, 1), objWorksheet.Cells(mintLinha, parDados.FieldByName("Container").AsObject.FieldCount)).Merge()

                    'Imprime o Container 
                    subAdicionaContainerXLS(mintLinha, CType(parDados.FieldByName("Container").AsObject, SULibrary.clsContainer), objWorksheet)

                    mintLinha = mintLinha + 2

                    'Evita a mensagem de Not Responding no Excel
                    VB6Methods.DoEvents6()

                    'Move o ponteiro para o próximo registro
                    parDados.MoveNext()
                End While

            Else

                ' Traced: the title goes on row 2 and the description on row 4. If a critical
                ' message exists it goes on row 5 and the data starts on row 6; otherwise the data
                ' starts on row 5.
                mintLinha = mintLinha + 1
                'Adiciona o Título da Regra
                objWorksheet.Cells(mintLinha, 1).Font.Bold = True
                objWorksheet.Cells(mintLinha, 1).Value = oRSFormatado.FieldByName("dsRegra").AsString

                objWorksheet.Range(objWorksheet.Cells(mintLinha, 1), objWorksheet.Cells(mintLinha, mintColunaNumerica)).Merge()

                objWorksheet.Rows(mintLinha).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                mintLinha = mintLinha + 2

                '#### Descrição
                objWorksheet.Cells(mintLinha, 1).Font.Bold = False
                objWorksheet.Cells(mintLinha, 1).Value = oRSFormatado.FieldByName("dsDocumentacao").AsString

                objWorksheet.Range(objWorksheet.Cells(mintLinha, 1), objWorksheet.Cells(mintLinha, mintColunaNumerica)).Merge()
                objWorksheet.Range(objWorksheet.Cells(mintLinha, 1), objWorksheet.Cells(mintLinha, mintColunaNumerica)).WrapText = True

                ' Merged cells with wrapped text do not auto-fit in Excel, so a fixed height is
                ' set.
                objWorksheet.Range(objWorksheet.Cells(mintLinha, 1), objWorksheet.Cells(mintLinha, mintColunaNumerica)).RowHeight = 80

                objWorksheet.Range(objWorksheet.Cells(mintLinha, 1), objWorksheet.Cells(mintLinha, mintColunaNumerica)).VerticalAlignment = Microsoft.Office.Interop.Excel.Constants.xlTop

                ' The critical message row is added only when the message has visible text.
                If Not String.IsNullOrWhiteSpace(oRSFormatado.FieldByName("MensagemCritica").AsString) Then
                    mintLinha = mintLinha + 1
                    objWorksheet.Cells(mintLinha, 1).Font.Bold = False
                    objWorksheet.Cells(mintLinha, 1).Value = oRSFormatado.FieldByName("MensagemCritica").AsString

                    objWorksheet.Range(objWorksheet.Cells(mintLinha, 1), objWorksheet.Cells(mintLinha, mintColunaNumerica)).Merge()
                    objWorksheet.Range(objWorksheet.Cells(mintLinha, 1), objWorksheet.Cells(mintLinha, mintColunaNumerica)).WrapText = True

                    objWorksheet.Range(objWorksheet.Cells(mintLinha, 1), objWorksheet.Cells(mintLinha, mintColunaNumerica)).RowHeight = 100

                    objWorksheet.Range(objWorksheet.Cells(mintLinha, 1), objWorksheet.Cells(mintLinha, mintColunaNumerica)).VerticalAlignment = Microsoft.Office.Interop.Excel.Constants.xlTop
                End If
                mintLinha = mintLinha + 1

                'Imprime o Container 
                Call subAdicionaContainerXLS(mintLinha, CType(parDados, SULibrary.clsContainer), objWorksheet)
            End If

        ElseIf Me.GetTipoRegistro = enuTipoRegistro.enuUsuario Then

            ' The user layout always writes the message row, even when it is blank. It merges
            ' across parDados.FieldCount columns, not mintColunaNumerica. Traced: title on row 2,
            ' message on row 4, data from row 5.
            mintLinha = mintLinha + 1
            'Adiciona o Título da Regra
            objWorksheet.Cells(mintLinha, 1).Font.Bold = True
            objWorksheet.Cells(mintLinha, 1).Value = Trim(oRSFormatado.FieldByName("dsRegra").AsString)

            objWorksheet.Range(objWorksheet.Cells(mintLinha, 1), objWorksheet.Cells(mintLinha, parDados.FieldCount)).Merge()

            objWorksheet.Rows(mintLinha).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
            mintLinha = mintLinha + 2

            objWorksheet.Cells(mintLinha, 1).Font.Bold = True
            objWorksheet.Cells(mintLinha, 1).Value = Trim(oRSFormatado.FieldByName("MensagemCritica").AsString)

            objWorksheet.Range(objWorksheet.Cells(mintLinha, 1), objWorksheet.Cells(mintLinha, parDados.FieldCount)).Merge()
            objWorksheet.Range(objWorksheet.Cells(mintLinha, 1), objWorksheet.Cells(mintLinha, parDados.FieldCount)).WrapText = True
            objWorksheet.Range(objWorksheet.Cells(mintLinha, 1), objWorksheet.Cells(mintLinha, parDados.FieldCount)).RowHeight = 100

            objWorksheet.Range(objWorksheet.Cells(mintLinha, 1), objWorksheet.Cells(mintLinha, parDados.FieldCount)).VerticalAlignment = Microsoft.Office.Interop.Excel.Constants.xlTop

            mintLinha = mintLinha + 1

            'Imprime o Container 
            Call subAdicionaContainerXLS(mintLinha, CType(parDados, SULibrary.clsContainer), objWorksheet)

        End If

        ' IIf evaluates both branches, so fugObterDiretorioGeracao is called even when
        ' parDiretorio is given.
        mstrNome = IIf(String.IsNullOrEmpty(parDiretorio), FuncoesGerais.fugObterDiretorioGeracao(DiretorioGeracaoEnum.Padrao), parDiretorio & "\") & mstrNomeArquivo

        ' Turning alerts off lets SaveAs replace an existing file without Excel asking first.
        objExcel.DisplayAlerts = False

        ' Keeps showing the message until funArquivoAberto returns False; the loop only ends once
        ' the file is closed.
        Do While funArquivoAberto(mstrNome)

            supSMsgBox("Não é possível gerar o arquivo " & mstrNome & " pois o mesmo encontra-se aberto." & vbCrLf & vbCrLf & "Feche o arquivo para continuar a exportação dos dados.", vbInformation)

        Loop

        objWorkBook.SaveAs(Filename:=mstrNome, FileFormat:=1)

        ' FullName includes the extension Excel appended, so the returned name matches the file on
        ' disk.
        mstrNome = objWorkBook.FullName
        objExcel.DisplayAlerts = True
        objWorkBook.Close()


        ' An instance the user already had open is left running.
        If mblnExcelAberto = False Then
            objExcel.Quit()
        End If

        ' The returned path joins the default generation directory with the saved file's name,
        ' whether or not parDiretorio was given.
        funSaveXLS = FuncoesGerais.fugObterDiretorioGeracao(DiretorioGeracaoEnum.Padrao) & FuncoesGerais.fugObterNomeArquivo(mstrNome)

        GoTo finaliza

trata_erro:
        ' Error 75 is a path or file access error. Error 91 arises here when Excel could not be
        ' created and objExcel is still Nothing. After any error the function returns Nothing.
        Select Case Err.Number
            Case 75
                supSMsgBox("Não foi possível gerar o arquivo: " & vbCrLf & mstrNome & vbCrLf & "pois o mesmo se encontra aberto." & vbCrLf & "Feche o arquivo e efetue a exportação novamente.", vbExclamation)

            Case 91
                supSMsgBox("Não foi possível executar o Microsoft Excel. O produto pode não estar instalado ou a instalação pode estar corrompida.", vbExclamation)

            Case Else
                Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

        End Select

finaliza:
        ' Reached on success and after handled errors alike, so the cursor index saved earlier is
        ' restored.
        parDados.Index = mintIndexOld

        objExcel = Nothing
        objWorkBook = Nothing
        objWorksheet = Nothing
        'Destroi o Objeto
        oRSFormatado = Nothing

    End Function

#End Region
End Class
