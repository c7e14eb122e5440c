' Resolves codes typed on asset-control screens into display text, stored codes or the next free
' sequence numbers. Almost every function writes its SQL into the shared glbSQL and runs it
' through supCreateRecordset. It then reads at most one row, either from its own DAORecordset or
' from the shared glbSnapShot. Several functions reuse glbSQL afterwards as a scratch buffer for
' the label they build, so glbSQL never holds a usable query once a lookup returns. Failures are
' shown through supSMsgBox with the translated error, and the function returns its default (empty
' text, 0, -1 or 1) instead of raising. Filters also depend on glbUF, glbCdUsuario and the stored
' mask parameters.
Imports System.Data.SqlClient
Imports MelroNex
Imports [AS].Comum
Imports SUControls.ComboPesquisa
Imports Torravo.PP.Cadastros
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Public Module modPROCURAPP

    ''' <summary>
    ''' Returns the trimmed commission-type name for a code, or an empty string when no row matches.
    ''' No recordset is passed to supCreateRecordset, so the row is read from the shared
    ''' glbSnapShot, which is closed before returning.
    ''' </summary>
    Public Function FunProcuraNomeComissao(ByVal cdComissao As Short) As String
        On Error GoTo PROC_ERR

        Dim vNomeComissao As String = ""

        glbSQL = "SELECT * FROM TIPOCOMISSAO WHERE TpComissao = " & Val(cdComissao)

        ' A failed query jumps to the error handler, which shows the translated error and then
        ' returns through PROC_FIM with the name still empty.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo PROC_ERR

        If Not glbSnapShot.EOF Then
            ' Trim removes padding stored around the name, so callers can compare the result
            ' directly.
            vNomeComissao = Trim(glbSnapShot!NmTipoComissao.Value)
        End If

        glbSnapShot.Close()

' Both the normal path and the error handler end here, so the mouse pointer is reset to the
' default cursor and whatever name was found is returned.
PROC_FIM:
        'Fim da Rotina
        Screen6.MousePointer = 0
        Return vNomeComissao
PROC_ERR:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        GoTo PROC_FIM

    End Function

    ''' <summary>
    ''' Returns the next history sequence for one inventory as the current MAX(Sequencia) plus one.
    ''' Example: an inventory whose history rows have sequences 1 to 4 gets 5, and an inventory with
    ''' no history gets 1.
    ''' </summary>
    Public Function funProcuraProximoHistoricoInventario(ByVal parCdInventario As Integer) As Integer

        Dim vRS As DAORecordset = Nothing
        ' 1 is the fallback returned when the query fails or an exception is caught.
        funProcuraProximoHistoricoInventario = 1

        Try
            glbSQL = "SELECT MAX(Sequencia) AS PROXIMO FROM HistoricoInventario WHERE cdInventario = " & parCdInventario

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_FIM
            ' MAX over zero matching rows still returns one row whose value is NULL, so the empty
            ' case is detected with IsNull rather than EOF.
            If IsNull(vRS!Proximo.Value) Then
                funProcuraProximoHistoricoInventario = 1
            Else
                funProcuraProximoHistoricoInventario = vRS!Proximo.Value + 1
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Finally
            ' The Finally block closes the recordset on both the normal and the exception path.
            If vRS IsNot Nothing Then vRS.Close()
        End Try

PROC_FIM:

    End Function

    ''' <summary>
    ''' Builds a "code-description" label for a sub-operation. For operation types 1 and 2 the
    ''' description is read from EventoContabil. For type 3 it comes from fixed texts for sub-codes
    ''' 30, 31, 32 and 35. Example: (3, 31) gives "31-Reavaliação", and (3, 33) gives "33-" because
    ''' no case matches.
    ''' </summary>
    Public Function funProcuraDsSubOperacao(ByVal parCdTpOperacao As Short,
                                            ByVal parCdSubTpOperacao As Short) As String
        'Operações atualmente definidas como sub:
        '               1 - Entrada
        '                               1 - Aquisição
        '                               2 - Construção em andamento
        '                               3 - Incorporação
        '                               3 - Cessão
        '               2 - Saída
        '                               1 - Venda
        '               3 - Outras
        '                               30 - Baixa da Depreciação Acumulada
        '                               31 - Reavaliação
        '                               32 - Redução do Ativo ao Valor Recuperável
        '                               35 - Depreciação (Caso do Paraná)

        On Error GoTo PROC_ERR

        Dim vDsSubOperacao As String = ""
        Dim vRS As DAORecordset = Nothing

        ' Types 1 and 2 run the same EventoContabil query. The operation type only decides whether
        ' a table lookup happens at all.
        Select Case parCdTpOperacao
            Case 1
                glbSQL = "SELECT DsEventoContabil FROM EventoContabil " & _
                         " WHERE CdEventoContabil = " & parCdSubTpOperacao

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_ERR

                If Not vRS.EOF Then
                    vDsSubOperacao = vRS!DsEventoContabil.Value
                End If

                ' The recordset is closed inside each branch because vRS is only opened in types 1
                ' and 2.
                vRS.Close()


            Case 2
                glbSQL = "SELECT DsEventoContabil FROM EventoContabil " & _
                         " WHERE CdEventoContabil = " & parCdSubTpOperacao

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_ERR

                If Not vRS.EOF Then
                    vDsSubOperacao = vRS!DsEventoContabil.Value
                End If

                vRS.Close()

            Case 3
                Select Case parCdSubTpOperacao
                    Case 30
                        vDsSubOperacao = "Baixa da Depreciação Acumulada"

                    Case 31
                        vDsSubOperacao = "Reavaliação"

                    Case 32
                        vDsSubOperacao = "Redução do Ativo ao Valor Recuperável"

                    Case 35
                        vDsSubOperacao = "Depreciação"

                End Select

            Case 4
                If parCdTpOperacao = 1 Then
                    vDsSubOperacao = "Depreciação"
                End If
        End Select


PROC_FIM:
        ' Every path that reaches PROC_FIM prefixes the sub-code, so an unknown type or a missing
        ' row still yields "<code>-". The error handler exits without reaching this line, so after
        ' an error the function returns Nothing.
        funProcuraDsSubOperacao = parCdSubTpOperacao & "-" & vDsSubOperacao
        Exit Function

PROC_ERR:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Exit Function
        Resume

    End Function

    ''' <summary>
    ''' Picks the classification version in force at parDtVigencia. It keeps rows whose DtVigencia
    ''' is on or before that date, orders them newest first and takes TOP 1. Example: versions dated
    ''' 2019 and 2022 with a reference date in 2021 select the 2019 version.
    ''' </summary>
    Public Function funProcuraClassificacao_PP(ByVal parCdClasseReduzido As String,
                                               ByVal parDtVigencia As String,
                                               Optional ByVal parEngrenagemPPCP As Boolean = False) As String
        'Esta função quando esta no PPCP retorna o próprio cdClasseReduzido
        'se estiver na engrenagem PP, retornará na verdade o CdClasseMascarado
        'A Engrenagem do PPCP não conhece o CdClasseMascarado

        On Error GoTo PROC_ERR
        Dim vRS As DAORecordset = Nothing

        Dim vCdClasse As String = ""
        funProcuraClassificacao_PP = ""

        glbSQL = "Select Top 1 * from Classificacao Where "
        ' Val turns non-numeric input into 0, so the reduced code is always inserted as a number.
        glbSQL = glbSQL & "CdClasseReduzido = " & Val(parCdClasseReduzido) & " and "
        glbSQL = glbSQL & "DtVigencia <= " & supRetornaDataSQL(parDtVigencia)
        glbSQL = glbSQL & " Order by DtVigencia Desc"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then
            GoTo PROC_ERR
        End If

        If Not vRS.EOF Then
            ' Outside PPCP mode the label is InNatureza, then the masked code, a space and the
            ' description. In PPCP mode only the raw CdClassificacao is returned.
            If Not parEngrenagemPPCP Then
                'Somando a mascara da classe ao nome
                vCdClasse = ""

                ' The mask parameter name ends with the row's AnoInicioVigenciaMascara, so each
                ' version can use its own mask. An empty parameter falls back to glbMascClasse on
                ' the next line.
                vCdClasse = funLeParametro("MascaraClassificacao" & vRS!AnoInicioVigenciaMascara.Value)

                ' glbSQL is reused here to assemble the result, so after this call it holds the
                ' label, not the query.
                glbSQL = vRS!InNatureza.Value
                glbSQL = glbSQL & supEditaMascara(vRS!CdClassificacao.Value, If(vCdClasse = "", glbMascClasse, vCdClasse))
                glbSQL = glbSQL & " " & vRS!DsClassificacao.Value
            Else
                glbSQL = vRS!CdClassificacao.Value
            End If

            funProcuraClassificacao_PP = glbSQL
        End If

        vRS.Close()

PROC_FIM:
        Exit Function
PROC_ERR:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        GoTo PROC_FIM

    End Function

    ''' <summary>
    ''' Uses the same newest-version-on-or-before-date selection as funProcuraClassificacao_PP. It
    ''' returns only the bare cdClassificacao and needs no mask parameter. An empty string means no
    ''' version is in force at that date.
    ''' </summary>
    Public Function funProcuraCdClassificacao_PP(ByVal parCdClasseReduzido As String, ByVal parDtVigencia As String) As String

        On Error GoTo PROC_ERR

        Dim vRS As DAORecordset = Nothing

        funProcuraCdClassificacao_PP = ""

        glbSQL = "Select Top 1 cdClassificacao from Classificacao Where "
        glbSQL = glbSQL & "CdClasseReduzido = " & Val(parCdClasseReduzido) & " and "
        glbSQL = glbSQL & "DtVigencia <= " & supRetornaDataSQL(parDtVigencia)
        glbSQL = glbSQL & " Order by DtVigencia Desc"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then
            GoTo PROC_ERR
        End If

        If Not vRS.EOF Then
            funProcuraCdClassificacao_PP = vRS!cdClassificacao.Value
        End If

        vRS.Close()

