' Serves SIOPE revenue natures: it reads them, formats their codes and links them to the system's
' own natures, mostly by handing each request to a NaturezaReceitaSiopeDAO with a search type
' (all, related, not related) and a level (analytic or all). Inicializar must run first, because
' it creates the DAO and the vigencia object that the other members share along with the vigencia
' date. The public wrappers forward to the private interface implementations, which call the DAO.
' Automatic linking reads a yearly spreadsheet from exercise 2018 onward, and for earlier years
' matches code prefixes. It also gives the query, title, description field and mask used by a
' lookup tree view.
Imports SULibrary.modSULIB
Imports VBLibrary

Public Class NaturezaReceitaSiopeSRV
    Implements INaturezaNegocioServico
    Implements IConsultaHelper
    ''' <summary>
    ''' Vigencia date set by Inicializar; it is passed to every DAO and vigencia service that this
    ''' class creates, except in the spreadsheet branch of automatic linking.
    ''' </summary>
    Dim glfDataVigencia As Date
    ''' <summary>
    ''' Filled in place by ObterMascaraVigente; the formatting and mask members read its Mascara
    ''' after that call.
    ''' </summary>
    Dim glfNaturezaVigencia As clsNaturezaVigencia
    ''' <summary>
    ''' Created in Inicializar; calling any DAO-backed member before Inicializar dereferences
    ''' Nothing.
    ''' </summary>
    Dim glfNaturezaReceitaSiopeDAO As NaturezaReceitaSiopeDAO
    ''' <summary>
    ''' Set to Siope in Inicializar whatever origin the caller passes.
    ''' </summary>
    Dim glfOrigemNatureza As enuOrigemNatureza
    Dim glfNaturezaSistemaServico As INaturezaNegocioServico
    ''' <summary>
    ''' Relationship type given to Inicializar; it decides which relationship set the shared DAO
    ''' works on.
    ''' </summary>
    Dim glfTipoRelacionamento As enuTipoRelacionamento

    Public Function ObterTodasNaturezas(parNaturezasDespesa As Collection) As Boolean
        Return INaturezaNegocioServico_ObterTodasNaturezas(parNaturezasDespesa)
    End Function

    Public ReadOnly Property DataVigencia As Date
        Get
            Return glfDataVigencia
        End Get
    End Property

    Public Function ObterDicionarioTodasNaturezas(parNaturezas As Dictionary(Of Integer, INaturezaNegocio)) As Boolean Implements INaturezaNegocioServico.ObterDicionarioTodasNaturezas
        Throw New NotImplementedException()
    End Function

    Public Function ObterTodasNaturezasBaseOrigem(parNaturezasDespesa As Collection) As Boolean
        Return INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem(parNaturezasDespesa)
    End Function

    Public Function ObterTodasNaturezasAnaliticas(parNaturezasDespesa As Collection, Optional ByRef parMensagemErro As String = "") As Boolean
        Return INaturezaNegocioServico_ObterTodasNaturezasAnaliticas(parNaturezasDespesa, parMensagemErro)
    End Function

    Public Function ObterNaturezasRelacionadas(parNaturezasDespesa As Collection) As Boolean
        Return INaturezaNegocioServico_ObterNaturezasRelacionadas(parNaturezasDespesa)
    End Function

    Public Function ObterNaturezasNaoRelacionadas(parNaturezasDespesa As Collection) As Boolean
        Return INaturezaNegocioServico_ObterNaturezasNaoRelacionadas(parNaturezasDespesa)
    End Function

    ''' <summary>
    ''' Calls the DAO directly; passing False leaves out the DAO's ordering, which
    ''' ObterConsultaSQLTreeView relies on so it can sort in the outer query.
    ''' </summary>
    Public Function SQLObterTodasNaturezas(Optional ordenarConsulta As Boolean = True) As String
        Return glfNaturezaReceitaSiopeDAO.SQLObterTodasNaturezas(ordenarConsulta)
    End Function

    Public Function SQLObterTodasNaturezasAnaliticas() As String
        Return INaturezaNegocioServico_SQLObterTodasNaturezasAnaliticas()
    End Function

    Public Function GravarRelacionamentoComNaturezaSistema(parNaturezaReceitaSiope As NaturezaReceitaSiope, parNaturezaReceitaSistema As NaturezaReceitaSistema) As Boolean
        Return INaturezaNegocioServico_GravarRelacionamentoComNaturezaSistema(parNaturezaReceitaSiope, parNaturezaReceitaSistema)
    End Function

    ''' <summary>
    ''' Returns True only when the DAO reports success and otherwise falls through to False; an
    ''' exception is raised again as a VB error with the same number, source and description.
    ''' </summary>
    Public Function RemoverTodosRelacionamentosTodasVigencias() As Boolean
        Try
            If glfNaturezaReceitaSiopeDAO.ExcluirRelacionamentoComNaturezaSistemaTodasVigencias Then
                RemoverTodosRelacionamentosTodasVigencias = True
            End If

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    Public Function RelacionarAutomaticamenteReceitaSiopeESistema(parAtualizaProgresso As IAtualizarProgresso) As Boolean
        ' Arguments are False for the movement flag, the progress sink, and True for replicating
        ' the previous exercise.
        Return INaturezaNegocioServico_RelacionarAutomaticamenteNegocioESistema(False, parAtualizaProgresso, True)
    End Function

    Public Function ObterNaturezaPorCodigo(parCodigoNatureza As String, ByRef parNatureza As NaturezaReceitaSiope, parMensagemErro As String) As Boolean
        Return INaturezaNegocioServico_ObterNaturezaPorCodigo(parCodigoNatureza, parNatureza, parMensagemErro, True)
    End Function

    ''' <summary>
    ''' Same DAO lookup as ObterNaturezaPorCodigo, but the search is limited to natures that already
    ''' have a relationship.
    ''' </summary>
    Public Function ObterNaturezaRelacionadaPorCodigo(parCodigoNatureza As String, parNatureza As NaturezaReceitaSiope, parMensagemErro As String) As Boolean
        Return glfNaturezaReceitaSiopeDAO.ObterNaturezaPorCodigo(parCodigoNatureza, enuTipoBusca.Relacionadas, parNatureza, parMensagemErro, True)
    End Function

    ''' <summary>
    ''' Search is limited to natures with no relationship.
    ''' </summary>
    Public Function ObterNaturezaNaoRelacionadaPorCodigo(parCodigoNatureza As String, parNatureza As NaturezaReceitaSiope, parMensagemErro As String) As Boolean
        Return glfNaturezaReceitaSiopeDAO.ObterNaturezaPorCodigo(parCodigoNatureza, enuTipoBusca.NaoRelacionadas, parNatureza, parMensagemErro, True)
    End Function

    Public Function ObterNaturezaFormatada(parNatureza As String) As String
        Return INaturezaNegocioServico_ObterNaturezaFormatada(parNatureza)
    End Function

    Private Function INaturezaNegocioServico_ExcluirRelacionamento(parNaturezas As INaturezaNegocio) As Boolean Implements INaturezaNegocioServico.ExcluirRelacionamento
        Throw New NotImplementedException()
    End Function

    Private Function INaturezaNegocioServico_GravarRelacionamentoComNaturezaSistema(parNaturezaNegocio As INaturezaNegocio, parNaturezaSistema As INaturezaNegocio) As Boolean Implements INaturezaNegocioServico.GravarRelacionamentoComNaturezaSistema
        Return glfNaturezaReceitaSiopeDAO.GravarRelacionamentoComNaturezaSistema(parNaturezaNegocio, parNaturezaSistema)
    End Function

    ''' <summary>
    ''' The origin argument is not stored, because the origin is fixed to Siope. The method returns
    ''' True only if the new DAO initialises with the vigencia date and relationship type, and
    ''' otherwise returns the default False.
    ''' </summary>
    Public Function Inicializar(parDataVigencia As Date, parOrigemNatureza As enuOrigemNatureza, parTipoRelacionamento As enuTipoRelacionamento, Optional ByVal parOrigemRestosPagar As Boolean = False) As Boolean Implements INaturezaNegocioServico.Inicializar

        Try
            glfDataVigencia = parDataVigencia
            glfTipoRelacionamento = parTipoRelacionamento

            glfOrigemNatureza = enuOrigemNatureza.Siope

            ' Both objects are replaced on each call, so calling Inicializar again resets the
            ' shared state for a new vigencia.
            glfNaturezaVigencia = New clsNaturezaVigencia
            glfNaturezaReceitaSiopeDAO = New NaturezaReceitaSiopeDAO

            If glfNaturezaReceitaSiopeDAO.Inicializar(glfDataVigencia, glfTipoRelacionamento) Then

                Return True
            End If
        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' The code is padded to the full digit count of the vigencia mask. The method strips the mask
    ''' from the input, appends zeros on the right, then applies the mask again. With a mask whose
    ''' undotted form has 4 characters, a stripped value "12" becomes "1200" before the mask is
    ''' applied. An input that is already longer is not shortened here.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterNaturezaFormatada(ByRef parNatureza As String) As String Implements INaturezaNegocioServico.ObterNaturezaFormatada
        Dim vlNaturezaVigenciaSRV As New clsNaturezaVigenciaSRV
        ' A new vigencia service is built on each call, so the mask follows glfDataVigencia and
        ' the Siope origin at the moment of the call.
        vlNaturezaVigenciaSRV.Inicializar(glfDataVigencia, glfOrigemNatureza)
        vlNaturezaVigenciaSRV.ObterMascaraVigente(glfNaturezaVigencia, enuTipoNatureza.Receita)

        Dim vlNatureza As String
        Dim vlTamMascara As Short

        vlNatureza = supTiraMascara(parNatureza, vlTamMascara)
        ' Dots are removed from the mask so that only digit positions are counted against the
        ' stripped code's length.
        Do While VB6Methods.Len6(vlNatureza) < VB6Methods.Len6(Replace(glfNaturezaVigencia.Mascara, ".", ""))
            vlNatureza = vlNatureza & "0"
        Loop

        vlNatureza = supEditaMascara(vlNatureza, glfNaturezaVigencia.Mascara)

        Return vlNatureza
    End Function

    ''' <summary>
    ''' Searches every nature (related or not) by code; the DAO fills parNatureza and
    ''' parMensagemErro by reference.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterNaturezaPorCodigo(parCodigoNatureza As String, ByRef parNatureza As INaturezaNegocio, ByRef parMensagemErro As String, Optional parBuscaNaturezasRelacionadas As Boolean = True) As Boolean Implements INaturezaNegocioServico.ObterNaturezaPorCodigo
        Return Me.glfNaturezaReceitaSiopeDAO.ObterNaturezaPorCodigo(parCodigoNatureza, enuTipoBusca.Todas, parNatureza, parMensagemErro, parBuscaNaturezasRelacionadas)
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezaEFilhasPorCodigo(parCodigoNatureza As String, ByRef parListaNatureza As List(Of INaturezaNegocio), ByRef parMensagemErro As String, Optional parBuscaNaturezasRelacionadas As Boolean = True) As Boolean Implements INaturezaNegocioServico.ObterNaturezaEFilhasPorCodigo
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Analytic natures with no system relationship are appended to parNaturezas. The DAO's error
    ''' text is kept locally and thrown away, so a failure shows up only as the default False.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterNaturezasNaoRelacionadas(parNaturezas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasNaoRelacionadas
        Dim vlNaturezaMensagemErro As String = ""

        If glfNaturezaReceitaSiopeDAO.ObterNaturezas(enuTipoBusca.NaoRelacionadas, enuNivelNatureza.Analitica, parNaturezas, vlNaturezaMensagemErro) Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' Same as the unrelated query but for natures that already have a relationship; it is also
    ''' analytic only.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterNaturezasRelacionadas(parNaturezas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasRelacionadas
        Dim vlNaturezaMensagemErro As String = ""

        If glfNaturezaReceitaSiopeDAO.ObterNaturezas(enuTipoBusca.Relacionadas, enuNivelNatureza.Analitica, parNaturezas, vlNaturezaMensagemErro) Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' Every nature at every level, whatever its relationship state; on DAO failure it returns
    ''' False.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterTodasNaturezas(parNaturezas As Collection) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezas
        Dim vlNaturezaMensagemErro As String = ""

        If Not glfNaturezaReceitaSiopeDAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Todos, parNaturezas, vlNaturezaMensagemErro) Then
            Return False
        End If

        Return True
    End Function

    Private Function INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem(parNaturezas As Collection) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezasBaseOrigem
        Dim vlNaturezaMensagemErro As String = ""
        ' A separate DAO is built with the BaseOrigem relationship type, so the base-origin list
        ' is read without reinitialising the shared DAO.
        Dim vlNaturezaSiopeDAO As New NaturezaReceitaSiopeDAO

        If Not vlNaturezaSiopeDAO.Inicializar(glfDataVigencia, enuTipoRelacionamento.BaseOrigem) Then
            Return False
        End If

        If Not vlNaturezaSiopeDAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Todos, parNaturezas, vlNaturezaMensagemErro) Then
            Return False
        End If

        Return True
    End Function

    Private Function INaturezaNegocioServico_ObterTodasNaturezasAnaliticas(parNaturezas As Collection, ByRef parMensagemErro As String) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezasAnaliticas
        ' All analytic natures; unlike the other list methods, the DAO's error text reaches the
        ' caller through parMensagemErro.
        If glfNaturezaReceitaSiopeDAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Analitica, parNaturezas, parMensagemErro) Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' Builds relationships between SIOPE and system natures and writes them one pair at a time.
    ''' The strategy depends on glbExercicio: a spreadsheet mapping from 2018 onward, and
    ''' code-prefix matching before that. It returns True when the chosen branch completes; an
    ''' exception is raised again as a VB error.
    ''' </summary>
    Private Function INaturezaNegocioServico_RelacionarAutomaticamenteNegocioESistema(parNaoRelacionaNaturezasSistemacomMovto As Boolean, ByRef parAtualizaProgresso As IAtualizarProgresso, parReplicaExercicioAnterior As Boolean) As Boolean Implements INaturezaNegocioServico.RelacionarAutomaticamenteNegocioESistema
        Dim vlTamMascara As Short

        Try
            Dim vlArquivoExcel As XlsxReader
            Dim vlNaturezaNatureza, vlMascaraCodigoNatureza As String
            Dim vlIdNatureza As Integer
            Dim vlUltimoNivel As Short
            Dim vlNaturezaSistemaDAO, vlNaturezaSistemaDAOSemVigencia As NaturezaReceitaSistemaDAO
            Dim vlNaturezasRelacionadas As Dictionary(Of String, Natureza)
            Dim vlNaturezasPlanilha As Collection
            Dim vlNaturezasPlanilha1 As Collection
            Dim vlNaturezasPlanilhaPorCodigo As Dictionary(Of String, Natureza)
            Dim vlPlanilha As Collection

            ' This branch dates every DAO on 1 January of glbExercicio rather than
            ' glfDataVigencia, and writes through its own SIOPE DAO with the Usuario relationship
            ' type.
            If glbExercicio >= 2018 Then
                Dim vlNaturezaSiope As INaturezaNegocio
                Dim vlNaturezaSistema As INaturezaNegocio
                Dim vlNaturezasSistema As Dictionary(Of String, Natureza)
                Dim vlMascaraNivelNaturezaTransf As String
                Dim vlComparador As String

                vlNaturezasPlanilha = New Collection
                vlNaturezasPlanilha1 = New Collection
                vlComparador = ""
                vlNaturezaNatureza = ""
                vlMascaraCodigoNatureza = ""
                Dim vlNaturezaDAO As New NaturezaDAO
                Dim naturezaFinanceiraDAO As New NaturezaReceitaSiopeDAO

                vlNaturezaDAO.Inicializar(enuTipoNatureza.Receita, New Date(glbExercicio, 1, 1), enuOrigemNatureza.Siope, enuTipoRelacionamento.Usuario)
                ' Loads the SIOPE level definitions as NaturezaNivel items; their count is later
                ' used to pick the deepest level's mask.
                If Not vlNaturezaDAO.ObterNaturezaNivel(enuOrigemNatureza.Siope, enuTipoNatureza.Receita, New Date(glbExercicio, 1, 1), vlNaturezasPlanilha) Then
                    Return False
                End If

                ' Two system-revenue DAOs: the one with Sistema origin supplies the system natures
                ' looked up by code, and the one with Siope origin supplies the set of codes that
                ' may receive a relationship.
                vlNaturezaSistemaDAO = New NaturezaReceitaSistemaDAO(New Date(glbExercicio, 1, 1), enuOrigemNatureza.Sistema, enuTipoRelacionamento.Inexistente)
                vlNaturezaSistemaDAOSemVigencia = New NaturezaReceitaSistemaDAO(New Date(glbExercicio, 1, 1), enuOrigemNatureza.Siope, enuTipoRelacionamento.Inexistente)

                naturezaFinanceiraDAO.Inicializar(New Date(glbExercicio, 1, 1), enuTipoRelacionamento.Usuario)
                ' SIOPE natures of the exercise are loaded here so each spreadsheet code can be
                ' turned into a SIOPE nature id through a dictionary.
                If Not naturezaFinanceiraDAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Todos, vlNaturezasPlanilha1, "") Then
                    Return False
                End If

                Try
                    ' The workbook path is built from the application folder and the exercise, for
                    ' example "\SIOPE\Atualização da Estrutura do SIOPE 2019.xlsx" for 2019. Any
                    ' read failure shows a message box and returns False.
                    vlArquivoExcel = New XlsxReader(VisualBasic6_Support.App6.Path & String.Format("\SIOPE\Atualização da Estrutura do SIOPE {0}.xlsx", glbExercicio))

                    ' Each returned row is used with linha(1) as the system code and linha(2) as
                    ' the SIOPE code.
                    vlPlanilha = vlArquivoExcel.lePlanilhaPorNumero(1, 3, New Short() {1, 3})

                    vlArquivoExcel.Fechar()

                Catch ex As Exception
                    supMsgBox(ex.Message, MsgBoxStyle.Critical, "")
                    Return False

                End Try

                'Carregando os dicionarios ja antes do laco para nao prejudicar o tempo de loope 
                vlUltimoNivel = CShort(vlNaturezasPlanilha.Count)
                ' Turns the deepest level's mask into a digit pattern for supEditaMascara by
                ' replacing each '9' with '#'; for example "9.9.99" becomes "#.#.##".
                vlMascaraNivelNaturezaTransf = DirectCast(vlNaturezasPlanilha(vlUltimoNivel), NaturezaNivel).MascaraAteNivel.Replace("9", "#") ''pode trabalhar diretamente com a nivel analtico
                vlNaturezasRelacionadas = vlNaturezaSistemaDAOSemVigencia.ObterNaturezasPorCodigo(enuTipoBusca.Todas)
                vlNaturezasSistema = vlNaturezaSistemaDAO.ObterNaturezasPorCodigo(enuTipoBusca.Todas)
                ' ToDictionary throws on a repeated code, and that exception is raised again by
                ' the outer handler.
                vlNaturezasPlanilhaPorCodigo = vlNaturezasPlanilha1.ToList(Of INaturezaNegocio)().ToDictionary(Function(item) item.Natureza.CodigoNatureza, Function(item) item.Natureza)

                For Each linha In vlPlanilha
                    ' For the PR municipality, ".00.00" is appended to the spreadsheet's system
                    ' code before lookup, so "1.1.1" becomes "1.1.1.00.00".
                    If glbUFPrefeitura = "PR" Then
                        vlNaturezaNatureza = linha(1) + ".00.00"
                    Else
                        vlNaturezaNatureza = linha(1)
                    End If
                    ''valor da planilhas possuem com pontos e letras.. retirar os pontos e letras e deixar os numeros para busca-los no dicionario
                    vlMascaraCodigoNatureza = supEditaMascara(System.Text.RegularExpressions.Regex.Replace(linha(2), "[^0-9]", ""), vlMascaraNivelNaturezaTransf)

                    ' Rows whose system code is not among the system natures are skipped without
                    ' any error.
                    If vlNaturezasSistema.ContainsKey(vlNaturezaNatureza) Then
                        ' A SIOPE code missing from the dictionary throws KeyNotFoundException,
                        ' which ends the run through the outer handler; writes made earlier stay
                        ' in place.
                        vlIdNatureza = vlNaturezasPlanilhaPorCodigo(vlMascaraCodigoNatureza).idNatureza
                        vlNaturezaSiope = New NaturezaReceitaSiope
                        vlNaturezaSiope.Natureza.idNatureza = vlIdNatureza

                        ' A synthetic ('S') system nature is linked through its analytic
                        ' descendants, and any other type is linked directly.
                        If vlNaturezasSistema(vlNaturezaNatureza).Tipo = "S" Then

                            ' The Like pattern is the value of CodigoNaturezaSemZerosNaDireita
                            ' followed by "*". If that value is "1.1.2", every system key
                            ' beginning with "1.1.2" matches.
                            vlComparador = vlNaturezasSistema(vlNaturezaNatureza).CodigoNaturezaSemZerosNaDireita & "*"

                            ' Only analytic ('A') matches are linked, and each of them is linked
                            ' to the same SIOPE nature from this row.
                            For Each vlItemNatureza As KeyValuePair(Of String, Natureza) In vlNaturezasSistema.Where(Function(item) item.Key Like vlComparador And item.Value.Tipo = "A")
                                ''achando os codigos na base sistema que comecam pelo codigo sintetico, sao subelementos

                                vlIdNatureza = vlItemNatureza.Value.idNatureza
                                vlNaturezaSistema = New NaturezaReceitaSistema
                                vlNaturezaSistema.Natureza.idNatureza = vlIdNatureza

                                ' A relationship is written only when the system code is in the
                                ' set loaded by the Siope-origin DAO; the write result is not
                                ' checked.
                                If vlNaturezasRelacionadas.ContainsKey(vlItemNatureza.Value.CodigoNatureza) Then
                                    naturezaFinanceiraDAO.GravarRelacionamentoComNaturezaSistema(vlNaturezaSiope, vlNaturezaSistema)
                                End If
                            Next
                        Else
                            vlIdNatureza = vlNaturezasSistema(vlNaturezaNatureza).idNatureza
                            vlNaturezaSistema = New NaturezaReceitaSistema
                            vlNaturezaSistema.Natureza.idNatureza = vlIdNatureza
                            ' The analytic case uses the same guard as above, but keyed by the
                            ' spreadsheet's system code.
                            If vlNaturezasRelacionadas.ContainsKey(vlNaturezaNatureza) Then
                                naturezaFinanceiraDAO.GravarRelacionamentoComNaturezaSistema(vlNaturezaSiope, vlNaturezaSistema)

                            End If
                        End If

                    End If
                Next
            Else
                ' Before 2018, every SIOPE analytic nature is compared with every system nature,
                ' so the work grows with the product of the two list sizes.
                Dim vlSQL As String = ""
                Dim vlNaturezaReceitaSistema As NaturezaReceitaSistema
                Dim vlNaturezaReceitaSiope As NaturezaReceitaSiope
                Dim vlNaturezasSiope As Collection
                Dim vlNaturezasSistema As Collection
                Dim vlNaturezaSistemaSRV As NaturezaReceitaSistemaSrv

                vlNaturezasSiope = New Collection
                vlNaturezasSistema = New Collection

                vlNaturezaSistemaSRV = New NaturezaReceitaSistemaSrv
                ' The system service is initialised with this instance's vigencia date, origin and
                ' relationship type, so both lists come from the same vigencia.
                If Not vlNaturezaSistemaSRV.Inicializar(glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento, False) Then
                    Return False
                End If

                If Not vlNaturezaSistemaSRV.ObterTodasNaturezas(vlNaturezasSistema) Then
                    Return False
                End If

                Dim vlPrognessoPadrao As Integer

                If Not Me.ObterTodasNaturezasAnaliticas(vlNaturezasSiope) Then
                    Return False
                End If

                vlPrognessoPadrao = 1
                For Each vlNaturezaReceitaSiope In vlNaturezasSiope

                    ' Percentage of SIOPE natures processed so far; the 3rd of 12 gives 3 / 12 *
                    ' 100 = 25.
                    Dim vlProgresso As Integer = CShort((vlPrognessoPadrao / vlNaturezasSiope.Count()) * 100.0)

                    For Each vlNaturezaReceitaSistema In vlNaturezasSistema
                        ' Pattern taken from the SIOPE code: trailing zeros dropped, mask
                        ' stripped, first character removed by Mid(..., 2), then "*" appended. A
                        ' stripped value "41234" gives "1234*". It is rebuilt for each system
                        ' nature although it depends only on the outer item.
                        vlSQL = "" & Mid(supTiraMascara(vlNaturezaReceitaSiope.Natureza.CodigoNaturezaSemZerosNaDireita, vlTamMascara), 2) & "*"

                        ' The system code is mask-stripped in the same way, so the comparison is
                        ' digits against the SIOPE-derived prefix.
                        If supTiraMascara(vlNaturezaReceitaSistema.Natureza.CodigoNatureza, vlTamMascara) Like vlSQL Then
                            ' The first failed write stops the run with False; relationships
                            ' written before it remain stored.
                            If Not INaturezaNegocioServico_GravarRelacionamentoComNaturezaSistema(vlNaturezaReceitaSiope, vlNaturezaReceitaSistema) Then
                                Return False
                            End If

                            ' Also records the match on the in-memory SIOPE object, so callers
                            ' holding the collection see it without reloading.
                            vlNaturezaReceitaSiope.NaturezasRelacionadas.Add(vlNaturezaReceitaSistema)
                        End If

                        ' Progress is reported on every inner pass with the same value, which
                        ' rises only when the outer loop moves on.
                        parAtualizaProgresso.AtualizarProgresso("", vlProgresso)
                    Next
                    parAtualizaProgresso.AtualizarProgresso("", vlProgresso)

                    vlPrognessoPadrao += 1
                Next

            End If

            Return True
        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Removes relationships through the shared DAO for its current setup; it returns True only
    ''' when the DAO reports success.
    ''' </summary>
    Private Function INaturezaNegocioServico_RemoverTodosRelacionamentos() As Boolean Implements INaturezaNegocioServico.RemoverTodosRelacionamentos
        Try
            If glfNaturezaReceitaSiopeDAO.ExcluirRelacionamentoComNaturezaSistema Then
                INaturezaNegocioServico_RemoverTodosRelacionamentos = True
            End If

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Like RemoverTodosRelacionamentos, but through the DAO's base-origin deletion.
    ''' </summary>
    Private Function INaturezaNegocioServico_RemoverTodosRelacionamentosBaseOrigem() As Boolean Implements INaturezaNegocioServico.RemoverTodosRelacionamentosBaseOrigem
        Try
            If glfNaturezaReceitaSiopeDAO.ExcluirRelacionamentoComNaturezaSistemaBaseOrigem Then
                INaturezaNegocioServico_RemoverTodosRelacionamentosBaseOrigem = True
            End If

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    Private Function INaturezaNegocioServico_SQLObterTodasNaturezasAnaliticas() As String Implements INaturezaNegocioServico.SQLObterTodasNaturezasAnaliticas
        Return glfNaturezaReceitaSiopeDAO.SQLObterTodasNaturezasAnaliticas
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasFilhasPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasPorCodigoPai
        Throw New NotImplementedException()
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasFilhasPorCodigoPaiBaseOrigem(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasPorCodigoPaiBaseOrigem
        Throw New NotImplementedException()
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasFilhasNaoRelacionadasPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasNaoRelacionadasPorCodigoPai
        Throw New NotImplementedException()
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasFilhasRelacionadasPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasRelacionadasPorCodigoPai
        Throw New NotImplementedException()
    End Function

    Private Function INaturezaNegocioServico_SQLObterTodasNaturezasAnaliticasOrdenadas() As String Implements INaturezaNegocioServico.SQLObterTodasNaturezasAnaliticasOrdenadas
        Throw New NotImplementedException()
    End Function

    Private Function INaturezaNegocioServico_ExisteNaturezaRelacionada() As Boolean Implements INaturezaNegocioServico.ExisteNaturezaRelacionada
        Throw New NotImplementedException()
    End Function

    Public Function ExisteOcorrenciaCadastrada() As Boolean Implements INaturezaNegocioServico.ExisteOcorrenciaCadastrada
        Return glfNaturezaReceitaSiopeDAO.existeOcorrenciaCadastrada
    End Function

    ''' <summary>
    ''' Looks up the vigencia mask into the shared glfNaturezaVigencia and returns its Mascara. If
    ''' the lookup fails, it raises an error carrying a fixed message and this method's name as
    ''' source.
    ''' </summary>
    Private Function ObterNaturezaMascara() As String
        Dim vlNaturezaVigenciaSRV As New clsNaturezaVigenciaSRV
        vlNaturezaVigenciaSRV.Inicializar(glfDataVigencia, glfOrigemNatureza)

        If vlNaturezaVigenciaSRV.ObterMascaraVigente(glfNaturezaVigencia, enuTipoNatureza.Receita) Then
            ObterNaturezaMascara = glfNaturezaVigencia.Mascara
        Else
            Err.Raise(Err.Number, "NaturezaReceitaSiopeSRV.ObterNaturezaMascara", "Não foi possível obter a máscara da natureza de receita do SIOPE.")
        End If
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasAlteradasPeloUsuario(parNaturezas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasAlteradasPeloUsuario
        Throw New NotImplementedException()
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasFilhasAlteradasPeloUsuarioPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasAlteradasPeloUsuarioPorCodigoPai
        Throw New NotImplementedException()
    End Function

    Public Function FinalizaVigenciaExercicioAnterior() As Boolean Implements INaturezaNegocioServico.FinalizaVigenciaExercicioAnterior
        Return glfNaturezaReceitaSiopeDAO.FinalizaVigenciaExercicioAnterior
    End Function

    Public Function RemoverTodasNaturezas() As Boolean Implements INaturezaNegocioServico.RemoverTodasNaturezas
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Tree-view query: the unordered nature query becomes derived table A, CODIGO is selected
    ''' twice (the second time as NIVEL), and SELECIONADO is always 'N'. A positive parId joins the
    ''' hierarchy so that only children of that parent are returned; parId 15 adds
    ''' "B.ID_NATUREZA_PAI = 15". Ordering is applied once, on the outer query.
    ''' </summary>
    Private Function ObterConsultaSQLTreeView(Optional parId As Integer = 0) As String Implements IConsultaHelper.ObterConsultaSQLTreeView
        Dim fr As String

        fr = "SELECT NATUREZAID, DESCRICAO, CODIGO, CODIGO NIVEL, 'N' SELECIONADO"
        fr = fr & " FROM ("

        fr = fr & Me.SQLObterTodasNaturezas(False)

        fr = fr & "      ) A"

        If parId > 0 Then
            fr = fr & String.Format(" JOIN NATUREZA_HIERARQUIA B ON B.ID_NATUREZA_FILHO = A.NATUREZAID AND B.ID_NATUREZA_PAI = {0}", parId)
        End If

        fr = fr & " ORDER BY CODIGO"

        Return fr
    End Function

    Private ReadOnly Property CampoDescricao As String Implements IConsultaHelper.CampoDescricao
        Get
            Return "DESCRICAO"
        End Get
    End Property

    Private ReadOnly Property Titulo As String Implements IConsultaHelper.Titulo
        Get
            Return "Naturezas de Receitas do SIOPE"
        End Get
    End Property

    Private ReadOnly Property Mascara As String Implements IConsultaHelper.Mascara
        Get
            ' The mask is looked up again on every read, which builds a new vigencia service each
            ' time.
            Return ObterNaturezaMascara()
        End Get
    End Property
End Class
