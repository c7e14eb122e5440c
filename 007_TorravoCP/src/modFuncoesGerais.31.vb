' Builds a dotted accounting-level code from a mask and numeric levels, and looks up descriptions
' and levels by code from the database. The two history and level lookups concatenate SQL and run
' it through supCreateRecordset, which leaves the result in the shared glbSnapShot recordset. Each
' of those lookups reads the first row and must close glbSnapShot on every exit path. The account
' description lookup instead passes a WHERE fragment and a reference date to sugCarregaCamposPlano
' and reads a clsContainer. In the level and description lookups, UG code 9998 filters by
' institution type, 9999 with no message skips the UG filter, and any other value filters by
' linked UG.
Imports System.Reflection
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports SULibrary
Imports VBLibrary.VB6Methods

Partial Public Module modFuncoesGerais

    'Tarefa 71640 - 01/11/2019 - Inclusão Mascara Nivel Contábil
    Function funJuntaNivel(ByVal parMascara As String, _
                           ByVal parNivel1 As Short, _
                           ByVal parNivel2 As Short, _
                           ByVal parNivel3 As Short, _
                           ByVal parNivel4 As Short, _
                           ByVal parNivel5 As Short, _
                           ByVal parNivel6 As Short, _
                           ByVal parNivel7 As Short, _
                           ByVal parNivel8 As Short) As String

        ' Digit width of each mask segment, indexed from 1, so at most 20 segments are held.
        Dim vlNvMask(0 To 20) As Short
        Dim i As Short
        Dim vlNvCtbDS As String
        Dim vlItMasch As Short

        ' Counting starts in segment 1, so characters before the first dot count toward the first
        ' level.
        vlItMasch = 1 'Começa em 1

        funJuntaNivel = ""

        'Verifica tamanho da mascara
        For i = 1 To Len6(parMascara)

            'Verifica se o caracter é "."
            If Mid(parMascara, i, 1) = "." Then
                ' Each dot closes the current segment and moves counting to the next one.
                vlItMasch = vlItMasch + 1
            Else
                ' Any non-dot character adds one digit of width, e.g. mask "9.99.999" gives widths
                ' 1, 2 and 3.
                vlNvMask(vlItMasch) = vlNvMask(vlItMasch) + 1
            End If

        Next

        'Realiza a montagem dos niveis
        vlNvCtbDS = Format6(parNivel1, String6(vlNvMask(1), "0")) & "."
        ' Levels 1 to 7 are always appended, each zero-padded to its segment width by a format of
        ' repeated "0", e.g. width 3 and level 5 gives "005".
        vlNvCtbDS = vlNvCtbDS & Format6(parNivel2, String6(vlNvMask(2), "0")) & "."
        vlNvCtbDS = vlNvCtbDS & Format6(parNivel3, String6(vlNvMask(3), "0")) & "."
        vlNvCtbDS = vlNvCtbDS & Format6(parNivel4, String6(vlNvMask(4), "0")) & "."
        vlNvCtbDS = vlNvCtbDS & Format6(parNivel5, String6(vlNvMask(5), "0")) & "."
        vlNvCtbDS = vlNvCtbDS & Format6(parNivel6, String6(vlNvMask(6), "0")) & "."
        vlNvCtbDS = vlNvCtbDS & Format6(parNivel7, String6(vlNvMask(7), "0"))

        ' The eighth level is only added when the mask actually has an eighth segment.
        If (vlNvMask(8) > 0) Then
            vlNvCtbDS = vlNvCtbDS & "." & Format6(parNivel8, String6(vlNvMask(8), "0"))
        End If

        ' Segments 9 to 20 have no parameter, so they are filled with zeros, and the loop stops at
        ' the first segment with no width.
        For i = 9 To 20
            If (vlNvMask(i) > 0) Then
                vlNvCtbDS = vlNvCtbDS & "." & Format6(0, String6(vlNvMask(i), "0"))
            Else
                Exit For
            End If
        Next

        funJuntaNivel = vlNvCtbDS

    End Function

    '27/10/2018 - Pega o histórico
    Function funBuscaHistoricoPadrao(ByVal parcdHistorico As Integer, _
                                     ByVal parMensagem As Boolean) As String

        If IsNull(parcdHistorico) Then
            Exit Function
        End If

        funBuscaHistoricoPadrao = ""

        ' On a failed query nothing is read and the result stays empty.
        If Not supCreateRecordset("SELECT dsHistoricoRelato FROM HistoricoPadrao " & _
                              " WHERE cdHistoricoPadrao = " & Val(parcdHistorico), 0, _
                              glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.SSRecordset, glbPlataforma) Then
        Else

            ' With no matching row the shared recordset is still closed before leaving.
            If glbSnapShot.EOF Then

                If parMensagem Then
                    Call supSMsgBox("M2624 - Histórico padrão não cadastrado!", _
                                    48)
                End If

                glbSnapShot.Close()

                Exit Function

            Else

                ' Only the first row's description is returned.
                funBuscaHistoricoPadrao = glbSnapShot("dsHistoricoRelato").Value

            End If

            glbSnapShot.Close()

        End If

    End Function

    '14/07/2021 - Tarefa 72525
    Function funBuscaNivelContaContabil(ByVal parcdContaContabil As Integer, _
                                        ByVal parCdUG As Integer, _
                                        ByVal parMensagem As Boolean) As String

        Dim vlComando As String 'Em 01/06/2018

        funBuscaNivelContaContabil = ""

        'Alteração na condição de verificação de UG na Consulta de Contas
        vlComando = "SELECT cdNivelContabil FROM ContaContabil "

        '01/10/2018
        If parCdUG = 9998 Then
            ' For 9998 the UG view is added as a joined table, which the AND conditions below link
            ' by cdUnidadeGestora.
            vlComando = vlComando + ", QueryUnidadeGestora "
        End If

        vlComando = vlComando + " WHERE cdContaContabil = " & parcdContaContabil

        ' UG 9999 without a message skips every UG condition, so any account with this code
        ' matches.
        If parCdUG = 9999 And Not parMensagem Then
            GoTo pulaverificacao
        End If

        If parCdUG = 9998 Then
            'Inclusao dos comandos abaixo para trazer a conta contábil de acordo com perfil dos SIAAIs em 08/10/2018
            vlComando = vlComando + " AND ContaContabil.cdUnidadeGestora = QueryUnidadeGestora.cdUnidadeGestora "
            ' Only UGs whose institution type is 1, 2 or 7 are accepted.
            vlComando = vlComando + " AND idTipoInstituicao IN (1,2,7) "
        Else
            'Tarefa 70293 - Problema Consulta de contas ao trocar a UG Subordinada, versão 4.00.12, no VB6
            vlComando = vlComando + " AND (ContaContabil.cdUGVinculada = " & parCdUG
            ' Otherwise the account must be linked to the given UG, or be linked to 9999 and
            ' belong to the creation UG in glbCdUgCriacao.
            vlComando = vlComando + " OR (ContaContabil.cdUGVinculada = 9999 "    'Vinculada o 9999 com o CdUg de Criação, para que o funcionário que pertence a UG de Criação visualize a conta contábil admin - Em 05/01/2015
            vlComando = vlComando + " AND ContaContabil.cdUnidadeGestora = " & glbCdUgCriacao & "))"
        End If

