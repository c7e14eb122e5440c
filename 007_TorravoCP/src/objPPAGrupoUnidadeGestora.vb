Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports System.Globalization

''' <summary>
''' Holds one PPAGrupoUnidadeGestora row, keyed by cdGrupoUnidadeGestora and dtVigencia, and reads,
''' saves and deletes it with SQL built from the instance fields. inGrupoUnidadeGestora holds the
''' member unit codes as a parenthesised comma list. Save and delete reset the fields, so the key
''' must be set again before reuse.
''' </summary>
Public Class objPPAGrupoUnidadeGestora

    Private snpClasse As DAORecordset
    Private c_var_Erro
    ''' <summary>
    ''' Filled by funLeRegistro_GrupoUnidadeGestora when the full log is on. It holds the values as
    ''' read, for the change log on update.
    ''' </summary>
    Private log_clsGrupoUnidadeGestora As objPPAGrupoUnidadeGestora 'cria objeto para ver as mudancas
    Private locAlterou As Boolean
    Private locSQL As String = ""
    Private c_bol_ExisteRegistro As Boolean 'Responsavel por testar se o registro existe

    Public Property ExisteRegistro() As Boolean
        Get
            ExisteRegistro = c_bol_ExisteRegistro
        End Get
        Set(ByVal Value As Boolean)
            c_bol_ExisteRegistro = Value
        End Set
    End Property


    ''' <summary>
    ''' Set only by funLeRegistro_GrupoUnidadeGestora from the list. It is never written to the
    ''' table, so setting it has no effect on insert or update.
    ''' </summary>
    Private c_bol_Consolidado As Boolean

    Public Property Consolidado() As Boolean
        Get
            Consolidado = c_bol_Consolidado
        End Get
        Set(ByVal Value As Boolean)
            c_bol_Consolidado = Value
        End Set
    End Property

    ''' <summary>
    ''' Also derived only on read and never saved.
    ''' </summary>
    Private c_bol_AdministracaoDireta As Boolean

    Public Property AdministracaoDireta() As Boolean
        Get
            AdministracaoDireta = c_bol_AdministracaoDireta
        End Get
        Set(ByVal Value As Boolean)
            c_bol_AdministracaoDireta = Value
        End Set
    End Property

    Private c_lng_cdGrupoUnidadeGestora As Integer = 0

    Public Property cdGrupoUnidadeGestora() As Integer
        Get
            cdGrupoUnidadeGestora = c_lng_cdGrupoUnidadeGestora
        End Get
        Set(ByVal Value As Integer)
            c_lng_cdGrupoUnidadeGestora = Value
        End Set
    End Property

    ''' <summary>
    ''' A single space rather than empty, so an unset description fails the Trim check in
    ''' funAtualizaRegistro_GrupoUnidadeGestora and is reported as required.
    ''' </summary>
    Private c_str_dsGrupoUnidadeGestora As String = " "

    Public Property dsGrupoUnidadeGestora() As String
        Get
            dsGrupoUnidadeGestora = c_str_dsGrupoUnidadeGestora
        End Get
        Set(ByVal Value As String)
            c_str_dsGrupoUnidadeGestora = Value
        End Set
    End Property

    ''' <summary>
    ''' Same single-space default as the description. After a read it becomes "( )".
    ''' </summary>
    Private c_str_inGrupoUnidadeGestora As String = " "

    Public Property inGrupoUnidadeGestora() As String
        Get
            inGrupoUnidadeGestora = c_str_inGrupoUnidadeGestora
        End Get
        Set(ByVal Value As String)
            c_str_inGrupoUnidadeGestora = Value
        End Set
    End Property


    '# Função tem como finalidade remover um registro na tabela 
    '# GrupoUnidadeGestora.

    Function funApagaRegistro_GrupoUnidadeGestora(Optional ByVal pardtMovimento As Date = #12/30/1899#) As Boolean

        On Error GoTo funApagaRegistro_GrupoUnidadeGestora_Erro
        Dim intRetorno As Integer

        'Vai verificar se o grupo é do usuário, se não for o Base não deve gerar a exclusão do código do grupo
        If ((c_lng_cdGrupoUnidadeGestora >= 9000) And (c_lng_cdGrupoUnidadeGestora <= 9500)) Then
            'OK
        Else
            Screen6.MousePointer = 0
            ' An open transaction is rolled back and released before the message, so it does not
            ' stay pending after the refusal.
            If glbInTransacao Then
                Call sugRollback()
                Call supSubLiberaGravacao()
            End If
            Call supSMsgBox("Este Grupo de Unidade Gestora não pode ser excluído pois é de uso interno do sistema. Somente podem ser excluídos os grupos criados pelo usuário que estão no intervalo de 9000 à 9500 !", vbCritical)
            Exit Function
        End If

        ' Runs before the DELETE so a group still referenced by a funded debt is not removed. The
        ' message shows the first debt code found.
        intRetorno = funRetornaDividaFundadaGrupo
        If intRetorno > 0 Then
            Call supSMsgBox("Grupo está sendo utilizado no cadastro da Dívida Fundada, código da Dívida: " & intRetorno & ", não pode ser excluído.", 64)
            Exit Function
        End If

        '# Seta a instrução Sql.
        locSQL = "DELETE FROM PPAGrupoUnidadeGestora"
        locSQL = locSQL & " WHERE cdGrupoUnidadeGestora = " & c_lng_cdGrupoUnidadeGestora
        locSQL = locSQL & " AND dtVigencia = " & c_dat_dtVigencia

        '# Executa instrução Sql.
        If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Screen6.MousePointer = 0
            Call supSubLiberaGravacao()
            Exit Function
        End If

        glbServico = "Exclusão GrupoUnidadeGestora: "

        glbServico = glbServico & " cdGrupoUnidadeGestora: " & c_lng_cdGrupoUnidadeGestora
        glbServico = glbServico & " dtVigencia: " & c_dat_dtVigencia
        ' The default #12/30/1899# is the zero Date value and marks that no movement date was
        ' passed. In that case the global movement date is logged instead.
        If Not funIncluiLog(If(pardtMovimento = #12/30/1899#, VariaveisGlobais.glbDtMovimento, pardtMovimento), modFuncoesGerais.mdiPrincipal.ActiveForm.Caption, glbServico, "A") Then
            Screen6.MousePointer = 0
            If glbInTransacao Then
                Call sugRollback()
                Call supSubLiberaGravacao()
            End If
            Exit Function
        End If

        ' Armazena um registro do log completo
        If glbUtilizaLogCompleto Then
            glbServico = "Exclusão GrupoUnidadeGestora: "
            glbServico = glbServico & " cdGrupoUnidadeGestora: " & """" & c_lng_cdGrupoUnidadeGestora & """"
            glbServico = glbServico & " dtVigencia: " & c_dat_dtVigencia
            glbServico = glbServico & " dsGrupoUnidadeGestora: " & """" & c_str_dsGrupoUnidadeGestora & """"
            glbServico = glbServico & " inGrupoUnidadeGestora: " & """" & c_str_inGrupoUnidadeGestora & """"
            glbServico = glbServico & " idSituacao: " & CStr(c_int_idSituacao)


            If Not funIncluiLogCompleto(modFuncoesGerais.mdiPrincipal.ActiveForm.Caption, glbServico) Then
                Screen6.MousePointer = 0
                If glbInTransacao Then
                    Call sugRollback()
                    Call supSubLiberaGravacao()
                End If
                Exit Function
            End If

        End If

        ExisteRegistro = False
        funApagaRegistro_GrupoUnidadeGestora = True

        ' As after a save, the fields return to their defaults, so the key must be set again
        ' before reuse.
        c_lng_cdGrupoUnidadeGestora = 0

        c_dat_dtVigencia = ""

        c_int_idSituacao = 0

        c_str_dsGrupoUnidadeGestora = " "

        c_str_inGrupoUnidadeGestora = " "


        Exit Function

funApagaRegistro_GrupoUnidadeGestora_Erro:

        ' The error number is kept for the translated message, and any open transaction is rolled
        ' back. The function then returns False.
        c_var_Erro = Err.Number

        '# Recupera o erro originado durante a execução de um código 
        '# Visual Basic e exibe uma mensagem para o usuário, não interrompendo
        '# o contexto de execução.

        On Error Resume Next
        If glbInTransacao Then
            Call sugRollback()
            Call supSubLiberaGravacao()
        End If

        Call supSMsgBox("O seguinte erro aconteceu na Function: funApagaRegistro_GrupoUnidadeGestora" & _
                        vbCrLf & vbCrLf & "Parâmetro(s) da Function:" & _
                        vbCrLf & "cdGrupoUnidadeGestora = " & c_lng_cdGrupoUnidadeGestora & _
                        vbCrLf & "dtVigencia = " & c_dat_dtVigencia & _
                        vbCrLf & vbCrLf & _
                        supRetornaErroTraduzido(c_var_Erro, True), vbCritical)

    End Function


    ''' <summary>
    ''' Parses a comma-separated list of codes and rebuilds it, so only integer text goes into the
    ''' IN clause built from it. Each piece is trimmed and parsed with the invariant culture. Any
    ''' piece that is not an integer makes it return False and leaves parLista unchanged; this
    ''' includes the empty piece from an empty string or a trailing comma. Example: " 12, 007 ,3"
    ''' becomes "12,7,3".
    ''' </summary>
    Private Function funMontaListaCodigos(ByVal parTexto As String, ByRef parLista As String) As Boolean

        Dim locItens As New List(Of String)
        Dim locValor As Long

        For Each locItem As String In parTexto.Split(","c)
            If Not Long.TryParse(locItem.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, locValor) Then
                Return False
            End If
            locItens.Add(locValor.ToString(CultureInfo.InvariantCulture))
        Next

        parLista = String.Join(",", locItens)
        Return True

    End Function


    Private Function funRetornaDividaFundadaGrupo() As Integer

        Dim locSQL As String, intRetorno As Integer

        '--------------------------------------------------------------------
        'Vai verificar se o grupo está atrelada à alguma Dívida Fundada. Caso
        'ele esteja, a mesma não pode ser excluída.
        '--------------------------------------------------------------------

        locSQL = "SELECT cdDividaFundada FROM DATAVIEW_DIVIDA_FUNDADA"

        intRetorno = 0

        ' The "Not ... = 0" test is True when the recordset was created, so glbSnapShot is read
        ' only after a successful query. Only the first row is used. A result of zero means no
        ' funded debt uses the group.
        If (Not supCreateRecordset(locSQL & _
                              " WHERE cdGrupoUnidadeGestora = " & c_lng_cdGrupoUnidadeGestora, _
                              0, _
                              glbDatabaseMvto, _
                              glbDatabaseMvtoODBC, _
                              TipoRecordset.dbOpenDynaset,
                              glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                intRetorno = glbSnapShot("cdDividaFundada").Value
            End If
        End If

        funRetornaDividaFundadaGrupo = intRetorno

    End Function


    '# Função tem como finalidade verificar se existe o registro na tabela
    '# GrupoUnidadeGestora.

    Function funLeRegistro_GrupoUnidadeGestora(Optional ByVal parMensagem As Boolean = False) As Boolean

        Dim locSnapShotConsolidado As DAORecordset
        Dim locSQLGrupoCompleto As String = ""

        On Error GoTo funLeRegistro_GrupoUnidadeGestora_Erro

        '# *** Início da Validação da Chave Primária *** 
        '# Valida o conteúdo do cdGrupoUnidadeGestora.

        '# A função Trim() é utilizada para retirar espaços em branco
        '# no inicio e no final do conteúdo. Ex.: Trim("   teste   ")
        '# é igual a "teste".
        If Trim(c_lng_cdGrupoUnidadeGestora) = "" Then
            Screen6.MousePointer = 0
            If glbInTransacao Then
                Call sugRollback()
                Call supSubLiberaGravacao()
            End If
            Call supSMsgBox("O campo cdGrupoUnidadeGestora é obrigatório (funLeRegistro_GrupoUnidadeGestora)!", vbCritical)
            Exit Function
        End If

        '# Valida o conteúdo do dtVigencia.

        '# A função Trim() é utilizada para retirar espaços em branco
        '# no inicio e no final do conteúdo. Ex.: Trim("   teste   ")
        '# é igual a "teste".
        If Trim(c_dat_dtVigencia) = "" Then
            Screen6.MousePointer = 0
            If glbInTransacao Then
                Call sugRollback()
                Call supSubLiberaGravacao()
            End If
            Call supSMsgBox("O campo dtVigencia é obrigatório (funLeRegistro_GrupoUnidadeGestora)!", vbCritical)
            Exit Function
        End If
        '# *** Fim da Validação da Chave Primária *** 

        '# Seta a instrução Sql.
        locSQL = "SELECT * FROM PPAGrupoUnidadeGestora"
        locSQL = locSQL & " WHERE cdGrupoUnidadeGestora = " & c_lng_cdGrupoUnidadeGestora
        locSQL = locSQL & " AND dtVigencia = " & c_dat_dtVigencia

        '# Executa instrução Sql.
        If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpClasse) Then
            Screen6.MousePointer = 0
            Call supSubLiberaGravacao()
            Exit Function
        End If

        '# Atribui o conteúdo dos campos na classe.
        If Not snpClasse.EOF Then

            ' A null column leaves the field with its previous value rather than clearing it.
            If Not IsNull(snpClasse("idSituacao").Value) Then
                c_int_idSituacao = snpClasse("idSituacao").Value
            End If
            If Not IsNull(snpClasse("dsGrupoUnidadeGestora").Value) Then
                c_str_dsGrupoUnidadeGestora = snpClasse("dsGrupoUnidadeGestora").Value
            End If
            If Not IsNull(snpClasse("inGrupoUnidadeGestora").Value) Then
                c_str_inGrupoUnidadeGestora = snpClasse("inGrupoUnidadeGestora").Value
            End If

            ' The list is kept wrapped in parentheses so it compares with, and concatenates as, an
            ' IN list. For example "1,2,3" read from the table becomes "(1,2,3)", and a
            ' single-space value becomes "( )".
            If Mid(c_str_inGrupoUnidadeGestora, 1, 1) <> "(" Then
                c_str_inGrupoUnidadeGestora = "(" & c_str_inGrupoUnidadeGestora
            End If

            If Mid(c_str_inGrupoUnidadeGestora, VB6Methods.Len6(c_str_inGrupoUnidadeGestora), 1) <> ")" Then
                c_str_inGrupoUnidadeGestora = c_str_inGrupoUnidadeGestora & ")"
            End If

            ' Consolidated means the list is exactly the single code 9999. On this branch
            ' AdministracaoDireta is not recalculated and keeps its previous value.
            If c_str_inGrupoUnidadeGestora = "9999" Or c_str_inGrupoUnidadeGestora = "(9999)" Then
                c_bol_Consolidado = True
            Else
                c_bol_Consolidado = False

                locSQL = "SELECT cdUnidadeGestora FROM PPAUnidadeGestora "
                locSQL = locSQL & " WHERE idTipoInstituicao IN (1,2,7)"
                locSQL = locSQL & " AND cdUnidadeGestora <> 9999 AND cdUnidadeGestora <> 9998"
                locSQL = locSQL & " AND dtVigencia = " & c_dat_dtVigencia

                '# Executa instrução Sql.
                If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locSnapShotConsolidado) Then
                    snpClasse.Close()
                    Screen6.MousePointer = 0
                    Call supSubLiberaGravacao()
                    Exit Function
                Else
                    ' AdministracaoDireta comes from a text comparison. It is True only when the
                    ' stored list matches, character for character, the codes of units of types 1,
                    ' 2 and 7 (excluding 9999 and 9998) for this vigência. Those codes are joined
                    ' by commas in the order the query returns them, so the same codes in another
                    ' order or with spaces give False.
                    locSQLGrupoCompleto = "("
                    While Not locSnapShotConsolidado.EOF
                        locSQLGrupoCompleto = locSQLGrupoCompleto & locSnapShotConsolidado("cdUnidadeGestora").Value & ","
                        locSnapShotConsolidado.MoveNext()
                    End While
                    locSnapShotConsolidado.Close()

                    ' Drops the trailing comma and closes the list, e.g. "(1,2,5," becomes
                    ' "(1,2,5)". With no rows the text is only ")", which never matches a stored
                    ' list.
                    locSQLGrupoCompleto = Mid(locSQLGrupoCompleto, 1, VB6Methods.Len6(locSQLGrupoCompleto) - 1)
                    locSQLGrupoCompleto = locSQLGrupoCompleto + ")"

                    If locSQLGrupoCompleto = c_str_inGrupoUnidadeGestora Then
                        c_bol_AdministracaoDireta = True
                    Else
                        c_bol_AdministracaoDireta = False
                    End If

                End If

            End If

            ' Armazena um registro do log completo
            If glbUtilizaLogCompleto Then
                ' Snapshot of the values as read. The update branch of
                ' funAtualizaRegistro_GrupoUnidadeGestora compares against it to log "De/Para"
                ' changes. So when the full log is on, an existing record must be read through
                ' funLeRegistro_GrupoUnidadeGestora on this same instance before it is updated.
                log_clsGrupoUnidadeGestora = New objPPAGrupoUnidadeGestora 'cria objeto para ver as mudancas

                With log_clsGrupoUnidadeGestora
                    .idSituacao = c_int_idSituacao
                    .dsGrupoUnidadeGestora = c_str_dsGrupoUnidadeGestora
                    .inGrupoUnidadeGestora = c_str_inGrupoUnidadeGestora
                End With

            End If

            ExisteRegistro = True
        Else
            ' When the record is not found, the other fields are cleared but the key is kept.
            ' Without parMensagem the function still returns True with ExisteRegistro False. With
            ' parMensagem it shows a message and returns False.
            c_int_idSituacao = 0

            c_str_dsGrupoUnidadeGestora = " "

            c_str_inGrupoUnidadeGestora = " "


            ExisteRegistro = False
            If parMensagem Then
                Screen6.MousePointer = 0
                If glbInTransacao Then
                    Call sugRollback()
                    Call supSubLiberaGravacao()
                End If
                Call supSMsgBox("Grupo de Unidade Gestora não cadastrado para esta vigência!", vbInformation + 0)
                Exit Function
            End If
        End If
        '# Fecha o Snapshot.
        snpClasse.Close()

        funLeRegistro_GrupoUnidadeGestora = True

        Exit Function

funLeRegistro_GrupoUnidadeGestora_Erro:

        c_var_Erro = Err.Number

        '# Recupera o erro originado durante a execução de um código 
        '# Visual Basic e exibe uma mensagem para o usuário, não interrompendo
        '# o contexto de execução.

        On Error Resume Next
        If glbInTransacao Then
            Call sugRollback()
            Call supSubLiberaGravacao()
        End If

        Call supSMsgBox("O seguinte erro aconteceu na Function: funLeRegistro_GrupoUnidadeGestora" & _
                        vbCrLf & vbCrLf & "Parâmetro(s) da Function:" & _
                        vbCrLf & "cdGrupoUnidadeGestora = " & c_lng_cdGrupoUnidadeGestora & _
                        vbCrLf & "dtVigencia = " & c_dat_dtVigencia & _
                        vbCrLf & vbCrLf & _
                        supRetornaErroTraduzido(c_var_Erro, True), vbCritical)

        '# Fecha os Snapshots.
        On Error Resume Next
        snpClasse.Close()

    End Function

    '# Função tem como finalidade atualizar o conteúdo de um registro na tabela
    '# GrupoUnidadeGestora.

    Function funAtualizaRegistro_GrupoUnidadeGestora(Optional ByVal pardtMovimento As Date = #12/30/1899#) As Boolean

        On Error GoTo funAtualizaRegistro_GrupoUnidadeGestora_Erro

        '# *** Início da Validação da Chave Primária *** 
        '# Valida o conteúdo do cdGrupoUnidadeGestora.

        '# A função Trim() é utilizada para retirar espaços em branco
        '# no inicio e no final do conteúdo. Ex.: Trim("   teste   ")
        '# é igual a "teste".
        If Trim(c_lng_cdGrupoUnidadeGestora) = "" Then
            Screen6.MousePointer = 0
            If glbInTransacao Then
                Call sugRollback()
                Call supSubLiberaGravacao()
            End If
            Call supSMsgBox("O campo cdGrupoUnidadeGestora é obrigatório (funAtualizaRegistro_GrupoUnidadeGestora)!", vbCritical)
            Exit Function
        End If

        '# Valida o conteúdo do dtVigencia.

        '# A função Trim() é utilizada para retirar espaços em branco
        '# no inicio e no final do conteúdo. Ex.: Trim("   teste   ")
        '# é igual a "teste".
        If Trim(c_dat_dtVigencia) = "" Then
            Screen6.MousePointer = 0
            If glbInTransacao Then
                Call sugRollback()
                Call supSubLiberaGravacao()
            End If
            Call supSMsgBox("O campo dtVigencia é obrigatório (funAtualizaRegistro_GrupoUnidadeGestora)!", vbCritical)
            Exit Function
        End If
        '# *** Fim da Validação da Chave Primária *** 

        '# *** Início da Validação dos campos obrigatórios *** 
        '# Valida o conteúdo do idSituacao.

        '# A função Trim() é utilizada para retirar espaços em branco
        '# no inicio e no final do conteúdo. Ex.: Trim("   teste   ")
        '# é igual a "teste".
        If Trim(c_int_idSituacao) = "" Then
            Screen6.MousePointer = 0
            If glbInTransacao Then
                Call sugRollback()
                Call supSubLiberaGravacao()
            End If
            Call supSMsgBox("O campo idSituacao é obrigatório (funAtualizaRegistro_GrupoUnidadeGestora)!", vbCritical)
            Exit Function
        End If

        '# Valida o conteúdo do dsGrupoUnidadeGestora.

        '# A função Trim() é utilizada para retirar espaços em branco
        '# no inicio e no final do conteúdo. Ex.: Trim("   teste   ")
        '# é igual a "teste".
        If Trim(c_str_dsGrupoUnidadeGestora) = "" Then
            Screen6.MousePointer = 0
            If glbInTransacao Then
                Call sugRollback()
                Call supSubLiberaGravacao()
            End If
            Call supSMsgBox("O campo dsGrupoUnidadeGestora é obrigatório (funAtualizaRegistro_GrupoUnidadeGestora)!", vbCritical)
            Exit Function
        End If

        '# Valida o conteúdo do inGrupoUnidadeGestora.

        '# A função Trim() é utilizada para retirar espaços em branco
        '# no inicio e no final do conteúdo. Ex.: Trim("   teste   ")
        '# é igual a "teste".
        If Trim(c_str_inGrupoUnidadeGestora) = "" Then
            Screen6.MousePointer = 0
            If glbInTransacao Then
                Call sugRollback()
                Call supSubLiberaGravacao()
            End If
            Call supSMsgBox("O campo inGrupoUnidadeGestora é obrigatório (funAtualizaRegistro_GrupoUnidadeGestora)!", vbCritical)
            Exit Function
        End If
        '# *** Fim da Validação dos campos obrigatórios *** 

        '# *** Inicio da Validação da consistencia dos demais campos ***

        '# Valida o conteúdo do dsGrupoUnidadeGestora.
        '# A função Len(x) retorna o tamanho de x.
        If VB6Methods.Len6(c_str_dsGrupoUnidadeGestora) > 100 Then
            If fugModoDesenvolvimento() Then
                Call supSMsgBox("O campo dsGrupoUnidadeGestora tem tamanho máximo de 100 caracteres e foi repassado com o tamanho de " & VB6Methods.Len6(c_str_dsGrupoUnidadeGestora) & "." & vbCrLf & vbCrLf & "O mesmo será atualizado com o tamanho máximo permitido (funAtualizaRegistro_GrupoUnidadeGestora)!", vbExclamation)
            Else
                c_str_dsGrupoUnidadeGestora = Left(c_str_dsGrupoUnidadeGestora, 100)
            End If
        End If

        '# Valida o conteúdo do inGrupoUnidadeGestora.

        '# A função Len(x) retorna o tamanho de x.
        If VB6Methods.Len6(c_str_inGrupoUnidadeGestora) > 64000 Then
            If fugModoDesenvolvimento() Then
                Call supSMsgBox("O campo inGrupoUnidadeGestora tem tamanho máximo de 64000 caracteres e foi repassado com o tamanho de " & VB6Methods.Len6(c_str_inGrupoUnidadeGestora) & "." & vbCrLf & vbCrLf & "O mesmo será atualizado com o tamanho máximo permitido (funAtualizaRegistro_GrupoUnidadeGestora)!", vbExclamation)
            Else
                c_str_inGrupoUnidadeGestora = Left(c_str_inGrupoUnidadeGestora, 64000)
            End If
        End If


        '# *** Fim da Validação da consistencia dos demais campos *** 


        '--------------------------------------------------------------------
        'Vai verificar se o grupo está atrelada à alguma Dívida Fundada. Caso
        'ele esteja, a mesma não pode ter Unidades Não Centralizadoras para
        'que o grupo possa ser alterado.
        '--------------------------------------------------------------------

        If glbTipoInstituicao = 1 Then
            Dim intRetorno As Integer
            Dim locTextoGrupo As String

            intRetorno = funRetornaDividaFundadaGrupo
            If intRetorno > 0 Then
                locTextoGrupo = c_str_inGrupoUnidadeGestora
                locTextoGrupo = Replace(locTextoGrupo, "(", "")
                locTextoGrupo = Replace(locTextoGrupo, ")", "")

                If Not funMontaListaCodigos(locTextoGrupo, locTextoGrupo) Then
                    Screen6.MousePointer = 0
                    Call supSMsgBox("O campo inGrupoUnidadeGestora deve conter apenas códigos de Unidade Gestora separados por vírgula (funAtualizaRegistro_GrupoUnidadeGestora)!", vbCritical)
                    Exit Function
                End If

                '----------------------------------------------------------
                'Verifica se a UG da Dívida é centralizadora.
                '----------------------------------------------------------
                locSQL = "  SELECT cdUnidadeGestora "
                locSQL = locSQL & " FROM UnidadeGestora "
                locSQL = locSQL & " WHERE cdUnidadeGestora in (" & locTextoGrupo & ")"
                locSQL = locSQL & " And idFormaContabilizacao = 2"

                '# Executa instrução Sql.
                If Not supCreateRecordset(locSQL, _
                                      0, _
                                      glbDatabaseMvto, glbDatabaseMvtoODBC, _
                                      TipoRecordset.dbOpenDynaset, _
                                      glbPlataforma) Then
                    Exit Function
                End If

                ' A returned row means at least one listed unit has idFormaContabilizacao = 2, and
                ' the save is refused. The recordset is closed on both paths.
                If Not glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    Call supSMsgBox("O grupo está vinculado à Dívida Fundada de código: " & intRetorno & " todas as Unidades Gestoras informadas devem ser centralizadas.", vbInformation)
                    Exit Function
                End If

                glbSnapShot.Close()
            End If
        End If

        '# Verifica se o registro existe.

        '# Chama a função para fazer a leitura do registro.
        If Not funLeRegistroInterno_GrupoUnidadeGestora Then
            Call supSMsgBox("Erro na leitura da tabela GrupoUnidadeGestora (funAtualizaRegistro_GrupoUnidadeGestora)!", vbCritical)
            Exit Function
        End If

        If Not (c_bol_ExisteRegistro) Then
            '# Seta a instrução Sql.
            locSQL = "INSERT INTO PPAGrupoUnidadeGestora ("
            locSQL = locSQL & " cdGrupoUnidadeGestora , "
            locSQL = locSQL & " dtVigencia , "
            locSQL = locSQL & " dsGrupoUnidadeGestora , "
            locSQL = locSQL & " idSituacao , "
            locSQL = locSQL & " inGrupoUnidadeGestora "
            locSQL = locSQL & ") VALUES ("
            locSQL = locSQL & c_lng_cdGrupoUnidadeGestora & " , "
            ' The date goes in as the stored literal, without quotes, which is why the dtVigencia
            ' setter builds the #...# form.
            locSQL = locSQL & c_dat_dtVigencia & " , "
            locSQL = locSQL & """" & supDuplicaAspas(c_str_dsGrupoUnidadeGestora) & """" & " , "
            locSQL = locSQL & c_int_idSituacao & " , "
            locSQL = locSQL & """" & supDuplicaAspas(c_str_inGrupoUnidadeGestora) & """" & " "
            locSQL = locSQL & ")"
        Else
            '# Seta a instrução Sql.
            locSQL = "UPDATE PPAGrupoUnidadeGestora"
            locSQL = locSQL & " SET dsGrupoUnidadeGestora = " & """" & supDuplicaAspas(c_str_dsGrupoUnidadeGestora) & """" & ","
            locSQL = locSQL & " idSituacao = " & c_int_idSituacao & ","
            locSQL = locSQL & " inGrupoUnidadeGestora = " & """" & supDuplicaAspas(c_str_inGrupoUnidadeGestora) & """" & " "
            locSQL = locSQL & " WHERE cdGrupoUnidadeGestora = " & c_lng_cdGrupoUnidadeGestora & "  "
            locSQL = locSQL & " AND dtVigencia = " & c_dat_dtVigencia
        End If

        '#Executa instrução Sql.
        If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Screen6.MousePointer = 0
            Call supSubLiberaGravacao()
            Exit Function
        End If

        ' The label depends on ExisteRegistro as set by the internal read, so it must be built
        ' before the fields are reset below.
        glbServico = If(c_bol_ExisteRegistro, "Atualização", "Inclusão") & " PPAGrupoUnidadeGestora: "

        glbServico = glbServico & " cdGrupoUnidadeGestora: " & c_lng_cdGrupoUnidadeGestora
        glbServico = glbServico & " dtVigência: " & c_dat_dtVigencia

        If Not funIncluiLog(If(pardtMovimento = #12/30/1899#, VariaveisGlobais.glbDtMovimento, pardtMovimento), modFuncoesGerais.mdiPrincipal.ActiveForm.Caption, glbServico, "A") Then
            Screen6.MousePointer = 0
            If glbInTransacao Then
                Call sugRollback()
                Call supSubLiberaGravacao()
            End If
            Exit Function
        End If

        ' Armazena um registro do log completo
        If glbUtilizaLogCompleto Then
            If Not (c_bol_ExisteRegistro) Then
                glbServico = "Inclusão GrupoUnidadeGestora: "
                glbServico = glbServico & " cdGrupoUnidadeGestora: " & """" & c_lng_cdGrupoUnidadeGestora & """"
                glbServico = glbServico & " dtVigencia: " & c_dat_dtVigencia
                glbServico = glbServico & " dsGrupoUnidadeGestora: " & """" & c_str_dsGrupoUnidadeGestora & """"
                glbServico = glbServico & " inGrupoUnidadeGestora: " & """" & c_str_inGrupoUnidadeGestora & """"
                glbServico = glbServico & " idSituacao: " & CStr(c_int_idSituacao)


                If Not funIncluiLogCompleto(modFuncoesGerais.mdiPrincipal.ActiveForm.Caption, glbServico) Then
                    Screen6.MousePointer = 0
                    If glbInTransacao Then
                        Call sugRollback()
                        Call supSubLiberaGravacao()
                    End If
                    Exit Function
                End If

            Else
                ' For an update, the full-log entry is written only when idSituacao,
                ' dsGrupoUnidadeGestora or inGrupoUnidadeGestora differs from the snapshot. The
                ' short log from funIncluiLog is written on every save.
                locAlterou = False
                glbServico = "Atualização GrupoUnidadeGestora: "
                glbServico = glbServico & " cdGrupoUnidadeGestora: " & c_lng_cdGrupoUnidadeGestora
                glbServico = glbServico & " dtVigencia: " & c_dat_dtVigencia
                With log_clsGrupoUnidadeGestora
                    If .idSituacao <> c_int_idSituacao Then
                        glbServico = glbServico & " idSituacao - De: " & """" & CStr(.idSituacao) & """" & " Para " & """" & CStr(c_int_idSituacao) & """"
                        locAlterou = True
                    End If
                    If .dsGrupoUnidadeGestora <> c_str_dsGrupoUnidadeGestora Then
                        glbServico = glbServico & " dsGrupoUnidadeGestora - De: " & """" & .dsGrupoUnidadeGestora & """" & " Para " & """" & c_str_dsGrupoUnidadeGestora & """"
                        locAlterou = True
                    End If
                    If .inGrupoUnidadeGestora <> c_str_inGrupoUnidadeGestora Then
                        glbServico = glbServico & " inGrupoUnidadeGestora - De: " & """" & .inGrupoUnidadeGestora & """" & " Para " & """" & c_str_inGrupoUnidadeGestora & """"
                        locAlterou = True
                    End If
                End With

                If locAlterou Then
                    If Not funIncluiLogCompleto(modFuncoesGerais.mdiPrincipal.ActiveForm.Caption, glbServico) Then
                        Screen6.MousePointer = 0
                        If glbInTransacao Then
                            Call sugRollback()
                            Call supSubLiberaGravacao()
                        End If
                        Exit Function
                    End If
                End If
            End If


        End If

        ' After a successful save the instance goes back to its defaults, with dtVigencia empty.
        ' The key must be set again before the next read or write.
        c_lng_cdGrupoUnidadeGestora = 0

        c_dat_dtVigencia = ""

        c_int_idSituacao = 0

        c_str_dsGrupoUnidadeGestora = " "

        c_str_inGrupoUnidadeGestora = " "


        ExisteRegistro = False

        funAtualizaRegistro_GrupoUnidadeGestora = True

        Exit Function

funAtualizaRegistro_GrupoUnidadeGestora_Erro:

        c_var_Erro = Err.Number

        '# Recupera o erro originado durante a execução de um código 
        '# Visual Basic e exibe uma mensagem para o usuário, não interrompendo
        '# o contexto de execução.

        On Error Resume Next
        If glbInTransacao Then
            Call sugRollback()
            Call supSubLiberaGravacao()
        End If

        Call supSMsgBox("O seguinte erro aconteceu na Function: funAtualizaRegistro_GrupoUnidadeGestora" & _
                        vbCrLf & vbCrLf & "Parâmetro(s) da Function:" & _
                        vbCrLf & "cdGrupoUnidadeGestora = " & c_lng_cdGrupoUnidadeGestora & _
                        vbCrLf & "dtVigencia = " & c_dat_dtVigencia & _
                        vbCrLf & "idSituacao = " & c_int_idSituacao & _
                        vbCrLf & "dsGrupoUnidadeGestora = " & c_str_dsGrupoUnidadeGestora & _
                        vbCrLf & "inGrupoUnidadeGestora = " & c_str_inGrupoUnidadeGestora & _
                        vbCrLf & vbCrLf & _
                        supRetornaErroTraduzido(c_var_Erro, True), vbCritical)

    End Function

    '# Função tem como finalidade verificar se existe o registro na tabela
    '# GrupoUnidadeGestora.
    Private Function funLeRegistroInterno_GrupoUnidadeGestora() As Boolean

        On Error GoTo funLeRegistroInterno_GrupoUnidadeGestora_Erro

        '# *** Início da Validação da Chave Primária *** 
        '# Valida o conteúdo do cdGrupoUnidadeGestora.

        '# A função Trim() é utilizada para retirar espaços em branco
        '# no inicio e no final do conteúdo. Ex.: Trim("   teste   ")
        '# é igual a "teste".
        If Trim(c_lng_cdGrupoUnidadeGestora) = "" Then
            Screen6.MousePointer = 0
            If glbInTransacao Then
                Call sugRollback()
                Call supSubLiberaGravacao()
            End If
            Call supSMsgBox("O campo cdGrupoUnidadeGestora é obrigatório (funLeRegistroInterno_GrupoUnidadeGestora)!", vbCritical)
            Exit Function
        End If

        '# Valida o conteúdo do dtVigencia.

        '# A função Trim() é utilizada para retirar espaços em branco
        '# no inicio e no final do conteúdo. Ex.: Trim("   teste   ")
        '# é igual a "teste".
        If Trim(c_dat_dtVigencia) = "" Then
            Screen6.MousePointer = 0
            If glbInTransacao Then
                Call sugRollback()
                Call supSubLiberaGravacao()
            End If
            Call supSMsgBox("O campo dtVigencia é obrigatório (funLeRegistroInterno_GrupoUnidadeGestora)!", vbCritical)
            Exit Function
        End If
        '# *** Fim da Validação da Chave Primária *** 

        '# Seta a instrução Sql.
        locSQL = "SELECT *  FROM PPAGrupoUnidadeGestora"
        locSQL = locSQL & " WHERE cdGrupoUnidadeGestora = " & c_lng_cdGrupoUnidadeGestora
        locSQL = locSQL & " AND dtVigencia = " & c_dat_dtVigencia

        '# Executa instrução Sql.
        If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpClasse) Then
            Screen6.MousePointer = 0
            Call supSubLiberaGravacao()
            Exit Function
        End If

        '# Armazena o resultado da consulta no objeto.
        If Not snpClasse.EOF Then
            ExisteRegistro = True
        Else
            ExisteRegistro = False
        End If

        '# Fecha o Snapshot.
        snpClasse.Close()

        funLeRegistroInterno_GrupoUnidadeGestora = True

        Exit Function

funLeRegistroInterno_GrupoUnidadeGestora_Erro:

        c_var_Erro = Err.Number

        '# Recupera o erro originado durante a execução de um código 
        '# Visual Basic e exibe uma mensagem para o usuário, não interrompendo
        '# o contexto de execução.

        On Error Resume Next
        If glbInTransacao Then
            Call sugRollback()
            Call supSubLiberaGravacao()
        End If

        Call supSMsgBox("O seguinte erro aconteceu na Function: funLeRegistroInterno_GrupoUnidadeGestora" & _
                        vbCrLf & vbCrLf & "Parâmetro(s) da Function:" & _
                        vbCrLf & "cdGrupoUnidadeGestora = " & c_lng_cdGrupoUnidadeGestora & _
                        vbCrLf & "dtVigencia = " & c_dat_dtVigencia & _
                        vbCrLf & vbCrLf & _
                        supRetornaErroTraduzido(c_var_Erro, True), vbCritical)

        '# Fecha os Snapshots.
        On Error Resume Next
        snpClasse.Close()

    End Function

    ''' <summary>
    ''' Holds the validity date as literal text, not as a Date. An empty string means unset, and the
    ''' key checks test for it. A successful save or delete puts it back to empty.
    ''' </summary>
    Private c_dat_dtVigencia = ""

    Public Property dtVigencia() As Object
        Get
            dtVigencia = c_dat_dtVigencia
        End Get
        Set(ByVal Value As Object)
            ' Values already holding a "#" are kept verbatim. Anything else is formatted as a
            ' #mm/dd/yyyy# literal, so the stored text can be pasted straight into every WHERE,
            ' INSERT and YEAR() clause of this class. For example, day 5 of month 3 becomes
            ' "#03/05/", then the four-digit year, then "#".
            If InStr(Value, "#") Then
                c_dat_dtVigencia = Value
            Else
                c_dat_dtVigencia = "#" & VB6Methods.Format6(Value, "mm/dd/yyyy", 0, 0) & "#"
            End If
        End Set
    End Property

    Private c_int_idSituacao As Short = 0

    Public Property idSituacao() As Short
        Get
            idSituacao = c_int_idSituacao
        End Get
        Set(ByVal Value As Short)
            c_int_idSituacao = Value
        End Set
    End Property

    Private locContador As Short


    '# Traz o grupo aberto para um usuário visualizar as UG que o compõe
    Sub subConsulta_GrupoUnidadeGestora(ByVal parcdGrupoUnidadeGestora As Object, _
                                        parEnuPPAGrupoUnidadeGestora As enuTipoPPAGrupoUnidadeGestora, _
                                        Optional parWhere As String = "")

        On Error GoTo subConsulta_GrupoUnidadeGestora_Erro

        ' Platform 1 uses the database name. Any other platform passes the ODBC connection string
        ' to the lookup.
        If glbPlataforma <> 1 Then
            glbConnect = glbDataBasePAODBC.Connect
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBasePA
        End If

        If parEnuPPAGrupoUnidadeGestora = enuTipoPPAGrupoUnidadeGestora.enuPPAGrupoUnidadeGestoraSomenteUG Then
            glbTituloConsulta = "Unidade Gestora"
        Else
            glbTituloConsulta = "Grupo de Unidade Gestora"
        End If

        glbNomeTabela = "PPAGrupoUnidadeGestora"
        glbCampo = "UGFormatada @dsGrupoUnidadeGestora"
        glbRetorno = "cdGrupoUnidadeGestora"

        ' Lists one row per group. The vigência is chosen by the correlated subquery below: the
        ' latest active vigência whose year is at most three past the year of c_dat_dtVigencia,
        ' with no row of the same code having a later vigência in or before that year. For
        ' example, with current year Y and active rows in Y-1 and Y+2, the Y+2 row is listed.
        ' c_dat_dtVigencia must hold a date literal before this runs, since it is pasted into both
        ' YEAR() calls.
        glbSQL = "SELECT DISTINCT COMPLETA(cdGrupoUnidadeGestora, '0000') as UGFormatada, cdGrupoUnidadeGestora, dsGrupoUnidadeGestora"
        glbSQL = glbSQL & " FROM PPAGrupoUnidadeGestora"

        ' Each mode has its own code filter. SomenteUG keeps codes below 9000, SomenteGrupo keeps
        ' codes below 9990, MenosDireta drops 9998 and MenosConsolidado drops 9999. Every mode
        ' keeps only idSituacao = 0.
        If parEnuPPAGrupoUnidadeGestora = enuTipoPPAGrupoUnidadeGestora.enuPPAGrupoUnidadeGestoraSomenteUG Then
            glbSQL = glbSQL & " WHERE cdGrupoUnidadeGestora < 9000"
            glbSQL = glbSQL & " AND idSituacao = 0"
        ElseIf parEnuPPAGrupoUnidadeGestora = enuTipoPPAGrupoUnidadeGestora.enuPPAGrupoUnidadeGestoraSomenteGrupo Then
            glbSQL = glbSQL & " WHERE cdGrupoUnidadeGestora < 9990"
            glbSQL = glbSQL & " AND idSituacao = 0"
        ElseIf parEnuPPAGrupoUnidadeGestora = enuTipoPPAGrupoUnidadeGestora.enuPPAGrupoUnidadeGestoraMenosDireta Then
            glbSQL = glbSQL & " WHERE cdGrupoUnidadeGestora <> 9998"
            glbSQL = glbSQL & " AND idSituacao = 0"
        ElseIf parEnuPPAGrupoUnidadeGestora = enuTipoPPAGrupoUnidadeGestora.enuPPAGrupoUnidadeGestoraMenosConsolidado Then
            glbSQL = glbSQL & " WHERE cdGrupoUnidadeGestora <> 9999"
            glbSQL = glbSQL & " AND idSituacao = 0"
        Else
            glbSQL = glbSQL & " WHERE idSituacao = 0"
        End If

        ' Considera apenas as vigências válidas em termos de tempo, caso contrário, o sistema vai
        ' carregar grupos de 20 anos atrás e desatualizados nas grids de consulta de UG´s
        glbSQL = glbSQL & " AND dtVigencia ="
        glbSQL = glbSQL & "(SELECT PPAGUG.dtVigencia FROM ( "
        glbSQL = glbSQL & "SELECT GUG.cdGrupoUnidadeGestora, MAX(GUG.dtVigencia) dtVigencia "
        glbSQL = glbSQL & "FROM PPAGrupoUnidadeGestora GUG "
        glbSQL = glbSQL & "WHERE YEAR(GUG.dtVigencia) <= YEAR(" & c_dat_dtVigencia & ") + 3 "
        glbSQL = glbSQL & "AND GUG.idSituacao=0 "
        glbSQL = glbSQL & "GROUP BY GUG.cdGrupoUnidadeGestora ) FONTE "
        glbSQL = glbSQL & "INNER JOIN PPAGrupoUnidadeGestora PPAGUG "
        glbSQL = glbSQL & "ON PPAGUG.cdGrupoUnidadeGestora = FONTE.cdGrupoUnidadeGestora "
        glbSQL = glbSQL & "AND PPAGUG.dtVigencia = FONTE.dtVigencia "
        glbSQL = glbSQL & "WHERE PPAGUG.cdGrupoUnidadeGestora=PPAGrupoUnidadeGestora.cdGrupoUnidadeGestora "
        glbSQL = glbSQL & "AND PPAGrupoUnidadeGestora.idSituacao = 0) "
        glbSQL = glbSQL & "AND NOT EXISTS (SELECT 1 FROM PPAGRUPOUNIDADEGESTORA PPA1 "
        glbSQL = glbSQL & "WHERE PPA1.cdGrupoUnidadeGestora = PPAGRUPOUNIDADEGESTORA.cdGrupoUnidadeGestora "
        glbSQL = glbSQL & "AND PPA1.DTVIGENCIA>PPAGRUPOUNIDADEGESTORA.DTVIGENCIA "
        glbSQL = glbSQL & "AND YEAR(PPA1.DTVIGENCIA) <= YEAR(" & c_dat_dtVigencia & "))"

        ' parWhere is appended after the vigência conditions and before ORDER BY, so it must begin
        ' with " AND".
        If Not VB6VariantMethods.IsMissing6(parWhere) Then
            glbSQL = glbSQL & parWhere
        End If

        glbSQL = glbSQL & " ORDER BY cdGrupoUnidadeGestora"
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "7 40"

        Call supConsultaTabela2("", glbSQL, 0, Nothing)

        ' The picked code is written back padded to four digits, e.g. 12 becomes "0012". The
        ' selection is then cleared, and a TAB keystroke moves focus on to the next control.
        If glbItemSelect <> "" Then
            parcdGrupoUnidadeGestora.Text = glbItemSelect
            parcdGrupoUnidadeGestora.Text = VB6Methods.Format6(parcdGrupoUnidadeGestora.Text, "0000", 0, 0)
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

        glbWhere = ""

        Exit Sub

subConsulta_GrupoUnidadeGestora_Erro:

        c_var_Erro = Err.Number

        '# Recupera o erro originado durante a execução de um código 
        '# Visual Basic e exibe uma mensagem para o usuário, não interrompendo
        '# o contexto de execução.

        On Error Resume Next
        If glbInTransacao Then
            Call sugRollback()
            Call supSubLiberaGravacao()
        End If

        Call supSMsgBox("O seguinte erro aconteceu na Sub: subConsulta_GrupoUnidadeGestora" & _
                        vbCrLf & vbCrLf & "Parâmetro(s) da Sub:" & _
                        vbCrLf & "parEnuPPAGrupoUnidadeGestora = " & parEnuPPAGrupoUnidadeGestora & _
                        vbCrLf & vbCrLf & _
                        supRetornaErroTraduzido(c_var_Erro, True), vbCritical)

        On Error Resume Next

    End Sub

    '# Função tem como finalidade validar o conteúdo do campo cdGrupoUnidadeGestora.
    Function funCritica_GrupoUnidadeGestora(ByVal parcdGrupoUnidadeGestora As Object, parEnuPPAGrupoUnidadeGestora As enuTipoPPAGrupoUnidadeGestora) As Boolean

        On Error GoTo funCritica_GrupoUnidadeGestora_Erro

        If Trim(c_lng_cdGrupoUnidadeGestora) = "" Then
            Screen6.MousePointer = 0
            If glbInTransacao Then
                Call sugRollback()
                Call supSubLiberaGravacao()
            End If
            Call supSMsgBox("O campo cdGrupoUnidadeGestora é obrigatório (funCritica_GrupoUnidadeGestora)!", vbCritical)
            Exit Function
        End If

        If Trim(c_dat_dtVigencia) = "" Then
            Screen6.MousePointer = 0
            If glbInTransacao Then
                Call sugRollback()
                Call supSubLiberaGravacao()
            End If
            Call supSMsgBox("O campo dtVigencia é obrigatório (funCritica_GrupoUnidadeGestora)!", vbCritical)
            Exit Function
        End If

        If Not supValidaCampo(parcdGrupoUnidadeGestora) Then
            Exit Function
        End If

        '# No campo G.U Gestora Centralizadora deverá existir uma G.U padrão, ou seja, o próprio usuário logado.
        If Val(parcdGrupoUnidadeGestora.Text) = 0 Then

            parcdGrupoUnidadeGestora.Text = glbCdUgCriacao

        End If

        locSQL = ""

        ' The allowed range depends on the mode. SomenteUG refuses 9000 or more and SomenteGrupo
        ' refuses anything above 9990. MenosDireta and MenosConsolidado refuse the exact texts
        ' "9998" and "9999".
        If parEnuPPAGrupoUnidadeGestora = enuTipoPPAGrupoUnidadeGestora.enuPPAGrupoUnidadeGestoraSomenteUG And _
            Val(parcdGrupoUnidadeGestora.Text) >= 9000 Then
            locSQL = "Grupo de Unidade Gestora inválido para o campo. Deve se optar por grupos menores que 9000 !"
        ElseIf parEnuPPAGrupoUnidadeGestora = enuTipoPPAGrupoUnidadeGestora.enuPPAGrupoUnidadeGestoraSomenteGrupo And _
            Val(parcdGrupoUnidadeGestora.Text) > 9990 Then
            locSQL = "Grupo de Unidade Gestora inválido para o campo. Deve se optar por grupos menores que 9990 !"
        ElseIf parEnuPPAGrupoUnidadeGestora = enuTipoPPAGrupoUnidadeGestora.enuPPAGrupoUnidadeGestoraMenosDireta And _
            parcdGrupoUnidadeGestora.Text = "9998" Then
            locSQL = "Grupo de Unidade Gestora inválido para o campo. Deve se optar por grupos diferente que 9998 !"
        ElseIf parEnuPPAGrupoUnidadeGestora = enuTipoPPAGrupoUnidadeGestora.enuPPAGrupoUnidadeGestoraMenosConsolidado And _
            parcdGrupoUnidadeGestora.Text = "9999" Then
            locSQL = "Grupo de Unidade Gestora inválido para o campo. Deve se optar por grupos diferente que 9999 !"
        End If

        If locSQL <> "" Then
            Call supSMsgBox(locSQL, vbExclamation)
            ' Clears the description and returns focus to the field so the user has to correct it.
            parcdGrupoUnidadeGestora.Description = ""
            Call supVoltaCampo(parcdGrupoUnidadeGestora)
            Exit Function
        End If

        ' The code is placed in the key before the read. The read runs with parMensagem True, so a
        ' missing record is reported and refused here.
        c_lng_cdGrupoUnidadeGestora = parcdGrupoUnidadeGestora.Text

        '# Verifica se o registro existe.
        '# Chama a função para fazer a leitura do registro.
        If Not funLeRegistro_GrupoUnidadeGestora(True) Then
            parcdGrupoUnidadeGestora.Description = ""
            Call supVoltaCampo(parcdGrupoUnidadeGestora)
            Exit Function
        End If


        parcdGrupoUnidadeGestora.Description = c_str_dsGrupoUnidadeGestora
        ' Shown back padded to four digits, e.g. "7" becomes "0007".
        parcdGrupoUnidadeGestora.Text = VB6Methods.Format6(Val(parcdGrupoUnidadeGestora.Text), "0000", 0, 0)

        funCritica_GrupoUnidadeGestora = True

        Exit Function

funCritica_GrupoUnidadeGestora_Erro:

        c_var_Erro = Err.Number

        '# Recupera o erro originado durante a execução de um código 
        '# Visual Basic e exibe uma mensagem para o usuário, não interrompendo
        '# o contexto de execução.

        On Error Resume Next
        If glbInTransacao Then
            Call sugRollback()
            Call supSubLiberaGravacao()
        End If

        Call supSMsgBox("O seguinte erro aconteceu na Function: funCritica_GrupoUnidadeGestora" & _
                        vbCrLf & vbCrLf & "Parâmetro(s) da Sub:" & _
                        vbCrLf & "parcdGrupoUnidadeGestora = " & parcdGrupoUnidadeGestora.Text & _
                        vbCrLf & "parEnuPPAGrupoUnidadeGestora = " & parEnuPPAGrupoUnidadeGestora & _
                        vbCrLf & vbCrLf & _
                        supRetornaErroTraduzido(c_var_Erro, True), vbCritical)

        parcdGrupoUnidadeGestora.Description = ""
        Call supVoltaCampo(parcdGrupoUnidadeGestora)

    End Function


End Class
