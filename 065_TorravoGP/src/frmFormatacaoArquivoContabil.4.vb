' Prints the layout of an integration file and resets the form. The print handler reads the field
' definitions for the chosen formatting code and integration type, ordered so rows arrive grouped
' by record type. It prints one line per field, repeating headings after a page break or when the
' record type changes. It then reads the formatting's own row to add a summary with the output
' file name and record length. The clear handler unloads the dynamic field labels listed in
' TabPosicaoCampo before emptying that array, then blanks the inputs and disables the action
' buttons.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6CollectionMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6StringMethods
Imports VBLibrary.VB6FileSystemMethods
Imports VBLibrary.VB6InformationMethods
Imports SULibrary

Partial Public Class frmFormatacaoArquivoContabil
    Inherits frmBase

    'Variaveis pertinentes a Montagem de Campos do Documento


    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim snpContabilTipoRegistro As DAORecordset
        Try
            Dim LocTipoRegistro As Short

            mskCdFormatacao.Enabled = True
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Start from a blank 132-character line; every position passed to supMontaLinha below
            ' falls inside this width.
            locLinha = String6(132, " ")

            glbSQL = "SELECT * FROM FormatacaoArquivoIntegracao"
            ' Val turns empty or non-numeric text into 0, so the query still runs and simply finds
            ' nothing for such input.
            glbSQL = glbSQL & " WHERE cdFormatacao = " & Val(mskCdFormatacao.Text)
            glbSQL = glbSQL & " AND   cdTipoFormatacao = " & Val(mskcdtipointegracao.Text)
            ' Ordering by cdTipoRegistro first keeps rows of one record type together, which the
            ' change check in the loop depends on.
            glbSQL = glbSQL & " ORDER BY cdFormatacao, cdTipoRegistro, nrSequenciaTipoRegistro, "
            glbSQL = glbSQL & " nrColuna"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, snpContabilTipoRegistro) Then Exit Sub


            ' An empty layout ends here with a message, closing the recordset and restoring the
            ' cursor before any report is started.
            If snpContabilTipoRegistro.EOF Then
                supSMsgBox("Não existem registros a serem impressos!", 48)
                snpContabilTipoRegistro.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' If the report cannot be initialised, nothing is printed and control falls through to
            ' restoring the cursor.
            If supInicializaRelatorio(115, "<@ " & glbNomeEmpresa & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then


                ' Seeding with the first row's record type stops that row from also triggering the
                ' record-type change heading.
                LocTipoRegistro = snpContabilTipoRegistro("cdTipoRegistro").Value

                Do While Not snpContabilTipoRegistro.EOF
                    If glbRelatorioCancelado Then Exit Do
                    ' After a page break, the formatting code, its name and the current line
                    ' heading are printed again. LocTipoRegistro is updated so the change check
                    ' below does not print the same heading twice.
                    If glbSaltouPagina Then
                        supMontaLinha(locLinha, snpContabilTipoRegistro("cdFormatacao").Value, 3, "D", 9)
                        supMontaLinha(locLinha, "-", 1, "E", 13)
                        supMontaLinha(locLinha, Mid(funPegaNomeFormato(snpContabilTipoRegistro("cdFormatacao").Value), 1, 35), 35, "E", 15)
                        supImprimeLinha(locLinha, "")
                        supMontaLinha(locLinha, "Linha: ", 7, "E", 2)
                        supMontaLinha(locLinha, Mid(funPegaNomeLinha(snpContabilTipoRegistro("cdTipoRegistro").Value), 1, 20), 20, "E", 10)
                        supImprimeLinha(locLinha, "<N>")
                        LocTipoRegistro = snpContabilTipoRegistro("cdTipoRegistro").Value
                    End If

                    ' A new record type prints a blank line and a new "Linha:" subheading before
                    ' its first field.
                    If LocTipoRegistro <> snpContabilTipoRegistro("cdTipoRegistro").Value Then
                        supImprimeLinha(locLinha, "")
                        supMontaLinha(locLinha, "Linha: ", 7, "E", 2)
                        supMontaLinha(locLinha, Mid(funPegaNomeLinha(snpContabilTipoRegistro("cdTipoRegistro").Value), 1, 20), 20, "E", 10)
                        supImprimeLinha(locLinha, "")
                        LocTipoRegistro = snpContabilTipoRegistro("cdTipoRegistro").Value
                    End If

                    supMontaLinha(locLinha, snpContabilTipoRegistro("nrSequencia").Value, 4, "D", 41)
                    ' Code 9999 marks a constant. The 8-character prefix at 49 plus 21 characters
                    ' from 57 ends at 78, the same place as a 29-character description starting at
                    ' 49.
                    If snpContabilTipoRegistro("cdCampo").Value = 9999 Then
                        supMontaLinha(locLinha, "Const.: ", 8, "E", 49)
                        supMontaLinha(locLinha, Mid(snpContabilTipoRegistro("dsCampo").Value, 1, 21), 21, "E", 57)
                    Else
                        supMontaLinha(locLinha, Mid(snpContabilTipoRegistro("dsCampo").Value, 1, 29), 29, "E", 49)
                    End If
                    ' Codes of 8000 and above print no field code.
                    If snpContabilTipoRegistro("cdCampo").Value < 8000 Then
                        supMontaLinha(locLinha, snpContabilTipoRegistro("cdCampo").Value, 4, "D", 78)
                    End If

                    ' For codes 8005 and 8006 the repetition count is printed in the size column
                    ' instead of the field length.
                    If snpContabilTipoRegistro("cdCampo").Value = 8005 Or snpContabilTipoRegistro("cdCampo").Value = 8006 Then
                        supMontaLinha(locLinha, snpContabilTipoRegistro("nrRepeticoes").Value, 4, "D", 88)
                    Else
                        supMontaLinha(locLinha, snpContabilTipoRegistro("nrTamanhoCampo").Value, 4, "D", 88)
                    End If

                    supMontaLinha(locLinha, snpContabilTipoRegistro("nrColuna").Value, 4, "D", 101)
                    ' A tpCampo other than N, A, H or D leaves the type column blank.
                    Select Case snpContabilTipoRegistro("tpCampo").Value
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
                    ' Reset the buffer so text from this field cannot carry into the next row.
                    locLinha = String6(132, " ")
                    snpContabilTipoRegistro.MoveNext()
                Loop
                ' The detail recordset is closed before the summary recordset is opened.
                snpContabilTipoRegistro.Close()

                glbSQL = "SELECT * FROM FormatacaoIntegracao"
                glbSQL = glbSQL & " WHERE cdFormatacao = " & Val(mskCdFormatacao.Text)
                glbSQL = glbSQL & " and cdTipoFormatacao =" & Val(mskcdtipointegracao.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, snpFormatacao) Then Exit Sub

                If snpFormatacao.EOF Then
                    supSMsgBox("Formatação não Cadastrada!", 48)
                    snpFormatacao.Close()
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ImprimeLinhaResumo()

                supMontaLinha(locLinha, "Informações do Arquivo", 22, "E", 50)
                ImprimeLinhaResumo()
                ImprimeLinhaResumo()

                supMontaLinha(locLinha, "Nome do Arquivo de Saida .....:", 33, "E", 50)

                ' A Null file name prints as a single space and a Null record length as 0, since
                ' these columns are optional in the row.
                supMontaLinha(locLinha, If(IsNull(snpFormatacao("dsArquivo").Value), " ", snpFormatacao("dsArquivo").Value), 20, "E", 85)


                ImprimeLinhaResumo()

                supMontaLinha(locLinha, "Tamanho do Registro ............:", 33, "E", 50)

                supMontaLinha(locLinha, If(IsNull(snpFormatacao("nrTamanhoRegistro").Value), 0, snpFormatacao("nrTamanhoRegistro").Value), 4, "D", 85)


                ImprimeLinhaResumo()
                snpFormatacao.Close()
                ' The report is finished first, and only then is the form cleared for a new entry.
                supFinalizaRelatorio(Nothing)
                supLimpaForm(Me)
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Dim intIndice As Short

            ' Index 0 is skipped. Each entry with a field code has its label unloaded from the
            ' header, detail or trailer array, chosen by record type 1, 2 or 3.
            For intIndice = 1 To UBound6(TabPosicaoCampo, 1)
                If TabPosicaoCampo(intIndice).cdCampo > 0 Then
                    If TabPosicaoCampo(intIndice).cdTipoRegistro = 1 Then lbldsCampoHeader.Unload(intIndice)
                    If TabPosicaoCampo(intIndice).cdTipoRegistro = 2 Then lbldsCampoDetalhe.Unload(intIndice)
                    If TabPosicaoCampo(intIndice).cdTipoRegistro = 3 Then lbldsCampoTrailer.Unload(intIndice)
                End If
            Next intIndice

            ' The arrays are shrunk only after the loop, because the unload step needs the old
            ' entries.
            ReDim TabBoletim(0)
            ReDim TabPosicaoCampo(0)

            mskCdFormatacao.Text = ""
            txtdsFormatacao.Text = ""
            txtNrTamanhoRegistro.Text = ""
            txtNrRegistrosHeader.Text = ""
            txtNrRegistrosDetalhe.Text = ""
            txtNrRegistrosTrailer.Text = ""
            txtdsArquivo.Text = ""
            LocnrTamanhoRegistro = 0
            mskCdFormatacao.Enabled = True
            ' With no formatting loaded, the save, delete, print and copy actions are all turned
            ' off.
            sbbButtonBar.set_ButtonEnabled("Grava", False)
            sbbButtonBar.set_ButtonEnabled("Exclui", False)
            sbbButtonBar.set_ButtonEnabled("Imprime", False)
            sbbButtonBar.set_ButtonEnabled("Copia", False)


            lblnmCampoHeader.Visible = False
            lblnmCampoDetalhe.Visible = False
            lblnmCampoTrailer.Visible = False

            hsbHeader.Visible = False
            hsbDetalhe.Visible = False
            hsbTrailer.Visible = False

            ' A non-zero locJanelaAtiva means the field bar is open; both flags are cleared and
            ' the bar is hidden.
            If locJanelaAtiva Then
                locJanelaAtiva = 0
                locJanelaVisivel = 0
                barraCampos.Hide()
            End If

            mskcdtipointegracao.Text = ""
            lbldsTipoIntegracao.Caption = ""
            mskcdtipointegracao.Enabled = True
            ' Going back to the first tab and the integration type field puts the user where a new
            ' entry begins.
            TrocaTab(picTabs, 0)
            supVoltaCampo(mskcdtipointegracao)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Private Sub cmdT_Enter() Handles cmdT.Enter
        Try
            ' Setting Value to True raises the button's click, so moving into it acts like
            ' pressing it.
            cmdT.Value = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdTrailer_Click() Handles cmdTrailer.Click
        Try

            ' The tab switches only when this button holds the focus, so a click raised while
            ' focus is elsewhere leaves the tabs unchanged.
            If GetFocus() = cmdTrailer.hWnd Then
                TrocaTab(picTabs, 2)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


End Class
