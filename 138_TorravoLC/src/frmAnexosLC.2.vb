' Windows Forms screen for attaching files to a record. A new attachment row goes into the shared
' glfAnexos recordset, and it is linked to a commission, to a contract amendment
' (glfAnexoContAditivo) or to the current glfEntidade record, whichever of the first two is set.
' Each new row gets the next value of the form-level locMaiorSequencia counter. The grid cursor
' and glfAnexos.Index are kept in step so that field writes reach the row that IncluirLinha
' created. Helpers also pick a folder through the Windows shell, make an empty temporary file with
' an attachment's extension, and check whether any named attachment is marked.
Imports VisualBasic6_Support
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.TipoRecordset
Imports SULibrary.TipoPesquisa
Imports SULibrary.TipoRich
Imports SULibrary.modSUControlHelper
Imports SULibrary.modSUlog
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports [AS].Comum
Imports [AS].Comum.enuUF

Partial Public Class frmAnexosLC
    Inherits SUControls.SUForm

    Public WithEvents picIconeAssociado As SUControls.SUPictureBox
    Public WithEvents tabPrincipal As SUControls.SUTab
    Public WithEvents tabPrincipal_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents fraPrincipal As SUControls.SUFrameNoBorder
    Public WithEvents picSeleciona As SUControls.SUPictureBox
    ''' <summary>
    ''' trgDocumentos shows the attachments for the entity branch. trgConsulta is used for the
    ''' commission and amendment branches and in Container mode.
    ''' </summary>
    Public WithEvents trgDocumentos As SUControls.SUGrid
    Public WithEvents trgFases As SUControls.SUGrid
    Public WithEvents tabPrincipal_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents trgConsulta As SUControls.SUGrid
    Public WithEvents picSelectAllConsulta As SUControls.SUPictureBox
    Public WithEvents picunChecked As SUControls.SUPictureBox
    Public WithEvents picChecked As SUControls.SUPictureBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    ''' <summary>
    ''' ArquivoAdiciona passes this dialog to fugArquivoProcura to choose the file to attach.
    ''' </summary>
    Public WithEvents cmdSelecionaArquivo As SUControls.SUCommonDialog

    ''' <summary>
    ''' Shows the shell folder picker owned by parHwnd and returns the chosen path. On cancel the
    ''' return value is never assigned, so the function returns Nothing. Any exception is shown as a
    ''' translated critical message instead of being raised.
    ''' </summary>
    Private Function ArquivoProcuraDiretorio(ByVal parHwnd As Integer, Optional ByVal parTitulo As String = "") As String

        Dim locPath As String
        Dim locpidl As Integer
        Dim locTitulo As String
        Dim locBI As BrowseInfo

        locPath = ""
        locTitulo = ""

        Try

            locTitulo = parTitulo
            locBI.hwndOwner = parHwnd
            locBI.lpszTitle = lstrcat(locTitulo, "")
            ' Combines the shell flags 0x1 and 0x40, which limit the choice to file-system folders
            ' and ask for the newer dialog style.
            locBI.ulFlags = &H1 Or &H40

            locpidl = SHBrowseForFolder(locBI)

            If locpidl <> 0 Then
                ' SHGetPathFromIDList writes into this buffer, so it must already hold MAX_PATH
                ' characters.
                locPath = Space(260)   'MAX_PATH=260
                SHGetPathFromIDList(locpidl, locPath)
                ' Cuts the text at the first null. For example, "C:\Docs" is followed by a null at
                ' position 8, InStr returns 8, and Left keeps 7 characters.
                locPath = Strings.Left(locPath, InStr(locPath, vbNullChar) - 1)

                ArquivoProcuraDiretorio = locPath

            End If

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function

    ''' <summary>
    ''' Adds one attachment row to glfAnexos for the file the user picks. It rejects files with no
    ''' extension and, outside ES, exact duplicates. It then fills the row's link fields from
    ''' whichever context is active, assigns the next sequence number, and turns on the edit
    ''' buttons.
    ''' </summary>
    Private Sub ArquivoAdiciona()

        Dim locSQL As String
        Dim locDadosArquivo As clsDadosArquivo

        trgDocumentos.RowIndex = trgDocumentos.Rows
        trgDocumentos.Refresh(0)
        ' trgFases is locked while the file dialog is open and unlocked again on cancel.
        trgFases.Enabled = False

        locDadosArquivo = fugArquivoProcura(Me.cmdSelecionaArquivo, "Anexar Documento", "*.*", "Arquivos para anexar(*.*)", App6.Path, 1)

        ' Caso seja nulo, o arquivo não foi selecionado - Cancelou a operação!
        If locDadosArquivo Is Nothing Then
            trgFases.Enabled = True
            Exit Sub
        End If

        ' The extension is stored in DS_EXTENSAO and criaArquivoIcone builds a file name from it,
        ' so a file without one is refused.
        If locDadosArquivo.Extensao = "" Then
            supSMsgBox("Arquivo inválido. Extensão não definida.", vbExclamation)
        Else

            '*** Verifica se o arquivo já está no grid
            glfAnexos.MoveFirst()

            Do While Not glfAnexos.EOF
                ' A duplicate must match name, extension, date and size. Under ES the check is
                ' skipped, so the same file can be attached more than once.
                If glbPrefeitura.UF <> ES AndAlso (glfAnexos.FieldByName("NM_ARQUIVO").AsString = locDadosArquivo.NomeArquivo And _
                   glfAnexos.FieldByName("DS_EXTENSAO").AsString = locDadosArquivo.Extensao And _
                   glfAnexos.FieldByName("DT_ARQUIVO").AsDate = CDate(locDadosArquivo.DataArquivo) And _
                   glfAnexos.FieldByName("NR_TAMANHO").AsInteger = locDadosArquivo.Tamanho) Then
                    supSMsgBox("Arquivo já foi anexado.", vbExclamation)
                    Exit Sub
                End If
                glfAnexos.MoveNext()
            Loop

            ' Muda o modo de gravação para o registro pai já esteja no DB. Ex. Ficha Seliticitação,
            ' Ata de Reunião, Memo não salvo ainda para o modo Grid

            Call IncluirLinha()

            If Not glfAnexoComissao Is Nothing Then

                trgConsulta.RowIndex = trgConsulta.Rows
                ' Points glfAnexos at the grid's last row, the one IncluirLinha added, so the
                ' FieldByName writes below reach it.
                glfAnexos.Index = trgConsulta.RowIndex

                trgConsulta.Refresh(0)
                glfAnexos.FieldByName("CD_FASE").AsInteger = glfAnexoComissao.FaseComissao

                ' COALESCE makes the query return 0 when the commission has no attachments yet,
                ' never a null.
                locSQL = "SELECT COALESCE(MAX(D.NR_SEQUENCIA),0) AS NR_SEQUENCIA FROM DOCUMENTO_ANEXO D"

                locSQL = locSQL + _
                    Chr(13) + Chr(10) + _
                    "            WHERE D.FK_COMISSAO = " & glfAnexoComissao.FKComissao

                If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, Dynaset, glbPlataforma, snpLeitura) Then
                    Exit Sub
                End If

                ' The counter only moves upward. If the database maximum is 4 and
                ' locMaiorSequencia is 2, it becomes 4 and the new row gets 5. Only this branch
                ' reads the database; the other branches continue from the current counter.
                If snpLeitura("NR_SEQUENCIA").Value > locMaiorSequencia Then
                    locMaiorSequencia = snpLeitura("NR_SEQUENCIA").Value
                End If


                glfAnexos.FieldByName("FK_MEMBRO_COMISSAO").AsInteger = glfAnexoComissao.FKMembroComissao
                glfAnexos.FieldByName("FK_Comissao").AsInteger = glfAnexoComissao.FKComissao

                glfAnexos.FieldByName("FK_EVENTO").AsInteger = 0
                glfAnexos.FieldByName("DS_EVENTO").AsString = Nothing

            ElseIf Not glfAnexoContAditivo Is Nothing Then

                trgConsulta.RowIndex = trgConsulta.Rows
                glfAnexos.Index = trgConsulta.RowIndex

                trgConsulta.Refresh(0)
                glfAnexos.FieldByName("CD_FASE").AsInteger = glfAnexoContAditivo.FaseContAditivo
                glfAnexos.FieldByName("dtAnoProcesso").AsInteger = glfAnexoContAditivo.DtAnoProcesso
                glfAnexos.FieldByName("nrProcesso").AsInteger = glfAnexoContAditivo.NrProcesso
                glfAnexos.FieldByName("dtAnoContrato").AsInteger = glfAnexoContAditivo.DtAnoContrato
                glfAnexos.FieldByName("nrContrato").AsInteger = glfAnexoContAditivo.NrContrato
                glfAnexos.FieldByName("tpContrato").AsInteger = glfAnexoContAditivo.TpContrato
                glfAnexos.FieldByName("ugContrato").AsInteger = glfAnexoContAditivo.UGContrato
                glfAnexos.FieldByName("nrTermoAditivo").AsInteger = glfAnexoContAditivo.NrTermoAditivo

                glfAnexos.FieldByName("FK_EVENTO").AsInteger = 0
                glfAnexos.FieldByName("DS_EVENTO").AsString = Nothing

            Else

                trgDocumentos.RowIndex = trgDocumentos.Rows
                glfAnexos.Index = trgDocumentos.RowIndex

                trgDocumentos.Refresh(0)
                ' For the entity branch the phase is the entity's cdTipo. The process, contract
                ' and amendment keys are then copied field by field.
                glfAnexos.FieldByName("CD_FASE").AsInteger = glfEntidade.FieldByName("cdTipo").AsInteger

                '[H1.00] GLPI 11728 visualização e exportação dos documentos por processo em processo se vê todos os docs de pesquisa publicados de um contrato
                glfAnexos.FieldByName("dtAnoPesquisa").AsInteger = glfEntidade.FieldByName("dtAnoPesquisa").AsInteger
                glfAnexos.FieldByName("nrPesquisa").AsInteger = glfEntidade.FieldByName("nrPesquisa").AsInteger
                '[H1.00]
                glfAnexos.FieldByName("dtAnoProcesso").AsInteger = glfEntidade.FieldByName("dtAnoProcesso").AsInteger
                glfAnexos.FieldByName("nrProcesso").AsInteger = glfEntidade.FieldByName("nrProcesso").AsInteger
                glfAnexos.FieldByName("dtAnoContrato").AsInteger = glfEntidade.FieldByName("dtAnoContrato").AsInteger
                glfAnexos.FieldByName("nrContrato").AsInteger = glfEntidade.FieldByName("nrContrato").AsInteger
                glfAnexos.FieldByName("tpContrato").AsInteger = glfEntidade.FieldByName("tpContrato").AsInteger
                glfAnexos.FieldByName("ugContrato").AsInteger = glfEntidade.FieldByName("ugContrato").AsInteger
                glfAnexos.FieldByName("nrTermoAditivo").AsInteger = glfEntidade.FieldByName("nrTermoAditivo").AsInteger
                glfAnexos.FieldByName("FK_EVENTO").AsInteger = 0
                glfAnexos.FieldByName("DS_EVENTO").AsString = ""

                '[H1.00]
                If glfAnexos.FieldByName("nrTermoAditivo").AsInteger > 0 Then
                    ' An event is looked up only for amendment rows (nrTermoAditivo > 0). Its
                    ' description is fetched only when the event id is positive; otherwise
                    ' FK_EVENTO and DS_EVENTO keep 0 and "".
                    glfAnexos.FieldByName("FK_EVENTO").AsInteger = funRetornaEventoTermoAditivo(glfAnexos.FieldByName("ugContrato").AsInteger,
                                                                                                glfAnexos.FieldByName("dtAnoContrato").AsInteger,
                                                                                                glfAnexos.FieldByName("nrContrato").AsInteger,
                                                                                                glfAnexos.FieldByName("nrTermoAditivo").AsInteger)
                    glfAnexos.FieldByName("DS_EVENTO").AsString = ""
                    If glfAnexos.FieldByName("FK_EVENTO").AsInteger > 0 Then
                        glfAnexos.FieldByName("DS_EVENTO").AsString = funRetornaDescricaoEventoTCE(glfAnexos.FieldByName("FK_EVENTO").AsInteger)
                    End If
                End If
                '[H1.00]

            End If

            glfAnexos.FieldByName("DS_EXTENSAO").AsString = locDadosArquivo.Extensao
            glfAnexos.FieldByName("NM_ARQUIVO").AsString = locDadosArquivo.NomeArquivo
            ' The increment happens after the branch, so every branch shares one running sequence.
            locMaiorSequencia = locMaiorSequencia + 1
            glfAnexos.FieldByName("NR_SEQUENCIA").AsInteger = locMaiorSequencia

            ' Grava arquivo com path completo
            glfAnexos.FieldByName("NM_ARQUIVO_ORIGEM").AsString = locDadosArquivo.Diretorio + locDadosArquivo.NomeArquivo
            glfAnexos.FieldByName("DT_ARQUIVO").AsDate = locDadosArquivo.DataArquivo
            glfAnexos.FieldByName("NR_TAMANHO").AsInteger = locDadosArquivo.Tamanho
            glfAnexos.FieldByName("DT_INCLUSAO").AsDate = Now
            glfAnexos.FieldByName("CD_USUARIO").AsInteger = glbCdUsuario
            glfAnexos.FieldByName("DT_GRAVACAO").AsString = ""
            ' New rows start with ASSINALADO 1. ExisteDocumentoSelecionado counts only value 2, so
            ' a fresh row is not treated as selected.
            glfAnexos.FieldByName("ASSINALADO").AsInteger = 1
            glfAnexos.FieldByName("IN_COMPACTADO").AsInteger = -1
            glfAnexos.FieldByName("IN_PUBLICA_TB").AsInteger = 1
            glfAnexos.FieldByName("CD_FORNECEDOR").AsInteger = 0
            glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 0
            glfAnexos.FieldByName("CD_TIPO_DOCUMENTO_ANEXO_TCE").AsInteger = 0

            ' With at least one row present, saving, deleting, exporting and viewing become
            ' available.
            Me.sbbButtonBar.ButtonEnabled("Grava") = True
            Me.sbbButtonBar.ButtonEnabled("Exclui") = True
            Me.sbbButtonBar.ButtonEnabled("Exporta") = True
            Me.sbbButtonBar.ButtonEnabled("Visualiza") = True
            supVoltaCampo(Me.sbbButtonBar)

            ' MODO container
            If glfMetodoGravacao = enuMetodoGravacao.Container Then
                ' Container mode shows the new row in trgConsulta; grid mode shows it in
                ' trgDocumentos.
                Call trgConsulta.Refresh(0)
                supVoltaCampo(trgConsulta)
            Else

                trgDocumentos.ColumnName(1) = ""

                Call trgDocumentos.Refresh(0)

                ' Estado do ES, o nome do arquivo é a descrição do nome do arquivo.Separar registros de anexo por tipo de documento
                If glbPrefeitura.UF = ES Then trgDocumentos.ColumnIndex = 2

                supVoltaCampo(trgDocumentos)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Creates an empty file named TEMPLCicon.&lt;extension of row parRow&gt; in locDiretorioTEMP
    ''' and returns its path. For example, extension "pdf" gives locDiretorioTEMP +
    ''' "TEMPLCicon.pdf". As a side effect it also moves glfAnexos to parRow.
    ''' </summary>
    Private Function criaArquivoIcone(ByVal parRow) As String

        ' Kill raises an error when the file does not exist yet; Resume Next ignores that so the
        ' file can still be created.
        On Error Resume Next

        Dim locArquivo As String
        Dim locNrHandle As Short
        Dim locArquivoTEMP As String

        locArquivo = ""
        locNrHandle = FreeFile6(0)
        locArquivoTEMP = ""

        glfAnexos.Index = parRow

        locArquivoTEMP = locDiretorioTEMP + "TEMPLCicon" + "." + glfAnexos.FieldByName("DS_EXTENSAO").AsString
        Kill(locArquivoTEMP)

        ' Opening in binary mode and closing at once leaves a zero-length file. Any earlier file
        ' of that name was already removed, so the result is always empty.
        FileOpen6(locNrHandle, locArquivoTEMP, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)
        FileClose6(locNrHandle)

        On Error GoTo 0

        locArquivo = locArquivoTEMP

        criaArquivoIcone = locArquivo

    End Function

    ''' <summary>
    ''' Returns True as soon as a row has a non-empty file name and ASSINALADO equal to 2. An empty
    ''' recordset gives False. The cursor is left on the matching row, or at EOF when there is none.
    ''' </summary>
    Private Function ExisteDocumentoSelecionado() As Boolean

        Dim locExisteDocSelecionado As Boolean

        locExisteDocSelecionado = False

        glfAnexos.MoveFirst()

        Do While Not glfAnexos.EOF

            If glfAnexos.FieldByName("NM_ARQUIVO").AsString <> "" And glfAnexos.FieldByName("ASSINALADO").AsInteger = 2 Then
                locExisteDocSelecionado = True
                Exit Do
            End If
            glfAnexos.MoveNext()
        Loop

        ExisteDocumentoSelecionado = locExisteDocSelecionado

    End Function

End Class