pulaverificacao:
        'Fim - 01/06/2018

        If Not supCreateRecordset(vlComando, 0, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.SSRecordset, glbPlataforma) Then
        Else

            If glbSnapShot.EOF Then

                If parMensagem Then
                    Call supSMsgBox("M2623 - Conta não cadastrada!", _
                                    48)
                End If

                glbSnapShot.Close()

                Exit Function

            Else

                ' The level of the first returned row is the result; an empty string means not
                ' found or a failed query.
                funBuscaNivelContaContabil = glbSnapShot("cdNivelContabil").Value

            End If

            glbSnapShot.Close()

        End If

    End Function
    
    Function funBuscaContaContabil(ByVal parcdContaContabil As Integer, _
                                   ByVal parCdUG As Integer, _
                                   ByVal parMensagem As Boolean, _
                                   Optional ByVal pardtAlteracao As Date = #12/30/1899#, _
                                   Optional ByVal parSomenteAnalitica As Boolean = False) As String

        'Renovado em 31/12/2011
        Dim clsContainerPlano As clsContainer
        Dim vlsWherePlano As String = ""

        clsContainerPlano = New clsContainer

        funBuscaContaContabil = ""

        ' A zero code returns an empty string without querying.
        If parcdContaContabil = 0 Then
            Exit Function
        End If

        funBuscaContaContabil = ""

        'Parcela de tratamento referente a mudanca de criterio de data da exibicao da conta e uso em novos lancamentos no ano seguinte
        If pardtAlteracao <= #12/30/1899# Then
            ' The default date is replaced by the last day of the current year, e.g. glbExercicio
            ' 2020 gives "31/12/2020".
            pardtAlteracao = CDate6("31/12/" & glbExercicio)
        End If

        vlsWherePlano = "PCO.cdContaContabil = " & parcdContaContabil

        If parCdUG = 9999 And Not parMensagem Then
            GoTo pulaverificacao
        End If

        If parCdUG = 9998 Then
            ' For 9998 the filter is an EXISTS subquery on the UG view in the database named with
            ' the glbPrefixoSql prefix, correlated through the PC alias.
            vlsWherePlano = vlsWherePlano & " AND EXISTS (SELECT TOP 1 dsUnidadeGestora FROM " & glbPrefixoSql & "cpc.dbo.QueryUnidadeGestora QUD WHERE "
            vlsWherePlano = vlsWherePlano & " PC.cdUnidadeGestora = QUD.cdUnidadeGestora "
            vlsWherePlano = vlsWherePlano & " AND idTipoInstituicao IN (1,2,7))"
        Else
            vlsWherePlano = vlsWherePlano & " AND (cdUGVinculada = " & parCdUG
            vlsWherePlano = vlsWherePlano & "      OR (cdUGVinculada = 9999 AND cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"
        End If

pulaverificacao:
        ' Analytic-only searches also require account type 'A'.
        If parSomenteAnalitica = True Then
            vlsWherePlano = vlsWherePlano & " AND PCO.idTipoConta = 'A' "
        End If

        ' The chart of accounts is loaded for the reference date with this filter, and only
        ' dsConta is requested.
        Call sugCarregaCamposPlano("PCO.dsConta", pardtAlteracao, vlsWherePlano, clsContainerPlano, False, False, False)

        If Not clsContainerPlano.EOF Then

            ' The first loaded record gives the description; otherwise the result stays empty.
            funBuscaContaContabil = clsContainerPlano.FieldByName("dsConta").AsString

        Else

            If parMensagem Then
                Call supSMsgBox("Conta não cadastrada.", 48)
            End If

        End If


    End Function

End Module
