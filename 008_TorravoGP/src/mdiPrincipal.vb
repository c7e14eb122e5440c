Option Explicit On
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.clsImpressao
Imports SULibrary.GPBase
Imports VBLibrary
Imports System
Imports System.Diagnostics

Partial Friend Class mdiPrincipal
    Inherits GPMdiForm
    ''' <summary>
    ''' This has no declared type, so it is an Object. It holds the value of Now taken when the form
    ''' loads.
    ''' </summary>
    Dim locDataInicializacao

    ''' <summary>
    ''' Any nonzero value left in Cancel keeps the form open. CShort turns a True result into -1 and
    ''' a False result into 0.
    ''' </summary>
    Private Sub MDIForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        On Error GoTo Trata_Erro

        '------------------------------------------------------------------------------------------------------------------
        'OBJETIVO:  Chama a rotina central de checagem da declaracao para finalizar o aplicativoSERÁ ALTERADA SEMPRE, POIS ENTRARÁ NA DLL CENTRAL
        '
        '
        'PARAMETROS
        '           Cancel      : Permite que o formulario nao seja fechado, retornando um valor diferente de zero
        '                         para esta propriedade
        '
        '           UnloadMode  : Valores devolvidos para o formulario em tempo de Unload:
        '
        '                         vbFormControlMenu         - Indica que o usuario esta usando o menu Control
        '                                                     (restaurar, mover...fechar aplicativo)
        '                         vbFormCode                - fechamento no codigo
        '                         vbAppWindows              - fechamento do Windows
        '                         vbAppTaskManager          - fechamento pelo gerenciador de tarefas
        '                         vbFormMDIForm             - fechamento do MDI via fechamento do Form associado
        '                                                     (form filho)
        '
        'HISTÓRICO: 04/02/1998 - fornecimento da rotina.
        '------------------------------------------------------------------------------------------------------------------

        Cancel = CShort(supMDIFormQueryUnload())
        ' Exit Sub keeps the normal path from falling into the error handler below. Every routine
        ' in this form uses the same pattern.
        Exit Sub

Trata_Erro:

        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Each Case string is the same as the Text given to one of the four buttons in the designer.
    ''' Changing a button's Text without changing its Case makes that button do nothing, because
    ''' there is no Case Else.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos

        On Error GoTo Trata_Erro

        '------------------------------------------------------------------------------------------------------------------
        'OBJETIVO: Executa rotinas conforme opcao selecionada no ButtonBar
        '
        'PARAMETROS:    parEvento - indica o botão selecionado
        '
        'HISTÓRICO: 04/02/1998 - fornecimento da rotina.
        '           11/12/1998 - Adequação dos botões para sobrepor a barra de menu, encarregando-se de solicitar a
        '                        rotina do menu correspondente para maximizar a reutilização do código já escrito.
        '------------------------------------------------------------------------------------------------------------------
        Select Case parEvento
            Case "Retornar ao Módulo Principal"
                ' This passes the part of Caption that starts at the four-digit company code. For
                ' example, glbCdEmpresa 7 is formatted as "0007", and everything from "0007" to
                ' the end of the caption is passed. If the caption does not contain that code,
                ' InStr returns 0 and Mid$ raises an error for a start of 0. The message is then
                ' shown and the form stays open.
                modGPLIB.Tela_RetornaPrincipal(Mid$(Caption, InStr(Caption, VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0))))
                ' The return to the main module is requested before this form unloads, so the
                ' caption is still available when the call at the line above reads it.
                cmdSaida_Click()
            Case "Visualização de Relatórios"
                mnuSupVisualiza_Click()
            Case "Calculadora"
                modGPLIB.Calculadora()
            Case "Calendário"
                modGPLIB.Calendario()
        End Select


        Exit Sub

Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Private Sub cmdAtivosDemitidos_Click()

        On Error GoTo Trata_Erro

        '------------------------------------------------------------------------------------------------------------------
        'OBJETIVO: Muda o flag do ambiente que identifica se deve-se considerar para o processamento efetuado funcionários
        '          ativos ou inativos.
        '
        'HISTÓRICO:     29/01/1998 - fornecimento da rotina.
        '------------------------------------------------------------------------------------------------------------------

        If Not glbHabiltaConsultaDemAtivos Then
            ' The two branches simply flip the flag. Load starts it at False, so the first call
            ' switches to including inactive staff as well.
            glbHabiltaConsultaDemAtivos = True
        Else
            glbHabiltaConsultaDemAtivos = False
        End If

        Exit Sub

Trata_Erro:

        supTrataErro(Err, Nothing)
    End Sub

    Private Sub cmdCalculadora_Click()
        On Error GoTo Trata_Erro

        Dim result As Integer
        ' FindWindow matches a top-level window whose title is exactly "Calculadora". A nonzero
        ' handle means one is already open, so it is brought forward instead of a second one being
        ' started.
        result = FindWindow(0, "Calculadora")

        If result <> 0 Then
            AppActivate("Calculadora")
        Else
            ' Dir returns "" when the file does not exist, so the user gets a message instead of a
            ' failed shell call.
            If Dir("c:\windows\Calc.exe") = "" Then
                supSMsgBox("Não foi encontrado o utilitário Calc.exe no diretório c:\windows")
                Exit Sub
            End If

            supExecutaShell("c:\windows\Calc.exe")
        End If

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub cmdCalendario_Click()
        On Error GoTo Trata_Erro

        Dim result As Integer
        result = FindWindow(0, "Calendário")

        ' As with the calculator, an open window titled "Calendário" is reused instead of being
        ' started again.
        If result <> 0 Then
            AppActivate("Calendário")
        Else
            ' InStr compares case-sensitively here, so the command line must contain
            ' "#DESENVOLVIMENTO#" or "Teste" exactly as written to use the fixed path. Any other
            ' command line starts Calendar.exe from the application folder.
            If InStr(Command(), "#DESENVOLVIMENTO#") > 0 Then
                supExecutaShell("c:\gpvb\Calendar.exe")
            Else
                If InStr(Command(), "Teste") > 0 Then
                    supExecutaShell("c:\gpvb\Calendar.exe")
                Else
                    supExecutaShell(VB6Methods.App6.Path + "\Calendar.exe")
                End If
            End If
        End If

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub cmdSaida_Click()
        On Error GoTo Trata_Erro

        '------------------------------------------------------------------------------------------------------------------
        'OBJETIVO: Fecha a rotina retornando ao menu principal (GERENCIADOR)
        '
        'HISTÓRICO: 04/02/1998 - fornecimento da rotina.
        '------------------------------------------------------------------------------------------------------------------

        VB6Methods.Unload6(Me)

        Exit Sub

