' Handles a mouse press on the contract-instrument tree; only the right button does anything, and
' it ends by showing the main popup menu. Before the popup opens, any open configuration frame is
' cancelled and hidden, and the first node is selected if none is. The node's key prefix, or else
' the event type of the record that its Tag positions glfInstrumentosContratuais on, decides the
' event name, phase and route type. Those three values go to the route permission check, which
' decides whether the Visualizar item and its separator appear. A node with an empty Tag ends the
' handler with no popup.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary.modSULIB
Imports [AS].Comum

Partial Public Class frmLinhaTempo
    Inherits SUControls.SUForm

    Private Enum enuTipoAcao
        enuAplicar = 1
        enuCancelar = 2
    End Enum

    'Variáveis de Formulário

    Private Sub tvwInstrumentoContratual_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles tvwInstrumentoContratual.MouseDown

        Dim strNomeEvento As String = String.Empty
        Dim shtIndicador As Short
        Dim tpRoteiro As enuTipoRoteiro
        Dim faseroteiro As enuFaseRoteiro

        Try

            'Calculo o indicador do botão
            shtIndicador = Button

            ' A Button value of 2 is the right mouse button in these VB6-style events, so left and
            ' middle clicks fall through and nothing happens.
            If shtIndicador = 2 Then

                'Verifica se o frame de configuracao esta visivel
                If Me.FraConfiguracao.Visible = True Then

                    ' The cancel handler runs before the frame is hidden, so pending configuration
                    ' changes are discarded rather than left half-applied while the menu is used.
                    cmdCancelar_Click()

                    FraConfiguracao.Visible = False

                End If

                'Verifica se ha um item selecionado
                With Me.tvwInstrumentoContratual
                    ' With no selection, the first node is selected so that SelectedItem.Index
                    ' below has a node to read. The Nodes collection is 1-based. An empty tree
                    ' exits with no popup.
                    If .SelectedItem Is Nothing Then

                        'Verifica se tem ao menos um item na lista
                        If .Nodes.Count > 0 Then

                            'Seleciona o primeiro item da árvore
                            .Nodes.Item(1).Selected = True

                        Else

                            'Sai do procedimento
                            Exit Sub

                        End If

                    End If
                End With

                ' This position indexes Nodes and is also tested against zero, which gets no
                ' Visualizar item.
                Dim shtIndice As Short = Me.tvwInstrumentoContratual.SelectedItem.Index

                'Verifica se o indice é zero
                If shtIndice = 0 Then

                    mnuVisualizar.Visible = False

                    'Verifica se e um sub-menu do Processo administrativo
                ElseIf Mid$(Me.tvwInstrumentoContratual.Nodes(shtIndice).Key, 1, 2) = "A#" Or _
                        Mid$(Me.tvwInstrumentoContratual.Nodes(shtIndice).Key, 1, 2) = "B#" Or _
                        Mid$(Me.tvwInstrumentoContratual.Nodes(shtIndice).Key, 1, 2) = "C#" Then

                    ' Keys starting with "A#", "B#" or "C#" mark administrative-process sub-menu
                    ' nodes, which never offer Visualizar.
                    mnuVisualizar.Visible = False

                Else

                    'Verifica se ha uma chave
                    If String.IsNullOrEmpty(Me.tvwInstrumentoContratual.Nodes(shtIndice).Tag) Then Exit Sub

                    'Seta o container na posição correta
                    glfInstrumentosContratuais.Index = Me.tvwInstrumentoContratual.Nodes(shtIndice).Tag

                    ' These are the defaults: the contract-instrument route in the Contrato phase.
                    ' The cases below override the phase for some types, and only Ata de Registro
                    ' de Preços also switches the route type. Termo Aditivo, for example, changes
                    ' only the name and keeps IntrumentoContratual/Contrato.
                    tpRoteiro = enuTipoRoteiro.IntrumentoContratual
                    faseroteiro = enuFaseRoteiro.Contrato

                    'Seleciona o evento
                    Select Case glfInstrumentosContratuais.FieldByName("TpEvento").AsInteger

                        Case enuTipoInstrumentoContratual.enmAtaRegistroPrecos
                            strNomeEvento = "Ata de Registro de Preços"
                            faseroteiro = enuFaseRoteiro.FaseExterna
                            tpRoteiro = enuTipoRoteiro.FaseProcesso

                        Case enuTipoInstrumentoContratual.enmPedidoEmpenho
                            strNomeEvento = "Pedido de Empenho"
                            faseroteiro = enuFaseRoteiro.PedidoEmpenho

                        Case enuTipoInstrumentoContratual.enmComplementar
                            strNomeEvento = "Complementar"
                            faseroteiro = enuFaseRoteiro.PedidoEmpenho

                        Case enuTipoInstrumentoContratual.enmContrato
                            strNomeEvento = CNT_CONTRATO

                        Case enuTipoInstrumentoContratual.enmCartaContrato
                            strNomeEvento = "Carta Contrato"

                        Case enuTipoInstrumentoContratual.enmTermoAditivo
                            ' When the municipality's state is Goiás, the amendment is checked
                            ' under a longer event name than in other states.
                            If glbPrefeitura.UF = enuUF.GO Then
                                strNomeEvento = "Termo Aditivo do Contrato"
                            Else
                                strNomeEvento = "Termo Aditivo"
                            End If

                        Case enuTipoInstrumentoContratual.enmTermoReajuste
                            strNomeEvento = "Reajuste"

                        Case enuTipoInstrumentoContratual.enmTermoRescisao
                            strNomeEvento = "Rescisão"

                        Case enuTipoInstrumentoContratual.enmPublicado, _
                             enuTipoInstrumentoContratual.enmTornadoPublico, _
                             enuTipoInstrumentoContratual.enmTornadoSemEfeito, _
                             enuTipoInstrumentoContratual.enmArquivado, _
                             enuTipoInstrumentoContratual.enmRepublicado, _
                             enuTipoInstrumentoContratual.enmOutros

                            ' Six publication-status types share this single event name, so one
                            ' permission covers all of them.
                            strNomeEvento = "Publicação"

                        Case enuTipoInstrumentoContratual.enmTercoCancelados
                            strNomeEvento = "Cancelamento de Contratos"
                            faseroteiro = enuFaseRoteiro.SuspensaoCancelamento

                        Case enuTipoInstrumentoContratual.enmTercoSuspenso
                            strNomeEvento = "Suspensão de Contratos"
                            faseroteiro = enuFaseRoteiro.SuspensaoCancelamento

                        Case enuTipoInstrumentoContratual.enmTitulo6
                            strNomeEvento = "Autorização de Compras"
                            faseroteiro = enuFaseRoteiro.Autorizacoes

                        Case enuTipoInstrumentoContratual.enmTitulo7
                            strNomeEvento = "Ordem de Execução de Serviços"
                            faseroteiro = enuFaseRoteiro.Autorizacoes

                        Case enuTipoInstrumentoContratual.enmTermoAditivoAta
                            strNomeEvento = "Termo Aditivo da Ata"

                    End Select

                    ' The menu item's visibility comes straight from the permission check. If a
                    ' type matches no case, its name stays empty when it is passed in.
                    mnuVisualizar.Visible = modAmbienteIntegrado.fugVerificaPermissaoAcessoRoteiro(strNomeEvento, faseroteiro, tpRoteiro)

                End If

                'SEPJ - 183 - Visibilidade do separador
                Me.mnuSeparador1.Visible = mnuVisualizar.Visible

                'Popup o menu de interações com a Arvore
                Me.PopupMenu(mnuPrincipal)

            End If

        Catch excErro As Exception

            ' Any failure shows the translated error from Err in a critical dialog. The popup is
            ' skipped because the exception jumps past it.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

        End Try

    End Sub

End Class
