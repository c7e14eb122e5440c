' Serves chart-of-accounts lookups for the system side. Each request goes to a
' PlanoContaSistemaDAO with a fixed search filter: all, related or unrelated accounts. A few
' results are built in memory here. Inicializar must run first: it stores the validity date,
' origin and base, then creates the DAO and initializes it with those values. The lookup and
' relationship-delete members call funConstrutorFoiChamado, which treats an unset validity date as
' not initialized and throws. The SQL-text members and ExistePlanoContaRelacionado skip that guard
' and use the DAO directly. The hierarchy walk and the cdContaCorrenteTC check work on collections
' keyed by the account id as a trimmed string.
Option Explicit On

Imports CP.Geral.Dominio
Imports Torravo.PaginadorQry
Imports SULibrary

Public Class PlanoContaSistemaServico
    Implements IPlanoContaNegocioServico

    ''' <summary>
    ''' Doubles as the initialization flag: funConstrutorFoiChamado treats any value on or before
    ''' its cutoff literal as Inicializar never having run, and the default Date falls in that
    ''' range.
    ''' </summary>
    Private glfDataVigencia As Date
    ''' <summary>
    ''' Created and initialized only in Inicializar and Nothing until then, so every member that
    ''' forwards to it depends on that call.
    ''' </summary>
    Private glfPlanoContaSistemaDAO As PlanoContaSistemaDAO
    ''' <summary>
    ''' This field and glfBaseOrigem are read only to hand them to the DAO's Inicializar.
    ''' </summary>
    Private glfOrigemPlanoConta As enuOrigemPlanoConta
    Private glfBaseOrigem As enuMSC_Base_Origem

    ''' <summary>
    ''' Runs the initialization guard, then returns the DAO's Boolean result unchanged.
    ''' </summary>
    Private Function IPlanoContaNegocioServico_ExcluirRelacionamento(parPlanoContas As IPlanoContaNegocio) As Boolean Implements IPlanoContaNegocioServico.ExcluirRelacionamento
        If Not funConstrutorFoiChamado() Then Return False

        Return glfPlanoContaSistemaDAO.ExcluirRelacionamento(parPlanoContas)
    End Function
    Private Function IPlanoContaNegocioServico_GravarRelacionamentoComPlanoContaSistema(parPlanoContaNegocio As IPlanoContaNegocio, parPlanoContaSistema As IPlanoContaNegocio) As Boolean Implements IPlanoContaNegocioServico.GravarRelacionamentoComPlanoContaSistema
        Throw New Exception("PlanoContaSistemaServico - Método não implementado.")
    End Function
    ''' <summary>
    ''' Must be called before the other members. The date is stored before the DAO is created, so
    ''' the guard passes afterwards even when the DAO's Inicializar fails and this returns False.
    ''' parOrigemPlanoConta is ByRef but is only read.
    ''' </summary>
    Private Function IPlanoContaNegocioServico_Inicializar(parDataVigencia As Date, ByRef parOrigemPlanoConta As enuOrigemPlanoConta, parIN_Base_Origem As enuMSC_Base_Origem) As Boolean Implements IPlanoContaNegocioServico.Inicializar
        Try
            glfDataVigencia = parDataVigencia

            glfOrigemPlanoConta = parOrigemPlanoConta

            glfBaseOrigem = parIN_Base_Origem

            glfPlanoContaSistemaDAO = New PlanoContaSistemaDAO

            If Not glfPlanoContaSistemaDAO.Inicializar(glfDataVigencia, glfOrigemPlanoConta, glfBaseOrigem) Then Return False

            Return True

        Catch ex As Exception
            ' Replaces the caught exception with one whose message is built from the Err object's
            ' number, source and description; the original exception is not passed on as the inner
            ' exception.
            Throw New Exception("Number: " & CStr(Err.Number) & " - Source: " & Err.Source & " - Description: " & Err.Description)

        End Try

    End Function
    ''' <summary>
    ''' Expands an account code to the full layout of the global glbMascaraContabil. It uses neither
    ''' the initialization guard nor any field of this instance, and the ByRef argument is only
    ''' read.
    ''' </summary>
    Private Function IPlanoContaNegocioServico_ObterPlanoContaFormatado(ByRef parPlanoconta As String) As String Implements IPlanoContaNegocioServico.ObterPlanoContaFormatado
        Dim lfsCodigoPlanoConta As String
        Dim lfsMascaraPlanoConta As String
        Dim lfiContZero As Short

        lfsCodigoPlanoConta = parPlanoconta

        ' Tirar mascara
        lfsMascaraPlanoConta = supTiraMascara(lfsCodigoPlanoConta, lfiContZero)

        ' CompletaZeros
        While VBLibrary.VB6Methods.Len6(lfsMascaraPlanoConta) < VBLibrary.VB6Methods.Len6(Replace(glbMascaraContabil, ".", ""))
            ' Pads with trailing zeros until the length equals the mask's count of non-dot
            ' characters. Example: for a mask 9.9.99 the target is 4, so an unmasked 12 becomes
            ' 1200. A value already that long or longer is left untouched, not truncated.
            lfsMascaraPlanoConta = lfsMascaraPlanoConta & "0"
        End While

        ' Colocar Mascara
        lfsMascaraPlanoConta = supEditaMascara(lfsMascaraPlanoConta, glbMascaraContabil)

        ' Holds the padded digits after supEditaMascara has laid them back into
        ' glbMascaraContabil's layout.
        Return lfsMascaraPlanoConta

    End Function
    ''' <summary>
    ''' Searches all accounts (enuTipoBusca.Todas) and returns the match through parPlanoconta.
    ''' parMensagemErro is never set here, so a failure shows only as False or an exception.
    ''' </summary>
    Private Function IPlanoContaNegocioServico_ObterPlanoContaPorCodigo(parCodigoPlanoConta As String, ByRef parPlanoconta As IPlanoContaNegocio, ByRef parMensagemErro As String) As Boolean Implements IPlanoContaNegocioServico.ObterPlanoContaPorCodigo

        If Not funConstrutorFoiChamado() Then Return False

        If Not glfPlanoContaSistemaDAO.ObterPlanoContaPorCodigo(parCodigoPlanoConta, enuTipoBusca.Todas, parPlanoconta) Then Return False

        Return True

    End Function
    ''' <summary>
    ''' The same lookup keyed by id; ObterPlanoContaPorIDSistema makes the identical DAO call inside
    ''' a Try.
    ''' </summary>
    Private Function IPlanoContaNegocioServico_ObterPlanoContaPorID(parIDPlanoConta As Integer, ByRef parPlanoconta As IPlanoContaNegocio, ByRef parMensagemErro As String) As Boolean Implements IPlanoContaNegocioServico.ObterPlanoContaPorID

        If Not funConstrutorFoiChamado() Then Return False

        If Not glfPlanoContaSistemaDAO.ObterPlanoContaPorId(parIDPlanoConta, enuTipoBusca.Todas, parPlanoconta) Then Return False

        Return True

    End Function
    Private Function IPlanoContaNegocioServico_ObterHierarquiaPlanoContaPorID(paIdPlanoContaSistema As Integer, ByRef parListaContasHierarquia As Dictionary(Of Integer, IPlanoContaNegocio)) As Boolean Implements IPlanoContaNegocioServico.ObterHierarquiaPlanoContaPorID
        Try
            If Not funConstrutorFoiChamado() Then Return False

            ' Replaces the caller's dictionary reference with the one the DAO builds, rather than
            ' adding to the dictionary passed in.
            parListaContasHierarquia = glfPlanoContaSistemaDAO.ObterHierarquiaPlanoContaPorId(paIdPlanoContaSistema, enuTipoBusca.Todas)

            Return True

        Catch ex As Exception
            Throw New Exception("Number: " & CStr(Err.Number) & " - Source: " & Err.Source & " - Description: " & Err.Description)

        End Try

    End Function
    Private Function IPlanoContaNegocioServico_ObterPlanoContaPorIDSistema(paIdPlanoContaSistema As Integer, ByRef parPlanoconta As IPlanoContaNegocio, ByRef parMensagemErro As String) As Boolean Implements IPlanoContaNegocioServico.ObterPlanoContaPorIDSistema
        Try
            If Not funConstrutorFoiChamado() Then Return False

            If Not glfPlanoContaSistemaDAO.ObterPlanoContaPorId(paIdPlanoContaSistema, enuTipoBusca.Todas, parPlanoconta) Then Return False

            Return True

        Catch ex As Exception
            Throw New Exception("Number: " & CStr(Err.Number) & " - Source: " & Err.Source & " - Description: " & Err.Description)

        End Try

    End Function
    ''' <summary>
    ''' The child lookups differ only in the filter handed to the DAO. This one uses Todas, the
    ''' Relacionados variant uses Relacionadas and the NaoRelacionados variant uses NaoRelacionadas;
    ''' the whole-list methods split the same way.
    ''' </summary>
    Private Function IPlanoContaNegocioServico_ObterPlanoContaFilhosPorCodigoPai(parCodigoPlanoContaPai As String, ByRef parPlanoContasFilhas As Microsoft.VisualBasic.Collection) As Boolean Implements IPlanoContaNegocioServico.ObterPlanoContaFilhosPorCodigoPai

        If Not funConstrutorFoiChamado() Then Return False

        If Not glfPlanoContaSistemaDAO.ObterPlanoContasFilhasPorCodigoPai(parCodigoPlanoContaPai, enuTipoBusca.Todas, parPlanoContasFilhas) Then Return False

        Return True

    End Function
    ''' <summary>
    ''' The DAO call for parentless accounts takes no search filter.
    ''' </summary>
    Private Function IPlanoContaNegocioServico_ObterPlanoContasSemPai(parPlanoContas As Microsoft.VisualBasic.Collection) As Boolean Implements IPlanoContaNegocioServico.ObterPlanoContasSemPai

        If Not funConstrutorFoiChamado() Then Return False

        If Not glfPlanoContaSistemaDAO.ObterPlanoContasSemPai(parPlanoContas) Then Return False

        Return True

    End Function
    Private Function IPlanoContaNegocioServico_ObterTodosPlanoConta(parPlanoContas As Microsoft.VisualBasic.Collection) As Boolean Implements IPlanoContaNegocioServico.ObterTodosPlanoConta
        If Not funConstrutorFoiChamado() Then Return False

        If Not glfPlanoContaSistemaDAO.ObterPlanoContas(enuTipoBusca.Todas, parPlanoContas) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Reuses ObterTodosPlanoConta, then indexes the result by planoConta.idPlanoConta into the
    ''' caller's dictionary, which must not be Nothing. Entries already present are kept, and when
    ''' two accounts share an id only the first is added. Members are reached late-bound because the
    ''' loop variable comes untyped from a Collection.
    ''' </summary>
    Public Function ObterDicionarioTodosPlanoConta(parPlanoconta As Dictionary(Of Integer, IPlanoContaNegocio)) As Boolean Implements IPlanoContaNegocioServico.ObterDicionarioTodosPlanoConta
        Dim lfcPlanoContas As New Microsoft.VisualBasic.Collection

        If Not IPlanoContaNegocioServico_ObterTodosPlanoConta(lfcPlanoContas) Then Return False

        For Each lfoPlanoConta In lfcPlanoContas
            If Not parPlanoconta.ContainsKey(lfoPlanoConta.planoConta.idPlanoConta) Then
                parPlanoconta.Add(lfoPlanoConta.planoConta.idPlanoConta, lfoPlanoConta)
            End If
        Next

        Return True
    End Function
    Private Function IPlanoContaNegocioServico_ObterPlanoContaFilhosRelacionadosPorCodigoPai(parCodigoPlanoContaPai As String, ByRef parPlanoContasFilhas As Microsoft.VisualBasic.Collection) As Boolean Implements IPlanoContaNegocioServico.ObterPlanoContaFilhosRelacionadosPorCodigoPai
        If Not funConstrutorFoiChamado() Then Return False

        If Not glfPlanoContaSistemaDAO.ObterPlanoContasFilhasPorCodigoPai(parCodigoPlanoContaPai, enuTipoBusca.Relacionadas, parPlanoContasFilhas) Then Return False

        Return True
    End Function
    Private Function IPlanoContaNegocioServico_ObterPlanoContaRelacionados(parPlanoContas As Microsoft.VisualBasic.Collection) As Boolean Implements IPlanoContaNegocioServico.ObterPlanoContaRelacionados
        If Not funConstrutorFoiChamado() Then Return False

        If Not glfPlanoContaSistemaDAO.ObterPlanoContas(enuTipoBusca.Relacionadas, parPlanoContas) Then Return False

        Return True
    End Function
    Private Function IPlanoContaNegocioServico_ObterPlanoContaFilhosNaoRelacionadosPorCodigoPai(parCodigoPlanoContaPai As String, ByRef parPlanoContasFilhas As Microsoft.VisualBasic.Collection) As Boolean Implements IPlanoContaNegocioServico.ObterPlanoContaFilhosNaoRelacionadosPorCodigoPai

        If Not funConstrutorFoiChamado() Then Return False

        If Not glfPlanoContaSistemaDAO.ObterPlanoContasFilhasPorCodigoPai(parCodigoPlanoContaPai, enuTipoBusca.NaoRelacionadas, parPlanoContasFilhas) Then Return False

        Return True

    End Function

    Private Function IPlanoContaNegocioServico_ObterPlanoContaNaoRelacionados(parPlanoContas As Microsoft.VisualBasic.Collection) As Boolean Implements IPlanoContaNegocioServico.ObterPlanoContaNaoRelacionados

        If Not funConstrutorFoiChamado() Then Return False

        If Not glfPlanoContaSistemaDAO.ObterPlanoContas(enuTipoBusca.NaoRelacionadas, parPlanoContas) Then Return False

        Return True

    End Function
    Private Function IPlanoContaNegocioServico_ObterTodosPlanoContaAnaliticos(parPlanoContas As Microsoft.VisualBasic.Collection) As Boolean Implements IPlanoContaNegocioServico.ObterTodosPlanoContaAnaliticos
        Throw New Exception("PlanoContaSistemaServico - Método não implementado.")
    End Function
    Private Function IPlanoContaNegocioServico_RelacionarAutomaticamenteNegocioESistema(ByRef parAtualizaProgresso As IAtualizarProgresso, parRelacionarTodasContas As Boolean) As Boolean Implements IPlanoContaNegocioServico.RelacionarAutomaticamenteNegocioESistema
        Throw New Exception("PlanoContaSistemaServico - Método não implementado.")
    End Function
    Private Function IPlanoContaNegocioServico_DuplicarRelacionamentoVigenciaAnterior(parRelacionarTodasContas As Boolean) As Boolean Implements IPlanoContaNegocioServico.DuplicarRelacionamentoVigenciaAnterior
        Throw New Exception("PlanoContaSistemaServico - Método não implementado.")
    End Function
    Private Function IPlanoContaNegocioServico_RelacionarAutomaticamenteSugeridos() As Boolean Implements IPlanoContaNegocioServico.RelacionarAutomaticamenteSugeridos
        Throw New Exception("PlanoContaSistemaServico - Método não implementado.")
    End Function
    Private Function IPlanoContaNegocioServico_RemoverTodosRelacionamentos(parExcluirTodosRelacionamentos As Boolean) As Boolean Implements IPlanoContaNegocioServico.RemoverTodosRelacionamentos
        Throw New Exception("PlanoContaSistemaServico - Método não implementado.")
    End Function
    Private Function IPlanoContaNegocioServico_SQLObterTodosPlanoContaAnaliticos() As String Implements IPlanoContaNegocioServico.SQLObterTodosPlanoContaAnaliticos
        ' The SQL-text members call the DAO without the guard, so Inicializar must already have
        ' run or the DAO field is Nothing. This member and SQLObterTodosPlanoConta return the same
        ' text.
        Return glfPlanoContaSistemaDAO.SQLObterPlanoContasVinculadas(enuTipoBusca.Todas)
    End Function
    Private Function IPlanoContaNegocioServico_SQLObterTodosPlanoConta() As String Implements IPlanoContaNegocioServico.SQLObterTodosPlanoConta
        Return glfPlanoContaSistemaDAO.SQLObterPlanoContasVinculadas(enuTipoBusca.Todas)
    End Function
    Private Function IPlanoContaNegocioServico_SQLObterTodosPlanoContaAnaliticosOrdenados() As String Implements IPlanoContaNegocioServico.SQLObterTodosPlanoContaAnaliticosOrdenados
        ' Same query with a fixed ORDER BY cdContaContabil appended.
        Return glfPlanoContaSistemaDAO.SQLObterPlanoContasVinculadas(enuTipoBusca.Todas) & " ORDER BY cdContaContabil "
    End Function
    Private Function IPlanoContaNegocioServico_ExistePlanoContaRelacionado() As Boolean Implements IPlanoContaNegocioServico.ExistePlanoContaRelacionado
        ' Also unguarded; the answer comes straight from the DAO property.
        Return glfPlanoContaSistemaDAO.ExistePlanoContaRelacionada
    End Function
    ''' <summary>
    ''' Returns True or throws and never returns False, so the callers' Return False after it never
    ''' fires for a missing initialization. Only the date is checked, not whether the DAO exists.
    ''' </summary>
    Private Function funConstrutorFoiChamado() As Boolean

        Try
            If glfDataVigencia <= #12/30/1899# Then
                Throw New Exception("PlanoContaReceitaSistemaServico - O método Inicializar() não foi chamado")
            End If

            Return True

        Catch ex As Exception
            ' The not-initialized throw above is caught here and rewrapped, so callers find its
            ' text inside the Description part of the message.
            Throw New Exception("Number: " & CStr(Err.Number) & " - Source: " & Err.Source & " - Description: " & Err.Description)

        End Try

    End Function
    ''' <summary>
    ''' Returns the DAO's query for all linked accounts and, when a field is given, appends ORDER BY
    ''' with that text as is. For example, cdContaContabil yields the query followed by ORDER BY
    ''' cdContaContabil. SQLObterTodosPlanoConta below builds identical text, and neither runs the
    ''' guard.
    ''' </summary>
    Public Function SQLObterTodasPlanoContasAnaliticas(Optional parCampoOrdenacao As String = "") As String

        Dim lfsSQL As String

        lfsSQL = glfPlanoContaSistemaDAO.SQLObterPlanoContasVinculadas(enuTipoBusca.Todas)

        If parCampoOrdenacao <> "" Then
            lfsSQL &= " ORDER BY " & parCampoOrdenacao
        End If

        Return lfsSQL

    End Function
    Public Function SQLObterTodosPlanoConta(Optional parCampoOrdenacao As String = "") As String

        Dim lfsSQL As String

        lfsSQL = glfPlanoContaSistemaDAO.SQLObterPlanoContasVinculadas(enuTipoBusca.Todas)

        If parCampoOrdenacao <> "" Then
            lfsSQL &= " ORDER BY " & parCampoOrdenacao
        End If

        Return lfsSQL

    End Function
    Public Function ObterDadosPlanoConta(parCodigoPlanoConta As String, ByRef parPlanoconta As IPlanoContaNegocio) As Boolean Implements IPlanoContaNegocioServico.ObterDadosPlanoConta
        Throw New Exception("PlanoContaSistemaServico - Método não implementado.")
    End Function
    Public Function ObterDadosPlanoContaPorID(parIdPlanoConta As Integer, ByRef parPlanoconta As IPlanoContaNegocio) As Boolean Implements IPlanoContaNegocioServico.ObterDadosPlanoContaPorID
        Throw New Exception("PlanoContaSistemaServico - Método não implementado.")
    End Function
    Public Function ObterCodigoCCMSCPorID(parIdPlanoConta As Integer) As Integer Implements IPlanoContaNegocioServico.ObterCodigoCCMSCPorID
        Throw New Exception("PlanoContaSistemaServico - Método não implementado.")
    End Function
    Public Function SQLObterContasVinculadasPorCodigoMSC(parNivelContabilMSC As String) As String Implements IPlanoContaNegocioServico.SQLObterContasVinculadasPorCodigoMSC
        Throw New Exception("PlanoContaSistemaServico - Método não implementado.")
    End Function
    Public Function SQLObterJOIN_PlanoMSCVinculadoPorContaContabil(parCampoJoin As String) As String Implements IPlanoContaNegocioServico.SQLObterJOIN_PlanoMSCVinculadoPorContaContabil
        Throw New Exception("PlanoContaSistemaServico - Método não implementado.")
    End Function
    Public Function BuscaRelacionadoPorIdSistema(parIdPlanoContaSistema As Integer, ByRef parPlanoContaNegocioCollection As Microsoft.VisualBasic.Collection) As IPlanoContaNegocio Implements IPlanoContaNegocioServico.BuscaRelacionadoPorIdSistema
        Throw New Exception("PlanoContaSistemaServico - Método não implementado.")
    End Function
    Public Function BuscaSugeridoPorIdSistema(parIdPlanoContaSistema As Integer, ByRef parPlanoContaNegocioCollection As Microsoft.VisualBasic.Collection) As IPlanoContaNegocio Implements IPlanoContaNegocioServico.BuscaSugeridoPorIdSistema
        Throw New Exception("PlanoContaSistemaServico - Método não implementado.")
    End Function
    Public Function ObterTipoRelacionamento(parListaPlanoContaSistema As Microsoft.VisualBasic.Collection, parPlanoContaSistema As IPlanoContaNegocio, parPlanoContaNegocio As IPlanoContaNegocio) As Short Implements IPlanoContaNegocioServico.ObterTipoRelacionamento
        Throw New Exception("PlanoContaSistemaServico - Método não implementado.")
    End Function
    ''' <summary>
    ''' Walks up from the given account's parent and collects each ancestor nearest first, keyed by
    ''' its id as a trimmed string. Each parent is swapped for its full entry in
    ''' parListaTodasPlanoConta, whose items must be PlanoContaSistema. Example: for account 5 under
    ''' 3 under 1, where 1's parent id is 0, the result is 3, then 1.
    ''' </summary>
    Public Function ObterHierarquiaPaiPlanoConta(parListaTodasPlanoConta As Microsoft.VisualBasic.Collection, parPlanoConta As IPlanoContaNegocio) As Microsoft.VisualBasic.Collection Implements IPlanoContaNegocioServico.ObterHierarquiaPaiPlanoConta
        Dim lfcHierarquiaPlanoConta As New Microsoft.VisualBasic.Collection
        Dim lfoPlanoContaPai As PlanoContaSistema = parPlanoConta.PlanoContaPai

        ' With no parent, the null-conditional compare yields Nothing, which If treats as False.
        ' Collection.Item raises an error when the parent id is not a key of the list.
        If lfoPlanoContaPai?.planoConta.idPlanoConta > 0 Then
            lfoPlanoContaPai = parListaTodasPlanoConta.Item(Trim(lfoPlanoContaPai?.planoConta.idPlanoConta))
        End If

        While lfoPlanoContaPai IsNot Nothing
            lfcHierarquiaPlanoConta.Add(lfoPlanoContaPai, Trim(lfoPlanoContaPai.planoConta.idPlanoConta))

            ' The walk stops once a node has no parent or a parent id that is not above zero.
            If lfoPlanoContaPai.PlanoContaPai?.planoConta.idPlanoConta > 0 Then
                If parListaTodasPlanoConta.Contains(Trim(lfoPlanoContaPai.PlanoContaPai?.planoConta.idPlanoConta)) Then
                    lfoPlanoContaPai = parListaTodasPlanoConta.Item(Trim(lfoPlanoContaPai.PlanoContaPai?.planoConta.idPlanoConta))
                End If
            Else
                lfoPlanoContaPai = Nothing
            End If
        End While

        Return lfcHierarquiaPlanoConta
    End Function
    Public Function ObterPlanoContaSugerido(paridPlanoContaSistema As Integer, parPlanoContaNegocioCollection As Microsoft.VisualBasic.Collection, parPlanoContaSistemaCollection As Microsoft.VisualBasic.Collection, parConsideraSomenteDetalhadas As Boolean, parCarregaRelacionadoDoPai As Boolean) As IPlanoContaNegocio Implements IPlanoContaNegocioServico.ObterPlanoContaSugerido
        Throw New Exception("PlanoContaSistemaServico - Método não implementado.")
    End Function

    Private Function IPlanoContaNegocioServico_GravarRelacionamentoContaDesdobrada(paridPlanoContaSistema As Integer, parDtAlteracao As Date, ByRef parMensagem As String) As Boolean Implements IPlanoContaNegocioServico.GravarRelacionamentoContaDesdobrada
        Throw New Exception("PlanoContaSistemaServico - Método não implementado.")
    End Function
    ''' <summary>
    ''' Checks that parCdContaCorrenteTC is a code the account's siblings already use. Example:
    ''' siblings using 10 and 20 accept 20, but 30 is rejected and parContasMensagem becomes 10,20.
    ''' An id missing from the collection, an account without a parent or an empty code set all
    ''' return True.
    ''' </summary>
    Public Function ValidarContaCorrenteTC(parIdPlanoContaSistema As Integer, parPlanoContaSistemaCollection As Microsoft.VisualBasic.Collection, parCdContaCorrenteTC As Integer, ByRef parContasMensagem As String) As Boolean Implements IPlanoContaNegocioServico.ValidarContaCorrenteTC
        Dim lfoPlanoContaAnterior As IPlanoContaNegocio
        Dim lfoPlanoConta As IPlanoContaNegocio
        Dim lfiCdContaCorrenteTC As New List(Of Integer)

        If parPlanoContaSistemaCollection.Contains(Trim(parIdPlanoContaSistema.ToString)) Then

            lfoPlanoContaAnterior = parPlanoContaSistemaCollection.Item(Trim(parIdPlanoContaSistema))

            If (lfoPlanoContaAnterior.PlanoContaPai IsNot Nothing) Then
                ' Gathers the distinct cdContaCorrenteTC of every account whose parent has the
                ' same CodigoPlanoConta as the target's parent. The target itself is included, and
                ' accounts without a parent are skipped.
                For Each lfoPlanoConta In parPlanoContaSistemaCollection
                    If lfoPlanoConta.PlanoContaPai IsNot Nothing Then
                        If lfoPlanoConta.PlanoContaPai.planoConta.CodigoPlanoConta.Equals(lfoPlanoContaAnterior.PlanoContaPai.planoConta.CodigoPlanoConta) AndAlso lfiCdContaCorrenteTC.Contains(lfoPlanoConta.planoConta.cdContaCorrenteTC) = False Then
                            lfiCdContaCorrenteTC.Add(lfoPlanoConta.planoConta.cdContaCorrenteTC)
                        End If
                    End If
                Next
            End If

            ' Nothing is rejected when no sibling code was gathered, and parContasMensagem is
            ' written only on a rejection.
            If lfiCdContaCorrenteTC.Count > 0 Then
                If Not lfiCdContaCorrenteTC.Contains(parCdContaCorrenteTC) Then
                    parContasMensagem = String.Join(",", lfiCdContaCorrenteTC.ToArray())
                    Return False
                End If
            End If
        End If

        Return True
    End Function
End Class
