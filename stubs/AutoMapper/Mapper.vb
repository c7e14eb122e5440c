' Stand-in for AutoMapper's old static API (Mapper.CreateMap / Mapper.Map), which no served version
' of the library has any more. It maps as AutoMapper does: the registered maps, same-named members
' (case ignored, flattened names too), nested objects through their own maps, collections element
' by element, enums and convertible values; a pair with no map is an AutoMapperMappingException.
Imports System.Reflection

''' <summary>The process's one set of maps and the mapping through them.</summary>
Public NotInheritable Class Mapper

    Private Shared ReadOnly _mapas As New Dictionary(Of Tuple(Of Type, Type), MapaTipos)

    Private Sub New()
    End Sub

    ''' <summary>Registers the map from TSource to TDestination (a map already there is kept, with
    ''' its member settings) and gives it to be configured.</summary>
    Public Shared Function CreateMap(Of TSource, TDestination)() As IMappingExpression(Of TSource, TDestination)
        Dim chave = Tuple.Create(GetType(TSource), GetType(TDestination))
        Dim mapa As MapaTipos = Nothing
        SyncLock _mapas
            If Not _mapas.TryGetValue(chave, mapa) Then
                mapa = New MapaTipos()
                _mapas.Add(chave, mapa)
            End If
        End SyncLock
        Return New ExpressaoMapa(Of TSource, TDestination)(mapa)
    End Function

    ''' <summary>A new TDestination from the source, by the registered maps.</summary>
    Public Shared Function Map(Of TSource, TDestination)(ByVal source As TSource) As TDestination
        Return CType(Mapeia(source, GetType(TSource), GetType(TDestination)), TDestination)
    End Function

    ''' <summary>A new TDestination from the source (its own type), by the registered maps.</summary>
    Public Shared Function Map(Of TDestination)(ByVal source As Object) As TDestination
        Return CType(Mapeia(source, If(source Is Nothing, GetType(Object), source.GetType()), GetType(TDestination)), TDestination)
    End Function

    Private Shared Function Procura(ByVal origem As Type, ByVal destino As Type) As MapaTipos
        Dim mapa As MapaTipos = Nothing
        SyncLock _mapas
            _mapas.TryGetValue(Tuple.Create(origem, destino), mapa)
        End SyncLock
        Return mapa
    End Function

    ''' <summary>The value mapped to the destination type. Nothing gives Nothing (an empty
    ''' collection for a collection).</summary>
    Friend Shared Function Mapeia(ByVal valor As Object, ByVal origem As Type, ByVal destino As Type) As Object
        Dim elemento = TipoElemento(destino)
        If valor Is Nothing Then
            If elemento IsNot Nothing Then Return CriaColecao(destino, elemento, New ArrayList())
            Return If(destino.IsValueType, Activator.CreateInstance(destino), Nothing)
        End If
        Dim mapa = If(Procura(valor.GetType(), destino), Procura(origem, destino))
        If mapa IsNot Nothing Then Return mapa.Mapeia(valor, destino)
        If elemento IsNot Nothing AndAlso TypeOf valor Is IEnumerable AndAlso Not TypeOf valor Is String Then
            Dim elementoOrigem = If(TipoElemento(valor.GetType()), GetType(Object))
            Dim itens As New ArrayList()
            For Each item In CType(valor, IEnumerable)
                itens.Add(Mapeia(item, elementoOrigem, elemento))
            Next
            Return CriaColecao(destino, elemento, itens)
        End If
        If destino.IsInstanceOfType(valor) Then Return valor
        Dim alvo = If(Nullable.GetUnderlyingType(destino), destino)
        If alvo Is GetType(String) Then Return valor.ToString()
        If alvo.IsEnum Then
            If TypeOf valor Is String Then Return [Enum].Parse(alvo, CStr(valor), True)
            Return [Enum].ToObject(alvo, Convert.ChangeType(valor, [Enum].GetUnderlyingType(alvo)))
        End If
        If TypeOf valor Is IConvertible AndAlso (alvo.IsPrimitive OrElse alvo Is GetType(Decimal) OrElse alvo Is GetType(Date)) Then
            Return Convert.ChangeType(valor, alvo)
        End If
        Throw New AutoMapperMappingException("Missing type map configuration or unsupported mapping." & vbCrLf & "Mapping types:" & vbCrLf & origem.Name & " -> " & destino.Name)
    End Function

    ''' <summary>The element type of a collection type (arrays and IEnumerable(Of T), not String);
    ''' Nothing for other types.</summary>
    Private Shared Function TipoElemento(ByVal tipo As Type) As Type
        If tipo Is GetType(String) Then Return Nothing
        If tipo.IsArray Then Return tipo.GetElementType()
        Dim enumeravel = If(tipo.IsGenericType AndAlso tipo.GetGenericTypeDefinition() Is GetType(IEnumerable(Of )), tipo,
                            tipo.GetInterfaces().FirstOrDefault(Function(i) i.IsGenericType AndAlso i.GetGenericTypeDefinition() Is GetType(IEnumerable(Of ))))
        Return If(enumeravel Is Nothing, Nothing, enumeravel.GetGenericArguments()(0))
    End Function

    ''' <summary>A collection of the destination type (a List for an interface) holding the items.</summary>
    Private Shared Function CriaColecao(ByVal destino As Type, ByVal elemento As Type, ByVal itens As ArrayList) As Object
        If destino.IsArray Then
            Dim vetor = Array.CreateInstance(elemento, itens.Count)
            itens.CopyTo(vetor)
            Return vetor
        End If
        Dim colecao = Activator.CreateInstance(If(destino.IsInterface OrElse destino.IsAbstract, GetType(List(Of )).MakeGenericType(elemento), destino))
        Dim adiciona = colecao.GetType().GetMethod("Add", {elemento})
        For Each item In itens
            adiciona.Invoke(colecao, {item})
        Next
        Return colecao
    End Function
End Class

''' <summary>A mapping that cannot be made (no map registered for the pair, no constructor to use).</summary>
Public Class AutoMapperMappingException
    Inherits Exception

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class
