' General helpers for the payables module: word-wrapping and justifying text for printing,
' database lookups against the global movement, account and budget-plan connections, closing open
' forms, transaction wrappers that keep or clear a trace log, keystroke filters, progress-bar
' updates and a table of funding-source labels. Most lookups build SQL text and run it through the
' sup* data helpers, which read the shared global connections and the global exercise year, state
' and movement date. Some members must be used in a set order: sugBeginTrans comes before
' sugCommitTrans or sugRollback, and sugInicializaBarraProgresso sets the bar's maximum before
' sugIncrementaBarraProgresso counts toward it. funFechaFormsAbertos builds on
' funRetornaFormsAbertos, and fugUtilizaControleContaCorrenteExercicio runs the query text that
' fugUtilizaControleContaCorrenteSQL builds.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Dominio.Enums
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Aplicacao
Imports System.Linq
Imports SULibrary
Imports VBLibrary

Partial Public Module modFuncoesGerais


    Public Function funLinhaItem(ByVal parNrLinha As Short,
                                 ByVal partmLinha As Short,
                                 ByVal pardsItem As String) As String
        Dim strItemLinha As String
        Dim intPosInicio As Integer
        Dim intPosFim As Integer
        Dim intPosAtual As Integer
        Dim shtContLinha As Short
        Dim intI As Integer

        ' intPosAtual is the last character position used by the previous line, so each new line
        ' starts one position after it.
        intPosAtual = 0

        '+ Realiza um loop
        For shtContLinha = 1 To 200 '+ Esta constante indica o número de linhas máxima para impressão

            intPosInicio = intPosAtual + 1

            ' intPosFim is where the line would end if it were cut at exactly partmLinha
            ' characters. The branches below may pull it back to the last space.
            intPosFim = intPosAtual + partmLinha

            '+ Se for o caso(espaço em branco), adiciona +1, antes de atribuir à 
            '+ variável strItemLinha, para evitar que uma letra(palavra) seja partida

            '+ Monta linha de impressão sem separar as palavras
            If Mid(pardsItem, intPosFim + 1, 1) = " " Then
                ' The character just after the full-width cut is a space, so the line ends on a
                ' word boundary. That space is counted as used so the next line does not start
                ' with it.
                intPosAtual = intPosFim + 1
            ElseIf intPosAtual + partmLinha < VB6Methods.Len6(pardsItem) Then
                ' The line is only pulled back when the window holds a space. A single word longer
                ' than the width is cut at exactly partmLinha characters.
                If InStr(Mid(pardsItem, intPosInicio, partmLinha), " ") Then
                    ' Scans backward from the cut point for the last space. intPosAtual is updated
                    ' on every pass, so it is left on that space and the next line begins after
                    ' it.
                    For intI = intPosFim To intPosInicio Step -1
                        intPosAtual = intI
                        If Mid(pardsItem, intI, 1) = " " Then
                            intPosFim = intI - 1

                            ' Setting the loop variable to intPosInicio makes the following Next
                            ' step below the lower bound and end the scan at the first space
                            ' found. In "DEF GHI" at width 5 from position 5, the scan stops at
                            ' the space in position 8, so the line ends at position 7.
                            intI = intPosInicio
                        End If
                    Next
                Else
                    intPosAtual = intPosFim
                End If
            Else
                intPosAtual = intPosFim
            End If

            '+ Copia linha para retorno da Funcao
            If shtContLinha = parNrLinha Then
                shtContLinha = 200
                ' The length fim-inicio+1 is never negative, because a space found at the very
                ' start gives intPosFim = intPosInicio-1 and so an empty line.
                strItemLinha = Mid(pardsItem, intPosInicio, intPosFim - intPosInicio + 1)

                ' Leading blanks are removed only when something else remains. An all-blank line
                ' is returned unchanged.
                If LTrim(strItemLinha) <> "" Then
                    funLinhaItem = LTrim(strItemLinha)
                Else
                    funLinhaItem = strItemLinha
                End If
                Exit Function
            End If
        Next

        funLinhaItem = " "
    End Function


    ''' <summary>
    ''' Returns True when the expense, or the main expense behind a secondary expense code, is
    ''' registered in RelGastosEducacao with idTipo 8 for the given managing unit. The code treats a
    ''' False result from supCreateRecordset as success, so rst is only read inside these branches.
    ''' </summary>
    Public Function funTipoDespesaFUNDEB(ByVal parCdUG As Integer, ByVal parCdDespesa As Integer) As Boolean
        Dim strSQL As String = "SELECT COUNT(*) As TotalDespesasFundeb FROM RelGastosEducacao"
        Dim rst As DAORecordset

        funTipoDespesaFUNDEB = False

        ' Val turns the parameters into numbers before they are joined into the SQL text.
        If Not supCreateRecordset(strSQL & " WHERE idTipo = 8 " & _
                                           " AND cdReduzido = " & Val(parCdDespesa) & _
                                           " AND cdUnidadeGestora = " & Val(parCdUG), _
                                  0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Foward, glbPlataforma, rst) Then

            If rst("TotalDespesasFundeb").Value > 0 Then
                funTipoDespesaFUNDEB = True
            Else
                rst.Close()

                ' No direct match was found, so this second query tries parCdDespesa as a
                ' secondary expense. DespesaSecundaria links it to its main expense code, and that
                ' code is then checked against RelGastosEducacao in the same unit.
                If Not supCreateRecordset("SELECT count(*) As TotalDespesasFundeb" & _
                                          " FROM RelGastosEducacao, DespesaSecundaria" & _
                                          " WHERE idTipo = 8" & _
                                          " AND RelGastosEducacao.cdReduzido = DespesaSecundaria.cdDespesa" & _
                                          " AND RelGastosEducacao.cdUnidadeGestora = DespesaSecundaria.cdUnidadegestora" & _
                                          " AND DespesaSecundaria.cdDespesaSecundaria = " & Val(parCdDespesa) & _
                                          " AND DespesaSecundaria.cdUnidadeGestora = " & Val(parCdUG), _
                                          0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Foward, glbPlataforma, rst) Then

                    If rst("TotalDespesasFundeb").Value > 0 Then
                        funTipoDespesaFUNDEB = True
                    End If
                End If
            End If

            rst.Close()
        End If
    End Function

    ''' <summary>
    ''' Maps an operation flag for an update: "I" stays "I" and "T" becomes "A". The match ignores
    ''' case, so "t" also gives "A" and "i" gives "I". Any other value, including an empty string,
    ''' is returned exactly as passed.
    ''' </summary>
    Public Function funRetornaidOperacaoUpdate(ByVal paridOperacaoAtual As String) As String
        Select Case UCase(paridOperacaoAtual)
            Case "I"
                funRetornaidOperacaoUpdate = "I"
            Case "T"
                funRetornaidOperacaoUpdate = "A"
            Case Else
                funRetornaidOperacaoUpdate = paridOperacaoAtual
        End Select
    End Function
    ''---
    ''--- Nome    : funTrataExclusaoAUDESP
    ''---
    ''--- Objetivo: Trata a exclusão de registros a serem enviados ao AUDESP
    ''---
    ''--- Data    : 27/11/2006
    ''---
    Public Function funTrataExclusaoAUDESP(ByVal parQuery As String,
                                           ByVal parIdCadastro As enuIdCadastroExclusao,
                                           ByVal parDataBase As DAODatabase,
                                           ByVal parDatabaseODBC As DAODatabase) As Boolean
        '+ Variáveis -------------------------------------------------------------------------
        Dim rst As DAORecordset
        '--------------------------------------------------------------------------------------
        funTrataExclusaoAUDESP = False

        ' Any exception is caught and discarded, which leaves the result False.
        Try

            '+ Carrega todos os registros que serão excluidos
            If supCreateRecordset(parQuery, _
                                  0, _
                                  glbDatabaseMvto, _
                                  glbDatabaseMvtoODBC, _
                                  TipoRecordset.Foward, _
                                  glbPlataforma, _
                                  rst) Then
                ' A True result from supCreateRecordset is treated as a failure to open the query,
                ' the opposite of the check used in funTipoDespesaFUNDEB.
                funTrataExclusaoAUDESP = False
                Exit Function
            End If

            '+ Trata o registro conforme o TIPO DE CADASTRO
            If Not funExcluiCadastroAudesp(parIdCadastro, rst, rst.Item("idOperacao").Value) Then
                funTrataExclusaoAUDESP = False
                Exit Function
            End If

            funTrataExclusaoAUDESP = True

        Catch Ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Collects every open form except the one named "ApplicationForm" and any whose Name appears
    ''' in parFormIgnorado. The names must match exactly, case included. Because formulario is
    ''' Object and Option Strict is Off, Name is read through late binding.
    ''' </summary>
    Public Function funRetornaFormsAbertos(ByVal ParamArray parFormIgnorado() As String) As JalbeniaInfra.IColecao

        Dim formulario As Object
        Dim colForms As JalbeniaInfra.IColecao = New JalbeniaInfra.Colecao

        'percorre todos os forms abertos na aplicação
        For Each formulario In Application.OpenForms

            'se o form é diferente de MDIPRINCIPAL e não está na lista
            'de form que não se deve fechar (parFormIgnorado), 
            'então guarda em uma coleção
            If formulario.Name <> "ApplicationForm" And Not parFormIgnorado.Contains(formulario.Name) Then
                ' The forms are copied into a separate collection, so callers can close them
                ' without changing Application.OpenForms while it is being enumerated, which would
                ' raise an exception.
                colForms.Adiciona(formulario, Nothing)
            End If
        Next

        'retorna a coleção
        Return colForms
    End Function

    ''' <summary>
    ''' Closes every open form except the main one and the ignored names, and returns True when it
    ''' went ahead. With a non-empty parMensagem the user is asked first. Answering anything other
    ''' than Yes returns False and leaves all forms open. With no forms to close it returns True
    ''' without asking.
    ''' </summary>
    Public Function funFechaFormsAbertos(ByVal parMensagem As String, ByVal ParamArray parFormIgnorado() As String) As Boolean
        Dim formulario As Object

        Dim colForms As JalbeniaInfra.IColecao = funRetornaFormsAbertos(parFormIgnorado)

        'quando o total é maior que 1, significa que existem outros formulários
        'além do MDIPrincipal, portanto, deve-se fechá-los.
        If colForms.Total > 0 Then
            If parMensagem <> "" Then
                If supFMsgBox(parMensagem, vbQuestion + vbYesNo, vbYes) <> vbYes Then
                    Return False
                End If
            End If

            For Each formulario In colForms
                ' GetField with no binding flags only finds a public field. Forms that expose a
                ' public sbbButtonBar get its ClosingMessage turned off before Close. Other forms
                ' are closed without this step.
                If formulario.GetType().GetField("sbbButtonBar") IsNot Nothing Then formulario.sbbButtonBar.ClosingMessage = False
                formulario.Close()
            Next

        End If

        Return True

    End Function

    ''' <summary>
    ''' The overload with no argument is the non-exclusive form. A failure to start is only reported
    ''' through the False return.
    ''' </summary>
    Public Function sugBeginTrans() As Boolean

        Return sugBeginTrans(False)

    End Function

    ''-- Identifica o inicio de uma transação, caso a transação não seja iniciada, uma msg será exibida
    Public Function sugBeginTrans(ByVal parTransacaoExclusiva As Boolean) As Boolean

        ''-- Identifica o inicio de uma transação
        sugBeginTrans = supBeginTrans()

        ''-- Verifica se a transação foi iniciada
        If (sugBeginTrans = False) Then
            ''-- Verifica se é uma transação Exclusiva
            If (parTransacaoExclusiva) Then
                ''-- Grava log ocorrência
                clsRastreio.EnviaLog("CP_INF_0005")

                ''-- Desfaz transação
                Call supRollback()

                ''-- Gera exceção
                Throw New System.InvalidOperationException(10001 & ". " & "Foi identificada uma inconsistência relacionada ao status da transação no banco de dados." & vbCrLf & vbCrLf & _
                     "Favor entrar em contato com a Central de Atendimento da sua região." & vbCrLf & vbCrLf)
            End If
        End If

    End Function

    ''-- Reconhece as operações efetuadas em uma transação
    Public Function sugCommitTrans() As Boolean

        ' The overload with no argument is the non-exclusive form, and a failed commit just
        ' returns False.
        Return sugCommitTrans(False)

    End Function

    ''-- Reconhece as operações efetuadas em uma transação, caso o COMMIT não seja executado, uma msg será exibida
    Public Function sugCommitTrans(ByVal parTransacaoExclusiva As Boolean) As Boolean

        ''-- Reconhece as operações efetuadas em uma transação
        sugCommitTrans = supCommitTrans()

        ''-- Verifica se a transação foi commitada com sucesso
        If (sugCommitTrans = False) Then
            ''-- Verifica se é uma transação Exclusiva
            If (parTransacaoExclusiva) Then
                ''-- Grava log ocorrência
                clsRastreio.EnviaLog("CP_INF_0005")

                ''-- Gera exceção
                Throw New System.InvalidOperationException(10002 & ". " & "Foi identificada uma inconsistência relacionada ao status da transação no banco de dados." & vbCrLf & vbCrLf & _
                     "Favor entrar em contato com a Central de Atendimento da sua região." & vbCrLf & vbCrLf)
            End If
        End If

        ''-- Apaga log de rastreio caso o commit tenha sido executado com sucesso
        If (sugCommitTrans) Then
            ' The trace log is cleared only after a successful commit, so entries written during a
            ' failed transaction are kept.
            clsRastreio.LimpaLog()
        End If

    End Function

    ''-- Desfaz as operações efetuadas em uma transação
    Public Function sugRollback() As Boolean

        ''-- Desfaz as operações efetuadas em uma transação
        sugRollback = supRollback()

        ''-- Apaga log de rastreio caso o rollback tenha sido executado com sucesso
        If (sugRollback) Then
            ' As with commit, the trace log is cleared only when the rollback succeeds.
            clsRastreio.LimpaLog()
        End If

    End Function

    Public Function fugAtualizaDataMovimento(ByVal pardtMovimento As Date) As Boolean
        ' Creates a new FuncoesGenericas on each call and gives it the global movement ODBC
        ' connection.
        Return (New GARMETIX.Financeira.Aplicacao.FuncoesGenericas()).AtualizaDataMovimento(pardtMovimento, glbDatabaseMvtoODBC)
    End Function

    ''' <summary>
    ''' parMensagemErro is only written when the result is True. On False the caller's string is
    ''' left exactly as it was.
    ''' </summary>
    Public Function fugExisteMovimentacaoNaturezaDesativada(ByRef parMensagemErro As String) As Boolean
        If modNaturezaReceita.fugExisteMovimentacaoNaturezaReceitaDesativada Then
            parMensagemErro = "Existem receitas com movimentação e que a natureza da receita encontra-se desativada." & vbCrLf & vbCrLf
            parMensagemErro = parMensagemErro & "Execute o Verifica Inconsistências (CPAdm / Arquivos) para identificar As receitas inconsistentes e proceder com as devidas manutenções."
            Return True
        End If

        Return False
    End Function

    '+ Busca e Valida Cadastro de Receita
    Public Function funBuscadsReceita(ByVal parcdReceita As Integer,
                                      ByVal parCdUG As Integer,
                                      ByVal parMensagem As Boolean) As String
        Dim strSQL As String = ""
        Dim strResultadoSQL As String = ""
        Dim intIdNaturezaReceita As Integer

        strSQL = "SELECT idNaturezaReceita FROM Receita"
        strSQL = strSQL & " WHERE cdReceita = " & parcdReceita

        ' A unit code of 9999 drops the unit filter, so the query can match the revenue code in
        ' any managing unit.
        If parCdUG <> 9999 Then
            strSQL = strSQL & " AND cdUnidadeGestora = " & parCdUG
        End If

        ' The helper returns 0 when no row is found. The check below therefore treats an
        ' idNaturezaReceita of 0 as an unregistered revenue.
        intIdNaturezaReceita = supValorSQL(strSQL, 512, glbDatabaseMvtoODBC, "idNaturezaReceita", 0)

        If intIdNaturezaReceita = 0 Then
            If parMensagem Then
                supSMsgBox("M2622 - Receita não cadastrada!", vbExclamation)
            End If

            funBuscadsReceita = ""
            Exit Function
        End If

        strResultadoSQL = fugRetornadsNaturezaReceita(intIdNaturezaReceita)

        ' A nature id with no description gives the same message and empty result as a missing
        ' revenue, so callers cannot tell the two cases apart.
        If strResultadoSQL = "" Then
            If parMensagem Then
                supSMsgBox("M2622 - Receita não cadastrada!", vbExclamation)
            End If

            funBuscadsReceita = ""
            Exit Function
        End If

        funBuscadsReceita = strResultadoSQL

    End Function


    ''' <summary>
    ''' Opens or closes the supplier balance form beside parFormulario. This only happens when the
    ''' entry system is "STcetil" or parAbreEmTodosModulos is True; otherwise nothing is done.
    ''' </summary>
    Public Sub sugFormAcumulaSaldo(ByVal parFormulario As VB6Form,
                                   ByVal parFechandoFormularioPrincipal As Boolean,
                                   ByVal parAbreEmTodosModulos As Boolean)
        If SISTEMA_ENTRADA = "STcetil" OrElse parAbreEmTodosModulos Then
            If Not parFechandoFormularioPrincipal Then
                'atribui a mesma posição e mesmo tamanho do form chamador
                parFormulario.Left = (fugMdiPrincipal().Width - 270 - parFormulario.Width - CPGeral.frmAcumulaSaldoFornecedor.Width) / 2
                CPGeral.frmAcumulaSaldoFornecedor.AbreFormulario(parFormulario.Top, parFormulario.Height)
            Else

                CPGeral.frmAcumulaSaldoFornecedor.FechaFormulario()
            End If
        End If
    End Sub


    '+ Objetivo: Justifica um texto de acordo com o tamanho informado
    Public Function funJustificaTexto(ByVal texto As String, ByVal tamanho As Integer) As String
        Dim arrTexto() As String
        Dim qtdEspacosRestantes As Integer
        Dim result As String
        Dim qtdAtualPalavra As Integer
        Dim indicePalavra As Integer
        arrTexto = texto.Split(CType(" ", Char))
        ' Splitting removes the (words-1) single spaces, so they are added back to the count. For
        ' "ab cd ef" with tamanho 10 this gives (10-8)+2 = 4 spaces to hand out.
        qtdEspacosRestantes = (tamanho - texto.Length) + (arrTexto.Length - 1)
        result = ""
        qtdAtualPalavra = 0

        ' Spaces go to words 0 through words-2. With one or two words the range collapses to word
        ' 0 alone, so a single word is padded on its right.
        If arrTexto.Length - 2 > 0 Then
            qtdAtualPalavra = arrTexto.Length - 2
        End If

        ' Each pass of the outer loop gives one space to each eligible word until the count runs
        ' out. "ab cd ef" at 10 takes two passes and gives "ab  cd  ef".
        Do While qtdEspacosRestantes > 0
            For indicePalavra = 0 To qtdAtualPalavra
                If qtdEspacosRestantes <= 0 Then
                    Exit For
                End If
                arrTexto(indicePalavra) = arrTexto(indicePalavra) + " "
                qtdEspacosRestantes = qtdEspacosRestantes - 1
            Next indicePalavra
        Loop

        For Each item As String In arrTexto
            result = result + item
        Next

        Return result
    End Function

    Public Function fugConverteValorNumerico(ByVal parValor As String) As Decimal
        ' An empty string gives 0. Anything else is converted to Decimal through the late
        ' conversion that Option Strict Off allows, following the current culture. A non-numeric
        ' string raises InvalidCastException.
        fugConverteValorNumerico = If(parValor.Length = 0, 0, parValor)
    End Function
    '+ Objetivo: Tratar caracteres não permitidos em campos numéricos

    Public Sub sugInputNumerico(ByRef keyAscii As Short)
        If (Not VB6Methods.IsNumeric6(VB6VariantMethods.Chr6(keyAscii))) And keyAscii <> 8 Then
            keyAscii = 0
        End If
    End Sub

    '+ Objetivo: Realiza a validação do campo em caracteres um número conforme o valor informado no arquivo de 
    '+           variáveis de ambiente. 

    Public Sub sugInputLetraNumero(ByRef keyAscii As Short)

        If keyAscii <> 8 Then '+ BackSpace
            ' The filter only applies when AUDESP is in use and the movement date's year is 2010
            ' or later. Otherwise every key is accepted.
            If glbUsaAudesp And Year(VariaveisGlobais.glbDtMovimento) >= 2010 Then
                ' Allows only ASCII digits 48-57, lowercase 97-122 and uppercase 65-90. Spaces,
                ' punctuation and accented letters are cancelled.
                If Not (keyAscii >= 48 And keyAscii <= 57) And _
                   Not (keyAscii >= 97 And keyAscii <= 122) And _
                       Not (keyAscii >= 65 And keyAscii <= 90) Then
                    keyAscii = 0
                End If
            End If
        End If

    End Sub


    Public Sub sugInicializaBarraProgresso(ByVal parDescricao As String,
                                           ByVal parNumeroTotalRegistros As Integer,
                                           ByVal parLabelProgresso As VB6Label,
                                           ByVal parBarraProgresso As VB6ProgressBar)
        parBarraProgresso.Value = 0
        ' The maximum is kept at 1 or more, so a run with zero records still has a valid range.
        parBarraProgresso.Max = If(parNumeroTotalRegistros = 0, 1, parNumeroTotalRegistros)
        parLabelProgresso.Caption = parDescricao
        ' DoEvents lets the label and bar repaint before a long loop starts.
        VB6Methods.DoEvents6()
    End Sub

    Public Sub sugIncrementaBarraProgresso(ByVal parDescricao As String,
                                           ByVal parLabelProgresso As VB6Label,
                                           ByVal parBarraProgresso As VB6ProgressBar)
        parBarraProgresso.Value += 1
        ' The caption shows progress as a count, such as "Lendo - (3 de 10)".
        parLabelProgresso.Caption = parDescricao & " - (" & parBarraProgresso.Value & " de " & parBarraProgresso.Max & ")"
        ' The UI is only yielded on every tenth step, which keeps the cost of DoEvents low in
        ' large loops.
        If CInt(parBarraProgresso.Value) Mod 10 = 0 Then
            VB6Methods.DoEvents6()
        End If
    End Sub

    ''' <summary>
    ''' Builds an existence query, SELECT TOP 1 1, that finds any active TCE current account. For
    ''' each cdContaCorrenteTCE, the derived table FONTE takes the latest dtAlteracao in or before
    ''' the movement year. The join back to ppacc_tce then picks up that latest version's situation
    ''' and type. Each flag set to False adds a filter that leaves out accounts of that type.
    ''' </summary>
    Public Function fugUtilizaControleContaCorrenteSQL(ByVal parConsideraCC_Controle As Boolean,
                                                       ByVal parConsideraCC_MSC As Boolean,
                                                       ByVal parConsideraCC_TCE As Boolean,
                                                       ByVal parDtMovimento As Date) As String
        Dim strSQL As AutoStringBuilder

        strSQL = "SELECT TOP 1 1 FROM"
        strSQL += "  ( SELECT cc.cdContaCorrenteTCE , MAX ( cc.dtAlteracao ) dtAlteracao"
        strSQL += "     FROM ppacc_tce cc"
        ' Only the year of parDtMovimento matters. Any change made later in the same year still
        ' counts as the current version.
        strSQL += "  WHERE Year(cc.dtAlteracao) <= " & Year(parDtMovimento)
        strSQL += "     GROUP BY cc.cdContaCorrenteTCE ) FONTE"
        strSQL += "     INNER JOIN ppacc_tce"
        strSQL += "        ON ppacc_tce.cdContaCorrenteTCE = Fonte.cdContaCorrenteTCE"
        strSQL += "       AND ppacc_tce.dtAlteracao = FONTE.dtAlteracao"
        ' Enum members are added to the SQL as their numeric values.
        strSQL += "     WHERE ppacc_tce.idSituacao = " & enuSituacaoContaCorrenteTCE.Ativo

        '+ -------- Trata as condições de controle de fontes --------
        If Not parConsideraCC_Controle Then
            strSQL += "       AND ppacc_tce.idTipo <> " & enuTipoContaCorrenteTCE.Controle
        End If

        If Not parConsideraCC_MSC Then
            strSQL += "       AND ppacc_tce.idTipo <> " & enuTipoContaCorrenteTCE.MSC
        End If

        If Not parConsideraCC_TCE Then
            strSQL += "       AND ppacc_tce.idTipo <> " & enuTipoContaCorrenteTCE.TCE
        End If

        Return strSQL
    End Function

    Public Function fugUtilizaControleContaCorrenteExercicio(ByVal parConsideraCC_DDR As Boolean,
                                                             ByVal parConsideraCC_MSC As Boolean,
                                                             ByVal parConsideraCC_TCE As Boolean,
                                                             ByVal parExercicio As Short) As Boolean
        ' Only the year matters to the query, so 1 January of the exercise stands in for the date.
        ' The first flag sets the Controle type exclusion, and the query runs against the
        ' budget-plan ODBC connection.
        Return supExisteSQL(fugUtilizaControleContaCorrenteSQL(parConsideraCC_DDR,
                                                                            parConsideraCC_MSC,
                                                                            parConsideraCC_TCE,
                                                                            New DateTime(parExercicio, 1, 1)), 512, glbDataBasePAODBC)
    End Function

    Public Function fugCalculaValorTotalItem(ByVal parvlUnitario As String,
                                             ByVal parvlQuantidade As String) As String
        ' A blank unit value or quantity gives "0" without converting either one.
        If Trim(parvlUnitario) = "" OrElse Trim(parvlQuantidade) = "" Then
            fugCalculaValorTotalItem = "0"
        Else
            ' Both strings go through CDec in the current culture, and the Decimal product becomes
            ' the String result, so "3" and "4" give "12". Text that cannot be read as a number
            ' raises InvalidCastException.
            fugCalculaValorTotalItem = CDec(parvlUnitario) * CDec(parvlQuantidade)
        End If
    End Function

    Public Function EhContaCorrenteDDR(ByVal parcdContaContabil As Integer) As Boolean
        Dim strNivelContaContabil As String

        strNivelContaContabil = fugRetornaNivelContaContabil(parcdContaContabil)

        EhContaCorrenteDDR = (Left(strNivelContaContabil, 5) = "7.2.1") OrElse (Left(strNivelContaContabil, 5) = "8.2.1")

    End Function

    '+ Função para comparar valores atentando para as casas decimais.

    Public Function fugComparaValores(ByVal parValor1 As Double,
                                      ByVal parValor2 As Double) As Integer

        ' Returns 1, 0 or -1 from the sign of the plain difference of the two values, with no
        ' rounding or tolerance.
        Select Case Math.Sign(parValor1 - parValor2)
            Case 1
                fugComparaValores = 1
            Case 0
                fugComparaValores = 0
            Case -1
                fugComparaValores = -1
        End Select

    End Function

    ''' <summary>
    ''' Returns funding-source codes mapped to their labels for prefectures in RJ only. Any other
    ''' state, or an RJ exercise before 2012, gets an empty dictionary. From 2012 to 2018 the codes
    ''' have two digits; from 2019 on they are eight-digit codes. Each label begins with its own
    ''' key.
    ''' </summary>
    Public Function fugRetornaDicRelFonteRecurso() As Dictionary(Of Integer, String)

        fugRetornaDicRelFonteRecurso = New Dictionary(Of Integer, String)


        If glbUFPrefeitura = "RJ" Then
            If glbExercicio >= 2012 AndAlso glbExercicio < 2019 Then
                Call fugRetornaDicRelFonteRecurso.Add(0, "00 - Ordinários")
                Call fugRetornaDicRelFonteRecurso.Add(1, "01 - Contribuição de Intervenção do Domínio Econômico - CIDE")
                Call fugRetornaDicRelFonteRecurso.Add(2, "02 - Contribuição para o Custeio dos Serviços de Iluminação Pública - COSIP")
                Call fugRetornaDicRelFonteRecurso.Add(3, "03 - Royaltes pelo Excedente da Produção - Lei 9478/97")
                Call fugRetornaDicRelFonteRecurso.Add(4, "04 - Royaltes Até 5% - Lei 7990/89")
                Call fugRetornaDicRelFonteRecurso.Add(5, "05 - Salário Educação")
                Call fugRetornaDicRelFonteRecurso.Add(6, "06 - Royaltes - Participação Especial - Lei 9478/97")
                Call fugRetornaDicRelFonteRecurso.Add(7, "07 - Royaltes - Fundo Especial do Petróleo")
                Call fugRetornaDicRelFonteRecurso.Add(8, "08 - Operações de Crédito Internas para Programas de Educação Básica")
                Call fugRetornaDicRelFonteRecurso.Add(9, "09 - Operações de Crédito Internas para Programas de Saúde")
                Call fugRetornaDicRelFonteRecurso.Add(10, "10 - Arrecadação Própria - Administração Indireta")
                Call fugRetornaDicRelFonteRecurso.Add(11, "11 - Operações de Crédito Internas - Financiamentos (Exceto Educação e Saúde)")
                Call fugRetornaDicRelFonteRecurso.Add(12, "12 - Convênios (Exceto Educação e Saúde)")
                Call fugRetornaDicRelFonteRecurso.Add(13, "13 - Convênios Saúde")
                Call fugRetornaDicRelFonteRecurso.Add(14, "14 - Convênios Educação")
                Call fugRetornaDicRelFonteRecurso.Add(15, "15 - Transferências do FUNDEB")
                Call fugRetornaDicRelFonteRecurso.Add(16, "16 - Transferências de Recursos do FNDE (Exceto Salário Educação)")
                Call fugRetornaDicRelFonteRecurso.Add(17, "17 - Operações de Crédito Externa")
                Call fugRetornaDicRelFonteRecurso.Add(18, "18 - Transferências do Fundo Nacional de Assistência Social (FNAS)")
                Call fugRetornaDicRelFonteRecurso.Add(19, "19 - Contribuição para o Regime Próprio de Previdência Social (RPPS)")
                Call fugRetornaDicRelFonteRecurso.Add(20, "20 - Sistema Único de Saúde - SUS")
                Call fugRetornaDicRelFonteRecurso.Add(21, "21 - Consórcio - Saúde")
                Call fugRetornaDicRelFonteRecurso.Add(22, "22 - Outras Transferências Vinculadas a Programas de Saúde (Exceto SUS)")
                Call fugRetornaDicRelFonteRecurso.Add(23, "23 - Royaltes - Transferências do Estado")
                Call fugRetornaDicRelFonteRecurso.Add(28, "28 - Alienação de Bens destinados a Programas de Educação Básica")
                Call fugRetornaDicRelFonteRecurso.Add(29, "29 - Alienação de Bens destinados a Programas de Saúde")
                Call fugRetornaDicRelFonteRecurso.Add(30, "30 - Alienação de Bens destinados a outros Programas")
                Call fugRetornaDicRelFonteRecurso.Add(31, "31 - Alienação de Bens Vinculados ao Regime Próprio de Previdência Social (RPPS)")
                Call fugRetornaDicRelFonteRecurso.Add(32, "32 - Demais Recursos Arrecadados pelo RPPS")
                Call fugRetornaDicRelFonteRecurso.Add(41, "41 - Operações de Crédito Internas (Empréstimos)")
                Call fugRetornaDicRelFonteRecurso.Add(96, "96 - Outros Consórcios (Exceto Saúde)")
                Call fugRetornaDicRelFonteRecurso.Add(97, "97 - Conservação Ambiental")
                Call fugRetornaDicRelFonteRecurso.Add(98, "98 - Diversas - Recursos Vinculados")
                Call fugRetornaDicRelFonteRecurso.Add(99, "99 - Outras Fontes Ordinárias")
            ElseIf glbExercicio >= 2019 Then
                Call fugRetornaDicRelFonteRecurso.Add(10010000, "10010000 - RECURSOS ORDINÁRIOS")
                Call fugRetornaDicRelFonteRecurso.Add(10010010, "10010010 - Arrecadação Própria - Administração Indireta")
                Call fugRetornaDicRelFonteRecurso.Add(10900000, "10900000 - Outros Recursos Não Vinculados")
                Call fugRetornaDicRelFonteRecurso.Add(11110000, "11110000 - Receitas de Impostos e de Transferência de Impostos - Educação")
                ' From 2021 on, sources 11120000 and 11130000 carry the 70%/30% FUNDEB labels;
                ' from 2019 to 2020 they carry the 60%/40% labels.
                If glbExercicio >= 2021 Then
                    Call fugRetornaDicRelFonteRecurso.Add(11120000, "11120000 - Transferências do FUNDEB -70%")
                    Call fugRetornaDicRelFonteRecurso.Add(11130000, "11130000 - Transferências do FUNDEB -30%")
                Else
                    Call fugRetornaDicRelFonteRecurso.Add(11120000, "11120000 - Transferências do FUNDEB -60%")
                    Call fugRetornaDicRelFonteRecurso.Add(11130000, "11130000 - Transferências do FUNDEB -40%")
                End If
                Call fugRetornaDicRelFonteRecurso.Add(11200000, "11200000 - SALÁRIO EDUCAÇÃO")
                Call fugRetornaDicRelFonteRecurso.Add(11210000, "11210000 - Transferências de Recursos do FNDE-PDDE")
                Call fugRetornaDicRelFonteRecurso.Add(11220000, "11220000 - Transferências de Recursos do FNDE-PNAE")
                Call fugRetornaDicRelFonteRecurso.Add(11230000, "11230000 - Transferências de Recursos do FNDE-PNATE")
                Call fugRetornaDicRelFonteRecurso.Add(11240000, "11240000 - Outras Transferências de Recursos do FNDE")
                Call fugRetornaDicRelFonteRecurso.Add(11250000, "11250000 - Convênios Educação")
                Call fugRetornaDicRelFonteRecurso.Add(11300000, "11300000 - Operações de Crédito Internas para Programas de Educação Básica")
                Call fugRetornaDicRelFonteRecurso.Add(11400000, "11400000 - Royalties vinculados à Educação(art. 2º da Lei nº 12.858/2013)")
                Call fugRetornaDicRelFonteRecurso.Add(11500000, "11500000 - Remuneração de depósitos bancários de impostos e transferência de impostos - Educação")
                Call fugRetornaDicRelFonteRecurso.Add(11510000, "11510000 - Remuneração de depósitos bancáriosde transferências do FUNDEB")
                Call fugRetornaDicRelFonteRecurso.Add(11900000, "11900000 - Alienação de Bens destinados a Programas de Educação Básica")
                Call fugRetornaDicRelFonteRecurso.Add(12110000, "12110000 - Recursos Ordinários Destinados à Saúde")
                Call fugRetornaDicRelFonteRecurso.Add(12120000, "12120000 - Transferências do SUS - origem outros municípios")
                Call fugRetornaDicRelFonteRecurso.Add(12130000, "12130000 - Transferências do SUS - origem Estado ")
                Call fugRetornaDicRelFonteRecurso.Add(12140000, "12140000 - Transferências do Sistema Único de Saúde - Bloco de Custeio ")
                Call fugRetornaDicRelFonteRecurso.Add(12150000, "12150000 - Transferências do SUS - Bloco de Investimentos")
                Call fugRetornaDicRelFonteRecurso.Add(12200000, "12200000 - Convênios ou Contratos de Repasse vinculados à Saúde")
                Call fugRetornaDicRelFonteRecurso.Add(12300000, "12300000 - Operações de Crédito Internas para Programas de Saúde")
                Call fugRetornaDicRelFonteRecurso.Add(12400000, "12400000 - Royalties vinculados à Saúde (art. 2º da Lei nº 12.858/2013)")
                Call fugRetornaDicRelFonteRecurso.Add(12500000, "12500000 - Remuneração de depósitos bancários de impostos e transferência de impostos - Saúde")
                Call fugRetornaDicRelFonteRecurso.Add(12900022, "12900022 - Outras Transferências Vinculadas a Programas de Saúde (que não SUS)")
                Call fugRetornaDicRelFonteRecurso.Add(12900029, "12900029 - Alienação de Bens destinados a Programas de Saúde")
                Call fugRetornaDicRelFonteRecurso.Add(13110000, "13110000 - Transferências do Fundo Nacional da Assistência Social")
                Call fugRetornaDicRelFonteRecurso.Add(13120000, "13120000 - Convênios da Assistência Social")
                Call fugRetornaDicRelFonteRecurso.Add(13900000, "13900000 - Outros recursos vinculados - Assistência Social")
                Call fugRetornaDicRelFonteRecurso.Add(14100000, "14100000 - REGIME PRÓPRIO(RPPS)/Plano Previdenciário")
                Call fugRetornaDicRelFonteRecurso.Add(14200000, "14200000 - REGIME PRÓPRIO(RPPS)/Plano Financeiro")
                Call fugRetornaDicRelFonteRecurso.Add(14300000, "14300000 - REGIME PRÓPRIO(RPPS)/Taxa de Administração")
                Call fugRetornaDicRelFonteRecurso.Add(15100000, "15100000 - Convênios")
                Call fugRetornaDicRelFonteRecurso.Add(15200000, "15200000 - Convênios - origem Estado")
                Call fugRetornaDicRelFonteRecurso.Add(15303000, "15303000 - Royalties - Lei 9478/97")
                Call fugRetornaDicRelFonteRecurso.Add(15304000, "15304000 - Royalties 5% - Lei 7990/8")
                Call fugRetornaDicRelFonteRecurso.Add(15306000, "15306000 - Royalties - Participação Especial")
                Call fugRetornaDicRelFonteRecurso.Add(15307000, "15307000 - Royalties - Fundo Especial do Petróleo")
                Call fugRetornaDicRelFonteRecurso.Add(15400000, "15400000 - Royalties - Transferências do Estado")
                Call fugRetornaDicRelFonteRecurso.Add(16100000, "16100000 - Contribuição de Intervenção do Domínio Econômico - CIDE")
                Call fugRetornaDicRelFonteRecurso.Add(16200000, "16200000 - Contribuição para o Custeio dos Serviços de Iluminação Pública - COSIP")
                Call fugRetornaDicRelFonteRecurso.Add(16300000, "16300000 - Recursos Vinculados ao Trânsito")
                Call fugRetornaDicRelFonteRecurso.Add(19100021, "19100021 - CONSORCIO SAÚDE")
                Call fugRetornaDicRelFonteRecurso.Add(19100096, "19100096 - Outros Consórcios")
                Call fugRetornaDicRelFonteRecurso.Add(19200011, "19200011 - Operações de Crédito Internas - Financiamentos")
                Call fugRetornaDicRelFonteRecurso.Add(19200017, "19200017 - Operações de Crédito Externas")
                Call fugRetornaDicRelFonteRecurso.Add(19200041, "19200041 - Operações de Crédito Internas (empréstimos não específicos)")
                Call fugRetornaDicRelFonteRecurso.Add(19300000, "19300000 - Alienação de Bens destinados a outros Programas")
                Call fugRetornaDicRelFonteRecurso.Add(19900097, "19900097 - Conservação Ambiental")
                Call fugRetornaDicRelFonteRecurso.Add(19900098, "19900098 - Outros recursos vinculados")
                Call fugRetornaDicRelFonteRecurso.Add(19909000, "19909000 - Cessão Onerosa do Bônus de Assinatura do Pré-Sal")
            End If
        End If


    End Function

    Public Function fugLeLicencaModulosAdmDespesa(ByVal parVersaodeTeste As Boolean) As Boolean
        ' Calls supLeLicencaModulos with the fixed arguments 2 and True, and returns its answer.
        fugLeLicencaModulosAdmDespesa = supLeLicencaModulos(2, True)
    End Function

    Public Function fugIntegracaoDoctoExtraConsolidado() As Boolean

        ' Reads idFormaGeracaoDoctoExtra from the integration parameter row whose idIntegracao is
        ' not 1. The default of 1 means that with no row the result is False, and only a stored
        ' value of 2 gives True.
        Return supValorSQL(" SELECT idFormaGeracaoDoctoExtra" &
                           "  FROM PARAMETROSINTEGRACAOGP" &
                           " WHERE idIntegracao <> 1", 512, glbDatabaseCPODBC, "idFormaGeracaoDoctoExtra", 1) = 2

    End Function


End Module
