Imports System.Globalization
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Text

Namespace GP.Dominio
''' <summary>
''' Hash of a DominioBase's persisted values, which DominioBase compares to tell whether the row
''' changed. Unlike MD5HashGenerator, it reads any property type (Guid, lists, enums).
''' </summary>
Public NotInheritable Class MD5HashGeneratorDominioBase

    Private Const SeparadorPropriedade As Char = ChrW(30)
    Private Const SeparadorItem As Char = ChrW(31)
    ''' <summary>
    ''' Stands for Nothing, so that Nothing and an empty string hash differently.
    ''' </summary>
    Private Const ValorNulo As Char = ChrW(0)

    ''' <summary>
    ''' Only writable, non-indexed properties count, and those marked NotPersist or DiffIgnore are
    ''' left out: they are not part of what the row saves.
    ''' </summary>
    Public Shared Function GenerateKey(entidade As DominioBase) As String
        If entidade Is Nothing Then
            Throw New ArgumentNullException(NameOf(entidade))
        End If

        Dim valores As New StringBuilder
        For Each p As PropertyInfo In entidade.GetType().GetProperties(BindingFlags.Public Or BindingFlags.Instance).OrderBy(Function(x) x.MetadataToken)
            If Not p.CanWrite OrElse p.GetIndexParameters().Length > 0 Then Continue For
            If p.IsDefined(GetType(NotPersistAttribute), True) OrElse p.IsDefined(GetType(DiffIgnoreAttribute), True) Then Continue For

            valores.Append(p.Name).Append("=").Append(ValorComoTexto(p.GetValue(entidade, Nothing))).Append(SeparadorPropriedade)
        Next

        Return ComputeHash(Encoding.UTF8.GetBytes(valores.ToString()))
    End Function

    ''' <summary>
    ''' MD5 of the bytes as 32 uppercase hex digits.
    ''' </summary>
    Public Shared Function ComputeHash(objectAsBytes As Byte()) As String
        Using md5Hash As MD5 = MD5.Create()
            Dim result As Byte() = md5Hash.ComputeHash(objectAsBytes)
            Dim sb As New StringBuilder
            For i As Integer = 0 To result.Length - 1
                sb.Append(result(i).ToString("X2"))
            Next
            Return sb.ToString()
        End Using
    End Function

    Private Shared Function ValorComoTexto(valor As Object) As String
        If valor Is Nothing Then
            Return ValorNulo
        End If

        If TypeOf valor Is String Then
            Return DirectCast(valor, String)
        End If

        ' A list is compared by its items, so changing an item of the same list counts.
        If TypeOf valor Is IEnumerable Then
            Return String.Join(SeparadorItem, DirectCast(valor, IEnumerable).Cast(Of Object)().Select(Function(item) ValorComoTexto(item)))
        End If

        Return Convert.ToString(valor, CultureInfo.InvariantCulture)
    End Function

End Class
End Namespace
