''' <summary>
''' Creates the UF-specific subclass of T when one exists. For base type XBaseService and sgUF "SP",
''' it looks up Namespace.XSPService in T's assembly and falls back to T itself.
''' </summary>
Public Class clsUFServiceFactory

    Public Shared Function CreateInstance(Of T)() As T
        Dim baseType As Type = GetType(T)

        Dim derivedType = baseType.Assembly.GetType(String.Format("{0}.{1}{2}Service", baseType.Namespace, baseType.Name.Replace("BaseService", String.Empty), glbPrefeitura.sgUF))
        If derivedType Is Nothing Then
            derivedType = baseType
        End If

        Dim instance As Object = Activator.CreateInstance(derivedType)
        Return CType(instance, T)
    End Function

End Class