PROC_FIM:
        Exit Function
PROC_ERR:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        GoTo PROC_FIM

    End Function


    ''' <summary>
    ''' Returns the description of an item code, searching Item, then ItemComodato, then
    ''' ItemAlugado, and stops at the first table that has the code. It returns an empty string when
    ''' none of the three has it. Val turns non-numeric input into 0.
    ''' </summary>
    Public Function funProcuraDsItemPCA(ByVal parItem As String) As String
        Dim vRS As DAORecordset = Nothing

        Try

            funProcuraDsItemPCA = ""

            glbSQL = "SELECT dsItem FROM Item WHERE cdItem = " & Val(parItem)
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_FIM

            ' On a hit the recordset is closed and control jumps to PROC_FIM, so the later tables
            ' are never queried.
            If Not vRS.EOF Then
                funProcuraDsItemPCA = vRS!DsItem.Value
                vRS.Close()
                GoTo PROC_FIM
            End If
            vRS.Close()

            'Caso o item informado não esteja no código principal pode estar no módulo de comodato ou alugado
            glbSQL = "SELECT dsItem FROM ItemComodato WHERE cdItem = " & Val(parItem)
            ' A failed query at any stage ends the search silently, with no message and the result
            ' still empty.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_FIM

            If Not vRS.EOF Then
                funProcuraDsItemPCA = vRS!DsItem.Value
                vRS.Close()
                GoTo PROC_FIM
            End If
            vRS.Close()

            'Caso o item informado não esteja no código principal pode estar no módulo de comodato ou alugado
            glbSQL = "SELECT dsItem FROM ItemAlugado WHERE cdItem = " & Val(parItem)
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_FIM

            If Not vRS.EOF Then
                funProcuraDsItemPCA = vRS!DsItem.Value
                vRS.Close()
                GoTo PROC_FIM
            End If
            vRS.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

PROC_FIM:

    End Function

    ''' <summary>
    ''' Reads the product description (daMaterial) for a material code from Produto. When no row
    ''' matches, the return value is never assigned.
    ''' </summary>
    Public Function FunRetornaDsItemCM(ByVal parCdItemCM As String) As String
        ' Função  que Retorna A Descrição Do Protudo
        On Error GoTo PROC_ERR
        Dim vRS As DAORecordset = Nothing

        glbSQL = "SELECT cdMaterial, daMaterial FROM Produto "
        glbSQL = glbSQL & " WHERE cdMaterial = " & Val(parCdItemCM)
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_ERR
        ' The no-row case closes the recordset before leaving, keeping the result at its default.
        If vRS.EOF() = True Then
            vRS.Close()
            GoTo PROC_FIM
        End If
        FunRetornaDsItemCM = vRS!daMaterial.Value
        vRS.Close()
PROC_FIM:
        Exit Function
PROC_ERR:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        GoTo PROC_FIM
    End Function

    ''' <summary>
    ''' Looks up an item's short description by the key chosen in parTpPesquisa. 1 or -1 searches by
    ''' plate, 2 by nrTombamento, 0 by cdItem and 3 by cdBemTCEPR. Items whose stItem is anything
    ''' other than "N" are returned only when parBaixadoOK is nonzero. An empty string means not
    ''' found or filtered out.
    ''' </summary>
    Public Function funProcuraItem(ByVal parAcesso As String, ByVal parBaixadoOK As Short, ByVal parTpPesquisa As Short) As String

        Dim vRS As DAORecordset = Nothing

        Try


            If parTpPesquisa = 1 Or parTpPesquisa = -1 Then
                ' Quotes inside the plate are doubled so the value stays a single SQL string
                ' literal.
                glbSQL = "SELECT dsReduzida,stItem, nrPlaca, nrTombamento FROM Item WHERE nrPlaca = '" & Replace(Trim(parAcesso), "'", "''") & "'"

            ElseIf parTpPesquisa = 2 Then

                glbSQL = "SELECT dsReduzida,stItem, nrPlaca, nrTombamento FROM Item WHERE nrTombamento = '" & Replace(Trim(parAcesso), "'", "''") & "'"

            ElseIf parTpPesquisa = 0 Then
                ' Numeric text is inserted as typed after Trim. Anything non-numeric is replaced
                ' by 0 so the WHERE clause stays numeric.
                If VB6Methods.IsNumeric6(Trim(parAcesso)) = True Then
                    glbSQL = "SELECT dsReduzida,stItem, nrPlaca, nrTombamento FROM Item WHERE cdItem = " & Trim(parAcesso)
                Else
                    glbSQL = "SELECT dsReduzida,stItem, nrPlaca, nrTombamento FROM Item WHERE cdItem = " & 0
                End If

            ElseIf parTpPesquisa = 3 Then
                ' Val reduces the text to its leading number, so "12A" searches code 12 and "ABC"
                ' searches 0.
                glbSQL = "SELECT dsReduzida,stItem, nrPlaca, nrTombamento FROM Item WHERE cdBemTCEPR = " & Val(Trim(parAcesso))

            End If


            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_FIM

            If vRS.EOF Then
                funProcuraItem = ""

            ElseIf parTpPesquisa = 1 Or parTpPesquisa = -1 Then
                ' A row with a blank plate is reported as not found, even though the query matched
                ' it.
                If Trim(vRS!NrPlaca.Value & "") = "" Then
                    funProcuraItem = ""
                ElseIf vRS!StItem.Value <> "N" Then
                    ' parBaixadoOK is a Short used as a condition, so any nonzero value allows the
                    ' item. Example: an item with stItem "B" and parBaixadoOK 0 returns "".
                    If parBaixadoOK Then
                        funProcuraItem = vRS!DsReduzida.Value
                    Else
                        funProcuraItem = ""
                    End If
                Else
                    funProcuraItem = vRS!DsReduzida.Value
                End If

            ElseIf parTpPesquisa = 2 Then
                If Trim(vRS!nrTombamento.Value & "") = "" Then
                    funProcuraItem = ""
                ElseIf vRS!StItem.Value <> "N" Then
                    If parBaixadoOK Then
                        funProcuraItem = vRS!DsReduzida.Value
                    Else
                        funProcuraItem = ""
                    End If
                Else
                    funProcuraItem = vRS!DsReduzida.Value
                End If

            ElseIf parTpPesquisa = 0 Or parTpPesquisa = 3 Then
                ' Code searches skip the blank-key check because the match itself is on the code;
                ' only the status rule applies.
                If vRS!StItem.Value <> "N" Then
                    If parBaixadoOK Then
                        funProcuraItem = vRS!DsReduzida.Value
                    Else
                        funProcuraItem = ""
                    End If
                Else
                    funProcuraItem = vRS!DsReduzida.Value
                End If
            End If
            vRS.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

PROC_FIM:
    End Function

    ''' <summary>
    ''' Same lookup and status rule as funProcuraItem but against ItemAlugado. parEhPlaca chooses
    ''' the plate search, otherwise the numeric code search (0 for non-numeric text).
    ''' </summary>
    Public Function funProcuraItemAlugado(ByVal parAcesso As String, ByVal parBaixadoOK As Short, ByVal parEhPlaca As Boolean) As String

        Dim vRS As DAORecordset = Nothing

        Try

            If parEhPlaca Then
                glbSQL = "SELECT dsReduzida,stItem, nrPlaca FROM ItemAlugado WHERE nrPlaca ='" & Replace(Trim(parAcesso), "'", "''") & "'"
            ElseIf VB6Methods.IsNumeric6(Trim(parAcesso)) = True Then
                glbSQL = "SELECT dsReduzida,stItem, nrPlaca FROM ItemAlugado WHERE cdItem = " & Trim(parAcesso)
            Else
                glbSQL = "SELECT dsReduzida,stItem, nrPlaca FROM ItemAlugado WHERE cdItem = " & 0

            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_FIM

            If vRS.EOF Then
                funProcuraItemAlugado = ""
            ElseIf IsNull(vRS!NrPlaca.Value) And parEhPlaca Then
                funProcuraItemAlugado = ""
            ElseIf vRS!StItem.Value <> "N" Then
                If parBaixadoOK Then
                    funProcuraItemAlugado = vRS!DsReduzida.Value
                Else
                    funProcuraItemAlugado = ""
                End If
            Else
                funProcuraItemAlugado = vRS!DsReduzida.Value
            End If
            vRS.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

PROC_FIM:
    End Function

    ''' <summary>
    ''' Translates between plate and code in ItemAlugado. Given a plate it returns cdItem, given a
    ''' code it returns nrPlaca, with both aliased as Resultado so one read serves either direction.
    ''' </summary>
    Public Function funProcuraItemAPlacaCodigo(ByVal parAcesso As String, ByVal parBaixadoOK As Short, ByVal parEhPlaca As Boolean) As String

        Dim vRS As DAORecordset = Nothing

        Try

            If parEhPlaca Then
                glbSQL = "SELECT cdItem as Resultado FROM ItemAlugado WHERE nrPlaca ='" & Replace(Trim(parAcesso), "'", "''") & "'"
            Else
                glbSQL = "SELECT nrPlaca as Resultado FROM ItemAlugado WHERE cdItem = " & Val(Trim(parAcesso))
            End If

            ' With parBaixadoOK 0, rows whose stItem is "B" are excluded in SQL. Example: code 12
            ' in status "B" then returns "".
            If parBaixadoOK = 0 Then glbSQL = glbSQL & " AND stItem <> 'B'"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_FIM

            If vRS.EOF Then
                funProcuraItemAPlacaCodigo = ""
            Else
                funProcuraItemAPlacaCodigo = vRS!Resultado.Value
            End If

            vRS.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

PROC_FIM:
    End Function
    ''' <summary>
    ''' Same lookup and status rule as funProcuraItemAlugado, applied to ItemComodato.
    ''' </summary>
    Public Function funProcuraItemComodato(ByVal parAcesso As String, ByVal parBaixadoOK As Short, ByVal parEhPlaca As Boolean) As String

        Dim vRS As DAORecordset = Nothing

        Try

            If parEhPlaca Then
                glbSQL = "SELECT dsReduzida,stItem, nrPlaca FROM ItemComodato WHERE nrPlaca ='" & Replace(Trim(parAcesso), "'", "''") & "'"
            ElseIf VB6Methods.IsNumeric6(Trim(parAcesso)) = True Then
                glbSQL = "SELECT dsReduzida,stItem, nrPlaca FROM ItemComodato WHERE cdItem = " & Trim(parAcesso)
            Else
                glbSQL = "SELECT dsReduzida,stItem, nrPlaca FROM ItemComodato WHERE cdItem = " & 0
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_FIM

            If vRS.EOF Then
                funProcuraItemComodato = ""
            ElseIf IsNull(vRS!NrPlaca.Value) And parEhPlaca Then
                funProcuraItemComodato = ""
            ElseIf vRS!StItem.Value <> "N" Then
                If parBaixadoOK Then
                    funProcuraItemComodato = vRS!DsReduzida.Value
                Else
                    funProcuraItemComodato = ""
                End If
            Else
                funProcuraItemComodato = vRS!DsReduzida.Value
            End If
            vRS.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
