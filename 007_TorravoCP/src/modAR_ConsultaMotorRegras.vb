' Defines the option lists and code-to-description mappings for a set of rule-engine fields,
' looked up by name (AR_CDNATUREZARECEITA, AR_INREPARCELAMENTO and others).
' fugAR_MotorRegrasConsulta fills the shared glb* variables (title, table, fields, column headers,
' widths, SQL) for the named field, calls supConsultaTabela to show the lookup, and then reads the
' picked value back through glbItemSelect and supRetiraRetorno. fugAR_MotorRegrasDescricao turns a
' stored value for the same fields into its display text. Both read ParametrosIntegracaoAR for the
' current glbExercicio before choosing how the revenue-code field behaves.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary

Module modAR_ConsultaMotorRegras
    '------------------------------------------------------------------------------------
    '| Rotinas do Motor de Regras para as consultas
    '------------------------------------------------------------------------------------

    Public Function fugAR_MotorRegrasConsulta(ByVal parConsulta As String, ByRef parRetorno As String) As Boolean
        '-----------------------------------------------------------------------
        '| Delimitar os resultados da consulta executada pelo dicionario
        '-----------------------------------------------------------------------
        '| Recebe:
        '| parConsulta:  Nome da consulta
        '| **************************************************************************
        '| Retorna:
        '| 'False' - Houve Erro
        '| ************************************************************************

        On Error GoTo TrataErro
        '
        'Valor padrão para retorno
        fugAR_MotorRegrasConsulta = False
        '
        VisualBasic6_Support.Screen6.MousePointer = 11
        '
        glbNomeDatabase = ""
        '
        glbConnect = glbDatabaseIntegracao.Connect
        '
        Select Case UCase(parConsulta)
            ' For the revenue code, the list depends on idIntegracao in the current year's
            ' integration parameters.
            Case Is = "AR_CDNATUREZARECEITA"
                '-----------------------------------------------------------
                'Consulta a Base de Integração
                '-----------------------------------------------------------
                glbSQL = "SELECT idIntegracao FROM ParametrosIntegracaoAR " & _
                         "WHERE dtExercicio = " & glbExercicio
                '
                If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, , glbPlataforma) Then
                    ' With no parameter row for glbExercicio, the code falls through to the full
                    ' PlanoContas list.
                    If Not glbSnapShot.EOF Then
                        ' When idIntegracao is 1 or 3, the lookup shows a single placeholder row
                        ' instead of real codes.
                        If glbSnapShot("idIntegracao").Value = 1 Or glbSnapShot("idIntegracao").Value = 3 Then
                            glbTituloConsulta = "Consulta Indisponível"

                            glbNomeTabela = ""
                            glbCampo = "@cdreceita"

                            glbRetorno = "cdReceita"

                            glbNomeColunas = "[Descrição]"
                            ' A SELECT with only a literal produces one row whose cdReceita column
                            ' holds the prompt text, so picking it returns that text.
                            glbSQL = "SELECT 'Digite um código de receita' cdReceita "
                            glbTamanhoColunas = "40"
                        Else
                            glbTituloConsulta = "Consulta de Receita"
                            '
                            glbNomeTabela = "PlanoContas"
                            ' glbCampo, glbNomeColunas and glbTamanhoColunas are space-separated
                            ' lists in the same order; here there are three fields, three headers
                            ' and three widths (20, 15 and 70).
                            glbCampo = "cdReceita cdRecReduzida dsReceita"
                            '
                            glbNomeColunas = "[Código Receita] [Código Reduzido] [Descrição]"
                            glbRetorno = "cdReceita"
                            '
                            glbSQL = "SELECT cdReceita, cdRecReduzida, dsReceita FROM PlanoContas " & _
                                     "where PlanoContas.dtExercicio=" & glbExercicio & " AND PlanoContas.inAceitaLancamento ='S' " & _
                                     "ORDER BY cdReceita"
                            ' Only accounts of the current year with inAceitaLancamento = 'S' are
                            ' listed, sorted by cdReceita.
                            glbTamanhoColunas = "20 15 70"
                        End If
                    Else
                        ' This branch repeats the PlanoContas setup for the case where no
                        ' parameter row exists.
                        glbTituloConsulta = "Consulta de Receita"
                        '
                        glbNomeTabela = "PlanoContas"
                        glbCampo = "cdReceita cdRecReduzida dsReceita"
                        '
                        glbNomeColunas = "[Código Receita] [Código Reduzido] [Descrição]"
                        glbRetorno = "cdReceita"
                        '
                        glbSQL = "SELECT cdReceita, cdRecReduzida, dsReceita FROM PlanoContas " & _
                                 "where PlanoContas.dtExercicio=" & glbExercicio & " AND PlanoContas.inAceitaLancamento ='S' " & _
                                 "ORDER BY cdReceita"
                        glbTamanhoColunas = "20 15 70"
                    End If
                Else
                    ' If the parameter query cannot be run, the function returns False before any
                    ' lookup is shown.
                    Exit Function
                End If
                '-----------------------------------------------------------
            Case Is = "AR_INREPARCELAMENTO"
                glbTituloConsulta = "Consulta Geral"
                '
                glbNomeTabela = ""
                ' The fixed-list fields below have no table (glbNomeTabela is empty) and build
                ' their rows from literal SELECTs joined with UNION. The field list has two
                ' entries to match the two headers and the widths 7 and 40.
                glbCampo = "@Valor Descricao"
                '
                glbRetorno = "Valor"
                '
                glbNomeColunas = "[Valor] [Descrição]"

                glbTamanhoColunas = "7 40"

                ' UNION combines the two literal rows into one result, giving N/Não and S/Sim.
                glbSQL = "SELECT 'N' Valor, 'Não' Descricao "
                glbSQL = glbSQL + " UNION "
                glbSQL = glbSQL + " SELECT 'S' Valor, 'Sim' Descricao "

            Case Is = "AR_INRECONHECEFATOGERADOR"
                glbTituloConsulta = "Consulta Geral"
                '
                glbNomeTabela = ""
                glbCampo = "@Valor Descricao"
                '
                glbRetorno = "Valor"
                '
                glbNomeColunas = "[Valor] [Descrição]"

                glbTamanhoColunas = "7 40"

                glbSQL = "SELECT 'N' Valor, 'Não' Descricao "
                glbSQL = glbSQL + " UNION "
                glbSQL = glbSQL + " SELECT 'S' Valor, 'Sim' Descricao "

            Case Is = "AR_CDTIPOVALOR"
                glbTituloConsulta = "Consulta Geral"
                '
                glbNomeTabela = ""
                glbCampo = "@Valor Descricao"
                '
                glbRetorno = "Valor"
                '
                glbNomeColunas = "[Valor] [Descrição]"

                glbTamanhoColunas = "7 40"

                ' The four type codes 1 to 4 listed here are the same values that
                ' fugAR_MotorRegrasDescricao turns back into text.
                glbSQL = "SELECT 1 Valor, 'Principal' Descricao "
                glbSQL = glbSQL + " UNION "
                glbSQL = glbSQL + " SELECT 2 Valor, 'Juros' Descricao "
                glbSQL = glbSQL + " UNION "
                glbSQL = glbSQL + " SELECT 3 Valor, 'Multa' Descricao "
                glbSQL = glbSQL + " UNION "
                glbSQL = glbSQL + " SELECT 4 Valor, 'Correção' Descricao "
            Case Is = "AR_INORIGEMANOANTERIOR"
                glbTituloConsulta = "Consulta Geral"
                '
                glbNomeTabela = ""
                glbCampo = "@Valor Descricao"
                '
                glbRetorno = "Valor"
                '
                glbNomeColunas = "[Valor] [Descrição]"

                glbTamanhoColunas = "7 40"

                ' The codes start at 0, unlike the other numeric lists, which start at 1.
                glbSQL = "SELECT 0 Valor, 'Normal' Descricao "
                glbSQL = glbSQL + " UNION "
                glbSQL = glbSQL + " SELECT 1 Valor, 'Estorno com origem em exercício anterior' Descricao "
                glbSQL = glbSQL + " UNION "
                glbSQL = glbSQL + " SELECT 2 Valor, 'Estorno com origem no mesmo exercício' Descricao "

            Case Is = "AR_INCONFIGURACAOREPARCELAMENTO"
                glbTituloConsulta = "Consulta Geral"
                '
                glbNomeTabela = ""
                glbCampo = "@Valor Descricao"
                '
                glbRetorno = "Valor"
                '
                glbNomeColunas = "[Valor] [Descrição]"

                glbTamanhoColunas = "7 40"

                glbSQL = " SELECT 1 Valor, 'Suspender Origem e Lançar Destino' Descricao "
                glbSQL = glbSQL + " UNION "
                glbSQL = glbSQL + " SELECT 2 Valor, 'Apenas Suspender Origem' Descricao "
                glbSQL = glbSQL + " UNION "
                glbSQL = glbSQL + " SELECT 3 Valor, 'Não Suspender Origem e Não Lançar Destino' Descricao "

        End Select
        '
        'Chama a rotina de consulta das tabelas
        Call supConsultaTabela("SOMENTEPADRAO")
        '
        'Verifica se foi selecionado algo
        If glbItemSelect <> "" Then
            ' supRetiraRetorno extracts the value of the glbRetorno column from the picked row.
            ' glbItemSelect is then reset, so a later call does not see an old selection.
            parRetorno = supRetiraRetorno()
            glbItemSelect = VB6VariantMethods.Null6
        End If

        fugAR_MotorRegrasConsulta = True

        VisualBasic6_Support.Screen6.MousePointer = 0
        Exit Function
        '
