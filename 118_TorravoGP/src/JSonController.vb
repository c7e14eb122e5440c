' Generic base for controllers that turn events into JSON DTOs. Subclasses supply GerarJSonDto.
' VisualizarJSonEnvio renders one event as indented JSON, using a cancellation DTO when the event
' names a cancelled UId. GerarHash gives subclasses an MD5 hash built from an object's writable
' property values.
Imports System.Reflection
Imports System.Text
Imports FluentValidation.Results
Imports GP.Dominio
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Serialization

Public MustInherit Class JSonController(Of T As Evento, Dto As RootJSonDto)

	' Transforma uma lista de eventos em uma lista de Dtos que serão serializados em Json 
	Public MustOverride Function GerarJSonDto(eventos As List(Of T)) As List(Of Dto)

	Public Function VisualizarJSonEnvio(evento As T) As String

		Dim resolver As New PropertyRenameAndIgnoreSerializerContractResolver()

		Dim serialSettings As New JsonSerializerSettings() With {.ContractResolver = resolver, .Formatting = Newtonsoft.Json.Formatting.Indented}
		Dim dtos As RootJSonDto

		' A cancellation is previewed with the DAO's cancellation DTO and skips RenameProperties.
		If evento.UIdCancelar <> System.Guid.Empty Then
			dtos = GerarCancelamentoDto(evento)
		Else
			dtos = GerarJSonDto(New List(Of T) From {evento}).FirstOrDefault()
			dtos.RenameProperties(resolver)
		End If

		Dim itemsToSerialize As Object = dtos

		' If the DTO type has an Items property, only that value is serialized, not the wrapper.
		Dim items As PropertyInfo = dtos.GetType().GetProperty("Items")
		If items IsNot Nothing Then
			itemsToSerialize = items.GetValue(dtos)
		End If

		Return JsonConvert.SerializeObject(itemsToSerialize, serialSettings)

	End Function

	Public Function GerarCancelamentoDto(evento As T) As CancelamentoDto
		Return EventoDao.GerarCancelamentoDto(evento)
	End Function

	Protected Shared Function GerarHash(objectToSerialize As Object) As String

		Return MD5HashGeneratorDominioBase.ComputeHash(ObjectToByteArray(objectToSerialize))

	End Function

	Private Shared Function ObjectToByteArray(objectToSerialize As Object) As Byte()
		Dim hash As String = String.Empty

		' The filter leaves out Hash, TipoAtualizacao, Eventos (by name, ignoring case) and
		' properties whose type derives from Evento; null values add nothing, and the rest are
		' joined without separators, Guids through String.Format.
		For Each propriedade In objectToSerialize.GetType().GetProperties().Where(Function(x) x.CanWrite AndAlso x.Name.ToLower() <> "hash" AndAlso x.Name.ToLower <> "tipoatualizacao" AndAlso x.Name.ToLower <> "eventos" AndAlso Not x.PropertyType.IsSubclassOf(GetType(Evento)))
			Dim valor As Object = propriedade.GetValue(objectToSerialize)

			If valor IsNot Nothing Then
				If valor.GetType() = GetType(Guid) Then
					hash &= String.Format("{0}", valor)
				Else
					hash &= CStr(valor)
				End If
			End If
		Next

		Return Encoding.Default.GetBytes(hash)
	End Function

End Class