Trata_Erro:

        supTrataErro(Err, Nothing)
    End Sub

    Private Sub criabanco()
        Dim dbtable As New DAOTableDef
        Dim dbfield As New DAOField
        Dim dbIndex As New DAOIndex
        Dim NewDb As DAODatabase

        '========================================================================

        ' Table 1

        dbtable.Name = "Assunto"
        ' criação do campo codigo do assunto
        dbfield.Name = "CdAssunto"
        ' In DAO, the Size of a numeric or date field is set by its Type, and only dbText fields
        ' take their length from Size. The sizes given to dbInteger, dbLong and dbDate fields in
        ' this routine therefore do not limit their values.
        dbfield.Type = dbInteger
        dbfield.Size = 3
        dbtable.Fields.Append(dbfield)

        ' criação do campo descricao do assunto
        dbfield = New DAOField
        dbfield.Name = "DsAssunto"
        dbfield.Type = dbText
        dbfield.Size = 20
        dbtable.Fields.Append(dbfield)

        ' criacao do indice primario
        dbIndex.Name = "ChAssunto"
        ' Naming a single column makes a one-column key. The Subassunto and Orgao indexes list two
        ' columns separated by a semicolon.
        dbIndex.Fields = "CdAssunto"

        ' fechamento da tabela com os dados do indice
        dbtable.Indexes.Append(dbIndex)
        NewDb.TableDefs.Append(dbtable)

        '========================================================================

        ' Table 2

        dbtable = New DAOTableDef
        dbtable.Name = "Subassunto"

        ' criação do campo codigo do assunto
        dbfield = New DAOField
        dbfield.Name = "CdAssunto"
        dbfield.Type = dbInteger
        dbfield.Size = 3
        dbtable.Fields.Append(dbfield)

        ' criação do campo codigo do subassunto
        dbfield = New DAOField
        dbfield.Name = "CdSubassunto"
        dbfield.Type = dbInteger
        dbfield.Size = 3
        dbtable.Fields.Append(dbfield)

        ' criação do campo descricao
        dbfield = New DAOField
        dbfield.Name = "DsSubassunto"
        dbfield.Type = dbText
        dbfield.Size = 20
        dbtable.Fields.Append(dbfield)

        ' criacao do indice primario
        dbIndex = New DAOIndex
        dbIndex.Name = "ChSubassunto"
        ' The key combines the subject and sub-subject codes, so the same CdSubassunto may appear
        ' under different CdAssunto values.
        dbIndex.Fields = "CdAssunto;CdSubassunto"

        ' fechamento da tabela com os dados do indice
        dbtable.Indexes.Append(dbIndex)
        NewDb.TableDefs.Append(dbtable)

        '========================================================================

        ' Table 3

        dbtable = New DAOTableDef
        dbtable.Name = "Situacao"

        ' criação do campo codigo da situacao
        dbfield = New DAOField
        dbfield.Name = "CdSituacao"
        dbfield.Type = dbInteger
        dbfield.Size = 2
        dbtable.Fields.Append(dbfield)

        ' criação do campo descricao
        dbfield = New DAOField
        dbfield.Name = "DsSituacao"
        dbfield.Type = dbText
        dbfield.Size = 20
        dbtable.Fields.Append(dbfield)

        ' criação do campo indicador de encerramento
        dbfield = New DAOField
        dbfield.Name = "InEncerramento"
        dbfield.Type = dbText
        dbfield.Size = 1
        dbtable.Fields.Append(dbfield)

        ' criacao do indice primario
        dbIndex = New DAOIndex
        dbIndex.Name = "ChSituacao"
        dbIndex.Fields = "CdSituacao"

        ' fechamento da tabela com os dados do indice
        dbtable.Indexes.Append(dbIndex)
        NewDb.TableDefs.Append(dbtable)

        '========================================================================

        ' Table 4

        dbtable = New DAOTableDef
        ' The table name contains a space, so SQL that uses it has to put the name in brackets.
        ' "Tipo Logradouro" below has the same need.
        dbtable.Name = "Nivel Mascara"

        ' criação do campo tipo de mascara
        dbfield = New DAOField
        dbfield.Name = "TpMascara"
        dbfield.Type = dbText
        dbfield.Size = 1
        dbtable.Fields.Append(dbfield)

        ' criação do campo numero do nivel
        dbfield = New DAOField
        dbfield.Name = "NrNivel"
        dbfield.Type = dbInteger
        dbfield.Size = 4
        dbtable.Fields.Append(dbfield)

        ' criação do campo quantidade de bytes
        dbfield = New DAOField
        dbfield.Name = "QtBytes"
        dbfield.Type = dbInteger
        dbfield.Size = 4
        dbtable.Fields.Append(dbfield)

        ' This table is appended with no index.
        NewDb.TableDefs.Append(dbtable)

        '========================================================================

        ' Table 5

        dbtable = New DAOTableDef
        dbtable.Name = "Parametro"

        ' criação do campo codigo da situacao
        dbfield = New DAOField
        dbfield.Name = "CdSituacao"
        dbfield.Type = dbInteger
        dbfield.Size = 2
        dbtable.Fields.Append(dbfield)

        ' criação do campo principal bairro
        dbfield = New DAOField
        dbfield.Name = "InPrincBairro"
        dbfield.Type = dbInteger
        dbfield.Size = 1
        dbtable.Fields.Append(dbfield)

        ' criação do campo principal assunto
        dbfield = New DAOField
        dbfield.Name = "InPrincAssunto"
        dbfield.Type = dbInteger
        dbfield.Size = 1
        dbtable.Fields.Append(dbfield)

        ' criação do campo principal secretaria
        dbfield = New DAOField
        dbfield.Name = "InPrincSecret"
        dbfield.Type = dbInteger
        dbfield.Size = 1
        dbtable.Fields.Append(dbfield)

        ' criação do campo de comando do backup
        dbfield = New DAOField
        dbfield.Name = "DsComandoBackup"
        dbfield.Type = dbText
        dbfield.Size = 40
        dbtable.Fields.Append(dbfield)

        ' criação do campo de comando de restore
        dbfield = New DAOField
        dbfield.Name = "DsComandoRestore"
        dbfield.Type = dbText
        dbfield.Size = 40
        dbtable.Fields.Append(dbfield)

        ' criacao do indice primario
        dbIndex = New DAOIndex
        ' Index names only have to be unique within their own table. The index name ChSituacao is
        ' also used on Situacao, ChAtendimento appears in two tables, and ChLogradouro appears in
        ' two tables.
        dbIndex.Name = "ChSituacao"
        dbIndex.Fields = "CdSituacao"

        ' fechamento da tabela com os dados do indice
        dbtable.Indexes.Append(dbIndex)
        NewDb.TableDefs.Append(dbtable)

        '========================================================================

        ' Table 6

        dbtable = New DAOTableDef
        dbtable.Name = "Tramite"

        ' criação do campo numero do atendimento
        dbfield = New DAOField
        dbfield.Name = "NrAtendimento"
        dbfield.Type = dbLong
        dbfield.Size = 6
        dbtable.Fields.Append(dbfield)

        ' criação do campo data de entrada
        dbfield = New DAOField
        dbfield.Name = "DtEntrada"
        dbfield.Type = dbDate
        dbfield.Size = 10
        dbtable.Fields.Append(dbfield)

        ' criação do campo data de termino
        dbfield = New DAOField
        dbfield.Name = "DtTermino"
        dbfield.Type = dbDate
        dbfield.Size = 10
        dbtable.Fields.Append(dbfield)

        ' criação do campo numero de tramite
        dbfield = New DAOField
        dbfield.Name = "NrTramite"
        dbfield.Type = dbLong
        dbfield.Size = 6
        dbtable.Fields.Append(dbfield)

        ' criação do campo codigo do orgao reduzido
        dbfield = New DAOField
        dbfield.Name = "CdOrgaoReduzido"
        dbfield.Type = dbInteger
        dbfield.Size = 4
        dbtable.Fields.Append(dbfield)

        ' criação do campo codigo do responsavel
        dbfield = New DAOField
        dbfield.Name = "CdResponsavel"
        dbfield.Type = dbInteger
        dbfield.Size = 2
        dbtable.Fields.Append(dbfield)

        ' criação do campo codigo da situacao
        dbfield = New DAOField
        dbfield.Name = "CdSituacao"
        dbfield.Type = dbInteger
        dbfield.Size = 2
        dbtable.Fields.Append(dbfield)

        ' criação do campo de parecer
        dbfield = New DAOField
        dbfield.Name = "DsParecer"
        dbfield.Type = dbMemo
        dbfield.Size = 300
        dbtable.Fields.Append(dbfield)

        ' criação do campo de sequencial do tramite
        dbfield = New DAOField
        dbfield.Name = "SqTramite"
        dbfield.Type = dbInteger
        dbfield.Size = 2
        dbtable.Fields.Append(dbfield)

        ' criacao do indice primari
        dbIndex = New DAOIndex
        ' Tramite gets two indexes: one on NrTramite, named as the primary one, and one on
        ' NrAtendimento for finding the steps of an attendance.
        dbIndex.Name = "ChTramite"
        dbIndex.Fields = "NrTramite"
        dbtable.Indexes.Append(dbIndex)

        ' criacao do indice por atendimento
        dbIndex = New DAOIndex
        dbIndex.Name = "ChAtendimento"
        dbIndex.Fields = "NrAtendimento"
        dbtable.Indexes.Append(dbIndex)

        ' fechamento da tabela com os dados do indice
        NewDb.TableDefs.Append(dbtable)

        '========================================================================

        ' Table 7

        dbtable = New DAOTableDef
        dbtable.Name = "Atendimento"

        ' criação do campo numero do atendimento
        dbfield = New DAOField
        dbfield.Name = "NrAtendimento"
        dbfield.Type = dbLong
        dbfield.Size = 6
        dbtable.Fields.Append(dbfield)

        ' criação do campo codigo da situacao
        dbfield = New DAOField
        dbfield.Name = "CdSituacao"
        dbfield.Type = dbInteger
        dbfield.Size = 2
        dbtable.Fields.Append(dbfield)

        ' criação do campo codigo do assunto
        dbfield = New DAOField
        dbfield.Name = "CdAssunto"
        dbfield.Type = dbInteger
        dbfield.Size = 3
        dbtable.Fields.Append(dbfield)

        ' criação do campo codigo do logradouro
        dbfield = New DAOField
        dbfield.Name = "CdLogradouro"
        dbfield.Type = dbInteger
        dbfield.Size = 3
        dbtable.Fields.Append(dbfield)

        ' criação do campo data do atendimento
        dbfield = New DAOField
        dbfield.Name = "DtAtendimento"
        dbfield.Type = dbDate
        dbfield.Size = 8
        dbtable.Fields.Append(dbfield)

        ' criação do campo complemento
        dbfield = New DAOField
        dbfield.Name = "DsComplemento"
        dbfield.Type = dbText
        dbfield.Size = 50
        dbtable.Fields.Append(dbfield)

        ' criação do campo codigo do subassunto
        dbfield = New DAOField
        dbfield.Name = "CdSubAssunto"
        dbfield.Type = dbInteger
        dbfield.Size = 3
        dbtable.Fields.Append(dbfield)

        ' criação do campo descricao do atendimento
        dbfield = New DAOField
        dbfield.Name = "DsAtendimento"
        dbfield.Type = dbMemo
        dbfield.Size = 300
        dbtable.Fields.Append(dbfield)

        ' criação do campo codigo do reclamante
        dbfield = New DAOField
        dbfield.Name = "CdReclamante"
        dbfield.Type = dbLong
        dbfield.Size = 8
        dbtable.Fields.Append(dbfield)

        ' criação do campo hora do atendimento
        dbfield = New DAOField
        dbfield.Name = "HrAtendimento"
        dbfield.Type = dbInteger
        dbfield.Size = 2
        dbtable.Fields.Append(dbfield)

        ' criação do campo numero de segmento
        dbfield = New DAOField
        dbfield.Name = "NrSegmento"
        dbfield.Type = dbInteger
        dbfield.Size = 2
        dbtable.Fields.Append(dbfield)

        ' criação do campo indicador de sigilo
        dbfield = New DAOField
        dbfield.Name = "IdSigilo"
        dbfield.Type = dbText
        dbfield.Size = 1
        dbtable.Fields.Append(dbfield)

        ' criação do indice primario
        dbIndex = New DAOIndex
        dbIndex.Name = "ChAtendimento"
        dbIndex.Fields = "NrAtendimento"
        dbtable.Indexes.Append(dbIndex)

        ' criação do indice por reclamante
        dbIndex = New DAOIndex
        ' This index lets attendances be found by claimant. CdReclamante is also the key of the
        ' Reclamante table.
        dbIndex.Name = "ChReclamente"
        dbIndex.Fields = "CdReclamante"
        dbtable.Indexes.Append(dbIndex)

        ' fechamento da tabela com os dados do indice
        NewDb.TableDefs.Append(dbtable)

        '========================================================================

        ' Table 8

        dbtable = New DAOTableDef
        dbtable.Name = "Responsavel"

        ' criação do campo codigo do responsavel
        dbfield = New DAOField
        dbfield.Name = "CdResponsavel"
        dbfield.Type = dbInteger
        dbfield.Size = 2
        dbtable.Fields.Append(dbfield)

        ' criação do campo nome do responsavel
        dbfield = New DAOField
        dbfield.Name = "NmResponsavel"
        dbfield.Type = dbText
        dbfield.Size = 36
        dbtable.Fields.Append(dbfield)

        ' criação do campo codigo do orgao reduzido
        dbfield = New DAOField
        dbfield.Name = "CdOrgaoReduzido"
        dbfield.Type = dbLong
        dbfield.Size = 5
        dbtable.Fields.Append(dbfield)

        ' criação do indice primario
        dbIndex = New DAOIndex
        dbIndex.Name = "ChResponsavel"
        dbIndex.Fields = "CdResponsavel"
        dbfield.Type = dbInteger
        dbfield.Size = 2

        ' fechamento da tabela com os dados do indice
        dbtable.Indexes.Append(dbIndex)
        NewDb.TableDefs.Append(dbtable)

        '========================================================================

        ' Table 9

        dbtable = New DAOTableDef
        dbtable.Name = "Reclamante"

        ' criação do campo codigo do reclamante
        dbfield = New DAOField
        dbfield.Name = "CdReclamante"
        dbfield.Type = dbLong
        dbfield.Size = 8
        dbtable.Fields.Append(dbfield)

        ' criação do campo nome do reclamante
        dbfield = New DAOField
        dbfield.Name = "NmReclamante"
        dbfield.Type = dbText
        dbfield.Size = 36
        dbtable.Fields.Append(dbfield)

        ' criação do campo codigo do logradouro
        dbfield = New DAOField
        dbfield.Name = "CdLogradouro"
        dbfield.Type = dbInteger
        dbfield.Size = 3
        dbtable.Fields.Append(dbfield)

        ' criação do campo complemento
        dbfield = New DAOField
        dbfield.Name = "DsComplemento"
        dbfield.Type = dbText
        dbfield.Size = 50
        dbtable.Fields.Append(dbfield)

        ' criação do campo prefixo
        dbfield = New DAOField
        dbfield.Name = "NrPrefixo"
        dbfield.Type = dbText
        dbfield.Size = 4
        dbtable.Fields.Append(dbfield)

        ' criação do campo telefone
        dbfield = New DAOField
        dbfield.Name = "NrTelefone"
        dbfield.Type = dbText
        dbfield.Size = 7
        dbtable.Fields.Append(dbfield)

        ' criação do campo estado
        dbfield = New DAOField
        dbfield.Name = "SgEstado"
        dbfield.Type = dbText
        dbfield.Size = 2
        dbtable.Fields.Append(dbfield)

        ' criação do campo cidade
        dbfield = New DAOField
        dbfield.Name = "NmCidade"
        dbfield.Type = dbText
        dbfield.Size = 20
        dbtable.Fields.Append(dbfield)

        ' criação do campo numero da residencia
        dbfield = New DAOField
        dbfield.Name = "NrResidencia"
        dbfield.Type = dbText
        dbfield.Size = 6
        dbtable.Fields.Append(dbfield)

        ' criação do campo numero do segmento
        dbfield = New DAOField
        dbfield.Name = "NrSegmento"
        dbfield.Type = dbInteger
        dbfield.Size = 2
        dbtable.Fields.Append(dbfield)

        ' criacao do indice primario
        dbIndex = New DAOIndex
        dbIndex.Name = "ChReclamante"
        dbIndex.Fields = "CdReclamante"

        ' fechamento da tabela com os dados do indice
        dbtable.Indexes.Append(dbIndex)
        NewDb.TableDefs.Append(dbtable)

        '========================================================================

        ' Table 10

        dbtable = New DAOTableDef
        dbtable.Name = "Posicao_Lograd"

        ' criação do campo codigo do logradouro
        dbfield = New DAOField
        dbfield.Name = "CdLogradouro"
        dbfield.Type = dbLong
        dbfield.Size = 6
        dbtable.Fields.Append(dbfield)

        ' criação do campo numero segmento
        dbfield = New DAOField
        dbfield.Name = "NrSegmento"
        dbfield.Type = dbInteger
        dbfield.Size = 2
        dbtable.Fields.Append(dbfield)

        ' criação do campo codigo tipo do logradouro
        dbfield = New DAOField
        dbfield.Name = "CdTipoLograd"
        dbfield.Type = dbInteger
        dbfield.Size = 2
        dbtable.Fields.Append(dbfield)

        ' criação do campo codigo do bairro
        dbfield = New DAOField
        dbfield.Name = "CdBairro"
        dbfield.Type = dbLong
        dbfield.Size = 6
        dbtable.Fields.Append(dbfield)

        ' criação do campo codigo do cep
        dbfield = New DAOField
        dbfield.Name = "CdCep"
        dbfield.Type = dbText
        dbfield.Size = 8
        dbtable.Fields.Append(dbfield)

        ' criação do campo descricao do segmento
        dbfield = New DAOField
        dbfield.Name = "DsSegmento"
        dbfield.Type = dbText
        dbfield.Size = 20
        dbtable.Fields.Append(dbfield)

        ' criar indice por logradouro
        dbIndex = New DAOIndex
        dbIndex.Name = "ChLogradouro"
        ' Jet field names ignore case, so "Cdlogradouro" refers to the CdLogradouro field above.
        dbIndex.Fields = "Cdlogradouro"
        dbtable.Indexes.Append(dbIndex)

        ' criar indice por segmento
        dbIndex = New DAOIndex
        dbIndex.Name = "ChSegmento"
        dbIndex.Fields = "NrSegmento"

        ' fechamento da tabela com os dados do indice
        dbtable.Indexes.Append(dbIndex)
        NewDb.TableDefs.Append(dbtable)

        '========================================================================

        ' Table 11

        dbtable = New DAOTableDef
        dbtable.Name = "Prefeitura"

        ' criação do campo codigo da prefeitura
        dbfield = New DAOField
        dbfield.Name = "CdPrefeitura"
        dbfield.Type = dbInteger
        dbfield.Size = 4
        dbtable.Fields.Append(dbfield)

        ' criação do campo nome da prefeitura
        dbfield = New DAOField
        dbfield.Name = "NMPrefeitura"
        dbfield.Type = dbText
        dbfield.Size = 45
        dbtable.Fields.Append(dbfield)

        ' criação do campo abreviatura da prefeitura
        dbfield = New DAOField
        dbfield.Name = "NaPrefeitura"
        dbfield.Type = dbText
        dbfield.Size = 25
        dbtable.Fields.Append(dbfield)
        'criação do campo Endereço
        dbfield = New DAOField
        dbfield.Name = "DsEndereco"
        dbfield.Type = dbText
        dbfield.Size = 30
        dbtable.Fields.Append(dbfield)

        'criação do campo Bairro
        dbfield = New DAOField
        dbfield.Name = "DsBairro"
        dbfield.Type = dbText
        dbfield.Size = 30
        dbtable.Fields.Append(dbfield)
        ' criação do campo cep
        dbfield = New DAOField
        dbfield.Name = "CdCEP"
        dbfield.Type = dbText
        dbfield.Size = 8
        dbtable.Fields.Append(dbfield)

        ' criação do campo telefone
        dbfield = New DAOField
        dbfield.Name = "NrTelefone"
        dbfield.Type = dbText
        dbfield.Size = 15
        dbtable.Fields.Append(dbfield)

        ' criação do campo fax
        dbfield = New DAOField
        dbfield.Name = "NrFax"
        dbfield.Type = dbText
        dbfield.Size = 15
        dbtable.Fields.Append(dbfield)

        ' criação do campo cidade
        dbfield = New DAOField
        dbfield.Name = "NmCidade"
        dbfield.Type = dbText
        dbfield.Size = 20
        dbtable.Fields.Append(dbfield)

        ' criação do campo estado
        dbfield = New DAOField
        dbfield.Name = "SgEstado"
        dbfield.Type = dbText
        dbfield.Size = 2
        dbtable.Fields.Append(dbfield)

        ' criação do campo telex
        dbfield = New DAOField
        dbfield.Name = "NrTelex"
        dbfield.Type = dbText
        dbfield.Size = 15
        dbtable.Fields.Append(dbfield)

        ' criação do campo registro
        dbfield = New DAOField
        dbfield.Name = "NrRegistro"
        dbfield.Type = dbText
        dbfield.Size = 11
        dbtable.Fields.Append(dbfield)

        ' criação do in que indica qual é a ultima data de validade do sistema na prefeitur
        dbfield = New DAOField
        ' The comment above describes this as the last validity date of the system for the city
        ' hall. DsSenha_Validade is stored next to it in the same row.
        dbfield.Name = "Dt_Validade_Sist"
        dbfield.Type = dbDate
        dbfield.Size = 8
        dbtable.Fields.Append(dbfield)

        dbfield = New DAOField
        dbfield.Name = "DsSenha_Validade"
        dbfield.Type = dbText
        dbfield.Size = 6
        dbtable.Fields.Append(dbfield)

        ' criação do indice
        dbIndex = New DAOIndex
        dbIndex.Name = "ChPrefeitura"
        dbIndex.Fields = "CdPrefeitura"

        ' fechamento da tabela com os dados do indice
        dbtable.Indexes.Append(dbIndex)
        NewDb.TableDefs.Append(dbtable)

        '========================================================================

        ' Table 12

        dbtable = New DAOTableDef
        dbtable.Name = "Tipo Logradouro"

        ' criação do campo codigo do tipo de logradouro
        dbfield = New DAOField
        dbfield.Name = "CdTpLogradouro"
        dbfield.Type = dbInteger
        dbfield.Size = 2
        dbtable.Fields.Append(dbfield)

        ' criação do campo nome do tipo do logradouro
        dbfield = New DAOField
        dbfield.Name = "NmTpLogradouro"
        dbfield.Type = dbText
        dbfield.Size = 20
        dbtable.Fields.Append(dbfield)

        ' criação do campo abreviatura do tipo do logradouro
        dbfield = New DAOField
        dbfield.Name = "NaTpLogradouro"
        dbfield.Type = dbText
        dbfield.Size = 5
        dbtable.Fields.Append(dbfield)

        ' criação do indice primario
        dbIndex = New DAOIndex
        dbIndex.Name = "ChTpLogradouro"
        dbIndex.Fields = "CdTpLogradouro"

        ' fechamento da tabela com os dados do indice
        dbtable.Indexes.Append(dbIndex)
        NewDb.TableDefs.Append(dbtable)

        '========================================================================

        ' Table 13

        dbtable = New DAOTableDef
        dbtable.Name = "Logradouro"

        ' criação do campo codigo do logradouro
        dbfield = New DAOField
        dbfield.Name = "CdLogradouro"
        dbfield.Type = dbLong
        dbfield.Size = 6
        dbtable.Fields.Append(dbfield)

        ' criação do campo nome do logradouro
        dbfield = New DAOField
        dbfield.Name = "NmLogradouro"
        dbfield.Type = dbText
        dbfield.Size = 50
        dbtable.Fields.Append(dbfield)

        ' criação do campo abreviatura do logradouro
        dbfield = New DAOField
        dbfield.Name = "NaLogradouro"
        dbfield.Type = dbText
        dbfield.Size = 30
        dbtable.Fields.Append(dbfield)

        ' criação do campo tipo da lei
        dbfield = New DAOField
        dbfield.Name = "TpLei"
        dbfield.Type = dbText
        dbfield.Size = 2
        dbtable.Fields.Append(dbfield)

        ' criação do campo numero da lei
        dbfield = New DAOField
        dbfield.Name = "NrLei"
        dbfield.Type = dbText
        dbfield.Size = 6
        dbtable.Fields.Append(dbfield)

        ' criação do indice
        dbIndex = New DAOIndex
        dbIndex.Name = "ChLogradouro"
        dbIndex.Fields = "CdLogradouro"

        ' fechamento da tabela com os dados do indice
        dbtable.Indexes.Append(dbIndex)
        NewDb.TableDefs.Append(dbtable)

        '========================================================================

        ' Table 14

        dbtable = New DAOTableDef
        dbtable.Name = "Bairro"

        ' criação do campo codigo bairro
        dbfield = New DAOField
        dbfield.Name = "CdBairro"
        dbfield.Type = dbInteger
        dbfield.Size = 3
        dbtable.Fields.Append(dbfield)

        ' criação do campo nome bairro
        dbfield = New DAOField
        dbfield.Name = "NmBairro"
        dbfield.Type = dbText
        dbfield.Size = 30
        dbtable.Fields.Append(dbfield)

        ' criação do indice primario
        dbIndex = New DAOIndex
        dbIndex.Name = "ChBairro"
        dbIndex.Fields = "CdBairro"

        ' fechamento da tabela com os dados do indice
        dbtable.Indexes.Append(dbIndex)
        NewDb.TableDefs.Append(dbtable)

        '========================================================================

        ' Table 15

        dbtable = New DAOTableDef
        dbtable.Name = "Orgao"

        ' criação do campo codigo do orgao
        dbfield = New DAOField
        dbfield.Name = "CdOrgao"
        dbfield.Type = dbInteger
        dbfield.Size = 24
        dbtable.Fields.Append(dbfield)

        ' criação do campo codigo do orgao pai
        dbfield = New DAOField
        dbfield.Name = "CdOrgaoPai"
        dbfield.Type = dbInteger
        dbfield.Size = 24
        dbtable.Fields.Append(dbfield)

        ' criação do campo nome do orgao
        dbfield = New DAOField
        dbfield.Name = "NmOrgao"
        dbfield.Type = dbText
        dbfield.Size = 60
        dbtable.Fields.Append(dbfield)

        ' criação do campo abreviatura do orgao
        dbfield = New DAOField
        dbfield.Name = "NaOrgao"
        dbfield.Type = dbText
        dbfield.Size = 30
        dbtable.Fields.Append(dbfield)

        ' criação do campo sigla del
        dbfield = New DAOField
        dbfield.Name = "SgOrgao"
        dbfield.Type = dbText
        dbfield.Size = 8
        dbtable.Fields.Append(dbfield)

        ' criação do rampo numero de nivel
        dbfield = New DAOField
        dbfield.Name = "NrNivel"
        dbfield.Type = dbInteger
        dbfield.Size = 2
        dbtable.Fields.Append(dbfield)

        ' criação do codigo do orgao reduz
        dbfield = New DAOField
        dbfield.Name = "CdOrgaoReduzido"
        dbfield.Type = dbLong
        dbfield.Size = 5
        dbtable.Fields.Append(dbfield)

        ' criação do indice primario
        dbIndex = New DAOIndex
        dbIndex.Name = "ChOrgao"
        ' The key is the pair of organ code and parent organ code, so the same CdOrgao may repeat
        ' under different parents.
        dbIndex.Fields = "CdOrgao;CdOrgaoPai"
        dbtable.Indexes.Append(dbIndex)

        ' criação do indice por orgao reduzido
        dbIndex = New DAOIndex
        ' This second index allows lookup by the reduced organ code, which Tramite and Responsavel
        ' also store.
        dbIndex.Name = "ChOrgaoReduzido"
        dbIndex.Fields = "CdOrgaoReduzido"

        ' fechamento da tabela com os dados do indice
        dbtable.Indexes.Append(dbIndex)
        NewDb.TableDefs.Append(dbtable)

        '========================================================================

        ' termino das rotinas
        NewDb.Close()


    End Sub

    Private Sub MDIForm_Load()
        On Error GoTo Trata_Erro

        '------------------------------------------------------------------------------------------------------------------
        'OBJETIVO:  Inicializa área de memória exclusiva do aplicativo GP (DECLAR - CONFIGURA)
        '
        'HISTÓRICO:     22/09/97 - desenvolvimento do código
        '               31/03/1998 - adequado ao padrão de abertura de telas
        '------------------------------------------------------------------------------------------------------------------
        locDataInicializacao = Now
        ' The hourglass is set back to the default only on the path that ends without error.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' inicializa o posicionamento da tela
        Me.Top = 0
        Me.Left = 0
        Me.Width = VB6Methods.Screen6.Width
        ' The form height is computed as the screen height plus 160 and set through supFormHeight.
        supFormHeight(Me, 160 + VB6Methods.Screen6.Height)

        ' inicializa a variável com o nome do sistema
        glbnmSistema = "GPcetil - Gestão de Pessoal"

        'setta o flag informando que só vai ter acesso a funcionarios ativos (default)
        glbHabiltaConsultaDemAtivos = False

        ' These two panels must stay in step with glbHabiltaConsultaDemAtivos. With the flag
        ' False, only the active-staff panel is shown.
        stbMDI.Panels("Admitidos").Visible = True
        stbMDI.Panels("Demitidos").Visible = False
        ' glbDtRef is shown as two-digit month and four-digit year, in the same layout as the
        ' "MM/YYYY" placeholder set in the designer. A reference date in month 3 shows as 03/
        ' followed by the year.
        stbMDI.Panels("DataRef").Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub MDIForm_Unload(ByRef Cancel As Short)
        ' Resume Next lets every cleanup step run even if an earlier one raises an error, for
        ' example when a connection is already closed.
        On Error Resume Next
        ' The exit is logged only when a password was given and the module was not called with
        ' glbChamadoIGcetil set.
        If glbInformouSenha And (Not glbChamadoIGcetil) Then
            supLog("Saída de Informações Gerenciais", "")
        End If
        ' Both ODBC connections are closed before the shared objects are released, so nothing
        ' below depends on an open connection.
        glbDatabaseEmpresaODBC.Close()
        glbDataBaseODBC.Close()
        glbHierarquiaMenus = Nothing
        glbGenericas = Nothing
        glbProtecaoTela = Nothing
    End Sub

    Private Sub menuCC_Click() Handles menuCC.Click
        On Error GoTo Trata_Erro

        '------------------------------------------------------------------------------------------------------------------
        'OBJETIVO: Verifica autorização de utilização deste menu e carrega a tela de cadastro de pessoal
        '
        'HISTÓRICO:     31/03/1998 - fornecimento do código.
        '------------------------------------------------------------------------------------------------------------------

        If supVerificaAutorizacao(menuCC, "") = False Then
            Exit Sub
        End If

        supLePermissoesFuncao(menuCC)

        ' The access is logged only after authorization and permissions have succeeded.
        supLog(menuCC, "")

        ' A first argument of 0 shows the form without a modal wait. Control returns here at once,
        ' and several screens can stay open in the MDI area.
        GPForms.frmFichaRegistro.Show(0, Nothing)

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub menuES_Click() Handles menuES.Click
        On Error GoTo Trata_Erro

        '------------------------------------------------------------------------------------------------------------------
        'OBJETIVO: Verifica autorização de utilização deste menu e carrega a tela de servidores/habitantes
        '
        'HISTÓRICO:     08/01/1998 - fornecimento do código do acesso a tela de servidores/habitantes
        '------------------------------------------------------------------------------------------------------------------

        If supVerificaAutorizacao(menuES, "") = False Then
            Exit Sub
        End If

        supLePermissoesFuncao(menuES)

        supLog(menuES, "")

        My.Forms.frmServidoresHabitantes.Show(0, Nothing)

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub menuRE_Click() Handles menuRE.Click
        On Error GoTo Trata_Erro

        '------------------------------------------------------------------------------------------------------------------
        'OBJETIVO: Verifica autorização de util do menu e carrega tela de evolução das verbas do funcionári
        'HISTÓRICO: 11/11/1998 - fornecimento do código
        '------------------------------------------------------------------------------------------------------------------
        If supVerificaAutorizacao(menuRE, "") = False Then
            Exit Sub
        End If

        supLePermissoesFuncao(menuRE)
        supLog(menuRE, "")
        ' As in the other report menus, permissions are read before the screen opens.
        GPForms.frmEvolucaoVerba.Show(0, Nothing)

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub menuRF_Click() Handles menuRF.Click
        On Error GoTo Trata_Erro

        '------------------------------------------------------------------------------------------------------------------
        'OBJETIVO: Verifica autorização de utilização deste menu e carrega o relatório de folha líquida.
        '
        'HISTÓRICO: 25/08/1998 - Criado para permitir melhor organização do pacote. Originalmente o menu estav
        '               no módulo de pagamento.
        '------------------------------------------------------------------------------------------------------------------

        If supVerificaAutorizacao(menuRF, "") = False Then
            Exit Sub
        End If

        supLePermissoesFuncao(menuRF)
        supLog(menuRF, "")
        GPForms.frmLiquidoPagar.Show(0, Nothing)

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub mnusaida_Click() Handles mnusaida.Click
        On Error GoTo Trata_Erro

        '------------------------------------------------------------------------------------------------------------------
        'OBJETIVO: Sai do aplicativo.
        '
        'HISTÓRICO: 27/08/97 - fornecimento da rotina.
        '------------------------------------------------------------------------------------------------------------------

        VB6Methods.Unload6(Me)

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub mnusobreajuda_Click() Handles mnusobreajuda.Click
        On Error GoTo Trata_Erro

        '------------------------------------------------------------------------------------------------------------------
        'OBJETIVO: Verifica autorização e carrega a tela de ajuda
        '
        'HISTÓRICO: 19/04/1998 - fornecimento da rotina.
        '------------------------------------------------------------------------------------------------------------------
        supLePermissoesFuncao(mnusobreajuda)
        ' Command 0 asks HTML Help to show the default topic of App6.HelpFile. Its return value is
        ' kept in glbErro and is not checked here.
        glbErro = HtmlHelp(Me.hWnd, VB6Methods.App6.HelpFile, 0, 0)
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub mnusobresobre_Click() Handles mnusobresobre.Click
        On Error GoTo Trata_Erro

        '------------------------------------------------------------------------------------------------------------------
        'OBJETIVO: Verifica autorização de utilização do menu sobre o aplicativo.
        '
        'HISTÓRICO: 31/03/1998 - fornecimento da rotina.
        '------------------------------------------------------------------------------------------------------------------

        supLePermissoesFuncao(mnusobresobre)

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub mnuSupVisualiza_Click() Handles mnuSupVisualiza.Click
        Dim objImpressao As New SULibrary.clsImpressao

        On Error GoTo Trata_Erro

        '---------------------------------------------------------------------------------------
        'OBJETIVO:  Verifica autorização de utilização do sistema.
        '           Carrega a tela de visualização de relatórios
        'HISTÓRICO: 05/05/98 - desenvolvimento do código.
        '           21/01/1999 - transformado a chamada do módulo de visualização em um objeto
        '---------------------------------------------------------------------------------------

        If supVerificaAutorizacao(mnuSupVisualiza, "") = False Then
            Exit Sub
        End If

        supLog(mnuSupVisualiza, "")

        ' The viewer is shown through a new clsImpressao object for each click. That object is
        ' released below once the call returns.
        objImpressao.ApresentaVisualizacaoRelatorio()

        ' The reference is dropped once the viewer call returns. On the error path it is not
        ' released here.
        objImpressao = Nothing

        Exit Sub

