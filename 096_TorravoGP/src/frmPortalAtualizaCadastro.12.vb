' Reviews a person's registration-update request: one grid lists each field with its current and
' proposed value, and a second grid lists the attachments. The first grid carries hidden metadata
' columns. An edit panel uses the mskCampo and lblCaption control arrays, whose elements are
' matched to grid rows by comparing each Tag with the row's nmCampo. Confirming the panel copies
' the typed values into DadosPropostos, while either panel button unloads every element above
' index 0 and re-enables the surrounding controls. Rejection needs an observation text, then
' writes status 4 and calls the portal service inside one transaction, sending email only after
' commit.
Imports GP
Imports SULibrary
Imports VBLibrary
Imports VB = Microsoft.VisualBasic

Partial Public Class frmPortalAtualizaCadastro
    Inherits frmBase

    ''' <summary>
    ''' Observation text that must be filled before a rejection; it is passed both to zzzGravaStatus
    ''' and to Email_Envia.
    ''' </summary>
    Public WithEvents mskObservacao As SUControls.SUMask
    Public WithEvents lblAnexos As SUControls.SULabel

    ''' <summary>
    ''' Scans mskCampo from index 1, so element 0 is never examined, and disables only the first
    ''' element whose Tag equals parTag. If no Tag matches, nothing changes, and later duplicates of
    ''' the same Tag are left enabled.
    ''' </summary>
    Private Sub zzzCampoPorTagDesabilita(parTag As String)
        Dim cti As Short

        For cti = 1 To (mskCampo.Count - 1)
            If mskCampo(cti).Tag = parTag Then
                mskCampo(cti).Enabled = False
                Exit For
            End If

        Next cti
    End Sub

    ''' <summary>
    ''' Mirror of zzzCampoPorTagDesabilita: it enables only the first element from index 1 whose Tag
    ''' matches, and does nothing when none matches.
    ''' </summary>
    Private Sub zzzCampoPorTagHabilita(parTag As String)
        Dim cti As Short

        For cti = 1 To (mskCampo.Count - 1)
            If mskCampo(cti).Tag = parTag Then
                mskCampo(cti).Enabled = True
                Exit For
            End If

        Next cti
    End Sub

    Private Sub cmdAnexo_Click() Handles cmdAnexo.Click

    End Sub

    ''' <summary>
    ''' Closes the observation frame without rejecting anything and re-enables the button bar and
    ''' both grids; cmdReprovar runs the same restore steps when the user answers No.
    ''' </summary>
    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Try
            sbbButtonBar.Enabled = True
            trgGrade.Enabled = True
            trgAnexos.Enabled = True

            fraObservacao.Visible = False

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts the edit panel by copying the glfPessoaDadosEdicao data into glfPessoaDadosPessoa.
    ''' It then pushes each control's text into the matching grid row and tears the panel down.
    ''' DeleteAll runs first so that the load replaces the existing contents instead of adding to
    ''' them.
    ''' </summary>
    Private Sub cmdEdicaoAltera_Click() Handles cmdEdicaoAltera.Click

        Try
            fraEdicao.Visible = False

            glfPessoaDadosPessoa.DeleteAll()
            glfPessoaDadosEdicao.MoveFirst()

            glfPessoaDadosPessoa.LoadFromContainer(glfPessoaDadosEdicao, "", False)

            ' The grid data is rewound because the loop below runs until EOF from wherever the
            ' cursor currently sits.
            glfGrid.Dados.MoveFirst()

            Dim cti As Short

            While Not glfGrid.Dados.EOF()
                ' Finds the first control whose Tag equals the row's nmCampo. Its text becomes the
                ' proposed value and Critica is cleared, which also removes the column-1 tooltip.
                ' Rows with no matching control keep their old values.
                For cti = 1 To (mskCampo.Count - 1)
                    If mskCampo(cti).Tag = glfGrid.Dados.FieldByName("nmCampo").AsString Then
                        glfGrid.Dados.FieldByName("DadosPropostos").AsString = mskCampo(cti).Text
                        glfGrid.Dados.FieldByName("Critica").AsString = ""
                        Exit For
                    End If
                Next cti
                glfGrid.Dados.MoveNext()
            End While

            ' VB evaluates the For bound once, so unloading elements does not shorten the loop.
            ' Index 0 is never unloaded.
            For cti = 1 To (mskCampo.Count - 1)
                lblCaption.Unload(cti)
                mskCampo.Unload(cti)
            Next cti

            sbbButtonBar.Enabled = True
            trgGrade.Enabled = True
            trgAnexos.Enabled = True
            fraLegenda.Enabled = True

            fraEdicao.Visible = False
            fraEdicao.Enabled = False

            picEdicao.Enabled = False
            picEdicao.Visible = False

            ' Redraws the grid so the new DadosPropostos values appear.
            trgGrade.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Discards the edit panel without touching glfPessoaDadosPessoa or the grid rows, unloading
    ''' elements 1 and up just as the confirm path does.
    ''' </summary>
    Private Sub cmdEdicaocancela_Click() Handles cmdEdicaocancela.Click
        Try
            fraEdicao.Visible = False

            Dim cti As Short

            For cti = 1 To (mskCampo.Count - 1)
                lblCaption.Unload(cti)
                mskCampo.Unload(cti)
            Next cti

            sbbButtonBar.Enabled = True
            trgGrade.Enabled = True
            trgAnexos.Enabled = True
            fraLegenda.Enabled = True

            fraEdicao.Visible = False
            fraEdicao.Enabled = False

            picEdicao.Enabled = False
            picEdicao.Visible = False

            supVoltaCampo(trgGrade)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Rejects the request after the observation is filled and the user confirms. An empty
    ''' observation exits with the frame still open.
    ''' </summary>
    Private Sub cmdReprovar_Click() Handles cmdReprovar.Click
        Try
            If Not supCampoPreenchido(mskObservacao) Then
                Exit Sub
            End If

            ' Answering No restores the same controls as cmdCancela and leaves without opening a
            ' transaction.
            If supFMsgBox("Confirma a reprovação da atualização cadastral.", vbYesNo, 0) = vbNo Then
                sbbButtonBar.Enabled = True
                trgGrade.Enabled = True
                trgAnexos.Enabled = True

                fraObservacao.Visible = False

                Exit Sub
            End If

            ' The status write and the service call share one transaction. A failure in either
            ' rolls both back and skips the email, because Email_Envia runs only after
            ' supCommitTrans.
            supBeginTrans()

            If Not zzzGravaStatus(glfnrCPF, 4, mskObservacao.Text) Then
                supRollback()
            Else
                Dim lsrvPortalServidorControleAcesso As New clsPortalServidorControleAcesso

                If Not lsrvPortalServidorControleAcesso.AtualizacaoCadastralReprovacao(CStr(glfnrCPF)) Then
                    supRollback()
                Else
                    supCommitTrans()

                    Email_Envia(False, mskObservacao.Text)
                End If
            End If

            ' This point is reached after both commit and rollback, so the form is unloaded and
            ' the pointer reset in either case.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            VB6Methods.Unload6(Me)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the recipient and the failure explanation on separate lines, joined by a carriage
    ''' return.
    ''' </summary>
    Private Sub glfEMail_EnvioFalhou(ByRef Explicacao As String) Handles glfEMail.EnvioFalhou
        Try
            supSMsgBox("Não foi possível enviar email para " & glfEMail.Para & Chr(13) & Explicacao, vbExclamation)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies tooltips per column and sets Dados.Index to the hovered row, which moves the data
    ''' cursor. Column 1 shows Critica only when it is non-empty. Columns 2 and 3 show the full
    ''' current or proposed value only when it is longer than 70 characters or contains a carriage
    ''' return: 71 characters gets a tooltip, 70 does not. Otherwise Value is left as passed in.
    ''' </summary>
    Private Sub glfGrid_FetchToolTip(Row As Integer, Col As Short, ColumnName As String, ColumnText As String, ByRef Value As String) Handles glfGrid.FetchToolTip
        Try
            Select Case Col
                Case 1
                    glfGrid.Dados.Index = Row

                    If glfGrid.Dados.FieldByName("Critica").AsString <> "" Then
                        Value = glfGrid.Dados.FieldByName("Critica").AsString
                    End If
                Case 2
                    glfGrid.Dados.Index = Row

                    ' InStr returns a position, and a nonzero position makes the combined Or
                    ' condition true.
                    If VB6Methods.Len6(glfGrid.Dados.FieldByName("DadosAtuais").AsString) > 70 Or InStr(glfGrid.Dados.FieldByName("DadosAtuais").AsString, Chr(13)) Then
                        Value = glfGrid.Dados.FieldByName("DadosAtuais").AsString
                    End If

                Case 3
                    glfGrid.Dados.Index = Row

                    If VB6Methods.Len6(glfGrid.Dados.FieldByName("DadosPropostos").AsString) > 70 Or InStr(glfGrid.Dados.FieldByName("DadosPropostos").AsString, Chr(13)) Then
                        Value = glfGrid.Dados.FieldByName("DadosPropostos").AsString
                    End If
            End Select
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the field grid: insertion and deletion are off, so the set of rows is fixed. It adds
    ''' three visible memo columns and then hidden metadata columns, and calls MontaGrid only after
    ''' every column is defined before running InicializaCampos.
    ''' </summary>
    Private Sub InicializaGrade()
        lblCPF.BackColor = Color.Yellow
        lblCPF.FontBold = True
        lblCPF.BorderStyle = VB6BorderStyleConstants.vbBSNone

        lblAnexos.FontBold = True

        glfGrid = New clsGridData
        glfGrid.Grid = Me.trgGrade
        glfGrid.PermiteInserirRegistros = False
        glfGrid.PermiteExcluirRegistros = False
        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.Editavel = True

        trgGrade.ExitMode = SUControls.SUGridSelectionExitMode.Automatic

        ' Unlike the other columns, Campo never has Editavel set to False.
        glfGrid.AdicionaColuna("Campo", enuGridColumnType.enuGridMemo, "Campo")
        With glfGrid.ColunaPorNome("Campo")
            .Visivel = True
            .Obrigatorio = False
            .Largura = 50
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Left
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Left
        End With

        glfGrid.AdicionaColuna("DadosAtuais", enuGridColumnType.enuGridMemo, "Dados Atuais")
        With glfGrid.ColunaPorNome("DadosAtuais")
            .Editavel = False
            .Visivel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Largura = 55
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Left
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Left
        End With

        glfGrid.AdicionaColuna("DadosPropostos", enuGridColumnType.enuGridMemo, "Dados Propostos")
        With glfGrid.ColunaPorNome("DadosPropostos")
            .Editavel = False
            .Visivel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Largura = 55
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Left
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Left
        End With

        ' Of the hidden columns, this file reads only nmCampo, which is matched against control
        ' Tags, and Critica, which feeds the tooltip and is cleared on edit.
        glfGrid.AdicionaColuna("Grupo", enuGridColumnType.enuGridTextoSimples, "Grupo")
        With glfGrid.ColunaPorNome("Grupo")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.enuGridTextoSimples
        End With

        glfGrid.AdicionaColuna("SubGrupo", enuGridColumnType.enuGridTextoSimples, "SubGrupo")
        With glfGrid.ColunaPorNome("SubGrupo")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.enuGridTextoSimples
        End With

        glfGrid.AdicionaColuna("nmTabela", enuGridColumnType.enuGridMemo, "nmTabela")
        With glfGrid.ColunaPorNome("nmTabela")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.enuGridMemo
        End With

        glfGrid.AdicionaColuna("cdCampo", enuGridColumnType.enuGridTextoSimples, "cdCampo")
        With glfGrid.ColunaPorNome("cdCampo")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.enuGridTextoSimples
        End With

        glfGrid.AdicionaColuna("nmCampo", enuGridColumnType.enuGridMemo, "nmCampo")
        With glfGrid.ColunaPorNome("nmCampo")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.enuGridMemo
        End With

        glfGrid.AdicionaColuna("tpCampo", enuGridColumnType.enuGridMemo, "tpCampo")
        With glfGrid.ColunaPorNome("tpCampo")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.enuGridMemo
        End With

        glfGrid.AdicionaColuna("nrTamanho", enuGridColumnType.enuGridMemo, "nrTamanho")
        With glfGrid.ColunaPorNome("nrTamanho")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.enuGridMemo
        End With

        glfGrid.AdicionaColuna("nrDecimais", enuGridColumnType.enuGridMemo, "nrDecimais")
        With glfGrid.ColunaPorNome("nrDecimais")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.enuGridMemo
        End With

        glfGrid.AdicionaColuna("cdChaveEstangeira", enuGridColumnType.enuGridMemo, "cdChaveEstangeira")
        With glfGrid.ColunaPorNome("cdChaveEstangeira")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.enuGridMemo
        End With

        glfGrid.AdicionaColuna("Codigo", enuGridColumnType.enuGridMemo, "Codigo")
        With glfGrid.ColunaPorNome("Codigo")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.enuGridMemo
        End With

        glfGrid.AdicionaColuna("Critica", enuGridColumnType.enuGridMemo, "Critica")
        With glfGrid.ColunaPorNome("Critica")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.enuGridMemo
        End With

        glfGrid.AdicionaColuna("Obrigatorio", enuGridColumnType.enuGridMemo, "Obrigatorio")
        With glfGrid.ColunaPorNome("Obrigatorio")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.enuGridMemo
        End With

        glfGrid.MontaGrid()
        Call InicializaCampos()
    End Sub

    ''' <summary>
    ''' Rebuilds the attachments grid from scratch. It clears trgAnexos, creates a new clsGridData
    ''' and defines five visible read-only columns plus hidden ID and Extensao. It then calls
    ''' MontaGrid before Atualiza so the columns exist before data is loaded.
    ''' </summary>
    Private Sub InicializaGradeAnexos()
        trgAnexos.Clear()

        glfGridAnexos = New clsGridData

        glfGridAnexos.Grid = Me.trgAnexos

        glfGridAnexos.PermiteInserirRegistros = False
        glfGridAnexos.PermiteExcluirRegistros = False
        glfGridAnexos.ExcluirLinhaVaziaAoSair = False
        glfGridAnexos.Editavel = True

        trgAnexos.ExitMode = SUControls.SUGridSelectionExitMode.Automatic

        glfGridAnexos.AdicionaColuna("Tipo", enuGridColumnType.enuGridImagemRes, "Tipo")
        With glfGridAnexos.ColunaPorNome("Tipo")
            .TipoColuna = enuGridColumnType.enuGridImagemRes
            .Editavel = False
            .Visivel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Largura = 10
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Left
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Left
        End With

        glfGridAnexos.AdicionaColuna("Arquivo", enuGridColumnType.enuGridMemo, "Nome")
        With glfGridAnexos.ColunaPorNome("Arquivo")
            .TipoColuna = enuGridColumnType.enuGridMemo
            .Editavel = False
            .Visivel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Largura = 50
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Left
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Left
        End With

        glfGridAnexos.AdicionaColuna("Data", enuGridColumnType.enuGridData, "Data de modificação")
        With glfGridAnexos.ColunaPorNome("Data")
            .TipoColuna = enuGridColumnType.enuGridData
            .Editavel = False
            .Visivel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Largura = 19
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Left
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Left
        End With

        glfGridAnexos.AdicionaColuna("Tamanho", enuGridColumnType.enuGridMemo, "Tamanho")
        With glfGridAnexos.ColunaPorNome("Tamanho")
            .TipoColuna = enuGridColumnType.enuGridMemo
            .Editavel = False
            .Visivel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Largura = 15
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Right
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Right
        End With

        glfGridAnexos.AdicionaColuna("Descricao", enuGridColumnType.enuGridMemo, "Descrição")
        With glfGridAnexos.ColunaPorNome("Descricao")
            .TipoColuna = enuGridColumnType.enuGridMemo
            .Editavel = False
            .Visivel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Largura = 50
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Left
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Left
        End With

        'Colunas Ocultas
        glfGridAnexos.AdicionaColuna("ID", enuGridColumnType.enuGridMemo, "ID")
        With glfGridAnexos.ColunaPorNome("ID")
            .TipoColuna = enuGridColumnType.enuGridMemo
            .Editavel = False
            .Visivel = False
        End With

        glfGridAnexos.AdicionaColuna("Extensao", enuGridColumnType.enuGridMemo, "Extensao")
        With glfGridAnexos.ColunaPorNome("Extensao")
            .TipoColuna = enuGridColumnType.enuGridMemo
            .Editavel = False
            .Visivel = False
        End With
        glfGridAnexos.MontaGrid()
        glfGridAnexos.Atualiza()
    End Sub

    ''' <summary>
    ''' Every column shows the file name. The row is selected only when the cursor is not already on
    ''' it.
    ''' </summary>
    Private Sub glfGridAnexos_FetchToolTip(Row As Integer, Col As Short, ColumnName As String, ColumnText As String, ByRef Value As String) Handles glfGridAnexos.FetchToolTip
        Try
            If glfGridAnexos.Dados.Index <> Row Then
                glfGridAnexos.Dados.Index = Row
            End If

            Value = glfGridAnexos.Dados.FieldByName("Arquivo").AsString
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
End Class
