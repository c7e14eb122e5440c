' Main MDI window: on load it fills the screen, records the program-specific menus, sets the
' shared system name, caption, company name and reference date, and sets up the status-bar panels.
' It then sets glfPrimeiraVez so that the first Activate opens the contracheque file form once.
' Most menu handlers follow the same order: check authorization with supVerificaAutorizacao, load
' the function's permissions, write a log entry, then open a helper window, with errors shown
' through supSMsgBox or supTrataErro. A timer closes the application once glbDtExpiracao has
' passed. Unload logs the exit, closes the company database and releases the menu hierarchy.
' criabanco describes a fixed set of tables with their fields and indexes and appends each one to
' a database object.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Friend Class mdiPrincipal
    Inherits SUControls.SUMdiForm

    ''' <summary>
    ''' Starts as False, is set True only as the last step of a successful MDIForm_Load, and is
    ''' cleared by the first MDIForm_Activate that sees it. If Load throws before its last step, the
    ''' flag stays False and the form is never opened automatically.
    ''' </summary>
    Dim glfPrimeiraVez As Boolean

    ''' <summary>
    ''' Called from MDIForm_Load after the mouse pointer is restored and before glfPrimeiraVez is
    ''' set. Anything placed here runs once per load, and if it throws, the catch in Load skips
    ''' setting the flag.
    ''' </summary>
    Private Sub AtualizaTabelas()

    End Sub

    ''' <summary>
    ''' Activate can fire many times while the window lives. The flag limits the automatic opening
    ''' of the form to the first activation after a load.
    ''' </summary>
    Private Sub MDIForm_Activate()
        Try

            ' The flag is cleared only after Show returns. If Show throws, the flag stays True,
            ' and the next activation tries to open the form again.
            If glfPrimeiraVez Then
                ' Opens the same form that menuEsp1_E43 opens. The first argument 0 shows it
                ' modeless, so this handler does not wait for the form to close.
                frmContrachequeArquivoSelleLor.Show(0, Nothing)
                glfPrimeiraVez = False
            End If

        Catch excError As Exception
            ' The handler receives the legacy Err object, not the caught exception, so any message
            ' it builds comes from Err's state.
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    'UPGRADE_WARNING: O escopo do evento QueryUnload cruzado foi alterado. Clique para obter mais informações: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="FE7EAFA7-E4B3-4FB7-A6BB-934E726D9D76"'
    Private Sub MDIForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        Try

            ' The result of supMDIFormQueryUnload goes straight into Cancel. Under VB6 QueryUnload
            ' rules, a nonzero value keeps the MDI window open and zero lets the unload continue
            ' into MDIForm_Unload.
            Cancel = supMDIFormQueryUnload()

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    '----------------------------------------------------------------------------------------------------
    ' Função:               mnuEventos_Click
    ' Descrição:            Abre o form de eventos com a informação dos eventos de um servidor
    ' Observação:           Mesma rotina que existe em GP9750
    '----------------------------------------------------------------------------------------------------
    Private Sub mnuEventos_E43_Click() Handles mnuEventos_E43.Click

        ' The object is created before the Try block, so a failure in its constructor is not
        ' caught by this handler's message box.
        Dim objEventos As clsEventos
        objEventos = New clsEventos

        Try

            'verifica se o usuário está autorizado a usar essa opção
            If Not supVerificaAutorizacao(mnuEventos_E43, "") Then
                ' Leaving here skips the permission load and the log call, so a refused attempt
                ' leaves no log entry from this handler.
                Exit Sub
            End If

            'carrega as permissões do usuário
            supLePermissoesFuncao(mnuEventos_E43)

            'log
            supLog(mnuEventos_E43, "")

            'Se não autorizou, cancela a rotina
            If Not objEventos.MostraJanela() Then Exit Sub

            objEventos = Nothing

        Catch ex As Exception
            ' Menu handlers report errors to the user with a translated text and a critical icon.
            ' The form's lifecycle events pass errors to supTrataErro instead.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' The authorization and permission calls run before the Try block, so an exception from them
    ''' propagates out of this handler instead of reaching the message box below.
    ''' </summary>
    Private Sub mnusobresobre_E43_Click() Handles mnusobresobre_E43.Click

        'verifica se o usuário está autorizado a usar essa opção
        If Not supVerificaAutorizacao(mnusobresobre_E43, "") Then
            Exit Sub
        End If

        'carrega as permissões do usuário
        supLePermissoesFuncao(mnusobresobre_E43)

        If Not supVerificaAutorizacao(mnusobresobre_E43, "") Then
            Exit Sub
        End If

        'carrega as permissões do usuário
        supLePermissoesFuncao(mnusobresobre_E43)

        ' The about window is created only after both checks above have passed.
        Dim objSobre As clsSobre
        objSobre = New clsSobre

        Try

            ' Logging happens before the window opens, so the entry is written even if
            ' MostraJanelaSobre later throws.
            supLog(mnusobresobre_E43, "")
            objSobre.MostraJanelaSobre()
            objSobre = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Unlike the events and about handlers, this one checks authorization and logs but never calls
    ''' supLePermissoesFuncao before opening the report preview.
    ''' </summary>
    Private Sub mnuSupVisualiza_E43_Click() Handles mnuSupVisualiza_E43.Click

        Dim objImpressao As clsImpressao
        objImpressao = New clsImpressao

        Try

            'Verifica se o usuário está autorizado a usar essa opção
            If Not supVerificaAutorizacao(mnuSupVisualiza_E43, "") Then
                Exit Sub
            End If

            'Log
            supLog(mnuSupVisualiza_E43, "")

            ' Shows the report preview through clsImpressao. The local reference is dropped only
            ' after the call returns normally.
            objImpressao.ApresentaVisualizacaoRelatorio()
            objImpressao = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' The button bar reports its extra buttons by name. Only "Saida" is acted on; any other name
    ''' passes through the Select with no effect and no message.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            Select Case parEvento
                Case "Saida"
                    ' Exiting from the button bar goes through the same unload path as the exit
                    ' menu item.
                    cmdSaida_Click()
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    '----------------------------------------------------------------------------------------------------
    ' Função:               cmdAjuda_MouseDown
    ' Descrição:            a ajuda é chamada pelo arquivo GP95200, o evento click está no MENUI
    '----------------------------------------------------------------------------------------------------
    Private Sub cmdAjuda_MouseDown(ByVal Button As Short, ByVal Shift As Short, ByVal x As Single, ByVal Y As Single)

    End Sub

    '----------------------------------------------------------------------------------------------------
    ' Função:               cmdSaida_Click
    ' Descrição:            Unload do formulário mdiPrincipal
    '----------------------------------------------------------------------------------------------------
    Private Sub cmdSaida_Click()

        ' Errors raised while unloading, including those from the unload events that follow, reach
        ' supTrataErro here.
        Try

            ' Unloading the MDI window starts the QueryUnload and Unload handlers above, so
            ' supMDIFormQueryUnload can still refuse the exit.
            VB6Methods.Unload6(Me)

        Catch excError As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    '----------------------------------------------------------------------------------------------------
    ' Função:               criabanco
    ' Descrição:            Cria banco de dados Atendimento.mdb a partir de metadados
    '----------------------------------------------------------------------------------------------------
    Private Sub criabanco()

        ' Each table is built the same way: a new table definition, one new field object per
        ' column with Name, Type and Size set and appended, then zero or more indexes whose Fields
        ' string lists key columns separated by semicolons, and finally the table is appended to
        ' objBanco.TableDefs.
        Dim objBanco As DAODatabase
        Dim objCampos As DAOField
        Dim objTabela As DAOTableDef
        Dim objIndices As DAOIndex

        ' Only the first table's field and index objects are created here. Every later field or
        ' index gets a fresh object before its properties are set, so an object already appended
        ' to a collection is not changed afterwards.
        objTabela = New DAOTableDef
        objCampos = New DAOField
        objIndices = New DAOIndex

        objTabela.Name = "Assunto"
        objCampos.Name = "CdAssunto"
        objCampos.Type = 3
        objCampos.Size = 3
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "DsAssunto"
        objCampos.Type = 10
        objCampos.Size = 20
        objTabela.Fields.Append(objCampos)

        objIndices.Name = "ChAssunto"
        ' A single-column key: the Fields string holds only the column name.
        objIndices.Fields = "CdAssunto"
        objTabela.Indexes.Append(objIndices)

        ' The table is appended only after all its fields and indexes exist, so the definition is
        ' complete when the database receives it.
        objBanco.TableDefs.Append(objTabela)

        objTabela = New DAOTableDef
        objTabela.Name = "Subassunto"
        objCampos = New DAOField
        objCampos.Name = "CdAssunto"
        objCampos.Type = 3
        objCampos.Size = 3
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "CdSubassunto"
        objCampos.Type = 3
        objCampos.Size = 3
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "DsSubassunto"
        objCampos.Type = 10
        objCampos.Size = 20
        objTabela.Fields.Append(objCampos)

        objIndices = New DAOIndex
        objIndices.Name = "ChSubassunto"
        ' A composite key: both columns are listed in key order, separated by a semicolon, and
        ' each must match a field already appended to this table.
        objIndices.Fields = "CdAssunto;CdSubassunto"
        objTabela.Indexes.Append(objIndices)

        objBanco.TableDefs.Append(objTabela)

        objTabela = New DAOTableDef
        objTabela.Name = "Situacao"
        objCampos = New DAOField
        objCampos.Name = "CdSituacao"
        objCampos.Type = 3
        objCampos.Size = 2
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "DsSituacao"
        objCampos.Type = 10
        objCampos.Size = 20
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "InEncerramento"
        objCampos.Type = 10
        objCampos.Size = 1
        objTabela.Fields.Append(objCampos)

        objIndices = New DAOIndex
        objIndices.Name = "ChSituacao"
        objIndices.Fields = "CdSituacao"
        objTabela.Indexes.Append(objIndices)

        objBanco.TableDefs.Append(objTabela)

        objTabela = New DAOTableDef
        ' This table name contains a space, and no index is appended for it before it is added to
        ' the database.
        objTabela.Name = "Nivel Mascara"
        objCampos = New DAOField
        objCampos.Name = "TpMascara"
        objCampos.Type = 10
        objCampos.Size = 1
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "NrNivel"
        objCampos.Type = 3
        objCampos.Size = 4
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "QtBytes"
        objCampos.Type = 3
        objCampos.Size = 4
        objTabela.Fields.Append(objCampos)

        objBanco.TableDefs.Append(objTabela)

        objTabela = New DAOTableDef
        objTabela.Name = "Parametro"
        objCampos = New DAOField
        objCampos.Name = "CdSituacao"
        objCampos.Type = 3
        objCampos.Size = 2
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "InPrincBairro"
        objCampos.Type = 3
        objCampos.Size = 1
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "InPrincAssunto"
        objCampos.Type = 3
        objCampos.Size = 1
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "InPrincSecret"
        objCampos.Type = 3
        objCampos.Size = 1
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "DsComandoBackup"
        objCampos.Type = 10
        objCampos.Size = 40
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "DsComandoRestore"
        objCampos.Type = 10
        objCampos.Size = 40
        objTabela.Fields.Append(objCampos)

        objIndices = New DAOIndex
        objIndices.Name = "ChSituacao"
        objIndices.Fields = "CdSituacao"
        objTabela.Indexes.Append(objIndices)

        objBanco.TableDefs.Append(objTabela)

        objTabela = New DAOTableDef
        objTabela.Name = "Tramite"
        objCampos = New DAOField
        objCampos.Name = "NrAtendimento"
        ' NrAtendimento here uses the same type and size as the key column of the Atendimento
        ' table further down.
        objCampos.Type = 4
        objCampos.Size = 6
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "DtEntrada"
        objCampos.Type = 8
        objCampos.Size = 10
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "DtTermino"
        objCampos.Type = 8
        objCampos.Size = 10
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "NrTramite"
        objCampos.Type = 4
        objCampos.Size = 6
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "CdOrgaoReduzido"
        objCampos.Type = 3
        objCampos.Size = 4
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "CdResponsavel"
        objCampos.Type = 3
        objCampos.Size = 2
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "CdSituacao"
        objCampos.Type = 3
        objCampos.Size = 2
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "DsParecer"
        objCampos.Type = 12
        objCampos.Size = 300
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "SqTramite"
        objCampos.Type = 3
        objCampos.Size = 2
        objTabela.Fields.Append(objCampos)

        ' Tramite gets two separate single-column indexes, one on its own number and one on the
        ' attendance number that links its rows to Atendimento.
        objIndices = New DAOIndex
        objIndices.Name = "ChTramite"
        objIndices.Fields = "NrTramite"
        objTabela.Indexes.Append(objIndices)

        objIndices = New DAOIndex
        objIndices.Name = "ChAtendimento"
        objIndices.Fields = "NrAtendimento"
        objTabela.Indexes.Append(objIndices)

        objBanco.TableDefs.Append(objTabela)

        objTabela = New DAOTableDef
        objTabela.Name = "Atendimento"
        objCampos = New DAOField
        objCampos.Name = "NrAtendimento"
        objCampos.Type = 4
        objCampos.Size = 6
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "CdSituacao"
        objCampos.Type = 3
        objCampos.Size = 2
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "CdAssunto"
        objCampos.Type = 3
        objCampos.Size = 3
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "CdLogradouro"
        objCampos.Type = 3
        objCampos.Size = 3
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "DtAtendimento"
        objCampos.Type = 8
        objCampos.Size = 8
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "DsComplemento"
        objCampos.Type = 10
        objCampos.Size = 50
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "CdSubAssunto"
        objCampos.Type = 3
        objCampos.Size = 3
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "DsAtendimento"
        objCampos.Type = 12
        objCampos.Size = 300
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "CdReclamante"
        objCampos.Type = 4
        objCampos.Size = 8
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "HrAtendimento"
        objCampos.Type = 3
        objCampos.Size = 2
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "NrSegmento"
        objCampos.Type = 3
        objCampos.Size = 2
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "IdSigilo"
        objCampos.Type = 10
        objCampos.Size = 1
        objTabela.Fields.Append(objCampos)

        ' Atendimento is indexed both by its own number and by CdReclamante, which matches the key
        ' column of the Reclamante table.
        objIndices = New DAOIndex
        objIndices.Name = "ChAtendimento"
        objIndices.Fields = "NrAtendimento"
        objTabela.Indexes.Append(objIndices)

        objIndices = New DAOIndex
        objIndices.Name = "ChReclamente"
        objIndices.Fields = "CdReclamante"
        objTabela.Indexes.Append(objIndices)

        objBanco.TableDefs.Append(objTabela)

        objTabela = New DAOTableDef
        objTabela.Name = "Responsavel"
        objCampos = New DAOField
        objCampos.Name = "CdResponsavel"
        objCampos.Type = 3
        objCampos.Size = 2
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "NmResponsavel"
        objCampos.Type = 10
        objCampos.Size = 36
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "CdOrgaoReduzido"
        objCampos.Type = 4
        objCampos.Size = 5
        objTabela.Fields.Append(objCampos)

        objIndices = New DAOIndex
        objIndices.Name = "ChResponsavel"
        objIndices.Fields = "CdResponsavel"
        objCampos.Type = 3
        objCampos.Size = 2
        objTabela.Indexes.Append(objIndices)

        objBanco.TableDefs.Append(objTabela)

        objTabela = New DAOTableDef
        objTabela.Name = "Reclamante"
        objCampos = New DAOField
        objCampos.Name = "CdReclamante"
        objCampos.Type = 4
        objCampos.Size = 8
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "NmReclamante"
        objCampos.Type = 10
        objCampos.Size = 36
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "CdLogradouro"
        objCampos.Type = 3
        objCampos.Size = 3
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "DsComplemento"
        objCampos.Type = 10
        objCampos.Size = 50
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "NrPrefixo"
        objCampos.Type = 10
        objCampos.Size = 4
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "NrTelefone"
        objCampos.Type = 10
        objCampos.Size = 7
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "SgEstado"
        objCampos.Type = 10
        objCampos.Size = 2
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "NmCidade"
        objCampos.Type = 10
        objCampos.Size = 20
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "NrResidencia"
        objCampos.Type = 10
        objCampos.Size = 6
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "NrSegmento"
        objCampos.Type = 3
        objCampos.Size = 2
        objTabela.Fields.Append(objCampos)

        objIndices = New DAOIndex
        objIndices.Name = "ChReclamante"
        objIndices.Fields = "CdReclamante"
        objTabela.Indexes.Append(objIndices)

        objBanco.TableDefs.Append(objTabela)

        ' Posicao_Lograd gets two independent single-column indexes, one per column, not one
        ' composite key.
        objTabela = New DAOTableDef
        objTabela.Name = "Posicao_Lograd"
        objCampos = New DAOField
        objCampos.Name = "CdLogradouro"
        objCampos.Type = 4
        objCampos.Size = 6
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "NrSegmento"
        objCampos.Type = 3
        objCampos.Size = 2
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "CdTipoLograd"
        objCampos.Type = 3
        objCampos.Size = 2
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "CdBairro"
        objCampos.Type = 4
        objCampos.Size = 6
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "CdCep"
        objCampos.Type = 10
        objCampos.Size = 8
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "DsSegmento"
        objCampos.Type = 10
        objCampos.Size = 20
        objTabela.Fields.Append(objCampos)

        objIndices = New DAOIndex
        objIndices.Name = "ChLogradouro"
        objIndices.Fields = "Cdlogradouro"
        objTabela.Indexes.Append(objIndices)

        objIndices = New DAOIndex
        objIndices.Name = "ChSegmento"
        objIndices.Fields = "NrSegmento"
        objTabela.Indexes.Append(objIndices)

        objBanco.TableDefs.Append(objTabela)

        objTabela = New DAOTableDef
        objTabela.Name = "Prefeitura"
        objCampos = New DAOField
        objCampos.Name = "CdPrefeitura"
        objCampos.Type = 3
        objCampos.Size = 4
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "NMPrefeitura"
        objCampos.Type = 10
        objCampos.Size = 45
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "NaPrefeitura"
        objCampos.Type = 10
        objCampos.Size = 25
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "DsEndereco"
        objCampos.Type = 10
        objCampos.Size = 30
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "DsBairro"
        objCampos.Type = 10
        objCampos.Size = 30
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "CdCEP"
        objCampos.Type = 10
        objCampos.Size = 8
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "NrTelefone"
        objCampos.Type = 10
        objCampos.Size = 15
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "NrFax"
        objCampos.Type = 10
        objCampos.Size = 15
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "NmCidade"
        objCampos.Type = 10
        objCampos.Size = 20
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "SgEstado"
        objCampos.Type = 10
        objCampos.Size = 2
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "NrTelex"
        objCampos.Type = 10
        objCampos.Size = 15
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "NrRegistro"
        objCampos.Type = 10
        objCampos.Size = 11
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "Dt_Validade_Sist"
        objCampos.Type = 8
        objCampos.Size = 8
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "DsSenha_Validade"
        objCampos.Type = 10
        objCampos.Size = 6
        objTabela.Fields.Append(objCampos)

        objIndices = New DAOIndex
        objIndices.Name = "ChPrefeitura"
        objIndices.Fields = "CdPrefeitura"
        objTabela.Indexes.Append(objIndices)

        objBanco.TableDefs.Append(objTabela)

        objTabela = New DAOTableDef
        objTabela.Name = "Tipo Logradouro"
        objCampos = New DAOField
        objCampos.Name = "CdTpLogradouro"
        objCampos.Type = 3
        objCampos.Size = 2
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "NmTpLogradouro"
        objCampos.Type = 10
        objCampos.Size = 20
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "NaTpLogradouro"
        objCampos.Type = 10
        objCampos.Size = 5
        objTabela.Fields.Append(objCampos)

        objIndices = New DAOIndex
        objIndices.Name = "ChTpLogradouro"
        objIndices.Fields = "CdTpLogradouro"
        objTabela.Indexes.Append(objIndices)

        objBanco.TableDefs.Append(objTabela)

        objTabela = New DAOTableDef
        objTabela.Name = "Logradouro"
        objCampos = New DAOField
        objCampos.Name = "CdLogradouro"
        objCampos.Type = 4
        objCampos.Size = 6
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "NmLogradouro"
        objCampos.Type = 10
        objCampos.Size = 50
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "NaLogradouro"
        objCampos.Type = 10
        objCampos.Size = 30
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "TpLei"
        objCampos.Type = 10
        objCampos.Size = 2
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "NrLei"
        objCampos.Type = 10
        objCampos.Size = 6
        objTabela.Fields.Append(objCampos)

        objIndices = New DAOIndex
        objIndices.Name = "ChLogradouro"
        objIndices.Fields = "CdLogradouro"
        objTabela.Indexes.Append(objIndices)

        objBanco.TableDefs.Append(objTabela)

        objTabela = New DAOTableDef
        objTabela.Name = "Bairro"
        objCampos = New DAOField
        objCampos.Name = "CdBairro"
        objCampos.Type = 3
        objCampos.Size = 3
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "NmBairro"
        objCampos.Type = 10
        objCampos.Size = 30
        objTabela.Fields.Append(objCampos)

        objIndices = New DAOIndex
        objIndices.Name = "ChBairro"
        objIndices.Fields = "CdBairro"
        objTabela.Indexes.Append(objIndices)

        objBanco.TableDefs.Append(objTabela)

        objTabela = New DAOTableDef
        objTabela.Name = "Orgao"

        objCampos = New DAOField
        objCampos.Name = "CdOrgao"
        objCampos.Type = 3
        objCampos.Size = 24
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "CdOrgaoPai"
        objCampos.Type = 3
        objCampos.Size = 24
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "NmOrgao"
        objCampos.Type = 10
        objCampos.Size = 60
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "NaOrgao"
        objCampos.Type = 10
        objCampos.Size = 30
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "SgOrgao"
        objCampos.Type = 10
        objCampos.Size = 8
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "NrNivel"
        objCampos.Type = 3
        objCampos.Size = 2
        objTabela.Fields.Append(objCampos)

        objCampos = New DAOField
        objCampos.Name = "CdOrgaoReduzido"
        objCampos.Type = 4
        objCampos.Size = 5
        objTabela.Fields.Append(objCampos)

        ' Orgao's main key combines the unit code with its parent code, so the same CdOrgao can
        ' appear under different parents. CdOrgaoReduzido gets its own index.
        objIndices = New DAOIndex
        objIndices.Name = "ChOrgao"
        objIndices.Fields = "CdOrgao;CdOrgaoPai"
        objTabela.Indexes.Append(objIndices)

        objIndices = New DAOIndex
        objIndices.Name = "ChOrgaoReduzido"
        objIndices.Fields = "CdOrgaoReduzido"
        objTabela.Indexes.Append(objIndices)

        objBanco.TableDefs.Append(objTabela)

        ' The database is closed only after all the tables above have been appended.
        objBanco.Close()

    End Sub

    '----------------------------------------------------------------------------------------------------
    ' Função:               MDIForm_Load
    ' Descrição:            carrega arquivos e tabelas auxiliares
    '----------------------------------------------------------------------------------------------------
    Private Sub MDIForm_Load()

        Try

            ' The hourglass stays on for the screen layout, menu recording and reads of company
            ' data below.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Pins the window to the top-left corner and makes it as wide as the screen.
            Top = 0
            Left = 0
            Width = VB6Methods.Screen6.Width
            ' The height is the screen height plus 160 in the screen's units. For example, a
            ' screen height of 11520 gives 11680, and supFormHeight applies that value.
            supFormHeight(Me, CInt(160 + VB6Methods.Screen6.Height))

            'grava os menus específicos no objeto Menus
            subGravaMenusEspecificos()

            '***********'Cuidado****************
            glbnmSistema = "GPcetil - Gestão de Pessoal"
            '*********************************

            'carrega o Caption do sistema
            If UCase(VB6Methods.App6.EXEName) = "GP" Then
                ' The executable name is compared in upper case, so "gp" and "GP" both match. In
                ' that case the designer caption becomes the shared glbCaption and the company
                ' name is read with "Parametros".
                glbCaption = Caption
                glbNomeEmpresa = LeNomeEmpresa("Parametros")
            Else
                ' Any other executable takes its caption from glbCaption, reads the company with
                ' "Empresa" and reads the reference date. In the GP branch glbDtRef is not read
                ' here, so the DataRef panel shows whatever value it already held.
                Caption = glbCaption
                glbNomeEmpresa = LeNomeEmpresa("Empresa")
                glbDtRef = LeDataReferencia()
            End If

            'limpa o filtro de valores
            glbHabiltaConsultaDemAtivos = 0

            'mostra o painel com o valor selecionado
            stbMDI.Panels("Admitidos").Visible = True
            ' The two panels are shown one at a time. "Admitidos" starts visible, which matches
            ' the filter value 0 set just above, and stbMDI_PanelClick swaps them later.
            stbMDI.Panels("Demitidos").Visible = False

            'preenche o painel de data de referência
            stbMDI.Panels("DataRef").Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)

            ' The normal pointer comes back after the status bar is filled and before
            ' AtualizaTabelas runs.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            AtualizaTabelas()

            ' Set last, so the automatic opening in MDIForm_Activate happens only after every
            ' earlier step of the load has succeeded.
            glfPrimeiraVez = True

        Catch excError As Exception
            ' Any exception in the load ends up here, with glfPrimeiraVez left unset.
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    '----------------------------------------------------------------------------------------------------
    ' Função:               MDIForm_Unload
    ' Descrição:            finaliza o sistema
    '----------------------------------------------------------------------------------------------------
    'UPGRADE_WARNING: O escopo do evento Unload cruzado foi alterado. Clique para obter mais informações: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="FE7EAFA7-E4B3-4FB7-A6BB-934E726D9D76"'
    Private Sub MDIForm_Unload(ByRef Cancel As Short)
        ' With Resume Next, every cleanup step is attempted even if an earlier one raises. For
        ' example, if Close on the company database fails, glbHierarquiaMenus is still cleared.
        On Error Resume Next

        'log
        If glbInformouSenha Then
            ' The exit is logged only when glbInformouSenha is set, so sessions where the password
            ' was never given leave no exit entry.
            supLog("SAIDA DO SISTEMA", "")
        End If

        'libera a data base da empresa
        glbDataBaseEmpresa.Close()

        ' Clearing the shared menu hierarchy is the last step of the shutdown.
        glbHierarquiaMenus = Nothing

    End Sub

    ''' <summary>
    ''' This handler loads permissions and logs without calling supVerificaAutorizacao, and has no
    ''' Try block, so errors from these calls propagate. It opens the same form that the first
    ''' activation opens.
    ''' </summary>
    Private Sub menuEsp1_E43_Click() Handles menuEsp1_E43.Click

        'carrega as permissões do usuário
        supLePermissoesFuncao(menuEsp1_E43)
        'log
        supLog(menuEsp1_E43, "")
        ' Chama as tela para gerar os arquivos a serem entregues para BB sobre o Contracheque
        frmContrachequeArquivoSelleLor.Show(0, Nothing)

    End Sub

    '----------------------------------------------------------------------------------------------------
    ' Função:               mnusaida_Click
    ' Descrição:            sai do sistema
    '----------------------------------------------------------------------------------------------------
    Private Sub mnusaida_E43_Click() Handles mnusaida_E43.Click

        ' This shares the unload path with cmdSaida_Click but has no error handler of its own.
        VB6Methods.Unload6(Me)

    End Sub

    '----------------------------------------------------------------------------------------------------
    ' Função:               mnusobreajuda_Click
    ' Descrição:            mostra help
    '----------------------------------------------------------------------------------------------------
    Private Sub mnusobreajuda_E43_Click() Handles mnusobreajuda_E43.Click

        ' Permissions are loaded, but this help handler does not check authorization or write a
        ' log entry.
        supLePermissoesFuncao(mnusobreajuda_E43)

        ' WinHelp is called with this window's handle and the application's help file. Its return
        ' value is kept in the shared glbErro instead of being tested here.
        glbErro = WinHelp(hWnd, VB6Methods.App6.HelpFile, 3, 0)

    End Sub

    ''' <summary>
    ''' Each tick compares the current moment with glbDtExpiracao as a day difference. The week
    ''' arguments have no effect for the "d" interval.
    ''' </summary>
    Private Sub timDataHora_Timer()

        Try

            ' The difference is glbDtExpiracao minus now, in days. With an expiry date two days in
            ' the past the result is -2, which is below zero and ends the session. With an expiry
            ' date in the future the result is positive and nothing happens.
            If VB6VariantMethods.DateDiff6("d", Now, glbDtExpiracao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                supSMsgBox("Data sistema expirada, favor requisitar outra senha", vbExclamation)
                ' After the exit request, End stops the process at once, so the Unload cleanup and
                ' exit logging above do not run on this path.
                VB6Methods.ApplicationExit6()
                End
            End If

        Catch ex As Exception
            ' Errors in the date check go to supTrataErro, and the timer keeps firing on the
            ' following ticks.
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' A click on either panel flips the shared filter and swaps which panel is visible. Clicks on
    ''' any other panel, such as DataRef, are ignored.
    ''' </summary>
    Private Sub stbMDI_PanelClick(ByVal parPanelName As String) Handles stbMDI.PanelClick

        Try

            Select Case parPanelName
                Case "Admitidos", "Demitidos"
                    ' The filter starts at 0 after Load. Not 0 gives -1, which reads as True, and
                    ' a second click turns it back to 0, so each click alternates between the two
                    ' states.
                    glbHabiltaConsultaDemAtivos = Not glbHabiltaConsultaDemAtivos
                    ' The two panels always take opposite visibility. After the first click
                    ' "Admitidos" is hidden and "Demitidos" is shown, matching the filter value
                    ' -1.
                    stbMDI.Panels("Admitidos").Visible = Not glbHabiltaConsultaDemAtivos
                    stbMDI.Panels("Demitidos").Visible = glbHabiltaConsultaDemAtivos
            End Select

        Catch excError As Exception
            ' Errors from the panel lookups or the global assignment go to supTrataErro. The
            ' filter may already have flipped when the error occurs.
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
