' Stand-in for AutoMapper's old static API: one registered map and its configuration.
Imports System.Linq.Expressions
Imports System.Reflection

''' <summary>The configuration of a map, chained after Mapper.CreateMap.</summary>
Public Interface IMappingExpression(Of TSource, TDestination)
    ''' <summary>Sets how the destination member (m.Member) gets its value.</summary>
    Function ForMember(ByVal destinationMember As Expression(Of Func(Of TDestination, Object)), ByVal memberOptions As Action(Of IMemberConfigurationExpression(Of TSource))) As IMappingExpression(Of TSource, TDestination)
End Interface

''' <summary>How one destination member gets its value.</summary>
Public Interface IMemberConfigurationExpression(Of TSource)
    ''' <summary>From the expression over the source (a null on its way gives Nothing).</summary>
    Sub MapFrom(Of TMember)(ByVal sourceMember As Expression(Of Func(Of TSource, TMember)))
    ''' <summary>Not mapped: the member keeps what the destination's constructor gave it.</summary>
    Sub Ignore()
End Interface

''' <summary>One map: the rules set for its destination members (Nothing for an ignored member).</summary>
Friend NotInheritable Class MapaTipos

    Private Const Publicos As BindingFlags = BindingFlags.Public Or BindingFlags.Instance
    Friend ReadOnly Regras As New Dictionary(Of String, Func(Of Object, Object))(StringComparer.OrdinalIgnoreCase)

    ''' <summary>A new destination from the source: built (by its parameterless constructor, else
    ''' by the constructor whose parameters all come from the source), then each writable member.</summary>
    Friend Function Mapeia(ByVal origem As Object, ByVal destino As Type) As Object
        Dim resultado = Constroi(origem, destino)
        For Each p In destino.GetProperties(Publicos)
            If p.GetSetMethod() Is Nothing OrElse p.GetIndexParameters().Length > 0 Then Continue For
            Dim valor As Object = Nothing, tipo As Type = Nothing
            If ValorDoMembro(origem, p.Name, valor, tipo) Then p.SetValue(resultado, Mapper.Mapeia(valor, tipo, p.PropertyType))
        Next
        For Each f In destino.GetFields(Publicos)
            If f.IsInitOnly Then Continue For
            Dim valor As Object = Nothing, tipo As Type = Nothing
            If ValorDoMembro(origem, f.Name, valor, tipo) Then f.SetValue(resultado, Mapper.Mapeia(valor, tipo, f.FieldType))
        Next
        Return resultado
    End Function

    Private Function Constroi(ByVal origem As Object, ByVal destino As Type) As Object
        If destino.IsValueType OrElse destino.GetConstructor(Type.EmptyTypes) IsNot Nothing Then Return Activator.CreateInstance(destino)
        For Each construtor In destino.GetConstructors().OrderByDescending(Function(c) c.GetParameters().Length)
            Dim argumentos As New List(Of Object)
            For Each parametro In construtor.GetParameters()
                Dim valor As Object = Nothing, tipo As Type = Nothing
                If Not ValorDoMembro(origem, parametro.Name, valor, tipo) Then Exit For
                argumentos.Add(Mapper.Mapeia(valor, tipo, parametro.ParameterType))
            Next
            If argumentos.Count = construtor.GetParameters().Length Then Return construtor.Invoke(argumentos.ToArray())
        Next
        Throw New AutoMapperMappingException(destino.Name & " has no constructor that the members of " & origem.GetType().Name & " can fill.")
    End Function

    ''' <summary>The value for a destination member: by its rule, else the source's member of
    ''' that name. False when there is none (or the member is ignored).</summary>
    Private Function ValorDoMembro(ByVal origem As Object, ByVal nome As String, ByRef valor As Object, ByRef tipo As Type) As Boolean
        Dim regra As Func(Of Object, Object) = Nothing
        If Not Regras.TryGetValue(nome, regra) Then Return LeMembro(origem, nome, valor, tipo)
        If regra Is Nothing Then Return False
        valor = regra(origem)
        tipo = If(valor Is Nothing, GetType(Object), valor.GetType())
        Return True
    End Function

    ''' <summary>The object's public property or field of that name (case ignored); else, flattened,
    ''' a member whose name begins the name, and the rest of the name read from its value
    ''' (ContratoNumero from Contrato.Numero).</summary>
    Private Shared Function LeMembro(ByVal obj As Object, ByVal nome As String, ByRef valor As Object, ByRef tipo As Type) As Boolean
        Dim propriedades = obj.GetType().GetProperties(Publicos).Where(Function(p) p.CanRead AndAlso p.GetIndexParameters().Length = 0).ToList()
        Dim p1 = propriedades.FirstOrDefault(Function(p) String.Equals(p.Name, nome, StringComparison.OrdinalIgnoreCase))
        If p1 IsNot Nothing Then
            valor = p1.GetValue(obj) : tipo = p1.PropertyType
            Return True
        End If
        Dim f1 = obj.GetType().GetFields(Publicos).FirstOrDefault(Function(f) String.Equals(f.Name, nome, StringComparison.OrdinalIgnoreCase))
        If f1 IsNot Nothing Then
            valor = f1.GetValue(obj) : tipo = f1.FieldType
            Return True
        End If
        For Each p In propriedades.Where(Function(x) nome.Length > x.Name.Length AndAlso nome.StartsWith(x.Name, StringComparison.OrdinalIgnoreCase))
            Dim interno = p.GetValue(obj)
            If interno IsNot Nothing AndAlso LeMembro(interno, nome.Substring(p.Name.Length), valor, tipo) Then Return True
        Next
        Return False
    End Function
End Class

Friend NotInheritable Class ExpressaoMapa(Of TSource, TDestination)
    Implements IMappingExpression(Of TSource, TDestination)

    Private ReadOnly _mapa As MapaTipos

    Friend Sub New(ByVal mapa As MapaTipos)
        _mapa = mapa
    End Sub

    Public Function ForMember(ByVal destinationMember As Expression(Of Func(Of TDestination, Object)), ByVal memberOptions As Action(Of IMemberConfigurationExpression(Of TSource))) As IMappingExpression(Of TSource, TDestination) Implements IMappingExpression(Of TSource, TDestination).ForMember
        Dim corpo = destinationMember.Body
        If TypeOf corpo Is UnaryExpression Then corpo = CType(corpo, UnaryExpression).Operand
        Dim membro = TryCast(corpo, MemberExpression)
        If membro Is Nothing Then Throw New ArgumentException("Custom configuration for members is only supported for top-level individual members on a type.")
        Dim configuracao As New ExpressaoMembro(Of TSource)()
        memberOptions(configuracao)
        SyncLock _mapa.Regras
            _mapa.Regras(membro.Member.Name) = configuracao.Regra
        End SyncLock
        Return Me
    End Function
End Class

Friend NotInheritable Class ExpressaoMembro(Of TSource)
    Implements IMemberConfigurationExpression(Of TSource)

    ''' <summary>The rule set (Nothing after Ignore).</summary>
    Friend Regra As Func(Of Object, Object)

    Public Sub MapFrom(Of TMember)(ByVal sourceMember As Expression(Of Func(Of TSource, TMember))) Implements IMemberConfigurationExpression(Of TSource).MapFrom
        Dim funcao = sourceMember.Compile()
        Regra = Function(origem)
                    Try
                        Return funcao(CType(origem, TSource))
                    Catch ex As NullReferenceException
                        Return Nothing
                    End Try
                End Function
    End Sub

    Public Sub Ignore() Implements IMemberConfigurationExpression(Of TSource).Ignore
        Regra = Nothing
    End Sub
End Class