TrataErro:
        ' The error text is translated and shown to the user. The function result stays False
        ' because it was set to False at the start.
        Call supSMsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)
        Exit Function
        '
    End Function

    ''' <summary>
    ''' Returns True when a description was resolved or when the field name is not known. It returns
    ''' False when a recordset could not be opened or an error was raised.
    ''' </summary>
    Public Function fugAR_MotorRegrasDescricao(ByVal parCampo As String, _
                                               ByVal parValor As String, _
                                               ByRef parRetorno As String) As Boolean
        '-----------------------------------------------------------------------
        '| Recupera a Descrição do Domínio conforme parâmetro enviado
        '-----------------------------------------------------------------------
        '| Recebe:
        '| parCampo:  Nome do Domínio a recuperar a Descrição
        '| parValor:  Valor referente ao Domínio
        '| **************************************************************************
        '| Retorna:
        '| parRetorno:  Descrição do Domínio
        '| ************************************************************************

        Dim objCP_Receita As DAORecordset
        '
        On Error GoTo TrataErro
        '
        parRetorno = " "
        '
        'Valor padrão para retorno
        fugAR_MotorRegrasDescricao = False

        Select Case UCase(parCampo)

            Case Is = "AR_CDNATUREZARECEITA"
                'Consulta a Base de Integração
                glbSQL = "SELECT idIntegracao FROM ParametrosIntegracaoAR WHERE dtExercicio = " & glbExercicio
                '
                If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC) Then
                    If Not glbSnapShot.EOF Then
                        ' With idIntegracao 1 or 3, a fixed text is returned and PlanoContas is
                        ' not read, matching the placeholder row in the lookup.
                        If glbSnapShot("idIntegracao").Value = 1 Or glbSnapShot("idIntegracao").Value = 3 Then
                            parRetorno = "Informação do arq. XML"
                        Else
                            ' Single quotes in parValor are doubled so the code stays inside the
                            ' SQL literal; for example, 1'2 becomes '1''2'. TOP 1 takes just the
                            ' first match if a code is repeated.
                            glbSQL = "SELECT TOP 1 dsReceita FROM PlanoContas WHERE dtExercicio=" & glbExercicio & " AND cdReceita = '" & Replace(parValor, "'", "''") & "'"
                            '
                            If supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseIntegracao, , dbOpenDynaset, objCP_Receita) Then
                                If Not objCP_Receita.EOF Then
                                    parRetorno = objCP_Receita("dsReceita").Value
                                End If
                                ' The description is read into its own recordset, objCP_Receita,
                                ' which is closed here once the value has been read.
                                objCP_Receita.Close()
                            Else
                                Exit Function
                            End If
                        End If
                    Else
                        ' This is the same PlanoContas lookup, used when no integration parameter
                        ' row exists for the year.
                        glbSQL = "SELECT TOP 1 dsReceita FROM PlanoContas WHERE dtExercicio=" & glbExercicio & " AND cdReceita = '" & Replace(parValor, "'", "''") & "'"
                        '
                        If supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseIntegracao, , dbOpenDynaset, objCP_Receita) Then
                            If Not objCP_Receita.EOF Then
                                parRetorno = objCP_Receita("dsReceita").Value
                            End If
                            objCP_Receita.Close()
                        Else
                            Exit Function
                        End If
                    End If
                Else
                    Exit Function
                End If
            Case Is = "AR_INREPARCELAMENTO"
                ' The check is an exact match on "S"; any other value, including "" or "s", yields
                ' "Não".
                If parValor = "S" Then
                    parRetorno = "Sim"
                Else
                    parRetorno = "Não"
                End If
            Case Is = "AR_INRECONHECEFATOGERADOR"
                If parValor = "S" Then
                    parRetorno = "Sim"
                Else
                    parRetorno = "Não"
                End If
            Case Is = "AR_CDTIPOVALOR"
                ' Val reads the leading number, so "2" and "2x" both give Juros, while "" gives 0
                ' and falls to Case Else.
                Select Case Val(parValor)
                    Case Is = 1
                        parRetorno = "Principal"
                    Case Is = 2
                        parRetorno = "Juros"
                    Case Is = 3
                        parRetorno = "Multa"
                    Case Is = 4
                        parRetorno = "Correção"
                    Case Else
                        ' An unknown type returns a space, whereas the next two fields return an
                        ' empty string for unknown values.
                        parRetorno = " "
                End Select
            Case Is = "AR_INORIGEMANOANTERIOR"
                ' These values are compared as strings, so "00" does not match "0" and returns "".
                If parValor = "0" Then
                    parRetorno = "Normal"
                ElseIf parValor = "1" Then
                    parRetorno = "Estorno com origem em exercício anterior"
                ElseIf parValor = "2" Then
                    parRetorno = "Estorno com origem no mesmo exercício"
                Else
                    parRetorno = ""
                End If
            Case Is = "AR_INCONFIGURACAOREPARCELAMENTO"
                If parValor = "1" Then
                    parRetorno = "Suspender Origem e Lançar Destino"
                ElseIf parValor = "2" Then
                    parRetorno = "Apenas Suspender Origem"
                ElseIf parValor = "3" Then
                    parRetorno = "Não Suspender Origem e Não Lançar Destino"
                Else
                    parRetorno = ""
                End If
        End Select

        ' True is also returned when the field name matches no Case, in which case parRetorno
        ' keeps its single-space default.
        fugAR_MotorRegrasDescricao = True

        Exit Function
        '
TrataErro:
        ' The error handler mirrors the lookup function: it shows the translated message and
        ' leaves the result False.
        Call supSMsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)
        Exit Function

    End Function

End Module
