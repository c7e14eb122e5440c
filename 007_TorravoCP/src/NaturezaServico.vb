' Rebuilds and stores the parent–child hierarchy of revenue and expense natureza codes for a given
' validity date and origin, formats codes against the mask in force, resolves level ids, and
' manages code correspondence lists between two exercise years. Inicializar must run first,
' because it sets the validity date, origin and relationship type and loads the level list that
' the other methods read from the class fields. Each rebuild method fetches every natureza through
' a DAO chosen by origin and links each code to its parent in memory through
' AtualizarHierarquiaNatureza. It then writes each node through
' NaturezaDAO.GravarNaturezaHierarquia. The correspondence methods split a combined origin-type
' enum into its type and origin, insert a header and its list of code pairs, and read stored pairs
' back into a dictionary.
Option Explicit On
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary.VB6Methods
Imports GARMETIX.Financeira.Dominio.Core
Imports SULibrary
Imports SULibrary.modSULIB

''' <summary>
''' Holds the state that Inicializar sets and the other methods share. A new instance keeps default
''' field values until Inicializar runs, so any method that reads a field depends on that call
''' having happened first.
''' </summary>
Public Class NaturezaServico
    ''' <summary>
    ''' Validity date set in Inicializar. It filters the level list in
    ''' funObterIdNaturezaNivelPorNumeroNivel and starts the mask lookup and the related-natureza
    ''' check. The rebuild methods use their own date parameter instead of this field.
    ''' </summary>
    Private glfDataVigencia As Date
    ''' <summary>
    ''' Created empty in Inicializar and filled with the mask in force on each call to
    ''' ObterNaturezaFormatada, so it holds the mask from the latest call. It is Nothing until
    ''' Inicializar runs.
    ''' </summary>
    Private glfNaturezaVigencia As clsNaturezaVigencia
    ''' <summary>
    ''' Every natureza level, loaded once in Inicializar. Each level-id lookup scans it from the
    ''' start.
    ''' </summary>
    Private glfListaNaturezaNivel As Collection
    ''' <summary>
    ''' Origin passed to Inicializar. It is used to initialise DAOs and services and is the origin
    ''' written by RecriaHierarquiaDespesa and RecriaHierarquiaReceita. The PorOrigemNatureza
    ''' variants write their own parameter instead.
    ''' </summary>
    Private glfOrigemNatureza As enuOrigemNatureza
	
    ''' <summary>
    ''' Define o tipo de relacionamento o carregar a hierarquia
    ''' <example>glfTipoRelacionamento = enuTipoRelacionamento.Usuario</example>
    ''' </summary>
    ''' <remarks></remarks>
	Private glfTipoRelacionamento As enuTipoRelacionamento

    ''' <summary>
    ''' Does nothing. Callers must call Inicializar before any method that reads the class fields.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Prepares the instance and returns True. It returns False when the level list cannot be
    ''' loaded, and exceptions are re-raised to the caller through Err.Raise.
    ''' </summary>
    Public Function Inicializar(ByVal parDataVigencia As Date, ByVal parOrigemNatureza As enuOrigemNatureza) As Boolean
        Try
            glfDataVigencia = parDataVigencia
            ' Created here so that ObterNaturezaFormatada has an object to fill. Calling
            ' Inicializar again replaces both this object and the level list.
            glfNaturezaVigencia = New clsNaturezaVigencia

            Dim objNaturezaDAO As New NaturezaDAO
            glfListaNaturezaNivel = New Collection
            ' If the load fails, the function returns False with the date and mask object already
            ' reset, while origin and relationship type keep their earlier values.
            If Not objNaturezaDAO.ObterTodosNaturezaNivel(glfListaNaturezaNivel) Then
                Inicializar = False
                Exit Function
            End If
            ' Origin is stored only after the level list loads, so it stays unchanged when the
            ' load fails.
            glfOrigemNatureza = parOrigemNatureza

            ' The licence check sets the relationship type that every DAO in this class is
            ' initialised with: Usuario when it returns True, BaseOrigem otherwise.
            ' existeNaturezaRelacionada repeats the same check on its own.
            If fugLicencaUsoCliente() Then
                glfTipoRelacionamento = enuTipoRelacionamento.Usuario
            Else
                glfTipoRelacionamento = enuTipoRelacionamento.BaseOrigem
            End If
            Inicializar = True
            ' Exit Function keeps the True result from being replaced by the False assignment
            ' after the Try block.
            Exit Function
        Catch e As Exception
            ' Re-raises using the current Err values, so callers receive an error rather than a
            ' False result.
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

        Inicializar = False
    End Function

    ''' <summary>
    ''' Rewrites each code in place by inserting a dot after its third character. For example,
    ''' 1234567 becomes 123.4567. A code of three characters or fewer gains a trailing dot, because
    ''' Mid from position 4 returns an empty string.
    ''' </summary>
    Public Sub subCorrigirMascaraParaHierarquinaNatureza(ByVal parColecaoNatureza As Collection)
        Dim strNatureza As String = ""

        Try
            ' The collection must hold Natureza objects. Any other element makes the loop cast
            ' fail, and that error is re-raised.
            For Each objNatureza As Natureza In parColecaoNatureza
                strNatureza = objNatureza.CodigoNatureza
                strNatureza = Left(strNatureza, 3) & "." & Mid(strNatureza, 4)
                ' The new text is written back onto the same object, so the caller's collection
                ' holds the reformatted codes afterwards.
                objNatureza.CodigoNatureza = strNatureza

                ' Runs validation on the reformatted code. Its Boolean result does not affect the
                ' loop, so every element is processed.
                objNatureza.NaturezaEhValida()
            Next
        Catch e As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Sub
	
	''' <summary>
	''' Links every natureza in the collection to its parent in memory and returns the same
	''' collection object, now changed; nothing is written to storage here. Three passes are needed.
	''' All nodes must be indexed before any child looks up its parent, and types can only be
	''' settled once every link exists.
	''' </summary>
	Public Function AtualizarHierarquiaNatureza(ByVal parColecaoNatureza As Collection) As Collection
		Try
            Dim objNaturezaNegocio As INaturezaNegocio
            Dim objNaturezaPai As Natureza
			
            ' Maps each code to its Natureza object for the parent lookup. Add throws on a
            ' repeated code, so two entries with the same code end the whole call through the
            ' exception handler.
            Dim ColecaoNatureza As Dictionary(Of String, Natureza) = New Dictionary(Of String, Natureza)

            For Each objNaturezaNegocio In parColecaoNatureza
                ' Every node starts with Tipo A before linking. The third pass calls AtualizaTipo
                ' on each node after all the links are made.
                objNaturezaNegocio.Natureza.Tipo = "A"
                ColecaoNatureza.Add(objNaturezaNegocio.Natureza.CodigoNatureza, objNaturezaNegocio.Natureza)
            Next

            ' Second pass. It runs only after the index is complete, so a parent listed after its
            ' child in the collection is still found.
            For Each objNaturezaNegocio In parColecaoNatureza
                ' Each child is validated before its parent code is computed from it.
                objNaturezaNegocio.Natureza.NaturezaEhValida()

                ' A temporary Natureza carries the computed parent code through validation so that
                ' the code can be used as the dictionary key.
                objNaturezaPai = New Natureza
                objNaturezaPai.CodigoNatureza = objNaturezaNegocio.Natureza.CalcularCodigoPai()
                objNaturezaPai.NaturezaEhValida()

                ' If the parent code is not in the index, for example for a top-level code or a
                ' parent the DAO did not return, the node stays unlinked and its ascendants are
                ' not computed.
                If ColecaoNatureza.ContainsKey(objNaturezaPai.CodigoNatureza) Then
                    ' The indexed object replaces the temporary one. The child is therefore
                    ' attached to the instance that sits in the collection and is written later.
                    objNaturezaPai = ColecaoNatureza.Item(objNaturezaPai.CodigoNatureza)
                    objNaturezaPai.funAdicionaFilha(objNaturezaNegocio.Natureza)
                    ' Ascendants are computed right after the node is attached to its parent.
                    objNaturezaNegocio.Natureza.funCalcularTodosAscendentes()
                End If

            Next

            ' Third pass, which runs after every parent–child link in the set exists.
            For Each objNaturezaNegocio In parColecaoNatureza
                objNaturezaNegocio.Natureza.AtualizaTipo()
            Next

            ' Because the argument itself is returned, callers that assign the result get back the
            ' same Collection they passed in.
            Return parColecaoNatureza
		Catch ex As Exception
            ' Exceptions are passed to the shared handler instead of being re-raised directly.
            Call TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
		End Try
	End Function
	
	''' <summary>
    ''' Retirando o controle de transaçao, onde passará a ser de responsabilidade do método chamador 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
	Public Function RecriaHierarquiaDespesa(ByVal parDataVigencia As Date,
                                            Optional parValidarRelacinamentoComSistema As Boolean = True) As Boolean
        ' Declared outside the Try so Finally can close it. It stays Nothing when there is nothing
        ' to write or when an error occurs before it is created.
        Dim objBarraProgresso As BarraProgresso
        Try
            Dim objNaturezaDespesaSiopeDAO As New NaturezaDespesaSiopeDAO
            Dim colecaNaturezaDespesaSiope As New Collection
            Dim colecaoTipoSubtipoSiope As New Collection
            Dim colecaoNaturezaDespesaSiope As New Collection
            Dim objNaturezaDAO As New NaturezaDAO

            Dim bimestre As Integer
            Dim dataVigencia As Date

            ' Builds the end of the DAO date range from the bimester of parDataVigencia's month.
            ' ObterBimestreMes maps the month to a bimester, and ObterUltimoDiaBimestre returns
            ' the date used as the end of the range.
            bimestre = modCalendario.ObterBimestreMes(Month(parDataVigencia))
            dataVigencia = ObterUltimoDiaBimestre(bimestre, 0)
			
            ' Initialisation failures go to the shared handler with a fixed message instead of
            ' returning False directly.
            If Not objNaturezaDespesaSiopeDAO.Inicializar(parDataVigencia, dataVigencia, glfTipoRelacionamento, False) Then
				Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inicializar a classe.")
			End If

            ' NaturezaDAO is set up for expense codes with the class's origin and relationship
            ' type. It is the object that writes each node further down.
            If Not objNaturezaDAO.Inicializar(enuTipoNatureza.Despesa, parDataVigencia, glfOrigemNatureza, glfTipoRelacionamento) Then
				Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inicializar a classe.")
			End If

            ' True limits the fetch to naturezas related to the system. False, which
            ' RecriaHierarquiaDespesaPorOrigemNatureza passes, fetches them without that check.
            ' Both branches ask for every code at both levels with an empty filter.
            If parValidarRelacinamentoComSistema Then
                If Not objNaturezaDespesaSiopeDAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Ambas, colecaNaturezaDespesaSiope, "") Then
                    Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível obter as naturezas.")
                End If
            Else
                If Not objNaturezaDespesaSiopeDAO.ObterNaturezaSemValidarNaturezaRelacionadaComSistema(enuTipoBusca.Todas, enuNivelNatureza.Ambas, colecaNaturezaDespesaSiope, "") Then
                    Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível obter as naturezas.")
                End If
            End If			

            ' Links the fetched set in memory. The returned collection is the same one filled
            ' above.
            colecaoNaturezaDespesaSiope = Me.AtualizarHierarquiaNatureza(colecaNaturezaDespesaSiope)
			
            ' The progress bar is created only for a non-empty set, which is why Finally checks it
            ' for Nothing.
            If colecaoNaturezaDespesaSiope.Count > 0 Then
				' The bar's total is the item count, and it advances once per written node.
				objBarraProgresso = New BarraProgresso("Gravando hierarquia da natureza", colecaoNaturezaDespesaSiope.Count)
				
				' Each item is cast to INaturezaNegocio, and only its Natureza part is written.
				For Each objNaturezaDespesaSiope As INaturezaNegocio In colecaoNaturezaDespesaSiope
                    ' Each node is written with the class's own origin. The caller owns the
                    ' surrounding transaction.
                    objNaturezaDAO.GravarNaturezaHierarquia(objNaturezaDespesaSiope.Natureza, glfOrigemNatureza)
                    Call objBarraProgresso.Incrementa
                Next
			End If
			
			RecriaHierarquiaDespesa = True
        Catch ex As Exception
            ' Errors go to the shared handler, and the function reports False if control returns
            ' here.
            Call TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            RecriaHierarquiaDespesa = False
        Finally
            ' Closes the bar on both success and failure.
            If objBarraProgresso Is Nothing = False Then
                objBarraProgresso.Finaliza()
            End If
        End Try
    End Function
	
	''' <summary>
    ''' Retirando o controle de transaçao, onde passará a ser de responsabilidade do método chamador 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
	Public Function RecriaHierarquiaReceita(ByVal parDataVigencia As Date, 
                                            Optional parValidarRelacinamentoComSistema As Boolean = True) As Boolean
        ' Uses unstructured error handling. Every failed step jumps to trataErro, which re-raises
        ' the current Err values. The success path leaves through Return True before reaching the
        ' label.
        On Error GoTo trataErro
            ' Unlike the expense version, the revenue DAO is initialised with the validity date
            ' and relationship type only, with no end date.
            Dim objNaturezaReceitaSiopeDAO As New NaturezaReceitaSiopeDAO
            Dim colecaoNaturezaReceitaSiope As New Collection
            Dim colecaoTipoSubtipoSiope As New Collection
            Dim colecaoNaturezaReceitaSiopeRetorno As New Collection
            Dim objNaturezaDAO As New NaturezaDAO
			
            'Inicializa NaturezaReceita
            If Not objNaturezaReceitaSiopeDAO.Inicializar(parDataVigencia, glfTipoRelacionamento) Then
                GoTo trataErro
            End If
			
			'Inicializa NaturezaDAO Vigente (Receita)
            If Not objNaturezaDAO.Inicializar(enuTipoNatureza.Receita, parDataVigencia, glfOrigemNatureza, glfTipoRelacionamento) Then
                GoTo trataErro
            End If

            ' Makes the same choice as RecriaHierarquiaDespesa between the related-only fetch and
            ' the unchecked fetch, for every code at both levels.
            If parValidarRelacinamentoComSistema Then
                If Not objNaturezaReceitaSiopeDAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Ambas, colecaoNaturezaReceitaSiope, "") Then
                    GoTo trataErro
                End If
            Else
                If Not objNaturezaReceitaSiopeDAO.ObterNaturezaSemValidarNaturezaRelacionadaComSistema(enuTipoBusca.Todas, enuNivelNatureza.Ambas, colecaoNaturezaReceitaSiope, "") Then
                    GoTo trataErro
                End If
            End If
            
            ' The result is the same collection as colecaoNaturezaReceitaSiope, after linking.
            colecaoNaturezaReceitaSiopeRetorno = Me.AtualizarHierarquiaNatureza(colecaoNaturezaReceitaSiope)
			
            ' Unlike the expense version, no progress bar is shown. Each node is written with the
            ' class's origin.
            For Each objNaturezaReceitaSiope As INaturezaNegocio In colecaoNaturezaReceitaSiopeRetorno
                objNaturezaDAO.GravarNaturezaHierarquia(objNaturezaReceitaSiope.Natureza, glfOrigemNatureza)
            Next
			
            ' Leaves before the trataErro label, so a successful run raises nothing.
            Return True

