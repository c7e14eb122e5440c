' Supports relating each source of funds (optionally with its detail or application code) to a
' destination of resources, using two grids. subMontaGrid builds an editable grid of pending
' relationships and a read-only grid of relationships already made. The editable grid's data feeds
' subGravar, which rewrites every row's relationship inside one transaction, logs destination
' changes, and passes the changed rows to two services before committing. While the grid draws,
' FetchAttributes recomputes each row's Padrao status through funRetornaStatusPadrao and
' highlights rows whose key is in the set of IDs that have movement. The grids and services are
' held in form-level fields that Form_Unload sets to Nothing.
Imports SULibrary

Partial Public Class frmRelacionaFonteDestinacaoSICONFI
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Rebuilds both grids from scratch. parEditaGrid only sets the editable grid's grid-level
    ''' Editavel flag; the column loop further down then turns off editing on every column and
    ''' re-enables only cdFonteDestinacao, so the Editavel = True set on cdFonteRecurso and
    ''' CdAplicacao does not survive.
    ''' </summary>
    Private Sub subMontaGrid(ByVal parEditaGrid As Boolean)
        Dim cont As Integer

        ' The returned object replaces the field, so every column below is added to the object
        ' that fugLiberaCriaGridData hands back.
        glfGridRelacionamentoEntidade = fugLiberaCriaGridData(glfGridRelacionamentoEntidade)

        With glfGridRelacionamentoEntidade
            .Grid = trgRelacionamentoEntidade
            .PermiteExcluirRegistros = False
            .PermiteInserirRegistros = False
            .Editavel = parEditaGrid

            ' Padrao holds the status number (1, 2 or 3) that funRetornaStatusPadrao writes during
            ' FetchAttributes; the value list set after MontaGrid shows it as an icon.
            .AdicionaColuna("Padrao", SULibrary.enuGridColumnType.gcNumero, _
                            "Padrão")
            .AdicionaColuna("cdFonteRecurso", SULibrary.enuGridColumnType.gcExibe, _
                                "Fonte de Recurso")
            .AdicionaColuna("CdAplicacao", SULibrary.enuGridColumnType.gcExibe, _
                               If(glfParametros.UtilizaCodigoAplicacao, "Código de Aplicação", "Detalhamento"))
            .AdicionaColuna("dsFonteRecurso", SULibrary.enuGridColumnType.gcExibe, _
                               "Descrição")
            .AdicionaColuna("nmAplicacao", SULibrary.enuGridColumnType.gcExibe, _
                            "Descrição " & If(glfParametros.UtilizaCodigoAplicacao, "Código de Aplicação", "Detalhamento FR"))

            ' cdFonteDestinacaoPadrao is hidden but still read by the tooltip handler and by
            ' funRetornaStatusPadrao.
            .AdicionaColuna("cdFonteDestinacaoPadrao", SULibrary.enuGridColumnType.gcExibe, _
                            "Destinação Padrão")

            .AdicionaColuna("cdFonteDestinacao", SULibrary.enuGridColumnType.gcExibe, _
                            "Destinação")

            .AdicionaColuna("dsFonteDestinacao", SULibrary.enuGridColumnType.gcExibe, _
                            "Destinação de Recursos")


            ' These numeric columns are hidden. subGravar uses id_FonteDestinacao and
            ' id_FonteDestinacaoAnterior to detect a changed destination, and FetchAttributes
            ' builds its lookup key from cdFonteRecursoInt and CdAplicacaoInt.
            .AdicionaColuna("id_FonteDestinacao", SULibrary.enuGridColumnType.gcNumero, _
                            "ID")

            .AdicionaColuna("cdFonteRecursoInt", SULibrary.enuGridColumnType.gcNumero, _
                            "Fonte Recurso Inteiro")

            .AdicionaColuna("CdAplicacaoInt", SULibrary.enuGridColumnType.gcNumero, _
                    "Código Aplicação Inteiro")

            .AdicionaColuna("BaseOrigem", SULibrary.enuGridColumnType.gcExibe, _
                            "Base Origem")

            .AdicionaColuna("DataAlterado", SULibrary.enuGridColumnType.gcData, _
                            "Data Alterado")

            .AdicionaColuna("Usuario", SULibrary.enuGridColumnType.gcExibe, _
                            "Usuário")

            .AdicionaColuna("id_FonteDestinacaoAnterior", SULibrary.enuGridColumnType.gcNumero, _
                            "Destinação Anterior")


            ' The status column is shown only when glfExisteRelacionamentoPadrao is set.
            .ColunaPorNome("Padrao").Tamanho = 6
            .ColunaPorNome("Padrao").AlinhamentoConteudo = SUControls.SUGridAlignment.ugCentralizado
            .ColunaPorNome("Padrao").Visivel = glfExisteRelacionamentoPadrao
            .ColunaPorNome("cdFonteDestinacaoPadrao").Visivel = False
            .ColunaPorNome("BaseOrigem").Visivel = False
            .ColunaPorNome("DataAlterado").Visivel = False
            .ColunaPorNome("Usuario").Visivel = False
            .ColunaPorNome("dsFonteRecurso").Largura = 45
            .ColunaPorNome("dsFonteRecurso").AlinhamentoConteudo = SUControls.SUGridAlignment.ugEsquerda

            .ColunaPorNome("dsFonteDestinacao").Largura = 45


            .ColunaPorNome("nmAplicacao").Largura = 50
            .ColunaPorNome("nmAplicacao").AlinhamentoConteudo = SUControls.SUGridAlignment.ugEsquerda

            .ColunaPorNome("cdFonteRecurso").Tamanho = 8
            .ColunaPorNome("cdFonteRecurso").AlinhamentoConteudo = SUControls.SUGridAlignment.ugDireita
            .ColunaPorNome("cdFonteRecurso").ExibirBotaoConsulta = True
            .ColunaPorNome("cdFonteRecurso").AlinhamentoConteudo = SUControls.SUGridAlignment.ugDireita
            .ColunaPorNome("cdFonteRecurso").Editavel = True
            .ColunaPorNome("cdFonteRecurso").Largura = 15
            ' Assigning Me routes the column's lookup button click back to this form.
            .ColunaPorNome("cdFonteRecurso").subClickButton = Me
            .ColunaPorNome("cdFonteRecurso").Obrigatorio = True
            .ColunaPorNome("cdFonteRecurso").SaiVazio = True
            .ColunaPorNome("cdFonteRecurso").Decimais = 0
            .ColunaPorNome("cdFonteRecurso").TipoColuna = SULibrary.enuGridColumnType.gcExibe

            ' The column size follows the length of the application mask, so a nine-character mask
            ' gives Tamanho 9 and the masked text fits.
            .ColunaPorNome("CdAplicacao").Tamanho = VBLibrary.VB6Methods.Len6(glfMascaraAplicacao)
            .ColunaPorNome("CdAplicacao").AlinhamentoConteudo = SUControls.SUGridAlignment.ugDireita
            .ColunaPorNome("CdAplicacao").Mascara = glfMascaraAplicacao
            .ColunaPorNome("CdAplicacao").ExibirBotaoConsulta = True
            .ColunaPorNome("CdAplicacao").AlinhamentoConteudo = SUControls.SUGridAlignment.ugDireita
            .ColunaPorNome("CdAplicacao").Editavel = True
            .ColunaPorNome("CdAplicacao").subClickButton = Me
            .ColunaPorNome("CdAplicacao").Obrigatorio = True
            .ColunaPorNome("CdAplicacao").SaiVazio = True
            .ColunaPorNome("CdAplicacao").Decimais = 0
            .ColunaPorNome("CdAplicacao").TipoColuna = SULibrary.enuGridColumnType.gcExibe
            .ColunaPorNome("CdAplicacao").Largura = 20

            .ColunaPorNome("cdFonteDestinacaoPadrao").AlinhamentoConteudo = SUControls.SUGridAlignment.ugDireita

            .ColunaPorNome("cdFonteDestinacao").Largura = 15
            .ColunaPorNome("cdFonteDestinacao").ExibirBotaoConsulta = True
            .ColunaPorNome("cdFonteDestinacao").AlinhamentoConteudo = SUControls.SUGridAlignment.ugDireita
            .ColunaPorNome("cdFonteDestinacao").Editavel = True
            .ColunaPorNome("cdFonteDestinacao").subClickButton = Me
            .ColunaPorNome("cdFonteDestinacao").Obrigatorio = False
            .ColunaPorNome("cdFonteDestinacao").SaiVazio = True

            ' dsFonteRecurso starts hidden here and is shown again only when detail relating is
            ' off (see the block below).
            .ColunaPorNome("dsFonteRecurso").Visivel = False
            .ColunaPorNome("id_FonteDestinacao").Visivel = False
            .ColunaPorNome("cdFonteRecursoInt").Visivel = False
            .ColunaPorNome("CdAplicacaoInt").Visivel = False
            .ColunaPorNome("nmAplicacao").Visivel = True
            .ColunaPorNome("id_FonteDestinacaoAnterior").Visivel = False

            ' Columns are indexed from 1 to TotalColunas. This loop overrides every per-column
            ' Editavel flag set above.
            For cont = 1 To glfGridRelacionamentoEntidade.TotalColunas
                glfGridRelacionamentoEntidade.Coluna(cont).Editavel = False
            Next

            ' After the loop, only the destination column can be edited. The source and
            ' application columns stay read-only even though they show lookup buttons.
            glfGridRelacionamentoEntidade.ColunaPorNome("cdFonteDestinacao").Editavel = True

            ' Without detail relating, the application code and its name are hidden and the source
            ' description is shown in their place.
            If glfRelacionarDetalhamentoFR = False Then
                glfGridRelacionamentoEntidade.ColunaPorNome("CdAplicacao").Visivel = False
                glfGridRelacionamentoEntidade.ColunaPorNome("dsFonteRecurso").Visivel = True
                glfGridRelacionamentoEntidade.ColunaPorNome("dsFonteRecurso").Tamanho = 45
                glfGridRelacionamentoEntidade.ColunaPorNome("nmAplicacao").Visivel = False
            End If

            .MontaGrid()
            ' The Padrao column's stored values "1", "2" and "3" map to images 0, 1 and 2 of
            ' ImageList1. They must match the three values funRetornaStatusPadrao can return.
            trgRelacionamentoEntidade.VListColumn = .IndiceColuna("Padrao")
            trgRelacionamentoEntidade.VListStyle = 16
            trgRelacionamentoEntidade.VListDefault = 1
            trgRelacionamentoEntidade.VListData(1) = "1"
            trgRelacionamentoEntidade.VListPicture(1) = ImageList1.Images(0)

            trgRelacionamentoEntidade.VListData(2) = "2"
            trgRelacionamentoEntidade.VListPicture(2) = ImageList1.Images(1)

            trgRelacionamentoEntidade.VListData(3) = "3"
            trgRelacionamentoEntidade.VListPicture(3) = ImageList1.Images(2)

            .Atualiza()

        End With

        ' The second grid lists relationships already made. It is fully read-only: no insert, no
        ' delete and no editing.
        glfGridRelecionamentosEfetuados = fugLiberaCriaGridData(glfGridRelecionamentosEfetuados)

        With glfGridRelecionamentosEfetuados
            .Grid = trgRelecionamentosEfetuados
            .PermiteExcluirRegistros = False
            .PermiteInserirRegistros = False
            .Editavel = False

            .AdicionaColuna("cdFonteRecurso", SULibrary.enuGridColumnType.gcExibe, _
                             "Fonte de Recurso")
            .AdicionaColuna("dsFonteRecurso", SULibrary.enuGridColumnType.gcExibe, _
                            "Descrição")
            .AdicionaColuna("CdAplicacao", SULibrary.enuGridColumnType.gcExibe, _
                               If(glfParametros.UtilizaCodigoAplicacao, "Código de Aplicação", "Detalhamento"))
            .AdicionaColuna("nmAplicacao", SULibrary.enuGridColumnType.gcExibe, _
                               "Descrição")

            .AdicionaColuna("cdFonteDestinacao", SULibrary.enuGridColumnType.gcExibe, _
                    "Destinação")
            .AdicionaColuna("dsFonteDestinacao", SULibrary.enuGridColumnType.gcExibe, _
                    "Destinação de Recursos")
            .AdicionaColuna("id_FonteDestinacao", SULibrary.enuGridColumnType.gcNumero, _
                    "ID")

            ' These two columns have empty headers and are hidden below. They keep the same field
            ' layout as the first grid.
            .AdicionaColuna("cdFonteRecursoInt", SULibrary.enuGridColumnType.gcNumero, _
                    "")

            .AdicionaColuna("CdAplicacaoInt", SULibrary.enuGridColumnType.gcNumero, _
                    "")

            .ColunaPorNome("cdFonteRecurso").Largura = 15
            .ColunaPorNome("cdFonteRecurso").AlinhamentoConteudo = SUControls.SUGridAlignment.ugDireita

            .ColunaPorNome("dsFonteRecurso").Largura = 50
            .ColunaPorNome("dsFonteRecurso").AlinhamentoConteudo = SUControls.SUGridAlignment.ugEsquerda

            .ColunaPorNome("CdAplicacao").Largura = 20
            .ColunaPorNome("CdAplicacao").AlinhamentoConteudo = SUControls.SUGridAlignment.ugDireita
            .ColunaPorNome("CdAplicacao").Mascara = glfMascaraAplicacao
            .ColunaPorNome("CdAplicacao").ExibirBotaoConsulta = True
            .ColunaPorNome("CdAplicacao").Decimais = 0
            .ColunaPorNome("CdAplicacao").TipoColuna = SULibrary.enuGridColumnType.gcExibe

            .ColunaPorNome("nmAplicacao").Largura = 45
            .ColunaPorNome("nmAplicacao").AlinhamentoConteudo = SUControls.SUGridAlignment.ugEsquerda

            .ColunaPorNome("cdFonteDestinacao").Largura = 15
            .ColunaPorNome("dsFonteDestinacao").Largura = 55
            .ColunaPorNome("id_FonteDestinacao").Visivel = False
            .ColunaPorNome("dsFonteRecurso").Visivel = True
            .ColunaPorNome("nmAplicacao").Visivel = True
            ' The destination code and description are added but hidden, so only the source and
            ' its detail appear.
            .ColunaPorNome("cdFonteDestinacao").Visivel = False
            .ColunaPorNome("dsFonteDestinacao").Visivel = False
            .ColunaPorNome("cdFonteRecursoInt").Visivel = False
            .ColunaPorNome("CdAplicacaoInt").Visivel = False

            ' This follows the same rule as the first grid: without detail relating, the
            ' application columns are hidden and the source description is widened to 65.
            If glfRelacionarDetalhamentoFR = False Then
                glfGridRelecionamentosEfetuados.ColunaPorNome("CdAplicacao").Visivel = False
                glfGridRelecionamentosEfetuados.ColunaPorNome("nmAplicacao").Visivel = False
                glfGridRelecionamentosEfetuados.ColunaPorNome("dsFonteRecurso").Tamanho = 65
                glfGridRelecionamentosEfetuados.ColunaPorNome("nmAplicacao").Visivel = False
            End If

            .MontaGrid()

            .Atualiza()

        End With
    End Sub

    ''' <summary>
    ''' Tooltips for the editable grid. The data index is moved to the hovered row to read its
    ''' fields, and is saved and restored around this so the grid's current record is not disturbed.
    ''' Value stays untouched for other columns, and for the destination or Padrao columns when the
    ''' row has no default destination.
    ''' </summary>
    Private Sub glfGridRelacionamentoEntidade_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal ColumnText As String, ByRef Value As String) Handles glfGridRelacionamentoEntidade.FetchToolTip

        glfGridRelacionamentoEntidade.Dados.SaveIndex()

        glfGridRelacionamentoEntidade.Dados.Index = Row
        If ColumnName = "cdFonteRecurso" Then
            Value = glfGridRelacionamentoEntidade.Dados.FieldByName("dsFonteRecurso").AsString
        ElseIf ColumnName = "CdAplicacao" Then
            Value = glfGridRelacionamentoEntidade.Dados.FieldByName("nmAplicacao").AsString
        ElseIf ColumnName = "cdFonteDestinacao" Or ColumnName = "Padrao" Then
            If Trim$(glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteDestinacaoPadrao").AsString) <> "" Then
                Value = "Relacionamento Padrão: " & glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteDestinacaoPadrao").AsString
            End If
        ElseIf ColumnName = "dsFonteDestinacao" Then

            Value = glfGridRelacionamentoEntidade.Dados.FieldByName("dsFonteDestinacao").AsString

        End If

        glfGridRelacionamentoEntidade.Dados.LoadIndex()

    End Sub

    ''' <summary>
    ''' When the tab control loses focus while tab 1 is selected, focus goes back to the destination
    ''' code field.
    ''' </summary>
    Private Sub TabPrincipal_Leave() Handles TabPrincipal.Leave
        If TabPrincipal.Tab = 1 Then
            supVoltaCampo(mskcdFonteDestinacao)
        End If
    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint
        ' The tag works as a one-shot flag. It is cleared before supLimpaForm runs, so the form is
        ' cleared on only one paint per flag.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If
    End Sub

    ''' <summary>
    ''' Hides the form, then drops the form's references to the grid data objects, parameters,
    ''' progress bar and service objects.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Me.Hide()

        glfGridRelacionamentoEntidade = Nothing
        glfGridRelecionamentosEfetuados = Nothing
        glfFonteDestinacaoNegocio = Nothing
        glfParametros = Nothing
        glfBarraProgresso = Nothing
        glfFonteDestinacaoServico = Nothing
        glfFontesDestinacoes = Nothing
        glfFontesdeRecursos = Nothing
        glfFonteRecursoServico = Nothing
        glfDetalhamentosFontesdeRecursos = Nothing
        glfDetalhamentoFonteRecursoServico = Nothing

    End Sub

    ''' <summary>
    ''' Saves every row of the editable grid, not just edited ones. For each row the existing
    ''' relationship is deleted and, if the row has a destination id, recorded again. Rows whose
    ''' destination id changed are collected into loLista for the follow-up services. All of this
    ''' runs in one transaction.
    ''' </summary>
    Private Sub subGravar()
        Dim foFonteDestinacao As FonteDestinacaoNegocio
        Dim loLista As New List(Of FonteDestinacaoDTO)
        Dim loFonteDestinacao As FonteDestinacaoDTO
        Dim lnContador, lnTimer As Integer
        Dim lnTotalRegistros As Integer
        Dim lcdDetalhamento As String
        Dim lsAntigoCDFonte As String
        Dim lnPosAux As Integer
        Try
            glfGridRelacionamentoEntidade.Dados.MoveFirst()

            ' With no rows, the user is told there is nothing to save and the form is cleared; no
            ' transaction is opened.
            If glfGridRelacionamentoEntidade.Dados.Count = 0 Then

                SULibrary.modSULIB.supSMsgBox("Não há relacionamentos a serem gravados.", MsgBoxStyle.Information)
                sbbButtonBar_Limpa()

            Else

                ' The form stays disabled during the save. Every exit below re-enables it:
                ' success, each failure branch and the Catch.
                Me.Enabled = False
                Me.ZOrder(0)
                subCarregaServicos()
                ProgressBar.Max = 100
                ProgressBar.Min = 0
                ProgressBar.Visible = True
                ProgressBar.Refresh()
                lnContador = 0
                lnTotalRegistros = glfGridRelacionamentoEntidade.Dados.Count
                glfGridRelacionamentoEntidade.Dados.MoveFirst()
                ' From here to sugCommitTrans, every deletion, insertion, log entry and service
                ' call commits or rolls back together.
                sugBeginTrans()
                Do Until glfGridRelacionamentoEntidade.Dados.EOF

                    lnContador = lnContador + 1
                    ' A fresh business object per row means DetalhamentoFonteRecurso stays Nothing
                    ' unless this row sets it, which the check before building the DTO relies on.
                    foFonteDestinacao = New FonteDestinacaoNegocio

                    ' The dictionary is keyed by the trimmed source code shown in the grid.
                    foFonteDestinacao.FonteRecurso = glfDicFonteRecursoDTO.Item(Trim(glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteRecurso").AsString))

                    'Recuperar o DetalhamentoFonteRecurso
                    If glbidUtilizaAplicacao <> GARMETIX.Financeira.Dominio.enuidAplicacao.Nenhum Then
                        ' The masked code is kept in lcdDetalhamento for the log text. The field
                        ' is then overwritten in the grid data with the unmasked code, which is
                        ' the key into glfDicDetalhamentoFonteDTO.
                        lcdDetalhamento = glfGridRelacionamentoEntidade.Dados.FieldByName("CdAplicacao").AsString
                        glfGridRelacionamentoEntidade.Dados.FieldByName("CdAplicacao").AsString = SULibrary.modSULIB.supTiraMascara(glfGridRelacionamentoEntidade.Dados.FieldByName("CdAplicacao").AsString, lnPosAux)
                        foFonteDestinacao.DetalhamentoFonteRecurso = glfDicDetalhamentoFonteDTO.Item(Trim(glfGridRelacionamentoEntidade.Dados.FieldByName("CdAplicacao").AsString))
                    End If

                    ' The delete runs for every row. A row with an empty id_FonteDestinacao is
                    ' therefore left with no relationship at all. A False result raises error
                    ' 9002, which lands in the Catch and rolls back.
                    If Not glfFonteDestinacaoServico.ExcluirRelacionamento(foFonteDestinacao) Then
                        Err.Raise(9002, "frmRelacionaFonteDestinacaoSICONFI.subGravar", "Falha não tratada durante a exclusão de registro")
                    Else
                        If glfGridRelacionamentoEntidade.Dados.FieldByName("id_FonteDestinacao").AsString <> "" Then
                            foFonteDestinacao.FonteDestinacao = glfDicFonteDestinacao.Item(Trim(glfGridRelacionamentoEntidade.Dados.FieldByName("id_FonteDestinacao").AsString))

                            If Not glfFonteDestinacaoServico.GravarRelacionamentoComFonteRecursoAplicacao(foFonteDestinacao) Then
                                Err.Raise(9002, "frmRelacionaFonteDestinacaoSICONFI.subGravar", "Falha não tratada durante a gravação de registro")
                            Else
                                ' A row counts as changed when the current and previous
                                ' destination ids differ as integers.
                                If glfGridRelacionamentoEntidade.Dados.FieldByName("id_FonteDestinacao").AsInteger <> glfGridRelacionamentoEntidade.Dados.FieldByName("id_FonteDestinacaoAnterior").AsInteger Then
                                    ' A log entry is written only when there was a previous
                                    ' destination. A first-time relationship (previous id 0) is
                                    ' not logged but is still added to loLista with
                                    ' FonteDestinacao 0.
                                    If glfGridRelacionamentoEntidade.Dados.FieldByName("id_FonteDestinacaoAnterior").AsInteger <> 0 Then
                                        foFonteDestinacao.FonteDestinacao = glfDicFonteDestinacao.Item(Trim(glfGridRelacionamentoEntidade.Dados.FieldByName("id_FonteDestinacaoAnterior").AsString))
                                        lsAntigoCDFonte = foFonteDestinacao.FonteDestinacao.CodigoFonte

                                        foFonteDestinacao.FonteDestinacao = glfDicFonteDestinacao.Item(Trim(glfGridRelacionamentoEntidade.Dados.FieldByName("id_FonteDestinacao").AsString))
                                        glbFuncao = Me.Caption
                                        If glbidUtilizaAplicacao <> GARMETIX.Financeira.Dominio.enuidAplicacao.Nenhum Then
                                            If glbidUtilizaAplicacao = GARMETIX.Financeira.Dominio.enuidAplicacao.CodigoAplicacao Then
                                                ' For example, source 100, code 0001, old
                                                ' destination 1500 and new 1501 give "FR: 100 CA:
                                                ' 0001 DE: 1500 PARA: 1501". The detail variant uses
                                                ' "DF:" instead of "CA:".
                                                glbServico = "FR: " & glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteRecurso").AsString & " CA: " & lcdDetalhamento & " DE: " & lsAntigoCDFonte & " PARA: " & foFonteDestinacao.FonteDestinacao.CodigoFonte
                                            Else
                                                glbServico = "FR: " & glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteRecurso").AsString & " DF: " & lcdDetalhamento & " DE: " & lsAntigoCDFonte & " PARA: " & foFonteDestinacao.FonteDestinacao.CodigoFonte
                                            End If
                                        Else
                                            glbServico = "Fonte Recurso: " & glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteRecurso").AsString & " DE: " & lsAntigoCDFonte & " PARA: " & foFonteDestinacao.FonteDestinacao.CodigoFonte
                                        End If


                                        ' If the log cannot be written, the whole transaction is
                                        ' rolled back, the form is re-enabled and the save stops.
                                        If Not funIncluiLog(Now, glbFuncao, glbServico, "A", GARMETIX.Financeira.Dominio.enuFormulario.Destinacao_de_recursos) Then
                                            sugRollback()
                                            Me.Enabled = True
                                            Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

                                            supSMsgBox("Erro ao incluir LOG do relacionamento da Fonte Destinação.", MsgBoxStyle.Exclamation)
                                            Exit Sub
                                        End If
                                    End If

                                    ' The DTO carries the previous destination id, the source code
                                    ' and the detail id, which is set only when a detail was
                                    ' resolved for this row.
                                    loFonteDestinacao = New FonteDestinacaoDTO
                                    loFonteDestinacao.FonteDestinacao = glfGridRelacionamentoEntidade.Dados.FieldByName("id_FonteDestinacaoAnterior").AsInteger
                                    loFonteDestinacao.FonteRecurso = foFonteDestinacao.FonteRecurso.cdFonte
                                    If Not foFonteDestinacao.DetalhamentoFonteRecurso Is Nothing Then
                                        loFonteDestinacao.DetalhamentoFonteRecurso = foFonteDestinacao.DetalhamentoFonteRecurso.idCodigoAplicacao
                                    End If
                                    loLista.Add(loFonteDestinacao)
                                End If
                            End If
                        End If
                    End If

                    ' The progress bar is redrawn only when the whole-second value of Timer6
                    ' changes, with DoEvents keeping the UI responsive. For example, row 37 of 200
                    ' gives CInt(18.5), which rounds to even: 18.
                    If CInt(VBLibrary.VB6Methods.Timer6()) <> lnTimer Then
                        ProgressBar.Value = CInt(lnContador / lnTotalRegistros * 100)
                        lnTimer = CInt(VBLibrary.VB6Methods.Timer6())
                        ProgressBar.Refresh()
                        VBLibrary.VB6Methods.DoEvents6()
                    End If

                    glfGridRelacionamentoEntidade.Dados.MoveNext()
                Loop

                ' Both services run only when some row changed destination, and inside the same
                ' transaction. Either one failing undoes all relationship writes made in the loop.
                If loLista.Count > 0 Then
                    Dim loServico = New ContaCorrenteServico
                    If Not loServico.funAlterarStatusParaInconsistentePorFonteRecursoCodigoAplicacaoCCMSC(loLista) Then
                        sugRollback()
                        Me.Enabled = True
                        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

                        supSMsgBox("Erro ao alterar as movimentações correntes da MSC.", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    Dim srv As New EmpenhoSRV
                    If Not srv.AlteraComplementoFontePorTrocaDeRelacionamentoFonte(loLista) Then
                        sugRollback()
                        Me.Enabled = True
                        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

                        supSMsgBox("Erro ao alterar os empenhos de restos.", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                End If

                ' Commit happens only after every row and both services succeeded; the grid is
                ' then rewound and the form cleared.
                sugCommitTrans()
                glfGridRelacionamentoEntidade.Dados.MoveFirst()
                ProgressBar.Value = 0
                ProgressBar.Refresh()
                sbbButtonBar_Limpa()
                supSMsgBox("Relacionamentos gravados com sucesso.", MsgBoxStyle.Information)
                Me.Enabled = True

            End If
        Catch oError As Exception
            ' Any exception, including the 9002 errors raised above, rolls back the transaction.
            ' The translated error is shown, with the Erl line number appended when it is above
            ' zero.
            sugRollback()
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), MsgBoxStyle.Critical)
            Me.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Treats each enumerated item of the dictionary as a key and adds the value stored under it,
    ''' so the result keeps enumeration order. The values must convert to Integer.
    ''' </summary>
    Private Function funConverterDictionaryParaList(parDictionary As VBLibrary.VB6Dictionary) As List(Of Integer)
        Dim lista = New List(Of Integer)
        Dim loDTO As Object = Nothing

        For Each loDTO In parDictionary
            lista.Add(parDictionary(loDTO))
        Next

        Return lista
    End Function

    ''' <summary>
    ''' Returns True unless the integrity check of the parameter table fails. On failure it shows
    ''' the error and posts the unload through BeginInvoke, so the form closes after the current
    ''' handler returns instead of during it.
    ''' </summary>
    Private Function subVerificaIntegridade() As Boolean
        Dim lsErro As String = ""
        Dim loCripto As CriptoGlobal

        loCripto = New CriptoGlobal
        loCripto.Inicializar(GARMETIX.Financeira.Dominio.enuCriptoTabela.Parametro_PLF)
        subVerificaIntegridade = True
        If Not loCripto.ValidacaoIntegridade(lsErro) Then
            SULibrary.modSULIB.supSMsgBox(lsErro, MsgBoxStyle.Exclamation)
            Me.BeginInvoke(Sub() VBLibrary.VB6Methods.Unload6(Me))
            Return False
        End If
    End Function

    ''' <summary>
    ''' Menu item 0 switches to tab 1 and copies the current row's destination code into the field.
    ''' It then runs that field's Leave handler directly, as if the user had left it, and puts focus
    ''' on the grid of relationships already made.
    ''' </summary>
    Private Sub trgRelacionamentoEntidade_ItemMenuClick(ByVal ItemMenu As Short) Handles trgRelacionamentoEntidade.ItemMenuClick
        If ItemMenu = 0 Then
            TabPrincipal.Tab = 1

            mskcdFonteDestinacao.Text = glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteDestinacao").AsString
            mskcdFonteDestinacao_Leave()
            supVoltaCampo(trgRelecionamentosEfetuados)
        End If
    End Sub

    ''' <summary>
    ''' The parameter is ignored. The function reads the current row of
    ''' glfGridRelacionamentoEntidade, so the caller must set Dados.Index first. It returns 1 when
    ''' both destination and default are blank, 2 when they are equal, and when they differ 3 if
    ''' fugLicencaUsoCliente is True, else 2. For example, destination 1500 with a blank default
    ''' differs, so it gives 2 or 3.
    ''' </summary>
    Private Function funRetornaStatusPadrao(ByVal parGriData As SULibrary.clsGridData) As Integer

        If (Trim$(glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteDestinacao").AsString) = "") And (Trim$(glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteDestinacaoPadrao").AsString) = "") Then
            funRetornaStatusPadrao = 1
        ElseIf glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteDestinacao").AsString <> glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteDestinacaoPadrao").AsString Then
            If Not fugLicencaUsoCliente() Then
                funRetornaStatusPadrao = 2
            Else
                funRetornaStatusPadrao = 3
            End If

        ElseIf glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteDestinacao").AsString = glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteDestinacaoPadrao").AsString Then
            funRetornaStatusPadrao = 2
        End If

    End Function

    ''' <summary>
    ''' Runs while cells are drawn. It positions the data on the drawn row, so the Padrao status is
    ''' recomputed on every redraw and follows edits to the destination.
    ''' </summary>
    Private Sub trgRelacionamentoEntidade_FetchAttributes(Status As SUControls.SUGridCellStatusFlags, NotUsed As Short, Row As Integer, Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgRelacionamentoEntidade.FetchAttributes
        Dim lsChave As String

        glfGridRelacionamentoEntidade.Dados.Index = Row
        glfGridRelacionamentoEntidade.Dados.FieldByName("Padrao").AsInteger = funRetornaStatusPadrao(glfGridRelacionamentoEntidade)

        ' The key is the integer source code, plus "¿" and the integer application code when an
        ' application mode is in use. For example, source 12 and application 345 give "12¿345". It
        ' must match the format of the entries in
        ' glfFonteRecursoCodigoAplicacaoSistemaIDsComMovimento.
        lsChave = glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteRecursoInt").AsString
        If glbidUtilizaAplicacao <> GARMETIX.Financeira.Dominio.enuidAplicacao.Nenhum Then
            lsChave = lsChave & "¿" & glfGridRelacionamentoEntidade.Dados.FieldByName("CdAplicacaoInt").AsString
        End If
        If glfFonteRecursoCodigoAplicacaoSistemaIDsComMovimento.Contains(lsChave) Then
            ' Rows with movement get a fixed background colour. The foreground is replaced only
            ' when it is not already &H8000000D.
            BgColor = &H80000003
            If FgColor <> &H8000000D Then
                FgColor = &H80000013
            End If
        End If
    End Sub

    ''' <summary>
    ''' All five relationship options share one handler, so choosing any of them clears pending
    ''' edits the same way.
    ''' </summary>
    Private Sub optRelacionamento_000_Click() Handles optRelacionamento_000.Click
        subSelecionarOpcaoRadioButton()
    End Sub

    Private Sub optRelacionamento_001_Click() Handles optRelacionamento_001.Click
        subSelecionarOpcaoRadioButton()
    End Sub

    Private Sub optRelacionamento_002_Click() Handles optRelacionamento_002.Click
        subSelecionarOpcaoRadioButton()

    End Sub

    Private Sub optRelacionamento_003_Click() Handles optRelacionamento_003.Click
        subSelecionarOpcaoRadioButton()
    End Sub

    Private Sub optRelacionamento_004_Click() Handles optRelacionamento_004.Click
        subSelecionarOpcaoRadioButton()
    End Sub

    ''' <summary>
    ''' When the grid has rows, the user is warned that changes are discarded and the grid is
    ''' cleared. In every case saving is disabled and the record count label is emptied until a new
    ''' query fills the grid.
    ''' </summary>
    Private Sub subSelecionarOpcaoRadioButton()
        If glfGridRelacionamentoEntidade.Dados.Count > 0 Then
            Call SULibrary.modSULIB.supFMsgBox("Todas as alterações realizadas na consulta anterior serão descartadas." & vbCrLf, 64, 0)
            Call subLimpaGrid()
        End If
        sbbButtonBar.ButtonEnabled("Grava") = False
        lblRegistros.Caption = ""
    End Sub
End Class
