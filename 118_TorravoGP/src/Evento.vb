' Represents one reporting event that is loaded from a database record set, validated, and linked
' to other events by dependency attributes. CriarEventoEspecializado creates the concrete subclass
' by reflection, fills its writable properties from matching fields, and then lets the subclass
' finish loading through CarregarEvento. Validar asks Creator for a JSON controller and a
' validator, builds the DTO, stores the outcome in Criticas and SituacaoUId, and persists it
' through EventoDao. The JsonEnvio and JsonRetorno getters either rebuild the JSON or read it
' through LoteDao and cache it. AnalizarDependencias walks DependenteDe attributes recursively to
' check or uncheck related events in a shared list.
Imports System.Reflection
Imports FluentValidation.Results
Imports VBLibrary
Imports GP.Dominio
Imports GP.DAO
Imports Torravo.GP.FenreTec.Source.TCE2021.Enum
Imports Torravo.GP.FenreTec.Source.TCE2021

Public MustInherit Class Evento
    ''' <summary>
    ''' The constructor supplies these three type lists, which are then passed to Creator and to
    ''' CriarEventoEspecializado, so every event built from this one resolves classes against the
    ''' same sets.
    ''' </summary>
    Private ReadOnly _classesEventos As New List(Of Type)
    Private ReadOnly _classesJSonControllers As New List(Of Type)
    Private ReadOnly _classesValidacoes As New List(Of Type)

    Public Property UId As Guid
    Public Property TipoEventoUId As TipoEvento
    Public Property [Data] As Date
    Public Property UnidadeGestora As String
    Public Property Operacao As String

    ''' <summary>
    ''' Maps the operation code I, A or E to a display label; any other code, including Nothing,
    ''' gives an empty string.
    ''' </summary>
    Public ReadOnly Property NomeOperacao As String
        Get
            Select Case Operacao
                Case "I"
                    Return "Inclusão"
                Case "A"
                    Return "Alteração"
                Case "E"
                    Return "Exclusão"
                Case Else
                    Return String.Empty
            End Select
        End Get
    End Property

    Public Property Hash As String
    Public Property SituacaoUId As Situacao
    Public Property JaEnviado As Boolean

    Public Property CodigoRegistroInformacao As String

    ''' <summary>
    ''' Set only when a database read returned non-blank JSON, so a blank result is fetched again on
    ''' the next get.
    ''' </summary>
    Private Property _carregouJSonEnvioDoBanco As Boolean
    Private Property _jsonEnvio As String

    ''' <summary>
    ''' The getter goes through VisualizarJsonEnvio, which may rebuild or load the JSON; the setter
    ''' only writes the cache field and leaves the loaded flag unchanged.
    ''' </summary>
    Public Property JsonEnvio As String
        Get
            Return VisualizarJsonEnvio()
        End Get
        Set(value As String)
            _jsonEnvio = value
        End Set
    End Property

    Private Property _carregouJSonRetornoDoBanco As Boolean
    Private Property _jsonRetorno As String

    ''' <summary>
    ''' The setter only writes the cache field; VisualizarJsonRetorno treats the stored values "N"
    ''' and "S" specially.
    ''' </summary>
    Public Property JsonRetorno As String
        Get
            Return VisualizarJsonRetorno()
        End Get
        Set(value As String)
            _jsonRetorno = value
        End Set
    End Property

    Public Property UIdCancelar As Guid
    Public Property Descricao As String
    Private _dataLimite As Date
    Public Property Criticas As New ValidationResult
    Public Property UtilizarEndPointComplemento As Boolean
    Public Property Checked As Boolean

    Public Property ExisteCancelamento As Boolean
    Public Property SituacaoEventoCancelamento As Situacao

    ''' <summary>
    ''' Each subclass supplies its own deadline.
    ''' </summary>
    Public MustOverride ReadOnly Property DataLimite As Date

    ''' <summary>
    ''' CriarEventoEspecializado calls this through Activator.CreateInstance with exactly these
    ''' three arguments, so each concrete subclass needs a constructor of this shape.
    ''' </summary>
    Protected Sub New(classesEventos As List(Of Type), classesJSonControllers As List(Of Type), classesValidacoes As List(Of Type))
        _classesEventos = classesEventos
        _classesJSonControllers = classesJSonControllers
        _classesValidacoes = classesValidacoes
    End Sub

    ''' <summary>
    ''' Runs at the end of CarregarEventoDoRecordSet when carregarEventoEspecializado is True, after
    ''' the base properties have been filled from the record set.
    ''' </summary>
    Public MustOverride Sub CarregarEvento()

    ''' <summary>
    ''' True when the last Validar left errors in memory; because of OrElse, the database is queried
    ''' only when memory shows none.
    ''' </summary>
    Public Function PossuiCriticas() As Boolean
        Return Not Me.Criticas.IsValid OrElse EventoDao.PossuiCriticasGravadas(Me)
    End Function

    ''' <summary>
    ''' Uses the same code mapping as NomeOperacao but returns the enum; an unknown code yields
    ''' Indefinido.
    ''' </summary>
    Public ReadOnly Property TipoAtualizacao As TipoAtualizacao
        Get
            Select Case Me.Operacao
                Case "I"
                    Return GP.FenreTec.Source.TCE2021.Enum.TipoAtualizacao.Inclusao
                Case "A"
                    Return GP.FenreTec.Source.TCE2021.Enum.TipoAtualizacao.Alteracao
                Case "E"
                    Return GP.FenreTec.Source.TCE2021.Enum.TipoAtualizacao.Exclusao
                Case Else
                    Return GP.FenreTec.Source.TCE2021.Enum.TipoAtualizacao.Indefinido
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Does nothing unless a subclass overrides it.
    ''' </summary>
    Public Overridable Sub CriarEventoAutomatico(unidadesGestoras As List(Of UnidadeGestora))

    End Sub

    ''' <summary>
    ''' Properties are loaded, and CarregarEvento may run, before TipoEventoUId is assigned. An
    ''' override of CarregarEvento therefore sees a type value only if the record set had a matching
    ''' field, and the tipoEvento argument always overwrites that value afterwards.
    ''' </summary>
    Public Shared Function CriarEventoEspecializado(dadosEvento As DAORecordset, classeEvento As Type, tipoEvento As TipoEvento, classesEventos As List(Of Type), classesJSonControllers As List(Of Type), classesValidacoes As List(Of Type), Optional carregarEventoEspecializado As Boolean = True) As Evento
        Dim eventoDaClasse = CType(Activator.CreateInstance(classeEvento, classesEventos, classesJSonControllers, classesValidacoes), Evento)
        CarregarEventoDoRecordSet(eventoDaClasse, dadosEvento, carregarEventoEspecializado)
        eventoDaClasse.TipoEventoUId = tipoEvento
        Return eventoDaClasse
    End Function

    Private Shared Sub CarregarEventoDoRecordSet(ByRef evento As Evento, recordset As DAORecordset, Optional carregarEventoEspecializado As Boolean = True)
        ' Only writable public properties are candidates, so read-only ones such as NomeOperacao
        ' and DataLimite, and private ones such as _jsonEnvio, are never filled.
        Dim propriedadesDaClasseDoEvento As List(Of PropertyInfo) = evento.GetType.GetProperties.Where(Function(p) p.CanWrite).ToList

        For Each campo As DAOField In recordset.Fields
            ' Null fields are skipped and the property keeps its default. For example, a field
            ' "operacao" with value "A" sets Operacao to "A" because names match ignoring case.
            If Not IsNull(campo.Value) Then
                ' Fields with no matching property are ignored; if two properties differ only by
                ' case, the first one found is used.
                Dim propriedade As PropertyInfo = propriedadesDaClasseDoEvento.Where(Function(p) String.Equals(p.Name, campo.Name, StringComparison.CurrentCultureIgnoreCase)).FirstOrDefault

                If Not propriedade Is Nothing Then
                    If propriedade.PropertyType Is GetType(Guid) Then
                        Dim guidConvertido As Guid
                        ' Text that is not a Guid leaves System.Guid.Empty, since the TryParse result is
                        ' ignored.
                        System.Guid.TryParse(campo.Value.ToString, guidConvertido)
                        propriedade.SetValue(evento, guidConvertido)
                    ElseIf propriedade.PropertyType Is GetType(Boolean) Then
                        ' Convert.ToBoolean turns numeric flags such as 0 and 1 into False and
                        ' True. All other types are assigned as stored, so the field's runtime
                        ' type must already fit the property or SetValue throws.
                        propriedade.SetValue(evento, Convert.ToBoolean(campo.Value))
                    Else
                        propriedade.SetValue(evento, (campo.Value))
                    End If
                End If
            End If
        Next

        If carregarEventoEspecializado Then
            evento.CarregarEvento()
        End If
    End Sub

    ''' <summary>
    ''' When lerDoBanco is True and the stored text is non-blank, that text is returned alone.
    ''' Otherwise each in-memory error is appended on its own line as "* Property: Message"; for
    ''' example, errors A "x" and B "y" give "* A: x", a newline, then "* B: y".
    ''' </summary>
    Public Function ObterCriticas(lerDoBanco As Boolean) As String
        Dim criticas As String = String.Empty

        If lerDoBanco Then
            criticas = EventoDao.CarregarCriticas(Me)

            If Not String.IsNullOrWhiteSpace(criticas) Then
                Return criticas
            End If
        End If

        For Each erro In Me.Criticas.Errors
            If Not String.IsNullOrWhiteSpace(criticas) Then
                criticas = criticas & System.Environment.NewLine
            End If

            criticas = criticas & String.Format("* {0}: {1}", erro.PropertyName, erro.ErrorMessage)
        Next

        Return criticas
    End Function

    Public Sub Validar()
        ' Events that were processed successfully or are awaiting processing keep their situation
        ' and criticisms untouched.
        If Me.SituacaoUId = Situacao.ProcessadoComSucesso OrElse Me.SituacaoUId = Situacao.AguardandoProcessamento Then Exit Sub

        Dim jsonController = Creator.CriarJSonController(Me, _classesJSonControllers)
        ' Builds a List(Of T) typed to the concrete subclass, because GerarJSonDto is invoked by
        ' reflection and its parameter type is specific to each controller.
        Dim listaEventos As IList = DirectCast(Activator.CreateInstance(GetType(List(Of )).MakeGenericType(Me.GetType)), IList)
        listaEventos.Add(Me)
        Dim metodoGerarDto As MethodInfo = jsonController.GetType.GetMethod("GerarJSonDto")
        Dim metodoGerarCancelamentoDto As MethodInfo = jsonController.GetType.GetMethod("GerarCancelamentoDto")
        Dim listaJSonDto As IList

        ' A non-empty UIdCancelar marks a cancellation. In that case GerarCancelamentoDto produces
        ' a single RootJSonDto, which is checked with CancelamentoValidator instead of the type's
        ' own validator.
        If Me.UIdCancelar = System.Guid.Empty Then
            listaJSonDto = metodoGerarDto.Invoke(jsonController, New Object() {listaEventos})
        Else
            listaJSonDto = New List(Of RootJSonDto)
            Dim jSonDto = DirectCast(metodoGerarCancelamentoDto.Invoke(jsonController, New Object() {Me}), RootJSonDto)
            listaJSonDto.Add(jSonDto)
        End If

        ' Only the first DTO is validated. If the controller produced none, Criticas and the
        ' situation stay as they were and nothing is written.
        If listaJSonDto.Count > 0 Then
            Dim jsonDto = listaJSonDto(0)

            If Me.UIdCancelar = System.Guid.Empty Then
                Dim validador = Creator.CriarValidador(Me, _classesJSonControllers, _classesValidacoes)
                Dim tipoJSonDto As Type = Creator.ObterTipoRootDto(Me, jsonController.GetType)
                ' Validate is looked up by the exact root DTO type from Creator.ObterTipoRootDto,
                ' which selects the validator overload for that DTO.
                Dim metodoValidate As MethodInfo = validador.GetType.GetMethod("Validate", New Type() {tipoJSonDto})

                Me.Criticas = DirectCast(metodoValidate.Invoke(validador, New Object() {jsonDto}), ValidationResult)
            Else
                Dim validador = New CancelamentoValidator

                Me.Criticas = validador.Validate(DirectCast(jsonDto, CancelamentoDto))
            End If

            ' A valid result gives ProntoParaEnvio and any error gives ComCriticas, and the
            ' situation is then saved. Both states are in VisualizarJsonEnvio's rebuild list, so
            ' JsonEnvio is regenerated from current data afterwards.
            Me.SituacaoUId = If(Me.Criticas.IsValid, Situacao.ProntoParaEnvio, Situacao.ComCriticas)
            EventoDao.AtualizarSituacao(Me)
        End If
    End Sub

    ''' <summary>
    ''' Always rebuilds the JSON by invoking the controller's VisualizarJSonEnvio with this event as
    ''' the argument.
    ''' </summary>
    Public Function InternalVisualizarJSonEnvio() As String
        Dim jsonController = Creator.CriarJSonController(Me, _classesJSonControllers)
        Return jsonController.GetType.GetMethod("VisualizarJSonEnvio").Invoke(jsonController, New Object() {Me})
    End Function

    Private Function VisualizarJsonEnvio() As String
        ' In these four situations the JSON is built fresh from current data. In any other
        ' situation it comes from the stored batch and is cached once it is non-blank.
        If Me.SituacaoUId = Situacao.ProntoParaEnvio OrElse Me.SituacaoUId = Situacao.ProntoParaEnvioSemCriticas OrElse Me.SituacaoUId = Situacao.ComCriticas OrElse Me.SituacaoUId = Situacao.ProcessadoComErro Then
            Return InternalVisualizarJSonEnvio()
        End If

        If _carregouJSonEnvioDoBanco Then
            Return _jsonEnvio
        Else
            ' The second argument True asks for the sent JSON; VisualizarJsonRetorno passes False
            ' to get the returned one.
            _jsonEnvio = LoteDao.ObterJSonEvento(Me.UId, True)

            _carregouJSonEnvioDoBanco = Not String.IsNullOrWhiteSpace(_jsonEnvio)

            Return _jsonEnvio
        End If
    End Function

    Private Function VisualizarJsonRetorno() As String
        ' AndAlso binds tighter than OrElse. The cached value is returned when it is "N" in any
        ' case, or when it was already loaded and is not exactly "S"; otherwise it is read again.
        ' For example, after the setter stores "S" the next get always reloads, whatever the flag
        ' says.
        If String.Equals(_jsonRetorno, "N", StringComparison.InvariantCultureIgnoreCase) OrElse _carregouJSonRetornoDoBanco AndAlso _jsonRetorno <> "S" Then
            Return _jsonRetorno
        Else
            _jsonRetorno = LoteDao.ObterJSonEvento(Me.UId, False)

            _carregouJSonRetornoDoBanco = Not String.IsNullOrWhiteSpace(_jsonRetorno)

            Return _jsonRetorno
        End If
    End Function

    ''' <summary>
    ''' With checked True, follows the DependenteDe attributes of evento's class to the events it
    ''' depends on, marks them, and recurses into each. With False, it finds classes that depend on
    ''' evento's type and unchecks their matching events. Nothing is analysed when this instance has
    ''' a non-empty UIdCancelar.
    ''' </summary>
    Public Function AnalizarDependencias(evento As Evento, eventos As List(Of Evento), checked As Boolean, Optional analisarParaEnvio As Boolean = False) As String
        If Me.UIdCancelar <> System.Guid.Empty Then Return String.Empty

        Dim mensagemErro As String

        If checked Then
            'Inicio Marcar Eventos Dependentes
            Dim atributosDependencia = ObterListaAtributoDoEvento(Of DependenteDeAttribute)(evento)

            For Each atributoDependencia In atributosDependencia
                Dim registrosDependentes As DAORecordset

                Try
                    ' Without a TabelaDependente no record set is read, and
                    ' ObterRegistrosObrigatorios then treats every filtered event of the
                    ' dependency type as required.
                    If Not String.IsNullOrWhiteSpace(atributoDependencia.TabelaDependente) Then
                        registrosDependentes = EventoDao.ObterRegistrosDependentesParaMarcar(evento, atributoDependencia)
                    End If

                    Dim classeDependente As Type = ObterClassePeloTipoEvento(atributoDependencia.TipoEvento, Me._classesEventos)

                    ' In send mode the loop stops at the first dependency with records missing
                    ' from eventos and returns the message built from them. Events of evento's own
                    ' type are excluded from the comparison, and only events in the same unit
                    ' count.
                    If analisarParaEnvio Then
                        'Todos os registros dependentes, já marcados ou não devem estar na lista 'eventos'.
                        'Isso serve para os casos em que a tabela tem registros com data.
                        'Por exemplo, uma pessoa é candidata a mudanças no Quadro de Servidor e depois tem
                        'uma alteração em Servidor Efetivo.
                        '------
                        'No momento do Envio, somente alguns registros podem ter sido selecionados.
                        'Todos os dependentes (já marcados ou não) devem ter sido selecionados antes
                        'para que a rotina de Validações seja executada com sucesso.
                        Dim registrosDepedentenesNaoListados As DAORecordset = EventoDao.ObterRegistrosDependentesNaoListados(eventos.Where(Function(evt) evt.TipoEventoUId <> evento.TipoEventoUId AndAlso evt.UnidadeGestora = evento.UnidadeGestora).ToList, registrosDependentes, classeDependente, evento.UnidadeGestora, atributoDependencia, evento)

                        If registrosDepedentenesNaoListados.RecordCount > 0 Then
                            mensagemErro = MensagemEventosDependentesNaoListados(evento, classeDependente, registrosDepedentenesNaoListados)
                            Exit For
                        End If
                    End If

                    Dim tipoEventoDependenteAtributo As TipoEventoAttribute = ObterAtributoDaClasseDoEvento(Of TipoEventoAttribute)(classeDependente)
                    ' With marcar True, the result holds dependency events of the same unit that
                    ' are not yet processed successfully. If the dependency class forbids sending
                    ' before its date, only events dated today or earlier qualify.
                    Dim registrosObrigatorios As List(Of Evento) = ObterRegistrosObrigatorios(eventos, registrosDependentes, atributoDependencia.TipoEvento, evento.UnidadeGestora, True, tipoEventoDependenteAtributo.PermitirEnviarAntesDaDataDoEvento, atributoDependencia)

                    registrosObrigatorios.ForEach(Function(evt)
                                                      ' Marking happens only outside send mode, but
                                                      ' recursion happens in both modes, so the whole
                                                      ' chain of dependencies is visited.
                                                      If Not analisarParaEnvio AndAlso Not evt.Checked Then
                                                          evt.Checked = True
                                                      End If

                                                      Return AnalizarDependencias(evt, eventos, checked, analisarParaEnvio)
                                                  End Function)
                Finally
                    registrosDependentes.FecharRecordSet()
                End Try
            Next
            'Fim Marcar Eventos Dependentes
        Else
            'Inicio Desmarcar Eventos Dependentes Antes da data do Evento
            Dim classesDependentes = _classesEventos.Where(Function(evt) ObterAtributoDaClasseDoEvento(Of TipoEventoAttribute)(evt).TipoEvento <> evento.TipoEventoUId AndAlso ClasseDoEventoPossuiAtributoDeDependencia(evt)).ToList

            For Each classeDependente In classesDependentes
                ' Per class, only the first attribute that points at evento's type is used.
                Dim atributoDependencia = ObterListaAtributoDaClasse(Of DependenteDeAttribute)(classeDependente).ToList.Where(Function(at) at.TipoEvento = evento.TipoEventoUId).FirstOrDefault

                If Not atributoDependencia Is Nothing Then
                    Dim tipoEventoDependenteAtributo As TipoEventoAttribute = ObterAtributoDaClasseDoEvento(Of TipoEventoAttribute)(classeDependente)
                    Dim tipoEventoDependente As TipoEvento = tipoEventoDependenteAtributo.TipoEvento
                    Dim eventosDependentes = eventos.Where(Function(evt) evt.TipoEventoUId = tipoEventoDependente).ToList
                    Dim registrosDependentes As DAORecordset

                    Try
                        If Not String.IsNullOrWhiteSpace(atributoDependencia.TabelaDependente) Then
                            registrosDependentes = EventoDao.ObterRegistrosDependentesParaDesmarcar(evento, atributoDependencia)
                        End If

                        ' With marcar False the date rule is dropped, so any dependent event in
                        ' the same unit that is not yet processed successfully may be unchecked.
                        Dim registrosObrigatorios = ObterRegistrosObrigatorios(eventosDependentes, registrosDependentes, tipoEventoDependente, evento.UnidadeGestora, False, tipoEventoDependenteAtributo.PermitirEnviarAntesDaDataDoEvento, atributoDependencia)
                        registrosObrigatorios.ForEach(Sub(evt)
                                                          ' Only events that are still checked are unchecked
                                                          ' and recursed into; an event that is already
                                                          ' unchecked ends that branch.
                                                          If evt.Checked Then
                                                              evt.Checked = False
                                                              AnalizarDependencias(evt, eventos, checked)
                                                          End If
                                                      End Sub)
                    Finally
                        registrosDependentes.FecharRecordSet()
                    End Try
                End If
            Next
            'Fim Desmarcar Eventos Dependentes Antes da data do Evento
        End If

        Return mensagemErro
    End Function

    ''' <summary>
    ''' Inspects attribute metadata only, so no attribute constructor runs.
    ''' </summary>
    Private Shared Function ClasseDoEventoPossuiAtributoDeDependencia(evt As Type) As Boolean
        Return evt.CustomAttributes.ToList.Exists(Function(atr) atr.AttributeType Is GetType(DependenteDeAttribute))
    End Function

    ''' <summary>
    ''' Turns each unlisted record into a full event through CriarEventoEspecializado, including
    ''' CarregarEvento, to obtain its date and description. The header reads the first event, so
    ''' this needs a non-empty record set; AnalizarDependencias calls it only when RecordCount &gt;
    ''' 0.
    ''' </summary>
    Private Function MensagemEventosDependentesNaoListados(evento As Evento, dependenteDaClasse As Type, registrosDependentesNaoListados As DAORecordset) As String
        'Monta mensagem
        Dim tipoEvento As TipoEvento = ObterAtributoDaClasseDoEvento(Of TipoEventoAttribute)(dependenteDaClasse).TipoEvento
        Dim eventosNaoListados As New List(Of Evento)

        registrosDependentesNaoListados.MoveFirst()

        While Not registrosDependentesNaoListados.EOF
            Dim eventoDaClasse = CriarEventoEspecializado(registrosDependentesNaoListados, dependenteDaClasse, tipoEvento, _classesEventos, _classesJSonControllers, _classesValidacoes)
            eventosNaoListados.Add(eventoDaClasse)

            registrosDependentesNaoListados.MoveNext()
        End While

        Dim retorno = String.Format("Não é possível enviar o evento abaixo para o TCE: " & vbCrLf & "Tipo: {0}" & vbCrLf & "Descrição: {1}" & vbCrLf & vbCrLf & "Antes de enviar este evento, o(s) evento(s) do tipo '{2}' listados abaixo deve(m) ser enviado(s) ao TCE:" & vbCrLf & vbCrLf & "Data         Evento" & vbCrLf, evento.TipoEventoUId.GetDescription, evento.Descricao, eventosNaoListados(0).TipoEventoUId.GetDescription)

        For Each registroNaoListado As Evento In eventosNaoListados
            ' Adds one line per event: the date as dd/MM/yyyy, then the description.
            retorno += String.Format("{0:dd/MM/yyyy}   {1}{2}", registroNaoListado.Data, registroNaoListado.Descricao, System.Environment.NewLine)
        Next

        Return retorno
    End Function

    ''' <summary>
    ''' Filters eventos by type, unit, situation and the date rule, then keeps the events that match
    ''' a record of registrosDependentes on every linked field. With no record set, or one without
    ''' fields, the whole filtered list is returned; if the filter finds nothing, an empty list is
    ''' returned.
    ''' </summary>
    Private Function ObterRegistrosObrigatorios(eventos As List(Of Evento), registrosDependentes As DAORecordset, tipoEvento As TipoEvento, unidadeGestora As String, marcar As Boolean, permiteEnviarAntesDaDataDoEvento As Boolean, atributoDependencia As DependenteDeAttribute) As List(Of Evento)
        Dim registrosObrigatorios As New List(Of Evento)
        ' For example, with marcar True and permiteEnviarAntesDaDataDoEvento False, an event dated
        ' tomorrow is excluded; with marcar False the same event is included.
        Dim eventosDependentes As List(Of Evento) = eventos.Where(Function(evt) evt.TipoEventoUId = tipoEvento AndAlso evt.UnidadeGestora = unidadeGestora AndAlso evt.SituacaoUId <> Situacao.ProcessadoComSucesso AndAlso (Not marcar OrElse (marcar AndAlso (permiteEnviarAntesDaDataDoEvento OrElse (Not permiteEnviarAntesDaDataDoEvento AndAlso evt.Data <= Now.Date))))).ToList

        If eventosDependentes.Count = 0 Then
            Return registrosObrigatorios
        End If

        If registrosDependentes Is Nothing Then Return eventosDependentes

        Try
            ' A failure while reading Fields is handled like an empty field list.
            If registrosDependentes.Fields.Count = 0 Then
                Return eventosDependentes
            End If
        Catch ex As Exception
            Return eventosDependentes
        End Try

        Dim listaPropriedadesValorDoRegistro As New List(Of PropertyInfo) 'Ex.: Emprestimo.UG => EmprestimoClasse.Property[ug]

        For Each campoRecordset As DAOField In registrosDependentes.Fields
            Dim fieldName As String = campoRecordset.Name.ToLower

            'Caso específico para o tipo de evento e a
            'campo com nome ligeiramente diferente
            For Each attr In atributoDependencia.TabelaDependenteCamposLigacao
                Dim listaCampos = attr.Split(":"c).ToList

                If listaCampos.Exists(Function(c) c.ToLower = fieldName) Then
                    fieldName = If(listaCampos.Count > 1, listaCampos(1), listaCampos(0)).ToLower
                    Exit For
                End If
            Next

            ' Properties are looked up on the class of the first filtered event. A column with no
            ' matching property throws.
            Dim propriedadeDaClasseDependente As PropertyInfo = eventosDependentes(0).GetType().GetProperties().Where(Function(ep) ep.Name.ToLower = fieldName).FirstOrDefault

            If propriedadeDaClasseDependente Is Nothing Then
                Throw New Exception(String.Format("Propriedade '{0}' não localizada na classe '{1}'.", fieldName, eventosDependentes(0).GetType().Name))
            End If

            listaPropriedadesValorDoRegistro.Add(propriedadeDaClasseDependente)
        Next

        ' For each row, only the first filtered event whose mapped property texts equal the row's
        ' values is added, so one event can be added again for another row. The record set is not
        ' rewound here.
        While Not registrosDependentes.EOF
            For Each eventoDependente In eventosDependentes
                Dim selecionado As Boolean = True

                For Each classeDependente In listaPropriedadesValorDoRegistro
                    Dim fieldName As String = classeDependente.Name.ToLower

                    'Caso específico para o tipo de evento e a
                    'campo com nome ligeiramente diferente
                    For Each attr In atributoDependencia.TabelaDependenteCamposLigacao
                        Dim listaCampos = attr.Split(":"c).ToList

                        If listaCampos.Exists(Function(c) c.ToLower = fieldName) Then
                            fieldName = listaCampos(0).ToLower
                            Exit For
                        End If
                    Next

                    ' Values are compared as ToString text, so the property and the field must
                    ' format the same value identically.
                    Dim valorPropriedadeDoEventoDependente = classeDependente.GetValue(eventoDependente).ToString
                    Dim valorDoRegistroDependente = registrosDependentes(fieldName).Value.ToString

                    'Valor de pelo menos uma propriedade do eventoDependente é diferente do valor do
                    'campo correspondente do registro da tabela de eventosDependentes. Neste caso,
                    'eventoDependente não se aplica a registrosDependentes.
                    If valorPropriedadeDoEventoDependente <> valorDoRegistroDependente Then
                        selecionado = False
                        Exit For
                    End If
                Next

                If selecionado Then
                    registrosObrigatorios.Add(eventoDependente)
                    Exit For
                End If
            Next

            registrosDependentes.MoveNext()
        End While

        Return registrosObrigatorios
    End Function

    Public Shared Function ObterClassePeloTipoEvento(tipoEvento As TipoEvento, classesEventos As List(Of Type)) As Type
        ' Returns the first class whose TipoEventoAttribute carries tipoEvento, or Nothing when
        ' none does. The attribute is read from every class in the list.
        Return classesEventos.Where(Function(evt) CType(evt.GetCustomAttribute(GetType(TipoEventoAttribute), False), TipoEventoAttribute).TipoEvento = tipoEvento).FirstOrDefault
    End Function

    Public Shared Function ObterListaAtributoDoEvento(Of T As Attribute)(evento As Evento) As IEnumerable(Of T)
        Return ObterListaAtributoDaClasse(Of T)(evento.GetType)
    End Function

    ''' <summary>
    ''' Uses the generic extension overload, which also returns attributes inherited from base
    ''' classes.
    ''' </summary>
    Public Shared Function ObterListaAtributoDaClasse(Of T As Attribute)(evento As Type) As IEnumerable(Of T)
        Return evento.GetCustomAttributes(Of T)()
    End Function

    Public Shared Function ObterAtributoDoEvento(Of T As Attribute)(evento As Evento) As T
        Return ObterAtributoDaClasseDoEvento(Of T)(evento.GetType)
    End Function

    Public Shared Function ObterAtributoDaClasseDoEvento(Of T As Attribute)(evento As Type) As T
        ' Passes inherit False, so only an attribute declared directly on the class counts;
        ' returns Nothing when it is absent and throws AmbiguousMatchException when several are
        ' present.
        Return evento.GetCustomAttribute(GetType(T), False)
    End Function
End Class