PROC_FIM:
    End Function

    ''' <summary>
    ''' Validates an item entered on screen and returns its trimmed short description. parTpItem
    ''' picks the table: 0 Item, 1 ItemComodato, anything else ItemAlugado. The joins keep only
    ''' items whose location belongs to a management unit the current user may work with.
    ''' parVoltaCampo is set True whenever a message was shown and the caller should send focus back
    ''' to the field.
    ''' </summary>
    Public Function funVerificaDsItem(ByVal parTpItem As Short,
                                      ByVal parAcesso As String,
                                      ByVal parTpPesquisa As Short,
                                      ByVal parBaixadoOK As Short,
                                      ByVal parVerEstorno As Boolean,
                                      ByRef parVoltaCampo As Boolean,
                                      Optional ByVal parLocalizacao As Integer = 0,
                                      Optional ByVal parcdUnidadeGestora As Short = -1) As String

        'Esta rotina deve buscar o item de acordo com a Unidade Gestora que o usuário possui permissão de trabalhar

        On Error GoTo PROC_ERR
        Dim vRS As DAORecordset = Nothing

        ' Outputs are reset first, so every early exit leaves the field flag False and the
        ' description empty unless a later step changes them.
        parVoltaCampo = False
        funVerificaDsItem = ""

        glbSQL = "SELECT I.dsReduzida, I.stItem, I.nrPlaca"
        ' nrTombamento is only selected for Item, and it is only read later when parTpItem is 0.
        If parTpItem = 0 Then
            glbSQL = glbSQL & " , I.nrTombamento"
        End If

        glbSQL = glbSQL & _
                " FROM " & _
                If(parTpItem = 1, "ItemComodato", If(parTpItem = 0, "Item", "ItemAlugado")) & " AS I "
        ' The location link is matched only on the dtvigencia equal to the latest Localizacao
        ' version dated today or earlier. Example: versions from 2020 and 2023 with today in 2024
        ' keep only the 2023 link.
        glbSQL = glbSQL & " INNER JOIN UNIDADEGESTORAxLOCALIZACAO UGxL ON I.cdLocalizacao = UGxL.cdLocalizacao"
        glbSQL = glbSQL & "                                   AND UGxL.dtvigencia = (SELECT Max (L2.dtvigencia)"
        glbSQL = glbSQL & "                                                          From Localizacao L2"
        glbSQL = glbSQL & "                                                          Where L2.cdLocalReduzido = UGxL.cdLocalizacao"
        glbSQL = glbSQL & "                                                            AND L2.dtvigencia <= " & supRetornaDataSQL(Today()) & ")"
        ' Joining permissions by management unit, together with the user filter added below,
        ' limits results to units the logged-in user is granted.
        glbSQL = glbSQL & " INNER JOIN PERMISSAOUSUARIOxUG P ON UGxL.cdUnidadeGestora = P.cdUnidadeGestora"

        Select Case parTpPesquisa
            Case 0
                ' Non-numeric input searches code 0, which keeps the WHERE clause numeric.
                If VB6Methods.IsNumeric6(Trim(parAcesso)) = True Then
                    glbSQL = glbSQL & " WHERE I.cdItem = " & Val(parAcesso)
                Else
                    glbSQL = glbSQL & " WHERE I.cdItem = " & 0
                End If

            Case 1
                glbSQL = glbSQL & " WHERE I.nrPlaca = '" & Replace(Trim(parAcesso), "'", "''") & "'"

            Case -1
                glbSQL = glbSQL & " WHERE I.nrPlaca = '" & Replace(Trim(parAcesso), "'", "''") & "'"

            Case 2
                glbSQL = glbSQL & " WHERE I.nrTombamento = '" & Replace(Trim(parAcesso), "'", "''") & "'"

            Case 3
                ' Here cdBemTCEPR is compared as quoted text after doubling any quotes.
                glbSQL = glbSQL & " WHERE I.cdBemTCEPR = '" & Replace(Trim(parAcesso), "'", "''") & "'"
        End Select
        ' The row must carry InPossuiPermissao = -1 for glbCdUsuario, so units without that flag
        ' hide the item.
        glbSQL = glbSQL & " AND P.InPossuiPermissao = -1 AND P.cdUsuario = " & glbCdUsuario
        ' The location filter is added only for positive codes; 0 means any location.
        If parLocalizacao > 0 Then
            glbSQL = glbSQL & " AND I.cdLocalizacao = " & parLocalizacao
        End If
        ' The unit filter is added only for codes 0 to 9989. The default -1 and codes of 9990 or
        ' more keep every permitted unit.
        If parcdUnidadeGestora > -1 And parcdUnidadeGestora < 9990 Then
            glbSQL = glbSQL & " AND UGxL.cdUnidadeGestora = " & parcdUnidadeGestora
        End If
        'Executa a Procura de codigo dos Itens
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_ERR
        ' No matching row shows "Item não cadastrado!" and asks the caller to return to the field.
        If vRS.EOF = True Then
            vRS.Close()

            supSMsgBox("Item não cadastrado!", vbExclamation + vbOKOnly)
            parVoltaCampo = True

            GoTo PROC_FIM
        Else
            ' A blank plate on a plate search ends with an empty description and no message,
            ' leaving parVoltaCampo False.
            If Trim(vRS!NrPlaca.Value & "") = "" And (parTpPesquisa = 1 Or parTpPesquisa = -1) Then
                parVoltaCampo = False
                GoTo PROC_FIM
            End If

            If parTpItem = 0 Then
                If Trim(vRS!nrTombamento.Value & "") = "" And parTpPesquisa = 2 Then
                    parVoltaCampo = False
                    GoTo PROC_FIM
                End If
            End If

            ' The estorno check is skipped for parTpItem 2 and whenever parVerEstorno is False. A
            ' status of "E" then blocks the item with a message.
            If parTpItem <> 2 And parVerEstorno = True Then
                If vRS!StItem.Value = "E" Then
                    supSMsgBox("O ingresso desse item foi estornado!", vbExclamation + vbOKOnly)
                    parVoltaCampo = True
                    GoTo PROC_FIM
                End If
            End If

            ' Status "B" blocks the item unless parBaixadoOK is nonzero. The message reads
            ' "baixado" for Item and "devolvido" for the other tables.
            If vRS!StItem.Value = "B" AndAlso parBaixadoOK = 0 Then
                supSMsgBox("Item " & If(parTpItem = 0, "baixado", "devolvido") & ".", vbExclamation + vbOKOnly)
                parVoltaCampo = True
                GoTo PROC_FIM
            End If
        End If

        ' Only items that passed every check reach here; the description is trimmed before being
        ' returned.
        funVerificaDsItem = Trim(vRS!DsReduzida.Value)

        vRS.Close()

PROC_FIM:
        Exit Function
PROC_ERR:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        GoTo PROC_FIM
    End Function

    ''' <summary>
    ''' Plate-to-code or code-to-plate translation for ItemComodato, with the same optional
    ''' exclusion of status "B" as the rented-item version.
    ''' </summary>
    Public Function funProcuraItemCPlacaCodigo(ByVal parAcesso As String, ByVal parBaixadoOK As Short, ByVal parEhPlaca As Boolean) As String

        Dim vRS As DAORecordset = Nothing

        Try

            If parEhPlaca Then
                glbSQL = "SELECT cdItem as Resultado FROM ItemComodato WHERE nrPlaca ='" & Replace(Trim(parAcesso), "'", "''") & "'"
            Else
                glbSQL = "SELECT nrPlaca as Resultado FROM ItemComodato WHERE cdItem = " & Val(Trim(parAcesso))
            End If

            If parBaixadoOK = 0 Then
                glbSQL = glbSQL & " AND stItem <> 'B'"
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_FIM

            If vRS.EOF Then
                funProcuraItemCPlacaCodigo = ""
            Else
                ' Concatenating with "" turns a NULL Resultado into an empty string.
                funProcuraItemCPlacaCodigo = "" & vRS!Resultado.Value
            End If

            vRS.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

PROC_FIM:
    End Function
    ''' <summary>
    ''' Plate-to-code or code-to-plate translation for Item. In the plate direction the text is used
    ''' without Trim, so surrounding spaces must match the stored plate.
    ''' </summary>
    Public Function funProcuraItemPlacaCodigo(ByVal parAcesso As String, ByVal parBaixadoOK As Short, ByVal parEhPlaca As Boolean) As String

        Dim vRS As DAORecordset = Nothing

        Try

            If parEhPlaca Then
                glbSQL = "SELECT cdItem as Resultado FROM Item WHERE nrPlaca ='" & Replace(parAcesso, "'", "''") & "'"
            Else
                glbSQL = "SELECT nrPlaca as Resultado FROM Item WHERE cdItem = " & Val(Trim(parAcesso))
            End If

            ' parBaixadoOK 0 excludes rows in status "B", so such an item yields "".
            If parBaixadoOK = 0 Then glbSQL = glbSQL & " AND stItem <> 'B'"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_FIM

            If vRS.EOF Then
                funProcuraItemPlacaCodigo = ""
            Else
                ' A NULL Resultado, such as an item without a plate, is returned as an empty
                ' string.
                funProcuraItemPlacaCodigo = If(IsNull(vRS!Resultado.Value) = True, "", vRS!Resultado.Value)
            End If

            vRS.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

PROC_FIM:
    End Function

    ''' <summary>
    ''' Returns True as soon as any Item at the location passes
    ''' funVerificaUltimoMovimentoTransferencia for parTpItem and parDtMov. It returns False when
    ''' none does or the location has no items. Only the Item table is read; parTpItem is just
    ''' passed along.
    ''' </summary>
    Public Function funProcuraItensPorLocalizacao(ByVal parTpItem As String, ByVal parCdLocalizacao As String, ByVal parDtMov As String) As Boolean

        Dim vRS As DAORecordset = Nothing

        funProcuraItensPorLocalizacao = False

        Try

            glbSQL = "SELECT cditem FROM item WHERE item.cdlocalizacao = " & Val(parCdLocalizacao)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_FIM

            If vRS.EOF = False Then

                ' The loop runs RecordCount times and advances with MoveNext, checking one item
                ' per pass.
                For vCont As Integer = 1 To vRS.RecordCount

                    If funVerificaUltimoMovimentoTransferencia(parTpItem, vRS!cdItem.Value, parDtMov) = True Then

                        funProcuraItensPorLocalizacao = True
                        ' Leaving the Try with GoTo still runs the Finally block, so the recordset
                        ' is closed on the early True exit.
                        GoTo PROC_FIM

                    Else

                        funProcuraItensPorLocalizacao = False

                    End If

                    vRS.MoveNext()

                Next

            Else
                funProcuraItensPorLocalizacao = False
                GoTo PROC_FIM
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Finally
            If vRS IsNot Nothing Then vRS.Close()

        End Try

PROC_FIM:

    End Function

    ''' <summary>
    ''' Returns "code - description" of the management unit linked to a location. The code is
    ''' zero-padded to four digits by RIGHT('0000' + CAST(...), 4). Example: unit 7 gives "0007 - "
    ''' followed by its description. DISTINCT collapses the repeats coming from several location
    ''' versions.
    ''' </summary>
    Public Function funProcuraUnidadeGestoraPorLocalizacao(ByVal parCodigoLocalizacao As String) As String

        Dim vRS As DAORecordset = Nothing

        Try

            funProcuraUnidadeGestoraPorLocalizacao = ""

            glbSQL = "SELECT DISTINCT RIGHT('0000' + CAST(UnidadeGestora.cdUnidadeGestora as VARCHAR(4)),4) AS cdUnidadeGestora, UnidadeGestora.dsUnidadeGestora FROM Localizacao  "
            glbSQL = glbSQL & " INNER JOIN UnidadeGestora ON UnidadeGestora.cdUnidadeGestora = Localizacao.cdUnidadeGestora "
            glbSQL = glbSQL & " WHERE cdLocalReduzido = " & Val(parCodigoLocalizacao)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_FIM

            If Not vRS.EOF Then

                funProcuraUnidadeGestoraPorLocalizacao = vRS!CdUnidadeGestora.Value & " - " & vRS!dsUnidadeGestora.Value

            End If

            vRS.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

PROC_FIM:
        'Fim da rotina
        Exit Function

    End Function

    ''' <summary>
    ''' Returns the management unit code of a location, or -1 when the location is unknown or the
    ''' query fails. No date ordering is applied, so when versions differ the first row returned is
    ''' used.
    ''' </summary>
    Public Function funProcuraCodigoUnidadeGestoraPorLocalizacao(ByVal parCodigoLocalizacao As String) As Integer

        Dim vRS As DAORecordset = Nothing
        funProcuraCodigoUnidadeGestoraPorLocalizacao = -1

        Try
            glbSQL = "SELECT cdUnidadeGestora AS cdUnidadeGestora FROM Localizacao  "
            glbSQL = glbSQL & " WHERE cdLocalReduzido = " & Val(parCodigoLocalizacao)
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_FIM
            If Not vRS.EOF Then
                funProcuraCodigoUnidadeGestoraPorLocalizacao = vRS!CdUnidadeGestora.Value
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Finally
            If vRS IsNot Nothing Then vRS.Close()
        End Try