' Reached only through GoTo or a runtime error, because Return True exits first.
trataErro:
        Err.Raise(Err.Number, Err.Source, Err.Description)
	End Function

	''' <summary>
    ''' Método criado com a opção de utilizar somente a natureza, podendo ser reutilizada para demais métodos sem depender de objeto
    ''' </summary>
    ''' <param name="parNatureza"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function EhNaturezaValida(ByVal parNatureza As String) As Boolean

        ' Wraps the bare code string in a temporary Natureza so the object's own validation
        ' decides the result. Nothing else on the object is used.
        Dim objNatureza As Natureza
        objNatureza = New Natureza
        objNatureza.CodigoNatureza = parNatureza

        EhNaturezaValida = objNatureza.NaturezaEhValida()

    End Function
	
	''' <summary>
    ''' 'Retorna a natureza na máscara do período vigente 
    ''' </summary>
    ''' <param name="parNatureza"></param>
    ''' <param name="parTipoNatureza"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
	Public Function ObterNaturezaFormatada(ByVal parNatureza As String, ByVal parTipoNatureza As enuTipoNatureza) As String
		
		' 'Retorna a natureza na máscara do período vigente
		Dim objNaturezaVigenciaSRV As New clsNaturezaVigenciaSRV
		' The service is rebuilt on every call from the class's date and origin, so Inicializar
		' must have run first. ObterMascaraVigente fills glfNaturezaVigencia with the mask for the
		' given type, replacing the mask from any earlier call.
		Call objNaturezaVigenciaSRV.Inicializar(glfDataVigencia, glfOrigemNatureza)
		Call objNaturezaVigenciaSRV.ObterMascaraVigente(glfNaturezaVigencia, parTipoNatureza)
		
		Dim nat As String
        Dim tamanhoOriginal As Short

        ' Removes the mask from the input so its digits can be padded. supTiraMascara also returns
        ' a length through tamanhoOriginal.
        nat = supTiraMascara(parNatureza, tamanhoOriginal)

        ' enquanto o tamanh da nat for menor que o tamanho da mascara, completar com zero a direita.
        ' ex: se mascara é 9.99.99.99 (tamanho 11)
        '   a) 7      tamanho 1 e mascara o tamanho é 8 (retirando os pontos) então vai incluir 7 zeros  = 70000000
        '   b) 70     tamanho 2 e mascara o tamanho é 8 (retirando os pontos) então vai incluir 6 zeros  = 70000000
        '   a) 70000  tamanho 5 e mascara o tamanho é 8 (retirando os pontos) então vai incluir 3 zeros  = 70000000
        While Len6(nat) < Len6(Replace(glfNaturezaVigencia.Mascara, ".", ""))
            ' Padding only adds digits. A code whose length already equals or exceeds the mask's
            ' digit count is left as it is, with no truncation.
            nat = nat + "0"
        End While

        ' Applies the current mask to the padded digits. The result follows the mask in force at
        ' glfDataVigencia, whatever mask the input carried.
        nat = supEditaMascara(nat, glfNaturezaVigencia.Mascara)

        ObterNaturezaFormatada = nat
	End Function

    ''' <summary>
    ''' Assigns a level id to the Natureza inside each expense item. It returns True only when every
    ''' item passes. It stops at the first invalid code and returns False, and earlier items keep
    ''' the ids already set.
    ''' </summary>
    Public Function AtribuirIdNaturezaNivelEmListaDeNaturezasDespesaSiope(ByVal parListaNaturezas As Collection) As Boolean
        Try
            ' Elements must be NaturezaDespesaSiope. Otherwise the loop cast fails and the error
            ' is re-raised.
            For Each nat As NaturezaDespesaSiope In parListaNaturezas
                If Not AtribuirIdNaturezaNivelEmNatureza(nat.Natureza, enuTipoNatureza.Despesa) Then
                    ' Exit Function leaves the result at its default of False.
                    Exit Function
                End If
            Next
            ' Also returned for an empty collection, because the loop body never runs.
            Return True
        Catch e As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Revenue version of the list method above. It follows the same stop-at-first-invalid rule and
    ''' returns the same False on early exit.
    ''' </summary>
    Public Function AtribuirIdNaturezaNivelEmListaDeNaturezasReceitaSiope(ByVal parListaNaturezas As Collection) As Boolean
        Try
            ' Elements must be NaturezaReceitaSiope. Any other type fails the cast and the error
            ' is re-raised.
            For Each nat As NaturezaReceitaSiope In parListaNaturezas
                If Not AtribuirIdNaturezaNivelEmNatureza(nat.Natureza, enuTipoNatureza.Receita) Then
                    Exit Function
                End If
            Next
            Return True
        Catch e As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Returns False without changing the object when its code is invalid. Otherwise it stores the
    ''' level id found for the object's level number and returns True, even when that id is -1
    ''' because no level matched.
    ''' </summary>
    Public Function AtribuirIdNaturezaNivelEmNatureza(parNatureza As Natureza, parTipoNatureza As enuTipoNatureza) As Boolean
        Try
            ' Validation runs on the same object before NumeroNivel is read.
            If parNatureza.NaturezaEhValida = False Then
                Exit Function
            End If
            ' The id depends on glfDataVigencia and on the level list loaded in Inicializar, not
            ' on any date carried by the natureza.
            parNatureza.IdNaturezaNivel = funObterIdNaturezaNivelPorNumeroNivel(parNatureza.NumeroNivel, parTipoNatureza)
            Return True
        Catch e As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Scans the level list loaded in Inicializar from the start. The first level that matches the
    ''' number and type and whose validity range contains glfDataVigencia is returned; -1 means
    ''' there was no match. For example, with glfDataVigencia in mid-year, a level valid from
    ''' January 1 to December 31 of that year matches.
    ''' </summary>
    Private Function funObterIdNaturezaNivelPorNumeroNivel(parNumeroNivel As Short, parTipoNatureza As enuTipoNatureza) As Short
        Try
            For Each natNivel As NaturezaNivel In glfListaNaturezaNivel
                ' Both range comparisons are inclusive, so a level that starts or ends exactly on
                ' glfDataVigencia still matches. The requested type is compared with
                ' ID_NATUREZA_TIPO_ORIGEM.
                If natNivel.NumeroNivel = parNumeroNivel AndAlso
                        natNivel.NaturezaVigencia.DATA_INICIO_VIGENCIA <= glfDataVigencia AndAlso
                        natNivel.NaturezaVigencia.DATA_FINAL_VIGENCIA >= glfDataVigencia AndAlso
                        natNivel.NaturezaVigencia.ID_NATUREZA_TIPO_ORIGEM = parTipoNatureza Then

                    ' The first match wins. If overlapping ranges exist for the same number and
                    ' type, the order of the list decides the result.
                    Return natNivel.Id
                End If
            Next
            ' Returned when the list is empty or nothing matches.
            ' AtribuirIdNaturezaNivelEmNatureza stores this value as it is.
            Return -1
        Catch e As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Reports whether related naturezas exist for both revenue and expense, using services
    ''' initialised with the class's date and origin.
    ''' </summary>
    Public Function existeNaturezaRelacionada() As Boolean
        Dim objNaturezaReceitaSRV As New NaturezaReceitaSistemaSrv
        Dim objNaturezaDespesaSRV As New NaturezaDespesaSistemaSRV

        ' The relationship type follows the same licence rule as Inicializar. It is decided again
        ' here rather than read from glfTipoRelacionamento.
        If fugLicencaUsoCliente() Then
            objNaturezaReceitaSRV.Inicializar(glfDataVigencia, glfOrigemNatureza, enuTipoRelacionamento.Usuario, False)
            objNaturezaDespesaSRV.Inicializar(glfDataVigencia, glfOrigemNatureza, enuTipoRelacionamento.Usuario, False)
        Else
            objNaturezaReceitaSRV.Inicializar(glfDataVigencia, glfOrigemNatureza, enuTipoRelacionamento.BaseOrigem, False)
            objNaturezaDespesaSRV.Inicializar(glfDataVigencia, glfOrigemNatureza, enuTipoRelacionamento.BaseOrigem, False)
        End If

        ' For origin Siope with a global exercise year of 2022 or later, the answer is True
        ' without querying either service. An exercise year of 2021 goes on to the queries.
        If glfOrigemNatureza = enuOrigemNatureza.Siope AndAlso glbExercicio >= 2022 Then
            Return True
        Else
            ' AndAlso skips the expense query when the revenue query already returns False.
            Return objNaturezaReceitaSRV.existeNaturezaRelacionada() AndAlso objNaturezaDespesaSRV.existeNaturezaRelacionada()
        End If
    End Function

    ''' <summary>
    ''' Rebuilds the expense hierarchy from the DAO that matches parOrigemNatureza. Origins other
    ''' than Siconfi, Siops and Sigfis fall back to RecriaHierarquiaDespesa with the system
    ''' relationship check turned off.
    ''' </summary>
    Public Function RecriaHierarquiaDespesaPorOrigemNatureza(ByVal parDataVigencia As Date, parOrigemNatureza As enuOrigemNatureza) As Boolean
        Dim objBarraProgresso As BarraProgresso
        Try
            ' Typed by the shared interface, so the rest of the method runs the same way for any
            ' of the three DAOs.
            Dim objNaturezaDespesaDAO As INaturezaDespesaDAO = Nothing
            Dim colecaoNaturezaDespesa As New Collection
            Dim colecaoNaturezaDespesaOrigem As New Collection
            Dim colecaoNaturezaDespesaHierarquia As New Collection
            Dim objNaturezaDAO As New NaturezaDAO

            If parOrigemNatureza = enuOrigemNatureza.Siconfi Then
                objNaturezaDespesaDAO = New NaturezaDespesaSiconfiDAO
            ElseIf parOrigemNatureza = enuOrigemNatureza.Siops Then
                objNaturezaDespesaDAO = New NaturezaDespesaSiopsDAO
            ElseIf parOrigemNatureza = enuOrigemNatureza.Sigfis Then
                objNaturezaDespesaDAO = New NaturezaDespesaSigfisDAO
            Else
                ' The fallback writes nodes with the class's own origin, not with
                ' parOrigemNatureza.
                Return RecriaHierarquiaDespesa(parDataVigencia, False)
            End If

            ' The writer is initialised with the class's origin, while the nodes below are written
            ' with parOrigemNatureza.
            If Not objNaturezaDAO.Inicializar(enuTipoNatureza.Despesa, parDataVigencia, glfOrigemNatureza, glfTipoRelacionamento) Then
                Return False
            End If

            ' The DAO date range runs from parDataVigencia to December 31 of the same year. For
            ' example, a validity date in March gives a range that ends on December 31 of that
            ' year.
            If Not objNaturezaDespesaDAO.Inicializar(parDataVigencia,
                                                     New DateTime(DateAndTime.Year(parDataVigencia), 12, 31),
                                                     glfTipoRelacionamento, False) Then
                ' Setup and fetch failures return False without a message. RecriaHierarquiaDespesa
                ' instead reports such failures through the shared handler.
                Return False
            End If

            ' Asks for every code at both levels with an empty filter, with no related-only
            ' option.
            If Not objNaturezaDespesaDAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Ambas, colecaoNaturezaDespesa, "") Then
                Return False
            End If

            ' Links the nodes in memory, as the other rebuild methods do.
            colecaoNaturezaDespesaHierarquia = Me.AtualizarHierarquiaNatureza(colecaoNaturezaDespesa)

            ' The bar is created only when there are nodes to write.
            If colecaoNaturezaDespesaHierarquia.Count > 0 Then
                objBarraProgresso = New BarraProgresso("Gravando hierarquias...", colecaoNaturezaDespesaHierarquia.Count)

                For Each objNaturezaDespesa As INaturezaNegocio In colecaoNaturezaDespesaHierarquia
                    ' Nodes are written with the requested origin rather than glfOrigemNatureza.
                    objNaturezaDAO.GravarNaturezaHierarquia(objNaturezaDespesa.Natureza, parOrigemNatureza)
                    Call objBarraProgresso.Incrementa()
                Next
            End If

            Return True
        Catch ex As Exception
            ' Exceptions go to the shared handler, and the function returns False if control comes
            ' back. Finally still closes the bar.
            Call TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        Finally
            If objBarraProgresso Is Nothing = False Then
                objBarraProgresso.Finaliza()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Revenue version of the expense method above. It also accepts Siops_MSC, and any other origin
    ''' falls back to RecriaHierarquiaReceita with the relationship check turned off.
    ''' </summary>
    Public Function RecriaHierarquiaReceitaPorOrigemNatureza(ByVal parDataVigencia As Date, parOrigemNatureza As enuOrigemNatureza) As Boolean
        Try
            Dim objNaturezaReceitaDAO As INaturezaReceitaDAO = Nothing
            Dim colecaoNaturezaReceita As New Collection
            Dim colecaoNaturezaReceitaSiope As New Collection
            Dim colecaoNaturezaReceitaHierarquia As New Collection
            Dim objNaturezaDAO As New NaturezaDAO

            If parOrigemNatureza = enuOrigemNatureza.Siconfi Then
                objNaturezaReceitaDAO = New NaturezaReceitaSiconfiDAO
            ElseIf parOrigemNatureza = enuOrigemNatureza.Siops Then
                objNaturezaReceitaDAO = New NaturezaReceitaSiopsDAO
            ElseIf parOrigemNatureza = enuOrigemNatureza.Sigfis Then
                objNaturezaReceitaDAO = New NaturezaReceitaSigfisDAO
            ElseIf parOrigemNatureza = enuOrigemNatureza.Siops_MSC Then
                objNaturezaReceitaDAO = New NaturezaReceitaSiopsMscDAO
            Else
                Return RecriaHierarquiaReceita(parDataVigencia, False)
            End If

            ' As in the expense version, the writer is initialised with glfOrigemNatureza, while
            ' nodes are written with parOrigemNatureza.
            If Not objNaturezaDAO.Inicializar(enuTipoNatureza.Receita, parDataVigencia, glfOrigemNatureza, glfTipoRelacionamento) Then
                Return False
            End If

            ' Revenue DAOs take only the validity date and relationship type, so no year-end date
            ' is built here.
            If Not objNaturezaReceitaDAO.Inicializar(parDataVigencia, glfTipoRelacionamento) Then
                Return False
            End If

            ' Setup and fetch failures return False without a message.
            If Not objNaturezaReceitaDAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Ambas, colecaoNaturezaReceita, "") Then
                Return False
            End If

            colecaoNaturezaReceitaHierarquia = Me.AtualizarHierarquiaNatureza(colecaoNaturezaReceita)

            ' No progress bar here. Each node is written with parOrigemNatureza.
            For Each objNaturezaReceita As INaturezaNegocio In colecaoNaturezaReceitaHierarquia
                objNaturezaDAO.GravarNaturezaHierarquia(objNaturezaReceita.Natureza, parOrigemNatureza)
            Next

            Return True
        Catch e As Exception
            ' Err.Raise throws, so the caller receives an error rather than False, and the
            ' following Return is not reached.
            Err.Raise(Err.Number, Err.Source, Err.Description)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Stores a correspondence between the codes of two exercise years. It inserts a header for the
    ''' origin type and year pair, then the list of code pairs under the header's id. For example,
    ''' Siconfi_Receita from 2022 to 2021 gives type Receita, origin Siconfi, the hard-coded table,
    ''' and a DAO set to January 1, 2022. Any other combination inserts the header with an empty
    ''' list.
    ''' </summary>
    Public Function CriaDeParaComCodigoNatureza(parTipoOrigemNatureza As TipoOrigemNatureza,
                parExercicioDe As Short, parExercicioPara As Short) As Boolean
        Dim tipoNatureza As enuTipoNatureza
        Dim origemNatureza As enuOrigemNatureza
        Dim dicListaDePara As List(Of Tuple(Of String, String))
        Dim objNaturezaDAO As NaturezaDAO
        Dim idNaturezaTipoDe As Integer

        ' Type and origin both come from the combined enum, so a value missing from either Select
        ' leaves that part at its zero value.
        tipoNatureza = ObterTipoNatureza(parTipoOrigemNatureza)
        origemNatureza = ObterOrigemNatureza(parTipoOrigemNatureza)
        ' The pair list is built before any insert, so it is ready when the header id comes back.
        dicListaDePara = ObterListaCodigoDePara(parTipoOrigemNatureza, parExercicioDe, parExercicioPara)
        objNaturezaDAO = New NaturezaDAO
        ' The DAO is set to January 1 of the source year, with the derived type and origin and the
        ' class's relationship type.
        objNaturezaDAO.Inicializar(tipoNatureza, New Date(parExercicioDe, 1, 1), origemNatureza, glfTipoRelacionamento)
        idNaturezaTipoDe = objNaturezaDAO.InsereDeParaTipo(parTipoOrigemNatureza, parExercicioDe, parExercicioPara)
        ' A -1 from InsereDeParaTipo marks a failed header insert, and in that case the pair list
        ' is not written.
        If idNaturezaTipoDe = -1 Then
            Return False
        End If
        ' The result of inserting the pairs becomes the function's result.
        Return objNaturezaDAO.InsereListaDePara(idNaturezaTipoDe, dicListaDePara)
    End Function

    ''' <summary>
    ''' Reads stored pairs for the origin type and year pair into a dictionary from source code to
    ''' target code. With parExcluiUltimoNivel, both codes lose their last character, so 1234567 and
    ''' 7654321 become 123456 and 765432.
    ''' </summary>
    Public Function ObterDicDeParaNatureza(parTipoOrigemNatureza As TipoOrigemNatureza,
                parExercicioDe As Short, parExercicioPara As Short, Optional parExcluiUltimoNivel As Boolean = False) _
                As Dictionary(Of String, String)
        Dim listaDeParaCorrespondecia As clsContainer
        Dim dicListaDePara As Dictionary(Of String, String)

        ' A new NaturezaDAO is used without calling Inicializar. Only this query runs on it.
        listaDeParaCorrespondecia = New NaturezaDAO().ObterListaDeParaNatureza(parTipoOrigemNatureza, parExercicioDe, parExercicioPara)
        dicListaDePara = New Dictionary(Of String, String)
        ' Cursor-style loop. MoveNext at the end of each pass advances the container, and without
        ' it EOF would never change.
        While listaDeParaCorrespondecia.EOF = False
            Dim natDe As String
            Dim natPara As String

            ' Both columns are read as strings from the current row.
            natDe = listaDeParaCorrespondecia.FieldByName("NATUREZA_DE").AsString
            natPara = listaDeParaCorrespondecia.FieldByName("NATUREZA_PARA").AsString
            ' Dictionary.Add throws on a repeated source key, including keys that only collide
            ' once the last character is removed. An empty code makes Remove throw, because its
            ' index would be -1.
            If parExcluiUltimoNivel Then
                dicListaDePara.Add(natDe.Remove(natDe.Length - 1), natPara.Remove(natPara.Length - 1))
            Else
                dicListaDePara.Add(natDe, natPara)
            End If

            listaDeParaCorrespondecia.MoveNext()
        End While
        ' Returns an empty dictionary when the container has no rows.
        Return dicListaDePara
    End Function

    ''' <summary>
    ''' Extracts the expense or revenue part of the combined origin-type enum. A value not listed
    ''' falls through the Select, and the function returns the enum's zero value.
    ''' </summary>
    Public Function ObterTipoNatureza(parTipoOrigemNatureza As TipoOrigemNatureza) As enuTipoNatureza
        Select Case parTipoOrigemNatureza
            Case TipoOrigemNatureza.Siope_Despesa, TipoOrigemNatureza.Siconfi_Despesa,
                TipoOrigemNatureza.Siops_Despesa, TipoOrigemNatureza.Sigfis_Despesa,
                TipoOrigemNatureza.Siops_MSC_Despesa
                Return enuTipoNatureza.Despesa
            Case TipoOrigemNatureza.Siope_Receita, TipoOrigemNatureza.Siconfi_Receita,
                TipoOrigemNatureza.Siops_Receita, TipoOrigemNatureza.Sigfis_Receita,
                TipoOrigemNatureza.Siops_MSC_Receita
                Return enuTipoNatureza.Receita
        End Select
    End Function

    ''' <summary>
    ''' Extracts the origin part of the combined enum, pairing the expense and revenue member of
    ''' each origin. Unlisted values return the enum's zero value.
    ''' </summary>
    Public Function ObterOrigemNatureza(parTipoOrigemNatureza As TipoOrigemNatureza) As enuOrigemNatureza
        Select Case parTipoOrigemNatureza
            Case TipoOrigemNatureza.Siconfi_Despesa, TipoOrigemNatureza.Siconfi_Receita
                Return enuOrigemNatureza.Siconfi
            Case TipoOrigemNatureza.Sigfis_Despesa, TipoOrigemNatureza.Sigfis_Receita
                Return enuOrigemNatureza.Sigfis
            Case TipoOrigemNatureza.Siope_Despesa, TipoOrigemNatureza.Siope_Receita
                Return enuOrigemNatureza.Siope
            Case TipoOrigemNatureza.Siops_Despesa, TipoOrigemNatureza.Siops_Receita
                Return enuOrigemNatureza.Siops
            Case TipoOrigemNatureza.Siops_MSC_Despesa, TipoOrigemNatureza.Siops_MSC_Receita
                Return enuOrigemNatureza.Siops_MSC
        End Select
    End Function

    ''' <summary>
    ''' Only Siconfi_Receita from 2022 to 2021 has a table. Every other combination, including the
    ''' same years in the reverse direction, returns an empty list.
    ''' </summary>
    Private Function ObterListaCodigoDePara(parTipoOrigemNatureza As TipoOrigemNatureza, parExercicioDe As Short,
                                            parExercicioPara As Short) As List(Of Tuple(Of String, String))
        If parTipoOrigemNatureza = TipoOrigemNatureza.Siconfi_Receita AndAlso
            parExercicioDe = 2022 AndAlso parExercicioPara = 2021 Then

            Return ObterListaCodigoDeParaMSC_2022Para2021()
        End If

        Return New List(Of Tuple(Of String, String))
    End Function

    ''' <summary>
    ''' Hard-coded source and target code pairs used by CriaDeParaComCodigoNatureza. Item1 is the
    ''' 2022 code and Item2 the 2021 code, and every code has seven dot-separated segments. Targets
    ''' are not unique: several sources can map to one target, and some pairs map a code to itself.
    ''' </summary>
    Private Function ObterListaCodigoDeParaMSC_2022Para2021() As List(Of Tuple(Of String, String))
        Dim lista As New List(Of Tuple(Of String, String))

        lista.Add(CriaTuplaDeParaNatureza("1.1.1.2.50.0.0", "1.1.1.8.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.1.2.51.0.0", "1.1.1.8.01.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.1.2.52.0.0", "1.1.1.8.01.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.1.2.53.0.0", "1.1.1.8.01.4.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.1.3.01.0.0", "1.1.1.3.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.1.3.02.0.0", "1.1.1.3.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.1.4.50.1.0", "1.1.1.8.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.1.4.50.2.0", "1.1.1.8.02.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.1.4.51.1.0", "1.1.1.8.02.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.1.4.51.2.0", "1.1.1.8.02.4.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.1.4.52.0.0", "1.1.1.8.02.5.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.1.9.99.0.0", "1.1.1.9.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.2.1.01.0.0", "1.1.2.8.01.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.2.1.06.0.0", "1.1.2.1.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.2.1.07.0.0", "1.1.2.1.05.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.2.1.50.0.0", "1.1.2.8.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.2.1.51.0.0", "1.1.2.8.01.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.2.2.01.0.0", "1.1.2.8.02.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.2.2.02.0.0", "1.1.2.2.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.2.2.50.0.0", "1.1.2.8.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.2.2.51.0.0", "1.1.2.8.02.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.2.2.52.0.0", "1.1.2.8.02.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.3.1.00.0.0", "1.1.3.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.3.1.50.0.0", "1.1.3.8.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.3.1.51.0.0", "1.1.3.8.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.3.1.52.0.0", "1.1.3.8.03.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.3.1.53.0.0", "1.1.3.8.04.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.1.01.0.0", "1.2.1.1.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.1.02.0.0", "1.2.1.1.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.1.49.0.0", "1.2.1.1.49.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.2.01.0.0", "1.2.1.2.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.2.02.0.0", "1.2.1.2.01.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.3.01.0.0", "1.2.1.3.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.3.02.0.0", "1.2.1.3.01.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.01.1.0", "1.2.1.8.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.01.2.0", "1.2.1.8.01.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.01.3.0", "1.2.1.8.01.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.01.4.0", "1.2.1.8.01.4.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.01.5.0", "1.2.1.8.01.5.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.01.6.0", "1.2.1.8.01.6.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.02.1.0", "1.2.1.8.03.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.02.2.0", "1.2.1.8.03.4.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.03.0.0", "1.2.1.5.03.1.0"))
        ' This row and the next map two different sources to the same target.
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.04.1.0", "1.2.1.9.11.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.04.2.0", "1.2.1.9.11.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.04.3.0", "1.2.1.9.11.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.50.0.0", "1.2.1.8.03.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.50.1.0", "1.2.1.8.03.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.50.2.0", "1.2.1.8.03.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.50.4.0", "1.2.1.8.03.6.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.51.1.0", "1.2.1.8.04.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.51.2.0", "1.2.1.8.04.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.51.3.0", "1.2.1.8.04.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.52.1.0", "1.2.1.8.05.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.52.2.0", "1.2.1.8.05.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.52.3.0", "1.2.1.8.05.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.53.1.0", "1.2.1.8.07.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.53.2.0", "1.2.1.8.07.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.53.3.0", "1.2.1.8.07.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.53.4.0", "1.2.1.8.07.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.53.5.0", "1.2.1.8.07.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.53.6.0", "1.2.1.8.07.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.54.1.0", "1.2.1.8.08.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.54.2.0", "1.2.1.8.08.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.54.3.0", "1.2.1.8.08.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.55.1.0", "1.2.1.8.06.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.55.2.0", "1.2.1.8.06.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.55.3.0", "1.2.1.8.06.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.56.1.0", "1.2.1.8.05.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.56.2.0", "1.2.1.8.05.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.56.3.0", "1.2.1.8.05.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.6.99.1.0", "1.2.1.6.04.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.6.99.2.0", "1.2.1.6.04.2.0"))
        ' Identity pairs such as this one still get their own row in the list.
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.9.99.1.0", "1.2.1.9.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.9.99.2.0", "1.2.1.9.99.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.9.99.3.0", "1.2.1.9.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.9.99.4.0", "1.2.1.9.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.2.1.01.1.0", "1.2.2.0.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.2.1.01.2.0", "1.2.2.0.01.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.2.1.02.0.0", "1.2.2.0.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.2.1.03.0.0", "1.2.2.0.03.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.2.1.04.0.0", "1.2.2.0.04.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.2.1.05.0.0", "1.2.2.0.05.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.2.1.06.0.0", "1.2.2.0.06.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.2.1.07.0.0", "1.2.2.0.07.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.2.1.08.1.0", "1.2.2.0.08.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.2.1.08.2.0", "1.2.2.0.08.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.2.1.09.1.0", "1.2.2.0.09.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.2.1.09.2.0", "1.2.2.0.09.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.2.1.10.0.0", "1.2.2.0.10.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.2.1.11.1.0", "1.2.2.0.11.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.2.1.11.2.0", "1.2.2.0.11.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.2.1.50.1.0", "1.2.2.8.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.2.1.99.1.0", "1.2.2.0.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.2.1.99.2.0", "1.2.2.0.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.3.1.50.0.0", "1.2.3.0.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.4.1.00.0.0", "1.2.4.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.4.1.50.0.0", "1.2.4.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.1.1.01.1.0", "1.3.1.0.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.1.1.01.2.0", "1.3.1.0.01.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.1.1.02.0.0", "1.3.1.0.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.1.1.99.0.0", "1.3.1.0.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.2.1.01.0.0", "1.3.2.1.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.2.1.02.0.0", "1.3.2.1.00.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.2.1.03.0.0", "1.3.2.1.00.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.2.1.04.0.0", "1.3.2.1.00.4.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.2.1.05.0.0", "1.3.2.1.00.5.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.2.1.06.0.0", "1.3.2.1.00.6.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.2.2.01.0.0", "1.3.2.2.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.2.3.01.0.0", "1.3.2.3.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.2.9.99.0.0", "1.3.2.9.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.3.3.99.1.0", "1.3.3.3.49.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.3.3.99.2.0", "1.3.3.3.49.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.4.3.01.4.0", "1.3.4.3.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.4.6.02.1.0", "1.3.4.6.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.4.6.02.2.0", "1.3.4.6.02.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.4.6.03.0.0", "1.3.4.6.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.4.6.04.0.0", "1.3.4.6.99.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.4.6.99.0.0", "1.3.4.6.99.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.5.1.01.0.0", "1.3.5.0.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.5.1.02.0.0", "1.3.5.0.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.5.1.03.0.0", "1.3.5.0.03.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.5.1.04.0.0", "1.3.5.0.04.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.6.1.01.1.0", "1.3.6.0.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.6.1.01.2.0", "1.3.6.0.01.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.9.9.99.0.0", "1.3.9.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.4.1.0.00.0.0", "1.4.0.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.4.1.1.00.0.0", "1.4.0.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.4.1.1.01.0.0", "1.4.0.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.5.1.0.00.0.0", "1.5.0.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.5.1.1.00.0.0", "1.5.0.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.5.1.1.01.0.0", "1.5.0.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.6.1.1.01.0.0", "1.6.1.0.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.6.1.1.02.0.0", "1.6.1.0.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.6.1.1.03.0.0", "1.6.1.0.03.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.6.1.1.04.0.0", "1.6.1.0.04.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.6.1.1.05.0.0", "1.6.1.0.05.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.6.2.1.01.1.0", "1.6.2.0.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.6.2.1.01.2.0", "1.6.2.0.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.6.2.1.02.0.0", "1.6.2.0.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.6.2.1.03.0.0", "1.6.2.0.03.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.6.2.1.04.1.0", "1.6.2.0.04.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.6.2.1.04.2.0", "1.6.2.0.04.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.6.2.1.04.3.0", "1.6.2.0.04.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.6.3.1.01.0.0", "1.6.3.0.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.6.3.1.50.0.0", "1.6.3.8.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.6.3.1.51.0.0", "1.6.3.8.01.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.6.3.1.52.0.0", "1.6.3.8.01.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.6.3.1.53.0.0", "1.6.3.8.01.4.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.6.3.2.01.0.0", "1.6.3.0.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.6.4.1.00.0.0", "1.6.4.0.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.6.4.1.01.0.0", "1.6.4.0.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.6.4.1.02.0.0", "1.6.4.0.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.6.4.1.03.0.0", "1.6.4.0.03.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.6.9.9.99.0.0", "1.6.9.0.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.1.50.0.0", "1.7.1.8.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.1.51.1.0", "1.7.1.8.01.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.1.51.2.0", "1.7.1.8.01.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.1.51.3.0", "1.7.1.8.01.4.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.1.52.0.0", "1.7.1.8.01.5.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.1.53.0.0", "1.7.1.8.01.6.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.1.54.0.0", "1.7.1.8.01.7.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.1.55.0.0", "1.7.1.8.01.8.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.1.98.0.0", "1.7.1.8.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.2.50.0.0", "1.7.1.8.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.2.51.0.0", "1.7.1.8.02.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.2.52.1.0", "1.7.1.8.02.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.2.52.2.0", "1.7.1.8.02.4.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.2.52.3.0", "1.7.1.8.02.5.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.2.52.4.0", "1.7.1.8.02.6.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.3.50.1.0", "1.7.1.8.03.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.3.50.2.0", "1.7.1.8.03.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.3.50.3.0", "1.7.1.8.03.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.3.50.4.0", "1.7.1.8.03.4.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.3.50.5.0", "1.7.1.8.03.5.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.3.50.9.0", "1.7.1.8.03.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.3.51.1.0", "1.7.1.8.04.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.3.51.2.0", "1.7.1.8.04.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.3.51.3.0", "1.7.1.8.04.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.3.51.4.0", "1.7.1.8.04.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.3.51.5.0", "1.7.1.8.04.5.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.3.51.9.0", "1.7.1.8.04.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.4.50.0.0", "1.7.1.8.05.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.4.51.0.0", "1.7.1.8.05.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.4.52.0.0", "1.7.1.8.05.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.4.53.0.0", "1.7.1.8.05.4.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.4.54.0.0", "1.7.1.8.05.5.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.4.54.1.0", "1.7.1.8.05.5.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.4.54.2.0", "1.7.1.8.05.6.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.4.55.0.0", "1.7.1.8.05.7.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.4.56.0.0", "1.7.1.8.05.8.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.4.57.0.0", "1.7.1.8.05.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.4.58.0.0", "1.7.1.8.05.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.4.59.0.0", "1.7.1.8.05.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.5.50.0.0", "1.7.1.8.09.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.5.51.0.0", "1.7.1.8.09.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.5.52.0.0", "1.7.1.8.09.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.6.50.0.0", "1.7.1.8.12.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.7.50.0.0", "1.7.1.8.10.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.7.51.0.0", "1.7.1.8.10.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.7.52.0.0", "1.7.1.8.10.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.7.53.0.0", "1.7.1.8.10.4.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.7.54.0.0", "1.7.1.8.10.5.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.7.99.0.0", "1.7.1.8.10.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.9.00.0.0", "1.7.1.8.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.9.51.0.0", "1.7.1.8.06.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.9.52.0.0", "1.7.1.8.07.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.9.53.0.0", "1.7.1.8.11.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.9.54.1.0", "1.7.1.8.11.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.9.54.2.0", "1.7.1.8.11.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.9.55.0.0", "1.7.1.8.11.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.9.56.0.0", "1.7.1.8.13.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.9.57.0.0", "1.7.1.8.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.9.58.0.0", "1.7.1.8.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.9.99.0.0", "1.7.1.8.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.2.1.50.0.0", "1.7.2.8.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.2.1.51.0.0", "1.7.2.8.01.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.2.1.52.0.0", "1.7.2.8.01.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.2.1.53.0.0", "1.7.2.8.01.4.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.2.1.98.0.0", "1.7.2.8.01.5.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.2.2.50.0.0", "1.7.2.8.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.2.2.51.0.0", "1.7.2.8.02.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.2.2.52.0.0", "1.7.2.8.02.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.2.2.53.0.0", "1.7.2.8.02.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.2.3.50.0.0", "1.7.3.8.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.2.4.01.0.0", "1.7.2.8.10.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.2.4.50.0.0", "1.7.2.8.10.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.2.4.51.0.0", "1.7.2.8.10.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.2.4.99.0.0", "1.7.2.8.10.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.2.9.50.0.0", "1.7.2.8.04.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.2.9.51.0.0", "1.7.2.8.07.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.2.9.52.0.0", "1.7.2.8.10.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.2.9.99.0.0", "1.7.2.8.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.3.1.50.0.0", "1.7.3.8.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.3.2.01.0.0", "1.7.3.8.10.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.3.2.50.0.0", "1.7.3.8.10.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.3.2.51.0.0", "1.7.3.8.10.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.3.9.00.0.0", "1.7.3.8.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.3.9.50.0.0", "1.7.3.8.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.3.9.99.0.0", "1.7.3.8.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.4.1.01.0.0", "1.7.4.8.01.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.4.1.50.0.0", "1.7.4.8.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.4.1.51.0.0", "1.7.4.8.01.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.5.1.50.0.0", "1.7.5.8.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.5.9.99.0.0", "1.7.5.8.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.6.1.01.0.0", "1.7.6.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.6.1.50.0.0", "1.7.6.8.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.6.1.51.0.0", "1.7.6.8.01.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.9.1.01.0.0", "1.7.7.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.9.1.50.0.0", "1.7.7.8.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.9.1.51.0.0", "1.7.7.8.01.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.9.2.01.0.0", "1.7.8.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.9.9.99.0.0", "1.7.8.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.1.1.01.0.0", "1.9.1.0.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.1.1.02.1.0", "1.9.1.0.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.1.1.02.2.0", "1.9.1.0.02.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.1.1.03.0.0", "1.9.1.0.03.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.1.1.04.0.0", "1.9.1.0.04.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.1.1.05.0.0", "1.9.1.0.05.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.1.1.06.1.0", "1.9.1.0.06.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.1.1.06.2.0", "1.9.1.0.06.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.1.1.07.0.0", "1.9.1.0.07.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.1.1.08.0.0", "1.9.1.0.08.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.1.1.09.0.0", "1.9.1.0.09.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.1.1.10.0.0", "1.9.1.0.10.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.1.1.11.0.0", "1.9.1.0.11.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.1.1.12.0.0", "1.9.1.0.12.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.1.1.13.1.0", "1.9.1.0.13.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.1.1.13.2.0", "1.9.1.0.13.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.2.2.06.3.0", "1.9.2.2.06.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.2.2.06.4.0", "1.9.2.2.06.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.2.2.50.0.0", "1.9.2.2.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.2.2.51.0.0", "1.9.2.2.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.3.1.01.0.0", "1.9.3.0.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.3.1.02.1.0", "1.9.3.0.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.3.1.02.2.0", "1.9.3.0.02.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.3.1.03.0.0", "1.9.3.0.03.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.3.1.04.0.0", "1.9.3.0.04.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.3.1.05.0.0", "1.9.3.0.05.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.3.1.06.0.0", "1.9.3.0.05.1.0"))
        ' From this row, several sources that start with 1.9.4 map to targets whose first segment
        ' is 2.
        lista.Add(CriaTuplaDeParaNatureza("1.9.4.1.02.1.0", "2.2.1.2.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.4.1.02.2.0", "2.2.1.2.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.4.1.02.3.0", "2.2.1.2.03.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.4.1.02.4.0", "2.2.1.2.04.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.4.1.03.0.0", "2.2.1.3.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.4.1.99.0.0", "2.2.1.8.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.4.2.01.0.0", "2.2.2.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.4.2.02.0.0", "2.2.2.0.00.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.4.2.03.0.0", "2.2.2.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.4.2.99.0.0", "2.2.2.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.4.3.01.0.0", "2.2.3.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.4.4.01.0.0", "2.3.0.0.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.4.4.02.0.0", "2.3.0.0.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.4.4.03.0.0", "2.3.0.0.03.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.4.4.04.0.0", "2.3.0.0.04.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.4.4.05.0.0", "2.3.0.0.05.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.4.4.06.0.0", "2.3.0.0.06.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.4.4.07.1.0", "2.3.0.0.07.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.4.4.07.2.0", "2.3.0.0.07.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.4.4.07.3.0", "2.3.0.0.07.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.4.9.99.0.0", "2.9.9.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.9.9.01.0.0", "1.9.9.0.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.9.9.02.0.0", "1.9.9.0.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.9.9.03.0.0", "1.9.9.0.03.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.9.9.04.0.0", "1.9.9.0.04.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.9.9.05.0.0", "1.9.9.0.05.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.9.9.06.0.0", "1.9.9.0.06.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.9.9.07.0.0", "1.9.9.0.07.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.9.9.08.2.0", "1.9.9.0.08.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.9.9.09.0.0", "1.9.9.0.09.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.9.9.10.0.0", "1.9.9.0.10.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.9.9.11.0.0", "1.9.9.0.11.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.9.9.12.1.0", "1.9.9.0.12.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.9.9.12.2.0", "1.9.9.0.12.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.9.9.13.1.0", "1.9.9.0.13.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.9.9.15.0.0", "1.9.9.0.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.9.9.16.1.0", "1.9.9.0.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.9.9.17.0.0", "1.9.9.0.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.9.9.99.1.0", "1.9.9.0.14.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.9.9.99.2.0", "1.9.9.0.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.9.9.99.3.0", "1.9.9.0.99.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.1.1.1.01.0.0", "2.1.1.1.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.1.1.1.02.0.0", "2.1.1.1.00.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.1.1.1.03.0.0", "2.1.1.1.00.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.1.1.2.01.0.0", "2.1.1.2.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.1.1.2.50.0.0", "2.1.1.8.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.1.1.2.51.0.0", "2.1.1.8.01.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.1.1.2.52.0.0", "2.1.1.8.01.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.1.1.2.53.0.0", "2.1.1.8.01.4.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.1.1.2.54.0.0", "2.1.1.8.01.5.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.1.1.2.55.0.0", "2.1.1.8.01.6.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.1.1.2.56.0.0", "2.1.1.8.01.7.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.1.1.3.01.0.0", "2.1.1.3.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.1.1.9.99.0.0", "2.1.1.9.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.1.2.1.01.0.0", "2.1.2.1.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.1.2.1.02.0.0", "2.1.2.1.00.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.1.2.2.50.0.0", "2.1.2.8.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.1.2.2.51.0.0", "2.1.2.8.01.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.1.2.2.52.0.0", "2.1.2.8.01.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.1.2.2.53.0.0", "2.1.2.8.01.4.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.1.2.2.54.0.0", "2.1.2.8.01.5.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.1.2.2.55.0.0", "2.1.2.8.01.6.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.1.2.9.99.0.0", "2.1.2.9.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.2.1.1.01.0.0", "2.2.1.1.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.2.1.1.02.0.0", "2.2.1.1.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.2.1.3.01.0.0", "2.2.1.3.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.2.2.1.01.0.0", "2.2.2.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.2.2.1.02.0.0", "2.2.2.0.00.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.2.2.1.03.0.0", "2.2.2.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.2.3.1.01.0.0", "2.2.3.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.3.1.1.01.0.0", "2.3.0.0.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.3.1.1.02.0.0", "2.3.0.0.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.3.1.1.03.0.0", "2.3.0.0.03.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.3.1.1.04.0.0", "2.3.0.0.04.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.3.1.1.05.0.0", "2.3.0.0.05.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.3.1.1.06.0.0", "2.3.0.0.06.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.3.1.1.07.1.0", "2.3.0.0.07.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.3.1.1.07.2.0", "2.3.0.0.07.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.3.1.1.07.3.0", "2.3.0.0.07.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.1.1.50.1.0", "2.4.1.8.03.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.1.1.50.2.0", "2.4.1.8.03.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.1.1.50.3.0", "2.4.1.8.03.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.1.1.50.4.0", "2.4.1.8.03.4.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.1.1.50.5.0", "2.4.1.8.03.5.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.1.1.50.9.0", "2.4.1.8.03.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.1.1.51.1.0", "2.4.1.8.04.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.1.1.51.2.0", "2.4.1.8.04.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.1.1.51.3.0", "2.4.1.8.03.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.1.1.51.4.0", "2.4.1.8.04.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.1.1.51.5.0", "2.4.1.8.04.5.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.1.1.51.9.0", "2.4.1.8.03.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.1.2.50.1.0", "2.4.1.8.05.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.1.2.50.2.0", "2.4.1.8.05.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.1.2.50.9.0", "2.4.1.8.05.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.1.4.50.0.0", "2.4.1.8.10.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.1.4.51.0.0", "2.4.1.8.10.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.1.4.52.0.0", "2.4.1.8.10.5.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.1.4.53.0.0", "2.4.1.8.10.6.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.1.4.54.0.0", "2.4.1.8.10.7.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.1.9.50.0.0", "2.4.1.8.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.1.9.99.0.0", "2.4.1.8.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.2.1.50.0.0", "2.4.2.8.03.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.2.2.50.0.0", "2.4.2.8.10.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.2.2.51.0.0", "2.4.2.8.10.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.2.2.52.0.0", "2.4.2.8.10.5.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.2.2.53.0.0", "2.4.2.8.10.6.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.2.2.54.0.0", "2.4.2.8.10.7.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.2.9.50.0.0", "2.4.2.8.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.2.9.51.0.0", "2.4.2.8.05.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.2.9.99.0.0", "2.4.2.8.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.3.1.50.0.0", "2.4.3.8.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.3.2.50.0.0", "2.4.3.8.10.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.3.2.51.0.0", "2.4.3.8.10.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.3.2.52.0.0", "2.4.3.8.10.3.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.3.2.99.0.0", "2.4.3.8.10.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.3.9.50.0.0", "2.4.3.8.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.3.9.99.0.0", "2.4.3.8.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.4.1.50.0.0", "2.4.4.8.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.4.1.51.0.0", "2.4.4.8.01.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.4.1.99.0.0", "2.4.4.8.01.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.5.1.01.0.0", "2.4.5.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.6.1.50.0.0", "2.4.6.8.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.6.1.51.0.0", "2.4.6.8.01.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.6.1.99.0.0", "2.4.6.8.01.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.9.1.50.0.0", "2.4.7.8.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.9.1.51.0.0", "2.4.7.8.01.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.9.1.99.0.0", "2.4.7.8.01.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.9.2.01.0.0", "2.4.8.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.9.9.99.0.0", "2.9.9.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.9.1.1.01.0.0", "2.9.1.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.9.2.1.01.0.0", "2.9.2.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.9.2.1.02.0.0", "2.9.2.0.00.2.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.9.3.1.01.0.0", "2.9.3.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.9.4.1.01.0.0", "2.9.4.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.9.9.9.00.0.0", "2.9.9.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.9.9.9.50.0.0", "2.9.9.8.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.9.9.9.99.0.0", "2.9.9.0.00.1.0"))
        ' From this row on, entries do not follow the ascending order of the rows above. The list
        ' keeps insertion order and passes it unchanged to InsereListaDePara.
        lista.Add(CriaTuplaDeParaNatureza("1.6.3.1.99.0.0", "1.6.3.8.01.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.2.1.03.0.0", "1.1.2.1.03.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.2.1.04.0.0", "1.1.2.1.04.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.2.1.05.0.0", "1.1.2.1.05.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.3.1.99.0.0", "1.1.3.8.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.2.99.0.0", "1.7.1.8.02.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.3.99.0.0", "1.7.1.8.04.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.1.4.99.0.0", "1.7.1.8.05.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.3.2.99.0.0", "1.7.3.8.10.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.4.1.99.0.0", "1.7.4.8.01.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.6.1.99.0.0", "1.7.6.8.01.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.7.9.1.99.0.0", "1.7.7.8.01.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.1.1.14.0.0", "1.9.1.0.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.1.1.99.0.0", "2.4.1.8.04.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.1.4.99.0.0", "2.4.1.8.10.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.1.9.51.0.0", "2.4.1.8.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.2.2.01.0.0", "2.4.2.8.10.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.2.2.99.0.0", "2.4.2.8.10.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.3.2.01.0.0", "2.4.3.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.4.1.01.0.0", "2.4.4.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.6.1.01.0.0", "2.4.6.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.9.1.01.0.0", "2.4.7.8.01.9.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.1.1.01.0.0", "1.1.1.1.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.1.1.1.02.0.0", "1.1.1.1.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.2.49.0.0", "1.2.1.2.49.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.3.49.0.0", "1.2.1.3.49.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.4.02.0.0", "1.2.1.4.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.4.49.0.0", "1.2.1.4.49.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.2.1.5.50.3.0", "1.2.1.5.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.3.1.01.0.0", "1.3.3.1.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.3.1.02.0.0", "1.3.3.1.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.3.1.03.0.0", "1.3.3.1.03.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.3.1.04.0.0", "1.3.3.1.04.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.3.1.05.0.0", "1.3.3.1.05.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.3.2.02.0.0", "1.3.3.2.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.3.2.03.0.0", "1.3.3.2.03.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.3.2.04.0.0", "1.3.3.2.04.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.3.3.05.0.0", "1.3.3.3.05.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.3.3.07.0.0", "1.3.3.3.07.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.3.4.01.0.0", "1.3.3.4.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.3.9.99.0.0", "1.3.3.9.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.4.4.01.0.0", "1.3.4.4.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.4.4.02.0.0", "1.3.4.4.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.4.5.01.0.0", "1.3.4.5.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.4.5.02.0.0", "1.3.4.5.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.4.9.01.0.0", "1.3.4.9.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.4.9.99.0.0", "1.3.4.9.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.9.1.01.1.0", "1.3.9.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.9.1.01.2.0", "1.3.9.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.9.1.01.4.0", "1.3.9.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.9.1.01.5.0", "1.3.9.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.3.9.1.01.6.0", "1.3.9.0.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.2.1.01.0.0", "1.9.2.1.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.2.1.02.0.0", "1.9.2.1.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.2.1.03.0.0", "1.9.2.1.03.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.2.1.99.0.0", "1.9.2.1.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.2.2.02.0.0", "1.9.2.2.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.2.2.03.0.0", "1.9.2.2.03.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.2.2.04.0.0", "1.9.2.2.04.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.2.2.05.0.0", "1.9.2.2.05.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.2.2.07.0.0", "1.9.2.2.07.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.2.2.08.0.0", "1.9.2.2.08.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.2.2.09.0.0", "1.9.2.2.09.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.2.2.11.0.0", "1.9.2.2.11.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.2.2.12.0.0", "1.9.2.2.12.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.2.2.13.0.0", "1.9.2.2.13.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.2.2.99.0.0", "1.9.2.2.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.2.3.01.0.0", "1.9.2.3.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.2.3.02.0.0", "1.9.2.3.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.2.3.03.0.0", "1.9.2.3.03.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.2.3.04.0.0", "1.9.2.3.04.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.2.3.99.0.0", "1.9.2.3.99.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.4.1.01.0.0", "2.2.1.1.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("1.9.9.9.08.1.0", "1.9.9.0.08.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.1.2.2.01.0.0", "2.1.2.2.00.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.2.1.2.01.0.0", "2.2.1.2.01.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.2.1.2.02.0.0", "2.2.1.2.02.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.2.1.2.03.0.0", "2.2.1.2.03.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.2.1.2.04.0.0", "2.2.1.2.04.1.0"))
        lista.Add(CriaTuplaDeParaNatureza("2.4.1.3.50.0.0", "2.4.1.8.12.1.0"))
        ' A new list is built on every call, so each caller gets its own copy.
        Return lista
    End Function

    ''' <summary>
    ''' Wraps one pair in a Tuple, with the source code as Item1 and the target code as Item2.
    ''' </summary>
    Private Function CriaTuplaDeParaNatureza(parNaturezaDe As String, parNaturezaPara As String) As Tuple(Of String, String)
        Return Tuple.Create(parNaturezaDe, parNaturezaPara)
    End Function
End Class
