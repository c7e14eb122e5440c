' Builds JSON controllers and validators for an event by reflection over caller-supplied type
' lists. The controller is the first type whose base class has the event's runtime type among its
' generic arguments. That base's second generic argument is the root DTO, and the validator is the
' first type whose base class has that DTO among its generic arguments. Each lookup throws when
' nothing matches.
Imports GP.Dominio
Imports VBLibrary

Public NotInheritable Class Creator

    Public Shared Function CriarJSonController(evento As Evento, classesJSonControllers As List(Of Type)) As Object
        ' Activator.CreateInstance needs the found type to have a public parameterless
        ' constructor.
        Return Activator.CreateInstance(ObterTipoJSonController(evento, classesJSonControllers))
    End Function

    Public Shared Function CriarValidador(evento As Evento, classesJSonControllers As List(Of Type), classesValidacoes As List(Of Type)) As Object
        Dim tipoJsonController = ObterTipoJSonController(evento, classesJSonControllers)
        Dim tipoRootDto = ObterTipoRootDto(evento, tipoJsonController)
        Dim tipoValidador = ObterTipoDoValidador(evento, tipoRootDto, classesValidacoes)

        Return Activator.CreateInstance(tipoValidador)
    End Function


    Private Shared Function ObterTipoJSonController(eventoReferencia As Evento, classesJSonControllers As List(Of Type)) As Type
        Dim tipoRootDtoDoEvento = eventoReferencia.GetType()
        ' Matching uses the event's exact runtime type, not its base classes; when several types
        ' match, list order decides.
        Dim jsonControllerType = (From x In classesJSonControllers Where x.BaseType.GenericTypeArguments.Contains(tipoRootDtoDoEvento) Select x).FirstOrDefault

        If (jsonControllerType Is Nothing) Then
            Throw New Exception(String.Format("JSonController não definido para o tipo de evento '{0}'.", eventoReferencia.TipoEventoUId.GetDescription()))
        End If

        Return jsonControllerType
    End Function

    Public Shared Function ObterTipoRootDto(evento As Evento, jsonControllerType As Type) As Type
        ' Index 1 means the controller's base class must be generic with at least two type
        ' arguments.
        Dim tipoRootDto = jsonControllerType.BaseType.GenericTypeArguments(1)

        If (tipoRootDto Is Nothing) Then
            Throw New Exception(String.Format("Root DTO não definido para o tipo de evento '{0}'.", evento.TipoEventoUId.GetDescription()))
        End If

        Return tipoRootDto
    End Function

    Private Shared Function ObterTipoDoValidador(eventoReferencia As Evento, tipoRootDto As Type, classesValidacoes As List(Of Type)) As Type
        Dim validatorType = (From x In classesValidacoes Where x.BaseType.GenericTypeArguments.Contains(tipoRootDto) Select x).FirstOrDefault

        If (validatorType Is Nothing) Then
            Throw New Exception(String.Format("Validador não definido para o tipo de evento '{0}'.", eventoReferencia.TipoEventoUId.GetDescription()))
        End If

        Return validatorType
    End Function

End Class