PROC_FIM:
        'Fim da rotina
    End Function

    ''' <summary>
    ''' Finds the management unit through the accounting chain for one fiscal year. The chain runs
    ''' from the classification to ClassificacaoXContaContabil, then the ContaContabil of that year,
    ''' then UNIDADEGESTORA. It returns the first row's unit code, or -1 when the chain breaks
    ''' anywhere.
    ''' </summary>
    Public Function funProcuraCodigoUnidadeGestoraPorClassificacao(ByVal parCodigoClassificacao As String, ByVal pardtAnoExercico As Short) As Integer

        'Gera o código da UG a partir da Conta Contábil

        Dim vRS As DAORecordset = Nothing
        funProcuraCodigoUnidadeGestoraPorClassificacao = -1

        Try
            'Segue exemplo de uma rotina que retorna este campo que pode servir como base de uma inclusão
            glbSQL = " SELECT * FROM UNIDADEGESTORA"
            glbSQL = glbSQL & " INNER JOIN ContaContabil"
            glbSQL = glbSQL & "    ON ContaContabil.cdUnidadeGestora = UNIDADEGESTORA.cdUnidadeGestora"
            glbSQL = glbSQL & " INNER JOIN ClassificacaoXContaContabil"
            glbSQL = glbSQL & "    ON ContaContabil.CdContaContabil = ClassificacaoXContaContabil.CdContaContabil"
            ' The link row's accounting year must equal the account's year, so a classification
            ' linked in one year does not pick up an account from another.
            glbSQL = glbSQL & "    AND ContaContabil.AnoExercicio = ClassificacaoXContaContabil.AnoExercicioContabil"
            glbSQL = glbSQL & " INNER JOIN CLASSIFICACAO"
            glbSQL = glbSQL & "    ON ClassificacaoXContaContabil.CdClasseReduzido = CLASSIFICACAO.cdClasseReduzido"
            glbSQL = glbSQL & " WHERE CLASSIFICACAO.CdClasseReduzido = " & Val(parCodigoClassificacao)
            glbSQL = glbSQL & " AND ContaContabil.AnoExercicio = " & pardtAnoExercico

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_FIM
            If Not vRS.EOF Then
                funProcuraCodigoUnidadeGestoraPorClassificacao = vRS!CdUnidadeGestora.Value
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Finally
            If vRS IsNot Nothing Then vRS.Close()
        End Try
