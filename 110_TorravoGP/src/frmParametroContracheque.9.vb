' Runs the one-time database changes for the paycheck layouts and drives the editor that places
' field panels on the front and back layout pictures. CriarTabelasCCFrenteVerso5070400 creates
' ContraChequeRelatorio and ContraChequeRelatorioCampo when they are missing, copies the rows with
' cdTipoRelatorio = 3 into them, removes those rows from the old tables, and adds inInverteVerso.
' In the editor, the front and back wrappers look up a panel by index, resize it, then hand it to
' MoverLabel with their own picture box, position array and repetition panel array. MoverLabel
' clamps the position, moves the panel and writes the result back to the array entry given by the
' panel's Tag. AjustaPicImpressao sizes each picture from a line count and a column count before
' the scales and scroll bars are recalculated from the new sizes.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary

Partial Public Class frmParametroContracheque
    Inherits frmBase
    'tamanho da impressão direita (para quem não aparece lá)
    'tamanho da impressão inferior (para quem não aparece lá)
    'tamanho da impressao para a borda


    'sao 2 caras representando quantas linhas e colunas cabem na tela

    Public Sub CriarTabelasCCFrenteVerso5070400()
        ' Each step is a separate supCreateRecordset call; an exception from any of them jumps
        ' straight to the handler, so the remaining steps of the method are skipped.
        Try

            ' The table is built only when AuditaBaseDados returns 0 for this table name with
            ' blank column arguments; the key, copy and delete steps sit in the same block so they
            ' run only together with the create.
            If modComum.AuditaBaseDados("GP", "ContraChequeRelatorio", " ", " ", 0) = 0 Then
                'Cria a tabela de Parametro do CC
                Call supCreateRecordset("CREATE TABLE ContraChequeRelatorio (" & _
                                                                "cdRelatorio smallint NOT NULL ," & _
                                                                "nmRelatorio varchar (50) NULL ," & _
                                                                "nrLinhaRelatorio smallint NULL ," & _
                                                                "nrColunaRelatorio smallint NULL ," & _
                                                                "nrOcorrenciaRelatorio smallint NULL ," & _
                                                                "nrCCVertical smallint NULL ," & _
                                                                "nrLinhaEntreRelatorio smallint NULL ," & _
                                                                "nrLinhaEntreRelatorioVerso smallint NULL ," & _
                                                                "nrColunaEntreRelatorio smallint NULL ," & _
                                                                "nrVias smallint NULL ," & _
                                                                "cdTipoImpressao smallint NULL ," & _
                                                                "cdMensagemGeral smallint NULL ," & _
                                                                "cdMensagemAniversario smallint NULL ," & _
                                                                "idTipoContracheque varchar (1) NULL ," & _
                                                                "dsCaminhoFigura varchar (200) NULL ," & _
                                                                "nrLinhaInicioFrente smallint NULL ," & _
                                                                "nrLinhaInicioVerso smallint NULL ," & _
                                                                "inViaAbaixo smallint NULL" & _
                                                                ")", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)


                ' The primary key on cdRelatorio is added before the copy below, so the copied
                ' ParametroRelatorio rows with cdTipoRelatorio = 3 must each have a distinct
                ' cdRelatorio or the insert fails.
                Call supCreateRecordset("ALTER TABLE ContraChequeRelatorio WITH NOCHECK ADD" & _
                                     " CONSTRAINT PK_ContraChequeRelatorio PRIMARY KEY CLUSTERED" & _
                                     "(cdRelatorio)" & _
                                     " ON [PRIMARY]", 512, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

                ' The INSERT has no column list, so the SELECT must list values in the same order
                ' as the CREATE TABLE; the columns new to this table (nrCCVertical,
                ' nrLinhaEntreRelatorioVerso, nrLinhaInicioFrente, nrLinhaInicioVerso) are filled
                ' with 0.
                Call supCreateRecordset("Insert into ContraChequeRelatorio" & _
                                         " Select " & _
                                                "cdRelatorio," & _
                                                "nmRelatorio," & _
                                                "nrLinhaRelatorio," & _
                                                "nrColunaRelatorio," & _
                                                "nrOcorrenciaRelatorio," & _
                                                "0 as nrCCVertical," & _
                                                "nrLinhaEntreRelatorio," & _
                                                "0 as nrLinhaEntreRelatorioVerso," & _
                                                "nrColunaEntreRelatorio," & _
                                                "nrVias," & _
                                                "cdTipoImpressao," & _
                                                "cdMensagemGeral," & _
                                                "cdMensagemAniversario," & _
                                                "idTipoContracheque," & _
                                                "dsCaminhoFigura," & _
                                                "0 as nrLinhaInicioFrente," & _
                                                "0 as nrLinhaInicioVerso," & _
                                                "inViaAbaixo" & _
                                         " From ParametroRelatorio" & _
                                         " Where cdTipoRelatorio = 3", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

                ' The delete must come after the copy; in the reverse order the type 3 rows would
                ' be gone before they could be moved.
                Call supCreateRecordset("Delete from ParametroRelatorio" & _
                                         " Where cdTipoRelatorio = 3", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)
            End If

            'Cria a tabela de Campos do CC
            If modComum.AuditaBaseDados("GP", "ContraChequeRelatorioCampo", " ", " ", 0) = 0 Then
                ' No key is added to this table, so several field rows can share the same
                ' cdRelatorio, one per field of a layout.
                Call supCreateRecordset("CREATE TABLE ContraChequeRelatorioCampo (" & _
                                                                "cdRelatorio smallint NULL ," & _
                                                                "cdTipoRegistro smallint NULL ," & _
                                                                "nrCampoBoletim smallint NULL ," & _
                                                                "nrLinha smallint NULL ," & _
                                                                "nrColuna smallint NULL ," & _
                                                                "inTotal varchar (10) NULL ," & _
                                                                "dsLabelCabecalho varchar (30) NULL ," & _
                                                                "vlTamanhoCampo smallint NULL ," & _
                                                                "vlDecimaisCampo smallint NULL ," & _
                                                                "inImprimeDescricao smallint NULL ," & _
                                                                "inMascaraCampo varchar (30) NULL ," & _
                                                                "dsConteudoInformado MEMO NULL ," & _
                                                                "nrRepeticoes smallint NULL ," & _
                                                                "cdVerba smallint NULL ," & _
                                                                "cdTipoVerba smallint NULL ," & _
                                                                "nmTabela varchar (30) NULL ," & _
                                                                "idImpressao varchar (1) NULL ," & _
                                                                "dsCaracterInutilizacao varchar (1) NULL ," & _
                                                                "dsNiveisFaixaSalarial MEMO NULL ," & _
                                                                "cdIndicadorFuncional smallint NULL" & _
                                                                ")", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)


                ' Every copied field gets cdTipoRegistro 1; as in the table above, the values are
                ' matched to columns by position because no column list is given.
                Call supCreateRecordset("Insert into ContraChequeRelatorioCampo" & _
                                         " Select " & _
                                                "cdRelatorio," & _
                                                "1 as cdTipoRegistro," & _
                                                "nrCampoBoletim," & _
                                                "nrLinha," & _
                                                "nrColuna," & _
                                                "inTotal," & _
                                                "dsLabelCabecalho," & _
                                                "vlTamanhoCampo," & _
                                                "vlDecimaisCampo," & _
                                                "inImprimeDescricao," & _
                                                "inMascaraCampo," & _
                                                "dsConteudoInformado," & _
                                                "nrRepeticoes," & _
                                                "cdVerba," & _
                                                "cdTipoVerba," & _
                                                "nmTabela," & _
                                                "idImpressao," & _
                                                "dsCaracterInutilizacao," & _
                                                "dsNiveisFaixaSalarial," & _
                                                "cdIndicadorFuncional" & _
                                         " From PosicaoCampoRelatorio" & _
                                         " Where cdTipoRelatorio = 3", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

                ' Removes the source field rows only after they have been copied into
                ' ContraChequeRelatorioCampo.
                Call supCreateRecordset("Delete from PosicaoCampoRelatorio" & _
                                         " Where cdTipoRelatorio = 3", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)
            End If

            'Cria a coluna inInverteVerso na tabela de parametros
            If modComum.AuditaBaseDados("GP", "ContraChequeRelatorio", "inInverteVerso", " ", 0) = 0 Then
                ' This check passes a column name, so it also runs against tables created long
                ' before; the column is added without a default, which leaves NULL in the rows
                ' that already exist.
                Call supCreateRecordset("ALTER TABLE ContraChequeRelatorio ADD inInverteVerso SmallInt", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

                ' Sets every existing row to 0, so no row keeps the NULL left by the ALTER above.
                Call supCreateRecordset("Update ContraChequeRelatorio set inInverteVerso = 0", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)
            End If

        Catch ex As Exception
            ' The error is passed through Err rather than through ex.
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the field selected in barraCampos is flagged with idConsistencia "S"
    ''' and the user answers Yes; for any other field it returns False without asking.
    ''' </summary>
    Private Function funImprimeDescricao() As Boolean

        funImprimeDescricao = False

        ' The selected grid row index of barraCampos.trgCampoBoletim is used directly as the index
        ' into modComum.TabBoletim.
        If modComum.TabBoletim(barraCampos.trgCampoBoletim.RowIndex).idConsistencia = "S" Then
            If supFMsgBox("Deseja imprimir a descrição do campo " & modComum.TabBoletim(barraCampos.trgCampoBoletim.RowIndex).dsLabelTela & "?", vbYesNo Or vbQuestion, 0) = vbYes Then
                funImprimeDescricao = True
            End If
        End If

    End Function

    'caso deslocar labelcampo para a frente. parametros: indice do campo na label
    Private Sub MoverLabelDaFrente(ByVal indexLabel As Integer, ByVal posDestinoX As Integer, ByVal posDestinoY As Integer)
        ' The panel comes from the front control array lbldsCampo.
        Dim labelMover As SUControls.SUSSPanel

        ' If no panel exists for this index, the method returns without resizing or moving
        ' anything.
        labelMover = ObterLabelFrentePorIndice(indexLabel)

        If labelMover IsNot Nothing Then
            'gera uma descricao automaticamente
            AutoRedimensionarLabelFrente(indexLabel)

            ' Resizing comes before the move because MoverLabel reads labelMover.Width and Height
            ' when clamping, so the limits match the new size.
            MoverLabel(labelMover, picContraCheque, TabPosicaoCampo, lblRepeticoes, posDestinoX, posDestinoY)
        End If

    End Sub

    'caso deslocar labelcampo para o verso. parametros: indice do campo na label
    Private Sub MoverLabelDoVerso(ByVal indexLabel As Integer, ByVal posDestinoX As Integer, ByVal posDestinoY As Integer)
        'pego pelo INDICE com uma funcao, e posso alterar como parametro
        Dim labelMover As SUControls.SUSSPanel

        ' Same lookup as the front, but against lbldsCampoVerso.
        labelMover = ObterLabelVersoPorIndice(indexLabel)

        ' A missing panel leaves the back layout unchanged.
        If labelMover IsNot Nothing Then
            'gera uma descricao automaticamente
            AutoRedimensionarLabelVerso(indexLabel)

            ' Passing the back picture box, array and repetition panels lets the shared MoverLabel
            ' work on the back side without a copy of its logic.
            MoverLabel(labelMover, picContraChequeVerso, TabPosicaoCampoVerso, lblRepeticoesVerso, posDestinoX, posDestinoY)
        End If

    End Sub

    ''' <summary>
    ''' Moves one field panel and keeps arrayCampos in step with it, with the entry chosen by the
    ''' panel's Tag. For example, with picture width 800, EspacoAdicionalImpressaoDireita 20 and
    ''' panel width 100, the largest X is 680, so a requested X of 750 is stored as 680.
    ''' </summary>
    Private Sub MoverLabel(ByVal labelMover As SUControls.SUSSPanel, _
                           ByVal pictureBox As SUControls.SUPictureBox, _
                           ByVal arrayCampos As glbPosicaoCampo(), _
                           ByVal labelRepeticoesMover As VB6ControlArray(Of SUControls.SUSSPanel), _
                           ByVal posDestinoX As Integer, _
                           ByVal posDestinoY As Integer)

        ' Callers already check for Nothing, but this guard keeps the Tag lookup below from
        ' failing if another caller passes none.
        If labelMover Is Nothing Then Exit Sub

        ' A field with nrCampoBoletim 9007 may sit only at position 0,0; any other request is
        ' reported and reset before clamping.
        If arrayCampos(labelMover.Tag).nrCampoBoletim = 9007 Then
            If posDestinoY <> 0 Or posDestinoX <> 0 Then
                ' The user is warned, but the move still goes ahead at the origin instead of being
                ' cancelled.
                VB6Methods.MsgBox6("Este campo deve ser informado no início da linha e coluna.", MsgBoxStyle.Exclamation, Nothing)
                posDestinoX = 0
                posDestinoY = 0
            End If
        End If

        Dim LabelPresX As Integer = labelMover.Left
        Dim LabelPresY As Integer = labelMover.Top

        ' Both margins are zero, so the lower limit is the picture's top-left corner.
        Dim lngTopMarg As Integer = 0
        Dim lngLeftMarg As Integer = 0

        ' The right limit leaves room for the panel's own width plus the extra right space, so the
        ' whole panel stays inside the printable area.
        Dim lngWidth As Integer = pictureBox.Width - EspacoAdicionalImpressaoDireita - labelMover.Width

        ' The bottom limit works the same way with the panel height and the extra bottom space; a
        ' panel taller than that area gives a negative limit, and the later check then wins.
        Dim lngHeight As Integer = pictureBox.Height - EspacoAdicionalImpressaoInferior - labelMover.Height


        ' Checks run lower bound first, then upper bound, so when the upper limit is negative the
        ' value ends up at that negative limit.
        If posDestinoX < lngLeftMarg Then posDestinoX = lngLeftMarg
        If posDestinoX > lngWidth Then posDestinoX = lngWidth
        If posDestinoY < lngTopMarg Then posDestinoY = 0 'Bobagem deixar label negativo.
        If posDestinoY > lngHeight Then posDestinoY = lngHeight

        ' The panel is moved to the clamped values, which are the same values written to the array
        ' below, so screen and data agree.
        Call labelMover.Move(posDestinoX, posDestinoY, Single.MinValue, Single.MinValue)

        'atualiza a posicao, tanto campo trabalho quanto array
        arrayCampos(labelMover.Tag).nrLinha = posDestinoY
        ' nrLinha and nrColuna hold picture coordinates in the same units as Top and Left, not
        ' line or column counts.
        arrayCampos(labelMover.Tag).nrColuna = posDestinoX
        '####################################################################################
        Dim index_repet As Integer
        ' A value of 0 or 1 draws no copies (1 gives the empty range 1 To 0); a value of n shows
        ' n-1 copy panels. Each copy is keyed by joining the Tag and the repetition number as
        ' text, e.g. Tag 5 and repetition 2 give "52", and the copy sits repetition ×
        ' AlturaDaLinha below the panel, e.g. Top 40 and AlturaDaLinha 15 give 70 for the second
        ' copy.
        If arrayCampos(labelMover.Tag).nrRepeticoes <> 0 Then

            'caso repetir campo para coluna da direita
            For index_repet = 1 To (arrayCampos(labelMover.Tag).nrRepeticoes - 1)

                'me posicione na linha mais abaixo que é chamada de index_repet (é descendente)
                labelRepeticoesMover(labelMover.Tag & index_repet).Top = labelMover.Top + AlturaDaLinha * _
                                                                         If(index_repet <> 1, index_repet, 1)
                ' Copies keep the main panel's column, size and caption, so they always mirror the
                ' panel after its move and resize.
                labelRepeticoesMover(labelMover.Tag & index_repet).Left = labelMover.Left
                labelRepeticoesMover(labelMover.Tag & index_repet).Height = labelMover.Height
                labelRepeticoesMover(labelMover.Tag & index_repet).Width = labelMover.Width
                labelRepeticoesMover(labelMover.Tag & index_repet).Caption = labelMover.Caption
                ' Copies are made visible here, so a field that has repetitions shows them after
                ' every move.
                labelRepeticoesMover(labelMover.Tag & index_repet).Visible = True

            Next

        End If
        '####################################################################################

    End Sub

    'atualiza o tamanho da label no picture baseado no valor do frMovCaracteristicas
    Private Sub AutoRedimensionarLabelFrente(ByVal index As Integer)
        ' The front panel is read straight from lbldsCampo, with no Nothing check, unlike the move
        ' path.
        Dim labelRedimensionar As SUControls.SUSSPanel = lbldsCampo(index)

        ' variavel para mudar e acessar mais rápido
        Dim tamanho As Short = TabPosicaoCampo(index).vlTamanhoCampo
        ' The field width in characters times the column width gives the panel size, e.g.
        ' vlTamanhoCampo 10 and LarguraDaColuna 8 give 80; this value goes as the first size
        ' argument and the line height as the second.
        Dim AlturaReal As Integer = CInt(LarguraDaColuna * tamanho)
        ' The front array and the front repetition panels are passed so RedimensionarLabel can
        ' also work on the copies of this field.
        Call modRotinasForms.RedimensionarLabel(labelRedimensionar, TabPosicaoCampo, AlturaReal, CInt(AlturaDaLinha), lblRepeticoes)
    End Sub

    'atualiza o tamanho da label no picture baseado no valor do frMovCaracteristicas
    Private Sub AutoRedimensionarLabelVerso(ByVal index As Integer)
        ' Same sizing as the front, read from the back control array.
        Dim labelRedimensionar As SUControls.SUSSPanel = lbldsCampoVerso(index)

        ' variavel para mudar e acessar mais rápido
        Dim tamanho As Short = TabPosicaoCampoVerso(index).vlTamanhoCampo
        ' Same product as the front, e.g. 12 characters at 8 per column give 96.
        Dim AlturaReal As Integer = CInt(LarguraDaColuna * tamanho)
        ' Uses the back array and back repetition panels.
        Call modRotinasForms.RedimensionarLabel(labelRedimensionar, TabPosicaoCampoVerso, AlturaReal, CInt(AlturaDaLinha), lblRepeticoesVerso)
    End Sub

    'quando uma label é excluida
    Private Sub ExcluirLabelFrente(ByVal indice As Integer)
        ' Hands the front control array, positions and repetition panels to the shared routine, so
        ' removal follows the same rules on both sides.
        modRotinasForms.ExcluirLabel(indice, lbldsCampo, TabPosicaoCampo, lblRepeticoes)
    End Sub

    'é o MESMO PROCEDIMENTO PARA O VERSO!
    Private Sub ExcluirLabelVerso(ByVal indice As Integer)
        ' Same removal routine with the back collections.
        modRotinasForms.ExcluirLabel(indice, lbldsCampoVerso, TabPosicaoCampoVerso, lblRepeticoesVerso)
    End Sub

    'verifica e mostra a barra de campos
    Private Sub MostraBarraDeCampos()
        ' The field bar is shown only for tab indexes 1 and 2; on any other tab this method does
        ' nothing.
        If picPrincipal.SelectedIndex = 1 Or picPrincipal.SelectedIndex = 2 Then
            ' Data is reloaded before Show, so the bar never appears with a stale field list.
            barraCampos.RecarregaDados()
            barraCampos.Show()
        End If
    End Sub

    'verifica e esconde a barra de campos
    Private Sub EscondeBarraDeCampos()
        ' The Nothing check lets this run before barraCampos has been created.
        If barraCampos Is Nothing = False Then barraCampos.Hide()
    End Sub

    'ajusta as barras de rolagem da frente e do verso
    Private Sub AjustaBarrasRolagem()
        ' Front and back are adjusted one after the other; neither depends on the other.
        AjustaBarrasRolagemFrente()
        AjustaBarrasRolagemVerso()
    End Sub

    'ajusta as barras de rolagem da frente
    Private Sub AjustaBarrasRolagemFrente()

        ' acerta limites da rolagem FRENTE
        hsbScroll.Minimum = 0
        ' The scroll range covers the whole picture width, and each value resets to 0, so every
        ' adjustment scrolls back to the top-left.
        hsbScroll.Maximum = picContraCheque.Width
        ' One step is the width of "A", which equals one column in the Courier New font set by
        ' AjustaPicImpressao; a large step is five columns.
        hsbScroll.SmallChange = picContraCheque.TextWidth("A")
        hsbScroll.LargeChange = picContraCheque.TextWidth("A") * 5
        hsbScroll.Value = 0
        ' Horizontal scrolling is enabled only when the picture is wider than its frame
        ' picBordaGeral.
        hsbScroll.Enabled = picContraCheque.Width > picBordaGeral.Width

        vsbScroll.Minimum = 0
        ' The vertical range and steps follow the same rule, using text height for one line.
        vsbScroll.Maximum = picContraCheque.Height
        vsbScroll.SmallChange = picContraCheque.TextHeight("A")
        vsbScroll.LargeChange = picContraCheque.TextHeight("A") * 5
        vsbScroll.Value = 0
        ' Vertical scrolling is enabled only when the picture is taller than its frame.
        vsbScroll.Enabled = picContraCheque.Height > picBordaGeral.Height

    End Sub

    'ajusta as barras de rolagem do verso
    Private Sub AjustaBarrasRolagemVerso()

        ' acerta limites da rolagem VERSO
        hsbScrollVerso.Minimum = 0
        ' Same range, steps and reset as the front, measured on the back picture.
        hsbScrollVerso.Maximum = picContraChequeVerso.Width
        hsbScrollVerso.SmallChange = picContraChequeVerso.TextWidth("A")
        hsbScrollVerso.LargeChange = picContraChequeVerso.TextWidth("A") * 5
        hsbScrollVerso.Value = 0
        ' Enabled only when the back picture is wider than picBordaGeralVerso.
        hsbScrollVerso.Enabled = picContraChequeVerso.Width > picBordaGeralVerso.Width

        vsbScrollVerso.Minimum = 0
        ' Vertical limits for the back use its own picture height and text height.
        vsbScrollVerso.Maximum = picContraChequeVerso.Height
        vsbScrollVerso.SmallChange = picContraChequeVerso.TextHeight("A")
        vsbScrollVerso.LargeChange = picContraChequeVerso.TextHeight("A") * 5
        vsbScrollVerso.Value = 0
        ' Enabled only when the back picture is taller than its frame.
        vsbScrollVerso.Enabled = picContraChequeVerso.Height > picBordaGeralVerso.Height

    End Sub

    ''' <summary>
    ''' The order matters: the picture and its border are sized first, the scales then read the
    ''' border's new position and size, and the scroll bars are reset last from the new picture
    ''' size.
    ''' </summary>
    Private Sub AjustaPicImpressaoFrente(ByVal qtdLinhas As Integer, ByVal qtdColunas As Integer)

        ' ajusta um a margem ao redor do papel ' ao mesmo tempo ajusta um margem na direita e em baixo
        ' ao poder titulo e rodape, so nao pode paisagem
        ' ajusta nao existe ' ajusta todos os parametros das pics para nao ter margins

        AjustaPicImpressao(picContraCheque, picBordaContracheque, picBordaGeral, qtdLinhas, qtdColunas)

        ' The vertical scale starts at the border picture's top and spans its height with
        ' qtdLinhas divisions.
        subEscalaVertical(0 _
                          , picBordaContracheque.Top _
                          , picBordaContracheque.Height _
                          , picBordaEscalaV _
                          , picEscalaV _
                          , qtdLinhas _
                          )

        ' The horizontal scale starts at the border picture's left and spans its width with
        ' qtdColunas divisions.
        subEscalaHorizontal(picBordaContracheque.Left _
                          , 0 _
                          , picBordaContracheque.Width _
                          , picBordaEscalaH _
                          , picEscalaH _
                          , qtdColunas _
                          )

        ' Scroll limits are recalculated only after the picture has its final size.
        AjustaBarrasRolagemFrente()
    End Sub

    ''' <summary>
    ''' Same sequence as the front, applied to the back pictures and scales.
    ''' </summary>
    Private Sub AjustaPicImpressaoVerso(ByVal qtdLinhas As Integer, ByVal qtdColunas As Integer)

        ' ajusta um a margem ao redor do papel ' ao mesmo tempo ajusta um margem na direita e em baixo
        ' ao poder titulo e rodape, so nao pode paisagem
        ' ajusta nao existe ' ajusta todos os parametros das pics para nao ter margins

        AjustaPicImpressao(picContraChequeVerso, picBordaContraChequeVerso, picBordaGeralVerso, qtdLinhas, qtdColunas)

        ' Vertical scale for the back, placed from the back border picture.
        subEscalaVertical(0 _
                          , picBordaContraChequeVerso.Top _
                          , picBordaContraChequeVerso.Height _
                          , picBordaEscalaVVerso _
                          , picEscalaVVerso _
                          , qtdLinhas _
                          )

        ' Horizontal scale for the back with qtdColunas divisions.
        subEscalaHorizontal(picBordaContraChequeVerso.Left _
                          , 0 _
                          , picBordaContraChequeVerso.Width _
                          , picBordaEscalaHVerso _
                          , picEscalaHVerso _
                          , qtdColunas _
                          )

        ' Back scroll bars are reset after the back picture has its new size.
        AjustaBarrasRolagemVerso()
    End Sub

    ''' <summary>
    ''' Sets the drawing style and size of one layout picture and its border frame. The size comes
    ''' from the counts, e.g. 80 columns × LarguraDaColuna 8 + EspacoAdicionalImpressaoDireita 20
    ''' gives a width of 660.
    ''' </summary>
    Private Sub AjustaPicImpressao(ByVal picAjustar As SUControls.SUPictureBox,
                                   ByVal picBordaAjustar As SUControls.SUPictureBox,
                                   ByVal picBordaGeralAjustar As SUControls.SUPictureBox,
                                   ByVal qtdLinhas As Integer,
                                   ByVal qtdColunas As Integer)

        ' The layout picture gets Courier New 9.75, black on white, so every character has the
        ' same width and the column and line units match the text.
        subAlteraParametrosPic(picAjustar, _
                               VB6BorderStyleConstants.Transparent, _
                               True, _
                               False, _
                               True, _
                               False, _
                               "Courier New", _
                               9.75F, _
                               False, _
                               Color.Black, _
                               Color.White _
                               )

        ' The outer frame uses the same font but keeps the system control colour behind the white
        ' picture.
        subAlteraParametrosPic(picBordaGeralAjustar, _
                               VB6BorderStyleConstants.FixedSingle, _
                               True, _
                               False, _
                               True, _
                               False, _
                               "Courier New", _
                               9.75F, _
                               False, _
                               Color.Black, _
                               SystemColors.Control _
                              )

        ' An empty line-count box is filled with NrMaxLinhasVisiveis; a value the user typed is
        ' kept.
        Me.msknrLinhaCcheque.Text = If(Me.msknrLinhaCcheque.Text = "", CStr(NrMaxLinhasVisiveis), Me.msknrLinhaCcheque.Text)
        ' Likewise, an empty column-count box gets NrMaxColunasVisiveis.
        Me.msknrColunaCcheque.Text = If(Me.msknrColunaCcheque.Text = "", CStr(NrMaxColunasVisiveis), Me.msknrColunaCcheque.Text)

        ' The picture sits at 0,0 inside its border, so label coordinates inside it start at zero.
        picAjustar.Top = 0
        picAjustar.Left = 0
        picAjustar.BorderStyle = BorderStyleConstants.vbBSNone
        ' Width and height come only from the counts plus the extra right and bottom space, the
        ' same space MoverLabel subtracts when clamping.
        picAjustar.Width = qtdColunas * LarguraDaColuna + EspacoAdicionalImpressaoDireita
        picAjustar.Height = qtdLinhas * AlturaDaLinha + EspacoAdicionalImpressaoInferior

        ' The border picture is offset by one text line height measured on picBordaGeral, for both
        ' top and left.
        picBordaAjustar.Top = picBordaGeral.TextHeight("A")
        picBordaAjustar.Left = picBordaGeral.TextHeight("A")
        ' The border is larger than the picture by DistanciaDoPapelParaABorda in each direction,
        ' leaving a visible gap around the paper.
        picBordaAjustar.Width = picAjustar.Width + DistanciaDoPapelParaABorda
        picBordaAjustar.Height = picAjustar.Height + DistanciaDoPapelParaABorda

    End Sub

    Private Function ObterLabelFrentePorIndice(ByVal index As Integer) As SUControls.SUSSPanel
        ' Delegates to the shared lookup with the front control array; MoverLabelDaFrente treats a
        ' Nothing result as "no panel".
        Return modRotinasForms.ObterLabelPorIndice(index, Me.lbldsCampo)
    End Function

    'refactor feito para acessar e retornar o panel do y chamado
    Private Function ObterLabelVersoPorIndice(ByVal index As Integer) As SUControls.SUSSPanel
        ' Same lookup against the back control array.
        Return modRotinasForms.ObterLabelPorIndice(index, Me.lbldsCampoVerso)
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
      Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        lbldsCampo = New VB6ControlArray(Of SUControls.SUSSPanel)(New SUControls.SUSSPanel() {Me.lbldsCampo_000})
        lblRepeticoes = New VB6ControlArray(Of SUControls.SUSSPanel)(New SUControls.SUSSPanel() {Me.lblRepeticoes_000})
        lbldsCampoVerso = New VB6ControlArray(Of SUControls.SUSSPanel)(New SUControls.SUSSPanel() {Me.lbldsCampoVerso_000})
        lblRepeticoesVerso = New VB6ControlArray(Of SUControls.SUSSPanel)(New SUControls.SUSSPanel() {Me.lblRepeticoesVerso_000})
        ObjectIsInitializing = False
    End Sub

    'Clean up any resources being used.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		' Managed components are disposed only on an explicit dispose, and the Finally block makes
		' sure the base form is always disposed as well.
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
    End Sub

#Region " VB6 Code: "

#End Region 
End Class
