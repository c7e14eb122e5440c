Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports SULibrary

''' <summary>
''' Passa listas de objetos para o container do framework, com que os relatórios e as grades trabalham.
''' </summary>
Public Module ContainerExtensoes

    ''' <summary>
    ''' Um container com um campo por propriedade pública legível de T (o tipo do campo segue o da
    ''' propriedade) e um registro por item da lista, na ordem da lista.
    ''' </summary>
    <Extension()>
    Public Function ToContainer(Of T)(parLista As IEnumerable(Of T)) As clsContainer
        Dim container As New clsContainer
        Dim propriedades = GetType(T).GetProperties(BindingFlags.Instance Or BindingFlags.Public).Where(Function(p) p.CanRead AndAlso p.GetIndexParameters().Length = 0).ToList

        For Each propriedade In propriedades
            container.AddField(propriedade.Name, TipoCampo(propriedade.PropertyType))
        Next
        For Each item In parLista
            container.Insert()
            For Each propriedade In propriedades
                Dim valor = propriedade.GetValue(item)
                If valor IsNot Nothing Then container.FieldByName(propriedade.Name).Value = valor
            Next
        Next
        container.MoveFirst()
        Return container
    End Function

    Private Function TipoCampo(parTipo As Type) As enuContainerDataType
        Dim tipo = If(Nullable.GetUnderlyingType(parTipo), parTipo)
        Select Case Type.GetTypeCode(tipo)
            Case TypeCode.Boolean
                Return enuContainerDataType.ctnBoolean
            Case TypeCode.Byte, TypeCode.Int16, TypeCode.Int32, TypeCode.Int64
                Return enuContainerDataType.ctnInteger
            Case TypeCode.Decimal, TypeCode.Double, TypeCode.Single
                Return enuContainerDataType.ctnCurrency
            Case TypeCode.DateTime
                Return enuContainerDataType.ctnDate
            Case TypeCode.String, TypeCode.Char
                Return enuContainerDataType.ctnString
            Case Else
                Return enuContainerDataType.ctnObject
        End Select
    End Function

End Module