PROC_FIM:
        'Fim da rotina
    End Function

    ''' <summary>
    ''' Builds the location label in force at parDtReferencia: InNatureza, the code masked with
    ''' glbMascLocal, a space and the description. " (Inativa)" is appended when inInativa is 1. An
    ''' empty string means no version was found.
    ''' </summary>
    Public Function funProcuraLocalizacao_PP(ByVal parCodigo As String, ByVal parDtReferencia As String, Optional ByVal parCodigoUG As Short = -1) As String

        Dim vRS As DAORecordset = Nothing

        Try

            funProcuraLocalizacao_PP = ""

            glbSQL = "SELECT Top 1 L.cdLocalizacao, dsLocalizacao, inNatureza, inInativa FROM Localizacao L "
            glbSQL = glbSQL & " INNER JOIN UNIDADEGESTORAxLOCALIZACAO UGL ON UGL.cdLocalizacao = L.cdLocalReduzido "
            glbSQL = glbSQL & " INNER JOIN UNIDADEGESTORA UG ON UG.cdUnidadeGestora = UGL.cdUnidadeGestora "
            glbSQL = glbSQL & " INNER JOIN PERMISSAOUSUARIOxUG P ON UG.cdUnidadeGestora = P.cdUnidadeGestora"
            glbSQL = glbSQL & " WHERE cdLocalReduzido = " & Val(parCodigo)
            ' When glbUF is "CE" the fiscal year of the reference date is required; otherwise rows
            ' with DtAnoExercicio 0 are searched. Example: CE and a date in May 2023 filter on
            ' 2023.
            glbSQL = glbSQL & " AND DtAnoExercicio = " & If(glbUF.Value = "CE", Year(parDtReferencia), 0)

            ' A negative parCodigoUG applies neither the unit nor the permission filter. Any code
            ' of 0 or more applies the permission filter, and codes below 9990 also fix the unit.
            If parCodigoUG >= 0 Then
                If parCodigoUG < 9990 Then
                    glbSQL = glbSQL & " AND UG.cdUnidadeGestora = " & parCodigoUG
                End If

                glbSQL = glbSQL & " AND P.InPossuiPermissao = -1 AND P.cdUsuario = " & glbCdUsuario
            End If

            ' Versions dated after the reference date are excluded, and the newest remaining one
            ' wins through TOP 1.
            glbSQL = glbSQL & " AND L.DtVigencia <= " & supRetornaDataSQL(parDtReferencia)
            glbSQL = glbSQL & " Order by L.DtVigencia Desc"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then
                GoTo PROC_FIM
            End If

            If Not vRS.EOF Then
                ' glbSQL again serves as the buffer for the label, replacing the query text.
                glbSQL = vRS!InNatureza.Value
                glbSQL = glbSQL & supEditaMascara(vRS!cdLocalizacao.Value, glbMascLocal)
                glbSQL = glbSQL & " " & vRS!dsLocalizacao.Value
                If vRS!inInativa.Value = 1 Then
                    glbSQL = glbSQL & " (Inativa)"
                End If

                funProcuraLocalizacao_PP = glbSQL
            End If

            vRS.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

PROC_FIM:

    End Function

    ''' <summary>
    ''' Returns the conservation-state description for a code. When the query fails it exits with an
    ''' empty string and shows no message.
    ''' </summary>
    Public Function FunProcuraEstadoConservacao(ByVal parCdEstadoConservacao As String) As String

        On Error GoTo PROC_ERR

        Dim vRS As DAORecordset = Nothing
        FunProcuraEstadoConservacao = ""

        glbSQL = "Select DsEstadoConser from EstadoConservacao"

        glbSQL = glbSQL & " Where "

        glbSQL = glbSQL & "CdEstadoConser = " & Val(parCdEstadoConservacao)
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then Exit Function

        If Not vRS.EOF Then
            FunProcuraEstadoConservacao = vRS!dsEstadoConser.Value
        End If

        vRS.Close()
        Exit Function
PROC_ERR:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Exit Function
        Resume

    End Function


    ''' <summary>
    ''' Returns a commission name only if its row has tpComissao 3. A code belonging to another
    ''' commission type yields an empty string.
    ''' </summary>
    Public Function FunProcuraComissaoRecebimento(ByVal parCdComissaoRecebimento As String) As String

        On Error GoTo PROC_ERR

        Dim vRS As DAORecordset = Nothing
        FunProcuraComissaoRecebimento = ""

        glbSQL = "Select NmComissao from Comissao"

        glbSQL = glbSQL & " Where "

        glbSQL = glbSQL & "CdComissao = " & Val(parCdComissaoRecebimento) & " AND tpComissao = 3"
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then Exit Function

        If Not vRS.EOF Then
            FunProcuraComissaoRecebimento = vRS!NmComissao.Value
        End If

        vRS.Close()
        Exit Function
PROC_ERR:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Exit Function
        Resume

    End Function


    ''' <summary>
    ''' Returns the responsible person's name for a code. Unlike the two lookups above, a failed
    ''' query goes through the error handler and shows a message.
    ''' </summary>
    Public Function FunProcuraNmResponsavel(ByVal parCdResponsavel As Integer) As String

        On Error GoTo PROC_ERR

        Dim vRS As DAORecordset = Nothing
        FunProcuraNmResponsavel = ""

        glbSQL = "SELECT NmResponsavel FROM Responsavel WHERE CdResponsavel = " & Val(parCdResponsavel)

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_ERR

        If Not vRS.EOF Then
            FunProcuraNmResponsavel = vRS!NmResponsavel.Value
        End If

        vRS.Close()

        Exit Function

PROC_ERR:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Exit Function

    End Function


    ''' <summary>
    ''' Generic one-column lookup. Column and table names are concatenated into the SQL exactly as
    ''' given, so callers must pass valid identifiers. The description column is aliased as
    ''' Descricao, so one read works for any table.
    ''' </summary>
    Public Function FunProcuraDescricao(ByVal parCodigo As Integer, ByVal parCampoCodigo As String, ByVal parCampoDescricao As String, ByVal parTabela As String) As String

        On Error GoTo PROC_ERR

        Dim vRS As DAORecordset = Nothing
        FunProcuraDescricao = ""

        glbSQL = "SELECT " & parCampoDescricao & " AS Descricao FROM " & parTabela
        glbSQL = glbSQL & " WHERE " & parCampoCodigo & " = " & Val(parCodigo)
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_ERR

        If Not vRS.EOF Then
            FunProcuraDescricao = vRS!Descricao.Value
        End If

        vRS.Close()
        Exit Function
PROC_ERR:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Exit Function

    End Function

    ''' <summary>
    ''' Fills parNomes with one entry per hierarchy level of a situação. For each level from 1 to
    ''' NrNivel it cuts the masked code down to that many levels, strips the mask and looks up that
    ''' ancestor. It then appends the ancestor's masked code and description. Example: a level-3
    ''' situação yields its two ancestors and itself. No return value is assigned.
    ''' </summary>
    Public Function funProcuraNomesNiveis(ByVal parcdSituacao As String, ByVal parMascara As String, ByRef parNomes() As glbTpResumo)

        Dim vRS As DAORecordset = Nothing
        Dim vRS2 As DAORecordset = Nothing
        Dim vMascaraSituacao As String = ""
        Dim vCont As Short

        Try

            ' ReDim to a single element discards earlier content. Index 0 stays empty and entries
            ' begin at index 1.
            ReDim parNomes(0)

            glbSQL = "SELECT * FROM Situacao"
            glbSQL = glbSQL & " WHERE cdSituacaoReduzido  = " & Val(parcdSituacao)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_FIM

            If vRS.EOF = False Then

                For vCont = 1 To vRS!NrNivel.Value
                    ' Each pass reads the masked code of the full situação, then keeps only its
                    ' first vCont levels.
                    vMascaraSituacao = supRetornaNNiveisMascara(supEditaMascara(vRS!cdSituacao.Value, parMascara), vCont)
                    glbSQL = "SELECT * FROM Situacao"
                    glbSQL = glbSQL & " WHERE cdSituacao = '" & supTiraMascara(vMascaraSituacao, vCont) & "'"
                    ' vRS2 is opened and closed once per level, and a failed query abandons the
                    ' remaining levels.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS2) Then GoTo PROC_FIM
                    If vRS2.EOF = False Then
                        ' Levels without a matching row are skipped, so an entry's index does not
                        ' always equal its level number.
                        ReDim Preserve parNomes(VB6ArrayMethods.UBound6(parNomes, 1) + 1)
                        parNomes(VB6ArrayMethods.UBound6(parNomes, 1)).MASCARA = supEditaMascara(vRS2!cdSituacao.Value, parMascara)
                        parNomes(VB6ArrayMethods.UBound6(parNomes, 1)).Nome = vRS2!dsSituacao.Value
                    End If
                    vRS2.Close()
                Next
            End If
            vRS.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

        End Try


PROC_FIM:

    End Function

    ''' <summary>
    ''' Returns MAX(chMovimento) + 1 from MovimentoCedencia, or 1 when the table is empty or the
    ''' query fails.
    ''' </summary>
    Public Function funProcuraProximaCedencia() As Integer

        Dim vRS As DAORecordset = Nothing
        funProcuraProximaCedencia = 1

        Try

            glbSQL = "Select MAX(chMovimento) AS chProximoMovimento from MovimentoCedencia"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_FIM
            ' The aggregate always returns one row, so an empty table shows up as NULL.
            If IsNull(vRS!chProximoMovimento.Value) Then
                funProcuraProximaCedencia = 1
            Else
                funProcuraProximaCedencia = vRS!chProximoMovimento.Value + 1
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Finally
            If vRS IsNot Nothing Then vRS.Close()
        End Try