Trata_Erro:
        ' This handler, like the button-bar handler, shows the translated error text directly
        ' instead of calling supTrataErro.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Private Sub timDataHora_Timer()
        Static strHoraVerificacao

        '------------------------------------------------------------------------------------------------------------------
        'OBJETIVO: Executa as funções de controle de timing do sistema.
        '
        '
        'HISTÓRICO:     03/03/1998 - fornecimento da rotina.
        '               03/06/1998 - impede a execução do sistema caso a data de validade tenha expirado
        '               28/04/2000 - verifica periodicamente se a conexao do SQL se mantem
        '------------------------------------------------------------------------------------------------------------------

        'testa se a data de validade do sistema já passou
        If VB6VariantMethods.DateDiff6("d", Now, glbDtExpiracao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
            supSMsgBox("Data sistema expirada, favor requisitar outra senha", vbExclamation)
            ' The End that follows stops the process even if ApplicationExit6 returns, so no later
            ' tick runs after the message.
            VB6Methods.ApplicationExit6()
            End
        End If

        On Error GoTo Trata_Erro

        ' strHoraVerificacao is an untyped Static that starts as Nothing, and Nothing compares
        ' equal to "". The first tick therefore only records the time and never queries.
        If strHoraVerificacao = "" Then
            strHoraVerificacao = TimeOfDay
        Else
            ' DateDiff with "n" counts minute boundaries crossed, not whole minutes elapsed. For
            ' example, a stored time of 10:00:59 and a current time of 10:09:00 give 9, so the
            ' keep-alive can fire after just over eight real minutes. How often this test runs
            ' also depends on the timer's interval.
            If VB6VariantMethods.DateDiff6("n", strHoraVerificacao, TimeOfDay, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) >= 9 Then
                ' The returned rows are not used. The query exists only to send traffic over
                ' glbDataBaseODBC so the connection stays active. If it fails, control jumps to
                ' Trata_Erro before the stored time is reset, so the next tick tries again at
                ' once.
                If supCreateRecordset("SELECT @@VERSION", 0, glbDatabase, glbDataBaseODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) <> False Then
                    'OK conexao esta ativa
                End If
                ' The stored time is reset only after the query has run without error. The next
                ' keep-alive is therefore counted from this successful check.
                strHoraVerificacao = TimeOfDay
            End If
        End If

        Exit Sub

Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