PROC_FIM:

    End Function

    ''' <summary>
    ''' Same next-number rule as the cedência version, over MovimentoLocacao. Example: a highest
    ''' movement of 41 returns 42.
    ''' </summary>
    Public Function funProcuraProximaLocacao() As Integer

        Dim vRS As DAORecordset = Nothing
        funProcuraProximaLocacao = 1

        Try
            glbSQL = "Select MAX(chMovimento) AS chProximoMovimento from MovimentoLocacao"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_FIM
            If IsNull(vRS!chProximoMovimento.Value) Then
                funProcuraProximaLocacao = 1
            Else
                funProcuraProximaLocacao = vRS!chProximoMovimento.Value + 1
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Finally
            If vRS IsNot Nothing Then vRS.Close()
        End Try

PROC_FIM:

    End Function

    ''' <summary>
    ''' Next movement number for MovimentoEstadoConservacao, computed as MAX(chMovimento) + 1, with
    ''' 1 as the default.
    ''' </summary>
    Public Function funProcuraProximoMvtEstado() As Integer

        Dim vRS As DAORecordset = Nothing
        funProcuraProximoMvtEstado = 1

        Try

            glbSQL = "Select MAX(chMovimento) AS chProximoMovimento from MovimentoEstadoConservacao"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_FIM
            If IsNull(vRS!chProximoMovimento.Value) Then
                funProcuraProximoMvtEstado = 1
            Else
                funProcuraProximoMvtEstado = vRS!chProximoMovimento.Value + 1
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Finally
            If vRS IsNot Nothing Then
                vRS.Close()
            End If
        End Try

PROC_FIM:

    End Function

    ''' <summary>
    ''' Next guarantee number from ItemGarantia, computed as MAX(nrGarantia) + 1, or 1 when none
    ''' exist.
    ''' </summary>
    Public Function funProcuraProximoMvtGarantias() As Integer

        Dim vRS As DAORecordset = Nothing
        funProcuraProximoMvtGarantias = 1

        Try

            glbSQL = "Select MAX(nrGarantia) as Proximo from ItemGarantia"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_FIM
            If IsNull(vRS!Proximo.Value) Then
                funProcuraProximoMvtGarantias = 1
            Else
                funProcuraProximoMvtGarantias = vRS!Proximo.Value + 1
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Finally
            If vRS IsNot Nothing Then
                vRS.Close()
            End If
        End Try

PROC_FIM:

    End Function

    ''' <summary>
    ''' Next maintenance number, computed as MAX(nrManutencao) + 1. It is aliased as
    ''' chProximoMovimento so the read matches the other movement counters.
    ''' </summary>
    Public Function funProcuraProximoMvtManutencao() As Integer

        Dim vRS As DAORecordset = Nothing
        funProcuraProximoMvtManutencao = 1

        Try

            glbSQL = "Select MAX(nrManutencao) AS chProximoMovimento from MovimentoManutencao"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_FIM
            If IsNull(vRS!chProximoMovimento.Value) Then
                funProcuraProximoMvtManutencao = 1
            Else
                funProcuraProximoMvtManutencao = vRS!chProximoMovimento.Value + 1
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Finally
            If vRS IsNot Nothing Then
                vRS.Close()
            End If
        End Try

PROC_FIM:

    End Function

    ''' <summary>
    ''' Next plate movement number, computed as MAX(chMovimento) + 1 over MovimentoPlaca, with 1 on
    ''' empty table or failure.
    ''' </summary>
    Public Function funProcuraProximoMvtPlaca() As Integer

        Dim vRS As DAORecordset = Nothing
        funProcuraProximoMvtPlaca = 1

        Try

            glbSQL = "Select MAX(chMovimento) AS chProximoMovimento from MovimentoPlaca"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_FIM
            If IsNull(vRS!chProximoMovimento.Value) Then
                funProcuraProximoMvtPlaca = 1
            Else
                funProcuraProximoMvtPlaca = vRS!chProximoMovimento.Value + 1
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Finally
            If vRS IsNot Nothing Then
                vRS.Close()
            End If
        End Try

PROC_FIM:

    End Function

    ''' <summary>
    ''' Returns the responsible person whose assignment to the location covers pData: start on or
    ''' before the date, and end NULL or on or after it. The first matching row wins.
    ''' </summary>
    Public Function funProcuraResponsavel(ByVal pData As Object, ByVal pcdLocalReduzido As String) As String

        Dim vRS As DAORecordset = Nothing
        funProcuraResponsavel = ""

        Try
            glbSQL = "SELECT NmResponsavel FROM Responsavel"
            glbSQL = glbSQL & " INNER JOIN LocalizacaoXResponsavel ON"
            glbSQL = glbSQL & " Responsavel.CdResponsavel = LocalizacaoXResponsavel.CdResponsavel"
            glbSQL = glbSQL & " WHERE cdLocalReduzido = " & Val(pcdLocalReduzido)
            ' Same year rule as the location lookups: under "CE" the year of pData, otherwise
            ' exercise 0.
            glbSQL = glbSQL & " AND AnoExercicio = " & If(glbUF.Value = "CE", Year(pData), 0)
            ' The date is embedded as a #mm/dd/yyyy# literal. Example: 5 March 2024 becomes
            ' #03/05/2024#.
            glbSQL = glbSQL & " AND (dtInicial <= #" & VB6Methods.Format6(pData, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND (dtFinal is Null OR dtFinal >= #" & VB6Methods.Format6(pData, "mm/dd/yyyy", 0, 0) & "#))"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_FIM

            If Not vRS.EOF Then
                funProcuraResponsavel = vRS!NmResponsavel.Value
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Finally
            If vRS IsNot Nothing Then
                vRS.Close()
            End If
        End Try

PROC_FIM:

    End Function

    ''' <summary>
    ''' Returns the code of the latest assignment for a location, by DtInicial, ignoring end dates,
    ''' or 0 when there is none. parAnoExercicio goes through Year when glbUF is "CE", so it must
    ''' hold a date there, not a bare year.
    ''' </summary>
    Public Function FunProcuraResponsavelLocalizacao(ByVal parCdLocalizacao As Integer, ByVal parAnoExercicio As Object) As Integer

        Dim vRS As DAORecordset = Nothing
        FunProcuraResponsavelLocalizacao = 0

        Try
            glbSQL = "SELECT TOP 1 CdResponsavel FROM LocalizacaoXResponsavel"
            glbSQL = glbSQL & " WHERE CdLocalReduzido = " & Val(parCdLocalizacao)
            glbSQL = glbSQL & " AND AnoExercicio = " & If(glbUF.Value = "CE", Year(parAnoExercicio), 0)
            glbSQL = glbSQL & " ORDER BY DtInicial DESC"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_FIM

            If Not vRS.EOF Then
                FunProcuraResponsavelLocalizacao = vRS!CdResponsavel.Value
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Finally
            If vRS IsNot Nothing Then
                vRS.Close()
            End If
        End Try

PROC_FIM:

    End Function

    ''' <summary>
    ''' Builds the situação label: InNatureza, the code masked with glbMascSituacao, a space and the
    ''' description. It returns an empty string when the reduced code is unknown.
    ''' </summary>
    Public Function funProcuraSituacao(ByVal parCodigo As String) As String

        Dim vRS As DAORecordset = Nothing

        funProcuraSituacao = ""

        Try

            glbSQL = "SELECT * FROM Situacao"
            glbSQL = glbSQL & " WHERE cdSituacaoReduzido  = " & Val(parCodigo)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_FIM

            If vRS.EOF = False Then

                ' glbSQL is overwritten with the label, so the query text is gone after this call.
                glbSQL = vRS!InNatureza.Value
                glbSQL = glbSQL & supEditaMascara(vRS!cdSituacao.Value, glbMascSituacao)
                glbSQL = glbSQL & " " & vRS!dsSituacao.Value

                funProcuraSituacao = glbSQL
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Finally
            If vRS IsNot Nothing Then
                vRS.Close()
            End If
        End Try

PROC_FIM:

    End Function

    ''' <summary>
    ''' Dispatches on the upper-cased table name, so "tipobem" and "TipoBem" behave alike. Only
    ''' TIPOBEM is supported; any other name shows a message and returns an empty string.
    ''' </summary>
    Public Function funRetornaDescricao(ByVal parCodigo As String, ByVal parTabela As String) As String

        Dim vRS As DAORecordset = Nothing
        Dim vTipoConsulta As String

        funRetornaDescricao = ""

        Try

            vTipoConsulta = UCase(parTabela)

            Select Case vTipoConsulta

                Case "TIPOBEM"
                    glbSQL = "Select CdTipoBem, DsTipoBem"
                    glbSQL = glbSQL & " from "
                    glbSQL = glbSQL & "TipoBem"
                    glbSQL = glbSQL & " Where "
                    glbSQL = glbSQL & "CdTipoBem = " & Val(parCodigo)

                Case Else
                    supSMsgBox("Não existe pesquisa para essa tabela: " & UCase(parTabela), vbExclamation + vbOKOnly)
                    GoTo PROC_FIM
            End Select

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_FIM

            If Not vRS.EOF Then
                ' The same table switch picks which column to read, so adding a table means
                ' extending both Select Case blocks.
                Select Case UCase(parTabela)

                    Case "TIPOBEM"

                        funRetornaDescricao = vRS!dsTipoBem.Value

                End Select
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Finally
            If vRS IsNot Nothing Then
                vRS.Close()
            End If
        End Try

PROC_FIM:

    End Function

    ''' <summary>
    ''' Hands out bem codes only when parameter ModoNumeracaoTCE is "A". It returns the stored next
    ''' number and, when parIncrementaNumeracao is True, writes back that number plus one. Example:
    ''' stored 150 returns "150" and stores 151. Passing False previews the number without consuming
    ''' it. Any other mode returns "".
    ''' </summary>
    Public Function FunProcuraProximoCodigoBemTCEPR(Optional ByVal parIncrementaNumeracao As Boolean = True) As String

        Dim vProximoNumero As String

        Try

            If funLeParametro("ModoNumeracaoTCE") = "A" Then
                FunProcuraProximoCodigoBemTCEPR = funLeParametro("nrProximoCodBemTCEPR")

                ' CDbl requires the stored parameter to be numeric. Otherwise the exception is
                ' caught and shown, and nothing is written back.
                vProximoNumero = CDbl(FunProcuraProximoCodigoBemTCEPR) + 1

                If parIncrementaNumeracao = True Then
                    ' If the write fails the function exits, but the number read above is still
                    ' the return value.
                    If funGravaParametro("nrProximoCodBemTCEPR", vProximoNumero) = False Then
                        Exit Function
                    End If

                End If
            Else
                FunProcuraProximoCodigoBemTCEPR = ""

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Function

    ''' <summary>
    ''' Finds the closest lower account code at the same level: codes below the reference, ordered
    ''' descending, TOP 1. Example: codes 100, 140 and 180 with reference 170 give 140. The table
    ''' name comes from the caller, and 0 means none was found or the query failed.
    ''' </summary>
    Public Function FunRetornaCdContaContabil(ByVal parAnoExercicio As Short,
                                              ByVal parCdNivelContabil As String,
                                              ByVal parNmTabela As String,
                                              ByVal parInIntegradoCp As Boolean,
                                              ByVal parCdContaContabilRef As Integer) As Integer
        'Esta função sempre retorna o Codigo da Conta Contabil inferior ao Codigo Passado 
        'Retorna Codigo
        'O Filtro acima é para diferenciar os CdContaContabil vindos do sistema contabil do CP

        Dim vStrTemp As String

        vStrTemp = "Select Top 1 CdContaContabil from " & parNmTabela & " Where "
        FunRetornaCdContaContabil = 0

        ' The fiscal-year filter is added only when parInIntegradoCp is False.
        If parInIntegradoCp = False Then
            vStrTemp = vStrTemp & "AnoExercicio = " & parAnoExercicio & " and "
        End If

        ' The level text is wrapped in double quotes after supDuplicaAspas, so it is compared as a
        ' string literal.
        vStrTemp = vStrTemp & "CdNivelContabil = " & Chr(34) & supDuplicaAspas(parCdNivelContabil) & Chr(34) & " and "
        vStrTemp = vStrTemp & "CdContaContabil < " & parCdContaContabilRef

        vStrTemp = vStrTemp & " Order by "
        vStrTemp = vStrTemp & "CdContaContabil desc"

        If Not supCreateRecordset(vStrTemp, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Exit Function
        End If

        ' Without a recordset argument the row is read from the shared glbSnapShot, which is
        ' closed right after.
        If Not glbSnapShot.EOF Then
            FunRetornaCdContaContabil = glbSnapShot!CdContaContabil.Value
        End If

        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Returns the bem-type description for one accounting year, state abbreviation and type code,
    ''' or an empty string. A failed query returns the empty string without a message.
    ''' </summary>
    Public Function FunRetornaDsTipoBemTCE(ByVal parAnoExercicioContabil As String,
                                           ByVal parSgUF As String,
                                           ByVal parcdTipoBem As String) As String

        Dim vRS As DAORecordset = Nothing
        Dim vStrTemp As String

        vStrTemp = "Select DsTipoBem from TipoBemTCE"


        FunRetornaDsTipoBemTCE = ""

        If supCreateRecordset(vStrTemp & " Where " &
                              "AnoExercicioContabil = " & Val(parAnoExercicioContabil) & " and " &
                              "SgUF = " & Chr(34) & supDuplicaAspas(parSgUF) & Chr(34) & " and " &
                              "CdTipoBem = " & Val(parcdTipoBem), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) = True Then

            If vRS.EOF = False Then
                FunRetornaDsTipoBemTCE = vRS!dsTipoBem.Value
            End If

            vRS.Close()

        End If

    End Function


    ''' <summary>
    ''' Same kind of lookup for operation types, with the state fixed to 'PR' in the SQL.
    ''' </summary>
    Public Function FunRetornaDsTpOperacaoTCEPR(ByVal parAnoExercicioContabil As String,
                                                ByVal parCdTpOperacao As String) As String

        Dim vRS As DAORecordset = Nothing
        Dim vStrTemp As String

        vStrTemp = "Select DsTpOperacao from TipoOperacaoTCE"


        FunRetornaDsTpOperacaoTCEPR = ""

        If supCreateRecordset(vStrTemp & " Where AnoExercicioContabil = " & Val(parAnoExercicioContabil) & " and " &
                              "SgUF = 'PR' and " &
                              "CdTpOperacao = " & Val(parCdTpOperacao), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) = True Then

            If vRS.EOF = False Then
                FunRetornaDsTpOperacaoTCEPR = vRS!dsTpOperacao.Value
            End If

            vRS.Close()

        End If

    End Function

    ''' <summary>
    ''' Returns IdContaContabil for an account in a given year, or an empty string when the pair
    ''' does not exist.
    ''' </summary>
    Public Function FunRetornaIdContaContabil(ByVal parAnoExercicio As String, ByVal parCdContaContabil As String) As String

        Dim vRS As DAORecordset = Nothing
        Dim vStrTemp As String

        vStrTemp = "Select IdContaContabil from ContaContabil Where "
        FunRetornaIdContaContabil = ""

        If supCreateRecordset(vStrTemp & "AnoExercicio = " & Val(parAnoExercicio) & " and " & "CdContaContabil = " & Val(parCdContaContabil), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) = True Then

            If vRS.EOF = False Then
                FunRetornaIdContaContabil = vRS!IdContaContabil.Value
            End If

            vRS.Close()

        End If

    End Function

    ''' <summary>
    ''' Returns the account mask for a fiscal year. It scans the in-memory glbMtzIntegracaoPPCP from
    ''' index 1, index 0 never being examined, and the first matching year wins. Otherwise it reads
    ''' parameter "MascaraContaContabil" followed by the year. Example: "2024" not in the matrix
    ''' reads MascaraContaContabil2024.
    ''' </summary>
    Public Function FunRetornaMascaraContaContabil(ByVal parAnoExercicioContabil As String) As String

        Dim vCont As Short

        For vCont = 1 To VB6ArrayMethods.UBound6(glbMtzIntegracaoPPCP, 1)
            If glbMtzIntegracaoPPCP(vCont).AnoExercicio = parAnoExercicioContabil Then
                FunRetornaMascaraContaContabil = glbMtzIntegracaoPPCP(vCont).MascaraContaContabil
                Exit Function
            End If
        Next

        FunRetornaMascaraContaContabil = funLeParametro("MascaraContaContabil" & parAnoExercicioContabil)

    End Function

    ''' <summary>
    ''' Returns the depreciation-method description as an Object, read from the shared glbSnapShot.
    ''' It is "" when the code is unknown.
    ''' </summary>
    Public Function FunRetornaDsMetodoDepreciacao(ByVal parCdMetodoDepreciacao As String) As Object

        Dim vStrTemp As String

        vStrTemp = "Select DsMetodoDepreciacao from MetodoDepreciacao Where "
        FunRetornaDsMetodoDepreciacao = ""

        If Not supCreateRecordset(vStrTemp & "CdMetodoDepreciacao = " & Val(parCdMetodoDepreciacao), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Exit Function
        End If

        If glbSnapShot.EOF = False Then
            FunRetornaDsMetodoDepreciacao = glbSnapShot!DsMetodoDepreciacao.Value
        End If

        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Returns the account description for a year and account code, or an empty string when the
    ''' pair does not exist or the query fails.
    ''' </summary>
    Public Function FunRetornaDsContaContabil(ByVal parAnoExercicio As String, ByVal parCdContaContabil As String) As String

        Dim vRS As DAORecordset = Nothing
        Dim vStrTemp As String

        vStrTemp = "Select DsContaContabil from ContaContabil Where "
        FunRetornaDsContaContabil = ""

        If supCreateRecordset(vStrTemp & "AnoExercicio = " & Val(parAnoExercicio) & " and " &
                              "CdContaContabil = " & Val(parCdContaContabil), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) = True Then

            If vRS.EOF = False Then
                FunRetornaDsContaContabil = vRS!DsContaContabil.Value
            End If

            vRS.Close()

        End If

    End Function

    ''' <summary>
    ''' Returns the account's CdNivelContabil for a year, read through glbSnapShot. It returns the
    ''' text "0" when the account is missing or the query fails.
    ''' </summary>
    Public Function funRetornaCdNivelContabil(ByVal parAnoExercicio As String, ByVal parCdContaContabil As String) As String

        Dim vStrTemp As String

        vStrTemp = "Select CdNivelContabil from ContaContabil Where "
        funRetornaCdNivelContabil = "0"

        If Not supCreateRecordset(vStrTemp & "AnoExercicio = " & Val(parAnoExercicio) & " and " &
                              "CdContaContabil = " & Val(parCdContaContabil), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Exit Function
        End If

        If glbSnapShot.EOF = False Then
            funRetornaCdNivelContabil = glbSnapShot!CdNivelContabil.Value
        End If

        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Resolves an item's accounting level. It takes the item's classification from Item, or from
    ''' ItemComodato when Item has no such code. It then finds the account linked to that
    ''' classification for the year and returns funRetornaCdNivelContabil for it. "0" means any step
    ''' found nothing.
    ''' </summary>
    Public Function FunRetornaCdNivelContabilItem(ByVal parAnoExercicio As String, ByVal parCdItem As String) As String

        Dim vRS As DAORecordset = Nothing
        Dim vRS1 As DAORecordset = Nothing
        Dim vStrTemp As String

        vStrTemp = "Select cdClassificacao from ITEM Where cdItem = " & Val(parCdItem)
        FunRetornaCdNivelContabilItem = "0"
        Dim vcdClassificacao As Integer
        If supCreateRecordset(vStrTemp, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) = True Then

            If vRS.EOF = False Then
                vcdClassificacao = vRS!CdClassificacao.Value
            Else
                ' If neither table has the item, vcdClassificacao keeps its default 0 and the link
                ' query below runs with classification 0.
                vStrTemp = "Select cdClassificacao from ItemComodato Where cdItem = " & Val(parCdItem)
                If Not supCreateRecordset(vStrTemp, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then
                    GoTo PROC_FIM
                End If

                If vRS.EOF = False Then
                    vcdClassificacao = vRS!CdClassificacao.Value
                End If

            End If
            vRS.Close()

            vStrTemp = "Select CdContaContabil from ClassificacaoXContaContabil Where cdClasseReduzido = " & vcdClassificacao & " And AnoExercicioContabil = " & Val(parAnoExercicio)
            ' A separate recordset is used here because funRetornaCdNivelContabil reads through
            ' glbSnapShot.
            If supCreateRecordset(vStrTemp, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS1) = True Then

                If vRS1.EOF = False Then
                    FunRetornaCdNivelContabilItem = funRetornaCdNivelContabil(parAnoExercicio, vRS1!CdContaContabil.Value)
                End If
                vRS1.Close()
            End If
        End If
PROC_FIM:

    End Function


    ''' <summary>
    ''' Returns a commission name by code with no commission-type filter, unlike
    ''' FunProcuraComissaoRecebimento. The Using block disposes the clsQuery on both return paths.
    ''' </summary>
    Public Function FunRetornaNmComissao(ByVal parCdComissaoAvaliacao As String) As String

        Using vQuery As New clsQuery("", Nothing)
            vQuery.Open("Select NmComissao from Comissao Where CdComissao = " & Val(parCdComissaoAvaliacao), -1)

            If vQuery.HasRecords Then
                Return vQuery.Field("NmComissao").AsString
            End If
        End Using

        Return ""
    End Function

    ''' <summary>
    ''' Returns an inventory's description through clsQuery, or an empty string when the inventory
    ''' does not exist.
    ''' </summary>
    Public Function FunRetornaDescInventario(ByVal parCdInventario As Integer) As String

        Using vQuery As New clsQuery("", Nothing)
            vQuery.Open("Select dsInventario from Inventario Where CdInventario = " & parCdInventario, -1)

            If vQuery.HasRecords Then
                Return vQuery.Field("dsInventario").AsString
            End If
        End Using

        Return ""

    End Function

    ''' <summary>
    ''' Returns the masked location code for a reduced code, read through glbSnapShot. The date only
    ''' supplies the fiscal year when glbUF is "CE". No ordering is applied, so TOP 1 takes
    ''' whichever matching version the database returns first.
    ''' </summary>
    Public Function FunProcuraCdLocalizacao(ByVal parCdLocalReduzido As Integer, ByVal parDtReferencia As Date) As String

        Try

            FunProcuraCdLocalizacao = ""

            If Not supCreateRecordset("SELECT TOP 1 cdLocalizacao" &
                " FROM Localizacao" &
                " WHERE cdLocalReduzido = " & Val(parCdLocalReduzido) & _
                "   AND DtAnoExercicio = " & If(glbUF.Value = "CE", Year(parDtReferencia), 0), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                GoTo PROC_FIM
            End If

            If glbSnapShot.EOF = False Then
                FunProcuraCdLocalizacao = glbSnapShot!cdLocalizacao.Value

            End If

            glbSnapShot.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

        End Try

PROC_FIM:


    End Function

    ''' <summary>
    ''' Returns an inventory's start date. The date literal assigned below is returned when the
    ''' inventory is missing or the query fails.
    ''' </summary>
    Public Function FunRetornaDataAberturaInventario(ByVal parCdInventario As Integer) As Date

        Dim vRS As DAORecordset = Nothing
        FunRetornaDataAberturaInventario = #12/30/1899#

        Try

            If Not supCreateRecordset("Select dtInicio from Inventario Where CdInventario = " & parCdInventario, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then
                GoTo PROC_FIM

            End If

            If vRS.EOF = False Then
                FunRetornaDataAberturaInventario = vRS!dtInicio.Value
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Finally
            If vRS IsNot Nothing Then vRS.Close()
        End Try

PROC_FIM:


    End Function

    ''' <summary>
    ''' Returns a municipality name for the composite key of country, state and municipality codes,
    ''' or an empty string.
    ''' </summary>
    Public Function funProcuraNmMunicipio(ByVal pcdPais As String, ByVal pcdUF As String, ByVal pcdMunicipio As Integer) As String

        Dim vRS As DAORecordset = Nothing
        funProcuraNmMunicipio = ""

        Try

            glbSQL = "SELECT nmMunicipio FROM Municipio WHERE cdPais = " & Val(pcdPais)
            glbSQL = glbSQL & " and cdUF = " & Val(pcdUF)
            glbSQL = glbSQL & " and cdMunicipio = " & pcdMunicipio
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then
                GoTo PROC_FIM
            End If
            If vRS.EOF = False Then funProcuraNmMunicipio = vRS!nmMunicipio.Value
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Finally
            If vRS IsNot Nothing Then
                vRS.Close()
            End If
        End Try

PROC_FIM:

    End Function

    ''' <summary>
    ''' Returns a neighbourhood name, keyed by country, state, municipality and neighbourhood codes.
    ''' </summary>
    Public Function funProcuraNmbairro(ByVal pcdPais As String, ByVal pcdUF As String, ByVal pcdMunicipio As String, ByVal parCdBairro As Integer) As String

        Dim vRS As DAORecordset = Nothing
        funProcuraNmbairro = ""
        Try

            glbSQL = "SELECT nmBairro FROM Bairro WHERE cdPais = " & Val(pcdPais)
            glbSQL = glbSQL & " and cdUF = " & Val(pcdUF)
            glbSQL = glbSQL & " and cdMunicipio = " & Val(pcdMunicipio)
            glbSQL = glbSQL & " and cdBairro = " & parCdBairro
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_FIM
            If vRS.EOF = False Then funProcuraNmbairro = vRS!nmBairro.Value
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Finally
            If vRS IsNot Nothing Then
                vRS.Close()
            End If
        End Try

PROC_FIM:

    End Function

    ''' <summary>
    ''' Returns a street name, keyed by country, state, municipality and street codes. All four must
    ''' match.
    ''' </summary>
    Public Function funProcuraNmLogradouro(ByVal pcdPais As String, ByVal pcdUF As String, ByVal pcdMunicipio As String, ByVal parCdLogradouro As Integer) As String

        Dim vRS As DAORecordset = Nothing
        funProcuraNmLogradouro = ""

        Try

            glbSQL = "SELECT nmLogradouro FROM Logradouro WHERE cdPais = " & Val(pcdPais)
            glbSQL = glbSQL & " and cdUF = " & Val(pcdUF)
            glbSQL = glbSQL & " and cdMunicipio = " & Val(pcdMunicipio)
            glbSQL = glbSQL & " and cdLogradouro = " & parCdLogradouro
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then GoTo PROC_FIM
            If vRS.EOF = False Then funProcuraNmLogradouro = vRS!nmLogradouro.Value
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Finally
            If vRS IsNot Nothing Then
                vRS.Close()
            End If
        End Try

PROC_FIM:

    End Function

    ''' <summary>
    ''' Returns the unit-of-measure description for a code, or an empty string when it is unknown or
    ''' the query fails.
    ''' </summary>
    Public Function funProcuraDsUnidadeMedida(ByVal parCdUnidadeMedida As Integer) As String

        Dim vRS As DAORecordset = Nothing
        funProcuraDsUnidadeMedida = ""

        Try

            glbSQL = "SELECT dsUnidadeMedida FROM UnidadeMedida WHERE cdUnidadeMedida = " & parCdUnidadeMedida
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRS) Then
                GoTo PROC_FIM
            End If
            If vRS.EOF = False Then funProcuraDsUnidadeMedida = vRS!dsUnidadeMedida.Value

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Finally
            If vRS IsNot Nothing Then
                vRS.Close()
            End If
        End Try

PROC_FIM:

    End Function

End Module
